' Collects user accounts, group memberships, group members and user rights from one Windows host
' or a domain, writes them as rows into report tables, and then records whether the run finished
' or was canceled. CollectData stores the target, creates the progress dialog and shows it
' modally. PrepareReport then chooses a collector from the tab name and IsDc: the WinNT provider
' for a single host, or the AccountManagement and LDAP APIs for a domain. Each collector opens a
' connection and a zero-row recordset, adds one row per account, group or member, and adds no more
' rows once the dialog's cancel event sets mblnReportCollectionCanceled. Host name, credentials,
' report database name and the cancel flag are held in fields that all collectors read.
Option Explicit On

Imports System
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports system.ComponentModel
Imports System.Data.DataSet
Imports SELLETOCommon.Utilities
Imports SELLETOCommon.ADConnectionManager
Imports SELLETOCommon.mGlob
Imports System.DirectoryServices
Imports System.Globalization
Imports System.IO
Imports System.DirectoryServices.AccountManagement
Imports System.ServiceProcess
Imports System.Management
Imports Microsoft.VisualBasic
Imports System.Linq
Imports System.Security.Principal
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports SELLETOCommon
Namespace IxtaVik
Public Class User
    Inherits SELLETOCommon.DataCollectionBase
#Region "Variable Declaration"
    ''' <summary>
    ''' Source name that every error log entry and every SetErrorInfo report row in this class
    ''' carries, so this collector's failures can be told apart from others. The informational start
    ''' and finish lines written by CollectGroups pass empty names instead.
    ''' </summary>
    Const cstrAppname As String = "UserDataCom"
    ''' <summary>
    ''' Compared with usri3_acct_expires in GetUserInfo. An expiry equal to -1 is reported as Never
    ''' expires and is never passed to ConvertTime.
    ''' </summary>
    Private Const TIMEQ_FOREVER As Decimal = -1
    Private strHost As String
    Private mobjConnectionMGR As Object
#End Region
#Region "Properties"
    ''' <summary>
    ''' Created anew by each CollectData call and used by PrepareReport and every collector for
    ''' titles, progress text, the progress bar and the cancel button. WithEvents lets
    ''' objProcessingDlg_onReportCollectionCanceled receive the dialog's cancel request while a
    ''' collection loop is running.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDlg
#Region "Enumerated Property"
    ''' <summary>
    ''' 0 = LocalComputer, 1 = DomainComputer, 2 = LocalComputers
    ''' </summary>
    Public Property EnumMode() As Integer
    ''' <summary>
    ''' Selects the domain branch in PrepareReport. With True, General, Status and Logon go to
    ''' GetUserDetailsFromDC, User-Groups goes to GetUsersFromDC and Group-Members goes to the LDAP
    ''' group enumeration. With False, the WinNT collectors run against the single host. Privileges
    ''' ignores it.
    ''' </summary>
    Public Property IsDc() As Boolean
#End Region
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal value As Object)
            mobjConnectionMGR = value
        End Set
    End Property
    ''' <summary>
    ''' The setter also copies the path into AppGlobals.gstrAppPath, so code that reads the shared
    ''' global sees the same folder. The getter returns only the field.
    ''' </summary>
    Public Property AppPath() As String
        Get
            Return mstrAppPath
        End Get
        Set(ByVal value As String)
            mstrAppPath = value
            AppGlobals.gstrAppPath = value
        End Set
    End Property
    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal value As String)
            mstrErrorLogFile = value
        End Set
    End Property
    ''' <summary>
    ''' CollectData overwrites this field with its ServerName argument, so the value set here is
    ''' replaced whenever a run starts through CollectData.
    ''' </summary>
    Public WriteOnly Property HostName() As String
        Set(ByVal value As String)
            mstrHostName = value
        End Set
    End Property
    ''' <summary>
    ''' Collectors use the stored password only when the stored user name is also non-empty. With
    ''' either one empty, they bind or connect as the running identity.
    ''' </summary>
    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal value As String)
            mstrPassword = value
        End Set
    End Property
    ''' <summary>
    ''' GetBindingOptions checks this domain name before the machine-context collectors build their
    ''' PrincipalContext. CollectData also overwrites it with its own DomainName argument.
    ''' </summary>
    Public WriteOnly Property DomainName() As String
        Set(ByVal value As String)
            mstrDomainName = value
        End Set
    End Property
    Private strDomain As String = String.Empty
    ''' <summary>
    ''' Names of the domain controllers. PrepareReport reads its Count into mintCntr before domain
    ''' user collection, and GetAdditionalUserInfo hands the list to GetUpdatedLastLogonValue when
    ''' more than one controller is listed. It must be set before the General, Status or Logon tabs
    ''' run with IsDc True, because Count is read directly from it.
    ''' </summary>
    Public Property DomainDcNames As List(Of String) = Nothing
    ''' <summary>
    ''' Paired with ConnectAsPassword. Only when both are non-empty are they passed to
    ''' PrincipalContext, DirectoryEntry or EstablishSession.
    ''' </summary>
    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal value As String)
            mstrUserName = value
        End Set
    End Property
    ''' <summary>
    ''' Joins mstrAppPath and the file name, adding a backslash only when the path does not already
    ''' end in one. For example, Reports with a.log gives Reports\a.log, and Reports\ with a.log
    ''' also gives Reports\a.log, with no doubled separator.
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        Return mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function
    ''' <summary>
    ''' Domain controller count captured by PrepareReport. A value above 1 makes
    ''' GetAdditionalUserInfo ask every controller for the last logon instead of reading the single
    ''' bound entry.
    ''' </summary>
    Private mintCntr As Integer
    ''' <summary>
    ''' Compared only with the text N. That value puts the progress dialog into schedule mode; any
    ''' other value, including Nothing, leaves it interactive.
    ''' </summary>
    Public Property IsInteractive As String
    ''' <summary>
    ''' Entry point for a collection run. It records the target database, tab, host and domain,
    ''' clears both completion flags so the previous run's outcome cannot carry over, and shows the
    ''' progress dialog modally, so the call returns only after the dialog closes. The dialog gets
    ''' this object as its data collector. PrepareReport depends on the objProcessingDlg created
    ''' here and fails without it. Any error is written to the log, and the method returns normally.
    ''' </summary>
    Public Sub CollectData(ByVal ServerName As String, ByVal TabName As String, ByVal DatabaseName As String, ByVal DomainName As String)
        On Error GoTo errHandler
        mstrReportDBName = DatabaseName
        mstrTabName = TabName
        mstrHostName = ServerName
        mstrDomainName = DomainName
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False
        objProcessingDlg = New ProcessingDlg
        Dim dlg As New ProgressDlg
        objProcessingDlg.ProgressDialog = dlg
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.IsScheduleMode = IIf(Me.IsInteractive = "N", True, False)
        objProcessingDlg.ShowCancelButton(True)
        ' The cancel button is visible but disabled at first. Each collector enables it only after
        ' its recordset is open, so a cancel request can only arrive while rows are being written.
        objProcessingDlg.CancelButtonEnabled = False
        objProcessingDlg.ShowDialog()
        Exit Sub
errHandler:
        WriteToLog(Err.Number, Err.Description, cstrAppname, "CollectData")
    End Sub
#End Region
#Region "Prepare Report"
    ''' <summary>
    ''' Runs the collector that matches mstrTabName, closes the dialog and writes the collection
    ''' status, using the objProcessingDlg created by CollectData. General, Status and Logon share
    ''' one user-detail collector. User-Groups writes users with their groups, Group-Members writes
    ''' groups with their members, and Privileges writes user rights. A tab name that matches no
    ''' case runs no collector but still closes the dialog and records a status. Errors jump to
    ''' ErrHandler, are logged and resume at CleanUp, which skips the status write.
    ''' </summary>
    Public Sub PrepareReport()
        On Error GoTo ErrHandler
        Dim strReportType As String
        Dim strCollectionEndTime As String = String.Empty
        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")
        ' The default cursor is shown while collecting. CleanUp switches to the wait cursor on the
        ' way out, on both the normal path and the error path.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Select Case mstrTabName
            Case "General", "Status", "Logon"
                If Not Me.IsDc Then
                    Me.GetUserGeneralDetailsDir()
                Else
                    ' Captured before domain user collection so that GetAdditionalUserInfo can
                    ' decide, for each user, whether to query every controller in DomainDcNames.
                    Me.mintCntr = Me.DomainDcNames.Count
                    objProcessingDlg.ShowProgressBar(False)
                    ' The stored connection user name and password are passed explicitly; the
                    ' domain collector uses them only when both are non-empty.
                    GetUserDetailsFromDC(mstrUserName, mstrPassword)
                End If
            Case "Privileges"
                Me.CollectPrivileges()
            Case "User-Groups"
                If Not Me.IsDc Then
                    Me.GetLocalUsersDir()
                Else
                    objProcessingDlg.ShowProgressBar(False)
                    GetUsersFromDC(mstrUserName, mstrPassword)
                End If
            Case "Group-Members"
                If Not Me.IsDc Then
                    Me.GetLocalGroupsDir()
                Else
                    Me.CollectGroups()
                End If
        End Select
        ' A run counts as complete only if the cancel event did not fire during collection. A
        ' complete run is reported as type D, a canceled one as C. Errors handled inside a
        ' collector do not change this outcome.
        objProcessingDlg.CloseDialog()
        If mblnReportCollectionCanceled = False Then
            mblnReportCollectionComplete = True
        End If
        strReportType = "D"
        If mblnReportCollectionComplete = False Then
            strReportType = "C"
        End If
        ' The end time uses day, abbreviated month, year and a 12-hour clock with an AM or PM
        ' designator, formatted in the current culture. It is passed to SetReportCollectionStatus
        ' together with the host written in UNC style as a double backslash followed by the name.
        strCollectionEndTime = Format(DateAndTime.Now, "dd MMM, yyyy, hh:mm:ss tt")
        Call ReportStatus.SetReportCollectionStatus("", "\\" & mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strReportType, "Users", Me.TimeStamp, strCollectionEndTime)
CleanUp:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, cstrAppname, "PrepareReport")
        Resume CleanUp
    End Sub
    ''' <summary>
    ''' Raised by the dialog's cancel button. Every collection loop tests this flag before each
    ''' item, so rows already written stay in the report and only the remaining items are skipped.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub
