' Stand-in for the maker's COM domain-scanner helper DomainScannerHelper70.ScanProfileHelper: the
' domains and computers of one network, this machine in the workgroup WORKGROUP. An OS type mask
' other than 0 (all) names Windows versions only, which this machine is not. Any other domain is not
' reachable (a COMException the callers' error handlers log).
Namespace DomainScannerHelper70

    <ProgId("DomainScannerHelper70.ScanProfileHelper")> _
    Public Class ScanProfileHelper

        Public Property ErrorLogFileName As String = ""

        Public Function GetDomainList(ByRef varDomains As Object, ByRef lngCount As Object) As Boolean
            varDomains = New Object() {WORKGROUP}
            lngCount = 1
            Return True
        End Function

        Public Function GetComputerList(ByVal strDomain As String, ByRef lngCount As Object, ByRef varComputers As Object, ByVal lngOSTypeMask As Integer) As Boolean
            If Not IsThisDomain(strDomain) Then NotReachable(strDomain)
            If lngOSTypeMask = 0 Then
                varComputers = New Object() {HostName()}
                lngCount = 1
            Else
                varComputers = Nothing
                lngCount = 0
            End If
            Return True
        End Function

    End Class

End Namespace
