' Takes a live status snapshot of each host in a stored host list and saves it as rows in a
' current-status table: boot time, uptime, memory use, CPU load and interactive users. CollectData
' stores the report parameters in the inherited m-prefixed fields, resets the cancel and complete
' flags, and shows a modal ProcessingDialog that holds a reference to this object. PrepareReport
' uses the dialog that CollectData created, so it only works after CollectData. It runs
' GetCurrentStatusReport, which reads each host over WMI through GetOSDetails, GetSystemInfo,
' GetProcessorInfo and GetCurrentUsers. It then records whether the run completed or was canceled.
' Cancellation arrives as a dialog event that sets a shared flag, and the host loop checks that
' flag before each host.
Imports System.Management
Imports Microsoft.Win32
Imports SELLETOCommon

Namespace IxtaVik
''' <summary>
''' The ProgId attribute gives COM clients a fixed name for creating this class. Fields such as
''' mstrAppPath, mstrHostName and the report flags are not declared in this class and are shared
''' with code outside it.
''' </summary>
<System.Runtime.InteropServices.ProgId("ComputerStatusInfo_NET.ComputerStatusInfo")> Public Class ComputerStatusInfo
    Inherits SELLETOCommon.DataCollectionBase

#Region "Private Variables"
    Private Const MODULE_NAME = "ComputerStatusInfo"
    ''' <summary>
    ''' Declared WithEvents so the Handles clause below binds to whichever dialog instance
    ''' CollectData last assigned.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDialog
#End Region

#Region "Local Variables"
    ''' <summary>
    ''' Only read when the scan option is 2, where it narrows the profile computer list to this
    ''' profile.
    ''' </summary>
    Private mstrScanProfileName As String
    Private mConnection As Object
    Private mThreadID As Integer
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Only consulted when the scan option is 0. A value of 0 builds and reads the tblServers list.
    ''' Any other value reads tblADServers, which is rebuilt from Active Directory only in schedule
    ''' mode.
    ''' </summary>
    Public Property EnumMode() As Integer
    ''' <summary>
    ''' DC, Servers and Computers are passed unchanged to the host-list builders as the kinds of
    ''' machine to include.
    ''' </summary>
    Public Property DC() As Boolean
    Public Property Servers() As Boolean
    Public Property Computers() As Boolean
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal value As Object)
            mConnection = value
        End Set
    End Property

    ''' <summary>
    ''' The setter also copies the path into mdlCommon.gstrAppPath, so module-level code sees the
    ''' same folder as this object.
    ''' </summary>
    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal value As String)
            mstrAppPath = value
            mdlCommon.gstrAppPath = value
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
    ''' <summary>
    ''' The user name and password are applied to a WMI connection only when both are non-empty and
    ''' the target host is not the local machine.
    ''' </summary>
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
#End Region

#Region "Public Functions / Subs"
    ''' <summary>
    ''' Adds a backslash only when the application path lacks one. Both "C:\App" and "C:\App\" with
    ''' "a.xml" give "C:\App\a.xml". The ByRef argument is never changed.
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function


    ''' <summary>
    ''' Blocks until the processing dialog closes, because ShowDialog is modal. The parameters are
    ''' stored in fields so that PrepareReport and GetCurrentStatusReport can read them later.
    ''' </summary>
    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, _
                    ByVal strTabName As String, ByVal strDatabaseName As String, _
                    ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, _
                    Optional ByVal strScanProfileName As String = "")

        ' Any failure here is written to the log and the method returns normally. Nothing is
        ' raised to the caller.
        On Error GoTo ShowError

        Dim objProgressDlg As ProgressDialog

        mstrReportID = strReportID
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' Both flags are reset so the outcome of a previous run cannot leak into this one's
        ' status.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False

        ' Create the Processing window.
        objProcessingDlg = New ProcessingDialog()

        ' Create the Progress dialog.
        objProgressDlg = New ProgressDialog()
        ' The progress dialog is handed to the processing dialog, which drives it through
        ' SetProgress and SetMaxProgressBarValue.
        objProcessingDlg.ProgressDialog = objProgressDlg
        ' Add a reference to the Data Class in the Processing dialog.
        objProcessingDlg.DataCollectorObject = Me
        ' A zero window handle means no client window, which is treated as a scheduled run. In
        ' that mode, GetCurrentStatusReport rebuilds the AD host list from saved connection
        ' details.
        objProcessingDlg.IsScheduleMode = IIf(mClientWndHandle = 0, True, False)

        objProcessingDlg.ShowCancelButton(True)

        ' Cancel is visible but disabled until both data sources are open and the host loop is
        ' about to start.
        objProcessingDlg.CancelButtonEnabled = False

        objProcessingDlg.ShowDialog()

        Exit Sub