#End Region
    ''' <summary>
    ''' Writes one tblUserMain row per user account on the host, read through an AccountManagement
    ''' machine context. When GetBindingOptions returns True for the domain,
    ''' GetUserNamePasswordForDomain receives the credential fields before the context is built.
    ''' With no user name or password, the context binds as the current identity. The progress bar
    ''' is sized to the result count and advanced per user. On an exception, CloseReportObjects
    ''' closes the recordset and connection, and the searcher objects are disposed in Finally.
    ''' </summary>
    Public Sub GetUserGeneralDetails()
        Dim flag As Boolean = False
        Dim strUserSql As String = String.Empty
        Dim strQuery As String = String.Empty
        Dim intCounter As Long
        Dim count As Long
        Dim strLogonWork As String
        Dim strUserTimeDifference As String = String.Empty
        Dim objUserRs As Object = Nothing
        Dim rsDB As Object = Nothing
        Dim blnUserSQL As Boolean = False
        Dim blnCreateTable As Boolean = False
        Dim blnUserDB As Boolean = False
        Dim conDB As Object = Nothing
        Dim spf As Integer
        Dim userEntry As System.DirectoryServices.AccountManagement.UserPrincipal = Nothing
        Dim pc As PrincipalContext = Nothing
        Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim srch As PrincipalSearcher = Nothing
        Try
            If GetBindingOptions(mstrDomainName, False, Nothing) Then
                GetUserNamePasswordForDomain(mstrDomainName, mstrUserName, mstrPassword)
            End If
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                pc = New PrincipalContext(ContextType.Machine, mstrHostName, mstrUserName, mstrPassword)
            Else
                pc = New PrincipalContext(ContextType.Machine, mstrHostName)
            End If
            userEntry = New UserPrincipal(pc)
            ' A UserPrincipal bound to the context with no other properties set works as a query
            ' by example that matches every user account in that context.
            srch = New PrincipalSearcher(userEntry)
            ''FindAll searches the entire hierarchy starting at the context provided in pc.
            results = srch.FindAll()
            count = results.LongCount()
            objProcessingDlg.SetMaxProgressBarValue(count)
            If results IsNot Nothing Then
                If BackEndDatabase = 0 Then
                    ' The condition 1=2 returns no rows, so the recordset carries only the table's
                    ' columns and serves as an insert buffer for AddNew and UpDate. When
                    ' BackEndDatabase is not 0, table names get the prefix that
                    ' GetSQLTablesPrefixName builds from Users and TimeStamp, and the Ex
                    ' connection and recordset helpers are used instead.
                    strUserSql = "Select * from [tblUserMain] where 1=2"
                    blnUserDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strUserSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUserMain] where 1=2"
                    blnUserDB = OpenDBConnectionEx(conDB, mstrReportDBName)

                End If
                If blnUserDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateTable = OpenRecordSet(rsDB, strUserSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateTable = OpenRecordsetEx(conDB, rsDB, strUserSql)
                    End If

                    If blnCreateTable Then
                        objProcessingDlg.EnableCancelButton(True)
                        ' Each Principal in the results is assigned to the UserPrincipal variable.
                        ' The user filter means only user principals are returned, so the
                        ' conversion matches every item.
                        For Each userEntry In results
                            If Not mblnReportCollectionCanceled Then
                                rsDB.AddNew()
                                rsDB("Host Name") = "\\" & mstrHostName
                                rsDB("User Name") = userEntry.SamAccountName
                                rsDB("Full Name") = userEntry.DisplayName
                                rsDB("Description") = userEntry.Description
                                rsDB("User Type") = userEntry.StructuralObjectClass
                                rsDB("SID") = userEntry.Sid.ToString()
                                rsDB("E-mail") = userEntry.EmailAddress
                                rsDB("Distinguished Name") = userEntry.DistinguishedName
                                If userEntry.HomeDirectory IsNot Nothing Then
                                    rsDB("Home Path") = userEntry.HomeDirectory
                                Else
                                    rsDB("Home Path") = String.Empty
                                End If
                                If userEntry.ScriptPath IsNot Nothing Then
                                    rsDB("Logon Script") = userEntry.ScriptPath
                                Else
                                    rsDB("Logon Script") = String.Empty
                                End If
                                ' An AccountExpirationDate of Nothing means no expiry is set and
                                ' is written as Never expires. A set date is converted to local
                                ' time and then to text in the current culture.
                                If IsNothing(userEntry.AccountExpirationDate) Then
                                    rsDB("Account Expiry") = "Never expires"
                                Else
                                    rsDB("Account Expiry") = Convert.ToString(userEntry.AccountExpirationDate.Value.ToLocalTime)
                                End If
                                rsDB("Bad Password Count") = userEntry.BadLogonCount

                                If userEntry.UserCannotChangePassword Then
                                    rsDB("Password Editable") = "No"
                                Else
                                    rsDB("Password Editable") = "Yes"
                                End If

                                If IsNothing(userEntry.LastPasswordSet) Then
                                    rsDB("Password Age") = String.Empty
                                Else
                                    ' Password age is the current time minus the last-set time in
                                    ' local time, split into whole days and the remaining hours,
                                    ' minutes and seconds. For example, a password set 1 day, 2
                                    ' hours and 5 minutes ago is written as 1 Day(s), 2 Hr(s), 5
                                    ' Min(s), 0 Sec(s).
                                    Dim timeDifference As System.TimeSpan = System.DateTime.Now - userEntry.LastPasswordSet.Value.ToLocalTime
                                    strUserTimeDifference = String.Format("{0:d} Day(s), {1:d} Hr(s), {2:d} Min(s), {3:d} Sec(s)", timeDifference.Days, timeDifference.Hours, timeDifference.Minutes, timeDifference.Seconds)
                                    rsDB("Password Age") = strUserTimeDifference
                                    timeDifference = Nothing
                                    strUserTimeDifference = String.Empty
                                End If
                                If userEntry.IsAccountLockedOut = True Then
                                    rsDB("Account Locked") = "Yes"
                                Else
                                    rsDB("Account Locked") = "No"
                                End If
                                ' Disabled is Yes only when Enabled has a value and that value is
                                ' False. An Enabled of Nothing is written as No, the same as an
                                ' enabled account.
                                If userEntry.Enabled.HasValue AndAlso (Not userEntry.Enabled.GetValueOrDefault(False)) Then
                                    rsDB("Account Disabled") = "Yes"
                                Else
                                    rsDB("Account Disabled") = "No"
                                End If
                                ' Each permitted workstation is placed in front of the text built
                                ' so far, followed by a comma. Workstations A then B therefore
                                ' give B,A, with the order reversed and a trailing comma. An empty
                                ' list is written as Any Workstation.
                                If userEntry.PermittedWorkstations.Count = 0 Then
                                    rsDB("Logon Machines") = "Any Workstation"
                                Else
                                    strLogonWork = String.Empty
                                    For spf = 0 To userEntry.PermittedWorkstations.Count - 1
                                        strLogonWork = userEntry.PermittedWorkstations(spf) & "," & strLogonWork
                                    Next
                                    rsDB("Logon Machines") = strLogonWork
                                End If
                                rsDB("Last Logon") = userEntry.LastLogon

                                ' The profile path is read from the Profile property of the
                                ' DirectoryEntry behind the principal, because UserPrincipal has
                                ' no property for it.
                                rsDB("User Profile Path") = CType(userEntry.GetUnderlyingObject(), DirectoryEntry).Properties("Profile").Value
                                ' The counter is advanced only for users actually written, so
                                ' after a cancel the progress bar stops short of the result count.
                                intCounter = intCounter + 1
                                objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information of " & userEntry.Name)
                                objProcessingDlg.SetProgress(intCounter, count)
                                rsDB.UpDate()
                            End If
                        Next
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsDB, True)
                    Else
                        CloseRecordsetEx(rsDB)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetUserGeneralDetails")
            CloseReportObjects(rsDB, conDB)

        Finally
            If results IsNot Nothing Then results.Dispose()
            If srch IsNot Nothing Then srch.Dispose()
            If pc IsNot Nothing Then pc.Dispose()
            pc = Nothing
            srch = Nothing
            results = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes one tblUserMain row per local user of mstrHostName, read through the ADSI WinNT
    ''' provider instead of AccountManagement. Status columns come from the UserFlags bit mask, the
    ''' SID from the binary ObjectSid, and the password age from the PasswordAge property in
    ''' seconds. Any exception, including failure to bind to the host, is recorded in the report
    ''' through SetErrorInfo as Connection failed. The Finally block only drops the references and
    ''' does not close anything.
    ''' </summary>
    Public Sub GetUserGeneralDetailsDir()
        Dim oDomain As DirectoryEntry = Nothing

        Dim blnLocalGroupSQL As Boolean
        Dim strQuery As String
        Dim strUserSql As String
        Dim strInsertQuery As String
        Dim strGroupSQL As String
        Dim strInsertGroupSQL As String
        Dim rsDB As Object = Nothing
        Dim rsGroupDB As Object = Nothing
        Dim blnCreateTable As Boolean = False
        Dim blnCreateGroupTable As Boolean = False
        Dim conDB As Object = Nothing
        Dim objUserChildren As DirectoryEntries = Nothing
        Dim blnUserDB As Boolean = False
        Dim currentUser As DirectoryEntry
        Dim strMinutes As String = String.Empty
        Dim delta As System.TimeSpan
        Dim strMachine As String
        Dim strUserTimeDifference As String = String.Empty
        Dim blnMapped As Boolean = False
        Dim intUserFlags As Integer = 0
        strQuery = String.Empty
        strUserSql = String.Empty
        strInsertQuery = String.Empty
        strGroupSQL = String.Empty
        strInsertGroupSQL = String.Empty
        rsDB = Nothing
        rsGroupDB = Nothing
        blnCreateTable = False
        blnCreateGroupTable = False
        conDB = Nothing
        blnUserDB = False
        strMachine = String.Empty
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.SetTitle("Collecting data...")
        Try
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                oDomain = New DirectoryEntry("WinNT://" & mstrHostName, mstrUserName, mstrPassword)
            Else
                oDomain = New DirectoryEntry("WinNT://" & mstrHostName)
            End If
            objUserChildren = oDomain.Children
            ' The filter has to be added before the children are enumerated. For Each then yields
            ' only user objects and skips groups, services and other children of the computer
            ' entry.
            objUserChildren.SchemaFilter.Add("user")
            objProcessingDlg.SetReportDescription("Collecting users " & mstrTabName & " Information of " & mstrHostName)
            If Not objUserChildren Is Nothing Then
                If BackEndDatabase = 0 Then
                    strUserSql = "Select * from [tblUserMain] where 1=2"
                    blnUserDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strUserSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUserMain] where 1=2"
                    blnUserDB = OpenDBConnectionEx(conDB, mstrReportDBName)
                End If
                If blnUserDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateTable = OpenRecordSet(rsDB, strUserSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateTable = OpenRecordsetEx(conDB, rsDB, strUserSql)
                    End If
                    If blnCreateTable Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each currentUser In objUserChildren
                            ' UserFlags is a bit mask. The checks below map bit 64 to Password
                            ' Editable, bit &H10 to Account Locked and bit &H2 to Account
                            ' Disabled, so the flags are read once per child and then tested three
                            ' times.
                            intUserFlags = CInt(currentUser.Properties("UserFlags").Value)
                            If Not mblnReportCollectionCanceled Then
                                objProcessingDlg.SetReportItemDescription(String.Format("Processing user: {0}", currentUser.Name))
                                rsDB.AddNew()
                                rsDB("Host Name") = "\\" & mstrHostName
                                rsDB("User Name") = currentUser.Properties("Name").Value
                                rsDB("Full Name") = currentUser.Properties("FullName").Value
                                rsDB("Description") = currentUser.Properties("Description").Value
                                ' ObjectSid comes back as the binary SID. SecurityIdentifier
                                ' parses it from offset 0, and Value gives the S-1-... text stored
                                ' in the SID column.
                                Dim objSID() As Byte = CType(currentUser.Properties("ObjectSid").Value, Byte())
                                Dim ObjIdent As Security.Principal.SecurityIdentifier = Nothing
                                ObjIdent = New SecurityIdentifier(objSID, 0)
                                rsDB("SID") = ObjIdent.Value
                                rsDB("Home Path") = currentUser.Properties("HomeDirectory").Value
                                rsDB("User Profile Path") = currentUser.Properties("Profile").Value
                                rsDB("Logon Script") = currentUser.Properties("LoginScript").Value

                                If IsNothing(currentUser.Properties("AccountExpirationDate").Value) Then
                                    rsDB("Account Expiry") = "Never expires"
                                Else
                                    rsDB("Account Expiry") = Convert.ToString(currentUser.Properties("AccountExpirationDate").Value)
                                End If
                                rsDB("Bad Password Count") = currentUser.Properties("BadPasswordAttempts").Value

                                If (intUserFlags And 64) = 64 Then
                                    rsDB("Password Editable") = "No"
                                Else
                                    rsDB("Password Editable") = "Yes"
                                End If
                                ' PasswordAge holds the seconds since the last password change.
                                ' For example, 90061 seconds becomes 1 Day(s), 1 Hr(s), 1 Min(s),
                                ' 1 Sec(s).
                                Dim timeDiff As TimeSpan = TimeSpan.FromSeconds(CDbl(currentUser.Properties("PasswordAge").Value))
                                strUserTimeDifference = String.Format("{0:d} Day(s), {1:d} Hr(s), {2:d} Min(s), {3:d} Sec(s)", timeDiff.Days, timeDiff.Hours, timeDiff.Minutes, timeDiff.Seconds)
                                rsDB("Password Age") = strUserTimeDifference


                                If (intUserFlags And &H10) <> 0 Then
                                    rsDB("Account Locked") = "Yes"
                                Else
                                    rsDB("Account Locked") = "No"
                                End If
                                If (intUserFlags And &H2) <> 0 Then
                                    rsDB("Account Disabled") = "Yes"
                                Else
                                    rsDB("Account Disabled") = "No"
                                End If
                                Dim loginwork As Object = Nothing
                                ' The workstation list is stored exactly as returned. Only a
                                ' missing value is replaced by Any Workstation.
                                loginwork = currentUser.Properties("LoginWorkstations").Value
                                If IsNothing(loginwork) Then
                                    rsDB("Logon Machines") = "Any Workstation"
                                Else
                                    rsDB("Logon Machines") = loginwork
                                End If
                                rsDB("Last Logon") = currentUser.Properties("LastLogin").Value
                                rsDB.UpDate()
                            End If
                        Next

                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsDB, True)
                    Else
                        CloseRecordsetEx(rsDB)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ' Reached for any exception inside the loop as well as for a failed bind. The report
            ' row always names the failure Connection failed and carries the exception message.
            Call ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, "Connection failed", Err.Number, ex.Message, cstrAppname, "GetUserGeneralDetailsDir", "Users", Me.TimeStamp)
            Exit Sub
        Finally
            If Not rsDB Is Nothing Then
                rsDB = Nothing
            End If
            If Not conDB Is Nothing Then
                conDB = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Adds one row to the caller's open group recordset for each local group that the WinNT user
    ''' entry belongs to, filling host, group name, group description and the user's name. The ADSI
    ''' Groups method returns native group objects, and each is wrapped in a DirectoryEntry to read
    ''' its name and description. A user in no group still gets one row with only host and display
    ''' name, so every user appears in the group table. Errors are logged and end only this user's
    ''' rows; the recordset stays open for the caller.
    ''' </summary>
    Public Sub GetLocalUserGroupsDir(ByRef userGroupRecdSet As Object, ByRef userEntry As DirectoryEntry)
        Dim currentGroupDetails As Object = Nothing
        Dim objGroup As DirectoryEntry = Nothing
        Dim ismember As Boolean = False
        Dim strUserGroupQuery As String = String.Empty
        Dim rsUserGroupDB As Object = Nothing
        Dim blnCreateGroupTable As Boolean = False
        Dim blnGroupDB As Boolean = False
        Dim usrgrp As Object = Nothing
        Dim obElement As Object = Nothing
        Try
            usrgrp = userEntry.Invoke("Groups", Nothing)
            For Each obElement In usrgrp
                ismember = True
                ' Wrapping the native ADSI object in a DirectoryEntry gives access to Name and to
                ' the Properties collection used for the description.
                objGroup = New DirectoryEntry(obElement)
                objProcessingDlg.SetReportItemDescription("Currently processing group:" & Space(1) & objGroup.Name)
                userGroupRecdSet.AddNew()
                userGroupRecdSet("Host Name") = "\\" & mstrHostName
                userGroupRecdSet("Member of") = objGroup.Name
                userGroupRecdSet("Membership Group Description") = objGroup.Properties("Description").Value
                userGroupRecdSet("Display Name") = userEntry.Name
                userGroupRecdSet.UpDate()
                objGroup = Nothing
            Next

            If Not ismember Then
                userGroupRecdSet.AddNew()
                userGroupRecdSet("Host Name") = "\\" & mstrHostName
                userGroupRecdSet("Display Name") = userEntry.Name
                userGroupRecdSet.UpDate()
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetLocalUserGroupsDir")
        Finally
            usrgrp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads one account through NetUserGetInfo at information level 3 and writes it as a
    ''' tblUserMain row, opening and closing its own connection and recordset. The native buffer is
    ''' copied into USER_INFO_3 and freed before any database work starts. A nonzero API result
    ''' writes no row. Times are converted with ConvertTime as seconds since the 1970 origin, and
    ''' the password age with GetTextualPasswordAge. Any other failure is logged.
    ''' </summary>
    Public Sub GetUserInfo(ByVal UserName As String)
        Dim blnUserGroupSQL As Boolean
        Dim strQuery As String = String.Empty
        Dim strUserGroupSql As String = String.Empty
        Dim blnUserGroupDB As Boolean = False
        Dim rsUserGroup As Object = Nothing
        Dim blnCreateTable As Boolean = False
        Dim conDB As Object = Nothing
        Dim apiErr As Integer = 0
        Dim buffPtr As IntPtr = IntPtr.Zero
        Dim objUserInfo3 As UserInfo.USER_INFO_3 = New UserInfo.USER_INFO_3()
        Dim strUserTimeDifference As String = String.Empty
        Dim strMachine As String = String.Empty
        Dim strAccountExpires As DateTime
        Dim objLastlogon As DateTime
        Dim objLastlogoff As DateTime
        Try
            apiErr = UserInfo.NetUserGetInfo("\\" & mstrHostName, UserName, 3, buffPtr)
            ''If call is successful...
            If apiErr = 0 Then ''NERR_Success
                ' PtrToStructure copies every field, including the strings, into managed memory.
                ' That copy is why the native buffer can be released right after.
                objUserInfo3 = CType(Marshal.PtrToStructure(buffPtr, GetType(UserInfo.USER_INFO_3)), UserInfo.USER_INFO_3)
            End If
            ' With no buffer returned there is nothing to free or write, so the method ends before
            ' touching the database.
            If buffPtr = IntPtr.Zero Then
                Exit Sub
            End If
            UserInfo.NetApiBufferFree(buffPtr)
            If apiErr = 0 Then
                If BackEndDatabase = 0 Then
                    strQuery = "Select * from [tblUserMain] where 1=2"
                    blnUserGroupDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strQuery = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUserMain] where 1=2"
                    blnUserGroupDB = OpenDBConnectionEx(conDB, mstrReportDBName)
                End If
                If blnUserGroupDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateTable = OpenRecordSet(rsUserGroup, strQuery, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateTable = OpenRecordsetEx(conDB, rsUserGroup, strQuery)
                    End If
                    If blnCreateTable Then
                        rsUserGroup.AddNew()
                        rsUserGroup("Host Name") = "\\" & mstrHostName
                        rsUserGroup("User Name") = objUserInfo3.usri3_name
                        rsUserGroup("Full Name") = objUserInfo3.usri3_full_name
                        If objUserInfo3.usri3_comment <> String.Empty Then
                            rsUserGroup("Description") = objUserInfo3.usri3_comment
                        End If
                        ' A privilege level other than 0, 1 or 2 leaves User Type unset in the
                        ' row.
                        Select Case objUserInfo3.usri3_priv
                            Case 0 'USER_PRIV_GUEST
                                rsUserGroup("User Type") = "Guest"
                            Case 2 'USER_PRIV_ADMIN
                                rsUserGroup("User Type") = "Admin"
                            Case 1 'USER_PRIV_USER
                                rsUserGroup("User Type") = "Normal"
                        End Select
                        rsUserGroup("Home Path") = objUserInfo3.usri3_home_dir
                        rsUserGroup("Logon Script") = objUserInfo3.usri3_script_path
                        rsUserGroup("User Profile Path") = objUserInfo3.usri3_profile
                        ' An expiry other than -1 is a count of seconds since the 1970 origin and
                        ' is converted. A conversion failure is logged and leaves only Account
                        ' Expiry empty; the rest of the row is still written.
                        If objUserInfo3.usri3_acct_expires <> TIMEQ_FOREVER Then
                            Try
                                strAccountExpires = ConvertTime(objUserInfo3.usri3_acct_expires)
                                rsUserGroup("Account Expiry") = strAccountExpires.ToString
                            Catch ex As Exception
                                WriteToLog(Err.Number, Err.Description, cstrAppname, "GetUserInfo")
                            End Try
                        Else
                            rsUserGroup("Account Expiry") = "Never expires"
                        End If
                        ' Bit 64 of the flags is reported as Password Editable No. Locked and
                        ' disabled states use the named UserAcctFlags values.
                        If (objUserInfo3.usri3_flags And 64UI) <> 0 Then
                            rsUserGroup("Password Editable") = "No"
                        Else
                            rsUserGroup("Password Editable") = "Yes"
                        End If
                        Dim strTimeDifference As String = String.Empty
                        GetTextualPasswordAge(objUserInfo3.usri3_password_age, strTimeDifference)
                        rsUserGroup("Password Age") = strTimeDifference
                        rsUserGroup("Bad Password Count") = objUserInfo3.usri3_bad_pw_count.ToString
                        rsUserGroup("Number of Logons") = objUserInfo3.usri3_num_logons.ToString
                        ' A max_storage whose text is -1 is reported as Not Specified. Any other
                        ' value is written as its number.
                        If objUserInfo3.usri3_max_storage.ToString = "-1" Then
                            rsUserGroup("Max Space") = "Not Specified"
                        Else
                            rsUserGroup("Max Space") = objUserInfo3.usri3_max_storage.ToString
                        End If
                        If (objUserInfo3.usri3_flags And UserInfo.UserAcctFlags.AcctLocked) Then
                            rsUserGroup("Account Locked") = "Yes"
                        Else
                            rsUserGroup("Account Locked") = "No"
                        End If
                        If (objUserInfo3.usri3_flags And UserInfo.UserAcctFlags.AcctDisabled) Then
                            rsUserGroup("Account Disabled") = "Yes"
                        Else
                            rsUserGroup("Account Disabled") = "No"
                        End If
                        If objUserInfo3.usri3_workstations = String.Empty Then
                            rsUserGroup("Logon Machines") = "Any Workstation"
                        Else
                            rsUserGroup("Logon Machines") = objUserInfo3.usri3_workstations
                        End If
                        ' A last logon or logoff of zero means no time was recorded, so the column
                        ' is left unset instead of showing the 1970 origin.
                        If objUserInfo3.usri3_last_logon <> 0 Then
                            objLastlogon = ConvertTime(objUserInfo3.usri3_last_logon)
                            rsUserGroup("Last Logon") = objLastlogon.ToString
                        End If
                        If objUserInfo3.usri3_last_logoff <> 0 Then
                            objLastlogoff = ConvertTime(objUserInfo3.usri3_last_logoff)
                            rsUserGroup("Last Logoff") = objLastlogoff.ToString
                        End If
                        ' A logon server of \\* is written as Any Server. Any other value,
                        ' including an empty one, is stored as returned.
                        If Not objUserInfo3.usri3_logon_server = "\\*" Then
                            rsUserGroup("Logon Server") = objUserInfo3.usri3_logon_server
                        Else
                            If objUserInfo3.usri3_logon_server.Length = 0 Then
                                rsUserGroup("Logon Server") = "PDC"
                            Else
                                rsUserGroup("Logon Server") = "Any Server"
                            End If
                        End If
                        ' Logon hours are stored as the raw field value, without being decoded
                        ' into days and hours.
                        rsUserGroup("Logon Hours") = objUserInfo3.usri3_logon_hours
                        rsUserGroup.UpDate()
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsUserGroup, True)
                    Else
                        CloseRecordsetEx(rsUserGroup)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetUserInfo")
        End Try
    End Sub
    ''' <summary>
    ''' Splits a count of seconds into days, hours, minutes and seconds using integer division and
    ''' remainder, and returns the text through PasswordAge. For example, 3725 gives 0 Day(s), 1
    ''' Hr(s), 2 Min(s), 5 Sec(s), and 0 gives all zeros. PasswordAge is cleared first, so it is
    ''' empty if formatting fails.
    ''' </summary>
    Public Sub GetTextualPasswordAge(ByVal PasswordAgeinSeconds As UInteger, ByRef PasswordAge As String)
        Dim lngDays As UInteger = 0
        Dim lngHours As UInteger = 0
        Dim lngMinutes As UInteger = 0
        Dim lngSeconds As UInteger = 0
        Try
            PasswordAge = String.Empty
            lngDays = PasswordAgeinSeconds \ (24 * 60 * 60)
            PasswordAgeinSeconds = PasswordAgeinSeconds Mod (24 * 60 * 60)
            lngHours = PasswordAgeinSeconds \ (60 * 60)
            PasswordAgeinSeconds = PasswordAgeinSeconds Mod (60 * 60)
            lngMinutes = PasswordAgeinSeconds \ 60
            PasswordAgeinSeconds = PasswordAgeinSeconds Mod 60
            lngSeconds = PasswordAgeinSeconds
            PasswordAge = String.Format("{0:d} Day(s), {1:d} Hr(s), {2:d} Min(s), {3:d} Sec(s)", lngDays, lngHours, lngMinutes, lngSeconds)
        Catch e As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetTextualPasswordAge")
        End Try
    End Sub
    ''' <summary>
    ''' Parses Timeobject exactly against FormatType using the invariant culture and returns the
    ''' short date string in the current culture. If parsing fails, the error is logged and
    ''' ResultDate keeps whatever value the caller passed in.
    ''' </summary>
    Public Sub FormatTime(ByVal Timeobject As String, ByVal FormatType As String, ByRef ResultDate As String)
        Dim culture As CultureInfo = CultureInfo.InvariantCulture
        Dim strDateString As String = Timeobject
        Dim format As String = FormatType
        Try
            Dim dt As DateTime = DateTime.ParseExact(strDateString, format, culture)
            ResultDate = dt.ToShortDateString
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "FormatTime")
        End Try
    End Sub
    ''' <summary>
    ''' Writes one tblUserMain row per domain user found through an AccountManagement domain context
    ''' on mstrHostName, using the given credentials when both are non-empty. Fields that
    ''' AccountManagement exposes are set directly. Logon count, profile path and last logon come
    ''' from GetAdditionalUserInfo before each row is saved. On an exception, the failure is
    ''' recorded in the report with SetErrorInfo and the database objects are closed; the context
    ''' and searcher objects are disposed in Finally.
    ''' </summary>
    Public Sub GetUserDetailsFromDC(ByVal UserName As String, ByVal Password As String)
        Dim flag As Boolean = False
        Dim strUserSql As String = String.Empty
        Dim strQuery As String = String.Empty
        Dim strUserTimeDifference As String = String.Empty
        Dim objUserRs As Object = Nothing
        Dim rsDB As Object = Nothing
        Dim blnUserSQL As Boolean = False
        Dim blnCreateTable As Boolean = False
        Dim blnUserDB As Boolean = False
        Dim conDB As Object = Nothing
        Dim spf As Integer
        Dim userEntry As System.DirectoryServices.AccountManagement.UserPrincipal = Nothing
        Dim pc As PrincipalContext = Nothing
        Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim srch As PrincipalSearcher = Nothing
        objProcessingDlg.SetTitle("Collecting data...")
        Try
            If Not String.IsNullOrEmpty(UserName) AndAlso Not String.IsNullOrEmpty(Password) Then
                pc = New PrincipalContext(ContextType.Domain, mstrHostName, UserName, Password)
            Else
                pc = New PrincipalContext(ContextType.Domain, mstrHostName)
            End If
            userEntry = New UserPrincipal(pc)
            srch = New PrincipalSearcher(userEntry)
            ''FindAll searches the entire hierarchy starting at the context provided in pc.
            results = srch.FindAll()
            objProcessingDlg.SetReportDescription("Collecting users " & mstrTabName & " Information of " & mstrHostName)
            If Not results Is Nothing Then
                If BackEndDatabase = 0 Then
                    strUserSql = "Select * from [tblUserMain] where 1=2"
                    blnUserDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strUserSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUserMain] where 1=2"
                    blnUserDB = OpenDBConnectionEx(conDB, mstrReportDBName)
                End If
                If blnUserDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateTable = OpenRecordSet(rsDB, strUserSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateTable = OpenRecordsetEx(conDB, rsDB, strUserSql)
                    End If
                    If blnCreateTable Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each userEntry In results
                            If Not mblnReportCollectionCanceled Then
                                objProcessingDlg.SetReportItemDescription(String.Format("Processing user: {0}", userEntry.Name))
                                rsDB.AddNew()
                                rsDB("Host Name") = "\\" & mstrHostName
                                ' In this domain collector, the User Name column takes the
                                ' principal's Name, whereas the machine collector uses
                                ' SamAccountName.
                                rsDB("User Name") = userEntry.Name
                                rsDB("Full Name") = userEntry.DisplayName
                                rsDB("Description") = userEntry.Description
                                rsDB("User Type") = userEntry.StructuralObjectClass
                                rsDB("SID") = userEntry.Sid.ToString()
                                rsDB("E-mail") = userEntry.EmailAddress
                                rsDB("Distinguished Name") = userEntry.DistinguishedName
                                If userEntry.HomeDirectory IsNot Nothing Then
                                    rsDB("Home Path") = userEntry.HomeDirectory
                                Else
                                    rsDB("Home Path") = String.Empty
                                End If
                                If userEntry.ScriptPath IsNot Nothing Then
                                    rsDB("Logon Script") = userEntry.ScriptPath
                                Else
                                    rsDB("Logon Script") = String.Empty
                                End If

                                ''AccountExpirationDate
                                If IsNothing(userEntry.AccountExpirationDate) Then
                                    rsDB("Account Expiry") = "Never expires"
                                Else
                                    rsDB("Account Expiry") = Convert.ToString(userEntry.AccountExpirationDate.Value.ToLocalTime)
                                End If
                                rsDB("Bad Password Count") = userEntry.BadLogonCount

                                If userEntry.UserCannotChangePassword Then
                                    rsDB("Password Editable") = "No"
                                Else
                                    rsDB("Password Editable") = "Yes"
                                End If
                                If IsNothing(userEntry.LastPasswordSet) Then
                                    rsDB("Password Age") = String.Empty
                                Else
                                    Dim timeDifference As System.TimeSpan = System.DateTime.Now - userEntry.LastPasswordSet.Value.ToLocalTime
                                    strUserTimeDifference = String.Format("{0:d} Day(s), {1:d} Hr(s), {2:d} Min(s), {3:d} Sec(s)", timeDifference.Days, timeDifference.Hours, timeDifference.Minutes, timeDifference.Seconds)
                                    rsDB("Password Age") = strUserTimeDifference
                                    timeDifference = Nothing
                                    strUserTimeDifference = String.Empty
                                End If
                                If userEntry.IsAccountLockedOut = True Then
                                    rsDB("Account Locked") = "Yes"
                                Else
                                    rsDB("Account Locked") = "No"
                                End If
                                If userEntry.Enabled.HasValue AndAlso (Not userEntry.Enabled.GetValueOrDefault(False)) Then
                                    rsDB("Account Disabled") = "Yes"
                                Else
                                    rsDB("Account Disabled") = "No"
                                End If
                                If userEntry.PermittedWorkstations.Count = 0 Then
                                    rsDB("Logon Machines") = "Any Workstation"
                                Else
                                    Dim strLogonWork As String = String.Empty
                                    For spf = 0 To userEntry.PermittedWorkstations.Count - 1
                                        strLogonWork = userEntry.PermittedWorkstations(spf) & "," & strLogonWork
                                    Next
                                    rsDB("Logon Machines") = strLogonWork
                                End If
                                ' Must run between AddNew and UpDate, because it writes Number of
                                ' Logons, User Profile Path and Last Logon into the pending row.
                                Call GetAdditionalUserInfo(rsDB, userEntry)
                                rsDB.UpDate()
                            End If
                        Next
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsDB, True)
                    Else
                        CloseRecordsetEx(rsDB)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If
        Catch ex As Exception
            ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, ex.Message, cstrAppname, "GetUserDetailsFromDC", "Users", Me.TimeStamp)
            CloseReportObjects(rsDB, conDB)
        Finally
            If Not rsDB Is Nothing Then
                rsDB = Nothing
            End If
            If Not conDB Is Nothing Then
                conDB = Nothing
            End If
            If results IsNot Nothing Then results.Dispose()
            If srch IsNot Nothing Then srch.Dispose()
            If pc IsNot Nothing Then pc.Dispose()
            pc = Nothing
            srch = Nothing
            results = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Fills Number of Logons, User Profile Path and Last Logon in the row being added, reading
    ''' them from the LDAP DirectoryEntry behind the principal. When mintCntr shows more than one
    ''' domain controller, the last logon comes from GetUpdatedLastLogonValue across DomainDcNames,
    ''' because lastLogon is recorded separately on each controller. Otherwise, the bound entry's
    ''' lastLogon is converted with ConvertComObjectToDate. Errors are logged, leave the remaining
    ''' columns unset, and do not stop the caller from saving the row.
    ''' </summary>
    Public Sub GetAdditionalUserInfo(ByRef objRs As Object, ByRef currentUser As UserPrincipal)
        Dim objUpdatedLastLogon As Object
        Dim lastLogonAsDate As DateTime
        Dim strUserProfile As String = String.Empty
        Dim usrDirObject As DirectoryEntry = Nothing
        Try
            usrDirObject = CType(currentUser.GetUnderlyingObject(), DirectoryEntry)
            objRs("Number of Logons") = usrDirObject.Properties("logonCount").Value

            strUserProfile = usrDirObject.Properties("profilePath").Value
            ' A profilePath with no value arrives as Nothing and is written as an empty string, so
            ' the column is never left without a value.
            If IsNothing(strUserProfile) Then
                objRs("User Profile Path") = String.Empty
            Else
                objRs("User Profile Path") = strUserProfile
            End If
            If mintCntr > 1 Then
                lastLogonAsDate = GetUpdatedLastLogonValue(DomainDcNames, currentUser, mstrUserName, mstrPassword)
            Else
                objUpdatedLastLogon = usrDirObject.Properties("lastLogon").Value
                lastLogonAsDate = ConvertComObjectToDate(objUpdatedLastLogon)
            End If

            ' A lastLogon of zero converts to the FILETIME origin in year 1601. That year is
            ' written as an empty column instead of a date.
            If lastLogonAsDate.Year = 1601 Then
                objRs("Last Logon") = String.Empty
            Else
                objRs("Last Logon") = Convert.ToString(lastLogonAsDate)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetAdditionalUserInfo")
        Finally
            usrDirObject = Nothing
            objUpdatedLastLogon = Nothing
            lastLogonAsDate = Nothing
            strUserProfile = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds the value as seconds to midnight at the 1970 origin, which is built without a time zone
    ''' kind, so no local-time adjustment is applied. For example, 86400 gives midnight one day
    ''' after the origin, and 0 gives the origin itself.
    ''' </summary>
    Public Function ConvertTime(ByVal timeAsInteger As Long) As DateTime
        Dim datetimeToFromFileTime As Double = Convert.ToDouble(timeAsInteger)
        Dim datetimeOrigin As New System.DateTime(1970, 1, 1)
        Dim datetimeAdjusted As DateTime = datetimeOrigin + System.TimeSpan.FromSeconds(datetimeToFromFileTime)
        ConvertTime = datetimeAdjusted
    End Function

    ''' <summary>
    ''' Writes only the host and SamAccountName of each user on the machine into tblUsers, through
    ''' an AccountManagement machine context, advancing the progress bar per user. Credential
    ''' selection and disposal match GetUserGeneralDetails. Errors are logged under the name
    ''' GetobjectDetailsFromDC, and CloseReportObjects closes the database objects.
    ''' </summary>
    Public Sub GetLocalUsers()
        Dim flag As Boolean = False
        Dim strUserSql As String = String.Empty
        Dim strQuery As String = String.Empty
        Dim intCounter As Long
        Dim count As Long
        Dim objUserRs As Object = Nothing
        Dim rsDB As Object = Nothing
        Dim blnUserSQL As Boolean = False
        Dim blnCreateTable As Boolean = False
        Dim blnUserDB As Boolean = False
        Dim conDB As Object = Nothing
        Dim userEntry As System.DirectoryServices.AccountManagement.UserPrincipal = Nothing
        Dim pc As PrincipalContext = Nothing
        Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim srch As PrincipalSearcher = Nothing
        Try
            If GetBindingOptions(mstrDomainName, False, Nothing) Then
                GetUserNamePasswordForDomain(mstrDomainName, mstrUserName, mstrPassword)
            End If
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                pc = New PrincipalContext(ContextType.Machine, mstrHostName, mstrUserName, mstrPassword)
            Else
                pc = New PrincipalContext(ContextType.Machine, mstrHostName)
            End If
            userEntry = New UserPrincipal(pc)
            srch = New PrincipalSearcher(userEntry)
            ''FindAll searches the entire hierarchy starting at the context provided in pc.
            results = srch.FindAll()
            count = results.LongCount()
            objProcessingDlg.SetMaxProgressBarValue(count)
            If results IsNot Nothing Then
                If BackEndDatabase = 0 Then
                    strUserSql = "Select * from [tblUsers] where 1=2"
                    blnUserDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strUserSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUsers] where 1=2"
                    blnUserDB = OpenDBConnectionEx(conDB, mstrReportDBName)
                End If

                If blnUserDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateTable = OpenRecordSet(rsDB, strUserSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateTable = OpenRecordsetEx(conDB, rsDB, strUserSql)
                    End If
                    If blnCreateTable Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each userEntry In results
                            If Not mblnReportCollectionCanceled Then
                                rsDB.AddNew()
                                rsDB("Server Name") = "\\" & mstrHostName
                                rsDB("User Name") = userEntry.SamAccountName
                                intCounter = intCounter + 1
                                objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information of " & userEntry.Name)
                                objProcessingDlg.SetProgress(intCounter, count)
                                rsDB.UpDate()
                            End If
                        Next
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsDB, True)
                    Else
                        CloseRecordsetEx(rsDB)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetobjectDetailsFromDC")
            CloseReportObjects(rsDB, conDB)

        Finally
            If results IsNot Nothing Then results.Dispose()
            If srch IsNot Nothing Then srch.Dispose()
            If pc IsNot Nothing Then pc.Dispose()
            pc = Nothing
            srch = Nothing
            results = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes each local user of the host into tblUsers through the WinNT provider. Right after
    ''' each user row, it calls GetLocalUserGroupsDir to write that user's groups into
    ''' tblUserGroups, using a second recordset on the same connection. Both recordsets must open
    ''' before any row is written, and both are closed before the connection. Any exception is
    ''' recorded in the report through SetErrorInfo.
    ''' </summary>
    Public Sub GetLocalUsersDir()
        objProcessingDlg.ShowProgressBar(False)
        Dim oDomain As DirectoryEntry = Nothing
        Dim blnLocalGroupSQL As Boolean
        Dim strQuery As String
        Dim strUserSql As String
        Dim strInsertQuery As String
        Dim strGroupSQL As String
        Dim strInsertGroupSQL As String
        Dim rsDB As Object = Nothing
        Dim rsGroupDB As Object = Nothing
        Dim blnCreateTable As Boolean = False
        Dim blnCreateGroupTable As Boolean = False
        Dim conDB As Object = Nothing
        Dim objUserChildren As DirectoryEntries = Nothing
        Dim blnUserDB As Boolean = False
        Dim currentUser As DirectoryEntry
        strQuery = String.Empty
        strUserSql = String.Empty
        strInsertQuery = String.Empty
        strGroupSQL = String.Empty
        strInsertGroupSQL = String.Empty
        rsDB = Nothing
        rsGroupDB = Nothing
        blnCreateTable = False
        blnCreateGroupTable = False
        conDB = Nothing
        blnUserDB = False
        Try
            objProcessingDlg.SetTitle("Collecting data...")
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                oDomain = New DirectoryEntry("WinNT://" & mstrHostName, mstrUserName, mstrPassword)

            Else
                oDomain = New DirectoryEntry("WinNT://" & mstrHostName)
            End If
            objUserChildren = oDomain.Children
            objUserChildren.SchemaFilter.Add("user")
            objProcessingDlg.SetReportDescription("Collecting users " & mstrTabName & " Information of " & mstrHostName)
            If Not objUserChildren Is Nothing Then
                If BackEndDatabase = 0 Then
                    strUserSql = "Select * from [tblUsers] where 1=2"
                    strGroupSQL = "SELECT * FROM [tblUserGroups] WHERE 1=2"
                    blnUserDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strUserSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUsers] where 1=2"
                    strGroupSQL = "SELECT * FROM [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUserGroups] WHERE 1=2"
                    blnUserDB = OpenDBConnectionEx(conDB, mstrReportDBName)
                End If
                If blnUserDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateTable = OpenRecordSet(rsDB, strUserSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                        blnCreateGroupTable = OpenRecordSet(rsGroupDB, strGroupSQL, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateTable = OpenRecordsetEx(conDB, rsDB, strUserSql)
                        blnCreateGroupTable = OpenRecordsetEx(conDB, rsGroupDB, strGroupSQL)
                    End If
                    If blnCreateTable And blnCreateGroupTable Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each currentUser In objUserChildren
                            If Not mblnReportCollectionCanceled Then
                                ' The progress text puts the tab and host on one line and the
                                ' current user on the next, using vbNewLine.
                                objProcessingDlg.SetReportDescription(String.Format("Collecting users {0} Information of {1} {2}Processing user: {3}", mstrTabName, mstrHostName, vbNewLine, currentUser.Name))
                                rsDB.AddNew()
                                rsDB("Server Name") = "\\" & mstrHostName
                                ' currentUser.Name is the WinNT account name. It is written here
                                ' and again as Display Name in that user's group rows, which links
                                ' the two tables.
                                rsDB("User Name") = currentUser.Name
                                rsDB.UpDate()
                                GetLocalUserGroupsDir(rsGroupDB, currentUser)
                            End If
                        Next
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsDB, True)
                    Else
                        CloseRecordsetEx(rsDB)
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsGroupDB, True)
                    Else
                        CloseRecordsetEx(rsGroupDB)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If
        Catch ex As Exception
            ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, ex.Message, cstrAppname, "GetLocalUsersDir", "Users", Me.TimeStamp)
        Finally
            If Not rsDB Is Nothing Then
                rsDB = Nothing
            End If
            If Not rsGroupDB Is Nothing Then
                rsGroupDB = Nothing
            End If

            If Not conDB Is Nothing Then
                conDB = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes each group on the machine into tblAllGroups and, through GetLocalGroupMembers, its
    ''' members into tblGroups, using an AccountManagement machine context. The progress bar is
    ''' first sized to the group count; GetLocalGroupMembers then resizes it for each group's
    ''' members. The group loop runs once the group recordset opens. Exceptions are logged.
    ''' </summary>
    Public Sub GetLocalGroups()
        Dim blnLocalGroupSQL As Boolean
        Dim strQuery As String = String.Empty
        Dim strUserSql As String = String.Empty
        Dim strInsertQuery As String = String.Empty
        Dim strGroupSql As String = String.Empty
        Dim strInsertGroupSql As String = String.Empty
        Dim rsDB As Object = Nothing
        Dim rsGroupDB As Object = Nothing
        Dim blnCreateGroupTable As Boolean = False
        Dim blnCreateMemberTable As Boolean = False
        Dim blnGroupDB As Boolean = False
        Dim conDB As Object = Nothing
        Dim pc As PrincipalContext = Nothing
        Dim userEntry As UserPrincipal = Nothing
        Dim grpEntry As GroupPrincipal = Nothing
        Dim srch As PrincipalSearcher = Nothing
        Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim count As Long
        Dim mintCtr As Long
        Dim strMachine As String = String.Empty
        Dim blngroupflg As Boolean = False
        Dim strDomain As String = String.Empty

        Try
            If GetBindingOptions(mstrDomainName, False, Nothing) Then
                GetUserNamePasswordForDomain(mstrDomainName, mstrUserName, mstrPassword)
            End If
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                pc = New PrincipalContext(ContextType.Machine, mstrHostName, mstrUserName, mstrPassword)
            Else
                pc = New PrincipalContext(ContextType.Machine, mstrHostName)
            End If
            grpEntry = New GroupPrincipal(pc)
            srch = New PrincipalSearcher(grpEntry)
            results = srch.FindAll()
            count = results.LongCount()
            objProcessingDlg.SetMaxProgressBarValue(count)
            If results IsNot Nothing Then
                If BackEndDatabase = 0 Then
                    strGroupSql = "Select * from [tblAllGroups] where 1=2"
                    strInsertGroupSql = "SELECT * FROM [tblGroups] WHERE 1=2"
                    blnGroupDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strGroupSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblAllGroups] where 1=2"
                    strInsertGroupSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblGroups] where 1=2"
                    blnGroupDB = OpenDBConnectionEx(conDB, mstrReportDBName)
                End If
                If blnGroupDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateGroupTable = OpenRecordSet(rsDB, strGroupSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                        blnCreateMemberTable = OpenRecordSet(rsGroupDB, strInsertGroupSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateGroupTable = OpenRecordsetEx(conDB, rsDB, strGroupSql)
                        blnCreateMemberTable = OpenRecordsetEx(conDB, rsGroupDB, strInsertGroupSql)
                    End If
                    If blnCreateGroupTable Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each grpEntry In results
                            If Not mblnReportCollectionCanceled Then
                                rsDB.AddNew()
                                rsDB("Server Name") = "\\" & mstrHostName
                                rsDB("Group Name") = grpEntry.Name
                                rsDB("Description") = grpEntry.Description
                                mintCtr = mintCtr + 1
                                objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information of " & grpEntry.Name)
                                objProcessingDlg.SetProgress(mintCtr, count)
                                rsDB.UpDate()
                                ' Called after the group row is saved, so each group's row is
                                ' written before its member rows.
                                GetLocalGroupMembers(rsGroupDB, grpEntry)
                            End If
                        Next
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsDB, True)
                    Else
                        CloseRecordsetEx(rsDB)
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsGroupDB, True)
                    Else
                        CloseRecordsetEx(rsGroupDB)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetLocalGroups")
        End Try
    End Sub
    ''' <summary>
    ''' Writes each WinNT group of the host into tblAllGroups and its members into tblGroups through
    ''' GetLocalGroupMembersDir. When credentials are set, EstablishSession first opens a session to
    ''' the host; the WinNT binding that follows is made without explicit credentials. RemoveSession
    ''' ends the session using the Size value that EstablishSession filled in. Any exception is
    ''' recorded through SetErrorInfo.
    ''' </summary>
    Public Sub GetLocalGroupsDir()
        Dim objDirEntry As DirectoryEntry = Nothing
        Dim blnCreateTable As Boolean
        Dim objDirChild As DirectoryEntries = Nothing
        Dim strGroupSql As String = String.Empty
        Dim blnGroupDB As Boolean = False
        Dim rsDB As Object = Nothing
        Dim rsGroupDB As Object = Nothing
        Dim strInsertGroupSql As String = String.Empty
        Dim conDB As Object = Nothing
        Dim blnCreateMemberTable As Boolean
        Dim Size As Integer
        Dim strMachine As String = String.Empty
        Dim currentGroup As DirectoryEntry = Nothing
        Try

            objProcessingDlg.SetTitle("Collecting data...")
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                Call EstablishSession(mstrHostName, mstrUserName, mstrPassword, Size, 0)

            End If
            objDirEntry = New DirectoryEntry("WinNT://" & mstrHostName)
            objDirChild = objDirEntry.Children
            ' With the Group schema filter, only group children of the computer entry are
            ' enumerated.
            objDirChild.SchemaFilter.Add("Group")
            objProcessingDlg.SetReportDescription(String.Format("Collecting {0} Information of {1}", mstrTabName, mstrHostName))
            If BackEndDatabase = 0 Then
                strGroupSql = "Select * from [tblAllGroups] where 1=2"
                strInsertGroupSql = "SELECT * FROM [tblGroups] WHERE 1=2"
                blnGroupDB = OpenConnection(conDB, mstrReportDBName)
            Else
                strGroupSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblAllGroups] where 1=2"
                strInsertGroupSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblGroups] where 1=2"
                blnGroupDB = OpenDBConnectionEx(conDB, mstrReportDBName)
            End If
            If blnGroupDB Then
                If BackEndDatabase = 0 Then
                    blnCreateTable = OpenRecordSet(rsDB, strGroupSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    blnCreateMemberTable = OpenRecordSet(rsGroupDB, strInsertGroupSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                Else
                    blnCreateTable = OpenRecordsetEx(conDB, rsDB, strGroupSql)
                    blnCreateMemberTable = OpenRecordsetEx(conDB, rsGroupDB, strInsertGroupSql)
                End If
                If blnCreateTable Then
                    objProcessingDlg.EnableCancelButton(True)
                    For Each currentGroup In objDirChild
                        If Not mblnReportCollectionCanceled Then
                            rsDB.AddNew()
                            rsDB("Server Name") = "\\" & mstrHostName
                            rsDB("Group Name") = currentGroup.Name
                            rsDB("Description") = currentGroup.Properties("Description").Value
                            objProcessingDlg.SetReportDescription(String.Format("Collecting {0} Information of {1} {2} Processing group: {3}", mstrTabName, mstrHostName, vbNewLine, currentGroup.Name))
                            rsDB.UpDate()
                            ' Receives the member recordset opened earlier on the same connection,
                            ' so member rows for this group go to tblGroups right after its
                            ' tblAllGroups row.
                            GetLocalGroupMembersDir(rsGroupDB, currentGroup)
                        End If
                    Next
                End If
                SELLETOCommon.Utilities.RemoveSession(mstrHostName, Size)
                If BackEndDatabase = 0 Then
                    CloseRecordset(rsGroupDB, True)
                Else
                    CloseRecordsetEx(rsGroupDB)
                End If
                If BackEndDatabase = 0 Then
                    CloseRecordset(rsDB, True)
                Else
                    CloseRecordsetEx(rsDB)
                End If
            End If
            If BackEndDatabase = 0 Then
                CloseConnection(conDB)
            Else
                CloseDBConnectionEx(conDB)
            End If
        Catch ex As Exception
            ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, ex.Message, cstrAppname, "GetLocalGroupsDir", "Users", Me.TimeStamp)
        Finally
            ' RemoveSession also runs in Finally, so the session is ended on the error path too.
            SELLETOCommon.Utilities.RemoveSession(mstrHostName, Size)

            If Not rsGroupDB Is Nothing Then
                rsGroupDB = Nothing
            End If
            If Not rsDB Is Nothing Then
                rsDB = Nothing
            End If
            If Not conDB Is Nothing Then
                conDB = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Adds one tblGroups row per direct member of the group principal, with Group Type Local and
    ''' the member's Name as both account and display name. The progress bar is resized to this
    ''' group's member count and advanced per member. Any exception is logged and ends only this
    ''' group's member rows.
    ''' </summary>
    Public Sub GetLocalGroupMembers(ByRef objRecdSet As Object, ByVal currentGroupPrin As GroupPrincipal)
        Dim currentgroupMembersPri As PrincipalCollection = Nothing
        Dim currentGroupMember As Principal
        Dim blngrouflg As Boolean
        Dim lngPrincipalMembers As UInteger = 0
        Dim cntr As Integer = 0
        Dim strUsrAcct As String = String.Empty
        Dim objMemberRs As Object = Nothing
        Dim isRecset As Boolean = False
        Dim blnIsMember As Boolean = False
        Try
            currentgroupMembersPri = currentGroupPrin.Members
            lngPrincipalMembers = currentgroupMembersPri.Count
            objProcessingDlg.SetMaxProgressBarValue(lngPrincipalMembers)
            For Each currentGroupMember In currentgroupMembersPri
                objRecdSet.AddNew()
                objRecdSet("Host Name") = "\\" & mstrHostName
                objRecdSet("Member of") = currentGroupPrin.Name
                objRecdSet("Group Type") = "Local"
                objRecdSet("Membership Group Description") = currentGroupPrin.Description
                objRecdSet("Account Name") = currentGroupMember.Name
                objRecdSet("Display Name") = currentGroupMember.Name
                objRecdSet.UpDate()
                cntr = cntr + 1
                objProcessingDlg.SetProgress(cntr, lngPrincipalMembers)
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetLocalGroupMembersMain1")
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Adds one row per member returned by the WinNT group's members method. Each member's binary
    ''' ObjectSid becomes a SecurityIdentifier and is resolved against the host by
    ''' ConvertSIDToAccountName to fill Account Name, while Display Name holds the member object's
    ''' own name. A member whose SID cannot be read raises an exception that is logged and ends the
    ''' loop for the rest of this group.
    ''' </summary>
    Public Sub GetLocalGroupMembersDir(ByRef objRecdSet As Object, ByVal currentGroup As DirectoryEntry)
        Dim members As Object = Nothing
        Dim member As DirectoryEntry
        Dim currentGroupMember As Object
        Dim blnIsMember As Boolean = False
        Dim strUsrAcct As String = String.Empty
        Dim objMemberRs As Object = Nothing
        Dim isRecset As Boolean = False
        Dim objUserSID() As Byte = Nothing
        Dim objUserIdent As Security.Principal.SecurityIdentifier = Nothing
        Dim strAcctName As String = String.Empty

        Try
            members = currentGroup.Invoke("members", Nothing)
            For Each currentGroupMember In members
                member = New DirectoryEntry(currentGroupMember)
                objProcessingDlg.SetReportItemDescription("Currently processing member:" & Space(1) & member.Name)
                strAcctName = String.Empty
                objUserSID = CType(member.Properties("ObjectSid").Value, Byte())
                objUserIdent = Nothing
                objUserIdent = New SecurityIdentifier(objUserSID, 0)
                ' strAcctName is cleared before each call, so a failed lookup cannot leave the
                ' previous member's account name in the row.
                Utilities.ConvertSIDToAccountName(objUserIdent, mstrHostName, strAcctName)
                objRecdSet.AddNew()
                objRecdSet("Host Name") = "\\" & mstrHostName
                objRecdSet("Member of") = currentGroup.Name
                objRecdSet("Group Type") = "Local"
                objRecdSet("Membership Group Description") = currentGroup.Properties("Description").Value
                objRecdSet("Account Name") = strAcctName
                objRecdSet("Display Name") = member.Name
                objRecdSet.UpDate()
                member = Nothing
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetLocalGroupMembersDir")
        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Returns True only if an LDAP binding to mstrHostName gets far enough to read the root
    ''' entry's Guid. DirectoryEntry binds lazily, so reading Guid is what forces the connection and
    ''' the access check. It binds as the current identity, without the stored credentials, and logs
    ''' the failure before returning False.
    ''' </summary>
    Public Function HasRights() As Boolean
        Dim root As DirectoryEntry = Nothing
        Dim has As Boolean = False
        Dim guid As String = String.Empty
        Try
            root = New DirectoryEntry("LDAP://" & mstrHostName)
            guid = root.Guid.ToString
            ' We've made it this far, so we must be able to view the contents of the root
            ' DirectoryEntry. Return true.
            has = True
        Catch ex As Exception
            has = False
            WriteToLog(Err.Number, Err.Description, cstrAppname, "Has Rights")
        Finally
            If root IsNot Nothing Then root.Dispose()
            root = Nothing
        End Try
        Return has
    End Function

    ''' <summary>
    ''' Wraps EnumerateGroups with start and finish log lines. An exception from it is logged, and
    ''' the cursor is reset to the default in both cases.
    ''' </summary>
    Public Sub CollectGroups()
        Dim Success As Boolean

        Try
            Cursor.Current = Cursors.Default
            Call WriteToLog(0, "Collecting group details for" & Space(1) & mstrHostName, "", "")
            Success = EnumerateGroups()
            Call WriteToLog(0, "Finished collecting group details for" & Space(1) & mstrHostName, "", "")

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "Colect Groups")

        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Runs a paged LDAP search for every group object under mstrHostName, loading only name and
    ''' description, writes each group to tblAllGroups and passes each group's path to
    ''' GetGroupMembers for tblGroups. Credentials go on the root binding when both are set. Each
    ''' group name is also copied into the strDomain field, which feeds the progress text. Any
    ''' exception is recorded through SetErrorInfo.
    ''' </summary>
    Public Function EnumerateGroups() As Boolean
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Stores the groups of the directory and their members
        '' into the report database.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim objDirEntry As DirectoryEntry = Nothing
        Dim objTable As Object = Nothing
        Dim objDirChild As DirectorySearcher
        Dim objEntry As DirectoryEntry
        Dim strLocalGroup As String = String.Empty
        Dim strMachine As String = String.Empty
        Dim strGroupDesc As String = String.Empty
        Dim blnCreateTable As Boolean
        Dim strGroupSql As String
        Dim strIinsertGroupSql As String = String.Empty
        Dim conDB As Object = Nothing
        Dim rsDB As Object = Nothing
        Dim rsGroupDB As Object = Nothing
        Dim blnGroupDB As Boolean = False
        Dim strGroupNames As String = String.Empty
        Dim properties As String
        Dim ispd As String = String.Empty
        Dim strAdsPath As String = String.Empty
        Dim strGroupName As String = String.Empty
        Dim Result As SearchResult
        Dim values As ResultPropertyValueCollection
        Dim value As Object
        Dim filters As String
        Dim strMemrReport As String
        Dim lngAttribs As Integer = 0
        Dim sresults As SearchResultCollection
        Dim coll As ResultPropertyCollection

        Try
            objProcessingDlg.SetTitle("Collecting data...")

            ' Cancel stays disabled while binding and opening the tables, and is enabled just
            ' before the search results are walked.
            objProcessingDlg.EnableCancelButton(False)
            strMachine = "\\" & mstrHostName
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                objDirEntry = New DirectoryEntry("LDAP://" & mstrHostName, mstrUserName, mstrPassword)
            Else
                objDirEntry = New DirectoryEntry("LDAP://" & mstrHostName)
            End If

            Dim properties_load(1) As String
            properties_load(0) = "name"
            properties_load(1) = "description"

            objDirChild = New DirectorySearcher(objDirEntry, "(objectclass=group)", properties_load)
            objDirChild.CacheResults = False
            ' A PageSize above zero makes the search return results in pages of 1000, so a
            ' directory with more groups than one server response allows is still read in full.
            ' CacheResults False keeps the results from being held in the client cache.
            objDirChild.PageSize = 1000

            objProcessingDlg.SetReportDescription(String.Format("Collecting {0} Information of {1}", mstrTabName, mstrHostName))

            If BackEndDatabase = 0 Then
                strGroupSql = "SELECT * FROM [tblAllGroups] WHERE 1=2"
                strIinsertGroupSql = "SELECT * FROM [tblGroups] WHERE 1=2"
                blnGroupDB = OpenConnection(conDB, mstrReportDBName)
            Else
                strGroupSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblAllGroups] where 1=2"
                strIinsertGroupSql = "Select * FROM [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblGroups] where 1=2"
                blnGroupDB = OpenDBConnectionEx(conDB, mstrReportDBName)
            End If
            If blnGroupDB Then
                If BackEndDatabase = 0 Then
                    blnCreateTable = OpenRecordSet(rsDB, strGroupSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    OpenRecordSet(rsGroupDB, strIinsertGroupSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                Else
                    blnCreateTable = OpenRecordsetEx(conDB, rsDB, strGroupSql)
                    OpenRecordsetEx(conDB, rsGroupDB, strIinsertGroupSql)
                End If
                If blnCreateTable Then
                    objProcessingDlg.EnableCancelButton(True)
                    ' The Using block disposes the search result collection, which holds unmanaged
                    ' resources, once the loop ends or exits early on cancel.
                    Using colResults As SearchResultCollection = objDirChild.FindAll
                    For Each Result In colResults
                        coll = Result.Properties
                        ' The description is cleared for each result, so a group without a
                        ' description does not take the previous group's text.
                        strGroupDesc = String.Empty

                        ' Only the name and description properties are used. If an attribute
                        ' returns several values, the last one read is kept.
                        For Each ispd In coll.PropertyNames

                            If ispd = "name" Or ispd = "description" Then

                                If ispd = "name" Then
                                    For Each value In coll.Item("name")
                                        strLocalGroup = value.ToString
                                        strDomain = value.ToString

                                    Next
                                End If
                                If ispd = "description" Then
                                    For Each value In coll.Item("description")
                                        strGroupDesc = value.ToString
                                    Next
                                End If

                            End If
                        Next
                        objProcessingDlg.SetReportDescription(String.Format("Collecting {0} Information of {1} {2} Processing group: {3}", mstrTabName, mstrHostName, vbNewLine, strDomain))
                        rsDB.AddNew()
                        rsDB("Server Name") = strMachine
                        rsDB("Group Name") = strLocalGroup
                        rsDB("Description") = strGroupDesc
                        If Err.Number <> 0 Then
                            WriteToLog(Err.Number, Err.Description, cstrAppname, "EnumerateGroups")
                            rsDB.CancelUpdate()
                        End If
                        rsDB.Update()
                        ' The cancel check comes after the group row is saved, so a canceled run
                        ' keeps that group but skips its members and every later group.
                        If mblnReportCollectionCanceled Then
                            Exit For
                        End If
                        ' Result.Path is the group's full LDAP ADsPath. GetGroupMembers binds to
                        ' it with the stored credentials.
                        GetGroupMembers(rsGroupDB, strMachine, Result.Path, strLocalGroup, strGroupDesc)
                    Next
                    End Using
                End If
                If BackEndDatabase = 0 Then
                    CloseRecordset(rsDB, True)
                Else
                    CloseRecordsetEx(rsDB)
                End If
                If BackEndDatabase = 0 Then
                    CloseRecordset(rsGroupDB, True)
                Else
                    CloseRecordsetEx(rsGroupDB)
                End If

            End If
            If BackEndDatabase = 0 Then
                CloseConnection(conDB)
            Else
                CloseDBConnectionEx(conDB)
            End If
        Catch ex As Exception
            ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, ex.Message, cstrAppname, "EnumerateGroups", "Users", Me.TimeStamp)
        Finally
            If Not conDB Is Nothing Then
                conDB = Nothing
            End If
            If Not rsDB Is Nothing Then

                rsDB = Nothing
            End If
            objDirEntry = Nothing
            objDirChild = Nothing
            strLocalGroup = String.Empty
            strMachine = String.Empty
            ispd = String.Empty
            strAdsPath = String.Empty
            strGroupName = String.Empty
            strGroupDesc = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Writes all members of one domain group. First come the accounts whose primary group is this
    ''' group, found by EnumerateEntireDirectory through the group's primarygrouptoken. Then come
    ''' the distinguished names in the group's member attribute, written through the five-argument
    ''' StoreUserProperties. Both steps are needed because a group's member attribute does not list
    ''' accounts that have it as their primary group. Errors are logged.
    ''' </summary>
    Public Function GetGroupMembers(ByRef objRecdSet As Object, ByVal FormattedServerName As String, ByVal strGrouppath As String, ByVal GroupName As String, ByVal GroupDescription As String) As Boolean
        Dim iRetval As Integer
        Dim grp As DirectoryEntry = Nothing
        Dim bytADsPath As Object = Nothing
        Dim strLocalGroup As Object = Nothing
        Try

            grp = New DirectoryEntry(strGrouppath)
            If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                grp.Username = mstrUserName
                grp.Password = mstrPassword

            End If

            If Not grp Is Nothing Then
                ' iRetval starts at 0 and stays 0 if no token can be read. That value is then used
                ' as the primarygroupid in the search.
                GetGroupToken(grp, iRetval)
                Select Case iRetval
                    Case 517, 515, 516, 514, 513, 518 'Enumerating Entire Directory
                        Call EnumerateEntireDirectory(objRecdSet, iRetval, GroupName, GroupDescription)
                        ' Each value of member is a distinguished name. It is turned into text and
                        ' passed with the formatted server name, so the five-argument overload is
                        ' the one called here.
                        For Each strLocalGroup In grp.Properties("member")
                            StoreUserProperties(objRecdSet, FormattedServerName, strLocalGroup.ToString, GroupName, GroupDescription)
                        Next
                    Case Else 'Enumerating from the group itself.
                        Call EnumerateEntireDirectory(objRecdSet, iRetval, GroupName, GroupDescription)
                        For Each bytADsPath In grp.Properties("member")
                            StoreUserProperties(objRecdSet, FormattedServerName, bytADsPath.ToString, GroupName, GroupDescription)
                        Next
                End Select
            End If

            Exit Function
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetGroupMembers1")
        Finally
            grp = Nothing
        End Try
    End Function

    ''' <summary>
    ''' primarygrouptoken is a constructed attribute that the directory returns only when asked for
    ''' it by name, so RefreshCache loads it before it is read. The last value found is converted
    ''' with CInt into the ByRef result. If no value comes back, the result keeps its incoming
    ''' value. Failures are logged.
    ''' </summary>
    Public Sub GetGroupToken(ByVal BindedGroupEntry As DirectoryEntry, ByRef lngGroupToken As Integer)
        Dim strgrptkn As String
        Try

            If Not BindedGroupEntry Is Nothing Then
                BindedGroupEntry.RefreshCache(New String() {"primarygrouptoken"})
                For Each strgrptkn In BindedGroupEntry.Properties("primarygrouptoken")
                    lngGroupToken = CInt(strgrptkn)
                Next
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetGroupToken")

        End Try
    End Sub
    ''' <summary>
    ''' Searches the whole directory under mstrHostName for objects whose primaryGroupID equals the
    ''' given token, and stores each one as a member of MainGroupName through the four-argument
    ''' StoreUserProperties. Paging at 999 lets the search return more objects than fit in one page,
    ''' and Tombstone True also asks for deleted objects. The cancel flag is checked after each
    ''' stored member. Errors are logged and end the search for this group.
    ''' </summary>
    Public Function EnumerateEntireDirectory(ByRef objRecdSet As Object, ByVal lngPrimaryGroupToken As Integer, ByVal MainGroupName As String, ByVal MainGroupDescription As String) As Boolean
        Dim isADs As DirectoryEntry
        Dim strSearchText As String
        Dim isDirSearcher As DirectorySearcher
        Dim strADs As String
        Dim member As SearchResult
        Dim blnIsMember As Boolean = False
        Dim strQueryString() As String
        Dim strMemrReport As String
        strMemrReport = String.Empty
        strADs = String.Empty
        Try
            objProcessingDlg.SetReportItemDescription("Enumerating : " & MainGroupName)
            ' For example, a token of 1200 gives the filter
            ' (&(primarygroupid=1200)(objectclass=*)), which matches every object class with that
            ' primary group.
            strSearchText = "(&(primarygroupid=" & lngPrimaryGroupToken & ")(objectclass=*))"
            strADs = "LDAP://" & mstrHostName
            isADs = New DirectoryEntry(strADs)
            If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                isADs.Username = mstrUserName
                isADs.Password = mstrPassword
            End If

            If Not isADs Is Nothing Then
                strQueryString = New String() {"name", "displayname"}
                isDirSearcher = New DirectorySearcher(isADs, strSearchText, strQueryString)
                ' A SizeLimit of 0 sets no client-side limit on the number of results, so the
                ' server's own limit and paging decide how many come back.
                isDirSearcher.SizeLimit = 0
                isDirSearcher.Filter = strSearchText
                isDirSearcher.PageSize = 999
                isDirSearcher.CacheResults = False
                isDirSearcher.Tombstone = True
                Using colMembers As SearchResultCollection = isDirSearcher.FindAll
                For Each member In colMembers
                    ' Result paths are full ADsPaths, so the four-argument overload is used, which
                    ' binds to the path directly without adding the host.
                    Call StoreUserProperties(objRecdSet, member.Path, MainGroupName, MainGroupDescription)
                    If mblnReportCollectionCanceled Then
                        Exit For
                    End If
                Next
                End Using
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "EnumerateEntireDirectory")

        Finally
            isDirSearcher = Nothing
            isADs = Nothing
            strQueryString = Nothing
            strADs = String.Empty
            member = Nothing
            strSearchText = String.Empty
        End Try
    End Function
    Public Function StoreUserProperties(ByRef objRecordset As Object, ByVal FormattedServerName As String, ByVal UserAdspath As String, ByVal strGroupName As String, ByVal strGroupDescription As String) As Boolean
        Dim User As DirectoryEntry = Nothing
        Dim name As String
        Dim strADs As String = String.Empty
        Dim strDisplayName As String = String.Empty
        Dim strAccountName As String = String.Empty
        Dim strUserAdsPath As String = String.Empty
        Dim objUserSID() As Byte = Nothing
        Dim objUserIdent As Security.Principal.SecurityIdentifier = Nothing
        Dim strAcctName As String = String.Empty
        Try
            strADs = "LDAP://" & mstrHostName & "/" & UserAdspath
            User = New DirectoryEntry(strADs)
            If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                User.Username = mstrUserName
                User.Password = mstrPassword

            End If

            StoreUserProperties = False
            ' If the name attribute has several values, the last one becomes the display name.
            ' With no value, the display name stays empty.
            For Each name In User.Properties("name")
                strDisplayName = name

            Next
            objUserSID = CType(User.Properties("objectSid").Value, Byte())
            objUserIdent = New SecurityIdentifier(objUserSID, 0)
            Utilities.ConvertSIDToAccountName(objUserIdent, mstrHostName, strAcctName)
            objUserIdent = Nothing
            objUserSID = Nothing
            objProcessingDlg.SetReportItemDescription("Currently processing member:" & Space(1) & strDisplayName)
            objRecordset.Addnew()
            objRecordset("Host Name") = FormattedServerName
            objRecordset("Member of") = strGroupName
            objRecordset("Membership Group Description") = strGroupDescription
            objRecordset("Display Name") = strDisplayName
            objRecordset("Account Name") = strAcctName
            If Err.Number <> 0 Then
                WriteToLog(Err.Number, Err.Description, cstrAppname, "StoreUserProperties1")
                objRecordset.CancelUpdate()
            End If
            objRecordset.Update()
            User = Nothing
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description & "AdsPath: " & UserAdspath, cstrAppname, "StoreUserProperties1")
        Finally
            strDisplayName = Nothing
            If Not User Is Nothing Then
                User = Nothing
            End If
            strADs = Nothing
            strAccountName = Nothing
            strUserAdsPath = Nothing
            strDisplayName = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Takes a full ADsPath from a directory search result and adds a member row with the name
    ''' attribute as both display name and account name, without any SID lookup. The host is written
    ''' as the double backslash followed by mstrHostName. EnumerateEntireDirectory uses this
    ''' four-argument form, while GetGroupMembers uses the five-argument form for DNs from the
    ''' member attribute.
    ''' </summary>
    Public Function StoreUserProperties(ByRef objRecordset As Object, ByVal UserAdspath As String, ByVal strGroupName As String, ByVal strGroupDescription As String) As Boolean
        Dim User As DirectoryEntry = Nothing
        Dim strDisplayName As String = String.Empty
        Dim name As String
        Dim strAccountName As String = String.Empty
        Dim strUserAdsPath As String = String.Empty
        Dim strTemp As String = String.Empty

        Try
            User = New DirectoryEntry(UserAdspath)
            If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                User.Username = mstrUserName
                User.Password = mstrPassword

            End If
            StoreUserProperties = False

            For Each name In User.Properties("name")
                strDisplayName = name
            Next
            objProcessingDlg.SetReportItemDescription("Currently processing:" & Space(1) & strDisplayName)
            objRecordset.Addnew()
            objRecordset("Host Name") = "\\" & mstrHostName
            objRecordset("Member of") = strGroupName
            objRecordset("Membership Group Description") = strGroupDescription
            objRecordset("Display Name") = strDisplayName
            objRecordset("Account Name") = strDisplayName
            If Err.Number <> 0 Then
                WriteToLog(Err.Number, Err.Description, cstrAppname, "StoreUserProperties2")
                objRecordset.CancelUpdate()
            End If
            objRecordset.Update()

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description & "AdsPath: " & UserAdspath, cstrAppname, "StoreUserProperties2")
        Finally
            User = Nothing
            strDisplayName = Nothing
            strAccountName = Nothing
            strUserAdsPath = Nothing
            strTemp = Nothing
            strDisplayName = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lists, for each user right returned by GetUserRigths, the accounts that hold it on
    ''' mstrHostName, and writes one tblPrivileges row per right and account. It opens an LSA policy
    ''' handle on the host, after EstablishSession when credentials are set, then calls
    ''' LsaEnumerateAccountsWithUserRight for each right and resolves the returned SIDs through
    ''' GetAccountsWithRight. Failing to open the policy records one report error and writes no
    ''' rows. A failure for a single right records an error for that right and moves on.
    ''' </summary>
    Public Sub CollectPrivileges()
        Dim pOA As SELLETOCommon.Utilities.LSA_OBJECT_ATTRIBUTES
        Dim PolHd As IntPtr = IntPtr.Zero
        Dim rc As Integer
        Dim lsaUserName As New SELLETOCommon.Utilities.LSA_UNICODE_STRING
        Dim strUserName As LSA_UNICODE_STRING = New LSA_UNICODE_STRING()
        Dim pLSAI As IntPtr = IntPtr.Zero
        Dim strQuerySql As String = String.Empty
        Dim conDB As Object = Nothing
        Dim blnConnectionOpened As Boolean = False
        Dim rsPassword As Object = Nothing
        Dim aryUsrRh As New Dictionary(Of String, String())
        Dim bufPtr As IntPtr = IntPtr.Zero
        Dim blnRs As Boolean = False
        Dim availableAccounts As Integer = 0
        Dim myArr As List(Of String) = Nothing
        Dim ms As Integer = 0
        objProcessingDlg.SetTitle("Collecting details ...")
        Try

            ' Each dictionary value is an array. Element 0 is passed to LSA as the right's name,
            ' and element 1 is the text shown in progress and written to the Privilege column.
            aryUsrRh = SELLETOCommon.Utilities.GetUserRigths
            ' The LSA object attributes structure must carry its own size in Length before
            ' LsaOpenPolicy accepts it. Its other fields stay at their zero defaults.
            pOA.Length = Marshal.SizeOf(GetType(LSA_OBJECT_ATTRIBUTES))

            lsaUserName = SELLETOCommon.Utilities.InitLsaString(mstrHostName)

            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                SELLETOCommon.Utilities.EstablishSession(mstrHostName, mstrUserName, mstrPassword, ms, 0)
            End If
            rc = SELLETOCommon.Utilities.LsaOpenPolicy(lsaUserName, pOA, 2049, PolHd)

            ' A zero status means PolHd holds an open policy handle. Statuses 5 and 1722 are
            ' reported with fixed messages, and any other status is translated through
            ' LsaNtStatusToWinError into a Win32Exception message.
            If rc = 0 Then
                If BackEndDatabase = 0 Then
                    strQuerySql = "Select * from [tblPrivileges] where 1=2"
                    blnConnectionOpened = SELLETOCommon.mGlob.OpenConnection(conDB, mstrReportDBName)
                Else
                    strQuerySql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblPrivileges] where 1=2"
                    blnConnectionOpened = SELLETOCommon.mGlob.OpenDBConnectionEx(conDB, mstrReportDBName)
                End If
                If blnConnectionOpened Then
                    If BackEndDatabase = 0 Then
                        blnRs = SELLETOCommon.mGlob.OpenRecordSet(rsPassword, strQuerySql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnRs = SELLETOCommon.mGlob.OpenRecordsetEx(conDB, rsPassword, strQuerySql)
                    End If
                    If blnRs Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each item As KeyValuePair(Of String, String()) In aryUsrRh
                            If Not mblnReportCollectionCanceled Then
                                ''Get the privilege info
                                objProcessingDlg.SetReportDescription("Collecting User privileges information of: " & mstrHostName)
                                objProcessingDlg.SetReportItemDescription("Processing: " & item.Value(1))

                                strUserName = SELLETOCommon.Utilities.InitLsaString(item.Value(0))
                                rc = SELLETOCommon.Utilities.LsaEnumerateAccountsWithUserRight(PolHd, strUserName, pLSAI, availableAccounts)
                                If rc = 0 Then
                                    ' A copy of the pointer is passed because GetAccountsWithRight
                                    ' advances its ByRef argument past each entry. pLSAI keeps the
                                    ' start of the buffer for LsaFreeMemory.
                                    bufPtr = pLSAI
                                    myArr = GetAccountsWithRight(bufPtr, availableAccounts)
                                    ' One row is added per resolved account name, so a right held
                                    ' by three accounts produces three rows with the same
                                    ' Privilege text.
                                    For Each itm As String In myArr
                                        rsPassword.AddNew()

                                        rsPassword("Host Name") = "\\" & mstrHostName
                                        rsPassword("Privilege") = item.Value(1)
                                        rsPassword("User Name") = itm
                                        rsPassword.Update()
                                    Next
                                    bufPtr = IntPtr.Zero
                                    myArr = Nothing
                                Else
                                    Dim objException As Win32Exception = Nothing
                                    ' This one status jumps straight to NextPrivilege without
                                    ' writing an error row. Every other failure status is
                                    ' translated to a Win32 error and written to the report.
                                    If rc = &H8000001A Then
                                        GoTo NextPrivilege
                                    End If
                                    objException = New Win32Exception(LsaNtStatusToWinError(rc))
                                    ' A failure for one right is written to the report, and the
                                    ' loop continues with the next right.
                                    ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, "Privilege: " & item.Value(1), objException.ErrorCode, objException.Message, cstrAppname, "CollectPrivileges", "Users", Me.TimeStamp)
                                    objException = Nothing
                                End If
