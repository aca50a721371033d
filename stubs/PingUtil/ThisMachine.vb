' Stand-in support shared by the network stand-ins in stubs/ (linked into each of their projects):
' the one network they answer for is this machine (its host name, localhost, 127.0.0.1 and its own
' interface addresses) in the workgroup WORKGROUP, with facts read from this machine. Any other host
' or domain is not reachable.
Friend Module ThisMachine

    Public Const WORKGROUP As String = "WORKGROUP"

    ' HRESULT_FROM_WIN32(ERROR_BAD_NETPATH), as a COM helper reports an unreachable host.
    Public Const E_BAD_NETPATH As Integer = &H80070035
    Public Const ERROR_BAD_NETPATH As Integer = 53
    Public Const MSG_BAD_NETPATH As String = "The network path was not found."

    ' The NetBIOS form of this machine's name (upper case, at most 15 characters).
    Public Function HostName() As String
        Dim strName As String = System.Net.Dns.GetHostName()
        If InStr(strName, ".") > 0 Then strName = Left(strName, InStr(strName, ".") - 1)
        Return UCase(Left(strName, 15))
    End Function

    Public Function IsThisMachine(ByVal strHost As String) As Boolean
        Dim strName As String = LCase(Trim(Replace(strHost & "", "\\", "")))
        If strName = "" OrElse strName = "." OrElse strName = "localhost" OrElse strName = "127.0.0.1" OrElse strName = "::1" Then Return True
        If strName = LCase(HostName()) OrElse strName = LCase(System.Net.Dns.GetHostName()) Then Return True
        For Each objAddress As System.Net.IPAddress In LocalAddresses()
            If strName = LCase(objAddress.ToString()) Then Return True
        Next
        Return False
    End Function

    Public Function IsThisDomain(ByVal strDomain As String) As Boolean
        Return UCase(Trim(strDomain & "")) = WORKGROUP
    End Function

    ' The addresses of this machine's network interfaces that are up.
    Public Function LocalAddresses() As List(Of System.Net.IPAddress)
        Dim colAddresses As New List(Of System.Net.IPAddress)
        For Each objNic As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            If objNic.OperationalStatus <> System.Net.NetworkInformation.OperationalStatus.Down Then
                For Each objUni As System.Net.NetworkInformation.UnicastIPAddressInformation In objNic.GetIPProperties().UnicastAddresses
                    colAddresses.Add(objUni.Address)
                Next
            End If
        Next
        Return colAddresses
    End Function

    ' Raises what the COM helper raised for a host it can't reach, for the callers' own error path.
    Public Sub NotReachable(ByVal strHost As String)
        Throw New System.Runtime.InteropServices.COMException(MSG_BAD_NETPATH & " (" & strHost & ")", E_BAD_NETPATH)
    End Sub

    ' A value from /etc/os-release (NAME, VERSION_ID, PRETTY_NAME, ...).
    Public Function OSRelease(ByVal strKey As String) As String
        For Each strLine As String In ReadLines("/etc/os-release")
            If strLine.StartsWith(strKey & "=") Then Return Mid(strLine, Len(strKey) + 2).Trim(""""c)
        Next
        Return ""
    End Function

    ' The kernel release (as `uname -r`).
    Public Function KernelVersion() As String
        Dim colLines As List(Of String) = ReadLines("/proc/sys/kernel/osrelease")
        Return If(colLines.Count > 0, colLines(0), Environment.OSVersion.Version.ToString())
    End Function

    ' The "Key: value" pairs of a /proc file such as /proc/meminfo, first block only.
    Public Function ProcValues(ByVal strFile As String) As Dictionary(Of String, String)
        Dim colValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each strLine As String In ReadLines(strFile)
            If Trim(strLine) = "" And colValues.Count > 0 Then Exit For
            Dim intAt As Integer = InStr(strLine, ":")
            If intAt > 0 AndAlso Not colValues.ContainsKey(Left(strLine, intAt - 1).Trim()) Then colValues.Add(Left(strLine, intAt - 1).Trim(), Mid(strLine, intAt + 1).Trim())
        Next
        Return colValues
    End Function

    ' The records of a colon-separated file such as /etc/passwd or /etc/group.
    Public Function ColonRecords(ByVal strFile As String) As List(Of String())
        Dim colRecords As New List(Of String())
        For Each strLine As String In ReadLines(strFile)
            If strLine <> "" AndAlso Not strLine.StartsWith("#") Then colRecords.Add(Split(strLine, ":"))
        Next
        Return colRecords
    End Function

    ' The local groups a user belongs to: the primary group and those that list the user.
    Public Function GroupsOfUser(ByVal varUser As String()) As List(Of String())
        Dim colGroups As New List(Of String())
        For Each varGroup As String() In ColonRecords("/etc/group")
            If varGroup.Length > 3 AndAlso (varGroup(2) = varUser(3) OrElse Array.IndexOf(Split(varGroup(3), ","), varUser(0)) >= 0) Then colGroups.Add(varGroup)
        Next
        Return colGroups
    End Function

    ' The members of a local group: those that list it and those whose primary group it is.
    Public Function MembersOfGroup(ByVal varGroup As String()) As List(Of String)
        Dim colMembers As New List(Of String)
        If varGroup.Length > 3 AndAlso varGroup(3) <> "" Then colMembers.AddRange(Split(varGroup(3), ","))
        For Each varUser As String() In ColonRecords("/etc/passwd")
            If varUser.Length > 3 AndAlso varUser(3) = varGroup(2) AndAlso Not colMembers.Contains(varUser(0)) Then colMembers.Add(varUser(0))
        Next
        Return colMembers
    End Function

    ' An account is an administrator when it is root or in a group that may use sudo.
    Public Function IsAdministrator(ByVal varUser As String()) As Boolean
        If varUser(2) = "0" Then Return True
        For Each varGroup As String() In GroupsOfUser(varUser)
            If varGroup(0) = "sudo" OrElse varGroup(0) = "wheel" OrElse varGroup(0) = "admin" Then Return True
        Next
        Return False
    End Function

    ' An account whose shell refuses logons is disabled.
    Public Function IsDisabled(ByVal varUser As String()) As Boolean
        Return varUser.Length > 6 AndAlso (varUser(6).EndsWith("nologin") OrElse varUser(6).EndsWith("false"))
    End Function

    ' The names of the programs running on this machine.
    Public Function RunningPrograms() As List(Of String)
        Dim colNames As New List(Of String)
        For Each strDir As String In System.IO.Directory.GetDirectories("/proc")
            Try
                If IsNumeric(System.IO.Path.GetFileName(strDir)) Then colNames.Add(System.IO.File.ReadAllText(strDir & "/comm").Trim())
            Catch
            End Try
        Next
        Return colNames
    End Function

    Public Function ReadLines(ByVal strFile As String) As List(Of String)
        If System.IO.File.Exists(strFile) Then Return New List(Of String)(System.IO.File.ReadAllLines(strFile))
        Return New List(Of String)
    End Function

    ' The file systems of this machine that hold data (fixed disks), as DriveInfo sees them.
    Public Function FixedDrives() As List(Of System.IO.DriveInfo)
        Dim colDrives As New List(Of System.IO.DriveInfo)
        For Each objDrive As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
            Try
                If objDrive.IsReady AndAlso objDrive.DriveType = System.IO.DriveType.Fixed AndAlso objDrive.TotalSize > 0 Then colDrives.Add(objDrive)
            Catch
            End Try
        Next
        Return colDrives
    End Function

    ' The disk shares this machine offers: the sections of the Samba configuration that name a path,
    ' but for the printable ones (print queues, not folders).
    Public Function Shares() As List(Of String())
        Dim colShares As New List(Of String())
        For Each objSection As KeyValuePair(Of String, Dictionary(Of String, String)) In IniSections("/etc/samba/smb.conf")
            If objSection.Value.ContainsKey("path") AndAlso Not IsPrintable(objSection.Value) Then colShares.Add(New String() {objSection.Key, objSection.Value("path")})
        Next
        Return colShares
    End Function

    ' A share of smb.conf that is a print queue ("printable" or "print ok" set).
    Public Function IsPrintable(ByVal colShare As Dictionary(Of String, String)) As Boolean
        Return IsYes(FieldOf(colShare, "printable")) OrElse IsYes(FieldOf(colShare, "printok"))
    End Function

    Public Function IsYes(ByVal strValue As String) As Boolean
        Return Array.IndexOf(New String() {"yes", "true", "1"}, LCase(strValue)) >= 0
    End Function

    ' The [sections] of an ini file (smb.conf, odbc.ini), each with its "name = value" settings,
    ' names in lower case without blanks (as Samba and unixODBC compare them).
    Public Function IniSections(ByVal strFile As String) As Dictionary(Of String, Dictionary(Of String, String))
        Dim colSections As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        Dim colSettings As Dictionary(Of String, String) = Nothing
        For Each strLine As String In ReadLines(strFile)
            Dim strTrim As String = Trim(Replace(strLine, vbTab, " "))
            If strTrim.StartsWith("[") AndAlso strTrim.EndsWith("]") Then
                colSettings = New Dictionary(Of String, String)
                colSections(Mid(strTrim, 2, Len(strTrim) - 2)) = colSettings
            ElseIf colSettings IsNot Nothing AndAlso InStr(strTrim, "=") > 0 AndAlso Not strTrim.StartsWith("#") AndAlso Not strTrim.StartsWith(";") Then
                colSettings(LCase(Replace(Left(strTrim, InStr(strTrim, "=") - 1), " ", ""))) = Trim(Mid(strTrim, InStr(strTrim, "=") + 1))
            End If
        Next
        Return colSections
    End Function

    ' The packages installed on this machine: the paragraphs of the package database
    ' (/var/lib/dpkg/status) whose status is "installed", each as its fields.
    Public Function InstalledPackages() As List(Of Dictionary(Of String, String))
        Dim colPackages As New List(Of Dictionary(Of String, String))
        Dim colFields As New Dictionary(Of String, String)
        For Each strLine As String In ReadLines("/var/lib/dpkg/status").Concat(New String() {""})
            If strLine = "" Then
                If colFields.ContainsKey("Package") AndAlso FieldOf(colFields, "Status").EndsWith(" installed") Then colPackages.Add(colFields)
                colFields = New Dictionary(Of String, String)
            ElseIf Not strLine.StartsWith(" ") AndAlso InStr(strLine, ":") > 0 Then
                colFields(Left(strLine, InStr(strLine, ":") - 1)) = Trim(Mid(strLine, InStr(strLine, ":") + 1))
            End If
        Next
        Return colPackages
    End Function

    ' A field of a package (or a setting of an ini section); "" when it has none.
    Public Function FieldOf(ByVal colFields As Dictionary(Of String, String), ByVal strName As String) As String
        Return If(colFields.ContainsKey(strName), colFields(strName), "")
    End Function

    ' When a package was installed: the time of its file list (DBNull when it has none).
    Public Function PackageDate(ByVal colPackage As Dictionary(Of String, String)) As Object
        Dim strList As String = "/var/lib/dpkg/info/" & colPackage("Package") & ".list"
        If Not System.IO.File.Exists(strList) Then strList = "/var/lib/dpkg/info/" & colPackage("Package") & ":" & FieldOf(colPackage, "Architecture") & ".list"
        Return If(System.IO.File.Exists(strList), CObj(System.IO.File.GetLastWriteTime(strList)), DBNull.Value)
    End Function

    ' Runs a command of this machine and gives its output lines that hold text; a command this
    ' machine lacks gives none and is logged to strLogFile when one is given.
    Public Function CommandLines(ByVal strCommand As String, ByVal strArguments As String, Optional ByVal strLogFile As String = "") As List(Of String)
        Dim colLines As New List(Of String)
        Try
            Dim objInfo As New System.Diagnostics.ProcessStartInfo(strCommand, strArguments)
            objInfo.UseShellExecute = False
            objInfo.RedirectStandardOutput = True
            objInfo.RedirectStandardError = True
            Using objProc As System.Diagnostics.Process = System.Diagnostics.Process.Start(objInfo)
                colLines.AddRange(Split(objProc.StandardOutput.ReadToEnd(), vbLf))
                objProc.WaitForExit()
            End Using
        Catch ex As System.ComponentModel.Win32Exception
            LogError(strLogFile, ex.NativeErrorCode, ex.Message, "CommandLines-" & strCommand)
        End Try
        colLines.RemoveAll(Function(s) Trim(s) = "")
        Return colLines
    End Function

    ' Appends an entry to the caller's error log, as the COM helpers did.
    Public Sub LogError(ByVal strLogFile As String, ByVal lngNumber As Integer, ByVal strMessage As String, ByVal strProc As String)
        If Trim(strLogFile & "") = "" Then Exit Sub
        Try
            System.IO.File.AppendAllText(strLogFile, Format(Now, "MM-dd-yyyy HH:mm:ss") & "   " & strProc & Space(3) & lngNumber & vbTab & strMessage & vbCrLf)
        Catch
        End Try
    End Sub

End Module

' File owners and modes of this machine, read with stat(1): name, owner, group, octal mode.
Friend Module FileFacts

    Public Function StatFiles(ByVal colPaths As List(Of String)) As List(Of String())
        Dim colStats As New List(Of String())
        If colPaths.Count = 0 Then Return colStats
        Dim strArguments As String = "-c %U|%G|%a|%n"
        For Each strPath As String In colPaths
            strArguments &= " """ & Replace(strPath, """", "\""") & """"
        Next
        For Each strLine As String In CommandLines("stat", strArguments)
            Dim varParts() As String = Split(strLine, "|", 4)
            colStats.Add(New String() {varParts(3), varParts(0), varParts(1), varParts(2)})
        Next
        Return colStats
    End Function

    ' A folder, its files when asked, and its sub-folders down to intLevels levels, into colPaths.
    Public Sub AddPaths(ByVal strFolder As String, ByVal intLevels As Integer, ByVal blnFiles As Boolean, ByVal colPaths As List(Of String))
        If Not System.IO.Directory.Exists(strFolder) Then Exit Sub
        colPaths.Add(strFolder)
        Try
            If blnFiles Then colPaths.AddRange(System.IO.Directory.GetFiles(strFolder))
            If intLevels > 0 Then
                For Each strSub As String In System.IO.Directory.GetDirectories(strFolder)
                    AddPaths(strSub, intLevels - 1, blnFiles, colPaths)
                Next
            End If
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub

    ' The rights one octal digit of a mode gives, in the words of an NTFS permission list.
    Public Function RightsOf(ByVal chrDigit As Char) As String
        Dim intBits As Integer = Val(chrDigit)
        If intBits = 7 Then Return "Full Control"
        If (intBits And 2) <> 0 Then Return "Modify"
        If (intBits And 5) = 5 Then Return "Read & Execute"
        If (intBits And 4) <> 0 Then Return "Read"
        If (intBits And 1) <> 0 Then Return "Execute"
        Return "No Access"
    End Function

    ' The permission entries of a file: owner, group and everyone, from its mode.
    Public Function Permissions(ByVal varStat() As String) As List(Of String())
        Dim strMode As String = Right("000" & varStat(3), 3)
        Dim colEntries As New List(Of String())
        colEntries.Add(New String() {varStat(1), RightsOf(strMode.Chars(0))})
        colEntries.Add(New String() {varStat(2), RightsOf(strMode.Chars(1))})
        colEntries.Add(New String() {"Everyone", RightsOf(strMode.Chars(2))})
        Return colEntries
    End Function

End Module
