' Copies Windows event log entries for one host into a report database table, either from the live
' log named by the tab or from a saved event log file. CollectData stores the host, tab and
' database in base-class fields, builds the processing and progress dialogs, hands this object to
' the processing dialog and blocks on ShowDialog. PrepareReport relies on that dialog already
' existing: it picks a reader by tab name, closes the dialog and records a done or canceled
' status. Both readers open an empty recordset on the tab's table and append one row per event.
' They advance the progress bar and stop early once the dialog's cancel event sets the shared
' cancel flag.
Imports SELLETOCommon
Imports SELLETOCommon.Utilities
Imports System.Diagnostics.Eventing.Reader
Imports System.Diagnostics.Eventing
Imports System.Globalization

Namespace IxtaVik
Public Class Events
    Inherits DataCollectionBase
    ''' <summary>
    ''' Passed to every log and error-recording call so that entries name this collector.
    ''' </summary>
    Const c_ModuleName As String = "EventsDataCom"

    Dim mProcessDetail As ProcessDetailInfo

    Dim mobjBackgroundWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Declared WithEvents so objProcessingDlg_onReportCollectionCanceled can receive the dialog's
    ''' cancel event.
    ''' </summary>
    Private WithEvents objProcessingDlg As frmProcessing
    ''' <summary>
    ''' Created in CollectData and handed to objProcessingDlg as its ProgressDialog.
    ''' </summary>
    Private WithEvents objProcessingDlg1 As frmProgress
    Private mstrWMIQuery As String
    Dim CMObj As Object
    Private mstrLogFileName As String
    Private m_EnumMode As Integer
    Private m_strIsInteractive As String

    Public Property EnumMode() As Integer
        Set(ByVal Value As Integer)
            m_EnumMode = Value
        End Set
        Get
            EnumMode = m_EnumMode
        End Get
    End Property
    Public WriteOnly Property ConnectionMGRObject()
        Set(ByVal Value)
            CMObj = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter also copies the path into GlobalVariables.gstrAppPath, so code reading the global
    ''' sees the same folder.
    ''' </summary>
    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
            GlobalVariables.gstrAppPath = Value
        End Set
    End Property
    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set
    End Property
    Public WriteOnly Property HostName() As String
        Set(ByVal Value As String)
            mstrHostName = Value
        End Set
    End Property
    ''' <summary>
    ''' Used together with ConnectAsUser: both readers open a session to the host only when both
    ''' values are non-empty.
    ''' </summary>
    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property
    Public WriteOnly Property DomainName() As String
        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set
    End Property
    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds a backslash only when the path lacks one: "C:\App" with "x.log" gives "C:\App\x.log",
    ''' and "C:\App\" gives the same. An empty mstrAppPath yields "\x.log".
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        CurrentPath = mstrAppPath & IIf(Microsoft.VisualBasic.Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function
    ''' <summary>
    ''' CollectData compares this to "N" to put the dialog in schedule mode; any other value, empty
    ''' included, counts as interactive.
    ''' </summary>
    Public Property IsInteractive() As String
        Set(ByVal Value As String)
            m_strIsInteractive = Value
        End Set
        Get
            IsInteractive = m_strIsInteractive
        End Get
    End Property
    ''' <summary>
    ''' Path of the event log file read by GetEventDetailsFromSavedLogs; when it is empty, no events
    ''' are read but the connection is still opened and closed.
    ''' </summary>
    Public Property SavedLogFileName() As String
        Get
            SavedLogFileName = mstrLogFileName
        End Get
        Set(ByVal Value As String)
            mstrLogFileName = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigns and returns in one expression so a While condition can store the record just read
    ''' and test it against Nothing.
    ''' </summary>
    Public Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function
    ''' <summary>
    ''' Sets the shared fields that the readers use and then blocks on the modal dialog. The cancel
    ''' button is visible but disabled until a recordset is ready. Errors are written to the log and
    ''' not passed to the caller.
    ''' </summary>
    Public Sub CollectData(ByVal ServerName As String, ByVal TabName As String, ByVal DatabaseName As String)

        On Error GoTo ErrorHandler

        mstrReportDBName = DatabaseName
        mstrTabName = TabName
        mstrHostName = ServerName

        objProcessingDlg = New frmProcessing
        objProcessingDlg1 = New frmProgress
        objProcessingDlg.ProgressDialog = objProcessingDlg1
        objProcessingDlg.DataCollectorObject = Me

        ' Only the exact value "N" selects schedule mode.
        objProcessingDlg.IsScheduleMode = IIf(IsInteractive = "N", True, False)
        objProcessingDlg.ShowCancelButton(True)
        objProcessingDlg.CancelButtonEnabled = False

        objProcessingDlg.ShowDialog()

        Exit Sub
