' Collects one category of Windows security policy from a target host and writes it as rows into a
' report database table. CollectData stores the host, tab, database and domain in shared
' base-class fields, then opens a modal ProcessingDlg bound to this object. PrepareReport, which
' drives that dialog, runs the collector for the tab name, closes the dialog and records whether
' the run finished or was canceled. Each collector opens a network session when credentials are
' set, queries Windows through NetAPI, LSA, the remote registry, WMI RSOP or the WinNT directory
' provider, and appends rows to an empty recordset. Cancellation comes in through a dialog event
' that sets a flag, and the collectors check that flag before writing rows and inside their loops.
Option Explicit On

Imports System.ComponentModel
Imports System.DirectoryServices
Imports System.Globalization
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.Text
Imports System.Windows.Forms
Imports SELLETOCommon
Imports SELLETOCommon.Utilities
Imports Microsoft
Imports Microsoft.Win32
Imports SELLETOCommon.mGlob
Imports SELLETOCommon.mConstants


Namespace IxtaVik
Public Class Policy
    Inherits DataCollectionBase

#Region " Constants & Variables Delarations "
    ''' <summary>
    ''' Module name passed to WriteToLog and SetErrorInfo, so each log or error entry from this
    ''' class carries it alongside the method name.
    ''' </summary>
    Private Const strModule As String = "PolicyDataCom"

    ''' <summary>
    ''' Created anew by each CollectData call. WithEvents lets the cancel handler below receive its
    ''' event. Every collector and PrepareReport call into this dialog, so CollectData has to run
    ''' before any of them.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDlg
    ''' <summary>
    ''' Set by CollectData. PrepareReport matches it exactly, case included, against the six
    ''' category strings. It is also written into every error record as both the tab and the item.
    ''' </summary>
    Private mstrTabName As String
    Private _EnumMode As Int32
    Private _IsDc As Boolean
    Private Const ERROR_INVALID_PARAMETER As Int32 = -1
    Private _objConnectionMGR As Object
    Private _strDFSCollectorPath As String = String.Empty
    Private _arshares As List(Of String) = Nothing
    Private intPrcCount As Integer
    ''' <summary>
    ''' Compared with "N" in CollectData. Only that exact value puts the dialog in schedule mode;
    ''' any other value, Nothing included, leaves it interactive.
    ''' </summary>
    Private _IsInteractive As String

#End Region

#Region " Properties "

    Public Property EnumMode() As Int32
        Get
            Return _EnumMode
        End Get
        Set(ByVal value As Int32)
            _EnumMode = value
        End Set
    End Property

    Public Property IsDc() As Boolean
        Get
            Return Me._IsDc
        End Get
        Set(ByVal value As Boolean)
            _IsDc = value
        End Set
    End Property

    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal value As Object)
            Me._objConnectionMGR = value
        End Set
    End Property

    Public Overloads Property AppPath() As String
        Get
            Return mstrAppPath
        End Get
        Set(ByVal value As String)
            ' The instance path and the global gstrAppPath are both written, so shared helpers
            ' that read the global see the same folder as this object.
            mstrAppPath = value
            gstrAppPath = value
        End Set
    End Property

    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal value As String)
            mstrErrorLogFile = value
        End Set
    End Property

    Public WriteOnly Property HostName() As String
        Set(ByVal value As String)
            mstrHostName = value
        End Set
    End Property

    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal value As String)
            mstrPassword = value
        End Set
    End Property

    Public WriteOnly Property DomainName() As String
        Set(ByVal value As String)
            mstrDomainName = value
        End Set
    End Property

    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal value As String)
            mstrUserName = value
        End Set
    End Property

    Public Overloads Function CurrentPath(ByRef strFileName As String) As String
        ' A backslash is inserted only when the path does not already end with one. For example,
        ' "C:\App" and "a.log" give "C:\App\a.log", and "C:\App\" gives the same result. An empty
        ' app path gives "\a.log".
        Return mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function

    Public Property IsInteractive() As String
        Get
            Return _IsInteractive
        End Get
        Set(ByVal value As String)
            _IsInteractive = value
        End Set
    End Property

#End Region