ShowError:

        SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")

    End Sub
    ''' <summary>
    ''' Runs the collection for the active tab, closes the dialog, and stores the final status and
    ''' timestamp. It depends on objProcessingDlg, so CollectData must have run first.
    ''' </summary>
    Public Sub PrepareReport()
        On Error GoTo errHandler

        Dim strCollectionStatus As String
        Dim strCollDate As String

        strCollDate = String.Empty

        objProcessingDlg.EnableCancelButton(False)

        objProcessingDlg.SetReportDescription("Preparing to collect report...")

        ' The default cursor is shown while collecting. Proc_Exit switches to the wait cursor on
        ' every exit path, including after an error.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        'Select the Property Page to scan based on which tab is active now.
        Select Case mstrTabName
            ' Only the "Summary" tab collects data. Any other tab name skips straight to closing
            ' the dialog and is still recorded as complete unless canceled.
            Case "Summary"
                GetCurrentStatusReport(miScanOption, mstrReportDBName)
        End Select

        objProcessingDlg.CloseDialog()

        ' Collection counts as complete unless the cancel event fired. Errors on individual hosts
        ' do not affect this.
        If Not mblnReportCollectionCanceled Then
            mblnReportCollectionComplete = True
        End If

        'IMP: Update the Report collection table with the status & Collection date. 
        strCollectionStatus = "D"
        If mblnReportCollectionComplete = False Then
            strCollectionStatus = "C"
        End If
        ' Produces a two-digit day, an abbreviated month name, a four-digit year and a 12-hour
        ' time with an AM/PM designator, using the current culture.
        strCollDate = Format(Date.Now, "dd MMM, yyyy, hh:mm:ss tt")

        ' The status is written to the ComputerStatusInfos tables for the TimeStamp in effect,
        ' keyed by domain, host, report ID and tab.
        mdlUtility.SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strCollectionStatus, "ComputerStatusInfos", TimeStamp, strCollDate)
