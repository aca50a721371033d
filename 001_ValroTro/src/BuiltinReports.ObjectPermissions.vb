' Builds the object-permission part of the built-in reports: connecting to a server, finding a
' user in the domain, and recording each folder's or file's owner and access rules.
' ShowConnectAsDialog prompts for credentials and keeps them in mstrUserName/mstrPassword, which
' GetUserPathInDomainController uses when mblnHasRights is False. ConnectDialog maps the network
' result code to text through GetErrorInfo. The two permission walkers compare an item's ACL with
' the one at mROOTFOLDERPATH. They then either store full owner and rule rows or a "Same as
' parent" row in MainTable and mstrFolderSecurityTable. Every method logs its exceptions instead
' of raising them.
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Color
Imports Microsoft.VisualBasic.Compatibility
Imports System.DirectoryServices
Imports System.GC
Imports ValroTro.CredentialManager
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.Management
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Threading.Monitor

Partial Public Class BuiltinReports
    ''' <summary>
    ''' Finds the LDAP path of the user account named by UserPath on AssignedDomainController and
    ''' writes it to dcgrouppath. If no account matches, or anything throws, dcgrouppath keeps
    ''' whatever the caller passed in.
    ''' </summary>
    Private Sub GetUserPathInDomainController(ByVal UserPath As String, ByRef dcgrouppath As String)
        Dim UserEntry As DirectoryEntry
        Dim mysearcher As DirectorySearcher
        Dim path As String = "LDAP://"
        Dim UserName As String = String.Empty
        Dim username_d As String = String.Empty
        Try
            username_d = UserPath

            ' Binds with the process's own identity when mblnHasRights is set; otherwise it uses
            ' the credentials last stored by ShowConnectAsDialog.
            If mblnHasRights = True Then
                UserEntry = New DirectoryEntry(path & AssignedDomainController)
            Else
                UserEntry = New DirectoryEntry(path & AssignedDomainController, mstrUserName, mstrPassword)
            End If
            ' Loads only msds-principalname into the property cache. If the attribute holds
            ' several values, the loop leaves the last one in UserName.
            UserEntry.RefreshCache(New String() {"msds-principalname"})
            For Each obj As Object In UserEntry.Properties("msds-principalname")
                UserName = obj.ToString
            Next
            If UserName = "" Then
                UserName = AssignedDomainName
                If IsFormattedPath(username_d, UserName) Then
                    username_d = RemoveFirstOccurence(username_d, UserName, "")
                End If
                username_d = Trim(username_d.Replace("\", ""))
                username_d = Trim(username_d.Replace("/", ""))
            Else
                ' Here only the first occurrence of the principal name is removed, and slashes are
                ' kept.
                If IsFormattedPathForDC(username_d, UserName) Then
                    username_d = RemoveFirstOccurence(username_d, UserName, "")
                End If
            End If
            ' Escapes LDAP filter metacharacters so that the name matches literally; "a*b" becomes
            ' "a\2ab". The backslash must be replaced first, or the backslashes added by the later
            ' escapes would be escaped again.
            mysearcher = New DirectorySearcher(UserEntry, "(& (objectclass=user)(samaccountname=" & If(username_d, "").Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29") & "))")
            Using results As SearchResultCollection = mysearcher.FindAll()
                ' If several accounts share the sAMAccountName, the path of the last one returned
                ' wins.
                For Each result As SearchResult In results
                    dcgrouppath = result.Path
                Next
            End Using
            Exit Sub

        Catch ex As Exception
            ' Exceptions are logged and swallowed, so callers cannot tell a failure from "not
            ' found" except by an unchanged dcgrouppath.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetUserPathInDomainController")
        Finally
            ' Disposes the searcher before the entry it was built on; both are released on success
            ' and failure alike.
            If mysearcher IsNot Nothing Then mysearcher.Dispose()
            If UserEntry IsNot Nothing Then UserEntry.Dispose()
            UserEntry = Nothing
            mysearcher = Nothing
            UserName = Nothing
            username_d = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Opens a connection to the server's c$ share, giving the native call the parent window
    ''' handle. Returns True only when GetErrorInfo produces an empty status, which happens only for
    ''' result 0.
    ''' </summary>
    Public Function ConnectDialog(ByVal strServerName As String, ByVal lngParentHandle As Long) As Boolean
        Dim tdiResourceContainer As Connectivity.NETRESOURCE
        Dim nResult As Integer = 0
        Dim ConnectedStatus As String = String.Empty
        ConnectDialog = False
        Try
            tdiResourceContainer.dwType = 0
            tdiResourceContainer.dwScope = 2
            tdiResourceContainer.dwDisplayType = 2
            tdiResourceContainer.dwUsage = 1
            ' The remote name is always the c$ share of strServerName, for example "\\srv01\c$".
            tdiResourceContainer.lpRemoteName = "\\" & strServerName & "\c$"
            ' Empty user name and password strings are passed to the native call; the result code
            ' goes to GetErrorInfo for translation.
            nResult = Connectivity.WNetAddConnection3(CInt(lngParentHandle), tdiResourceContainer, "", "", 9)
            GetErrorInfo(nResult, ConnectedStatus)
            ' This compares against the exact text set in GetErrorInfo for code 1223, so editing
            ' either string silently stops cancellations being recorded by SetErrorInfo.
            If ConnectedStatus = "The operation was cancelled by the user" Then
                SetErrorInfo(mstrReportDBName, strServerName, "Builtin-Folder Permissions", "Operation Cancelled", -1, "The operation was cancelled by the user.", MODULE_NAME, "Getenvironment Info")
            End If
            If ConnectedStatus.Length = 0 Then
                ConnectDialog = True
            Else
                ConnectDialog = False
            End If

        Catch ex As Exception
            ' The function's value was set to False before the Try, so an exception here returns
            ' False.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectDialog")
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Turns a network result code into status text, where an empty string means success: 1223,
    ''' 1203 and 5 get their own messages, and any other non-zero code gets the generic failure
    ''' text.
    ''' </summary>
    Private Function GetErrorInfo(ByRef errinfo As Integer, ByRef ConnectedStatus As String) As Boolean
        Try
            ConnectedStatus = ""
            If errinfo = 0 Then
            ElseIf errinfo = 1223 Then
                ConnectedStatus = "The operation was cancelled by the user"
            ElseIf errinfo = 1203 Then
                ConnectedStatus = "Network Error"
            ElseIf errinfo = 5 Then
                ConnectedStatus = "Access is denied"
            Else
                ConnectedStatus = " Net Connection Failed"

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetErrorInfo")
        End Try
    End Function
    ''' <summary>
    ''' Shows the credential prompt for ServerName and checks the entered credentials by binding to
    ''' the server through the WinNT provider. On success it returns True and hands the credentials
    ''' back through the ByRef arguments and the shared fields. For any other prompt result it
    ''' returns False and leaves them unchanged.
    ''' </summary>
    Public Function ShowConnectAsDialog(ByVal ServerName As String, ByVal DomainName As String, ByVal lnghwnd As Long, ByRef EntredUsername As String, ByRef EnteredPassword As String) As Boolean
        Dim ConnectStatus As Boolean = False
        Dim Password As String = String.Empty
        Dim UserName1 As String
        Password = ""
        UserName1 = ""
        Dim DestinationName = ""
        Dim temp As Boolean
        Dim CRED_UI As CREDUI_INFO = Nothing
        Try
            DestinationName = ServerName
            temp = True
            CRED_UI.hwndParent = CType(lnghwnd, System.IntPtr)
            ' The structure size must be set after the other fields are filled and before the
            ' prompt is called, since the native side reads cbSize to know the layout.
            CRED_UI.cbSize = Marshal.SizeOf(CRED_UI)
            CRED_UI.pszCaptionText = "Connect to" & Space(1) & ServerName.ToLower
            CRED_UI.pszMessageText = "Connecting to" & Space(1) & ServerName.ToLower
            Dim flag As CREDUI_FLAGS = CREDUI_FLAGS.EXPECT_CONFIRMATION Or CREDUI_FLAGS.GENERIC_CREDENTIALS Or CREDUI_FLAGS.VALIDATE_USERNAME
            ' EXPECT_CONFIRMATION means the prompt expects a later ConfirmCredentials call to
            ' decide whether the credentials are kept.
            Dim result As CredUIReturnCodes = CredUI.PromptForCredentials(CRED_UI, DestinationName, 0, UserName1, Password, temp, flag)
            If result = CredUIReturnCodes.NO_ERROR Then
                CRED_UI.cbSize = 0
                Dim id As String = String.Empty
                ' Reading Guid forces the directory bind. Bad credentials throw here, before any
                ' of the assignments below, so the caller's values and the shared fields stay
                ' untouched.
                Using entry As DirectoryEntry = New DirectoryEntry("WinNT://" & DestinationName, UserName1, Password)
                    id = entry.Guid.ToString()
                End Using
                ConnectStatus = True
                EntredUsername = UserName1
                EnteredPassword = Password
                ' These shared fields are what GetUserPathInDomainController binds with when
                ' mblnHasRights is False.
                mstrUserName = UserName1
                mstrPassword = Password
                CredUI.ConfirmCredentials(DestinationName, True)


            ElseIf result = CredUIReturnCodes.ERROR_CANCELLED Then
            ElseIf result = CredUIReturnCodes.ERROR_INVALID_ACCOUNT_NAME Then
            ElseIf result = CredUIReturnCodes.ERROR_NOT_FOUND Then
            ElseIf result = CredUIReturnCodes.ERROR_INVALID_FLAGS Then
            ElseIf result <> CredUIReturnCodes.ERROR_INSUFFICIENT_BUFFER Then

            End If

        Catch ex As Exception
            ' Any exception, including a failed bind, reports the connection as not made.
            ConnectStatus = False
        Finally
            CRED_UI = Nothing
        End Try
        Return ConnectStatus
    End Function
    ''' <summary>
    ''' Records one folder's owner and access rules, or a "Same as parent" row when its ACL matches
    ''' the root's. In the matching case, nothing is written when blnHideIdenticalPerms is True.
    ''' </summary>
    Private Sub GetFolderObjectEffectivePermission(ByVal strServerName As String, ByVal strFolderPath As String, ByVal blnHideIdenticalPerms As Boolean)
        Dim DirectoryInfo As System.Security.AccessControl.DirectorySecurity = Nothing
        Dim AccessRuleCollection As System.Security.AccessControl.AuthorizationRuleCollection = Nothing
        Dim RootFolderp As String = String.Empty
        Dim rootfolder As String = String.Empty
        Dim ROOTALLOWACCESS As String = String.Empty
        Dim foldershare As String = String.Empty
        Dim ROOTDENIEDACCESS As String = String.Empty
        Dim folder As String = String.Empty
        Dim DIRACCESSDENIED As String = String.Empty
        Dim DIRACCESSALLOWED As String = String.Empty
        Dim ownername As String = String.Empty
        Try
            ' Create a new class instance and get it's ACL
            DirectoryInfo = System.IO.Directory.GetAccessControl(strFolderPath)
            ' Rules are requested with SecurityIdentifier, so identities come back as SIDs rather
            ' than account names.
            AccessRuleCollection = DirectoryInfo.GetAccessRules(True, True, GetType(SecurityIdentifier))
            GetOwnerName(DirectoryInfo, strServerName, ownername)
            ' The share name always comes from the scan root RootFolderPath, not from the folder
            ' being processed, so every row of one scan carries the same share.
            foldershare = GetShareFolderNameFromUNCPath(RootFolderPath)
            foldershare = Path.GetFileName(foldershare)
            ' When the folder is the scan root itself, it is both the parent reference and the
            ' item. Otherwise the parent is rebuilt with GetDirectoryName and the leading "\\" is
            ' restored.
            If String.Equals(RootFolderPath, strFolderPath) Then
                RootFolderp = RootFolderPath
                rootfolder = GetShareFolderNameFromUNCPath(strFolderPath)
                rootfolder = Path.GetFileName(rootfolder)
            Else
                RootFolderp = GetShareFolderNameFromUNCPath(strFolderPath)
                RootFolderp = Path.GetDirectoryName(RootFolderp)
                RootFolderp = "\\" & RootFolderp
                rootfolder = GetShareFolderNameFromUNCPath(strFolderPath)
                rootfolder = Path.GetFileName(rootfolder)
            End If
            ' When CheckISEqualACl returns False, full rows are written. The ACE breakdown runs
            ' only if StoreFolderProperties reports success, so a failed property row skips the
            ' rule rows too.
            If Not CheckISEqualACl(mROOTFOLDERPATH, strFolderPath) Then
                If StoreFolderProperties(MainTable, strServerName, foldershare, rootfolder, strFolderPath, ownername, "", "") Then
                    SeperateUserAndGroupsFromAceListUsingDictionary(foldershare, rootfolder, strFolderPath, strServerName, ownername)
                End If
            Else
                If Not blnHideIdenticalPerms Then
                    ROOTALLOWACCESS = "Same as parent"
                    ROOTDENIEDACCESS = "Same as parent"
                    folder = "Yes"
                    StoreFolderProperties(MainTable, strServerName, foldershare, rootfolder, strFolderPath, ownername, "", ROOTDENIEDACCESS)
                    StoreFolderSecurity(mstrFolderSecurityTable, strServerName, foldershare, rootfolder, strFolderPath, ROOTDENIEDACCESS, ROOTALLOWACCESS, folder, DIRACCESSALLOWED, DIRACCESSDENIED)
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ' Error 5 is logged with fixed text; anything else is logged with its own description.
            ' Either way the folder is skipped and the scan goes on.
            If Err.Number = 5 Then
                WriteToLog(Err.Number, "Access is denied", MODULE_NAME, "GetFolderObjectEffectivePermission")
            Else
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetFolderObjectEffectivePermission")
            End If
        Finally
            DirectoryInfo = Nothing
            AccessRuleCollection = Nothing
            RootFolderp = Nothing
            rootfolder = Nothing
            ROOTALLOWACCESS = Nothing
            ROOTDENIEDACCESS = Nothing
            folder = Nothing
            DIRACCESSALLOWED = Nothing
        End Try
       
    End Sub
   
   
   
    ''' <summary>
    ''' Handles the file-level pass in the same way as the folder version. CheckResourceType decides
    ''' whether the path is treated as a "File" or a "Folder", and that choice controls both how the
    ''' name is derived and which ACE splitter runs.
    ''' </summary>
    Private Sub GetFileObjectEffectivePermission(ByVal strServerName As String, ByVal strFolderPath As String, ByVal blnHideIdenticalPerms As Boolean)
        Dim FILEInfo As FileSecurity = Nothing
        Dim AccessRuleCollection As System.Security.AccessControl.AuthorizationRuleCollection = Nothing
        Dim obj As Object = Nothing
        Dim RootFolderp As String = String.Empty
        Dim rootfolder As String = String.Empty
        Dim ROOTALLOWACCESS As String = String.Empty
        Dim folderShare As String = String.Empty
        Dim ROOTDENIEDACCESS As String = String.Empty
        Dim folder As String = String.Empty
        Dim DIRACCESSDENIED As String = String.Empty
        Dim DIRACCESSALLOWED As String = String.Empty
        Dim ownername As String = String.Empty
        Dim folderorfile As String = String.Empty
        Try
            ' Create a new class instance and get it's ACL
            FILEInfo = File.GetAccessControl(strFolderPath)
            AccessRuleCollection = FILEInfo.GetAccessRules(True, True, GetType(SecurityIdentifier))
            GetFileOwnerName(FILEInfo, strServerName, ownername)
            ' folderorfile must be set before the branches below. If it is neither "File" nor
            ' "Folder", rootfolder stays empty and the rows are stored without an item name.
            CheckResourceType(strFolderPath, folderorfile)
            folderShare = GetShareFolderNameFromUNCPath(RootFolderPath)
            folderShare = Path.GetFileName(folderShare)
            If folderorfile = "File" Then
                ' For files, the parent path comes from GetShareFolderNameFromUNCPathForFile
                ' through its ByRef argument, and the item name is its last segment.
                GetShareFolderNameFromUNCPathForFile(strFolderPath, RootFolderp)
                rootfolder = Path.GetFileName(RootFolderp)
            ElseIf folderorfile = "Folder" Then
                If String.Equals(RootFolderPath, strFolderPath) Then
                    RootFolderp = RootFolderPath
                    rootfolder = GetShareFolderNameFromUNCPath(strFolderPath)
                    rootfolder = Path.GetFileName(rootfolder)
                Else
                    RootFolderp = GetShareFolderNameFromUNCPath(strFolderPath)
                    RootFolderp = Path.GetDirectoryName(RootFolderp)
                    RootFolderp = "\\" & RootFolderp
                    rootfolder = GetShareFolderNameFromUNCPath(strFolderPath)
                    rootfolder = Path.GetFileName(rootfolder)
                End If
            End If
            ' The ACL is compared through CheckISEqualACl_FILE, the file counterpart of the folder
            ' check, against the same root mROOTFOLDERPATH.
            If Not CheckISEqualACl_FILE(mROOTFOLDERPATH, strFolderPath) Then
                If StoreFileProperties(MainTable, strServerName, folderShare, rootfolder, folderorfile, strFolderPath, ownername) Then
                    ' Files and folders met in the file pass use different splitters, neither of
                    ' which receives the owner name.
                    If folderorfile = "File" Then
                        SeperateUserAndGroupsFromAceListUsingDictionary_FILE(folderShare, rootfolder, strFolderPath, strServerName)
                    Else
                        SeperateUserAndGroupsFromAceListUsingDictionary_FOLDER_FILE(folderShare, rootfolder, strFolderPath, strServerName)
                    End If
                End If
            Else
                ' As in the folder pass, identical ACLs produce a "Same as parent" row only when
                ' hiding is off, and folderorfile is passed on so the row keeps its type.
                If Not blnHideIdenticalPerms Then
                    ROOTALLOWACCESS = "Same as parent"
                    ROOTDENIEDACCESS = "Same as parent"
                    folder = "Yes"
                    StoreFileProperties(MainTable, strServerName, folderShare, rootfolder, folderorfile, strFolderPath, ownername)
                    StoreFileSecurity(mstrFolderSecurityTable, strServerName, folderShare, rootfolder, strFolderPath, ROOTDENIEDACCESS, ROOTALLOWACCESS, folder, DIRACCESSALLOWED, folderorfile)
                End If
            End If
            Exit Sub

        Catch ex As Exception
            ' The logged method name here has a leading space, so log searches for this routine
            ' need to allow for it.
            If Err.Number = 5 Then
                WriteToLog(Err.Number, "Access is denied", MODULE_NAME, " GetFileObjectEffectivePermission")
            Else
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, " GetFileObjectEffectivePermission")
            End If

        Finally
            FILEInfo = Nothing
            AccessRuleCollection = Nothing
            RootFolderp = Nothing
            rootfolder = Nothing
            ROOTALLOWACCESS = Nothing
            ROOTDENIEDACCESS = Nothing
            folder = Nothing
            DIRACCESSALLOWED = Nothing
        End Try
       
    End Sub


End Class
