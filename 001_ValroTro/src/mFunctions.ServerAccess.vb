' Wraps remote access to other Windows machines for the rest of the program. It decides whether a
' host's HKEY_LOCAL_MACHINE hive can be opened over the network. If not, it asks Windows to make a
' connection to the host, which may prompt the user for credentials. It then reads the server's
' version and type bits through NetServerGetInfo and turns them into an OS label, and reads the
' processor architecture from the remote registry. The status checks always call
' IsRegistryAccessAllowed first, and GetServerInfo runs only after CheckSessionStatus succeeds.
' Every public routine catches its own exceptions, logs them through WriteToLog, and returns False
' or an empty string instead of throwing.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Partial Module mFunctions


    ''' <summary>
    ''' Passed by value to WNetAddConnection3, so the field order and the LPTStr string marshaling
    ''' must match the native resource descriptor; only the type and remote name are filled in by
    ''' this module.
    ''' </summary>
    Private Structure NETRESOURCE
        Dim dwScope As Integer
        Dim dwType As Integer
        Dim dwDisplayType As Integer
        Dim dwUsage As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpLocalName As String
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpRemoteName As String
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpComment As String
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpProvider As String
    End Structure


    '
    'Function To Check If The User has Enough Permission On The Remote
    'Machine Before Setting a Connection
    '
    Public Function IsRegistryAccessAllowed(ByVal strHostName As String, ByVal Registrypath As String) As Boolean
        Dim objRemoteRegistry As RegistryKey
        Dim boolAccess As Boolean = False
        Try
            ' Opening the remote base key is the real test: it fails with an exception when the
            ' remote registry service cannot be reached or the caller lacks rights, and the Using
            ' block releases the handle either way.
            Using objBaseKey As RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, strHostName)
                objRemoteRegistry = objBaseKey.OpenSubKey(Registrypath, False)
                If objRemoteRegistry IsNot Nothing Then objRemoteRegistry.Close()
            End Using
            ' Success means only that the base key opened; a missing subkey leaves
            ' objRemoteRegistry as Nothing and still yields True.
            boolAccess = True
            Return boolAccess
        Catch ex As Exception
            ' On failure the function falls out of the Try without a Return, so it yields the
            ' Boolean default False; the Err object is filled from the caught exception, which is
            ' why Err.Number is read here.
            Dim lngErrNumber As Long, strErrDesc As String
            lngErrNumber = Err.Number
            strErrDesc = Err.Description
            ' Error number 5 is logged as an access-denied message for the host; any other error
            ' has the host name appended straight after the description text, with no separator.
            If Err.Number = 5 Then
                strErrDesc = "Access is Denied for" & Space(1) & strHostName
            Else
                strErrDesc = strErrDesc & strHostName
            End If
            boolAccess = False
            WriteToLog(lngErrNumber, strErrDesc, MODULE_NAME, "Remote Registry Access")
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the registry is already reachable, or when a disk-type connection to
    ''' \\Servername is added successfully; handle becomes the owner window for any credential
    ''' prompt, and 0 means no owner.
    ''' </summary>
    Public Function ShowWindowsConnectionDialog(ByVal handle As Integer, _
                                                 ByVal Servername As String) As Boolean
        Dim result As Integer
        Dim resource As NETRESOURCE = New NETRESOURCE()
        Dim boolAccess As Boolean = False
        Dim strShare As String = String.Empty
        Dim strRegPath As String
        Try
            strShare = "\\" + Servername
            resource.dwType = 1 ' RESOURCETYPE_DISK
            resource.lpRemoteName = strShare
            strRegPath = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
            ' A connection is attempted only when direct registry access failed, so a host that is
            ' already reachable never triggers a prompt.
            If IsRegistryAccessAllowed(Servername, strRegPath) = False Then
                ' Both the user name and password are Nothing, so Windows uses the current
                ' credentials or prompts for them, depending on the flag value passed.
                result = WNetAddConnection3((New System.IntPtr(handle)), resource, Nothing, Nothing, 9)
                CheckResult(result)
                boolAccess = True
            Else
                boolAccess = True
            End If
        Catch ex As Exception
            ' Reached when CheckResult throws on a nonzero result; any partial connection to the
            ' host is forcibly cancelled before False is returned.
            result = WNetCancelConnection2(strShare, 0, True)
            boolAccess = False
        End Try
        Return boolAccess
    End Function


    ''' <summary>
    ''' Converts a nonzero Win32 result code into a Win32Exception, so that callers handle API
    ''' failure through their Catch blocks instead of checking codes.
    ''' </summary>
    Private Sub CheckResult(ByVal result As Integer)
        If result <> 0 Then
            Throw New Win32Exception(result)
        End If
    End Sub

    ''' <summary>
    ''' With ispowerexport False, a registry failure falls back to the connection prompt with no
    ''' owner window; with it True, only the silent registry check runs and no prompt is shown.
    ''' </summary>
    Public Function Checkconenctionstatus(ByVal servername As String, ByVal ispowerexport As Boolean) As Boolean
        Dim boolStatus As Boolean = False
        Try
            Dim boolAccess As Boolean
            If Not ispowerexport Then
                boolAccess = IsRegistryAccessAllowed(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
                If boolAccess Then
                    boolStatus = True
                Else
                    boolAccess = ShowWindowsConnectionDialog(0, servername)
                    If boolAccess Then
                        boolStatus = True
                    Else
                        boolStatus = False
                    End If
                End If
            Else
                boolAccess = IsRegistryAccessAllowed(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
                If boolAccess Then
                    boolStatus = True
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Checkconenctionstatus")
        End Try
        Return boolStatus
    End Function

    ''' <summary>
    ''' The same decision as Checkconenctionstatus, but the flag is text and the sense is reversed:
    ''' only the value "Y" allows the connection prompt, and any other value, including Nothing,
    ''' runs the silent check only.
    ''' </summary>
    Public Function CheckSessionStatus(ByVal servername As String, ByVal ispowerexport As String) As Boolean
        Dim boolStatus As Boolean = False
        Try
            Dim boolAccess As Boolean
            If ispowerexport = "Y" Then
                boolAccess = IsRegistryAccessAllowed(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
                If boolAccess Then
                    boolStatus = True
                Else
                    boolAccess = ShowWindowsConnectionDialog(0, servername)
                    If boolAccess Then
                        boolStatus = True
                    Else
                        boolStatus = False
                    End If
                End If
            Else
                boolAccess = IsRegistryAccessAllowed(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
                If boolAccess Then
                    boolStatus = True
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckSessionStatus")
        End Try
        Return boolStatus
    End Function

    ''' <summary>
    ''' Identical to CheckSessionStatus except that the caller's window handle is passed on, so the
    ''' credential prompt is owned by that window.
    ''' </summary>
    Public Function CheckSessionStatus_WithHandle(ByVal handle As Integer, ByVal servername As String, ByVal ispowerexport As String) As Boolean
        Dim boolStatus As Boolean = False
        Try
            Dim boolAccess As Boolean
            If ispowerexport = "Y" Then
                boolAccess = IsRegistryAccessAllowed(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
                If boolAccess Then
                    boolStatus = True
                Else
                    boolAccess = ShowWindowsConnectionDialog(handle, servername)
                    If boolAccess Then
                        boolStatus = True
                    Else
                        boolStatus = False
                    End If
                End If
            Else
                boolAccess = IsRegistryAccessAllowed(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
                If boolAccess Then
                    boolStatus = True
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckSessionStatus_WithHandle")
        End Try
        Return boolStatus
    End Function


#Region "Server Info"
    ''' <summary>
    ''' Bit masks for the sv101_type field of SERVER_INFO_101; a host usually sets several at once,
    ''' for example Workstation Or Server gives &amp;H3.
    ''' </summary>
    <Flags()> Public Enum MACHINETYPE As Integer
        Workstation = &H1
        Server = &H2
        SQLServer = &H4
        DomainController = &H8
        BackupDomainController = &H10
        TimeSource = &H20
        AppleFileProtocolServer = &H40
        NovellServer = &H80
        DomainMember = &H100
        PrintServer = &H200
        DialinServer = &H400
        UnixOrXenix = &H800
        NT_2K_XP = &H1000
        WinForWorkgroups = &H2000
        ServerFilePrintForNetware = &H4000
        ServerNT = &H8000
        PotentialBrowser = &H10000
        BackupBrowser = &H20000
        MasterBrowser = &H40000
        DomainMaster = &H80000
        ServerOSF = &H100000
        ServerVMS = &H200000
        Windows95OrHigher = &H400000
        DFSRoot = &H800000
        ClusterNode = &H1000000
        TerminalServer = &H2000000
        ClusterVirtualServer = &H4000000
    End Enum

    ' Port the SERVER_INFO_101 structure.

    Public Structure SERVER_INFO_101
        ''' <summary>
        ''' Filled by Marshal.PtrToStructure from a native buffer, so these fields must keep this
        ''' order and these types to line up with the native level-101 layout.
        ''' </summary>
        Public sv101_platform_id As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public sv101_name As String
        Public sv101_version_major As Integer
        Public sv101_version_minor As Integer
        Public sv101_type As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public sv101_comment As String
    End Structure 'SERVER_INFO_101

    ''' <summary>
    ''' Frees buffers allocated by NetServerGetInfo; Alias maps this local name onto the export
    ''' NetApiBufferFree.
    ''' </summary>
    Private Declare Function NetApiBufferRelease Lib "netapi32.dll" Alias "NetApiBufferFree" (ByVal Buffer As IntPtr) As Integer


    ''' <summary>
    ''' Returns True only when the session check passes and NetServerGetInfo returns 0; on any other
    ''' path the function result stays at its default False and ServerOS is left unchanged.
    ''' </summary>
    Public Function GetServerInfo(ByVal servername As String, _
                                    ByVal isPowerExport As String, _
                                    ByRef ServerOS As String _
                                    ) As Boolean
        Try
            Dim dwResult As Integer
            Dim lpPtr As IntPtr = 0
            Dim serverInfo As SERVER_INFO_101
            Dim strOsType As String
            Dim dwReturn As Boolean

            ' Reuses CheckSessionStatus, so the isPowerExport value "Y" decides whether a
            ' credential prompt may appear before the query.
            dwReturn = CheckSessionStatus(servername, isPowerExport)
            If dwReturn = True Then
                ' Level 101 selects the SERVER_INFO_101 layout; on success lpPtr points to a
                ' buffer owned by the network API.
                dwResult = NetServerGetInfo(servername, 101, lpPtr)
                If dwResult = 0 Then

                    ' The name of the server is not returned if you call NetServerGetInfo
                    ' locally. The server name is returned if you call the function remotely.

                    serverInfo = New SERVER_INFO_101
                    ' The marshaler copies the LPTStr fields into managed strings here, so the
                    ' native buffer can be freed on the next line without affecting serverInfo.
                    serverInfo = CType(Marshal.PtrToStructure(lpPtr, GetType(SERVER_INFO_101)), SERVER_INFO_101)
                    NetApiBufferRelease(lpPtr)
                    strOsType = String.Empty
                    ServerOS = GetOSType(serverInfo.sv101_version_major, serverInfo.sv101_version_minor, serverInfo.sv101_type)
                    GetServerInfo = True
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetServerInfo")
        End Try
    End Function

    ''' <summary>
    ''' Maps a major.minor version and type bits to a label, and returns an empty string for any
    ''' unmatched combination. Example: major 6, minor 1, type &amp;H8003 has the ServerNT bit
    ''' (&amp;H8000) and gives OS_TYPE_WINDOWS_2008_SERVER_R2, while type &amp;H3 has only Server
    ''' among the tested bits and gives WINDOWS_7. The literals differ in form (two begin with a
    ''' space, one has no OS_TYPE_ prefix), so callers must compare against them exactly.
    ''' </summary>
    Public Function GetOSType(ByVal majorversion As Integer, _
    ByVal minorversion As Integer, _
    ByVal ostype As Integer) As String
        Dim osName As String = String.Empty
        Try
            Select Case majorversion

                ' Handle <major.minor> operating system versions.

                Case 5
                    Select Case minorversion
                        Case 0
                            Dim intServerNT As Integer = ostype And MACHINETYPE.ServerNT
                            Dim intDomainController As Integer = ostype And MACHINETYPE.DomainController
                            Dim intBackupDomainController As Integer = ostype And MACHINETYPE.BackupDomainController
                            Dim intServer As Integer = ostype And MACHINETYPE.Server
                            ' Server-class bits are tested before the plain Server bit because
                            ' server machines also set Server; without this order every server
                            ' would be labeled as a workstation.
                            If intDomainController > 0 Or intServerNT > 0 Or intBackupDomainController > 0 Then
                                osName = " OS_TYPE_WINDOWS_2000_SERVER"
                            ElseIf intServer > 0 Then
                                osName = "OS_TYPE_WINDOWS_2000_PROFESSIONAL"
                            End If
                        ' Version 5.1 tests only the Server bit, so a host without that bit gets
                        ' an empty label.
                        Case 1
                            Dim intServer As Integer = ostype And MACHINETYPE.Server
                            If intServer > 0 Then
                                osName = "OS_TYPE_WINDOWS_XP_PROFESSIONAL"
                            End If
                        Case 2
                            Dim intServerNT As Integer = ostype And MACHINETYPE.ServerNT
                            Dim intDomainController As Integer = ostype And MACHINETYPE.DomainController
                            Dim intBackupDomainController As Integer = ostype And MACHINETYPE.BackupDomainController
                            If intServerNT > 0 Or intDomainController > 0 Or intBackupDomainController > 0 Then
                                osName = " OS_TYPE_WINDOWS_2003_SERVER"
                            End If
                    End Select

                    ' Handle <major.minor> operating system versions.

                Case 6
                    Select Case minorversion
                        Case 0
                            Dim intServerNT As Integer = ostype And MACHINETYPE.ServerNT
                            Dim intDomainController As Integer = ostype And MACHINETYPE.DomainController
                            Dim intBackupDomainController As Integer = ostype And MACHINETYPE.BackupDomainController
                            Dim intServer As Integer = ostype And MACHINETYPE.Server
                            If intServerNT > 0 Or intDomainController > 0 Or intBackupDomainController > 0 Then
                                osName = "OS_TYPE_WINDOWS_2008_SERVER"
                            ElseIf intServer > 0 Then
                                osName = "OS_TYPE_WINDOWS_VISTA"
                            End If
                        Case 1
                            Dim intServerNT As Integer = ostype And MACHINETYPE.ServerNT
                            Dim intDomainController As Integer = ostype And MACHINETYPE.DomainController
                            Dim intBackupDomainController As Integer = ostype And MACHINETYPE.BackupDomainController
                            Dim intServer As Integer = ostype And MACHINETYPE.Server
                            If intServerNT > 0 Or intDomainController > 0 Or intBackupDomainController > 0 Then
                                osName = "OS_TYPE_WINDOWS_2008_SERVER_R2"
                            ElseIf intServer > 0 Then
                                osName = "WINDOWS_7"
                            End If
                    End Select
            End Select
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSType")
        End Try
        Return osName
    End Function

    ''' <summary>
    ''' Returns the remote PROCESSOR_ARCHITECTURE text, or an empty string when access is refused or
    ''' anything fails.
    ''' </summary>
    Public Function GetOSInstallBit(ByVal servername As String) As String
        Dim objKeyRegistry As Microsoft.Win32.RegistryKey
        Dim strBit As String = String.Empty
        Try
            If IsRegistryAccessAllowed(servername, "SYSTEM\CurrentControlSet\Control\Session Manager\Environment") Then
                Using objBaseKey As RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, servername)
                    objKeyRegistry = objBaseKey.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)
                    Using objKeyRegistry
                        ' If the value is absent, GetValue returns Nothing and ToString throws;
                        ' the Catch logs it and the empty default is returned.
                        strBit = objKeyRegistry.GetValue("PROCESSOR_ARCHITECTURE").ToString
                    End Using
                End Using
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInstallBit")
        End Try
        Return strBit
    End Function

#End Region

End Module
