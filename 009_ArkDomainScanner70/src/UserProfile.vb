' Keeps the user-profile feature's files ready and opens its forms. It checks that the
' saved-profile and enumeration databases exist under the application folder, creates them if not,
' fills the single UserProfileInfo with paths, mode and log file, then passes it to
' frmUserProfiles or the shared mFunctions helpers. Most profile entry points call
' InitializeUserProfileDB first and then refill the same _userprofileInfo, so AppPath and
' ErrorLogFileName should be set before any of them runs. Domain and computer lists come from a
' late-bound COM helper created on each call. Failures are written to the error log rather than
' raised to the caller.
Imports System.IO

Public Class UserProfile

#Region "Private Variable Declarations"

    ''' <summary>
    ''' Passed as the module column of every log entry written by this class.
    ''' </summary>
    Public Const MODULE_NAME As String = "UserProfile"

    ''' <summary>
    ''' Folder that holds the profile databases; when it is empty, CurrentPath falls back to the
    ''' ProgramData location from the install state.
    ''' </summary>
    Private mstrAppPath As String
    ''' <summary>
    ''' Log file handed to every helper; GetDomains, EnumerateDomain and two of the database
    ''' builders skip logging when it is empty.
    ''' </summary>
    Private mstrErrorLogFileName As String

#End Region

#Region "Constant Declarations"

    ''' <summary>
    ''' Despite their extensions, this file and the enumeration file are created with CreateMDB and
    ''' opened as database connections.
    ''' </summary>
    Public Const ENTERPRISE_USER_PROFILE_DATABASE As String = "SavedUserProfile.dat"
    Public Const ENTERPRISE_USER_PROFILE_HOSTS_DB_NAME As String = "UserprofileHost.lst"
    Public Const ENTERPRISE_ENUMERATOR As String = "Enumeration.ark"

    Private Const ERROR_DESC_DATABASE_CREATION_FAILED As String = "Unable to create profile database."

    Private mstrProductVersionNumber As String

#End Region

#Region "private variable Declarations"

    ''' <summary>
    ''' Created once in the constructor and reused; each entry point overwrites its fields and sets
    ''' ProfileObject back to this instance before giving it to a form.
    ''' </summary>
    Dim _userprofileInfo As UserProfileInfo

#End Region

#Region "Constructor"

    Public Sub New()
        _userprofileInfo = New UserProfileInfo()
    End Sub

#End Region

#Region "Properties"

    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            ' Blank or whitespace-only values are ignored and the previous value is kept, so once
            ' a path is set it cannot be cleared back to empty.
            If Not (ISEmpty(Trim(Value))) Then
                mstrAppPath = Value
            End If
        End Set
    End Property

    Public Property ErrorLogFileName() As String
        Get
            ErrorLogFileName = mstrErrorLogFileName
        End Get
        Set(ByVal Value As String)
            If Not (ISEmpty(Trim(Value))) Then
                mstrErrorLogFileName = Value
            End If
        End Set
    End Property

    Friend Property ProductVersion() As String
        Get
            ProductVersion = mstrProductVersionNumber
        End Get
        Set(ByVal Value As String)
            If Not (ISEmpty(Trim(Value))) Then
                mstrProductVersionNumber = Value
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    Public Sub InvokeUserProfileDialog()

        Dim listSavedProfiles As New List(Of String)

        Try

            ' Recreates any missing database file before the form reads it; the Boolean result is
            ' ignored, so a failed creation is visible only in the log.
            InitializeUserProfileDB()

            With _userprofileInfo
                .AppPath = AppPath
                .ScanProfileMode = UserProfileInfo.Modes.Create
                .ErrorLogFileName = ErrorLogFileName
                .ProductVersion = "7.4.1"
                .ProfileObject = Me
                ' Path.Combine uses AppPath as it is, without the ProgramData fallback that
                ' CurrentPath applies when AppPath is empty.
                .DatabasePath = IO.Path.Combine(AppPath, UserProfile.ENTERPRISE_USER_PROFILE_DATABASE)

            End With

            Dim objfrmUserProfiles As New frmUserProfiles(_userprofileInfo)
            ' The saved profiles are loaded before the modal dialog opens, so the list is filled
            ' when it first appears.
            objfrmUserProfiles.ReLoadProfiles()
            objfrmUserProfiles.ShowDialog()
            ' ShowDialog does not dispose a form when it closes, so the form is released here.
            objfrmUserProfiles.Dispose()

        Catch objException As Exception

            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileDialog")

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only after the account dialog has been shown and closed without an exception;
    ''' otherwise the function keeps its default False.
    ''' </summary>
    Public Function InvokeUserProfileManager() As Boolean
        Try
            InitializeUserProfileDB()
            Dim objfrmAccount As New frmAccountProfile()
            objfrmAccount.ShowDialog()
            InvokeUserProfileManager = True
        Catch objException As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileManager")
        End Try
    End Function

    ''' <summary>
    ''' Builds the full path of a database file. For example, AppPath "C:\Ark" and "Enumeration.ark"
    ''' give "C:\Ark\Enumeration.ark"; "C:\Ark\" gives the same result, because a separator is added
    ''' only when the last character is not a backslash.
    ''' </summary>
    Private Function CurrentPath(ByRef strFileName As String) As String

        'Gets the current path where the application resides
        Dim mstrAppPath As String

        ' The local variable shadows the field of the same name, so nothing here changes the
        ' stored path.
        mstrAppPath = AppPath

        If ISEmpty(Trim(mstrAppPath)) Then
            Return mFunctions.RetrieveDataFromInstallState("ProgramData") & IIf(Not Right(mFunctions.RetrieveDataFromInstallState("ProgramData"), 1) = "\", "\", "") & strFileName
        Else
            Return mstrAppPath & IIf(Not (Right(mstrAppPath, 1) = "\"), "\", "") & strFileName
        End If

    End Function

    ''' <summary>
    ''' Returns True only when both the saved-profile database and the enumeration database already
    ''' exist or were created just now; each database is checked and built separately.
    ''' </summary>
    Public Function InitializeUserProfileDB() As Boolean

        'checks for the presence of 'Profile.dat' , 'Enumeration.rf' file in the given folder
        'Returns false if any of the above are not present if these 
        'files cannot be created

        '06 FEB 2003
        'Checks for the presence of 'UserProfileHosts.lst' in the module 'Calling component executable path'
        'returns false if file cannot be created 

        Dim blnIsNotPresent As Boolean = False, blnReturnValue As Boolean

        ' Dir returns an empty string when nothing matches, and the Hidden, System and ReadOnly
        ' flags make files with those attributes count as present.
        Try
            'have the two databases in case they have been deleted

            'first profile
            If Len(Dir(CurrentPath(ENTERPRISE_USER_PROFILE_DATABASE), FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.ReadOnly)) = 0 Then
                blnIsNotPresent = CreateSavedUserProfilesDatabase(CurrentPath(ENTERPRISE_USER_PROFILE_DATABASE))
                If blnIsNotPresent = False Then
                    WriteToLogFile(mstrErrorLogFileName, Err.Number, ERROR_DESC_DATABASE_CREATION_FAILED, MODULE_NAME, blnReturnValue, String.Empty)
                End If
            Else
                blnIsNotPresent = True
            End If
            ' Holds the saved-profile result so it can be combined with the enumeration result
            ' below.
            blnReturnValue = blnIsNotPresent

            'then enumeration database
            If Len(Dir(CurrentPath(ENTERPRISE_ENUMERATOR), FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.ReadOnly)) = 0 Then

                blnIsNotPresent = CreateAccountEnumerationDatabase(CurrentPath(ENTERPRISE_ENUMERATOR))
                If blnIsNotPresent = False Then
                    WriteToLogFile(mstrErrorLogFileName, Err.Number, ERROR_DESC_DATABASE_CREATION_FAILED, MODULE_NAME, blnReturnValue, String.Empty)
                End If
            Else
                blnIsNotPresent = True
            End If
            ' Both results must be True. For example, if the profile database exists (True) and
            ' creating the enumeration database fails (False), then True And False returns False.
            blnReturnValue = blnReturnValue And blnIsNotPresent

        Catch objException As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, blnReturnValue, String.Empty)

        End Try

        Return blnReturnValue

    End Function

    ''' <summary>
    ''' Returns True when the file is already there or when both tables were created. It returns
    ''' False if CreateMDB or OpenConnection fails, or if an Execute throws.
    ''' </summary>
    Private Function CreateSavedUserProfilesDatabase(ByVal strDatabaseName As String) As Boolean

        Dim lngErrNum As Integer
        Dim strSource, strErrDesc As String

        Dim oConn As Object = Nothing
        CreateSavedUserProfilesDatabase = False

        Try
            If Len(Dir(strDatabaseName, FileAttribute.Hidden Or FileAttribute.ReadOnly)) = 0 Then
                'Create file

                If CreateMDB(strDatabaseName, mstrErrorLogFileName) Then
                    If OpenConnection(oConn, strDatabaseName, mstrErrorLogFileName) Then
                        ' Summary table: one row per saved profile, with its type, linked scan
                        ' profile, version, three account-kind flags and host and domain names.
                        oConn.Execute("Create table [tblUserSavedProfiles] ([Profile Name] Text(255), [Profile Type] Number," & _
                                                "[Scan Profile Name] Text(255), [Version] Text(20)," & _
                                                "[Is UserAccount] YesNo,[Is LocalGroup] YesNo ,[Is GlobalGroup] YesNo," & _
                                                "[Host Name] Text(255),[Domain Name] Text(255))")

                        ' Detail table: the individual accounts and hosts belonging to each
                        ' profile, matched by profile name and type.
                        oConn.Execute("Create table [tblUserSavedProfileDetails] ([Profile Name] Text(150), [Profile Type] Number, [Scan Profile Name] Text(255), [Account Name] text(255) ,[Account Type] Text(150),[Host Name] Text(255))")
                        CreateSavedUserProfilesDatabase = True
                    End If

                    ' Closes the connection on the normal path; the Finally block also closes it
                    ' when oConn is still set, which covers an Execute that throws.
                    CloseConnection(oConn, mstrErrorLogFileName)
                End If
            Else

                CreateSavedUserProfilesDatabase = True

            End If

        Catch e As Exception
            lngErrNum = Err.Number
            strErrDesc = Err.Description
            WriteToLogFile(mstrErrorLogFileName, lngErrNum, strErrDesc, MODULE_NAME, "CreateSavedProfilesDatabase")
        Finally
            If (Not oConn Is Nothing) Then
                CloseConnection(oConn, mstrErrorLogFileName)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Builds the host-list cache with a server table and a domain table. Unlike the saved-profile
    ''' builder, it returns False when the file already exists.
    ''' </summary>
    Private Function CreateUserHostListDatabase(ByVal strDatabaseName As String) As Boolean

        'Create a mdb file named UserProfileHosts.lst as explained above
        'Sub will terminate after displaying a message if file cannot be created
        'serves as a cache for hosts that have been previously entered as a filter by the user

        'create mdb file

        'tblServers
        'DomainName
        'HostName

        'tblDomains
        'DomainName

        Dim lngErrNum As Integer
        Dim strSource, strErrDesc As String
        Dim oConn As Object = Nothing

        CreateUserHostListDatabase = False

        Try
            If Len(Dir(strDatabaseName, FileAttribute.ReadOnly Or FileAttribute.Hidden)) = 0 Then
                'Create file
                If CreateMDB(strDatabaseName, mstrErrorLogFileName) Then
                    If OpenConnection(oConn, strDatabaseName, mstrErrorLogFileName) Then

                        oConn.Execute("Create table [tblServers] ([Domain Name] Text(255), [Host Name] Text(255))")
                        oConn.Execute("Create table [tblDomains] ([Domain Name] Text(255))")

                        CreateUserHostListDatabase = True

                    End If
                    CloseConnection(oConn, mstrErrorLogFileName)
                End If
            End If

        Catch e As Exception
            lngErrNum = Err.Number
            strErrDesc = Err.Description
            If Not (String.IsNullOrEmpty(mstrErrorLogFileName)) Then
                WriteToLogFile(mstrErrorLogFileName, lngErrNum, strErrDesc, MODULE_NAME, "CreateHostListDatabase")
            End If

            CreateUserHostListDatabase = False

        Finally
            If (Not oConn Is Nothing) Then
                CloseConnection(oConn, mstrErrorLogFileName)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Creates the enumeration database with tables for accounts, shares, errors, report status and
    ''' comparisons. It returns False if the file already exists, because only the creation branch
    ''' sets True.
    ''' </summary>
    Private Function CreateAccountEnumerationDatabase(ByVal strDatabaseName As String) As Boolean

        Dim lngErrNum As Integer
        Dim strSource, strErrDesc As String
        Dim oConn As Object = Nothing

        CreateAccountEnumerationDatabase = False

        Try
            If Len(Dir(strDatabaseName, FileAttribute.ReadOnly Or FileAttribute.Hidden)) = 0 Then
                'Create file
                If CreateMDB(strDatabaseName, mstrErrorLogFileName) Then
                    If OpenConnection(oConn, strDatabaseName, mstrErrorLogFileName) Then

                        ' adExecuteNoRecords tells ADO that the command returns no rows, so no
                        ' recordset is built for each CREATE TABLE.
                        oConn.execute("Create Table [tblAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] Text(255), [Account Type] Text(25),[Account SID] Text(255))", , adExecuteNoRecords)
                        oConn.execute("Create Table [tblShares]      ([DomainName] Text(255), [ServerName] Text(255), [Share Name] Text(255), [Share Path] Text(255))", , adExecuteNoRecords)
                        ' The two sources Src and ReportName identify the report that each error
                        ' row and status row belongs to.
                        oConn.execute("Create Table [tblError]  (Src Text(255), ReportName Text(255), ErrorNumber Long, ErrorItemName Text(255), ErrorMessage Memo)", , adExecuteNoRecords)
                        oConn.execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), ReportStatus Text(2))", , adExecuteNoRecords)
                        oConn.execute("Create Table [tblComparison] (Category Text(255), Property Text(255), Value1 Memo, Value2 Memo, Value3 Memo, Value4 Memo, Value5 Memo, Value6 Memo, Sno Integer)", , adExecuteNoRecords)

                        CreateAccountEnumerationDatabase = True

                    End If
                    CloseConnection(oConn, mstrErrorLogFileName)
                End If
            End If

        Catch e As Exception
            lngErrNum = Err.Number
            strErrDesc = Err.Description
            If Not (String.IsNullOrEmpty(mstrErrorLogFileName)) Then
                WriteToLogFile(mstrErrorLogFileName, lngErrNum, strErrDesc, MODULE_NAME, "CreateHostListDatabase")
            End If

            CreateAccountEnumerationDatabase = False

        Finally
            If (Not oConn Is Nothing) Then
                CloseConnection(oConn, mstrErrorLogFileName)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Fills varDomains and varEntriesRead through the COM helper and returns the helper's own
    ''' result. Any error, including one from CreateObject, goes to PROC_ERR, which logs it, returns
    ''' False and resumes at PROC_EXIT so the helper reference is released.
    ''' </summary>
    Public Function GetDomains(ByRef varDomains As Object, ByRef varEntriesRead As Object) As Boolean
        On Error GoTo PROC_ERR
        GetDomains = False
        ' The empty second argument to CreateObject means no server name is given, so the object
        ' is created locally.
        Dim objHelper As Object = CreateObject("DomainScannerHelper70.ScanProfileHelper", "")
        If Not ISEmpty(mstrErrorLogFileName) Then
            objHelper.ErrorLogFileName = mstrErrorLogFileName
        End If
        GetDomains = objHelper.GetDomainList(varDomains, varEntriesRead)

PROC_EXIT:
        objHelper = Nothing
        Exit Function
PROC_ERR:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetDomains")
        End If
        GetDomains = False

        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' Returns True as soon as GetComputerList returns without raising an error; the helper's own
    ''' return value is not checked. The OS type filter is passed through unchanged.
    ''' </summary>
    Friend Function EnumerateDomain(ByVal strDomainName As String, ByRef varComputers As Object, ByRef varEntriesRead As Object, ByVal lngOSTypeFilter As Integer) As Boolean
        On Error GoTo PROC_ERR
        EnumerateDomain = False

        If IsNothing(varComputers) = False Then
            ' Clearing varComputers first means a failed call leaves Nothing in it rather than the
            ' caller's previous list.
            varComputers = Nothing
        End If

        Dim objHelper As Object = CreateObject("DomainScannerHelper70.ScanProfileHelper", "")
        If Not ISEmpty(mstrErrorLogFileName) Then
            objHelper.ErrorLogFileName = mstrErrorLogFileName
        End If

        objHelper.GetComputerList(strDomainName, varEntriesRead, varComputers, lngOSTypeFilter)

        EnumerateDomain = True

PROC_EXIT:
        objHelper = Nothing
        Exit Function
PROC_ERR:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "EnumerateDomain")
        End If
        EnumerateDomain = False

        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' Fills lstProfileList with the names stored in the saved-profile database, read through
    ''' GetUserSavedProfileListFromDB using the path and log file just stored in _userprofileInfo.
    ''' </summary>
    Public Sub GetSavedUserProfile(ByRef lstProfileList As List(Of String))

        Dim listSavedProfiles As New List(Of String)

        Try
            InitializeUserProfileDB()

            With _userprofileInfo
                .AppPath = AppPath
                .ScanProfileMode = UserProfileInfo.Modes.Create
                .ErrorLogFileName = ErrorLogFileName
                .ProductVersion = "7.4.1"
                .ProfileObject = Me
                .DatabasePath = IO.Path.Combine(AppPath, UserProfile.ENTERPRISE_USER_PROFILE_DATABASE)

            End With

            Dim objfrmUserProfiles As New frmUserProfiles(_userprofileInfo)
            GetUserSavedProfileListFromDB(_userprofileInfo.DatabasePath, lstProfileList, _userprofileInfo.ErrorLogFileName)

        Catch ex As Exception

            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSavedUserProfile")

        End Try

    End Sub


    ''' <summary>
    ''' Creates an account profile through the form's CreateNewAccountProfile without showing the
    ''' dialog; the name is passed on ByRef.
    ''' </summary>
    Public Sub CreateNewAccountProfile(ByRef strNewProfileName As String)

        Try

            InitializeUserProfileDB()

            With _userprofileInfo
                .AppPath = AppPath
                .ScanProfileMode = UserProfileInfo.Modes.Create
                .ErrorLogFileName = ErrorLogFileName
                .ProductVersion = "7.4.1"
                .ProfileObject = Me
                .DatabasePath = IO.Path.Combine(AppPath, UserProfile.ENTERPRISE_USER_PROFILE_DATABASE)

            End With

            Dim objfrmUserProfiles As New frmUserProfiles(_userprofileInfo)
            objfrmUserProfiles.CreateNewAccountProfile(strNewProfileName)
            objfrmUserProfiles = Nothing

        Catch ex As Exception

            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CreateNewAccountProfile")

        End Try

    End Sub


    ''' <summary>
    ''' Returns True only when the form's EditProfile reports success; an exception is logged and
    ''' the function returns False.
    ''' </summary>
    Public Function EditExistingProfile(ByVal ProfileName As String) As Boolean

        EditExistingProfile = False

        Try

            InitializeUserProfileDB()

            With _userprofileInfo
                .AppPath = AppPath
                .ScanProfileMode = UserProfileInfo.Modes.Create
                .ErrorLogFileName = ErrorLogFileName
                .ProductVersion = "7.4.1"
                .ProfileObject = Me
                .DatabasePath = IO.Path.Combine(AppPath, UserProfile.ENTERPRISE_USER_PROFILE_DATABASE)
            End With


            Dim objfrmUserProfiles As New frmUserProfiles(_userprofileInfo)

            If objfrmUserProfiles.EditProfile(ProfileName) = True Then
                EditExistingProfile = True
            End If

        Catch objException As Exception

            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileDialog")

        End Try

    End Function

    ''' <summary>
    ''' Returns True only when GetUserProfileSavedAccounts succeeds and dctAccount then has at least
    ''' one key, so a profile with no saved accounts gives False even when the read succeeded.
    ''' </summary>
    Public Function GetProfileDetails(ByVal profilename As String, ByRef dctAccount As Dictionary(Of String, List(Of String))) As Boolean

        GetProfileDetails = False

        Try

            Me.InitializeUserProfileDB()

            With _userprofileInfo

                .AppPath = AppPath
                .ScanProfileMode = UserProfileInfo.Modes.Create
                .ErrorLogFileName = ErrorLogFileName
                .ProductVersion = "7.4.1"
                .ProfileObject = Me
                .DatabasePath = IO.Path.Combine(Me.AppPath, UserProfile.ENTERPRISE_USER_PROFILE_DATABASE)

                If mFunctions.GetUserProfileSavedAccounts(profilename, .DatabasePath, dctAccount, .ErrorLogFileName) = True Then

                    If dctAccount.Keys.Count > 0 Then
                        GetProfileDetails = True
                    End If

                End If

            End With


        Catch objException As Exception

            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileDialog")

        End Try

    End Function


#End Region

End Class
