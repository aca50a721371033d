' Manages where saved account profiles are stored and opens the forms that edit them. Storage is
' either an MDB file under the application folder or prefixed tables in a SQL database, chosen by
' ADConnectionManager.BackEndDatabase. Each profile entry point first calls
' InitializeUserProfileDB, which checks for the profile store and the enumeration store and
' creates any missing one through the private Create functions. The entry point then refills the
' shared objUserProfileInfo with paths, log file, mode, version, this instance and the database
' path, and passes it to frmUserProfiles or a shared data helper. GetDomains and EnumerateDomain
' work through a COM helper created by ProgID, and every method logs its failures instead of
' rethrowing them.
Option Explicit On

Imports System.IO
Imports SELLETOCommon
''' <summary>
''' Holds one UserProfileInfo instance and the log file name for its whole lifetime. AppPath and
''' ErrorLogFileName should be set before any entry point runs, because every entry point copies
''' them into the info object and every log call writes to mstrErrorLogFileName.
''' </summary>
Public Class UserProfile
    Public Enum AuthenticationMode
        WindowsAuthentication = 0
        SQLAuthentication = 1
    End Enum
    ''' <summary>
    ''' Compared against ADConnectionManager.BackEndDatabase throughout. MDB selects file storage
    ''' built from AppPath or CurrentPath. SQL selects tables that carry the GetSQLTablesName
    ''' prefix, in the database named by GetSQLDBName.
    ''' </summary>
    Public Enum DatabaseOption
        MDB = 0
        SQL = 1
    End Enum
    Public Const MODULE_NAME As String = "UserProfile"
    ''' <summary>
    ''' Base folder for the MDB profile file; Path.Combine with ENTERPRISE_USER_PROFILE_DATABASE
    ''' builds DatabasePath from it in every entry point.
    ''' </summary>
    Private m_application_path As String
    ''' <summary>
    ''' Target of every WriteToLogFile call in this class. Some methods check it for emptiness
    ''' before logging, while others pass it as it is.
    ''' </summary>
    Private mstrErrorLogFileName As String
    Private mstrEnumerationError As String
    ''' <summary>
    ''' MDB file holding the saved-profile tables; both the existence check in
    ''' InitializeUserProfileDB and the DatabasePath assignments build their paths from this name.
    ''' </summary>
    Public Const ENTERPRISE_USER_PROFILE_DATABASE As String = "SavedUserProfile.dat"
    Public Const ENTERPRISE_USER_PROFILE_HOSTS_DB_NAME As String = "UserprofileHost.lst"
    ''' <summary>
    ''' MDB file holding the enumeration tables made by CreateAccountEnumerationDatabase; only
    ''' consulted when the backend is MDB.
    ''' </summary>
    Public Const ENTERPRISE_ENUMERATOR As String = "Enumeration.ark"
    ''' <summary>
    ''' Logged when either the profile store or the enumeration store cannot be created, so the
    ''' message alone does not say which of the two it was.
    ''' </summary>
    Private Const MSG_PROFILEDB_NOT_CREATED As String = "Unable to create profile database."
    ''' <summary>
    ''' Single info object reused by all entry points. Each one overwrites AppPath, ScanProfileMode,
    ''' ErrorLogFileName, ProductVersion, ProfileObject and DatabasePath before handing it on, so
    ''' those values never carry over from an earlier call.
    ''' </summary>
    Dim objUserProfileInfo As New UserProfileInfo
    Public iEnumerationMode As Integer = 0
    Dim m_ServerNameListType As Integer = 0
    Dim m_strUserNamePrefixFilter As String = String.Empty
    Dim m_strImportFileName As String = String.Empty
    Dim m_intColumnOrder As Integer = 0
    Dim m_strCurrentDomain As String = String.Empty
    Public Enum ServerEnumeration
        BrowserService = 0
        ActiveDirectory = 1
    End Enum
    ''' <summary>
    ''' The setter ignores input that IsEmpty reports on after trimming, so a blank assignment keeps
    ''' the previous path rather than clearing it.
    ''' </summary>
    Public Property AppPath() As String
        Get
            AppPath = m_application_path
        End Get
        Set(ByVal Value As String)
            If Not IsEmpty(Trim(Value)) Then
                m_application_path = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guard as AppPath: blank input leaves the current log file name in place, so this
    ''' property cannot clear it.
    ''' </summary>
    Public Property ErrorLogFileName() As String
        Get
            ErrorLogFileName = mstrErrorLogFileName
        End Get
        Set(ByVal Value As String)
            If Not IsEmpty(Trim(Value)) Then
                mstrErrorLogFileName = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Friend accessor for the enumeration error text; blank assignments are dropped, as in the
    ''' other setters.
    ''' </summary>
    Friend Property ErrorString() As String
        Get
            ErrorString = mstrEnumerationError
        End Get
        Set(ByVal Value As String)
            If Not IsEmpty(Trim(Value)) Then
                mstrEnumerationError = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Makes sure the stores exist, fills objUserProfileInfo, then shows frmUserProfiles modally.
    ''' Any exception from setup, loading or the dialog is logged, and the sub returns normally with
    ''' nothing reported to the caller.
    ''' </summary>
    Public Sub InvokeUserProfileDialog()
        Dim lstToolStripMenus As New List(Of String)
        Try
            'Creates Default Profile Database if it does not exists
            InitializeUserProfileDB()
            objUserProfileInfo.AppPath = Me.AppPath
            objUserProfileInfo.ScanProfileMode = CInt(enumScanMode.enumUserProfileScan)
            objUserProfileInfo.ErrorLogFileName = Me.ErrorLogFileName
            objUserProfileInfo.ProductVersion = "8.4"
            ' Gives the form a reference back to this instance through the info object.
            objUserProfileInfo.ProfileObject = Me
            ' Chooses the path the form will use. For MDB it is AppPath joined with
            ' SavedUserProfile.dat, so AppPath "Tools" gives "Tools\SavedUserProfile.dat". For SQL
            ' it is the database name from ADConnectionManager.
            If (ADConnectionManager.BackEndDatabase = DatabaseOption.MDB) Then
                objUserProfileInfo.DatabasePath = Path.Combine(AppPath, ENTERPRISE_USER_PROFILE_DATABASE)
            Else
                objUserProfileInfo.DatabasePath = ADConnectionManager.GetSQLDBName
            End If
            Dim frmUserProfile As New frmUserProfiles(objUserProfileInfo)
            ' Runs before ShowDialog, so it works on the form while it is not yet visible and
            ' after the info object has been filled.
            frmUserProfile.ReLoadProfiles()
            frmUserProfile.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' once the modal loop has ended.
            frmUserProfile.Dispose()
        Catch ex As Exception
            ' In a VB Catch block, Err is filled from the caught exception, so Err.Number and
            ' Err.Description describe ex here.
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileDialog", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the account profile form modally and returns True once it closes. If the form throws,
    ''' the error is logged and the function keeps its default False.
    ''' </summary>
    Public Function InvokeUserProfileManager() As Boolean
        Try
            'Creates Default Profile Database if it does not exists
            InitializeUserProfileDB()
            ' InitializeUserProfileDB catches and logs its own failures, so a store that could not
            ' be created does not stop this form from opening.
            Dim frmUserProfile As New frmAccountProfile()
            frmUserProfile.ShowDialog()
            frmUserProfile.Dispose()
            InvokeUserProfileManager = True
        Catch ex As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileManager", Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the profile store and the enumeration store each already exist or
    ''' were just created. Both checks run in sequence, and the second runs even when the first
    ''' failed. For example, a present profile store (True) and a failed enumeration creation
    ''' (False) give True And False = False. An exception anywhere is logged and leaves the default
    ''' False.
    ''' </summary>
    Public Function InitializeUserProfileDB() As Boolean
        Dim blnIsDBExists As Boolean = False
        Dim blnIsEnumeratorDBExists As Boolean = False
        Dim blnRetValue As Boolean
        Try
            If (ADConnectionManager.BackEndDatabase = DatabaseOption.MDB) Then
                ' Dir returns an empty string when nothing matches, so a length of 0 means the
                ' file is missing. ReadOnly, Hidden and System are added to the mask so that a
                ' file with any of those attributes still counts as present.
                If (Len(Dir(CurrentPath(ENTERPRISE_USER_PROFILE_DATABASE, True), FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0) Then
                    blnIsDBExists = False
                Else
                    blnIsDBExists = True
                End If
            Else
                ' On SQL, the store counts as present when the prefixed table exists in the
                ' database named by GetSQLDBName.
                blnIsDBExists = CheckProfileTableExistence(ADConnectionManager.GetSQLDBName, mstrErrorLogFileName, ADConnectionManager.GetSQLTablesName & "SCPRUSERtblSavedProfiles")
            End If
            If blnIsDBExists = False Then
                ' IIf evaluates both arguments before choosing, so CurrentPath and GetSQLDBName
                ' both run whatever the backend is; only the selected value reaches
                ' CreateSavedProfilesDatabase.
                blnRetValue = CreateSavedProfilesDatabase(IIf((ADConnectionManager.BackEndDatabase = DatabaseOption.MDB), CurrentPath(ENTERPRISE_USER_PROFILE_DATABASE, True), ADConnectionManager.GetSQLDBName))
                If blnRetValue = False Then
                    ' A creation failure is only logged here; the method still goes on to the
                    ' enumeration store.
                    WriteToLogFile(mstrErrorLogFileName, Err.Number, MSG_PROFILEDB_NOT_CREATED, MODULE_NAME, "InitializeUserProfileDB", String.Empty)
                End If
            Else
                blnRetValue = True
            End If
            ' Saved because blnRetValue is reused for the enumeration store below, and the final
            ' result combines the two.
            Dim blnProfileDBRetValue As Boolean = blnRetValue
            If (ADConnectionManager.BackEndDatabase = DatabaseOption.MDB) Then
                If (Len(Dir(CurrentPath(ENTERPRISE_ENUMERATOR, True), FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0) Then
                    blnIsEnumeratorDBExists = False
                Else
                    blnIsEnumeratorDBExists = True
                End If
            Else
                ' The SQL check for the enumeration store looks only for the prefixed
                ' EnumerationtblShares table.
                blnIsEnumeratorDBExists = CheckProfileTableExistence(ADConnectionManager.GetSQLDBName, mstrErrorLogFileName, ADConnectionManager.GetSQLTablesName & "EnumerationtblShares")
            End If
            If blnIsEnumeratorDBExists = False Then
                ' Same IIf pattern as for the profile store, with the ENTERPRISE_ENUMERATOR file
                ' as the MDB choice.
                blnRetValue = CreateAccountEnumerationDatabase(IIf((ADConnectionManager.BackEndDatabase = DatabaseOption.MDB), CurrentPath(ENTERPRISE_ENUMERATOR, True), ADConnectionManager.GetSQLDBName))
                If blnRetValue = False Then
                    WriteToLogFile(mstrErrorLogFileName, Err.Number, MSG_PROFILEDB_NOT_CREATED, MODULE_NAME, "InitializeUserProfileDB", String.Empty)
                End If
            Else
                blnRetValue = True
            End If
            InitializeUserProfileDB = blnProfileDBRetValue And blnRetValue
        Catch ex As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InitializeUserProfileDB", String.Empty)
        End Try
    End Function
    'Creates Database to store profiles
    Private Function CreateSavedProfilesDatabase(ByVal strDBName As String) As Boolean
        ' The status starts False, so any path that neither creates nor finds the store returns
        ' False, and so does an exception. conTemp is a late-bound Object, so Execute is resolved
        ' at run time on whatever the open helper stored in it.
        Dim blnStatus As Boolean
        Dim lngErrorNumber As Integer
        Dim strErrorDescription As String
        Dim conTemp As Object
        conTemp = Nothing
        blnStatus = False
        Try
            If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                ' On MDB the schema is only created together with a new file. If Dir finds
                ' strDBName, the tables are taken as present and the result is True without
                ' opening the file.
                If (Len(Dir(strDBName, FileAttribute.Hidden Or FileAttribute.ReadOnly)) = 0) Then
                    If (CreateMDB(strDBName, mstrErrorLogFileName) = True) Then
                        If (OpenConnection(conTemp, strDBName) = True) Then
                            ' Column names and lengths match the SQL variant below, so both
                            ' backends hold rows of the same shape. Text, Number and YesNo map to
                            ' nvarchar, Integer and Bit.
                            conTemp.Execute("Create table [tblUserSavedProfiles] ([Profile Name] Text(255), [Profile Type] Number,[Scan Profile Name] Text(255), [Version] Text(20),[Is UserAccount] YesNo,[Is LocalGroup] YesNo ,[Is GlobalGroup] YesNo,[Host Name] Text(255),[Domain Name] Text(255))")
                            conTemp.Execute("Create table [tblUserSavedProfileDetails] ([Profile Name] Text(150), [Profile Type] Number, [Scan Profile Name] Text(255), [Account Name] text(255) ,[Account Type] Text(150),[Host Name] Text(255))")
                            blnStatus = True
                        End If
                        CloseConnection(conTemp)
                    End If
                Else
                    blnStatus = True
                End If
            Else
                ' On SQL the database itself may be missing. CreateSQLDatabase makes it, and both
                ' tables are then created on the fresh connection.
                If (CheckSQLExistence(strDBName, mstrErrorLogFileName) = False) Then
                    If (CreateSQLDatabase(strDBName, mstrErrorLogFileName) = True) Then
                        If OpenDBConnectionEx(conTemp, strDBName) = True Then
                            ' Table names carry the GetSQLTablesName prefix; for example, prefix
                            ' "X_" gives "X_SCPRUSERtblUserSavedProfiles". Any code that reads
                            ' these tables must apply the same prefix.
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblUserSavedProfiles] ([Profile Name] nvarchar(255), [Profile Type] Integer,[Scan Profile Name] nvarchar(255), [Version] nvarchar(20),[Is UserAccount] Bit,[Is LocalGroup] bit ,[Is GlobalGroup] bit,[Host Name] nvarchar(255),[Domain Name] nvarchar(255))")
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblUserSavedProfileDetails] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Scan Profile Name] nvarchar(255), [Account Name] nvarchar(255) ,[Account Type] nvarchar(150),[Host Name] nvarchar(255))")
                            blnStatus = True
                        End If
                    End If
                Else
                    If OpenDBConnectionEx(conTemp, strDBName) = True Then
                        ' When the database exists, only the first table is checked. The pair is
                        ' created together, so a database that has the profiles table but lacks
                        ' the details table is left as it is.
                        If (ResourceTableExistsSQL(conTemp, ADConnectionManager.GetSQLTablesName & "SCPRUSERtblUserSavedProfiles", mstrErrorLogFileName) = False) Then
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblUserSavedProfiles] ([Profile Name] nvarchar(255), [Profile Type] Integer,[Scan Profile Name] nvarchar(255), [Version] nvarchar(20),[Is UserAccount] Bit,[Is LocalGroup] bit ,[Is GlobalGroup] bit,[Host Name] nvarchar(255),[Domain Name] nvarchar(255))")
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblUserSavedProfileDetails] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Scan Profile Name] nvarchar(255), [Account Name] nvarchar(255) ,[Account Type] nvarchar(150),[Host Name] nvarchar(255))")
                            blnStatus = True
                        End If
                    End If
                    blnStatus = True
                End If
            End If
        Catch ex As Exception
            lngErrorNumber = Err.Number
            strErrorDescription = Err.Description
            WriteToLogFile(mstrErrorLogFileName, lngErrorNumber, strErrorDescription, MODULE_NAME, "CreateSavedProfilesDatabase", Nothing)
        Finally
            ' Closes with the helper that matches the backend's open helper: OpenConnection pairs
            ' with CloseConnection, and OpenDBConnectionEx pairs with CloseDBConnectionEx. This
            ' runs on success and after a logged exception.
            If conTemp Is Nothing = False Then
                If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                    CloseConnection(conTemp)
                Else
                    CloseDBConnectionEx(conTemp)
                End If
            End If

        End Try
        ' Assigned after the Try, so the caller sees the status computed inside, or False after an
        ' exception.
        CreateSavedProfilesDatabase = blnStatus
    End Function

    'Creates Database to store Servers 
    Private Function CreateHostListDatabase(ByVal strDBName As String) As Boolean
        ' Uses the same create-if-missing pattern as CreateSavedProfilesDatabase for a servers
        ' table and a domains table. On MDB, the result is True only when the file is newly
        ' created and both tables are made.
        Dim blnStatus As Boolean
        Dim lngErrorNumber As Integer
        Dim strErrorDescription As String
        Dim conTemp As Object
        conTemp = Nothing
        blnStatus = False
        Try
            If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                If (Len(Dir(strDBName, FileAttribute.Hidden Or FileAttribute.ReadOnly)) = 0) Then
                    If (CreateMDB(strDBName, mstrErrorLogFileName) = True) Then
                        If OpenConnection(conTemp, strDBName) = True Then
                            ' tblServers pairs each host name with its domain name; tblDomains
                            ' lists domain names on their own.
                            conTemp.Execute("Create table [tblServers] ([Domain Name] Text(255), [Host Name] Text(255))")
                            conTemp.Execute("Create table [tblDomains] ([Domain Name] Text(255))")
                            blnStatus = True
                        End If
                        CloseConnection(conTemp)
                    End If
                End If
            Else
                If (CheckSQLExistence(strDBName, mstrErrorLogFileName) = False) Then
                    If (CreateSQLDatabase(strDBName, mstrErrorLogFileName) = True) Then
                        If OpenDBConnectionEx(conTemp, strDBName) = True Then
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblServers] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))")
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblDomains] ([Domain Name] nvarchar(255))")
                            blnStatus = True
                            CloseDBConnectionEx(conTemp)
                        End If
                    End If
                Else
                    If OpenDBConnectionEx(conTemp, strDBName) = True Then
                        ' Only the servers table is checked here; both tables are created when it
                        ' is absent.
                        If (ResourceTableExistsSQL(conTemp, ADConnectionManager.GetSQLTablesName & "SCPRUSERtblServers", mstrErrorLogFileName) = False) Then
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblServers] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))")
                            conTemp.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & "SCPRUSERtblDomains] ([Domain Name] nvarchar(255))")
                            blnStatus = True
                            CloseDBConnectionEx(conTemp)
                        End If
                    End If
                    blnStatus = True
                End If
            End If
        Catch ex As Exception
            lngErrorNumber = Err.Number
            strErrorDescription = Err.Description
            ' Logging is skipped when no log file name has been set, so the False result is then
            ' the only sign of the exception.
            If Not String.IsNullOrEmpty(mstrErrorLogFileName) Then
                WriteToLogFile(mstrErrorLogFileName, lngErrorNumber, strErrorDescription, MODULE_NAME, "CreateHostListDatabase", Nothing)
            End If
            blnStatus = False
        Finally
            If conTemp Is Nothing = False Then
                If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                    CloseConnection(conTemp)
                Else
                    CloseDBConnectionEx(conTemp)
                End If
            End If
        End Try
        CreateHostListDatabase = blnStatus
    End Function


    'Creates Database to store enumerated accounts

    Private Function CreateAccountEnumerationDatabase(ByVal strDBName As String) As Boolean


        ' Creates five tables for enumeration results: accounts with SIDs per server, shares with
        ' their paths, errors, report status, and a comparison table with six value columns. On
        ' SQL each table name is the GetSQLTablesName prefix followed by "Enumeration" and the MDB
        ' table name.
        Dim blnStatus As Boolean
        Dim lngErrorNumber As Integer
        Dim strErrorDescription As String
        Dim conTemp As Object
        conTemp = Nothing
        blnStatus = False
        Try

            If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                ' As in the other creators, an MDB file that already exists is left untouched; the
                ' tables are only made in a new file.
                If (Len(Dir(strDBName, FileAttribute.Hidden Or FileAttribute.ReadOnly)) = 0) Then
                    If (CreateMDB(strDBName, mstrErrorLogFileName) = True) Then
                        If OpenConnection(conTemp, strDBName) = True Then
                            ' DomainName and ServerName are written without spaces here, unlike
                            ' [Domain Name] and [Host Name] in the profile tables, so each query
                            ' must use the spelling of its own table.
                            conTemp.Execute("Create Table [tblAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] Text(255), [Account Type] Text(25),[Account SID] Text(255))", , 128S)
                            conTemp.Execute("Create Table [tblShares]      ([DomainName] Text(255), [ServerName] Text(255), [Share Name] Text(255), [Share Path] Text(255))", , 128S)
                            ' Memo on MDB corresponds to nvarchar(max) on SQL, so error messages
                            ' and comparison values are not limited to 255 characters the way the
                            ' name columns are.
                            conTemp.Execute("Create Table [tblError]  (Src Text(255), ReportName Text(255), ErrorNumber Long, ErrorItemName Text(255), ErrorMessage Memo)", , 128S)
                            ' ReportDate is stored as text of up to 100 characters on both
                            ' backends, not as a date type.
                            conTemp.Execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), ReportStatus Text(2),[ReportDate] Text(100))", , 128S)
                            ' Each Category and Property row carries up to six compared values in
                            ' Value1 to Value6, plus the integer Sno.
                            conTemp.Execute("Create Table [tblComparison] (Category Text(255), Property Text(255), Value1 Memo, Value2 Memo, Value3 Memo, Value4 Memo, Value5 Memo, Value6 Memo, Sno Integer)", , 128S)
                            blnStatus = True
                        End If
                        CloseConnection(conTemp)
                    End If
                End If
            Else
                If (CheckSQLExistence(strDBName, mstrErrorLogFileName) = False) Then
                    If (CreateSQLDatabase(strDBName, mstrErrorLogFileName) = True) Then
                        If OpenDBConnectionEx(conTemp, strDBName) = True Then
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblAllAccounts] ([DomainName] nvarchar(255),[ServerName] nvarchar(255), [Account Name] nvarchar(255), [Account Type] nvarchar(25),[Account SID] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblShares]([DomainName] nvarchar(255), [ServerName] nvarchar(255), [Share Name] nvarchar(255), [Share Path] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblError]  (Src nvarchar(255), ReportName nvarchar(255), ErrorNumber Integer, ErrorItemName nvarchar(255), ErrorMessage nvarchar(max))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2),[ReportDate] nvarchar(100))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblComparison] (Category nvarchar(255), Property nvarchar(255), Value1 nvarchar(max), Value2 nvarchar(max), Value3 nvarchar(max), Value4 nvarchar(max), Value5 nvarchar(max), Value6 nvarchar(max), Sno Integer)", , 128S)
                            blnStatus = True
                            CloseDBConnectionEx(conTemp)
                        End If
                    End If
                Else
                    If OpenDBConnectionEx(conTemp, strDBName) = True Then
                        ' Whether all five tables are created depends only on whether
                        ' EnumerationtblAllAccounts exists. InitializeUserProfileDB instead
                        ' decides whether to call this method by checking EnumerationtblShares.
                        If (ResourceTableExistsSQL(conTemp, ADConnectionManager.GetSQLTablesName & "EnumerationtblAllAccounts", mstrErrorLogFileName) = False) Then
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblAllAccounts] ([DomainName] nvarchar(255),[ServerName] nvarchar(255), [Account Name] nvarchar(255), [Account Type] nvarchar(25),[Account SID] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblShares]([DomainName] nvarchar(255), [ServerName] nvarchar(255), [Share Name] nvarchar(255), [Share Path] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblError]  (Src nvarchar(255), ReportName nvarchar(255), ErrorNumber Integer, ErrorItemName nvarchar(255), ErrorMessage nvarchar(max))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2),[ReportDate] nvarchar(100))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblComparison] (Category nvarchar(255), Property nvarchar(255), Value1 nvarchar(max), Value2 nvarchar(max), Value3 nvarchar(max), Value4 nvarchar(max), Value5 nvarchar(max), Value6 nvarchar(max), Sno Integer)", , 128S)
                            CloseDBConnectionEx(conTemp)
                        End If
                        blnStatus = True
                    End If
                    blnStatus = True
                End If
            End If
        Catch ex As Exception
            lngErrorNumber = Err.Number
            strErrorDescription = Err.Description
            If Not String.IsNullOrEmpty(mstrErrorLogFileName) Then
                WriteToLogFile(mstrErrorLogFileName, lngErrorNumber, strErrorDescription, MODULE_NAME, "CreateAccountEnumerationDatabase", Nothing)
            End If
            blnStatus = False
        Finally
            If conTemp Is Nothing = False Then
                If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                    CloseConnection(conTemp)
                Else
                    CloseDBConnectionEx(conTemp)
                End If
            End If
        End Try
        CreateAccountEnumerationDatabase = blnStatus
    End Function
    'Creates Database to store enumerated accounts
    Private Function UpdateAccountTypeEnumerationDatabase(ByVal strDBName As String) As Boolean
        ' Builds the same five enumeration tables as CreateAccountEnumerationDatabase, with one
        ' schema difference: tblStatus has no ReportDate column on either backend. Existing stores
        ' are handled the same way, so tables are only added when the file, the database or the
        ' accounts table is missing.
        Dim blnStatus As Boolean
        Dim lngErrorNumber As Integer
        Dim strErrorDescription As String
        Dim conTemp As Object
        conTemp = Nothing
        blnStatus = False
        Try
            If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                If (Len(Dir(strDBName, FileAttribute.Hidden Or FileAttribute.ReadOnly)) = 0) Then
                    If (CreateMDB(strDBName, mstrErrorLogFileName) = True) Then
                        If OpenConnection(conTemp, strDBName) = True Then
                            conTemp.Execute("Create Table [tblAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] Text(255), [Account Type] Text(25),[Account SID] Text(255))", , 128S)
                            conTemp.Execute("Create Table [tblShares]      ([DomainName] Text(255), [ServerName] Text(255), [Share Name] Text(255), [Share Path] Text(255))", , 128S)
                            conTemp.Execute("Create Table [tblError]  (Src Text(255), ReportName Text(255), ErrorNumber Long, ErrorItemName Text(255), ErrorMessage Memo)", , 128S)
                            conTemp.Execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), ReportStatus Text(2))", , 128S)
                            conTemp.Execute("Create Table [tblComparison] (Category Text(255), Property Text(255), Value1 Memo, Value2 Memo, Value3 Memo, Value4 Memo, Value5 Memo, Value6 Memo, Sno Integer)", , 128S)
                            blnStatus = True
                        End If
                        CloseConnection(conTemp)
                    End If
                End If
            Else
                If (CheckSQLExistence(strDBName, mstrErrorLogFileName) = False) Then
                    If (CreateSQLDatabase(strDBName, mstrErrorLogFileName) = True) Then
                        If OpenDBConnectionEx(conTemp, strDBName) = True Then
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblAllAccounts] ([DomainName] nvarchar(255),[ServerName] nvarchar(255), [Account Name] nvarchar(255), [Account Type] nvarchar(25),[Account SID] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblShares]([DomainName] nvarchar(255), [ServerName] nvarchar(255), [Share Name] nvarchar(255), [Share Path] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblError]  (Src nvarchar(255), ReportName nvarchar(255), ErrorNumber Integer, ErrorItemName nvarchar(255), ErrorMessage nvarchar(max))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblComparison] (Category nvarchar(255), Property nvarchar(255), Value1 nvarchar(max), Value2 nvarchar(max), Value3 nvarchar(max), Value4 nvarchar(max), Value5 nvarchar(max), Value6 nvarchar(max), Sno Integer)", , 128S)
                            blnStatus = True
                            CloseDBConnectionEx(conTemp)
                        End If
                    End If
                Else
                    If OpenDBConnectionEx(conTemp, strDBName) = True Then
                        If (ResourceTableExistsSQL(conTemp, ADConnectionManager.GetSQLTablesName & "EnumerationtblAllAccounts", mstrErrorLogFileName) = False) Then
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblAllAccounts] ([DomainName] nvarchar(255),[ServerName] nvarchar(255), [Account Name] nvarchar(255), [Account Type] nvarchar(25),[Account SID] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblShares]([DomainName] nvarchar(255), [ServerName] nvarchar(255), [Share Name] nvarchar(255), [Share Path] nvarchar(255))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblError]  (Src nvarchar(255), ReportName nvarchar(255), ErrorNumber Integer, ErrorItemName nvarchar(255), ErrorMessage nvarchar(max))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2))", , 128S)
                            conTemp.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & "EnumerationtblComparison] (Category nvarchar(255), Property nvarchar(255), Value1 nvarchar(max), Value2 nvarchar(max), Value3 nvarchar(max), Value4 nvarchar(max), Value5 nvarchar(max), Value6 nvarchar(max), Sno Integer)", , 128S)
                            CloseDBConnectionEx(conTemp)
                        End If
                        blnStatus = True
                    End If
                    blnStatus = True
                End If
            End If
        Catch ex As Exception
            lngErrorNumber = Err.Number
            strErrorDescription = Err.Description
            If Not String.IsNullOrEmpty(mstrErrorLogFileName) Then
                WriteToLogFile(mstrErrorLogFileName, lngErrorNumber, strErrorDescription, MODULE_NAME, "CreateHostListDatabase", Nothing)
            End If
            blnStatus = False
        Finally
            If conTemp Is Nothing = False Then
                If ADConnectionManager.BackEndDatabase = DatabaseOption.MDB Then
                    CloseConnection(conTemp)
                Else
                    CloseDBConnectionEx(conTemp)
                End If
            End If
        End Try
        UpdateAccountTypeEnumerationDatabase = blnStatus
    End Function

    ''' <summary>
    ''' Asks the late-bound ScanProfileHelper for the domain list and returns its result converted
    ''' by CBool. varDomains and varEntriesRead are passed straight through ByRef, so the caller
    ''' receives whatever the helper writes into them. On Error GoTo sends any failure to
    ''' LocalErrHandler, including CreateObject failing to resolve the ProgID.
    ''' </summary>
    Public Function GetDomains(ByRef varDomains As Object, ByRef varEntriesRead As Object) As Boolean
        On Error GoTo LocalErrHandler
        Dim pblnRetVal As Boolean = False
        Dim objScanProfileHelper As Object
        ' CreateObject resolves the COM class by ProgID at run time, so the helper must be
        ' registered on the machine. Holding it in an Object makes every later member call
        ' late-bound.
        objScanProfileHelper = CreateObject("NTFSSecurityAuditorDomainScannerHelper.ScanProfileHelper")
        If Not IsEmpty(mstrErrorLogFileName) Then
            objScanProfileHelper.ErrorLogFileName = mstrErrorLogFileName
        End If
        pblnRetVal = CBool(objScanProfileHelper.GetDomainList(varDomains, varEntriesRead))
' Shared exit for success and error. The handler jumps back here, so on both paths the result is
' assigned and the helper reference is released.
LocalExit:
        GetDomains = pblnRetVal
        objScanProfileHelper = Nothing
        Exit Function
LocalErrHandler:
        If Not IsEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetDomains", Nothing)
        End If
        pblnRetVal = False
        GoTo LocalExit

    End Function

    ''' <summary>
    ''' Fills varServers with the computers of one domain through the same COM helper. Returns True
    ''' when GetComputerList returns without raising an error, and False after a logged error.
    ''' </summary>
    Friend Function EnumerateDomain(ByVal strDomainName As String, ByRef varServers As Object, ByRef varEntriesRead As Object, ByVal lngServerType As Integer) As Boolean
        On Error GoTo LocalErrHandler
        Dim pblnRetVal As Boolean = False
        ' Clears any earlier server list first, so an error before the helper writes to it leaves
        ' the caller with Nothing rather than old data.
        If Not IsNothing(varServers) Then
            varServers = Nothing
        End If
        Dim objScanProfileHelper As Object
        objScanProfileHelper = CreateObject("NTFSSecurityAuditorDomainScannerHelper.ScanProfileHelper")
        If Not IsEmpty(mstrErrorLogFileName) Then
            objScanProfileHelper.ErrorLogFileName = mstrErrorLogFileName
        End If
        ' The helper takes the entry count before the server list, the reverse of this method's
        ' parameter order; lngServerType is passed on unchanged.
        objScanProfileHelper.GetComputerList(strDomainName, varEntriesRead, varServers, lngServerType)
        pblnRetVal = True
LocalExit:
        objScanProfileHelper = Nothing
        EnumerateDomain = pblnRetVal
        Exit Function
LocalErrHandler:
        If Not IsEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "EnumerateDomain", Nothing)
        End If
        pblnRetVal = False
        GoTo LocalExit
    End Function
    ''' <summary>
    ''' Gets the names of the saved profiles from the database
    ''' </summary>
    ''' <param name="lstProfileList">list to get the profiles present in the database</param>
    ''' <remarks></remarks>
    Public Sub GetSavedUserProfile(ByRef lstProfileList As List(Of String))
        Dim lstToolStripMenus As New List(Of String)
        Try
            'Creates Default Profile Database if it does not exists
            InitializeUserProfileDB()
            ' Same info setup as InvokeUserProfileDialog; the DatabasePath computed here is the
            ' source that GetUserSavedProfileListFromDB reads from.
            objUserProfileInfo.AppPath = Me.AppPath
            objUserProfileInfo.ScanProfileMode = CInt(enumScanMode.enumUserProfileScan)
            objUserProfileInfo.ErrorLogFileName = Me.ErrorLogFileName
            objUserProfileInfo.ProductVersion = "8.4"
            objUserProfileInfo.ProfileObject = Me
            If (ADConnectionManager.BackEndDatabase = DatabaseOption.MDB) Then
                objUserProfileInfo.DatabasePath = Path.Combine(AppPath, ENTERPRISE_USER_PROFILE_DATABASE)
            Else
                objUserProfileInfo.DatabasePath = ADConnectionManager.GetSQLDBName
            End If
            Dim frmUserProfile As New frmUserProfiles(objUserProfileInfo)
            ' lstProfileList is ByRef and is passed on, so the profile names reach the caller's
            ' list. An exception is only logged, so the caller gets no indication beyond the list
            ' contents.
            GetUserSavedProfileListFromDB(objUserProfileInfo.DatabasePath, lstProfileList, objUserProfileInfo.ErrorLogFileName)
        Catch ex As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSavedUserProfile", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Creates New Account Profile
    ''' </summary>
    ''' <param name="strNewProfileName"></param>
    ''' <remarks></remarks>
    Public Sub CreateNewAccountProfile(ByRef strNewProfileName As String)
        'Creates Default Profile Database if it does not exists
        Try
            ' Store setup and info filling are the same as in the other entry points.
            ' strNewProfileName is ByRef on this sub and is passed on to the form's method of the
            ' same name.
            InitializeUserProfileDB()
            objUserProfileInfo.AppPath = Me.AppPath
            objUserProfileInfo.ScanProfileMode = CInt(enumScanMode.enumUserProfileScan)
            objUserProfileInfo.ErrorLogFileName = Me.ErrorLogFileName
            objUserProfileInfo.ProductVersion = "8.4"
            objUserProfileInfo.ProfileObject = Me
            If (ADConnectionManager.BackEndDatabase = DatabaseOption.MDB) Then
                objUserProfileInfo.DatabasePath = Path.Combine(AppPath, ENTERPRISE_USER_PROFILE_DATABASE)
            Else
                objUserProfileInfo.DatabasePath = ADConnectionManager.GetSQLDBName
            End If
            Dim frmUserProfile As New frmUserProfiles(objUserProfileInfo)
            frmUserProfile.CreateNewAccountProfile(strNewProfileName)
            frmUserProfile = Nothing
        Catch ex As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CreateNewAccountProfile", Nothing)
        End Try
    End Sub
    'Opens Profile Dialog
    Public Function EditExistingProfile(ByVal ProfileName As String) As Boolean
        ' Returns True only when the form's EditProfile reports True; an exception is logged and
        ' leaves False.
        Dim blnStatus As Boolean
        blnStatus = False
        Dim frmUserProfile As frmUserProfiles
        Try
            InitializeUserProfileDB()
            'Creates Default Profile Database if it does not exists
            objUserProfileInfo.AppPath = Me.AppPath
            objUserProfileInfo.ScanProfileMode = CInt(enumScanMode.enumUserProfileScan)
            objUserProfileInfo.ErrorLogFileName = Me.ErrorLogFileName
            objUserProfileInfo.ProductVersion = "8.4"
            objUserProfileInfo.ProfileObject = Me
            If (ADConnectionManager.BackEndDatabase = DatabaseOption.MDB) Then
                objUserProfileInfo.DatabasePath = Path.Combine(AppPath, ENTERPRISE_USER_PROFILE_DATABASE)
            Else
                objUserProfileInfo.DatabasePath = ADConnectionManager.GetSQLDBName
            End If
            ' The form is built with the filled info object, and EditProfile is called on it
            ' directly rather than through ShowDialog.
            frmUserProfile = New frmUserProfiles(objUserProfileInfo)
            If (frmUserProfile.EditProfile(ProfileName) = True) Then
                blnStatus = True
            End If
        Catch ex As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileDialog", Nothing)
        End Try
        EditExistingProfile = blnStatus
    End Function
    Public Function GetProfileDetails(ByVal profilename As String, ByRef dctAccount As Dictionary(Of String, List(Of String))) As Boolean
        ' True needs both a successful GetUserProfileSavedAccounts call and at least one key in
        ' dctAccount. A profile with no saved accounts returns False even though the read worked.
        Dim bolRetVal As Boolean = False
        Try
            InitializeUserProfileDB()
            'Creates Default Profile Database if it does not exists
            objUserProfileInfo.AppPath = Me.AppPath
            objUserProfileInfo.ScanProfileMode = CInt(enumScanMode.enumUserProfileScan)
            objUserProfileInfo.ErrorLogFileName = Me.ErrorLogFileName
            objUserProfileInfo.ProductVersion = "8.4"
            objUserProfileInfo.ProfileObject = Me
            If (ADConnectionManager.BackEndDatabase = DatabaseOption.MDB) Then
                objUserProfileInfo.DatabasePath = Path.Combine(AppPath, ENTERPRISE_USER_PROFILE_DATABASE)
            Else
                objUserProfileInfo.DatabasePath = ADConnectionManager.GetSQLDBName
            End If
            ' dctAccount is ByRef and passed through, so the accounts read for profilename reach
            ' the caller's dictionary.
            If GetUserProfileSavedAccounts(profilename, objUserProfileInfo.DatabasePath, dctAccount, objUserProfileInfo.ErrorLogFileName) = True Then
                ' If dctAccount is still Nothing here, reading Keys throws, and the Catch logs the
                ' error and returns False.
                If dctAccount.Keys.Count > 0 Then
                    bolRetVal = True
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "InvokeUserProfileDialog", Nothing)
        End Try
        GetProfileDetails = bolRetVal
    End Function
End Class
