' Stand-in for the maker's COM ping/lookup helper (FENNODEXUtility70.PingUtil, used early-bound by
' 009 Utility.vb as VSSUTILITY70Lib.PingUtil / PingUtilClass). It answers for this machine in the
' workgroup WORKGROUP; any other host is not reachable (a COMException the callers' error path reads).
Namespace VSSUTILITY70Lib

    Public Class PingUtil

        ' Resolves an IP address to the NetBIOS domain and computer name of the host that holds it.
        Public Function LookupIPAddress(ByVal strIPAddress As String, ByVal blnEstablishSession As Boolean, ByRef strNetbiosDomainName As String, ByRef strNETBIOSComputerName As String) As Boolean
            If Not IsThisMachine(strIPAddress) Then NotReachable(strIPAddress)
            strNetbiosDomainName = WORKGROUP
            strNETBIOSComputerName = HostName()
            Return True
        End Function

        ' Gives the NetBIOS domain (workgroup) a computer belongs to.
        Public Function GetComputerDomainName(ByVal strComputerName As String, ByVal blnEstablishSession As Boolean, ByVal strUserName As String, ByVal strPassword As String, ByRef strNetbiosDomainName As String) As Boolean
            If Not IsThisMachine(strComputerName) Then NotReachable(strComputerName)
            strNetbiosDomainName = WORKGROUP
            Return True
        End Function

    End Class

    ' The interop class name that 009 creates with New.
    Public Class PingUtilClass
        Inherits PingUtil
    End Class

End Namespace

Namespace FENNODEXUtility70

    ' The ProgId 003's CheckRequiredDlls creates.
    <ProgId("FENNODEXUtility70.PingUtil")> _
    Public Class PingUtil
        Inherits VSSUTILITY70Lib.PingUtil
    End Class

End Namespace