Proc_Exit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Exit Sub
' If an error occurs before the status write, the write is skipped. Only the log entry and the
' cursor reset happen.
errHandler:
        SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Resume Proc_Exit
    End Sub

    ''' <summary>
    ''' Raised by the dialog's Cancel button. The loop finishes the host it is on and stops before
    ''' the next one.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub

#End Region

#Region "Private Function / Subs"
    ''' <summary>
    ''' The value of iOption picks which stored host table to read: 0 for domain selection (AD or
    ''' manual), 1 for the domain summary list, 2 for a scan profile list. strConnection serves as
    ''' both the connection string and the database identifier for the helpers.
    ''' </summary>
    Private Sub GetCurrentStatusReport(ByVal iOption As Short, ByVal strConnection As String)
        Dim iIndex As Integer
        Dim iMaxCount As Integer
        Dim blnCurrentStatusConnOpen As Boolean
        Dim blnCurrentStatusRecOpen As Boolean
        Dim blnEventLogOpen As Boolean
        Dim blnEventLogRecOpen As Boolean
        Dim rsCurrentStatus As Object = Nothing
        Dim cnEventLog As Object = Nothing
        Dim cnHostsList As Object = Nothing
        Dim rsEventLog As Object = Nothing
        Dim strQuery As String
        Dim strDomainHostsTable As String = ""
        Dim strSQL As String
        Dim strServer As String
        Dim strDomain As String
        Dim dbProductID As String
        Dim mgmtScope As ManagementScope
        Dim currentSysTime As DateTime
        Dim freePhysMemory As ULong
        Dim historicUptime As DateTime
        Dim totalMemory As ULong
        Dim consoleUserName As String
        Dim uptimeTimeSpan As TimeSpan
        Dim currentUpTime As String
        Dim usagePercent As Double
        Dim CPULoad As Integer
        Dim loggedOnUsers As Dictionary(Of String, SELLETOCommon.LoggedOnUsersDetails)
        Dim sessionSpanTimeSpan As TimeSpan
        Dim loggedOnSinceTime As String
        Dim userSessionSince As String

        Dim ohostDict As KeyValuePair(Of String, SELLETOCommon.LoggedOnUsersDetails)

        Try

            Dim _ConnectionStatus As mdlCommon.ConMGRConnectionStatus = mdlCommon.ConMGRConnectionStatus.ConMGRConnectionStatusNotConnected

            ' Every option filters hosts by the current domain. Option 2 adds a profile filter
            ' below.
            strQuery = "[Domain Name] = " & mdlUtility.Quotes(Me.mstrDomainName)

            ' Check the Domain Option
            If iOption = 0 Then
                If Me.EnumMode = 0 Then
                    ' Builds the selected-computer list for the domain into the tblServers table
                    ' for this TimeStamp before it is read.
                    Call mdlUtility.GetSelectedComputerinDomains(mstrDomainName, strConnection, "ComputerStatusInfos", TimeStamp, Me.DC, Me.Servers, Me.Computers)

                    dbProductID = strConnection
                    strDomainHostsTable = SELLETOCommon.mGlob.GetSQLTablesPrefixName("ComputerStatusInfos", TimeStamp) & "tblServers"
                Else
                    ' Scheduled runs have no interactive session to supply a connection. The saved
                    ' connection details under the configuration folder's
                    ' Settings\ConnectionDetails.xml are reloaded, and the AD computer list is
                    ' refreshed first. Interactive runs read tblADServers as it already stands.
                    If objProcessingDlg.IsScheduleMode Then
                        SELLETOCommon.mGlob.ReadExistingConnection(IO.Path.Combine(SELLETOCommon.mGlob.RetrieveDataFromConfiguration(), "Settings", "ConnectionDetails.xml"))
                        ADConnectionManager.CollectADComputersInDomainForSchedule(mstrDomainName, strConnection, SELLETOCommon.mGlob.GetSQLTablesPrefixName("ComputerStatusInfos", TimeStamp), Me.DC, Me.Servers, Me.Computers)
                    End If
                    dbProductID = strConnection
                    strDomainHostsTable = SELLETOCommon.mGlob.GetSQLTablesPrefixName("ComputerStatusInfos", TimeStamp) & "tblADServers"
                End If
            ElseIf iOption = 1 Then
                dbProductID = strConnection
                strDomainHostsTable = SELLETOCommon.mGlob.GetSQLTablesPrefixName("ComputerStatusInfos", TimeStamp) & "tblDomainSummaryHostsList"
            ElseIf iOption = 2 Then
                dbProductID = strConnection
                strDomainHostsTable = SELLETOCommon.mGlob.GetSQLTablesPrefixName("ComputerStatusInfos", TimeStamp) & "tblProfileComputerList"
                ' For example, domain CORP and profile P1 give a WHERE clause with both [Domain
                ' Name] and [Profile Name], each value wrapped by mdlUtility.Quotes.
                strQuery = strQuery & " AND [Profile Name] = " & mdlUtility.Quotes(mstrScanProfileName)
            End If

            strSQL = "SELECT * from " & strDomainHostsTable & " WHERE " & strQuery

            ' Counted with the same table and filter as strSQL, so the progress bar's maximum
            ' matches the number of rows the loop will visit.
            iMaxCount = mdlUtility.GetRecordCount(strDomainHostsTable, strConnection, "ComputerStatusInfos", strQuery)
            objProcessingDlg.SetMaxProgressBarValue(iMaxCount)

            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & mdlUtility.Quotes(mstrDomainName) & "...")
            ' iIndex starts at 0, so the bar opens empty.
            objProcessingDlg.SetProgress(iIndex, iMaxCount)

            ' The SQLite backend uses the OpenConnection and OpenRecordSet helpers and their
            ' matching Close calls. Other backends use the Ex variants. The same test is repeated
            ' at every close so each object is released by its own helper.
            If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                blnCurrentStatusConnOpen = SELLETOCommon.mGlob.OpenConnection(cnEventLog, strConnection)
                ' The condition "where 1=2" returns no rows. It opens the current-status table as
                ' an empty, writable recordset that supplies the column layout for AddNew. The
                ' host list below is opened read-only and forward-only because it is only scanned.
                blnCurrentStatusRecOpen = SELLETOCommon.mGlob.OpenRecordSet(rsCurrentStatus, "select * from " & SELLETOCommon.mGlob.GetSQLTablesPrefixName("ComputerStatusInfos", TimeStamp) & "tblCurrentStatus where 1=2", cnEventLog, SELLETOCommon.mGlob.CursorTypeEnum.adOpenForwardOnly, SELLETOCommon.mGlob.LockTypeEnum.adLockOptimistic, SELLETOCommon.mGlob.CursorLocationEnum.adUseClient)
                blnEventLogOpen = SELLETOCommon.mGlob.OpenConnection(cnHostsList, strConnection)
                blnEventLogRecOpen = SELLETOCommon.mGlob.OpenRecordSet(rsEventLog, strSQL, cnHostsList, SELLETOCommon.mGlob.CursorTypeEnum.adOpenForwardOnly, SELLETOCommon.mGlob.LockTypeEnum.adLockReadOnly, SELLETOCommon.mGlob.CursorLocationEnum.adUseClient)
            Else
                blnCurrentStatusConnOpen = SELLETOCommon.mGlob.OpenDBConnectionEx(cnEventLog, strConnection)
                blnCurrentStatusRecOpen = SELLETOCommon.mGlob.OpenRecordsetEx(cnEventLog, rsCurrentStatus, "select * from " & SELLETOCommon.mGlob.GetSQLTablesPrefixName("ComputerStatusInfos", TimeStamp) & "tblCurrentStatus where 1=2")
                blnEventLogOpen = SELLETOCommon.mGlob.OpenDBConnectionEx(cnHostsList, strConnection)
                blnEventLogRecOpen = SELLETOCommon.mGlob.OpenRecordsetEx(cnHostsList, rsEventLog, strSQL)
            End If

            ' The nested checks start the loop only when all four objects opened. Each close runs
            ' only if that object and the ones before it opened. The Finally block covers exits
            ' through an exception.
            If blnCurrentStatusConnOpen Then
                If blnCurrentStatusRecOpen Then
                    If blnEventLogOpen Then
                        If blnEventLogRecOpen Then
                            ' Cancel becomes usable only here, once there is a loop that can
                            ' notice the flag.
                            objProcessingDlg.EnableCancelButton(True)
                            ' The cancel flag is checked before each host. A host that is already
                            ' being queried always runs to the end.
                            Do While Not mblnReportCollectionCanceled And Not rsEventLog.EOF
                                Try
                                    ' Messages are pumped only when input is pending. This keeps
                                    ' the dialog responsive and lets a Cancel click raise its
                                    ' event between hosts.
                                    If mdlCommon.GetInputState() Then
                                        System.Windows.Forms.Application.DoEvents()
                                    End If

                                    ' Every per-host value is reset. Each WMI helper swallows its
                                    ' own errors, so a failed query on this host leaves defaults
                                    ' instead of the previous host's numbers.
                                    mgmtScope = Nothing
                                    loggedOnUsers = Nothing
                                    currentUpTime = String.Empty
                                    userSessionSince = Nothing
                                    loggedOnSinceTime = String.Empty
                                    consoleUserName = Nothing
                                    historicUptime = Nothing
                                    currentSysTime = Nothing
                                    freePhysMemory = 0
                                    totalMemory = 0
                                    CPULoad = 0

                                    ' Save off Server name and location.
                                    strServer = rsEventLog("Host Name").Value
                                    strDomain = rsEventLog("Domain Name").Value

                                    objProcessingDlg.SetReportDescription(String.Format(("Collecting {0} Information for {1}... {2}Processing: {3}"), mstrTabName, mdlUtility.Quotes(mstrDomainName), vbNewLine, strServer))

                                    Dim _PingReturnStatus As Long = 0

                                    ' Unreachable hosts are not contacted over WMI. The ping
                                    ' status is stored as the error number, and no status row is
                                    ' written.
                                    If mdlUtility.IsHostPinging(strServer, _PingReturnStatus) Then
                                        mgmtScope = New ManagementScope("\\" & strServer & "\root\cimv2")

                                        ' Explicit credentials are set only for remote hosts,
                                        ' since WMI rejects user credentials on a local
                                        ' connection.
                                        If Not String.IsNullOrEmpty(Me.mstrUserName) And Not String.IsNullOrEmpty(Me.mstrPassword) And Not strServer.Equals(Environment.MachineName, StringComparison.CurrentCultureIgnoreCase) Then
                                            mgmtScope.Options.Username = Me.mstrUserName
                                            mgmtScope.Options.Password = Me.mstrPassword
                                        End If

                                        ' A failed connect throws. The inner Catch records the
                                        ' error for this host, and the loop moves on to the next
                                        ' one.
                                        mgmtScope.Connect()
                                        If mgmtScope.IsConnected Then
                                            Me.GetOSDetails(mgmtScope, historicUptime, currentSysTime, freePhysMemory)
                                            Me.GetSystemInfo(mgmtScope, totalMemory, consoleUserName)
                                            Me.GetProcessorInfo(mgmtScope, CPULoad)

                                            ' Both times come from the host's own clock. For
                                            ' example, a boot at 08:00 and a local time at
                                            ' 10:30:15 the next day give "1 Day(s), 2 Hr(s), 30
                                            ' Min(s), 15 Sec(s)".
                                            uptimeTimeSpan = currentSysTime - historicUptime
                                            currentUpTime = System.String.Format("{0:d} Day(s), {1:d} Hr(s), {2:d} Min(s), {3:d} Sec(s)", uptimeTimeSpan.Days, uptimeTimeSpan.Hours, uptimeTimeSpan.Minutes, uptimeTimeSpan.Seconds)

                                            ' Both values are in megabytes. With total 8192 and
                                            ' free 2048, the result is (8192 - 2048) * 100 / 8192
                                            ' = 75.
                                            usagePercent = Convert.ToDouble(((totalMemory - freePhysMemory) * 100) / totalMemory)

                                            'logged on Users list
                                            loggedOnUsers = Me.GetCurrentUsers(mgmtScope)

                                            ' Each interactive session with an explorer.exe
                                            ' process gets its own row, and the host-wide values
                                            ' repeat on every row. With no such session, a single
                                            ' row marked "No user has logged in" is written, and
                                            ' its session columns are left unset.
                                            If Not IsNothing(loggedOnUsers) And loggedOnUsers.Count > 0 Then
                                                For Each ohostDict In loggedOnUsers
                                                    ' Elapsed session time is measured against the
                                                    ' host's local time, so the collector's clock does
                                                    ' not skew it.
                                                    sessionSpanTimeSpan = currentSysTime - ohostDict.Value.sessionStartTime

                                                    userSessionSince = System.String.Format("{0:d} Day(s), {1:d} Hr(s), {2:d} Min(s), {3:d} Sec(s)", sessionSpanTimeSpan.Days, sessionSpanTimeSpan.Hours, sessionSpanTimeSpan.Minutes, sessionSpanTimeSpan.Seconds)

                                                    rsCurrentStatus.AddNew()

                                                    rsCurrentStatus("Domain Name") = strDomain
                                                    rsCurrentStatus("Host Name") = strServer
                                                    rsCurrentStatus("Last Boot Up Time") = historicUptime
                                                    rsCurrentStatus("System Uptime") = currentUpTime
                                                    rsCurrentStatus("Currently Logged on User") = ohostDict.Value.userName
                                                    rsCurrentStatus("User Logged on Since") = ohostDict.Value.sessionStartTime
                                                    rsCurrentStatus("Time Elapsed Since Logon") = userSessionSince
                                                    rsCurrentStatus("Current Local Time") = currentSysTime
                                                    ' Unlike "Current Local Time", this stamp comes from
                                                    ' the collecting machine's clock.
                                                    rsCurrentStatus("Status Recorded as on") = Now
                                                    ' Memory use is rounded to two decimals and CPU load
                                                    ' is written as text. For example, 66.6666 is stored
                                                    ' as "66.67".
                                                    rsCurrentStatus("Percentage of Memory Used") = Math.Round(usagePercent, 2).ToString
                                                    rsCurrentStatus("CPU Busy (in percentage)") = CPULoad.ToString

                                                    rsCurrentStatus.Update()
                                                Next
                                            Else
                                                rsCurrentStatus.AddNew()

                                                rsCurrentStatus("Domain Name") = strDomain
                                                rsCurrentStatus("Host Name") = strServer
                                                rsCurrentStatus("Last Boot Up Time") = historicUptime
                                                rsCurrentStatus("System Uptime") = currentUpTime
                                                rsCurrentStatus("Currently Logged on User") = "No user has logged in"
                                                rsCurrentStatus("Current Local Time") = currentSysTime
                                                rsCurrentStatus("Status Recorded as on") = DateTime.Now
                                                rsCurrentStatus("Percentage of Memory Used") = Math.Round(usagePercent, 2).ToString
                                                rsCurrentStatus("CPU Busy (in percentage)") = CPULoad.ToString

                                                rsCurrentStatus.Update()

                                            End If

                                            loggedOnUsers = Nothing

                                        End If
                                    Else
                                        ' An unreachable host is recorded with the ping return
                                        ' status in place of an error number.
                                        mdlUtility.SetErrorInfo(strConnection, strServer, mstrTabName, mstrTabName, _PingReturnStatus, "Unable to Bind to computer", MODULE_NAME, "GetCurrentStatusReport", "ComputerStatusInfos", TimeStamp)
                                    End If


                                Catch ex As Exception
                                    ' Catching the exception also fills the Err object, so its
                                    ' number and description become this host's error row. The
                                    ' loop then continues.
                                    mdlUtility.SetErrorInfo(strConnection, strServer, mstrTabName, mstrTabName, Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport", "ComputerStatusInfos", TimeStamp)
                                End Try
                                ' Progress advances for failed and skipped hosts too, so the bar
                                ' still reaches its maximum.
                                iIndex = iIndex + 1
                                objProcessingDlg.SetProgress(iIndex, iMaxCount)
                                rsEventLog.MoveNext()

                            Loop

                            If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                                SELLETOCommon.mGlob.CloseRecordset(rsEventLog, True)
                            Else
                                SELLETOCommon.mGlob.CloseRecordsetEx(rsEventLog)
                            End If

                        End If

                        If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                            SELLETOCommon.mGlob.CloseConnection(cnHostsList)
                        Else
                            SELLETOCommon.mGlob.CloseDBConnectionEx(cnHostsList)
                        End If
                    End If

                    If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                        SELLETOCommon.mGlob.CloseRecordset(rsCurrentStatus, True)
                    Else
                        SELLETOCommon.mGlob.CloseRecordsetEx(rsCurrentStatus)
                    End If

                End If

                If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                    SELLETOCommon.mGlob.CloseConnection(cnEventLog)
                Else
                    SELLETOCommon.mGlob.CloseDBConnectionEx(cnEventLog)
                End If
            End If

        Catch ex As Exception
            ' Errors outside the per-host loop, such as building the host list or opening
            ' connections, end the whole collection. They are logged without being raised.
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport")
        Finally
            ' Closes any recordset or connection that is still assigned, so an exception part way
            ' through does not leave database objects open.
            If Not rsCurrentStatus Is Nothing Then
                If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                    SELLETOCommon.mGlob.CloseRecordset(rsCurrentStatus, True)
                Else
                    SELLETOCommon.mGlob.CloseRecordsetEx(rsCurrentStatus)
                End If
            End If
            If Not rsEventLog Is Nothing Then
                If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                    SELLETOCommon.mGlob.CloseRecordset(rsEventLog, True)
                Else
                    SELLETOCommon.mGlob.CloseRecordsetEx(rsEventLog)
                End If
            End If

            If Not cnEventLog Is Nothing Then
                If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                    SELLETOCommon.mGlob.CloseConnection(cnEventLog)
                Else
                    SELLETOCommon.mGlob.CloseDBConnectionEx(cnEventLog)
                End If
            End If

            If Not cnHostsList Is Nothing Then
                If ADConnectionManager.BackEndDatabase = DatabaseType.SQLite Then
                    SELLETOCommon.mGlob.CloseConnection(cnHostsList)
                Else
                    SELLETOCommon.mGlob.CloseDBConnectionEx(cnHostsList)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the caller's variables with the OS boot time, local time and free memory. A property
    ''' that comes back null leaves the caller's value untouched. Errors are logged, not thrown. If
    ''' several instances are returned, the last one wins.
    ''' </summary>
    Public Sub GetOSDetails(ByRef mgmtScope As ManagementScope, _
                             ByRef lastBootTime As DateTime, ByRef currentSysTime As DateTime, _
                             ByRef freePhysMemory As ULong)

        Dim mgmtObjQuery As ObjectQuery = Nothing
        Dim mgmtObjSearcher As ManagementObjectSearcher = Nothing
        Dim mgmtObjCollection As ManagementObjectCollection = Nothing
        Dim managementInstance As ManagementObject

        Try

            mgmtObjQuery = New ObjectQuery("Select LastBootUpTime, LocalDateTime, FreePhysicalMemory" & _
                                                " from Win32_OperatingSystem")

            mgmtObjSearcher = New ManagementObjectSearcher(mgmtScope, mgmtObjQuery)
            mgmtObjCollection = mgmtObjSearcher.Get()
            For Each managementInstance In mgmtObjCollection
                If Not managementInstance.GetPropertyValue("LastBootUpTime") Is Nothing Then
                    ' ManagementDateTimeConverter turns the WMI DMTF date string into a DateTime.
                    lastBootTime = ManagementDateTimeConverter.ToDateTime(managementInstance.GetPropertyValue("LastBootUpTime"))
                End If
                If Not managementInstance.GetPropertyValue("LocalDateTime") Is Nothing Then
                    currentSysTime = ManagementDateTimeConverter.ToDateTime(managementInstance.GetPropertyValue("LocalDateTime"))
                End If
                If Not managementInstance.GetPropertyValue("FreePhysicalMemory") Is Nothing Then
                    ' FreePhysicalMemory is reported in kilobytes, so dividing by 1024 gives
                    ' megabytes. For example, 2097152 becomes 2048. The quotient is rounded to a
                    ' whole number when stored in the ULong.
                    freePhysMemory = managementInstance.GetPropertyValue("FreePhysicalMemory") / 1024
                End If
            Next
        Catch ex As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "ComputerStatusInfo", "GetOSDetails")
        End Try

    End Sub

    ''' <summary>
    ''' Reads total physical memory and the console user from Win32_ComputerSystem into the caller's
    ''' variables. Errors are logged, not thrown.
    ''' </summary>
    Public Sub GetSystemInfo(ByRef ms As ManagementScope, ByRef totalMemory As ULong, ByRef consoleUserName As String)
        Dim mgmtObjQuery As ObjectQuery = Nothing
        Dim mgmtObjSearcher As ManagementObjectSearcher = Nothing
        Dim mgmtObjCollection As ManagementObjectCollection = Nothing
        Dim managementInstance As ManagementObject

        Try
            mgmtObjQuery = New ObjectQuery("Select TotalPhysicalMemory, UserName" & _
                                                " from Win32_ComputerSystem")

            mgmtObjSearcher = New ManagementObjectSearcher(ms, mgmtObjQuery)
            mgmtObjCollection = mgmtObjSearcher.Get()
            For Each managementInstance In mgmtObjCollection
                If Not managementInstance.GetPropertyValue("TotalPhysicalMemory") Is Nothing Then
                    ' TotalPhysicalMemory is reported in bytes, so dividing by 1024 * 1024 gives
                    ' megabytes, the same unit as free memory. For example, 8589934592 becomes
                    ' 8192.
                    totalMemory = managementInstance.GetPropertyValue("TotalPhysicalMemory") / (1024 * 1024)
                End If
                ' UserName is not null-checked, so the caller's value becomes Nothing when WMI
                ' reports no console user.
                consoleUserName = managementInstance.GetPropertyValue("UserName")
            Next
        Catch ex As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "ComputerStatusInfo", "GetSystemInfo")
        End Try
    End Sub

    ''' <summary>
    ''' Win32_Processor returns one instance per processor, and the loop keeps the LoadPercentage of
    ''' the last instance returned. A null value converts to 0.
    ''' </summary>
    Public Sub GetProcessorInfo(ByRef ms As ManagementScope, ByRef loadPercent As Integer)
        Dim mgmtObjQuery As ObjectQuery = Nothing
        Dim mgmtObjSearcher As ManagementObjectSearcher = Nothing
        Dim mgmtObjCollection As ManagementObjectCollection = Nothing
        Dim managementInstance As ManagementObject

        Try
            mgmtObjQuery = New ObjectQuery("Select LoadPercentage" & _
                                                " from Win32_Processor")

            mgmtObjSearcher = New ManagementObjectSearcher(ms, mgmtObjQuery)
            mgmtObjCollection = mgmtObjSearcher.Get()
            For Each managementInstance In mgmtObjCollection
                loadPercent = managementInstance.GetPropertyValue("LoadPercentage")
            Next
        Catch ex As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "ComputerStatusInfo", "GetProcessorInfo")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a dictionary of interactive users, keyed by the string form of each logon session's
    ''' start time. It always returns a dictionary, which is empty when there are no sessions. On a
    ''' WMI error it holds whatever was gathered before the failure.
    ''' </summary>
    Public Function GetCurrentUsers(ByRef ms As ManagementScope) As Dictionary(Of String, SELLETOCommon.LoggedOnUsersDetails)
        Dim loggedOnUser As SELLETOCommon.LoggedOnUsersDetails = Nothing
        Dim loggedOnUsers As Dictionary(Of String, SELLETOCommon.LoggedOnUsersDetails) = Nothing
        Dim loggedOnProcess As ManagementBaseObject = Nothing
        Dim currentLogonID As String = Nothing
        Dim mgmtAss_LogonSession_Process As ManagementObjectCollection = Nothing
        Dim mgmtObjQuery As ObjectQuery = Nothing
        Dim mgmtObjSearcher As ManagementObjectSearcher = Nothing
        Dim mgmtObjCollection As ManagementObjectCollection = Nothing

        loggedOnUsers = New Dictionary(Of String, SELLETOCommon.LoggedOnUsersDetails)()

        Dim currentStartTime As DateTime
        Dim logonSession As ManagementObject
        Dim logonSessionProcessIDs As Object
        Dim session As Object

        Try
            ' LogonType 2 is a local interactive logon and 10 is a remote interactive (Remote
            ' Desktop) logon. Service and network logons are excluded.
            mgmtObjQuery = New ObjectQuery("Select LogonType, LogonId, StartTime, AuthenticationPackage" & _
                                                " from Win32_LogonSession Where (LogonType = 2 OR LogonType = 10)")
            mgmtObjSearcher = New ManagementObjectSearcher(ms, mgmtObjQuery)
            mgmtObjCollection = mgmtObjSearcher.Get()

            If mgmtObjCollection.Count > 0 Then
                For Each logonSession In mgmtObjCollection
                    currentLogonID = logonSession.GetPropertyValue("LogonId")
                    currentStartTime = ManagementDateTimeConverter.ToDateTime(logonSession.GetPropertyValue("StartTime"))
                    ' GetRelated returns the processes that WMI associates with this logon
                    ' session.
                    mgmtAss_LogonSession_Process = logonSession.GetRelated("Win32_Process")

                    If mgmtAss_LogonSession_Process.Count > 0 Then
                        ' The query is enumerated lazily by the For Each below. Because Select
                        ' comes before Where, GetOwner is invoked for every process in the
                        ' session, not only explorer.exe.
                        logonSessionProcessIDs = From processInstance As ManagementObject In mgmtAss_LogonSession_Process _
                                                 Select processName = processInstance.Properties("Name").Value, _
                                                        userNameObj = processInstance.InvokeMethod("GetOwner", Nothing, Nothing) _
                                                 Where (processName = "explorer.exe")

                        For Each session In logonSessionProcessIDs
                            loggedOnUser = New SELLETOCommon.LoggedOnUsersDetails

                            loggedOnUser.sessionStartTime = currentStartTime
                            loggedOnProcess = session.userNameObj
                            loggedOnUser.userName = loggedOnProcess.GetPropertyValue("Domain") & "\" & loggedOnProcess.GetPropertyValue("User")

                            ' A second explorer.exe in the same session, or another session with
                            ' an identical start-time string, is dropped rather than overwriting
                            ' the first entry.
                            If Not loggedOnUsers.ContainsKey(currentStartTime.ToString()) Then
                                loggedOnUsers.Add(currentStartTime.ToString(), loggedOnUser)
                            End If

                            loggedOnProcess = Nothing
                            loggedOnUser = Nothing

                        Next
                        logonSessionProcessIDs = Nothing
                    End If
                Next
            End If
        Catch ex As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "ComputerStatusInfo", "GetCurrentUsers")
        End Try

        Return loggedOnUsers

    End Function


#End Region
End Class
End Namespace