#Region " Public Methods Declarations "

    ''' <summary>
    ''' Stores the run parameters in the shared base fields and clears both the cancel flag and the
    ''' completion flag left by any earlier run. It then shows the processing dialog modally, so the
    ''' call returns only once the dialog closes. The DomainName parameter hides the write-only
    ''' property of the same name and is written straight to mstrDomainName. Errors are logged, not
    ''' raised.
    ''' </summary>
    Public Sub CollectData(ByVal ServerName As String, ByVal TabName As String, ByVal DatabaseName As String _
        , ByVal DomainName As String)
        On Error GoTo ErrHandler

        mstrReportDBName = DatabaseName
        mstrTabName = TabName
        mstrHostName = ServerName
        mstrDomainName = DomainName
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False

        objProcessingDlg = New ProcessingDlg

        Dim objProgress As ProgressDlg

        objProgress = New ProgressDlg

        ' The dialog gets both the progress dialog and this object, which is how it can reach back
        ' into the collection code.
        objProcessingDlg.ProgressDialog = objProgress
        objProcessingDlg.DataCollectorObject = Me

        objProcessingDlg.IsScheduleMode = IIf(IsInteractive = "N", True, False)

        objProcessingDlg.ShowCancelButton(True)
        ' The cancel button is visible but disabled at first. The collectors enable it once a
        ' recordset is open and rows are about to be written.
        objProcessingDlg.CancelButtonEnabled = False

        objProcessingDlg.ShowDialog()

        Exit Sub

ErrHandler:
        WriteToLog(Err.Number, Err.Description, strModule, "CollectData")
    End Sub

    ''' <summary>
    ''' Dispatches on mstrTabName, closes the dialog and writes the collection status row. A tab
    ''' name that matches no case collects nothing, yet the dialog is still closed and the run is
    ''' still marked done. An error in this method is logged and Resume jumps to ExitHandler, which
    ''' skips any remaining steps, including the status write.
    ''' </summary>
    Public Sub PrepareReport()
        On Error GoTo ErrHandler

        Dim strTimeStamp As String = String.Empty

        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")

        ' The default cursor is shown while collecting. ExitHandler restores the wait cursor on
        ' both the normal exit and the error exit.
        Cursor.Current = Cursors.Default
        Select Case mstrTabName
            Case "Password"
                GetPasswordPolicy()
            Case "Account Lockout"
                GetAccountLockoutPolicy()
            Case "Audit"
                GetAuditPolicy()
            Case "User Rights Assignment"
                GetUserRightsAssignmentPolicy()
            Case "Security Options"
                GetSecurityOptions()
            Case "IP Security"
                GetIPSecurityPolicy()
        End Select
        objProcessingDlg.CloseDialog()

        ' Completion is set only when no cancel arrived. A canceled run keeps the False value that
        ' CollectData set.
        If Not mblnReportCollectionCanceled Then
            mblnReportCollectionComplete = True
        End If

        Dim statusValue As String = "D"
        ' "D" marks a finished run and "C" a canceled one. The status is passed to
        ' SetReportCollectionStatus together with the host in UNC form.
        If mblnReportCollectionComplete = False Then statusValue = "C"

        ' The format gives a two-digit day, an abbreviated month name, the year, then a 12-hour
        ' time with seconds and an AM/PM designator.
        strTimeStamp = Format(DateTime.Now, "dd MMM, yyyy, hh:mm:ss tt")
        SetReportCollectionStatus("", "\\" & mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, statusValue, "Policies", TimeStamp, strTimeStamp)
ExitHandler:
        Cursor.Current = Cursors.WaitCursor
        Exit Sub

ErrHandler:
        WriteToLog(Err.Number, Err.Description, strModule, "PrepareReport")
        Resume ExitHandler
    End Sub

    ''' <summary>
    ''' The dialog raises this event when the user cancels. The flag is only polled, so work stops
    ''' at the next check, not at once, and rows already updated stay in the table.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub

    ''' <summary>
    ''' Reads the host's level 0 user modals through NetUserModalsGet: password history, maximum and
    ''' minimum age, and minimum length. It writes them as a single tblPasswordPolicy row, then adds
    ''' the complexity and reversible-encryption settings from WMI. When the API returns nonzero,
    ''' the code is turned into a Win32 message and stored with SetErrorInfo, and no row is written.
    ''' </summary>
    Public Sub GetPasswordPolicy()
        Dim lngLogonInfo As Int32
        Dim lngRetValue As Int32
        Dim strSQL As String
        Dim objConnection As Object
        Dim objRecordset As Object
        Dim blnOpen As Boolean
        Dim blnRecordset As Boolean
        Dim udtUSER_MODALS As USER_MODALS_INFO_0


        strSQL = String.Empty
        objConnection = Nothing
        objRecordset = Nothing
        blnOpen = False
        blnRecordset = False
        udtUSER_MODALS = New USER_MODALS_INFO_0

        objProcessingDlg.SetTitle("Collecting data...")

        Dim pbuffer As IntPtr = Nothing
        Try
            ' A session is opened only when both the user name and the password are set; otherwise
            ' the calls run under the current identity. EstablishSession fills lngLogonInfo, which
            ' is handed back to RemoveSession later.
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, lngLogonInfo, 0)
            End If

            ' On success, pbuffer points to memory allocated by the API. The Finally block returns
            ' it with NetApiBufferFree on every path.
            lngRetValue = NetUserModalsGet(mstrHostName, 0, pbuffer)

            If lngRetValue = 0 Then
                ' Access uses the bare table name, while other back ends prefix it with the
                ' Policies table prefix for this TimeStamp. The where 1=2 filter returns no rows,
                ' so the recordset only supplies the column layout that AddNew fills. The same
                ' pattern repeats in every collector below.
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    strSQL = "Select * from [tblPasswordPolicy] where 1=2"
                    blnOpen = OpenConnection(objConnection, mstrReportDBName)
                Else
                    strSQL = "Select * from [" & GetSQLTablesPrefixName("Policies", TimeStamp) & "tblPasswordPolicy] where 1=2"
                    blnOpen = OpenDBConnectionEx(objConnection, mstrReportDBName)
                End If

                If blnOpen Then
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        blnRecordset = OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenDynamic,
                                                     LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnRecordset = OpenRecordsetEx(objConnection, objRecordset, strSQL)
                    End If
                    If blnRecordset Then
                        ' The struct is copied out of the native buffer only once a recordset
                        ' exists, so a database failure leaves no trace in the report.
                        udtUSER_MODALS = CType(Marshal.PtrToStructure(pbuffer, GetType(USER_MODALS_INFO_0)), USER_MODALS_INFO_0)

                        If mblnReportCollectionCanceled = False Then
                            objProcessingDlg.EnableCancelButton(True)
                            objProcessingDlg.SetReportDescription("Collecting password information of " & mstrHostName)

                            objRecordset.AddNew()
                            objRecordset("Host Name") = "\\" & mstrHostName
                            objRecordset("Enforce password history (passwords remembered)") = udtUSER_MODALS.usrmod0_password_hist_len
                            ' Ages come back in seconds and are divided by 86400 to give days. For
                            ' example, 3628800 gives 42. A negative maximum age is stored as 0
                            ' rather than divided.
                            objRecordset("Maximum password age (days)") = IIf(udtUSER_MODALS.usrmod0_max_passwd_age > -1, udtUSER_MODALS.usrmod0_max_passwd_age / 86400, 0)
                            ' The minimum age has no such guard and is divided as it is; 86400
                            ' gives 1. Integer-valued seconds that are not whole days give
                            ' fractional results.
                            objRecordset("Minimum password age (days)") = (udtUSER_MODALS.usrmod0_min_passwd_age / 86400)
                            objRecordset("Minimum password length (characters)") = udtUSER_MODALS.usrmod0_min_passwd_len

                            ' Fills the two WMI-based columns on the same pending row before
                            ' Update. A WMI failure is recorded by that method and leaves both
                            ' columns untouched.
                            GetAdditionalPasswordInfo(objRecordset)

                            ' Any column that WMI left Nothing is written as "Not defined", so
                            ' those two columns always get a value when the row is stored.
                            If IsNothing(objRecordset("Password must meet complexity requirements").Value) Then
                                objRecordset("Password must meet complexity requirements") = "Not defined"
                            End If
                            If IsNothing(objRecordset("Store password using reversible encryption for all domain users").Value) Then
                                objRecordset("Store password using reversible encryption for all domain users") = "Not defined"
                            End If

                            objRecordset.Update()
                        End If
                    End If
                    ' The session is removed here and again in Finally. The recordset and
                    ' connection are closed with the helpers that match the back end.
                    RemoveSession(mstrHostName, lngLogonInfo)

                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        CloseRecordset(objRecordset, True)
                    Else
                        CloseRecordsetEx(objRecordset)
                    End If
                    objRecordset = Nothing
                End If
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    CloseConnection(objConnection)
                Else
                    CloseDBConnectionEx(objConnection)
                End If
                objConnection = Nothing
            Else
                ' The NetAPI status is used directly as a Win32 error code to get a readable
                ' message for the error record.
                Dim objErr As Win32Exception
                objErr = New Win32Exception(lngRetValue)
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, lngRetValue, objErr.Message, strModule, "GetPasswordPolicy", "Policies", TimeStamp)
                objErr = Nothing


            End If

        Catch ex As Exception
            ' Unexpected exceptions go only to the log file. Unlike API failures, they are not
            ' stored with SetErrorInfo, so the report database shows nothing for them.
            WriteToLog(Err.Number, Err.Description, strModule, "GetPasswordPolicy")
        Finally
            ' The buffer is freed only when the API produced one. Resetting it to Zero keeps any
            ' later check from freeing it a second time.
            If IntPtr.Zero <> pbuffer Then
                NetApiBufferFree(pbuffer)
                pbuffer = IntPtr.Zero
            End If
            udtUSER_MODALS = Nothing
            ' Closes a recordset or connection left open by an exception. On the normal path both
            ' variables are already Nothing, so this call does nothing.
            CloseReportObjects(objRecordset, objConnection)
            If Not objRecordset Is Nothing Then objRecordset = Nothing
            If Not objConnection Is Nothing Then objConnection = Nothing
            RemoveSession(mstrHostName, lngLogonInfo)

        End Try
    End Sub

    ''' <summary>
    ''' Closes whichever of the recordset and the connection is still set, using the Access helpers
    ''' or the other back-end helpers to match how they were opened. Both are ByRef and cleared, so
    ''' calling this again is a no-op.
    ''' </summary>
    Private Sub CloseReportObjects(ByRef objRecordset As Object, ByRef objConnection As Object)
        If Not objRecordset Is Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                CloseRecordset(objRecordset, True)
            Else
                CloseRecordsetEx(objRecordset)
            End If
            objRecordset = Nothing
        End If
        If Not objConnection Is Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                CloseConnection(objConnection)
            Else
                CloseDBConnectionEx(objConnection)
            End If
            objConnection = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Connects to the host's RSOP computer namespace over WMI and reads the precedence 1 boolean
    ''' settings. It copies PasswordComplexity and ClearTextPassword into the caller's pending row
    ''' as Enabled or Disabled. A setting absent from RSOP leaves its column unset for the caller to
    ''' fill. Any failure, including a failed connection, is stored with SetErrorInfo and does not
    ''' reach the caller.
    ''' </summary>
    Public Sub GetAdditionalPasswordInfo(ByRef objRecordSet As Object)
        Dim objQuery As ObjectQuery = Nothing
        Dim objObjectSearchException As ManagementObjectSearcher = Nothing
        Dim objCollection As ManagementObjectCollection = Nothing
        Dim objManagementPath As ManagementScope = Nothing
        Dim secSettings As Object = Nothing


        Try
            objManagementPath = New ManagementScope("\\" & mstrHostName & "\root\RSOP\Computer")
            ' Credentials are attached only when both are set and the host is not this machine,
            ' because WMI rejects explicit credentials on local connections. And evaluates all
            ' three tests, so mstrHostName must not be Nothing here.
            If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) _
                And Not mstrHostName.Equals(System.Environment.MachineName, StringComparison.CurrentCultureIgnoreCase) Then
                objManagementPath.Options.Username = mstrUserName
                objManagementPath.Options.Password = mstrPassword
            End If
            objManagementPath.Connect()
            ' If the scope is not connected, the method returns quietly and neither column is set.
            If objManagementPath.IsConnected Then

                objQuery = New ObjectQuery("Select * from RSOP_SecuritySettingBoolean where precedence = 1")
                objObjectSearchException = New ManagementObjectSearcher(objManagementPath, objQuery)
                objCollection = objObjectSearchException.Get()

                ' A late-bound query reduces each WMI object to its KeyName and Setting. Only the
                ' two password keys pass the Where clause.
                secSettings = From secSetting In objCollection.Cast(Of Object)()
                              Select objKeyName = secSetting.Properties("KeyName").Value, objSetting = secSetting.Properties("Setting").Value
                              Where objKeyName = "PasswordComplexity" Or objKeyName = "ClearTextPassword"

                For Each rcd In secSettings
                    Select Case rcd.objKeyName
                        Case "PasswordComplexity"
                            ' Setting is a boolean, and True maps to "Enabled". The loop later in
                            ' this method writes directly to the named columns of the pending row.
                            objRecordSet("Password must meet complexity requirements") = IIf(rcd.objSetting, "Enabled", "Disabled")
                        Case "ClearTextPassword"
                            objRecordSet("Store password using reversible encryption for all domain users") = IIf(rcd.objSetting, "Enabled", "Disabled")
                    End Select
                Next
            End If
        Catch ex As Exception
            SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, Err.Description, strModule, "GetAdditionalPasswordInfo", "Policies", TimeStamp)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as GetPasswordPolicy but asks for user modals level 3. It writes one
    ''' tblLockoutPolicy row with the lockout duration, the threshold and the counter reset window.
    ''' </summary>
    Public Sub GetAccountLockoutPolicy()
        Dim lngLogonInfo As Int32
        Dim lngRetValue As Int32
        Dim strSQL As String
        Dim objConnection As Object
        Dim objRecordset As Object
        Dim blnOpen As Boolean
        Dim blnRecordset As Boolean
        Dim udtUSER_MODALS As USER_MODALS_INFO_3


        strSQL = String.Empty
        objConnection = Nothing
        objRecordset = Nothing
        blnOpen = False
        blnRecordset = False
        udtUSER_MODALS = New USER_MODALS_INFO_3

        objProcessingDlg.SetTitle("Collecting data...")

        Dim pbuffer As IntPtr = Nothing
        Try
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, lngLogonInfo, 0)
            End If

            ' Level 3 selects the lockout structure, so the buffer is read as USER_MODALS_INFO_3
            ' below.
            lngRetValue = NetUserModalsGet(mstrHostName, 3, pbuffer)

            If lngRetValue = 0 Then
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    strSQL = "Select * from [tblLockoutPolicy] where 1=2"
                    blnOpen = OpenConnection(objConnection, mstrReportDBName)
                Else
                    strSQL = "Select * from [" & GetSQLTablesPrefixName("Policies", TimeStamp) & "tblLockoutPolicy] where 1=2"
                    blnOpen = OpenDBConnectionEx(objConnection, mstrReportDBName)
                End If
                If blnOpen Then
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        blnRecordset = OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenDynamic,
                                                     LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnRecordset = OpenRecordsetEx(objConnection, objRecordset, strSQL)
                    End If
                    If blnRecordset Then
                        udtUSER_MODALS = CType(Marshal.PtrToStructure(pbuffer, GetType(USER_MODALS_INFO_3)), USER_MODALS_INFO_3)

                        If mblnReportCollectionCanceled = False Then
                            objProcessingDlg.EnableCancelButton(True)
                            objProcessingDlg.SetReportDescription("Collecting Account Lockout information of " & mstrHostName)

                            objRecordset.AddNew()
                            objRecordset("Host Name") = "\\" & mstrHostName
                            ' Duration and observation window arrive in seconds and are divided by
                            ' 60, so 1800 becomes 30 minutes. The threshold is a plain count of
                            ' failed logons.
                            objRecordset("Account lockout duration (minutes)") = (udtUSER_MODALS.usrmod3_lockout_duration) / 60
                            objRecordset("Account lockout threshold (invalid logon attempts)") = udtUSER_MODALS.usrmod3_lockout_threshold
                            objRecordset("Reset Account Lockout Counter After (minutes)") = udtUSER_MODALS.usrmod3_lockout_observation_window / 60
                            objRecordset.Update()
                        End If
                    End If
                    RemoveSession(mstrHostName, lngLogonInfo)
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        CloseRecordset(objRecordset, True)
                    Else
                        CloseRecordsetEx(objRecordset)
                    End If
                    objRecordset = Nothing
                End If

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    CloseConnection(objConnection)
                Else
                    CloseDBConnectionEx(objConnection)
                End If
                objConnection = Nothing
            Else
                Dim objErr As Win32Exception
                objErr = New Win32Exception(lngRetValue)
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, lngRetValue, objErr.Message, strModule, "GetAccountLockoutPolicy", "Policies", TimeStamp)
                objErr = Nothing

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetPasswordPolicy")
        Finally
            If IntPtr.Zero <> pbuffer Then
                NetApiBufferFree(pbuffer)
                pbuffer = IntPtr.Zero
            End If
            udtUSER_MODALS = Nothing
            CloseReportObjects(objRecordset, objConnection)
            If Not objRecordset Is Nothing Then objRecordset = Nothing
            If Not objConnection Is Nothing Then objConnection = Nothing
            RemoveSession(mstrHostName, lngLogonInfo)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the host's LSA policy with audit-view access and reads the audit events information.
    ''' It writes one tblAuditPolicy row per audit category, with Yes or No for success logging and
    ''' for failure logging. LSA status codes go through LsaNtStatusToWinError before a message is
    ''' built.
    ''' </summary>
    Public Sub GetAuditPolicy()
        Dim udtPolicyAudit As Policy_Audit_Events_Info
        Dim strSQL As String
        Dim objConnection As Object
        Dim objRecordset As Object
        Dim lngRetValue As Integer
        Dim lngLogonInfo As Int32
        Dim pObjectAttrib As LSA_OBJECT_ATTRIBUTES
        Dim objHost As LSA_UNICODE_STRING
        Dim hPolicy As IntPtr
        Dim blnOpen As Boolean
        Dim blnRecordset As Boolean
        Dim pbuffer As IntPtr
        Dim toggles() As Int32
        Dim strAuditEvents() As String
        Dim intCount As Int32

        strSQL = String.Empty
        objConnection = Nothing
        objRecordset = Nothing
        blnOpen = False
        blnRecordset = False
        objHost = New LSA_UNICODE_STRING
        pObjectAttrib = New LSA_OBJECT_ATTRIBUTES
        toggles = Nothing
        udtPolicyAudit = New Policy_Audit_Events_Info
        lngLogonInfo = 0
        strAuditEvents = Nothing
        objProcessingDlg.SetTitle("Collecting data...")

        Try
            ' Display names for the audit categories. The name at position i is paired with entry
            ' i of the LSA toggle array, so this order is the only link between a name and its
            ' setting.
            strAuditEvents = GetAuditPolicies()

            ' The attributes struct gets its own size as Length; its other fields are left at
            ' their defaults for LsaOpenPolicy.
            pObjectAttrib.Length = Marshal.SizeOf(GetType(LSA_OBJECT_ATTRIBUTES))

            objHost = InitLsaString(mstrHostName)

            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, lngLogonInfo, 0)
            End If

            ' hPolicy is closed in this method once the rows are written, or in Finally on any
            ' other path.
            lngRetValue = CInt(LsaOpenPolicy(objHost, pObjectAttrib, Policy_View_Audit_Information, hPolicy))

            If lngRetValue = 0 Then
                lngRetValue = CInt(LsaQueryInformationPolicy(hPolicy, LSA_AUDIT_EVENTS_INFO_LEVEL, pbuffer))
                If lngRetValue <> 0 Then
                    SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, lngRetValue, New Win32Exception(LsaNtStatusToWinError(lngRetValue)).Message, strModule, "GetAuditPolicy", "Policies", TimeStamp)
                    ' Exit Try skips the database work and goes straight to Finally, which frees
                    ' pbuffer and closes hPolicy.
                    Exit Try
                End If

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    strSQL = "Select * from [tblAuditPolicy] where 1=2"
                    blnOpen = OpenConnection(objConnection, mstrReportDBName)
                Else
                    strSQL = "Select * from [" & GetSQLTablesPrefixName("Policies", TimeStamp) & "tblAuditPolicy] where 1=2"
                    blnOpen = OpenDBConnectionEx(objConnection, mstrReportDBName)
                End If

                If blnOpen Then
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        blnRecordset = OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenDynamic,
                                                     LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnRecordset = OpenRecordsetEx(objConnection, objRecordset, strSQL)
                    End If
                    If blnRecordset Then
                        udtPolicyAudit = CType(Marshal.PtrToStructure(pbuffer, GetType(Policy_Audit_Events_Info)), Policy_Audit_Events_Info)
                        ReDim toggles(udtPolicyAudit.MaximumAuditEventCount)
                        ' Marshal.Copy reads MaximumAuditEventCount Int32 values from the native
                        ' array that EventAuditingOptions points to. The array lives inside
                        ' pbuffer, so the copy has to happen before LsaFreeMemory.
                        Marshal.Copy(New IntPtr(udtPolicyAudit.EventAuditingOptions.ToInt64), toggles, 0, CInt(udtPolicyAudit.MaximumAuditEventCount))

                        intCount = strAuditEvents.GetLength(0)

                        ' Rows are limited to the smaller of the name count and the LSA count. For
                        ' example, 9 names and 10 toggles give 9 rows, so neither array is read
                        ' past its filled part.
                        intCount = CInt(IIf(intCount > udtPolicyAudit.MaximumAuditEventCount, udtPolicyAudit.MaximumAuditEventCount, intCount))

                        If mblnReportCollectionCanceled = False Then
                            objProcessingDlg.SetReportDescription("Collecting Audit Policy information of " & mstrHostName)
                            objProcessingDlg.EnableCancelButton(True)
                            For intIndex As Integer = 0 To intCount - 1

                                objProcessingDlg.SetReportItemDescription("Processing: " & strAuditEvents(intIndex))
                                objRecordset.AddNew()
                                objRecordset("Host Name") = "\\" & mstrHostName
                                objRecordset("Policy Name") = strAuditEvents(intIndex)

                                ' Bit 1 means success is audited and bit 2 means failure is
                                ' audited, so 3 gives Yes for both. Any value outside 0 to 3
                                ' leaves both columns unset.
                                Select Case toggles(intIndex)
                                    Case 0
                                        objRecordset("Log Success") = "No"
                                        objRecordset("Log Failure") = "No"
                                    Case 1
                                        objRecordset("Log Success") = "Yes"
                                        objRecordset("Log Failure") = "No"
                                    Case 2
                                        objRecordset("Log Success") = "No"
                                        objRecordset("Log Failure") = "Yes"
                                    Case 3
                                        objRecordset("Log Success") = "Yes"
                                        objRecordset("Log Failure") = "Yes"
                                End Select

                                objRecordset.Update()
                            Next
                        End If

                        ' The buffer and the handle are freed and zeroed here, so the checks in
                        ' Finally skip them.
                        LsaFreeMemory(pbuffer)
                        pbuffer = IntPtr.Zero

                        LsaClose(hPolicy)
                        hPolicy = IntPtr.Zero

                    End If
                    RemoveSession(mstrHostName, lngLogonInfo)
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        CloseRecordset(objRecordset, True)
                    Else
                        CloseRecordsetEx(objRecordset)
                    End If
                    objRecordset = Nothing
                End If

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    CloseConnection(objConnection)
                Else
                    CloseDBConnectionEx(objConnection)
                End If
                objConnection = Nothing
            Else
                Dim objErr As Win32Exception

                objErr = New Win32Exception(LsaNtStatusToWinError(lngRetValue))
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, lngRetValue, objErr.Message, strModule, "GetAuditPolicy", "Policies", TimeStamp)
                objErr = Nothing

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetAuditPolicy")
        Finally
            If IntPtr.Zero <> pbuffer Then
                LsaFreeMemory(pbuffer)
                pbuffer = IntPtr.Zero
            End If
            If IntPtr.Zero <> hPolicy Then
                LsaClose(hPolicy)
                hPolicy = IntPtr.Zero
            End If
            toggles = Nothing
            udtPolicyAudit = Nothing
            CloseReportObjects(objRecordset, objConnection)
            If Not objRecordset Is Nothing Then objRecordset = Nothing
            If Not objConnection Is Nothing Then objConnection = Nothing
            RemoveSession(mstrHostName, lngLogonInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the host's LSA policy and, for each privilege in the GetUserRigths dictionary, lists
    ''' the accounts that hold it. It writes one tblPrivileges row per account. Each dictionary
    ''' value carries the LSA privilege name at index 0 and the display name at index 1.
    ''' </summary>
    Public Sub GetUserRightsAssignmentPolicy()
        Dim privileges As Dictionary(Of String, String()) = Nothing
        Dim strSQL As String = String.Empty
        Dim blnOpen As Boolean
        Dim blnRecordset As Boolean
        Dim objRecordset As Object = Nothing
        Dim objConnection As Object = Nothing
        Dim lngLogonInfo As Int32
        Dim lngStatus As Int32
        Dim pPrivilegeName As LSA_UNICODE_STRING = New LSA_UNICODE_STRING
        Dim pObjectAttrib As LSA_OBJECT_ATTRIBUTES = New LSA_OBJECT_ATTRIBUTES
        Dim hPolicy As IntPtr
        Dim enumerationBuffer As IntPtr
        Dim accountList As List(Of String)
        Dim enumerationCount As Integer
        Dim accountsPointer As IntPtr

        hPolicy = Nothing
        enumerationBuffer = Nothing
        accountsPointer = Nothing
        accountList = Nothing
        enumerationCount = 0

        objProcessingDlg.SetTitle("Collecting data...")

        Try
            privileges = GetUserRigths
            pObjectAttrib.Length = Marshal.SizeOf(GetType(LSA_OBJECT_ATTRIBUTES))
            ' pPrivilegeName first holds the host name for LsaOpenPolicy. It is then reused for
            ' each privilege name in the loop.
            pPrivilegeName = InitLsaString(mstrHostName)
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, lngLogonInfo, 0)
            End If

            ' The handle is opened with view-local-information and lookup-names access for the
            ' per-privilege enumeration calls. A failure here is reported once for the whole tab.
            lngStatus = CInt(LsaOpenPolicy(pPrivilegeName, pObjectAttrib, POLICY_VIEW_LOCAL_INFORMATION Or _
                                    POLICY_LOOKUP_NAMES, hPolicy))

            If lngStatus = 0 Then

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    strSQL = "Select * from [tblPrivileges] where 1=2"
                    blnOpen = OpenConnection(objConnection, mstrReportDBName)
                Else
                    strSQL = "Select * from [" & GetSQLTablesPrefixName("Policies", TimeStamp) & "tblPrivileges] where 1=2"
                    blnOpen = OpenDBConnectionEx(objConnection, mstrReportDBName)
                End If

                If blnOpen Then

                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        blnRecordset = OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenDynamic,
                                                     LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnRecordset = OpenRecordsetEx(objConnection, objRecordset, strSQL)
                    End If

                    If blnRecordset Then
                        objProcessingDlg.EnableCancelButton(True)
                        ' The cancel flag is checked before each privilege. Once it is set, the
                        ' loop exits and the rows already written are kept.
                        For Each privilege In privileges
                            If Not mblnReportCollectionCanceled Then

                                objProcessingDlg.SetReportDescription("Collecting User Rights Assignment Policy information of " & mstrHostName)
                                objProcessingDlg.SetReportItemDescription("Processing: " & privilege.Value(1))

                                pPrivilegeName = InitLsaString(privilege.Value(0))
                                lngStatus = CInt(LsaEnumerateAccountsWithUserRight(hPolicy, pPrivilegeName, enumerationBuffer, enumerationCount))
                                If lngStatus = 0 Then
                                    ' A copy of the buffer pointer is passed because
                                    ' GetAccountsWithRight advances the pointer it receives by
                                    ' reference. enumerationBuffer keeps the start address, which
                                    ' LsaFreeMemory needs.
                                    accountsPointer = enumerationBuffer
                                    accountList = GetAccountsWithRight(accountsPointer, enumerationCount)
                                    For Each item As String In accountList
                                        objRecordset.AddNew()
                                        objRecordset("Host Name") = "\\" & mstrHostName
                                        objRecordset("Privilege") = privilege.Value(1)
                                        objRecordset("Account Name") = item
                                        objRecordset.Update()

                                    Next
                                    accountsPointer = Nothing
                                    accountList = Nothing
                                ElseIf lngStatus = -2147483622 Then
                                    ' For this one status, the privilege is still listed, as a row
                                    ' whose Account Name stays empty.
                                    objRecordset.AddNew()
                                    objRecordset("Host Name") = "\\" & mstrHostName
                                    objRecordset("Privilege") = privilege.Value(1)
                                    objRecordset.Update()
                                Else
                                    Dim objErr As Win32Exception
                                    objErr = New Win32Exception(CInt(LsaNtStatusToWinError(lngStatus)))
                                    ' A failure for this privilege is recorded, and the loop goes on
                                    ' with the next privilege.
                                    SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, "Privilege: " & privilege.Value(1), objErr.ErrorCode, _
                                                 objErr.Message, strModule, "GetUserRightsAssignmentPolicy", "Policies", TimeStamp)
                                    objErr = Nothing
                                End If
                                ' The count and the buffer are reset for each privilege, and the
                                ' buffer is handed to LsaFreeMemory even after a failed call.
                                enumerationCount = 0
                                LsaFreeMemory(enumerationBuffer)
                                enumerationBuffer = IntPtr.Zero
                            Else
                                Exit For
                            End If
                            pPrivilegeName = Nothing
                        Next
                    End If
                    RemoveSession(mstrHostName, lngLogonInfo)
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        CloseRecordset(objRecordset, True)
                    Else
                        CloseRecordsetEx(objRecordset)
                    End If
                    objRecordset = Nothing
                End If

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    CloseConnection(objConnection)
                Else
                    CloseDBConnectionEx(objConnection)
                End If
                objConnection = Nothing
            Else

                Dim objErr As Win32Exception
                objErr = New Win32Exception(CInt(LsaNtStatusToWinError(lngStatus)))
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, objErr.ErrorCode, objErr.Message, strModule, "GetUserRightsAssignmentPolicy", "Policies", TimeStamp)
                objErr = Nothing
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetUserRightsAssignment")
        Finally
            If IntPtr.Zero <> enumerationBuffer Then
                LsaFreeMemory(enumerationBuffer)
                enumerationBuffer = IntPtr.Zero
            End If
            If IntPtr.Zero <> hPolicy Then
                LsaClose(hPolicy)
                hPolicy = IntPtr.Zero
            End If
            pPrivilegeName = Nothing
            privileges = Nothing
            accountList = Nothing
            CloseReportObjects(objRecordset, objConnection)
            If Not objRecordset Is Nothing Then objRecordset = Nothing
            If Not objConnection Is Nothing Then objConnection = Nothing
            RemoveSession(mstrHostName, lngLogonInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Walks availableAccounts consecutive LSA_ENUMERATION_INFORMATION records starting at
    ''' accountsBuffer, and resolves each SID to an account name on the target host. accountsBuffer
    ''' is ByRef and ends up past the last record; three records move it by three struct sizes. Zero
    ''' accounts gives an empty list. An exception stops the walk, and the names gathered so far are
    ''' returned.
    ''' </summary>
    Public Function GetAccountsWithRight(ByRef accountsBuffer As IntPtr, ByRef availableAccounts As Integer) As List(Of String)
        Dim accountName As String = Nothing
        Dim sid As SecurityIdentifier = Nothing
        Dim accounts As List(Of String) = Nothing
        Try
            Dim lsaEnumerationInfo As LSA_ENUMERATION_INFORMATION = New LSA_ENUMERATION_INFORMATION()
            accounts = New List(Of String)

            For count As Integer = 0 To (availableAccounts - 1) Step 1

                lsaEnumerationInfo = CType(Marshal.PtrToStructure(accountsBuffer, GetType(LSA_ENUMERATION_INFORMATION)), LSA_ENUMERATION_INFORMATION)
                sid = New SecurityIdentifier(lsaEnumerationInfo.PSid)
                ' ConvertSIDToAccountName fills accountName through ByRef, and the name is added
                ' as it is, even if the lookup left it Nothing.
                ConvertSIDToAccountName(sid, mstrHostName, accountName)
                accounts.Add(accountName)
                accountsBuffer = IntPtr.Add(accountsBuffer, Marshal.SizeOf(GetType(LSA_ENUMERATION_INFORMATION)))
                sid = Nothing
                accountName = Nothing
                lsaEnumerationInfo = Nothing
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetAccountsWithRight")
        End Try
        Return accounts
    End Function

    ''' <summary>
    ''' Reads the local IPsec policy store under HKLM on the host through the remote registry. It
    ''' writes one tblIpPolicy row per subkey whose ClassName is ipsecPolicy, with the name, the
    ''' description, whether that policy is active, and the last change time.
    ''' </summary>
    Public Sub GetIPSecurityPolicy()
        Dim strSQL As String = String.Empty
        Dim blnOpen As Boolean = False
        Dim blnRecordset As Boolean = False
        Dim strClassName As String = Nothing
        Dim objRecordset As Object = Nothing
        Dim objConnection As Object = Nothing
        Dim objRegKey As RegistryKey = Nothing
        Dim objSubKey As RegistryKey = Nothing
        Dim objBaseKey As RegistryKey = Nothing
        Dim intLogInfo As Integer = 0
        Dim intResult As Integer = 0
        Dim strActivePolicy As String = Nothing
        Dim strSubKey As String = "SOFTWARE\POLICIES\MICROSOFT\WINDOWS\IPSEC\POLICY\LOCAL"
        Dim subkeynames As String() = Nothing
        Dim subcount As Integer = 0

        objProcessingDlg.SetTitle("Collecting data...")

        Try

            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, intLogInfo, 0)
            End If

            ' And does not short-circuit, so IsRegistryAccessAllowed runs even when the session
            ' step set intLogInfo. The error branch reports the session value first and falls back
            ' to intResult only when the session value is 0.
            If intLogInfo = 0 And IsRegistryAccessAllowed(mstrHostName, strSubKey, intResult) Then

                objProcessingDlg.SetReportDescription($"Collecting IpSecurity information of {mstrHostName}")

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    strSQL = "Select * from [tblIpPolicy] where 1=2"
                    blnOpen = OpenConnection(objConnection, mstrReportDBName)
                Else
                    strSQL = "Select * from [" & GetSQLTablesPrefixName("Policies", TimeStamp) & "tblIpPolicy] where 1=2"
                    blnOpen = OpenDBConnectionEx(objConnection, mstrReportDBName)
                End If

                If blnOpen Then

                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        blnRecordset = OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenDynamic,
                                                     LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnRecordset = OpenRecordsetEx(objConnection, objRecordset, strSQL)
                    End If

                    If blnRecordset Then

                        ' RegistryView.Default is used here, while GetSecurityOptions opens the
                        ' 64-bit view.
                        objBaseKey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, mstrHostName, RegistryView.Default)
                        objRegKey = objBaseKey.OpenSubKey(strSubKey, False)
                        ' ActivePolicy may be missing. In that case, every policy is reported as
                        ' not assigned.
                        strActivePolicy = CType(objRegKey.GetValue("ActivePolicy"), String)

                        subkeynames = objRegKey.GetSubKeyNames()
                        subcount = objRegKey.SubKeyCount

                        For subLoop As Integer = 0 To subcount - 1
                            ' The previous subkey is closed before the next one is opened, so only
                            ' one stays open at a time. Finally closes the last one.
                            If objSubKey IsNot Nothing Then objSubKey.Close()
                            objSubKey = objRegKey.OpenSubKey(subkeynames(subLoop), False)
                            strClassName = CType(objSubKey.GetValue("ClassName"), String)
                            ' The class name is matched ignoring case. Subkeys of any other class
                            ' are skipped without a row.
                            If String.Compare(strClassName, "ipsecPolicy", True) = 0 Then

                                objProcessingDlg.SetReportItemDescription($"Processing: {objSubKey.GetValue("ipsecName")}")
                                objRecordset.AddNew()
                                objRecordset("Host Name") = "\\" & mstrHostName
                                objRecordset("Policy Name") = objSubKey.GetValue("ipsecName")
                                objRecordset("Description") = objSubKey.GetValue("description")

                                If Not String.IsNullOrEmpty(strActivePolicy) Then
                                    ' Assignment is a substring test: the policy is marked
                                    ' assigned when its name value appears anywhere inside
                                    ' ActivePolicy.
                                    If strActivePolicy.Contains(CType(objSubKey.GetValue("name"), String)) Then
                                        objRecordset("Policy Assigned") = "Yes"
                                    Else
                                        objRecordset("Policy Assigned") = "No"
                                    End If
                                Else
                                    objRecordset("Policy Assigned") = "No"
                                End If
                                If Not IsNothing(objSubKey.GetValue("whenChanged")) Then
                                    ' whenChanged is taken as seconds counted from 1970 and
                                    ' formatted by ConvertREG_DWORDToDateTime. When the value is
                                    ' absent, the column is left empty.
                                    objRecordset("Last Modified") = ConvertREG_DWORDToDateTime(CLng(objSubKey.GetValue("whenChanged")))
                                End If

                                objRecordset.Update()
                                strClassName = Nothing
                            End If
                        Next
                    End If
                    RemoveSession(mstrHostName, intLogInfo)
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        CloseRecordset(objRecordset, True)
                    Else
                        CloseRecordsetEx(objRecordset)
                    End If
                    objRecordset = Nothing
                End If

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    CloseConnection(objConnection)
                Else
                    CloseDBConnectionEx(objConnection)
                End If
                objConnection = Nothing

            Else
                ' A nonzero session result takes precedence. Otherwise the registry check's result
                ' becomes the Win32 error code for the message.
                If intLogInfo = 0 Then
                    intLogInfo = intResult
                End If

                Dim objErr As Win32Exception

                objErr = New Win32Exception(CInt(intLogInfo))
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, intLogInfo, objErr.Message, _
                                    strModule, "GetIPSecurityPolicy", "Policies", TimeStamp)
                objErr = Nothing
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetIPSecurityPolicy")
        Finally
            subkeynames = Nothing
            If objSubKey IsNot Nothing Then objSubKey.Close()
            If objRegKey IsNot Nothing Then objRegKey.Close()
            If objBaseKey IsNot Nothing Then objBaseKey.Close()
            objRegKey = Nothing
            objSubKey = Nothing
            CloseReportObjects(objRecordset, objConnection)
            If Not objRecordset Is Nothing Then objRecordset = Nothing
            If Not objConnection Is Nothing Then objConnection = Nothing

            RemoveSession(mstrHostName, intLogInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Security Options report from the SeCEdit Reg Values list on the host. Each listed
    ''' subkey with an entry in GetSecEditKeysDisplayNames is resolved to a real registry key and
    ''' value, read according to its value kind, formatted by GetActualDisplayValue and stored as a
    ''' tblSecPolicy row. A missing key or value is stored as Not Defined. Unless the run was
    ''' canceled, the account options and the WMI-based options are appended after the loop.
    ''' </summary>
    Public Sub GetSecurityOptions()
        Dim strSQL As String = String.Empty
        Dim blnOpen As Boolean = False
        Dim blnRecordset As Boolean = False
        Dim objRecordset As Object = Nothing
        Dim objConnection As Object = Nothing
        Dim objSecurityOptionKey As RegistryKey = Nothing
        Dim regSecurityOptionsKey As RegistryKey = Nothing
        Dim objBaseKey As RegistryKey = Nothing
        Dim regSecurityOptionsSubKeys As String() = Nothing
        Dim secEditKeySettings As Dictionary(Of String, String()) = Nothing
        Dim lngLogonInfo As Int32 = 0
        Dim intSubKeyCount As Integer = 0
        Dim strSubKeyDetails As String() = Nothing
        Dim hSecEditSubkey As String = Nothing
        Dim strValueName As String = Nothing
        Dim strPolicyName As String = Nothing
        Dim strValue As String = Nothing
        Dim strActualValuePolicyRegKey As String = Nothing
        Dim intValueType As Integer
        Dim enmDisplayType As PolicyDisplayType
        Dim intResult As Integer = 0
        Dim strSubKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\SeCEdit\Reg Values"

        objProcessingDlg.SetTitle("Collecting data...")

        Try
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, lngLogonInfo, 0)
            End If

            If lngLogonInfo = 0 And IsRegistryAccessAllowed(mstrHostName, strSubKey, intResult) Then
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    strSQL = "Select * from [tblSecPolicy] where 1=2"
                    blnOpen = OpenConnection(objConnection, mstrReportDBName)
                Else
                    strSQL = "Select * from [" & GetSQLTablesPrefixName("Policies", TimeStamp) & "tblSecPolicy] where 1=2"
                    blnOpen = OpenDBConnectionEx(objConnection, mstrReportDBName)
                End If

                If blnOpen Then
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                        blnRecordset = OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenDynamic,
                                                     LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
                    Else
                        blnRecordset = OpenRecordsetEx(objConnection, objRecordset, strSQL)
                    End If
                    If blnRecordset Then
                        secEditKeySettings = GetSecEditKeysDisplayNames()
                        ' The remote LocalMachine hive is opened once, and both the SeCEdit list
                        ' and every resolved policy key are opened beneath it.
                        objBaseKey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, mstrHostName, RegistryView.Registry64)
                        regSecurityOptionsKey = objBaseKey.OpenSubKey(strSubKey, False)
                        regSecurityOptionsSubKeys = regSecurityOptionsKey.GetSubKeyNames()
                        intSubKeyCount = regSecurityOptionsKey.SubKeyCount
                        objProcessingDlg.EnableCancelButton(True)
                        objProcessingDlg.SetReportDescription("Collecting Security Options information of " & mstrHostName)
                        For subLoop As Integer = 0 To intSubKeyCount - 1
                            Try
                                If Not mblnReportCollectionCanceled Then
                                    objSecurityOptionKey = regSecurityOptionsKey.OpenSubKey(regSecurityOptionsSubKeys(subLoop), False)
                                    ' SeCEdit subkey names use "/" as the separator. Replacing it
                                    ' gives the dictionary key, and the text after the last
                                    ' backslash is the value name. For example, "A/B/C" gives the
                                    ' key "A\B\C" and the value name "C".
                                    hSecEditSubkey = regSecurityOptionsSubKeys(subLoop).Replace("/", "\")
                                    strValueName = hSecEditSubkey.Substring(hSecEditSubkey.LastIndexOf("\") + 1)
                                    ' Subkeys without a dictionary entry are skipped and produce
                                    ' no row.
                                    If secEditKeySettings.ContainsKey(hSecEditSubkey) Then
                                        strSubKeyDetails = secEditKeySettings(hSecEditSubkey)
                                        ' The details hold the registry path at index 0, the
                                        ' policy display name at index 1 and a PolicyDisplayType
                                        ' number at index 2.
                                        strPolicyName = strSubKeyDetails(1)
                                        objProcessingDlg.SetReportItemDescription("Processing: " & strPolicyName)
                                        strActualValuePolicyRegKey = strSubKeyDetails(0)
                                        ' Everything up to and including the first backslash is
                                        ' dropped, so the rest can be opened under the
                                        ' LocalMachine base key. For example, "MACHINE\Software\X"
                                        ' becomes "Software\X".
                                        strActualValuePolicyRegKey = strActualValuePolicyRegKey.Remove(0, strActualValuePolicyRegKey.IndexOf("\", 0) + 1)
                                        enmDisplayType = CType(strSubKeyDetails(2), PolicyDisplayType)
                                        ' The key opened from the SeCEdit list is closed before
                                        ' the real key is opened into the same variable.
                                        If objSecurityOptionKey IsNot Nothing Then objSecurityOptionKey.Close()
                                        objSecurityOptionKey = objBaseKey.OpenSubKey(strActualValuePolicyRegKey, False)
                                        If objSecurityOptionKey IsNot Nothing Then
                                            Dim subKeyValueNames As String() = objSecurityOptionKey.GetValueNames()
                                            ' The value name is matched ignoring case. A missing
                                            ' key and a missing value both lead to a Not Defined
                                            ' row.
                                            If subKeyValueNames.Contains(strValueName, StringComparer.CurrentCultureIgnoreCase) Then
                                                intValueType = CInt(objSecurityOptionKey.GetValueKind(strValueName))
                                                'https://msdn.microsoft.com/en-us/library/windows/desktop/dd542741(v=vs.85).aspx
                                                strValue = Nothing
                                                ' The numbers are RegistryValueKind values. Strings
                                                ' and numbers become text, binary becomes
                                                ' dash-separated hex such as "01-0A", and a
                                                ' multi-string becomes one line per entry. Kinds 0,
                                                ' 2 and -1 leave strValue Nothing.
                                                Select Case intValueType
                                                    Case 0
                                                        'REG_NONE
                                                    Case 1
                                                        Dim strRegStringValue As String = Nothing
                                                        strRegStringValue = CStr(objSecurityOptionKey.GetValue(strValueName))
                                                        strValue = strRegStringValue
                                                    Case 2
                                                        'REG_EXPAND_SZ
                                                    Case 3
                                                        Dim strRegByteValue As String = Nothing
                                                        Dim objValue As Object = Nothing
                                                        objValue = CType(objSecurityOptionKey.GetValue(strValueName), Object)
                                                        strRegByteValue = BitConverter.ToString(CType(objValue, Byte()))
                                                        strValue = strRegByteValue
                                                    Case 4
                                                        Dim strRegInt32Value As String = Nothing
                                                        strRegInt32Value = CStr(objSecurityOptionKey.GetValue(strValueName))
                                                        strValue = strRegInt32Value
                                                    Case 7
                                                        strValue = Nothing
                                                        Dim strRegMultiSzArray As String() = Nothing
                                                        strRegMultiSzArray = CType(objSecurityOptionKey.GetValue(strValueName), String())
                                                        Dim sb As New StringBuilder()
                                                        ' Each entry is followed by a line break, so the
                                                        ' stored text also ends with one.
                                                        For Each txt As String In strRegMultiSzArray
                                                            sb.AppendLine(txt)
                                                        Next
                                                        strValue = sb.ToString()
                                                        sb = Nothing
                                                        strRegMultiSzArray = Nothing
                                                    Case 11
                                                        Dim strRegInt64Value As String = Nothing
                                                        strRegInt64Value = CStr(objSecurityOptionKey.GetValue(strValueName))
                                                        strValue = strRegInt64Value
                                                    Case -1
                                                        'REG_NO_VALUE_TYPE

                                                End Select

                                                ' The variable is reused to hold the formatted
                                                ' display value for the row.
                                                strActualValuePolicyRegKey = GetActualDisplayValue(hSecEditSubkey, strValue, enmDisplayType)

                                                StorePolicyDetails(objRecordset, mstrHostName, strPolicyName, strActualValuePolicyRegKey)
                                            Else
                                                StorePolicyDetails(objRecordset, mstrHostName, strPolicyName, "Not Defined")
                                            End If
                                        Else
                                            StorePolicyDetails(objRecordset, mstrHostName, strPolicyName, "Not Defined")
                                        End If

                                    End If
                                Else
                                    Exit For
                                End If

                            Catch ex As Exception
                                ' A failure on one subkey is recorded with the policy name, and
                                ' the loop moves on to the next subkey. Finally resets the
                                ' per-subkey variables, so nothing carries over into the next
                                ' pass.
                                SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName & " - " & strPolicyName, lngLogonInfo, Err.Description, strModule, "GetSecurityOptions", "Policies", TimeStamp)
                            Finally
                                If objSecurityOptionKey IsNot Nothing Then objSecurityOptionKey.Close()
                                objSecurityOptionKey = Nothing
                                strSubKeyDetails = Nothing
                                intValueType = 0
                                enmDisplayType = Nothing
                                hSecEditSubkey = Nothing
                                strActualValuePolicyRegKey = Nothing
                                strValueName = Nothing
                                strPolicyName = Nothing
                            End Try
                        Next
                        ' Skipped on cancel, so a canceled run ends after the registry loop with
                        ' only the rows written so far.
                        If Not mblnReportCollectionCanceled Then
                            StoreAccountsPolices(mstrHostName, objRecordset)
                            StoreForceLogOffPolicyValue(mstrHostName, objRecordset)
                        End If
                    End If
                End If
                RemoveSession(mstrHostName, lngLogonInfo)
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    CloseRecordset(objRecordset, True)
                Else
                    CloseRecordsetEx(objRecordset)
                End If
                objRecordset = Nothing

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseEnum.ACCESS Then
                    CloseConnection(objConnection)
                Else
                    CloseDBConnectionEx(objConnection)
                End If
                objConnection = Nothing

            Else
                ' The same error-code choice as in GetIPSecurityPolicy: the session result first,
                ' then the registry check's result.
                If lngLogonInfo = 0 Then
                    lngLogonInfo = intResult
                End If

                Dim objErr As Win32Exception

                objErr = New Win32Exception(CInt(lngLogonInfo))
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, lngLogonInfo, objErr.Message, strModule, "GetSecurityOptions", "Policies", TimeStamp)
                objErr = Nothing
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetSecurityOptions")
        Finally
            regSecurityOptionsSubKeys = Nothing
            If regSecurityOptionsKey IsNot Nothing Then regSecurityOptionsKey.Close()
            If objBaseKey IsNot Nothing Then objBaseKey.Close()
            regSecurityOptionsKey = Nothing
            objSecurityOptionKey = Nothing
            secEditKeySettings = Nothing
            CloseReportObjects(objRecordset, objConnection)
            If Not objRecordset Is Nothing Then objRecordset = Nothing
            If Not objConnection Is Nothing Then objConnection = Nothing
            RemoveSession(mstrHostName, lngLogonInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Turns raw registry text into report text according to the display type. Type 1 is a 0 or
    ''' nonzero switch shown as Disabled or Enabled. Type 4 indexes the key's choice list by the
    ''' numeric value. Type 6 decodes bit masks for the two NTLM minimum-security keys and the
    ''' Kerberos encryption key. Types 2, 3 and 5 pass the text through. A unit is then appended
    ''' when GetPolicyValueDisplayUnit lists the key. On error, the message is logged and whatever
    ''' was built so far, possibly Nothing, is returned.
    ''' </summary>
    Private Function GetActualDisplayValue(ByVal strRegKey As String, ByVal strValue As String, ByVal intDisplayType As Integer) As String
        Dim strDisplayValue As String = Nothing
        Dim valueChoices As Dictionary(Of String, String()) = Nothing
        Dim displayUnits As Dictionary(Of String, String) = Nothing

        Try
            displayUnits = GetPolicyValueDisplayUnit
            Select Case intDisplayType
                Case 1
                    ' Convert.ToInt32 of a Nothing string gives 0, so a value of an unread kind
                    ' shows as Disabled.
                    strDisplayValue = CStr(IIf(Convert.ToInt32(strValue) = 0, "Disabled", "Enabled"))
                Case 4
                    valueChoices = GetSecurityOptionsValueChoices
                    If valueChoices.ContainsKey(strRegKey) Then
                        Dim strChoices As String() = Nothing
                        strChoices = valueChoices(strRegKey)
                        ' The numeric value is the array index, so "2" returns the third choice. A
                        ' key without a choice list leaves the result Nothing.
                        strDisplayValue = strChoices(CInt(strValue))
                        strChoices = Nothing
                        valueChoices = Nothing
                    End If
                Case 6
                    ' Type 6 keys other than these three leave the result Nothing before a unit is
                    ' considered.
                    If strRegKey.Equals("MACHINE\System\CurrentControlSet\Control\Lsa\MSV1_0\NTLMMinClientSec", StringComparison.CurrentCultureIgnoreCase) Or _
                        strRegKey.Equals("MACHINE\System\CurrentControlSet\Control\Lsa\MSV1_0\NTLMMinServerSec", StringComparison.CurrentCultureIgnoreCase) Then
                        strDisplayValue = GetMinimumSessionSecurityPoliciesAptValue(strValue)
                    ElseIf strRegKey.Equals("MACHINE\Software\Microsoft\Windows\CurrentVersion\Policies\System\Kerberos\Parameters\SupportedEncryptionTypes", StringComparison.CurrentCultureIgnoreCase) Then
                        strDisplayValue = GetConfigureEncryptionPolicyValue(strValue)
                    End If
                Case 5
                    strDisplayValue = strValue
                Case 2
                    strDisplayValue = strValue
                Case 3
                    strDisplayValue = strValue
            End Select

            ' For example, "30" with a listed unit becomes "30", a space, then the unit. With a
            ' Nothing value, the result is just a space followed by the unit.
            If displayUnits.ContainsKey(strRegKey) Then
                Dim strUnit As String = Nothing
                strUnit = displayUnits(strRegKey)
                strDisplayValue = strDisplayValue & " " & strUnit
                strUnit = Nothing
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetActualDisplayValue")
        Finally
            valueChoices = Nothing
            displayUnits = Nothing
        End Try

        Return strDisplayValue
    End Function

    ''' <summary>
    ''' Lists the session-security requirements set in the mask, joined by commas, and gives "No
    ''' minimum" for 0. Each matched flag appends its text and a comma, and the final comma is
    ''' removed. For example, &amp;H20080000 gives "Require NTLMv2 session security,Require 128-bit
    ''' encryption". A nonzero mask with none of the four bits leaves the builder empty, so Remove
    ''' throws, the error is logged and Nothing is returned.
    ''' </summary>
    Private Function GetMinimumSessionSecurityPoliciesAptValue(ByVal objValue As Object) As String
        Dim strResult As String
        Dim sbValue As StringBuilder
        ' The conversion runs before the Try, so non-numeric text raises to GetActualDisplayValue,
        ' which logs it there.
        Dim intValue As Integer = Convert.ToInt32(objValue)

        sbValue = Nothing
        strResult = Nothing

        Try
            If intValue = 0 Then
                strResult = "No minimum"
            Else
                sbValue = New StringBuilder()
                If (intValue And &H10) <> 0 Then
                    sbValue.Append("Require message integrity")
                    sbValue.Append(",")
                End If
                If (intValue And &H20) <> 0 Then
                    sbValue.Append("Require message confidentiality")
                    sbValue.Append(",")
                End If
                If (intValue And &H80000) <> 0 Then
                    sbValue.Append("Require NTLMv2 session security")
                    sbValue.Append(",")
                End If
                If (intValue And &H20000000) <> 0 Then
                    sbValue.Append("Require 128-bit encryption")
                    sbValue.Append(",")
                End If
                sbValue = sbValue.Remove(sbValue.Length - 1, 1)
                strResult = sbValue.ToString()
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetMinimumSessionSecurityPoliciesAptValue")
        Finally
            sbValue = Nothing
        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' Uses the same scheme for Kerberos encryption types. Each of the low five bits names one
    ''' type, and any bit from &amp;H20 through &amp;H40000000 adds "Future encryption types". For
    ''' example, 24 (&amp;H18) gives "AES128_HMAC_SHA1,AES256_HMAC_SHA1", and 0 gives "No minimum".
    ''' As above, a nonzero mask with none of the tested bits ends in a logged error and Nothing.
    ''' </summary>
    Private Function GetConfigureEncryptionPolicyValue(ByVal objValue As Object) As String
        Dim strResult As String
        Dim sbValue As StringBuilder
        Dim intValue As Integer = Convert.ToInt32(objValue)

        sbValue = Nothing
        strResult = Nothing

        Try
            If intValue = 0 Then
                strResult = "No minimum"
            Else
                sbValue = New StringBuilder()
                If (intValue And &H1) <> 0 Then
                    sbValue.Append("DES_CBC_CRC")
                    sbValue.Append(",")
                End If
                If (intValue And &H2) <> 0 Then
                    sbValue.Append("DES_CBC_MD5")
                    sbValue.Append(",")
                End If
                If (intValue And &H4) <> 0 Then
                    sbValue.Append("RC4_HMAC_MD5")
                    sbValue.Append(",")
                End If
                If (intValue And &H8) <> 0 Then
                    sbValue.Append("AES128_HMAC_SHA1")
                    sbValue.Append(",")
                End If
                If (intValue And &H10) <> 0 Then
                    sbValue.Append("AES256_HMAC_SHA1")
                    sbValue.Append(",")
                End If
                If (intValue And &H7FFFFFE0) <> 0 Then
                    sbValue.Append("Future encryption types")
                    sbValue.Append(",")
                End If
                sbValue = sbValue.Remove(sbValue.Length - 1, 1)
                strResult = sbValue.ToString()
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetConfigureEncryptionPolicyValue")
        Finally
            sbValue = Nothing
        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' Appends one row with Host Name, Policy Name and Value. If AddNew or Update fails,
    ''' CancelUpdate discards the pending row and the error is logged, so the caller's loop carries
    ''' on.
    ''' </summary>
    Private Sub StorePolicyDetails(ByRef objRecordset As Object, ByVal strHostName As String, ByVal strPolicyName As String, ByVal strValue As String)
        Try
            objRecordset.AddNew()
            objRecordset("Host Name") = "\\" & strHostName
            objRecordset("Policy Name") = strPolicyName
            objRecordset("Value") = strValue
            objRecordset.Update()
        Catch ex As Exception
            objRecordset.CancelUpdate()
            WriteToLog(Err.Number, Err.Description, strModule, "StorePolicyDetails")
        End Try
    End Sub

    ''' <summary>
    ''' Derives the built-in Administrator and Guest SIDs from the SID of the host's first local
    ''' user. It resolves each SID to its current name and reads that account's disabled flag
    ''' through the WinNT provider, then writes a rename row and a status row for each account. Any
    ''' exception is logged and ends the method, so later rows are not written.
    ''' </summary>
    Private Sub StoreAccountsPolices(ByVal strHostName As String, ByRef objRecordset As Object)
        Dim objUserEntry As DirectoryEntry
        Dim strAccountName As String
        Dim strStatus As String
        Dim strAdminSid As String
        Dim objEntries As DirectoryEntries
        Dim strGuestSid As String
        Dim objMachineEntry As DirectoryEntry
        Dim objSid As SecurityIdentifier = Nothing

        objMachineEntry = Nothing
        objUserEntry = Nothing
        objEntries = Nothing
        Dim strDomainSid As String
        Dim strSid As String = Nothing
        strDomainSid = Nothing
        strAdminSid = Nothing
        strGuestSid = Nothing
        strAccountName = Nothing
        strStatus = Nothing

        Try
            objMachineEntry = New DirectoryEntry("WinNT://" & strHostName)
            objEntries = objMachineEntry.Children
            objEntries.SchemaFilter.Add("User")
            For Each objUser As DirectoryEntry In objEntries
                ' Only the first user is read. Its SID serves only to derive the account-domain
                ' prefix. If there are no users, objSid stays Nothing and the next step throws
                ' into the log.
                objSid = New SecurityIdentifier(CType(objUser.Properties("ObjectSid").Value, Byte()), 0)
                Exit For
            Next

            strSid = objSid.Value
            ' Mid keeps everything through the last dash, and the well-known relative IDs 500 and
            ' 501 are appended. For example, "S-1-5-21-1-2-3-1001" gives "S-1-5-21-1-2-3-500" and
            ' "S-1-5-21-1-2-3-501".
            strDomainSid = Mid(strSid, 1, InStrRev(strSid, "-"))
            strAdminSid = strDomainSid & "500"
            strGuestSid = strDomainSid & "501"

            ' Both Administrator rows are written only when the SID resolves to a name on the
            ' host; otherwise they are left out.
            If ConvertSIDToAccountNameEX(New SecurityIdentifier(strAdminSid), strHostName, strAccountName) Then
                objProcessingDlg.SetReportItemDescription("Processing: Accounts: Rename administrator account")
                objUserEntry = objEntries.Find(strAccountName)
                ' Bit value 2 of UserFlags is read as account disabled; the same test is used for
                ' the Guest account below.
                If objUserEntry.Properties("UserFlags").Value And 2 Then
                    strStatus = "Disabled"
                Else
                    strStatus = "Enabled"
                End If
                objProcessingDlg.SetReportItemDescription("Processing: Accounts: Administrator account status")
                StorePolicyDetails(objRecordset, strHostName, "Accounts: Rename administrator account", strAccountName)
                StorePolicyDetails(objRecordset, strHostName, "Accounts: Administrator account status", strStatus)
            End If

            strAccountName = Nothing
            strStatus = Nothing
            objUserEntry = Nothing

            If ConvertSIDToAccountNameEX(New SecurityIdentifier(strGuestSid), strHostName, strAccountName) Then
                objProcessingDlg.SetReportItemDescription("Processing: Accounts: Rename guest account")
                objUserEntry = objEntries.Find(strAccountName)
                If objUserEntry.Properties("UserFlags").Value And 2 Then
                    strStatus = "Disabled"
                Else
                    strStatus = "Enabled"
                End If
                objProcessingDlg.SetReportItemDescription("Processing: Accounts: Guest account status")
                StorePolicyDetails(objRecordset, strHostName, "Accounts: Rename guest account", strAccountName)
                StorePolicyDetails(objRecordset, strHostName, "Accounts: Guest account status", strStatus)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "GetAccountsPolices")
        Finally
            strAccountName = Nothing
            strStatus = Nothing
            objUserEntry = Nothing
            objEntries = Nothing
            objSid = Nothing
            objMachineEntry = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the RSOP query from GetAdditionalPasswordInfo, but stores rows for
    ''' ForceLogoffWhenHourExpire and LSAAnonymousNameLookup through StorePolicyDetails. Connect
    ''' throws when the host cannot be reached, and that error is stored with SetErrorInfo. A key
    ''' absent from RSOP produces no row.
    ''' </summary>
    Private Sub StoreForceLogOffPolicyValue(ByVal strHostName As String, ByRef objRecordset As Object)
        Dim objSettings As Object
        Dim objCollection As ManagementObjectCollection
        Dim objScope As ManagementScope
        Dim objQuery As ObjectQuery = Nothing
        Dim objSearcher As ManagementObjectSearcher = Nothing

        objCollection = Nothing
        objScope = Nothing
        objSettings = Nothing

        Try
            objScope = New ManagementScope("\\" & strHostName & "\root\RSOP\Computer")
            If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) _
                And Not strHostName.Equals(System.Environment.MachineName, StringComparison.CurrentCultureIgnoreCase) Then
                objScope.Options.Username = mstrUserName
                objScope.Options.Password = mstrPassword
            End If
            objScope.Connect()

            objQuery = New ObjectQuery("Select * from RSOP_SecuritySettingBoolean where precedence = 1")
            objSearcher = New ManagementObjectSearcher(objScope, objQuery)
            objCollection = objSearcher.Get()

            objSettings = From test In objCollection.Cast(Of Object)()
                          Select objValue = test.Properties("KeyName").Value, objResult = test.Properties("Setting").Value
                          Where objValue = "ForceLogoffWhenHourExpire" Or objValue = "LSAAnonymousNameLookup"

            For Each rcd In objSettings
                Select Case rcd.objValue
                    Case "ForceLogoffWhenHourExpire"
                        objProcessingDlg.SetReportItemDescription("Processing: Network security: Force logoff when logon hours expire")
                        StorePolicyDetails(objRecordset, strHostName, "Network security: Force logoff when logon hours expire", CStr(IIf(rcd.objResult, "Enabled", "Disabled")))
                    Case "LSAAnonymousNameLookup"
                        objProcessingDlg.SetReportItemDescription("Processing: Network access: Allow anonymous SID/name translation")
                        StorePolicyDetails(objRecordset, strHostName, "Network access: Allow anonymous SID/name translation", CStr(IIf(rcd.objResult, "Enabled", "Disabled")))
                End Select
            Next
        Catch ex As Exception
            SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, Err.Description, strModule, "GetForceLogOffPolicyValue", "Policies", TimeStamp)
        Finally
            objSettings = Nothing
            objCollection = Nothing
            objSearcher = Nothing
            objQuery = Nothing
            objScope = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Treats value as a count of seconds after midnight at the start of 1970. The seconds are
    ''' added to that start converted with ToLocalTime, and the daylight delta is added when the
    ''' result falls in daylight time. The text comes from DateTime.ToString in the current culture.
    ''' For example, 3600 adds 36,000,000,000 ticks, which is one hour. On error, the message is
    ''' logged and Nothing is returned.
    ''' </summary>
    Public Function ConvertREG_DWORDToDateTime(ByRef value As Long) As String
        Dim dtResult As DateTime
        Dim strResult As String = Nothing
        Dim objDaylight As DaylightTime
        Dim dtLocalStart As DateTime

        Try
            Dim objTimeZone As TimeZone = TimeZone.CurrentTimeZone
            Dim dtStart As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
            dtLocalStart = objTimeZone.ToLocalTime(dtStart)
            Dim dtBase As DateTime = dtLocalStart
            Dim tsElapsed As TimeSpan = New TimeSpan(value * 10000000L)
            dtResult = dtBase + tsElapsed
            If TimeZone.CurrentTimeZone.IsDaylightSavingTime(dtResult) Then
                objDaylight = TimeZone.CurrentTimeZone.GetDaylightChanges(dtResult.Year)
                dtResult = dtResult + objDaylight.Delta
            End If
            strResult = dtResult.ToString()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, strModule, "ConvertREG_DWORDToDateTime")
        End Try

        Return strResult
    End Function

#End Region

End Class
End Namespace