ErrorHandler:
        mGlob.WriteToLog(Err.Number, Err.Description, c_ModuleName, "CollectData")

    End Sub
    ''' <summary>
    ''' Needs the dialog created by CollectData. The complete flag is set only when the cancel flag
    ''' is false. Status is "D" when the complete flag is true and "C" otherwise, so a cancel
    ''' partway through records "C" unless the complete flag was already true.
    ''' </summary>
    Public Sub PrepareReport()

        On Error GoTo ErrorHandler

        Dim tstrCurrentDate As String

        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")
        ' The cursor is restored to the wait cursor at ProcExit, which runs on both the normal
        ' path and the error path.
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        ' Only the exact tab name "Saved Logs" reads from a file; any other tab name is opened as
        ' a live log of that name.
        If mstrTabName = "Saved Logs" Then
            Call GetEventDetailsFromSavedLogs()
        Else
            Call GetEventDetails()
        End If

        objProcessingDlg.CloseDialog()

        If mblnReportCollectionCanceled = False Then mblnReportCollectionComplete = True
        Dim strRCStatus As String = "D"
        If mblnReportCollectionComplete = False Then strRCStatus = "C"
        ' Day, abbreviated month, four-digit year and 12-hour time with AM/PM, passed as the
        ' collection end time.
        tstrCurrentDate = Format$(Date.Now, "dd MMM, yyyy, hh:mm:ss tt")

        CommonFunctions.SetReportCollectionStatus("", mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strRCStatus, "Events", TimeStamp, tstrCurrentDate)

ProcExit:
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Exit Sub
ErrorHandler:
        mGlob.WriteToLog(Err.Number, Err.Description, c_ModuleName, "PrepareReport")
        Resume ProcExit
    End Sub

    ''' <summary>
    ''' Reads the live log whose name is the tab name. Rows go to table "tbl" plus the tab name, so
    ''' tab "Application" writes to tblApplication, with the prefix from GetSQLTablesPrefixName
    ''' added under the non-Access back end. The "where 1=2" filter returns no rows, so the
    ''' recordset is opened only for appending.
    ''' </summary>
    Public Sub GetEventDetails()

        Dim blnDBOpened As Boolean
        Dim objEvents As EventLogEntryCollection
        Dim objEvent As EventLogEntry
        Dim objLog As EventLog
        Dim blnRecordSetOpened As Boolean
        Dim strConnectionString As String = String.Empty
        Dim recordCount As Integer
        Dim currentRecordCount As Integer
        Dim nSessionID As Integer
        Dim objError As Exception
        Dim DBConnectionObj As Object = Nothing
        Dim DBRecordSetObj As Object = Nothing

        blnDBOpened = False
        blnRecordSetOpened = False
        objEvents = Nothing
        objLog = Nothing

        Try
            ' Without both credentials no session is set up, the current account's access is used,
            ' and nSessionID stays 0 for RemoveSession.
            If ((Not String.IsNullOrEmpty(mstrUserName)) _
                        AndAlso (Not String.IsNullOrEmpty(mstrPassword))) Then

                SELLETOCommon.Utilities.EstablishSession(mstrHostName, mstrUserName, mstrPassword, nSessionID, 0)
            End If

            objLog = New EventLog(mstrTabName, mstrHostName)
            objEvents = objLog.Entries
            ' The count is taken before the loop so the progress bar maximum is known up front.
            recordCount = objEvents.Count
            objProcessingDlg.SetMaxProgressBarValue(recordCount)

            If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                strConnectionString = "Select * from tbl" & mstrTabName & " where 1=2"
                blnDBOpened = mGlob.OpenConnection(DBConnectionObj, mstrReportDBName)
            Else
                strConnectionString = "Select * from [" + SELLETOCommon.mGlob.GetSQLTablesPrefixName("Events", TimeStamp) + "tbl" & mstrTabName & "] where 1=2"
                blnDBOpened = SELLETOCommon.mGlob.OpenDBConnectionEx(DBConnectionObj, mstrReportDBName)
            End If
            If blnDBOpened Then
                If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                    blnRecordSetOpened = mGlob.OpenRecordSet(DBRecordSetObj, strConnectionString, DBConnectionObj, SELLETOCommon.mGlob.CursorTypeEnum.adOpenDynamic, SELLETOCommon.mGlob.LockTypeEnum.adLockPessimistic, SELLETOCommon.mGlob.CursorLocationEnum.adUseClient)
                Else
                    blnRecordSetOpened = mGlob.OpenRecordsetEx(DBConnectionObj, DBRecordSetObj, strConnectionString)
                End If
                If blnRecordSetOpened Then

                    ' Cancel becomes available only once there is a recordset to write to.
                    objProcessingDlg.EnableCancelButton(True)
                    For Each objEvent In objEvents

                        ' The per-event Try cancels the pending row and records the error, and the
                        ' loop then moves on to the next event instead of ending the copy.
                        Try

                            ' Checked before each new row, so a cancel never leaves a half-filled
                            ' row.
                            If mblnReportCollectionCanceled Then Exit For
                            currentRecordCount = currentRecordCount + 1

                            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " events data for " & mstrHostName & "...")

                            Call DBRecordSetObj.AddNew
                            DBRecordSetObj("Host Name") = mstrHostName
                            ' The date is stored as a Date value in local time, while the time is
                            ' stored as 12-hour text.
                            DBRecordSetObj("Event Date") = objEvent.TimeGenerated.ToLocalTime.Date
                            DBRecordSetObj("Event Time") = Format$(objEvent.TimeGenerated.ToLocalTime, "hh:mm:ss tt")
                            DBRecordSetObj("Description") = objEvent.Message
                            DBRecordSetObj("Source") = objEvent.Source
                            ' Keeps the low 16 bits of InstanceId: 1073748860 (hex 40001B7C)
                            ' becomes 7036.
                            DBRecordSetObj("Event ID") = objEvent.InstanceId And 65535
                            DBRecordSetObj("Computer Name") = objEvent.MachineName
                            ' A null or empty user name is stored as "N/A".
                            DBRecordSetObj("User Name") = IIf((String.IsNullOrEmpty(objEvent.UserName)), "N/A", objEvent.UserName)
                            ' EntryType has no member with value 0, so ToString gives "0" for it,
                            ' which is stored as "Unknown".
                            DBRecordSetObj("Event Type") = IIf(objEvent.EntryType.ToString() = "0", "Unknown", objEvent.EntryType.ToString())
                            ' The category text "(0)" is stored as "None".
                            DBRecordSetObj("Category") = IIf(objEvent.Category = "(0)", "None", objEvent.Category)
                            Call DBRecordSetObj.UpDate

                            objProcessingDlg.SetProgress(currentRecordCount, recordCount)

                        Catch objError
                            Call DBRecordSetObj.CancelUpdate
                            CommonFunctions.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, Err.Description, c_ModuleName, "GetEventDetails", "Events", TimeStamp)
                        End Try
                    Next
                End If
                SELLETOCommon.Utilities.RemoveSession(mstrHostName, nSessionID)
                If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                    mGlob.CloseRecordset(DBRecordSetObj, True)
                Else
                    mGlob.CloseRecordsetEx(DBRecordSetObj)
                End If
            End If
            If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                mGlob.CloseConnection(DBConnectionObj)
            Else
                mGlob.CloseDBConnectionEx(DBConnectionObj)
            End If
            ' Exit Sub inside Try still runs the Finally block below.
            Exit Sub

        Catch objError
            CommonFunctions.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, Err.Description, c_ModuleName, "GetEventDetails", "Events", TimeStamp)
            If blnRecordSetOpened Then
                If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                    mGlob.CloseRecordset(DBRecordSetObj, True)
                Else
                    mGlob.CloseRecordsetEx(DBRecordSetObj)
                End If
            End If
            If blnDBOpened Then
                If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                    mGlob.CloseConnection(DBConnectionObj)
                Else
                    mGlob.CloseDBConnectionEx(DBConnectionObj)
                End If
            End If
        Finally
            ' Runs after both the normal exit and the Catch, so the session is removed and the
            ' EventLog disposed on every path out of the Try.
            SELLETOCommon.Utilities.RemoveSession(mstrHostName, nSessionID)
            If (Not objLog Is Nothing) Then
                objLog.Dispose()
            End If
            If (Not DBRecordSetObj Is Nothing) Then
                DBRecordSetObj = Nothing
            End If
            If (Not DBConnectionObj Is Nothing) Then
                DBConnectionObj = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reads the file twice. The first pass only counts records to set the progress maximum, so a
    ''' file with 500 events sets the maximum to 500. The second pass writes one row per event.
    ''' </summary>
    Public Sub GetEventDetailsFromSavedLogs()
        ' A failure is recorded as in GetEventDetails and ends the copy. Rows already saved stay;
        ' ProcExit drops the row being filled and closes what is open.
        On Error GoTo ErrorHandler

        Dim blnDBOpened As Boolean
        Dim strConnectionString As String = String.Empty
        Dim recordCount As Integer
        Dim currentRecordCount As Integer
        Dim nSessionID As Integer
        Dim ADOConnectionObj As Object = Nothing
        Dim DBRecordSetObj As Object = Nothing
        Dim blnDBRecordSetOpened As Boolean = False
        Dim rEvents As EventRecord = Nothing
        Dim objEventLogReader As EventLogReader
        Dim rEventsTemp As EventRecord = Nothing
        Dim objEventLogReaderTemp As EventLogReader
        Dim UserName As String = String.Empty
        Dim Domain As String = String.Empty
        Dim BkStrName As String = String.Empty
        Dim ShortDBFormatDatePattern As String = String.Empty

        recordCount = 0
        UserName = String.Empty
        Domain = String.Empty
        BkStrName = String.Empty

        ' PrepareReport calls this method only for the "Saved Logs" tab, so the target table is
        ' tblSaved_Logs.
        If mstrTabName = "Saved Logs" Then
            BkStrName = "Saved_Logs"
        End If

        If ((Not String.IsNullOrEmpty(mstrUserName)) _
           AndAlso (Not String.IsNullOrEmpty(mstrPassword))) Then

            SELLETOCommon.Utilities.EstablishSession(mstrHostName, mstrUserName, mstrPassword, nSessionID, 0)
        End If

        If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
            strConnectionString = "Select * from tbl" & BkStrName & " where 1=2"
            blnDBOpened = mGlob.OpenConnection(ADOConnectionObj, mstrReportDBName)
        Else
            strConnectionString = "Select * from [" + SELLETOCommon.mGlob.GetSQLTablesPrefixName("Events", TimeStamp) + "tbl" & BkStrName & "] where 1=2"
            blnDBOpened = SELLETOCommon.mGlob.OpenDBConnectionEx(ADOConnectionObj, mstrReportDBName)
        End If
        If blnDBOpened Then
            If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                blnDBRecordSetOpened = mGlob.OpenRecordSet(DBRecordSetObj, strConnectionString, ADOConnectionObj, mGlob.CursorTypeEnum.adOpenDynamic, mGlob.LockTypeEnum.adLockPessimistic, mGlob.CursorLocationEnum.adUseClient)
            Else
                blnDBRecordSetOpened = mGlob.OpenRecordsetEx(ADOConnectionObj, DBRecordSetObj, strConnectionString)
            End If
            If blnDBRecordSetOpened Then
                objProcessingDlg.EnableCancelButton(True)
                If Not CommonFunctions.ISEmpty(SavedLogFileName) Then
                    objEventLogReaderTemp = New EventLogReader(SavedLogFileName, PathType.FilePath)
                    ' Counting pass: every record read adds one and nothing is written.
                    While (InlineAssignHelper(rEventsTemp, objEventLogReaderTemp.ReadEvent) IsNot Nothing)
                        If Not IsNothing(rEventsTemp) Then
                            recordCount = recordCount + 1
                        Else
                            Exit Sub
                        End If
                    End While
                    objEventLogReaderTemp.Dispose()
                    objProcessingDlg.SetMaxProgressBarValue(recordCount)

                    objEventLogReader = New EventLogReader(SavedLogFileName, PathType.FilePath)

                    ' Writing pass over a fresh reader, since the first reader has been consumed
                    ' and disposed.
                    While (InlineAssignHelper(rEvents, objEventLogReader.ReadEvent) IsNot Nothing)
                        If Not IsNothing(rEvents) Then
                            If mblnReportCollectionCanceled Then Exit While
                            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " events data for " & mstrHostName & "...")
                            ' Saved-file dates are stored as text in the current culture's short
                            ' date pattern, unlike the live reader, which stores a Date.
                            ShortDBFormatDatePattern = DateTimeFormatInfo.CurrentInfo.ShortDatePattern
                            Call DBRecordSetObj.AddNew
                            DBRecordSetObj("Host Name") = mstrHostName
                            DBRecordSetObj("Event Date") = Format$(rEvents.TimeCreated, ShortDBFormatDatePattern)
                            DBRecordSetObj("Event Time") = Format$(rEvents.TimeCreated, "hh:mm:ss tt")
                            ' Description is left unset when the reader returns no formatted
                            ' description.
                            If Not IsNothing(rEvents.FormatDescription()) Then
                                DBRecordSetObj("Description") = rEvents.FormatDescription()
                            End If

                            DBRecordSetObj("Source") = rEvents.ProviderName
                            ' Same 16-bit mask as the live reader, so the IDs from both sources
                            ' match.
                            DBRecordSetObj("Event ID") = rEvents.Id And 65535
                            DBRecordSetObj("Computer Name") = rEvents.MachineName
                            ' UserId is a security identifier, translated into an account name on
                            ' the target host; the domain part is not stored.
                            If Not IsNothing(rEvents.UserId) Then
                                Call CommonFunctions.TranslateAccountSid(rEvents.UserId, mstrHostName, UserName, Domain)
                                DBRecordSetObj("User Name") = UserName
                            Else
                                DBRecordSetObj("User Name") = "N/A"
                            End If
                            If Not IsNothing(rEvents.LevelDisplayName.ToString()) Then
                                DBRecordSetObj("Event Type") = rEvents.LevelDisplayName.ToString()
                            End If

                            ' Same "(0)" to "None" mapping as the live reader, applied to the task
                            ' display name.
                            DBRecordSetObj("Category") = IIf(rEvents.TaskDisplayName = "(0)", "None", rEvents.TaskDisplayName)

                            Call DBRecordSetObj.UpDate
                            ' Counted after Update, so progress shows only rows already saved.
                            currentRecordCount = currentRecordCount + 1
                            objProcessingDlg.SetProgress(currentRecordCount, recordCount)
                        End If

                    End While
                    objEventLogReader.Dispose()

                End If
            End If
ProcExit:
            ' Errors from here on are skipped, so every close below runs.
            On Error Resume Next
            If DBRecordSetObj.EditMode <> 0 Then DBRecordSetObj.CancelUpdate()
            If objEventLogReaderTemp IsNot Nothing Then objEventLogReaderTemp.Dispose()
            If objEventLogReader IsNot Nothing Then objEventLogReader.Dispose()
            ' Called whether or not a session was opened; with no credentials nSessionID is still
            ' 0 here.
            SELLETOCommon.Utilities.RemoveSession(mstrHostName, nSessionID)

            If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
                mGlob.CloseRecordset(DBRecordSetObj, True)
            Else
                mGlob.CloseRecordsetEx(DBRecordSetObj)
            End If
        End If
        ' This sits outside the blnDBOpened block, so the close helpers are called even when
        ' opening the connection failed.
        If ADConnectionManager.BackEndDatabase = ConnectionManager.enumBackEndDatabase.Access Then
            mGlob.CloseConnection(ADOConnectionObj)
        Else
            mGlob.CloseDBConnectionEx(ADOConnectionObj)
        End If

        If (Not DBRecordSetObj Is Nothing) Then
            DBRecordSetObj = Nothing
        End If
        If (Not ADOConnectionObj Is Nothing) Then
            ADOConnectionObj = Nothing
        End If
        Exit Sub
' The error is recorded with this method's name, and Resume then continues at ProcExit for
' cleanup.
ErrorHandler:
        CommonFunctions.SetErrorInfo(mstrReportDBName, mstrHostName, mstrTabName, mstrTabName, Err.Number, Err.Description, c_ModuleName, "GetEventDetailsFromSavedLogs", "Events", TimeStamp)
        Resume ProcExit
    End Sub
    ''' <summary>
    ''' Sets the base-class cancel flag that both read loops check before each event and that
    ''' PrepareReport uses to pick the status.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub

End Class
End Namespace
