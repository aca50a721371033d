' Stand-in for the maker's COM collector ARKRpt70.ARKStandardReports (built-in domain reports 1-7
' and the domain-controller lookup), over one network: this machine in the workgroup WORKGROUP (see
' ReportServer.vb). A workgroup has no domain controller and no trusts.
Namespace ARKRpt70

    <ProgId("ARKRpt70.ARKStandardReports")> _
    Public Class ARKStandardReports
        Inherits ReportServer

        ' NERR_DCNotFound: a workgroup, or a domain out of reach, has no controller to name.
        Private Const NERR_DCNotFound As Integer = 2453

        Public Sub GetDCName(ByVal strDomain As String, ByVal strServer As Object, ByRef strDCName As Object)
            strDCName = ""
            LogError(ErrorLogFileName, NERR_DCNotFound, "Could not find domain controller for this domain. (" & strDomain & ")", "ARKStandardReports-GetDCName")
        End Sub

        ' Report1: the trusts of each domain.
        Public Sub GetTrustDetails(ByVal varDomains As Object)
            ForEachServer(varDomains, True, Sub(d, s) Return, Sub(d, s) LogError(ErrorLogFileName, ERROR_BAD_NETPATH, MSG_BAD_NETPATH & " (" & d & ")", "ARKStandardReports-GetTrustDetails"))
        End Sub

        ' Report2: OS, service pack and build of each computer.
        Public Sub GetHostsInfo(ByVal varDomains As Object)
            WriteEach(varDomains, True, "tblOSDetails", AddressOf AddOSDetails)
        End Sub

        Public Sub GetADHostInfo(ByVal varDomains As Object, ByVal varServers As Object, ByVal blnFlag As Boolean)
            WriteEach(varServers, False, "tblOSDetails", AddressOf AddOSDetails)
        End Sub

        ' Report3 and Report4: the OS and role of each computer.
        Public Sub GetOSType(ByVal varDomains As Object)
            WriteEach(varDomains, True, Nothing, Nothing)
        End Sub

        Public Sub GetADOSType(ByVal varDomains As Object, ByVal varServers As Object, ByVal blnFlag As Boolean)
            WriteEach(varServers, False, Nothing, Nothing)
        End Sub

        Public Sub GetDomainInfo(ByVal varDomains As Object)
            WriteEach(varDomains, True, Nothing, Nothing)
        End Sub

        ' Report5: whether a database, web or mail server runs on each computer.
        Public Sub GetApplicationServers(ByVal varDomains As Object)
            WriteEach(varDomains, True, "tblAppServers", AddressOf AddAppServers)
        End Sub

        Public Sub GetADApplicationServers(ByVal varDomains As Object, ByVal varServers As Object, ByVal blnFlag As Boolean)
            WriteEach(varServers, False, "tblAppServers", AddressOf AddAppServers)
        End Sub

        ' Report6: whether each computer offers TCP/IP (its kernel's TCP table), Telnet and FTP
        ' (listening ports 23, 21).
        Public Sub GetServiceInfo(ByVal varDomains As Object)
            WriteEach(varDomains, True, "tblService", AddressOf AddServices)
        End Sub

        Public Sub GetADServiceInfo(ByVal varDomains As Object, ByVal varServers As Object, ByVal blnFlag As Boolean)
            WriteEach(varServers, False, "tblService", AddressOf AddServices)
        End Sub

        ' Report7: whether auditing runs on each computer (the audit daemon).
        Public Sub GetAuditStatus(ByVal varDomains As Object)
            WriteEach(varDomains, True, "tblAudit", AddressOf AddAudit)
        End Sub

        Public Sub GetADAuditStatus(ByVal varDomains As Object, ByVal varServers As Object, ByVal blnFlag As Boolean)
            WriteEach(varServers, False, "tblAudit", AddressOf AddAudit)
        End Sub

        Private Sub AddOSDetails(ByVal objDb As JetRows, ByVal strDomain As String, ByVal strServer As String)
            objDb.Add("tblOSDetails", "DomainName", strDomain, "ServerName", strServer, "SPack", "", "BNumber", KernelVersion())
        End Sub

        Private Sub AddAppServers(ByVal objDb As JetRows, ByVal strDomain As String, ByVal strServer As String)
            Dim colRunning As List(Of String) = RunningPrograms()
            objDb.Add("tblAppServers", "DomainName", strDomain, "ServerName", strServer, _
                      "SQLServer", YesNo(colRunning.Exists(Function(p) p = "postgres" OrElse p = "mysqld" OrElse p = "mariadbd" OrElse p = "sqlservr")), _
                      "IIS", YesNo(colRunning.Exists(Function(p) p = "apache2" OrElse p = "nginx" OrElse p = "httpd")), _
                      "EXCH", YesNo(colRunning.Exists(Function(p) p = "exim4" OrElse p = "master" OrElse p = "sendmail")))
        End Sub

        Private Sub AddServices(ByVal objDb As JetRows, ByVal strDomain As String, ByVal strServer As String)
            objDb.Add("tblService", "DomainName", strDomain, "ServerName", strServer, "TCPService", If(System.IO.File.Exists("/proc/net/tcp"), "Running", "Stopped"), _
                      "TelnetService", If(Listens(23), "Running", "Stopped"), "FTPService", If(Listens(21), "Running", "Stopped"))
        End Sub

        Private Sub AddAudit(ByVal objDb As JetRows, ByVal strDomain As String, ByVal strServer As String)
            objDb.Add("tblAudit", "DomainName", strDomain, "ServerName", strServer, "AuditStatus", If(RunningPrograms().Contains("auditd"), "Enabled", "Disabled"))
        End Sub

        Private Function YesNo(ByVal blnValue As Boolean) As String
            Return If(blnValue, "Yes", "No")
        End Function

        ' Writes each computer's row of tblDomainMaster (name, role, OS) and, when given, its row of
        ' the report's own table; an unreachable one gets the "Error: ..." OS type.
        Private Sub WriteEach(ByVal varList As Object, ByVal blnDomains As Boolean, ByVal strTable As String, ByVal objAdd As Action(Of JetRows, String, String))
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, _
                Sub(d, s)
                    objDb.Remove("tblDomainMaster", "DomainName", d, "ServerName", s)
                    objDb.Add("tblDomainMaster", "DomainName", d, "ServerName", s, "ServerType", "Server", "OSType", OSRelease("PRETTY_NAME"), "ErrorNumber", 0)
                    If objAdd IsNot Nothing Then
                        objDb.Remove(strTable, "DomainName", d, "ServerName", s)
                        objAdd(objDb, d, s)
                    End If
                End Sub, _
                Sub(d, s) objDb.Add("tblDomainMaster", "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), "ServerType", "", "OSType", NOT_REACHABLE, "ErrorNumber", ERROR_BAD_NETPATH))
            objDb.Close()
        End Sub

    End Class

End Namespace