NextPrivilege:
                                ' The LSA buffer is freed after every right and pLSAI is reset to
                                ' zero, so the Finally block frees a buffer only when an exception
                                ' left one behind.
                                availableAccounts = 0
                                SELLETOCommon.Utilities.LsaFreeMemory(pLSAI)
                                pLSAI = IntPtr.Zero
                            End If
                            ' A fresh LSA_UNICODE_STRING is assigned for every right, including
                            ' iterations skipped after a cancel.
                            strUserName = New LSA_UNICODE_STRING()
                        Next
                    End If

                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsPassword, True)
                    Else
                        CloseRecordsetEx(rsPassword)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            ElseIf rc = 5 Then
                ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, 5, "Access Denied", cstrAppname, "CollectPrivileges", "Users", Me.TimeStamp)
            ElseIf rc = 1722 Then
                ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, 1722, "The RPC server is unavailable", cstrAppname, "CollectPrivileges", "Users", Me.TimeStamp)
            Else
                Dim objException As Win32Exception = Nothing
                objException = New Win32Exception(LsaNtStatusToWinError(rc))
                ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, objException.ErrorCode, objException.Message, cstrAppname, "CollectPrivileges", "Policies", Me.TimeStamp)
                objException = Nothing
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "CollectPrivileges")
        Finally
            'Clean up LSA Stuff
            If System.IntPtr.Zero <> pLSAI Then
                ' Free the memory allocated by LsaEnumerateAccountsWithUserRight.
                SELLETOCommon.Utilities.LsaFreeMemory(pLSAI)
                pLSAI = System.IntPtr.Zero
            End If
            ' The policy handle is closed only if LsaOpenPolicy produced one, and is then reset so
            ' it cannot be closed twice.
            If System.IntPtr.Zero <> PolHd Then
                Utilities.LsaClose(PolHd)
                PolHd = System.IntPtr.Zero
            End If
            lsaUserName = New LSA_UNICODE_STRING()
            aryUsrRh = Nothing
            myArr = Nothing
            If Not rsPassword Is Nothing Then
                rsPassword = Nothing
            End If
            If Not conDB Is Nothing Then
                conDB = Nothing
            End If
            ' RemoveSession runs whether or not a session was established, with the ms value that
            ' EstablishSession filled in, or 0 when it was not called.
            Call SELLETOCommon.Utilities.RemoveSession(mstrHostName, ms)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the native array of availableAccounts LSA_ENUMERATION_INFORMATION entries. Each entry
    ''' is copied out, its SID pointer becomes a SecurityIdentifier and is resolved to an account
    ''' name against mstrHostName, and the pointer then moves on by the structure size. For example,
    ''' with 3 accounts the pointer moves three times and the list holds three names. Zero accounts
    ''' return an empty list. An error stops the walk and returns the names read so far.
    ''' </summary>
    Public Function GetAccountsWithRight(ByRef accountsBuffer As IntPtr, ByRef availableAccounts As Integer) As List(Of String)
        Dim i As Integer
        Dim accountInfo As LSA_ENUMERATION_INFORMATION = Nothing
        Dim myList As List(Of String) = Nothing
        Dim objSID As System.Security.Principal.SecurityIdentifier = Nothing
        Dim acctname As String = Nothing
        Try
            myList = New List(Of String)
            For i = 0 To availableAccounts - 1
                accountInfo = CType(Marshal.PtrToStructure(accountsBuffer, GetType(LSA_ENUMERATION_INFORMATION)), LSA_ENUMERATION_INFORMATION)

                objSID = New System.Security.Principal.SecurityIdentifier(accountInfo.PSid)

                Call SELLETOCommon.Utilities.ConvertSIDToAccountName(objSID, mstrHostName, acctname)
                myList.Add(acctname)
                ' The pointer is converted to Long before adding the structure size, so the
                ' address arithmetic is done in 64 bits and then turned back into an IntPtr.
                accountsBuffer = CType(CType(accountsBuffer, Long) + Marshal.SizeOf(GetType(LSA_ENUMERATION_INFORMATION)), IntPtr)
                objSID = Nothing
                acctname = Nothing
                accountInfo = Nothing
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetAccountsWithRight")

        End Try
        Return myList
    End Function
    ''' <summary>
    ''' Writes each domain user found through an AccountManagement domain context into tblUsers,
    ''' and, through GetUserMemberof, that user's group memberships into tblUserGroups, with both
    ''' recordsets on one connection. Both recordsets must open before any row is written. On an
    ''' exception, the failure is recorded through SetErrorInfo and both recordsets and the
    ''' connection are closed. The searcher objects and the context are disposed in Finally.
    ''' </summary>
    Public Sub GetUsersFromDC(ByVal UserName As String, ByVal Password As String)
        Dim flag As Boolean = False
        Dim strUserSql As String = String.Empty
        Dim strQuery As String = String.Empty
        Dim strUserGroupSql As String = String.Empty
        Dim rsUserGroup As Object = Nothing
        Dim rsDB As Object = Nothing
        Dim blnUserGroupSQL As Boolean = False
        Dim blnUserSQL As Boolean = False
        Dim blnCreateTable As Boolean = False
        Dim blnCreateUserGroupTable As Boolean = False
        Dim blnUserDB As Boolean = False
        Dim conDB As Object = Nothing
        Dim userEntry As System.DirectoryServices.AccountManagement.UserPrincipal = Nothing
        Dim pc As PrincipalContext = Nothing
        Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim srch As PrincipalSearcher = Nothing
        Dim count As Integer = 0
        Try
            objProcessingDlg.SetTitle("Collecting details ...")
            If Not String.IsNullOrEmpty(UserName) AndAlso Not String.IsNullOrEmpty(Password) Then
                pc = New PrincipalContext(ContextType.Domain, mstrHostName, UserName, Password)
            Else
                pc = New PrincipalContext(ContextType.Domain, mstrHostName)
            End If
            objProcessingDlg.SetReportDescription("Collecting users " & mstrTabName & " Information of " & mstrHostName)
            userEntry = New UserPrincipal(pc)
            srch = New PrincipalSearcher(userEntry)
            ''FindAll searches the entire hierarchy starting at the context provided in pc.

            results = srch.FindAll()
            If Not results Is Nothing Then
                If BackEndDatabase = 0 Then
                    strUserSql = "Select * from [tblUsers] where 1=2"
                    strUserGroupSql = "SELECT * FROM [tblUserGroups] WHERE 1=2"
                    blnUserDB = OpenConnection(conDB, mstrReportDBName)
                Else
                    strUserSql = "Select * from [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUsers] where 1=2"
                    strUserGroupSql = "SELECT * FROM [" & GetSQLTablesPrefixName("Users", Me.TimeStamp) & "tblUserGroups] WHERE 1=2"
                    blnUserDB = OpenDBConnectionEx(conDB, mstrReportDBName)
                End If
                If blnUserDB Then
                    If BackEndDatabase = 0 Then
                        blnCreateTable = OpenRecordSet(rsDB, strUserSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                        blnCreateUserGroupTable = OpenRecordSet(rsUserGroup, strUserGroupSql, conDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnCreateTable = OpenRecordsetEx(conDB, rsDB, strUserSql)
                        blnCreateUserGroupTable = OpenRecordsetEx(conDB, rsUserGroup, strUserGroupSql)
                    End If
                    If blnCreateTable And blnCreateUserGroupTable Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each userEntry In results
                            If Not mblnReportCollectionCanceled Then
                                objProcessingDlg.SetReportDescription(String.Format("Collecting users {0} Information of {1} {2}Processing user: {3}", mstrTabName, mstrHostName, vbNewLine, userEntry.Name))
                                rsDB.AddNew()
                                rsDB("Server Name") = "\\" & mstrHostName
                                rsDB("User Name") = userEntry.Name
                                rsDB.UpDate()
                                ' The same context pc is passed, so the primary group lookup runs
                                ' against the same domain and credentials as the user search.
                                GetUserMemberof(pc, userEntry, rsUserGroup)
                            End If
                        Next
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsDB, True)
                    Else
                        CloseRecordsetEx(rsDB)
                    End If
                    If BackEndDatabase = 0 Then
                        CloseRecordset(rsUserGroup, True)
                    Else
                        CloseRecordsetEx(rsUserGroup)
                    End If
                End If
                If BackEndDatabase = 0 Then
                    CloseConnection(conDB)
                Else
                    CloseDBConnectionEx(conDB)
                End If
            End If
        Catch ex As Exception
            ReportStatus.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, ex.Message, cstrAppname, "GetUsersFromDC", "Users", Me.TimeStamp)
            If Not rsUserGroup Is Nothing Then
                If BackEndDatabase = 0 Then CloseRecordset(rsUserGroup, True) Else CloseRecordsetEx(rsUserGroup)
            End If
            CloseReportObjects(rsDB, conDB)
        Finally
            If results IsNot Nothing Then results.Dispose()
            If srch IsNot Nothing Then srch.Dispose()
            If pc IsNot Nothing Then pc.Dispose()
            If Not rsDB Is Nothing Then
                rsDB = Nothing
            End If
            If Not rsUserGroup Is Nothing Then
                rsUserGroup = Nothing
            End If
            If Not conDB Is Nothing Then
                conDB = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes the groups of one domain user to the open group recordset: first the primary group,
    ''' which the memberOf attribute does not list, then one row per distinguished name in memberOf.
    ''' The primary group's SID is built from the user's SID with its last part replaced by
    ''' primaryGroupID, and it is looked up in ctx. Each memberOf group is bound separately, so one
    ''' failing DN is logged and the rest are still written.
    ''' </summary>
    Public Function GetUserMemberof(ByVal ctx As PrincipalContext, ByVal currentUser As UserPrincipal, ByRef userGroupRecdSet As Object) As Object
        Dim cprincipal As Principal = Nothing
        Dim mem As String = String.Empty
        Dim strQuery As String = String.Empty
        Dim objGroupDirEntry As DirectoryEntry = Nothing
        Dim objGroupDirEntries As PropertyValueCollection = Nothing
        Dim sid As String = String.Empty
        Dim sidLeft As String = String.Empty
        Dim primaryGroupId As String = String.Empty
        Dim primaryGroupSid As String = String.Empty
        Dim primaryGroupPrin As GroupPrincipal = Nothing
        Dim DirectoryServices As DirectoryEntry = Nothing
        Dim directoryEntryForCurrentGroup As Object = Nothing
        Try
            sid = currentUser.Sid.Value
            ' Keeps the SID up to and including its last dash. For example, S-1-5-21-10-20-30-1104
            ' becomes S-1-5-21-10-20-30-, and with a primaryGroupID of 1200 the lookup SID becomes
            ' S-1-5-21-10-20-30-1200.
            sidLeft = Mid(sid, 1, InStrRev(sid, "-"))
            objGroupDirEntry = CType(currentUser.GetUnderlyingObject(), DirectoryEntry)
            objGroupDirEntries = objGroupDirEntry.Properties("memberOf")
            primaryGroupId = objGroupDirEntry.Properties("primaryGroupID").Value
            primaryGroupSid = sidLeft & primaryGroupId
            primaryGroupPrin = GroupPrincipal.FindByIdentity(ctx, IdentityType.Sid, primaryGroupSid)
            ' The primary group row is written in both branches. The Else branch writes only that
            ' row, because memberOf is empty.
            If objGroupDirEntries.Count > 0 Then
                userGroupRecdSet.AddNew()
                objProcessingDlg.SetReportItemDescription("Currently processing group:" & Space(1) & primaryGroupPrin.Name)

                userGroupRecdSet("Host Name") = "\\" & mstrHostName
                userGroupRecdSet("Display Name") = currentUser.Name
                userGroupRecdSet("Member of") = primaryGroupPrin.Name
                userGroupRecdSet("Membership Group Description") = primaryGroupPrin.Description
                userGroupRecdSet.UpDate()
                For Each mem In objGroupDirEntries
                    Try
                        DirectoryServices = New DirectoryEntry("LDAP://" & mstrHostName & "/" & mem)
                        If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                            DirectoryServices.Username = mstrUserName
                            DirectoryServices.Password = mstrPassword
                        End If
                        ' Reading name here is the first property access, so a DN that cannot be
                        ' bound fails at this line and goes to the inner Catch before AddNew is
                        ' called.
                        objProcessingDlg.SetReportItemDescription("Currently processing group:" & Space(1) & DirectoryServices.Properties("name").Value)
                        userGroupRecdSet.AddNew()
                        userGroupRecdSet("Host Name") = "\\" & mstrHostName
                        userGroupRecdSet("Member of") = DirectoryServices.Properties("name").Value
                        userGroupRecdSet("Membership Group Description") = DirectoryServices.Properties("Description").Value
                        userGroupRecdSet("Display Name") = currentUser.Name
                        userGroupRecdSet.UpDate()
                    Catch ex As Exception
                        WriteToLog(Err.Number, "DN: " & mem & "    " & Err.Description, cstrAppname, "GetUserMemberof1")

                    Finally
                        mem = Nothing
                        DirectoryServices = Nothing
                    End Try
                Next
            Else
                userGroupRecdSet.AddNew()
                objProcessingDlg.SetReportItemDescription("Currently processing group:" & Space(1) & primaryGroupPrin.Name)
                userGroupRecdSet("Host Name") = "\\" & mstrHostName
                userGroupRecdSet("Display Name") = currentUser.Name
                userGroupRecdSet("Member of") = primaryGroupPrin.Name
                userGroupRecdSet("Membership Group Description") = primaryGroupPrin.Description
                userGroupRecdSet.UpDate()
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, cstrAppname, "GetUserMemberof")
        Finally
            objGroupDirEntries = Nothing
            sid = Nothing
            sidLeft = Nothing
            primaryGroupId = Nothing
            primaryGroupSid = Nothing
            primaryGroupPrin = Nothing
            mem = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Closes the recordset and then the connection that an error left open; either may be Nothing.
    ''' </summary>
    Private Sub CloseReportObjects(ByRef rsDB As Object, ByRef conDB As Object)
        If Not rsDB Is Nothing Then
            If BackEndDatabase = 0 Then CloseRecordset(rsDB, True) Else CloseRecordsetEx(rsDB)
        End If
        If Not conDB Is Nothing Then
            If BackEndDatabase = 0 Then CloseConnection(conDB) Else CloseDBConnectionEx(conDB)
        End If
    End Sub

End Class
End Namespace
