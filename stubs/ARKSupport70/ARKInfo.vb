' Stand-in for the maker's COM helper ARKSupport70.ARKInfo (not in the tree): the domain and
' computer lists, accounts, shares, services, policies, event logs, folders, files, scheduled
' tasks, Samba sessions and open files, ODBC data sources and registry of one network, this
' machine in the workgroup WORKGROUP. Each member writes the rows its callers
' read into the Jet database they name, computed from this machine. For any other host it writes
' the "network path not found" error row (or log entry) the callers already handle.
Namespace ARKSupport70

    <ProgId("ARKSupport70.ARKInfo")> _
    Public Class ARKInfo

        Private Const ERROR_SERVICE_DOES_NOT_EXIST As Integer = 1060
        Private Const MSG_SERVICE_DOES_NOT_EXIST As String = "The specified service does not exist as an installed service."

        Public Property ErrorLogFileName As String = ""
        Public Property bstrInteractive As String = "Y"
        Public Property WindowHWND As Integer

        ' Domains of the network into tblDomains; the count written.
        Public Function GetDomainList(ByVal strDbName As String) As Integer
            Return WriteDomains(strDbName, "tblDomains")
        End Function

        ' The same into tblDomains1 of the built-in reports database.
        Public Function GetDomainListx(ByVal strDbName As String) As Integer
            Return WriteDomains(strDbName, "tblDomains1")
        End Function

        ' Computers of a domain into tblServers; the count written.
        Public Function GetComputersInDomain(ByVal strDomain As String, ByVal strDbName As String, Optional ByVal intFlag As Integer = 0) As Integer
            Return WriteComputers(strDomain, strDbName, "tblServers")
        End Function

        Public Function GetComputersInDomainx(ByVal strDomain As String, ByVal strDbName As String) As Integer
            Return WriteComputers(strDomain, strDbName, "tblServers1")
        End Function

        ' Opens a session to a domain; in a workgroup there is nothing to sign in to.
        Public Function Conn(ByVal strDomain As String) As Boolean
            If IsThisDomain(strDomain) Then Return True
            LogError(ErrorLogFileName, ERROR_BAD_NETPATH, MSG_BAD_NETPATH & " (" & strDomain & ")", "ARKInfo-Conn")
            Return False
        End Function

        ' The operating system of a host, as its name and version.
        Public Function GetOs(ByVal strServer As String) As String
            If Not IsThisMachine(strServer) Then
                LogError(ErrorLogFileName, ERROR_BAD_NETPATH, MSG_BAD_NETPATH & " (" & strServer & ")", "ARKInfo-GetOs")
                Return ""
            End If
            Return OSRelease("PRETTY_NAME") & " (" & KernelVersion() & ")"
        End Function

        ' The NetBIOS computer and domain names of a host; 0 or the Windows error number.
        Public Function GetNETBIOSName(ByVal strComputer As String, ByVal strUser As String, ByVal strPassword As String, ByVal blnShowDialog As Boolean, ByRef strNetbiosComputer As String, ByRef strNetbiosDomain As String, ByRef strError As String) As Integer
            If Not IsThisMachine(strComputer) Then
                strError = MSG_BAD_NETPATH
                Return ERROR_BAD_NETPATH
            End If
            strNetbiosComputer = HostName()
            strNetbiosDomain = WORKGROUP
            Return 0
        End Function

        ' The shares of a host into tblShares of the resources database.
        Public Sub GetSharesInComputer(ByVal strComputer As String, ByVal strDbName As String)
            If Not IsThisMachine(strComputer) Then
                LogError(ErrorLogFileName, ERROR_BAD_NETPATH, MSG_BAD_NETPATH & " (" & strComputer & ")", "ARKInfo-GetSharesInComputer")
                Exit Sub
            End If
            Dim objDb As New JetRows(strDbName)
            For Each varShare As String() In Shares()
                objDb.Add("tblShares", "Host Name", "\\" & strComputer, "Shares Name", varShare(0), "Shares Path", varShare(1))
            Next
            objDb.Close()
        End Sub

        ' The accounts ("Enumeration-UserGroups") or shares ("Enumeration-Shares", each as the
        ' \\server\share path the folder permission reports take) of a server into tblAllAccounts /
        ' tblShares of Enumeration.ark.
        Public Sub EnumerateObjects(ByVal strServer As String, ByVal strKey As String, ByVal strDbName As String)
            Dim strSrc As String = "\\" & strServer
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strServer), strSrc, strKey, strServer)
            If objDb Is Nothing Then Exit Sub
            If strKey = "Enumeration-Shares" Then
                For Each varShare As String() In Shares()
                    objDb.Add("tblShares", "DomainName", WORKGROUP, "ServerName", strSrc, "Share Name", varShare(0), "Share Path", strSrc & "\" & varShare(0))
                Next
            Else
                For Each varUser As String() In ColonRecords("/etc/passwd")
                    objDb.Add("tblAllAccounts", "DomainName", WORKGROUP, "ServerName", strSrc, "Account Name", varUser(0), "Account Type", "User", "Account SID", "S-1-22-1-" & varUser(2))
                Next
                For Each varGroup As String() In ColonRecords("/etc/group")
                    objDb.Add("tblAllAccounts", "DomainName", WORKGROUP, "ServerName", strSrc, "Account Name", varGroup(0), "Account Type", "Local Group", "Account SID", "S-1-22-2-" & varGroup(2))
                Next
            End If
            objDb.Status(strSrc, strKey, "D")
            objDb.Close()
        End Sub

        ' Users and groups of a host: "General" into tblUserMain (the accounts of /etc/passwd, their
        ' status from /etc/shadow, their logons from wtmp and lastlog; this machine checks their
        ' logons, and a local account names no workstations), "Groups" into tblUsers,
        ' tblAllGroups and tblGroups, "Privileges" into tblPrivileges.
        Public Sub GetUserDetails(ByVal strHost As String, ByVal strKey As String, ByVal strDbName As String, ByVal strDomain As String)
            Dim strSrc As String = "\\" & strHost
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strSrc, strKey, strHost)
            If objDb Is Nothing Then Exit Sub
            Select Case strKey
                Case "General"
                    Dim colLogons As Dictionary(Of String, List(Of Date)) = WtmpLogons()
                    For Each varUser As String() In ColonRecords("/etc/passwd")
                        Dim varShadow As String() = ShadowOf(varUser)
                        If Not colLogons.ContainsKey(varUser(0)) Then colLogons(varUser(0)) = New List(Of Date)
                        objDb.Add("tblUserMain", "Host Name", strSrc, "User Name", varUser(0), "Full Name", Split(varUser(4), ",")(0), "Description", varUser(4), _
                                  "User Type", If(IsAdministrator(varUser), "Administrator", "User"), "Home Path", varUser(5), "Logon Script", varUser(6), _
                                  "Account Disabled", If(IsDisabled(varUser), "Yes", "No"), "Groups", String.Join(",", GroupNames(GroupsOfUser(varUser))), _
                                  "Account Expiry", If(varShadow(7) = "", "Never expires", Format(ShadowDay(varShadow(7)), "MM/dd/yyyy")), _
                                  "Password Editable", If(varShadow(1).StartsWith("!") OrElse varShadow(1).StartsWith("*"), "No", "Yes"), _
                                  "Password Age", If(Val(varShadow(2)) > 0, (Date.UtcNow.Date - ShadowDay(varShadow(2))).Days & " Day(s)", ""), "Account Locked", If(varShadow(1).StartsWith("!"), "Yes", "No"), _
                                  "Logon Machines", "Any Workstation", "Last Logon", LastLogon(varUser, colLogons(varUser(0))), "Logon Server", "\\" & HostName(), "Number of Logons", CStr(colLogons(varUser(0)).Count))
                    Next
                Case "Groups"
                    For Each varUser As String() In ColonRecords("/etc/passwd")
                        objDb.Add("tblUsers", "Server Name", strSrc, "User Name", varUser(0))
                    Next
                    For Each varGroup As String() In ColonRecords("/etc/group")
                        objDb.Add("tblAllGroups", "Server Name", strSrc, "Group Name", varGroup(0), "Description", "")
                        For Each strMember As String In MembersOfGroup(varGroup)
                            objDb.Add("tblGroups", "Host Name", strSrc, "Member of", varGroup(0), "Membership Group Description", "", "Account Name", strMember, "Display Name", strMember, "Group Type", "Local")
                        Next
                    Next
                Case "Privileges"
                    WritePrivileges(objDb, strSrc)
            End Select
            objDb.Status(strSrc, strKey, "D")
            objDb.Close()
        End Sub

        ' A user's record of /etc/shadow: name, password ("!..." locked, "*" none; the user can
        ' change neither), last change, ..., expiry (those two in days since 1/1/1970, "" for
        ' none). A user without one keeps the password field of /etc/passwd and no dates.
        Private Function ShadowOf(ByVal varUser As String()) As String()
            Dim varShadow As String() = ColonRecords("/etc/shadow").FirstOrDefault(Function(s) s(0) = varUser(0) AndAlso s.Length > 7)
            Return If(varShadow, New String() {varUser(0), varUser(1), "", "", "", "", "", "", ""})
        End Function

        Private Function ShadowDay(ByVal strDays As String) As Date
            Return #1/1/1970#.AddDays(Val(strDays))
        End Function

        ' The logons of each user name in /var/log/wtmp: its 384-byte records of type 7
        ' (USER_PROCESS), the user at byte 44 (32 bytes), the time in seconds at byte 340.
        Private Function WtmpLogons() As Dictionary(Of String, List(Of Date))
            Dim colLogons As New Dictionary(Of String, List(Of Date))
            If Not System.IO.File.Exists("/var/log/wtmp") Then Return colLogons
            Dim bytWtmp() As Byte = System.IO.File.ReadAllBytes("/var/log/wtmp")
            For intAt As Integer = 0 To bytWtmp.Length - 384 Step 384
                If BitConverter.ToInt16(bytWtmp, intAt) <> 7 Then Continue For
                Dim strUser As String = Split(System.Text.Encoding.UTF8.GetString(bytWtmp, intAt + 44, 32), vbNullChar)(0)
                If Not colLogons.ContainsKey(strUser) Then colLogons(strUser) = New List(Of Date)
                colLogons(strUser).Add(#1/1/1970#.AddSeconds(BitConverter.ToUInt32(bytWtmp, intAt + 340)).ToLocalTime())
            Next
            Return colLogons
        End Function

        ' A user's last logon: the later of its /var/log/lastlog record (292 bytes at uid * 292,
        ' the time in seconds first; 0 for none) and its last wtmp logon; "" when neither has one.
        Private Function LastLogon(ByVal varUser As String(), ByVal colLogons As List(Of Date)) As String
            Dim colTimes As New List(Of Date)(colLogons)
            Dim lngAt As Long = CLng(varUser(2)) * 292
            If System.IO.File.Exists("/var/log/lastlog") AndAlso New System.IO.FileInfo("/var/log/lastlog").Length >= lngAt + 4 Then
                Using objFile As New System.IO.FileStream("/var/log/lastlog", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    Dim bytTime(3) As Byte
                    objFile.Seek(lngAt, System.IO.SeekOrigin.Begin)
                    objFile.Read(bytTime, 0, 4)
                    If BitConverter.ToUInt32(bytTime, 0) > 0 Then colTimes.Add(#1/1/1970#.AddSeconds(BitConverter.ToUInt32(bytTime, 0)).ToLocalTime())
                End Using
            End If
            Return If(colTimes.Count = 0, "", Format(colTimes.Max(), "MM/dd/yyyy HH:mm:ss"))
        End Function

        ' Policies of a host: "Password" from /etc/login.defs and the PAM password stack (history,
        ' quality checks; Linux keeps only hashes), "Account Lockout" from faillock.conf, "Audit"
        ' from the audit daemon's rules, "User Rights Assignment" as the users' Privileges,
        ' "Security Options" from the accounts, PAM and the logon banner, "IP Security" from the
        ' IPsec connections. Without an audit daemon or IPsec the error is the real one for a
        ' service that is not installed.
        Public Sub GetPolicyDetails(ByVal strHost As String, ByVal strKey As String, ByVal strDbName As String)
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strHost, strKey, strHost)
            If objDb Is Nothing Then Exit Sub
            Select Case strKey
                Case "Password"
                    Dim colDefs As Dictionary(Of String, String) = Settings("/etc/login.defs", " ")
                    Dim strPam As String = String.Join(vbLf, ReadLines("/etc/pam.d/common-password").Where(Function(l) Not l.TrimStart().StartsWith("#")))
                    Dim objRemember As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strPam, "\bremember=(\d+)")
                    objDb.Add("tblPasswordPolicy", "Host Name", strHost, "Enforce password history (passwords remembered)", If(objRemember.Success, Val(objRemember.Groups(1).Value), 0), _
                              "Maximum password age (days)", Val(Setting(colDefs, "PASS_MAX_DAYS")), "Minimum password age (days)", Val(Setting(colDefs, "PASS_MIN_DAYS")), _
                              "Minimum password length (characters)", Val(Setting(colDefs, "PASS_MIN_LEN")), "Password must meet complexity requirements", If(InStr(strPam, "pam_pwquality") > 0 OrElse InStr(strPam, "pam_cracklib") > 0, "Enabled", "Disabled"), _
                              "Store password using reversible encryption for all domain users", "Disabled")
                Case "Account Lockout"
                    Dim colLock As Dictionary(Of String, String) = Settings("/etc/security/faillock.conf", "=")
                    objDb.Add("tblLockoutPolicy", "Host Name", strHost, "Account lockout duration (minutes)", CStr(Val(Setting(colLock, "unlock_time")) \ 60), _
                              "Account lockout threshold (invalid logon attempts)", Val(Setting(colLock, "deny")), "Reset Account Lockout Counter After (minutes)", Val(Setting(colLock, "fail_interval")) \ 60)
                Case "Audit"
                    If Not System.IO.File.Exists("/etc/audit/audit.rules") Then
                        objDb.ErrorRow(strHost, strKey, ERROR_SERVICE_DOES_NOT_EXIST, "auditd", MSG_SERVICE_DOES_NOT_EXIST)
                        objDb.Close()
                        Exit Sub
                    End If
                    For Each strRule As String In ReadLines("/etc/audit/audit.rules").Where(Function(l) l.StartsWith("-a") OrElse l.StartsWith("-w"))
                        objDb.Add("tblAuditPolicy", "Host Name", strHost, "Policy Name", strRule, "Log Success", If(InStr(strRule, "success=0") > 0, "No", "Yes"), "Log Failure", If(InStr(strRule, "success=1") > 0, "No", "Yes"))
                    Next
                Case "User Rights Assignment"
                    WritePrivileges(objDb, strHost)
                Case "Security Options"
                    Dim varRoot As String() = ColonRecords("/etc/passwd").First(Function(u) u(2) = "0")
                    Dim varGuest As String() = ColonRecords("/etc/passwd").FirstOrDefault(Function(u) u(2) = "65534")
                    objDb.Add("tblSecPolicy", "Host Name", strHost, "Policy Name", "Accounts: Administrator account status", "Value", If(IsDisabled(varRoot), "Disabled", "Enabled"))
                    objDb.Add("tblSecPolicy", "Host Name", strHost, "Policy Name", "Accounts: Rename administrator account", "Value", varRoot(0))
                    If varGuest IsNot Nothing Then objDb.Add("tblSecPolicy", "Host Name", strHost, "Policy Name", "Accounts: Guest account status", "Value", If(IsDisabled(varGuest), "Disabled", "Enabled"))
                    objDb.Add("tblSecPolicy", "Host Name", strHost, "Policy Name", "Accounts: Limit local account use of blank passwords to console logon only", "Value", _
                              If(ReadLines("/etc/pam.d/common-auth").Any(Function(l) Not l.TrimStart().StartsWith("#") AndAlso InStr(l, "nullok") > 0), "Disabled", "Enabled"))
                    objDb.Add("tblSecPolicy", "Host Name", strHost, "Policy Name", "Interactive logon: Message text for users attempting to log on", "Value", Trim(String.Join(" ", ReadLines("/etc/issue"))))
                Case "IP Security"
                    If Not System.IO.File.Exists("/etc/ipsec.conf") Then
                        objDb.ErrorRow(strHost, strKey, ERROR_SERVICE_DOES_NOT_EXIST, "ipsec", MSG_SERVICE_DOES_NOT_EXIST)
                        objDb.Close()
                        Exit Sub
                    End If
                    ' Each "conn NAME" section, described by its indented settings.
                    Dim colConns As New Dictionary(Of String, String)
                    Dim strConn As String = ""
                    For Each strLine As String In ReadLines("/etc/ipsec.conf")
                        If Trim(strLine) = "" OrElse Trim(strLine).StartsWith("#") Then Continue For
                        If Not Char.IsWhiteSpace(strLine(0)) Then
                            strConn = If(strLine.StartsWith("conn "), Trim(Mid(strLine, 6)), "")
                            If strConn <> "" Then colConns(strConn) = ""
                        ElseIf strConn <> "" Then
                            colConns(strConn) = Trim(colConns(strConn) & " " & Trim(strLine))
                        End If
                    Next
                    For Each objConn As KeyValuePair(Of String, String) In colConns
                        objDb.Add("tblIpPolicy", "Host Name", strHost, "Policy Name", objConn.Key, "Description", objConn.Value)
                    Next
            End Select
            objDb.Status(strHost, strKey, "D")
            objDb.Close()
        End Sub

        ' The services of a host (its init scripts) into tblServices, and what each needs started
        ' first (its "# Required-Start:" line) into tblDependencies.
        Public Sub GetServiceDetails(ByVal strHost As String, ByVal strKey As String, ByVal strDbName As String)
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strHost, strKey, strHost)
            If objDb Is Nothing Then Exit Sub
            Dim colRunning As List(Of String) = RunningPrograms()
            If System.IO.Directory.Exists("/etc/init.d") Then
                For Each strScript As String In System.IO.Directory.GetFiles("/etc/init.d")
                    Dim strName As String = System.IO.Path.GetFileName(strScript)
                    If strName.StartsWith(".") OrElse strName = "README" OrElse strName = "skeleton" Then Continue For
                    objDb.Add("tblServices", "Host Name", strHost, "Display Name", ScriptDescription(strScript, strName), "Service Name", strName, _
                              "StartUp", If(System.IO.Directory.GetFiles("/etc", "S??" & strName, System.IO.SearchOption.AllDirectories).Length > 0, "Automatic", "Manual"), _
                              "Service Type", "Own Process", "Error Control", "Normal", "Path", strScript, _
                              "Current State", If(colRunning.Contains(strName) OrElse colRunning.Contains(strName & "d"), "Running", "Stopped"), "Account", "root", "Group", "")
                    For Each strLine As String In ReadLines(strScript).Where(Function(l) l.StartsWith("# Required-Start:"))
                        For Each strDependency As String In Mid(strLine, 18).Split().Where(Function(d) d <> "")
                            objDb.Add("tblDependencies", "Host Name", strHost, "Display Name", ScriptDescription(strScript, strName), "Dependencies", strDependency)
                        Next
                    Next
                Next
            End If
            objDb.Status(strHost, strKey, "D")
            objDb.Close()
        End Sub

        ' The event log of a host ("System", "Security", "Application") from its system logs, or a
        ' saved log; a log this machine doesn't keep gives the "file not found" error.
        Public Sub GetEventDetails(ByVal strHost As String, ByVal strKey As String, ByVal strDbName As String, Optional ByVal strEventLogFile As String = "")
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strHost, strKey, strHost)
            If objDb Is Nothing Then Exit Sub
            Dim strFile As String = strEventLogFile
            Select Case strKey
                Case "System" : strFile = If(System.IO.File.Exists("/var/log/syslog"), "/var/log/syslog", "/var/log/messages")
                Case "Security" : strFile = "/var/log/auth.log"
                Case "Application" : strFile = "/var/log/dpkg.log"
            End Select
            If Not System.IO.File.Exists(strFile) Then
                objDb.ErrorRow(strHost, strKey, 2, strFile, "The system cannot find the file specified.")
                objDb.Close()
                Exit Sub
            End If
            For Each strLine As String In ReadLines(strFile)
                Dim dtmWhen As Date
                Dim strText As String
                ' "2024-12-14 09:00:01 text" (dpkg), or syslog's "Dec 14 09:00:01 host text" or
                ' "2024-12-14T09:00:01.123+01:00 host text" (the year of a syslog date is the
                ' latest one not ahead of now).
                Dim objLine As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strLine, _
                    "^(?:(\d{4}-\d\d-\d\d \d\d:\d\d:\d\d)|(\d{4}-\d\d-\d\dT\d\d:\d\d:\d\d)\S* \S+|([A-Z][a-z]{2} +\d{1,2} \d\d:\d\d:\d\d) \S+)\s+(.*)$")
                If Not objLine.Success Then Continue For
                strText = objLine.Groups(4).Value
                If Not objLine.Groups(3).Success Then
                    dtmWhen = Date.Parse(Replace(objLine.Groups(1).Value & objLine.Groups(2).Value, "T", " "), System.Globalization.CultureInfo.InvariantCulture)
                Else
                    If Not Date.TryParseExact(objLine.Groups(3).Value, "MMM d HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces, dtmWhen) Then Continue For
                    If dtmWhen > Now Then dtmWhen = dtmWhen.AddYears(-1)
                End If
                Dim strSource As String = Split(Split(Split(strText, ":")(0), " ")(0), "[")(0)
                objDb.Add("tbl" & strKey, "Host Name", strHost, "Source Name", strSource, "Computer Name", HostName(), "User Name", "N/A", _
                          "Event Date", dtmWhen.Date, "Event Time", dtmWhen, "Event ID", "0", "Event Type", "Information", "Category", "None", "Description", strText)
            Next
            objDb.Status(strHost, strKey, "D")
            objDb.Close()
        End Sub

        ' Shares, disks and other Samba resources of a host ("Resources"), its printers ("Printers"),
        ' scheduled tasks, Samba sessions and open files, and ODBC data sources.
        Public Sub GetResourceDetails(ByVal strHost As String, ByVal strKey As String, ByVal strDbName As String)
            Dim strSrc As String = "\\" & strHost
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strSrc, strKey, strHost)
            If objDb Is Nothing Then Exit Sub
            Select Case strKey
                Case "Resources"
                    For Each varShare As String() In DiskShares()
                        objDb.Add("tblDisk", "Host Name", strSrc, "Share Name", varShare(0), "Share Type", "Disk", "Comment", varShare(2), "Provider", "Samba", "Path", varShare(1), "Current Uses", varShare(3), "Maximum Uses", varShare(4))
                        For Each varStat As String() In StatFiles(New List(Of String)(New String() {varShare(1)}))
                            For Each varEntry As String() In Permissions(varStat)
                                objDb.Add("tblDiskSecurity", "Host Name", strSrc, "SecShareName", varShare(0), "User Name", varEntry(0), "Security", varEntry(1))
                            Next
                        Next
                    Next
                    For Each objDrive As System.IO.DriveInfo In FixedDrives()
                        objDb.Add("tblDrive", "Host Name", strSrc, "Drive", objDrive.Name, "Capacity", CSng(objDrive.TotalSize / 1048576), _
                                  "Space Used (MB)", CStr((objDrive.TotalSize - objDrive.TotalFreeSpace) \ 1048576), "Space Free (MB)", CStr(objDrive.TotalFreeSpace \ 1048576), "File System", objDrive.DriveFormat)
                    Next
                    For Each varOther As String() In OtherResources()
                        objDb.Add("tblOther", "Host Name", strSrc, "Resource Name", varOther(0), "Maximum Uses", varOther(1), "Path", varOther(2))
                    Next
                Case "Printers"
                    For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        objDb.Add("tblPrinter", "Host Name", strSrc, "Printer Name", strPrinter, "Port Name", "", "Driver Name", "", "Comment", "", "Share Name", strPrinter, "Location", "")
                    Next
                Case "Scheduled Tasks"
                    WriteScheduledTasks(objDb, strSrc)
                Case "Current Sessions", "Open Files"
                    WriteSambaStatus(objDb, strSrc, strKey)
                Case "Data Sources"
                    WriteDataSources(objDb, strSrc)
                Case "Replication"
                    ' None on Linux: it has no directory replicator service, so tblReplications
                    ' stays empty.
            End Select
            objDb.Status(strSrc, strKey, "D")
            objDb.Close()
        End Sub

        ' Samba's resources besides its disk shares: the printable shares of smb.conf and IPC$,
        ' each as name, maximum uses ("max connections", of the share or else of [global]) and path.
        Private Function OtherResources() As List(Of String())
            Dim colOthers As New List(Of String())
            Dim colSections As Dictionary(Of String, Dictionary(Of String, String)) = IniSections("/etc/samba/smb.conf")
            If colSections.Count = 0 Then Return colOthers
            If Not colSections.ContainsKey("global") Then colSections("global") = New Dictionary(Of String, String)
            For Each objSection As KeyValuePair(Of String, Dictionary(Of String, String)) In colSections
                If LCase(objSection.Key) <> "global" AndAlso IsPrintable(objSection.Value) Then
                    colOthers.Add(New String() {objSection.Key, MaximumUses(objSection.Value, colSections("global")), FieldOf(objSection.Value, "path")})
                End If
            Next
            colOthers.Add(New String() {"IPC$", MaximumUses(colSections("global"), colSections("global")), ""})
            Return colOthers
        End Function

        ' Samba's disk shares as tblDisk takes them: name, path, comment, current uses (the share's
        ' connections in Samba's status) and maximum uses (its "max connections" or else [global]'s).
        Private Function DiskShares() As List(Of String())
            Dim colDisks As New List(Of String())
            Dim colSections As Dictionary(Of String, Dictionary(Of String, String)) = IniSections("/etc/samba/smb.conf")
            If Not colSections.ContainsKey("global") Then colSections("global") = New Dictionary(Of String, String)
            Dim colTcons As Dictionary(Of String, Object) = SambaStatus()("tcons")
            For Each varShare As String() In Shares()
                Dim strShare As String = varShare(0)
                colDisks.Add(New String() {strShare, varShare(1), FieldOf(colSections(strShare), "comment"), CStr(colTcons.Values.Where(Function(t) LCase(t("service")) = LCase(strShare)).Count()), MaximumUses(colSections(strShare), colSections("global"))})
            Next
            Return colDisks
        End Function

        Private Function MaximumUses(ByVal colShare As Dictionary(Of String, String), ByVal colGlobal As Dictionary(Of String, String)) As String
            Dim intMax As Integer = CInt(Val(If(colShare.ContainsKey("maxconnections"), colShare("maxconnections"), FieldOf(colGlobal, "maxconnections"))))
            Return If(intMax = 0, "Unlimited", CStr(intMax))
        End Function

        ' The tasks of the task scheduler (the VSSSCHEDULEMGR stand-in, its Tasks/*.job files), as it
        ' gives them; it keeps no working folder or creator. The other flags are read from the
        ' task's flag list as the Task Scheduler names them.
        Private Sub WriteScheduledTasks(ByVal objDb As JetRows, ByVal strSrc As String)
            Dim objScheduler As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
            For Each strTask As String In objScheduler.GetTasks()
                Dim objJob As Object = objScheduler.Job(strTask)
                Dim strFlags As Object = Nothing
                Dim strTitle As Object = Nothing
                Dim strResult As Object = Nothing
                objJob.GetFlags(strFlags, Nothing)
                objJob.GetLastRunStatus(strTitle, strResult)
                objDb.Add("tblScheduledTasks", "Host Name", strSrc, "Task Name", objJob.Name, "Application", objJob.ApplicationName, "Comments", objJob.Parameters, "Run As", objJob.Account, _
                          "Enabled", If(InStr(CStr(strFlags), "DISABLE_JOB") > 0, "No", "Yes"), "Schedule Description", objJob.GetSchedules()(0), "Next Run Time", RunTime(objJob.NextRuntime), _
                          "Last Run Time", RunTime(objJob.LastRuntime), "Status", Replace(objJob.status, "SCHED_S_TASK_", ""), "Last Result", strResult, _
                          "Delete if not scheduled again", HasFlag(strFlags, "DELETE_WHEN_DONE"), "Start if idle", HasFlag(strFlags, "START_ONLY_IF_IDLE"), "Stop if ceases to idle", HasFlag(strFlags, "KILL_ON_IDLE_END"), _
                          "Dont start if on batteries", HasFlag(strFlags, "DONT_START_IF_ON_BATTERIES"), "Stop if going on batteries", HasFlag(strFlags, "KILL_IF_GOING_ON_BATTERIES"), "Wake computer to run task", HasFlag(strFlags, "SYSTEM_REQUIRED"))
            Next
        End Sub

        Private Function HasFlag(ByVal strFlags As Object, ByVal strFlag As String) As String
            Return If(InStr(CStr(strFlags), strFlag) > 0, "Yes", "No")
        End Function

        ' A run time as the scheduler gives it ("M/d/yyyy H:mm"); Null for "0/0/0 0:00" (none).
        Private Function RunTime(ByVal strTime As String) As Object
            Dim dtmTime As Date
            If Date.TryParseExact(strTime, "M/d/yyyy H:mm", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dtmTime) Then Return dtmTime
            Return DBNull.Value
        End Function

        ' Samba's sessions ("Current Sessions") or open files ("Open Files"), from `smbstatus`
        ' (none when smbd doesn't run). A session's time runs from its first share connection, its
        ' idle time from its last share connection or file open (Samba keeps no other).
        Private Sub WriteSambaStatus(ByVal objDb As JetRows, ByVal strSrc As String, ByVal strKey As String)
            Dim objStatus As Object = SambaStatus()
            Dim colOpens As New List(Of Object)
            For Each objFile As KeyValuePair(Of String, Object) In objStatus("open_files")
                For Each objOpen As Object In objFile.Value("opens").Values
                    colOpens.Add(objOpen)
                    If strKey <> "Open Files" Then Continue For
                    Dim strPid As String = objOpen("server_id")("pid")
                    Dim intLocks As Integer = 0
                    If objStatus("byte_range_locks").ContainsKey(objFile.Key) Then intLocks = CType(objStatus("byte_range_locks")(objFile.Key)("locks"), Object()).Count(Function(l) l("server_id")("pid") = strPid)
                    Dim objUser As Object = CType(objStatus("sessions"), Dictionary(Of String, Object)).Values.FirstOrDefault(Function(s) s("server_id")("pid") = strPid)
                    objDb.Add("tblOpenFiles", "Host Name", strSrc, "Open File", objFile.Key, "Accessed By", If(objUser Is Nothing, CStr(objOpen("uid")), objUser("username")), "Locks", intLocks, _
                              "Read", If(objOpen("access_mask")("READ_DATA"), "Yes", "No"), "Write", If(objOpen("access_mask")("WRITE_DATA"), "Yes", "No"), "Create", If(objOpen("access_mask")("APPEND_DATA"), "Yes", "No"))
                Next
            Next
            If strKey <> "Current Sessions" Then Exit Sub
            For Each objSession As Object In objStatus("sessions").Values
                Dim strPid As String = objSession("server_id")("pid")
                Dim colTimes As New List(Of Date)
                For Each objTcon As Object In objStatus("tcons").Values
                    If objTcon("session_id") = objSession("session_id") Then colTimes.Add(Date.Parse(objTcon("connected_at"), System.Globalization.CultureInfo.InvariantCulture))
                Next
                For Each objOpen As Object In colOpens.Where(Function(o) o("server_id")("pid") = strPid)
                    colTimes.Add(Date.Parse(objOpen("opened_at"), System.Globalization.CultureInfo.InvariantCulture))
                Next
                objDb.Add("tblCurrent", "Host Name", strSrc, "Client", objSession("remote_machine"), "User", objSession("username"), "Opens", colOpens.Where(Function(o) o("server_id")("pid") = strPid).Count(), _
                          "Time", CLng((Now - colTimes.DefaultIfEmpty(Now).Min()).TotalSeconds), "Idle Time", CLng((Now - colTimes.DefaultIfEmpty(Now).Max()).TotalSeconds))
            Next
        End Sub

        ' Samba's status as `smbstatus -j -B` gives it: its lists "sessions", "tcons" (share
        ' connections), "open_files" and "byte_range_locks". A list it leaves out (as it does while
        ' smbd has never run), or all of them where this machine has no smbstatus, is empty.
        Private Function SambaStatus() As Dictionary(Of String, Object)
            Dim colStatus As New Dictionary(Of String, Object)
            Dim colLines As List(Of String) = CommandLines("smbstatus", "-j -B", ErrorLogFileName)
            If colLines.Count > 0 Then colStatus = New System.Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(String.Join(vbLf, colLines))
            For Each strList As String In New String() {"sessions", "tcons", "open_files", "byte_range_locks"}
                If Not colStatus.ContainsKey(strList) Then colStatus(strList) = New Dictionary(Of String, Object)
            Next
            Return colStatus
        End Function

        ' The system data sources of unixODBC (/etc/odbc.ini; "ODBC Data Sources" and "ODBC" are
        ' its lists, not sources), each with its driver, as /etc/odbcinst.ini names it, and the
        ' version of the package that installed the driver's library.
        Private Sub WriteDataSources(ByVal objDb As JetRows, ByVal strSrc As String)
            Dim colDrivers As Dictionary(Of String, Dictionary(Of String, String)) = IniSections("/etc/odbcinst.ini")
            For Each objSource As KeyValuePair(Of String, Dictionary(Of String, String)) In IniSections("/etc/odbc.ini")
                If objSource.Key = "ODBC Data Sources" OrElse objSource.Key = "ODBC" Then Continue For
                Dim strDriver As String = FieldOf(objSource.Value, "driver")
                objDb.Add("tblDSN", "Host Name", strSrc, "DSN Type", "System", "DSN Name", objSource.Key, "Description", FieldOf(objSource.Value, "description"), "Driver Name", strDriver, _
                          "Driver Version", PackageVersionOf(If(colDrivers.ContainsKey(strDriver), FieldOf(colDrivers(strDriver), "driver"), strDriver)))
            Next
        End Sub

        ' The version of the installed package whose file list holds a file ("" when none does).
        Private Function PackageVersionOf(ByVal strFile As String) As String
            For Each colPackage As Dictionary(Of String, String) In InstalledPackages()
                For Each strList As String In New String() {colPackage("Package"), colPackage("Package") & ":" & FieldOf(colPackage, "Architecture")}
                    If ReadLines("/var/lib/dpkg/info/" & strList & ".list").Contains(strFile) Then Return FieldOf(colPackage, "Version")
                Next
            Next
            Return ""
        End Function

        ' The folders under the chosen shares ("Name|Path|Name|Path...", with sub-folders to
        ' intLevel levels, all levels at 0, when blnEnumerate) into tblFolders and
        ' their permissions (owner, group, everyone from the mode) into tblFolderSecurity.
        Public Sub GetFolderDetails(ByVal strHost As String, ByVal strKey As String, ByVal strShares As String, ByVal strListOption As String, ByVal intListWhat As Integer, ByVal blnEnumerate As Boolean, ByVal intLevel As Integer, ByVal strHide As String, ByVal strDbName As String)
            WriteTree(strHost, strKey, strShares, blnEnumerate, intLevel, strDbName, False)
        End Sub

        ' The same for folders and files into tblFiles / tblFileSecurity.
        Public Sub GetFileDetails(ByVal strHost As String, ByVal strKey As String, ByVal strShares As String, ByVal blnEnumerate As Boolean, ByVal intLevel As Integer, ByVal strHide As String, ByVal strDbName As String)
            WriteTree(strHost, strKey, strShares, blnEnumerate, intLevel, strDbName, True)
        End Sub

        ' The domain tabs of the hosts the scan option names (ScanHosts): "Summary" (this machine
        ' as a server), "Shares" and "Applications" (the packages installed on this machine) into
        ' ArkDom.ark, when they name this machine; each other host gets the "network path not
        ' found" error row.
        Public Sub GetDomainDetails(ByVal strDomain As String, ByVal strKey As String, ByVal strDbName As String, Optional ByVal intScanOption As Integer = 0, Optional ByVal strProfileName As String = "")
            Dim objDb As JetRows = OpenFor(strDbName, IsThisDomain(strDomain), strDomain, strKey, strDomain)
            If objDb Is Nothing Then Exit Sub
            Dim blnThisMachine As Boolean = False
            For Each strHost As String In ScanHosts(strDomain, strDbName, intScanOption, strProfileName)
                If IsThisMachine(strHost) Then
                    blnThisMachine = True
                Else
                    objDb.ErrorRow(strHost, strKey, ERROR_BAD_NETPATH, strHost, MSG_BAD_NETPATH)
                End If
            Next
            ' Each call replaces the domain's rows of its key and its status row (a forced collect
            ' leaves them to this call).
            Select Case strKey
                Case "Summary"
                    objDb.Remove("tblDomainSummary", "Domain Name", strDomain)
                    If Not blnThisMachine Then Exit Select
                    objDb.Add("tblDomainSummary", "Domain Name", strDomain, "Host Name", HostName(), "Attribute", "Server")
                Case "Shares"
                    objDb.Remove("tblDisk", "Domain Name", strDomain)
                    objDb.Remove("tblDiskSecurity", "Domain Name", strDomain)
                    If Not blnThisMachine Then Exit Select
                    For Each varShare As String() In DiskShares()
                        objDb.Add("tblDisk", "Domain Name", strDomain, "Host Name", "\\" & HostName(), "Share Name", varShare(0), "Share Type", "Disk", "Comment", varShare(2), "Provider", "Samba", "Path", varShare(1), "Current Uses", varShare(3), "Maximum Uses", varShare(4))
                        For Each varStat As String() In StatFiles(New List(Of String)(New String() {varShare(1)}))
                            For Each varEntry As String() In Permissions(varStat)
                                objDb.Add("tblDiskSecurity", "Domain Name", strDomain, "Server Name", "\\" & HostName(), "SecShareName", varShare(0), "User Name", varEntry(0), "Security", varEntry(1))
                            Next
                        Next
                    Next
                Case "Applications"
                    objDb.Remove("tblApplicationSummary", "Domain Name", strDomain)
                    If Not blnThisMachine Then Exit Select
                    For Each colPackage As Dictionary(Of String, String) In InstalledPackages()
                        Dim objDate As Object = PackageDate(colPackage)
                        objDb.Add("tblApplicationSummary", "Domain Name", strDomain, "Host Name", HostName(), "Application Name", colPackage("Package"), "Version", FieldOf(colPackage, "Version"), _
                                  "Path", "/usr", "Installed Date", If(IsDBNull(objDate), "", Format(objDate, "MM/dd/yyyy")), "Publisher", FieldOf(colPackage, "Maintainer"), _
                                  "Readme", FieldOf(colPackage, "Homepage"), "Size (KB)", FieldOf(colPackage, "Installed-Size"))
                    Next
            End Select
            objDb.Remove("tblStatus", "Src", strDomain, "ReportName", strKey)
            objDb.Status(strDomain, strKey, "D")
            objDb.Close()
        End Sub

        ' The hosts of a domain a scan option names, as 001's collectors read them from the
        ' report's database: 1 the selected hosts (tblDomainSummaryHostsList), 2 those of the scan
        ' profile (tblProfileComputerList), else the whole domain (tblServers, which the domain's
        ' computers fill first when it holds none of them, as GetComputersInDomain does there).
        Private Function ScanHosts(ByVal strDomain As String, ByVal strDbName As String, ByVal intScanOption As Integer, ByVal strProfileName As String) As List(Of String)
            Dim colHosts As New List(Of String)
            Dim objConn As Object = CreateObject("ADODB.Connection")
            Dim objCmd As Object = CreateObject("ADODB.Command")
            Dim objRs As Object
            objConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDbName)
            objCmd.ActiveConnection = objConn
            objCmd.Parameters.Append(objCmd.CreateParameter("p0", 202, 1, 255, strDomain))
            Select Case intScanOption
                Case 1
                    objCmd.CommandText = "Select [Host Name] from tblDomainSummaryHostsList where [Domain Name] = ?"
                Case 2
                    objCmd.CommandText = "Select [Host Name] from tblProfileComputerList where [Domain Name] = ? and [Profile Name] = ?"
                    objCmd.Parameters.Append(objCmd.CreateParameter("p1", 202, 1, 150, strProfileName))
                Case Else
                    objCmd.CommandText = "Select [Host Name] from tblServers where [Domain Name] = ?"
                    objRs = objCmd.Execute()
                    If objRs.EOF Then WriteComputers(strDomain, strDbName, "tblServers")
                    objRs.Close()
            End Select
            objRs = objCmd.Execute()
            Do While Not objRs.EOF
                colHosts.Add(objRs("Host Name").Value & "")
                objRs.MoveNext()
            Loop
            objRs.Close()
            objConn.Close()
            Return colHosts
        End Function

        ' The values of a registry key of a host (Mono's registry of this machine) into tblRegistry,
        ' or its permissions, allowed ("A") and denied ("D"), into tblRegistrySecurity: those the
        ' owner, group and everyone have on the folder Mono keeps the key in.
        Public Sub GetRegistryInfo(ByVal strDomain As String, ByVal strHost As String, ByVal strKeyPath As String, ByVal strDbName As String, ByVal strDisplayType As String)
            Dim strSrc As String = If(strDisplayType = "Value", "V", "P") & strDomain & If(strHost <> "", "\" & strHost, "")
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strSrc, strKeyPath, strHost)
            If objDb Is Nothing Then Exit Sub
            Dim objKey As Microsoft.Win32.RegistryKey = OpenKey(strKeyPath)
            If objKey Is Nothing Then
                objDb.ErrorRow(strSrc, strKeyPath, 2, strKeyPath, "The system cannot find the file specified.")
            Else
                If strDisplayType = "Value" Then
                    For Each strValue As String In objKey.GetValueNames()
                        objDb.Add("tblRegistry", "Host Name", strHost, "Domain Name", strDomain, "Key Path", strKeyPath, "Value Name", strValue, "Value Data", CStr(objKey.GetValue(strValue) & ""))
                    Next
                Else
                    For Each varStat As String() In StatFiles(New List(Of String)(New String() {KeyFolder(strKeyPath)}))
                        Dim strMode As String = Right("000" & varStat(3), 3)
                        Dim varNames() As String = {varStat(1), varStat(2), "Everyone"}
                        For intWho As Integer = 0 To 2
                            For Each strState As String In New String() {"A", "D"}
                                Dim strRights As String = KeyRights(strMode.Chars(intWho), strState)
                                If strRights <> "" Then objDb.Add("tblRegistrySecurity", "Host Name", strHost, "Domain Name", strDomain, "SecKey Name", strKeyPath, "User Name", varNames(intWho), "Permission", strRights, "State", strState)
                            Next
                        Next
                    Next
                End If
                objKey.Close()
                objDb.Status(strSrc, strKeyPath, "D")
            End If
            objDb.Close()
        End Sub

        ' The sub keys of a registry key of a host into tblRegistryEnum: "branch" for one that has
        ' sub keys of its own (the browser opens it), else "key".
        Public Sub EnumRegistryKey(ByVal strHost As String, ByVal strKeyPath As String, ByVal strDbName As String, ByVal strDisplayType As String)
            Dim strSrc As String = "\\" & strHost
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strSrc, strKeyPath, strHost)
            If objDb Is Nothing Then Exit Sub
            Dim objKey As Microsoft.Win32.RegistryKey = OpenKey(strKeyPath)
            If objKey IsNot Nothing Then
                For Each strSub As String In objKey.GetSubKeyNames()
                    Dim objSub As Microsoft.Win32.RegistryKey = objKey.OpenSubKey(strSub)
                    objDb.Add("tblRegistryEnum", "Host Name", strSrc, "Root Key", strKeyPath, "Sub Key", strSub, "Key Type", If(objSub IsNot Nothing AndAlso objSub.SubKeyCount > 0, "branch", "key"))
                    If objSub IsNot Nothing Then objSub.Close()
                Next
                objKey.Close()
            End If
            objDb.Status(strSrc, strKeyPath, "D")
            objDb.Close()
        End Sub

        ' The database the rows go into; for a host or domain out of reach it writes the error row
        ' the callers show, as for an unreachable host, and gives Nothing.
        Private Function OpenFor(ByVal strDbName As String, ByVal blnReachable As Boolean, ByVal strSrc As String, ByVal strReportName As String, ByVal strHost As String) As JetRows
            Dim objDb As New JetRows(strDbName)
            If blnReachable Then Return objDb
            objDb.ErrorRow(strSrc, strReportName, ERROR_BAD_NETPATH, strHost, MSG_BAD_NETPATH)
            objDb.Close()
            Return Nothing
        End Function

        Private Function WriteDomains(ByVal strDbName As String, ByVal strTable As String) As Integer
            Dim objDb As New JetRows(strDbName)
            objDb.Add(strTable, "Domain Name", WORKGROUP)
            objDb.Close()
            Return 1
        End Function

        Private Function WriteComputers(ByVal strDomain As String, ByVal strDbName As String, ByVal strTable As String) As Integer
            If Not IsThisDomain(strDomain) Then
                LogError(ErrorLogFileName, ERROR_BAD_NETPATH, MSG_BAD_NETPATH & " (" & strDomain & ")", "ARKInfo-GetComputersInDomain")
                Return 0
            End If
            Dim objDb As New JetRows(strDbName)
            If objDb.HasColumn(strTable, "Server Type") Then
                objDb.Add(strTable, "Domain Name", WORKGROUP, "Host Name", HostName(), "Server Type", "Server")
            Else
                objDb.Add(strTable, "Domain Name", WORKGROUP, "Host Name", HostName())
            End If
            objDb.Close()
            Return 1
        End Function

        Private Sub WriteTree(ByVal strHost As String, ByVal strKey As String, ByVal strShares As String, ByVal blnEnumerate As Boolean, ByVal intLevel As Integer, ByVal strDbName As String, ByVal blnFiles As Boolean)
            Dim strSrc As String = "\\" & strHost
            Dim objDb As JetRows = OpenFor(strDbName, IsThisMachine(strHost), strSrc, strKey, strHost)
            If objDb Is Nothing Then Exit Sub
            Dim varShares() As String = Split(strShares & "", "|")
            For intShare As Integer = 0 To UBound(varShares) - 1 Step 2
                Dim colPaths As New List(Of String)
                Dim strRoot As String = ShareFolder(varShares(intShare), varShares(intShare + 1))
                AddPaths(strRoot, If(blnEnumerate, If(intLevel > 0, intLevel, Integer.MaxValue), 0), blnFiles, colPaths)
                For Each varStat As String() In StatFiles(colPaths)
                    Dim strName As String = System.IO.Path.GetFileName(varStat(0))
                    If blnFiles Then
                        objDb.Add("tblFiles", "Host Name", strSrc, "Share Name", varShares(intShare), "Folder/File Name", strName, "Folder/File Type", If(System.IO.Directory.Exists(varStat(0)), "Folder", "File"), "Folder/File Path", varStat(0), "Owner", varStat(1), "SNo", colPaths.IndexOf(varStat(0)))
                    Else
                        objDb.Add("tblFolders", "Host Name", strSrc, "Share Name", varShares(intShare), "Sub-Folders", strName, "Folder Path", varStat(0), "Owner", varStat(1))
                    End If
                    For Each varEntry As String() In Permissions(varStat)
                        If blnFiles Then
                            objDb.Add("tblFileSecurity", "Host Name", strSrc, "SecShareName", varShares(intShare), "SecFolder/FileName", strName, "SecFolder/FilePath", varStat(0), "User Name", varEntry(0), "Security", varEntry(1), "Inherited", "No", "Apply To", "This object only")
                        Else
                            objDb.Add("tblFolderSecurity", "Host Name", strSrc, "SecShareName", varShares(intShare), "SecFolderName", strName, "SecFolderPath", varStat(0), "User Name", varEntry(0), "Security", varEntry(1), "Inherited", "No", "Apply To", "This folder only")
                        End If
                    Next
                Next
            Next
            objDb.Status(strSrc, strKey, "D")
            objDb.Close()
        End Sub

        ' A share's folder: its path when given as one, else the path the share names.
        Private Function ShareFolder(ByVal strName As String, ByVal strPath As String) As String
            If System.IO.Directory.Exists(strPath) Then Return strPath
            For Each varShare As String() In Shares()
                If LCase(varShare(0)) = LCase(strName) Then Return varShare(1)
            Next
            Return strPath
        End Function

        ' The users that may administer the computer (root or sudo) into tblPrivileges.
        Private Sub WritePrivileges(ByVal objDb As JetRows, ByVal strHostName As String)
            For Each varUser As String() In ColonRecords("/etc/passwd")
                If IsAdministrator(varUser) Then objDb.Add("tblPrivileges", "Host Name", strHostName, "Privilege", "Administer the computer (root or sudo)", "User Name", varUser(0))
            Next
        End Sub

        ' The folder Mono keeps a registry key in: its user store for HKEY_CURRENT_USER, its machine
        ' store (MONO_REGISTRY_PATH, else "registry" beside the machine.config folder) for the
        ' others; a folder a key, named in lower case.
        Private Function KeyFolder(ByVal strKeyPath As String) As String
            Dim strStore As String = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")
            If strStore Is Nothing Then strStore = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.IO.Path.GetDirectoryName(RuntimeEnvironment.SystemConfigurationFile)), "registry")
            Dim strFolder As String
            Select Case OpenKey(Split(strKeyPath, "\")(0)).Name
                Case "HKEY_CURRENT_USER" : strFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".mono/registry/CurrentUser")
                Case "HKEY_LOCAL_MACHINE" : strFolder = strStore & "/LocalMachine"
                Case "HKEY_USERS" : strFolder = strStore & "/Users"
                Case Else : strFolder = strStore & "/ClassesRoot"
            End Select
            If InStr(strKeyPath, "\") = 0 Then Return strFolder
            Return strFolder & "/" & LCase(Replace(Mid(strKeyPath, InStr(strKeyPath, "\") + 1), "\", "/"))
        End Function

        ' The registry permission one octal digit of a key folder's mode allows ("A") or denies
        ' ("D"): reading the key needs the read bit, changing it the write bit; "" for none.
        Private Function KeyRights(ByVal chrDigit As Char, ByVal strState As String) As String
            Dim intBits As Integer = CInt(Val(chrDigit))
            If strState = "D" Then intBits = Not intBits
            Select Case intBits And 6
                Case 6 : Return "Full Control"
                Case 4 : Return "Read"
                Case 2 : Return "Write"
            End Select
            Return ""
        End Function

        Private Function GroupNames(ByVal colGroups As List(Of String())) As String()
            Dim colNames As New List(Of String)
            For Each varGroup As String() In colGroups
                colNames.Add(varGroup(0))
            Next
            Return colNames.ToArray()
        End Function

        ' "NAME value" or "name = value" settings of a configuration file.
        Private Function Settings(ByVal strFile As String, ByVal strSeparator As String) As Dictionary(Of String, String)
            Dim colSettings As New Dictionary(Of String, String)
            For Each strLine As String In ReadLines(strFile)
                Dim strTrim As String = Trim(Replace(strLine, vbTab, " "))
                If strTrim = "" OrElse strTrim.StartsWith("#") OrElse InStr(strTrim, strSeparator) = 0 Then Continue For
                colSettings(Trim(Left(strTrim, InStr(strTrim, strSeparator) - 1))) = Trim(Mid(strTrim, InStr(strTrim, strSeparator) + 1))
            Next
            Return colSettings
        End Function

        Private Function Setting(ByVal colSettings As Dictionary(Of String, String), ByVal strName As String) As String
            Return If(colSettings.ContainsKey(strName), colSettings(strName), "0")
        End Function

        Private Function ScriptDescription(ByVal strScript As String, ByVal strName As String) As String
            For Each strLine As String In ReadLines(strScript)
                If strLine.StartsWith("# Short-Description:") Then Return Trim(Mid(strLine, 22))
            Next
            Return strName
        End Function

        ' Opens "HKEY_LOCAL_MACHINE\Software\..." (or HKLM\...) read-only; Nothing if absent.
        Private Function OpenKey(ByVal strKeyPath As String) As Microsoft.Win32.RegistryKey
            Dim strRoot As String = UCase(Split(strKeyPath, "\")(0))
            Dim strSub As String = Mid(strKeyPath, Len(strRoot) + 2)
            Dim objRoot As Microsoft.Win32.RegistryKey
            Select Case strRoot
                Case "HKEY_LOCAL_MACHINE", "HKLM" : objRoot = Microsoft.Win32.Registry.LocalMachine
                Case "HKEY_CURRENT_USER", "HKCU" : objRoot = Microsoft.Win32.Registry.CurrentUser
                Case "HKEY_USERS", "HKU" : objRoot = Microsoft.Win32.Registry.Users
                Case "HKEY_CLASSES_ROOT", "HKCR" : objRoot = Microsoft.Win32.Registry.ClassesRoot
                Case Else : Return Nothing
            End Select
            If strSub = "" Then Return objRoot
            Return objRoot.OpenSubKey(strSub)
        End Function

    End Class

End Namespace
