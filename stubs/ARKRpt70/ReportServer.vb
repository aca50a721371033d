' Stand-in support for ARKRpt70 (the maker's COM built-in report collectors, see the other files):
' what the four collector classes share. Each takes a list of servers, or of domains (each domain
' standing for its computers), and writes rows into the report database DBFileName. The network is
' this machine in the workgroup WORKGROUP; for any other server or domain the row written is the
' "Error: ..." row the built-in report queries select (ServerName/UserName/... like 'Error%').
Namespace ARKRpt70

    Public MustInherit Class ReportServer

        Public Property WndHandle As Integer
        Public Property ErrorLogFileName As String = ""
        Public Property DBFileName As String = ""
        Public Property ReportID As String = ""

        Protected Const NOT_REACHABLE As String = "Error: " & MSG_BAD_NETPATH

        ' Calls objWrite(domain, server) for each computer the list stands for: a domain's computers
        ' under its name, a plain server under the domain name " " and its name without backslashes
        ' (as the program keys server rows). Any other goes to
        ' objError(domain, server), with server "" for a domain.
        Protected Sub ForEachServer(ByVal varList As Object, ByVal blnDomains As Boolean, ByVal objWrite As Action(Of String, String), ByVal objError As Action(Of String, String))
            For Each varItem As Object In CType(varList, IEnumerable)
                Dim strItem As String = Trim(CStr(varItem & ""))
                If strItem = "" Then Continue For
                If blnDomains Then
                    If IsThisDomain(strItem) Then objWrite(strItem, HostName()) Else objError(strItem, "")
                Else
                    strItem = Replace(strItem, "\", "")
                    If IsThisMachine(strItem) Then objWrite(" ", strItem) Else objError(" ", strItem)
                End If
            Next
        End Sub

        ' The accounts of /etc/passwd that belong to the system (below the first user id) are the
        ' built-in ones.
        Protected Function UserType(ByVal varUser As String()) As String
            Return If(Val(varUser(2)) < 1000 OrElse Val(varUser(2)) = 65534, "Built-in User", "Custom User")
        End Function

        ' True when this machine listens on the TCP port (/proc/net/tcp and tcp6, state 0A).
        Protected Function Listens(ByVal intPort As Integer) As Boolean
            For Each strFile As String In New String() {"/proc/net/tcp", "/proc/net/tcp6"}
                For Each strLine As String In ReadLines(strFile).Skip(1)
                    Dim varParts() As String = System.Text.RegularExpressions.Regex.Split(Trim(strLine), "\s+")
                    If varParts.Length > 3 AndAlso varParts(3) = "0A" AndAlso Convert.ToInt32(Split(varParts(1), ":").Last(), 16) = intPort Then Return True
                Next
            Next
            Return False
        End Function

    End Class

End Namespace
