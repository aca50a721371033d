' Stand-in for the maker's COM collector ARKRpt70.UsersGroups (built-in account reports 8-15, 114,
' 301, 318) over one network, this machine in the workgroup WORKGROUP (see ReportServer.vb): the
' accounts of /etc/passwd and /etc/group, the sessions `who` lists, password settings of
' /etc/login.defs; rows into tblUser, tblLoggedOnUsers and tblPrivileges of the report database.
Namespace ARKRpt70

    <ProgId("ARKRpt70.UsersGroups")> _
    Public Class UsersGroups
        Inherits ReportServer

        ' Report8, 9, 11, 12: the users of each computer, with their type and state.
        Public Sub GetServerUsers(ByVal varList As Object, ByVal blnDomains As Boolean)
            WriteUsers(varList, blnDomains, _
                Sub(objDb, d, s)
                    For Each varUser As String() In ColonRecords("/etc/passwd")
                        AddUser(objDb, d, s, "", varUser(0), UserType(varUser), If(IsDisabled(varUser), "Disabled", "Enabled"), If(IsAdministrator(varUser), "Administrator", "User"))
                    Next
                End Sub)
        End Sub

        ' Report8, 10: the local groups of each computer.
        Public Sub GetServerGroups(ByVal varList As Object, ByVal blnDomains As Boolean)
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, _
                Sub(d, s)
                    For Each varGroup As String() In ColonRecords("/etc/group")
                        objDb.Add("tblUser", "DomainName", d, "ServerName", s, "GroupName", varGroup(0), "Type", "Local Group", "ReportID", ReportID)
                    Next
                End Sub, _
                Sub(d, s) objDb.Add("tblUser", "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), "GroupName", NOT_REACHABLE, "Type", "Local Group Info.", "ReportID", ReportID))
            objDb.Close()
        End Sub

        ' Report13: each user's password state (maximum age of /etc/login.defs).
        Public Sub GetPasswordSettings(ByVal varList As Object, ByVal blnDomains As Boolean)
            Dim strMaxDays As String = "99999"
            For Each strLine As String In ReadLines("/etc/login.defs")
                If strLine.StartsWith("PASS_MAX_DAYS") Then strMaxDays = Trim(Mid(strLine, 14))
            Next
            WriteUsers(varList, blnDomains, _
                Sub(objDb, d, s)
                    For Each varUser As String() In ColonRecords("/etc/passwd")
                        objDb.Add("tblUser", "DomainName", d, "ServerName", s, "UserName", varUser(0), "Type", UserType(varUser), _
                                  "PwdStatus", If(Val(strMaxDays) >= 99999, "Password never expires", "Password expires after " & strMaxDays & " days"), "ReportID", ReportID)
                    Next
                End Sub)
        End Sub

        ' Report15: who may log on locally (a shell that accepts logons) or as a service (the rest).
        Public Sub GetSplLogonUsers(ByVal varList As Object, ByVal blnDomains As Boolean)
            WriteUsers(varList, blnDomains, _
                Sub(objDb, d, s)
                    For Each varUser As String() In ColonRecords("/etc/passwd")
                        objDb.Add("tblUser", "DomainName", d, "ServerName", s, "UserName", varUser(0), "Type", "User", _
                                  "Privilege", If(IsDisabled(varUser), "Log on as a service", "Log on locally"), "ReportID", ReportID)
                    Next
                End Sub)
        End Sub

        ' Report301: the users with a session on each computer (`who`).
        Public Sub GetLoggedOnUsers(ByVal varList As Object, ByVal blnDomains As Boolean)
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, _
                Sub(d, s)
                    For Each strLine As String In CommandLines("who", "", ErrorLogFileName)
                        objDb.Add("tblLoggedOnUsers", "DomainName", d, "ServerName", s, "UserName", Split(strLine, " ")(0))
                    Next
                End Sub, _
                Sub(d, s) objDb.Add("tblLoggedOnUsers", "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), "UserName", NOT_REACHABLE))
            objDb.Close()
        End Sub

        ' Report318: who holds administrator rights (root, or a group that may use sudo).
        Public Sub GetPrivileges(ByVal varList As Object, ByVal blnDomains As Boolean)
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, _
                Sub(d, s)
                    For Each varUser As String() In ColonRecords("/etc/passwd")
                        If IsAdministrator(varUser) Then objDb.Add("tblPrivileges", "DomainName", d, "ServerName", s, "Privilege", "Administer the computer (root or sudo)", "AccountName", varUser(0))
                    Next
                End Sub, _
                Sub(d, s) objDb.Add("tblPrivileges", "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), "Privilege", NOT_REACHABLE, "AccountName", ""))
            objDb.Close()
        End Sub

        ' Report114: the members of the named groups; "No members found" for an empty group.
        Public Sub GetGroupMembers(ByVal varList As Object, ByVal varGroups As Object, ByVal varTypes As Object, ByVal blnDomains As Boolean)
            WriteUsers(varList, blnDomains, _
                Sub(objDb, d, s)
                    For Each varName As Object In CType(varGroups, IEnumerable)
                        Dim varGroup As String() = ColonRecords("/etc/group").Find(Function(g) g(0) = CStr(varName & ""))
                        Dim colMembers As List(Of String) = If(varGroup Is Nothing, New List(Of String), MembersOfGroup(varGroup))
                        If colMembers.Count = 0 Then colMembers.Add("No members found")
                        For Each strMember As String In colMembers
                            objDb.Add("tblUser", "DomainName", d, "ServerName", s, "GroupName", CStr(varName & ""), "UserName", strMember, "Type", "User", "ReportID", ReportID)
                        Next
                    Next
                End Sub)
        End Sub

        Private Sub AddUser(ByVal objDb As JetRows, ByVal strDomain As String, ByVal strServer As String, ByVal strGroup As String, ByVal strUser As String, ByVal strType As String, ByVal strStatus As String, ByVal strPrivilege As String)
            objDb.Add("tblUser", "DomainName", strDomain, "ServerName", strServer, "GroupName", strGroup, "UserName", strUser, "Type", strType, _
                      "Status", strStatus, "AccountStatus", strStatus, "Privilege", strPrivilege, "ReportID", ReportID)
        End Sub

        ' Users of each computer through objWrite; "Error: ..." user rows for one out of reach.
        Private Sub WriteUsers(ByVal varList As Object, ByVal blnDomains As Boolean, ByVal objWrite As Action(Of JetRows, String, String))
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, Sub(d, s) objWrite(objDb, d, s), _
                Sub(d, s) objDb.Add("tblUser", "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), "UserName", NOT_REACHABLE, "Type", "User", "ReportID", ReportID))
            objDb.Close()
        End Sub

    End Class

End Namespace
