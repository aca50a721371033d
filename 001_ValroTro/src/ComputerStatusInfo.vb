' Collects a current-status snapshot (uptime, logged-on user, logon duration, memory and CPU use)
' for a list of computers and writes one row per operating-system instance into tblCurrentStatus.
' A caller sets the credential, domain, host and path properties, then calls CollectData, which
' stores the request in fields and shows a ProcessingDialog that holds a reference to this object.
' PrepareReport depends on CollectData having run, because it uses objProcessingDlg and those
' fields. It runs GetCurrentStatusReport for the "Summary" tab and then records a "D" or "C"
' status. The dialog's cancel event sets a flag that the per-computer loop checks, and that flag
' also decides the final status.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' The ProgId attribute registers the class for COM clients under this name, so late-bound callers
''' can create it by that string.
''' </summary>
<System.Runtime.InteropServices.ProgId("ComputerStatusInfo_NET.ComputerStatusInfo")> _
Public Class ComputerStatusInfo

    ''' <summary>
    ''' Passed to WriteToLog and SetErrorInfo so that every log and error entry from this class
    ''' carries the same module tag.
    ''' </summary>
    Private Const MODULE_NAME As String = "ComputerStatusInfo"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Private member variables
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private mstrAppPath As String
    ''' <summary>
    ''' These credentials are passed to every WMI call, and GetCurrentStatusReport can replace them
    ''' with values from the connection manager, so a replacement carries over to later computers
    ''' and later runs.
    ''' </summary>
    Private mstrUserName As String
    Private mstrPassword As String
    Private mstrDomainName As String
    Private mstrResourceName As String
    Private mstrTabName As String
    Private mstrHostName As String
    Private mstrErrorLogFile As String
    Private mstrReportID As String
    Private mstrReportDBName As String
    Private miScanOption As Short
    ''' <summary>
    ''' Window handle supplied by the caller of CollectData and forwarded to ConnectToComputer for
    ''' each computer.
    ''' </summary>
    Private mClientWndHandle As Integer
    ''' <summary>
    ''' Set by the dialog's cancel event, and read both by the collection loop condition and by
    ''' PrepareReport when it picks the status code.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    Private mblnReportCollectionComplete As Boolean
    ''' <summary>
    ''' Declared WithEvents so that objProcessingDlg_onReportCollectionCanceled receives the
    ''' dialog's cancel event; a new dialog is assigned on each CollectData call.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDialog
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Late-bound connection manager; GetCurrentStatusReport passes it to ConnectToComputer and
    ''' calls GetConnectionObject on it to read saved credentials.
    ''' </summary>
    Private mobjConnectionMGR As Object
    ''' <summary>
    ''' With SCAN_OPTION_ALL, a value of 0 makes GetCurrentStatusReport call GetComputersInDomain
    ''' and read tblServers; any other value makes it read tblADServers.
    ''' </summary>
    Private miEnumerationMode As Integer

    Public Property EnumMode() As Integer
        Get
            Return miEnumerationMode
        End Get
        Set(ByVal Value As Integer)
            miEnumerationMode = Value
        End Set
    End Property

    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            mobjConnectionMGR = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides the field, the setter also writes the global gstrAppPath, so module-level code sees
    ''' the same folder as this instance.
    ''' </summary>
    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
            gstrAppPath = Value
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

    Public Function CurrentPath(ByRef strFileName As String) As String
        ' Adds a backslash only when the path lacks one: "C:\App" with "x.log" gives
        ' "C:\App\x.log", and "C:\App\" gives the same result. With an empty AppPath, Right
        ' returns "", so the result is "\x.log".
        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function

    ''' <summary>
    ''' Saves the request in fields for PrepareReport and GetCurrentStatusReport, resets both
    ''' outcome flags, and hands a new ProcessingDialog a progress form and this object before
    ''' showing it. Errors are only logged, so the caller gets no failure signal.
    ''' </summary>
    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, ByVal strDatabaseName As String, ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, Optional ByVal strScanProfileName As String = "")
        On Error GoTo ErrHandler
        'THIS ROUTINE COLLECTS VARIOUS REPORTS AND PUTS THE INFORMATION IN THE ARK DATABASE
        mstrReportID = strReportID
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' Both flags are cleared here so that a cancel or completion from an earlier run cannot
        ' change the status written for this one.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False
        objProcessingDlg = New ProcessingDialog
        Dim frmDlg As New frmProgressDialog

        objProcessingDlg.ProgressDialog = frmDlg
        ' Gives the dialog a reference back to this collector; the dialog itself is not shown
        ' here.
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(True)
        ' The cancel button is shown but disabled until GetCurrentStatusReport has counted the
        ' computers and set up the progress bar.
        objProcessingDlg.CancelButtonEnabled = False
        objProcessingDlg.ShowDialog()
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
    End Sub

    ''' <summary>
    ''' Runs the collector for the current tab, closes the dialog, and records the outcome. "D" is
    ''' written when no cancel arrived and "C" when one did. For a tab name other than "Summary",
    ''' nothing is collected, but "D" is still written.
    ''' </summary>
    Public Sub PrepareReport()
        On Error GoTo ErrHandler
        Dim strReportCollectionStatus As String
        ' Keeps cancel disabled during preparation; GetCurrentStatusReport re-enables it just
        ' before its loop starts.
        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Only the "Summary" tab has a collector; any other value skips straight to closing the
        ' dialog.
        Select Case mstrTabName
            Case "Summary"
                Call GetCurrentStatusReport(miScanOption, mstrReportDBName)
        End Select

        objProcessingDlg.CloseDialog()
        ' Complete means the run was not canceled; a cancel during the loop leaves this False,
        ' which turns the status into "C" below.
        If mblnReportCollectionCanceled = False Then
            mblnReportCollectionComplete = True
        End If
        'Set the Collection Status in tblReportCollectionHistory
        strReportCollectionStatus = "D"
        If mblnReportCollectionComplete = False Then strReportCollectionStatus = "C"
        ' Writes the status row keyed by domain, host, report ID, tab and database. On an error it
        ' is skipped, because control jumps to ErrHandler.
        Call SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strReportCollectionStatus)

ExitHere:
        ' Both the normal path and the error path pass through here, so the wait cursor is always
        ' set on exit.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Sets only a flag. The loop tests it before starting each computer, so the computer being
    ''' processed still finishes and its row is written before the loop stops.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub
    ''' <summary>
    ''' Reads the target computers from a table chosen by scan option, connects to each over WMI,
    ''' derives uptime, logon duration, memory and CPU figures, and adds one tblCurrentStatus row
    ''' per OS instance. Failures per field are logged or saved through SetErrorInfo rather than
    ''' stopping the run.
    ''' </summary>
    Private Sub GetCurrentStatusReport(ByVal iScanOption As Short, ByVal strDatabaseName As String)
        'THIS ROUTINE COLLECTS CURRENTLY LOGGED ON USER, USER LOGON DURATION, SYSTEM UPTIME 
        'ALONG WITH THE AMOUNT OF MEMORY USED
        On Error Resume Next
        Dim rsDBRecordSourceADO As Object
        Dim rsARKCurrentStatusADO As Object
        Dim objWMIServiceObj As Object
        Dim objComputerColl As Object
        Dim objComputerOS As Object
        Dim conDomainConnObj As Object
        Dim connARKConnObj As Object
        Dim dtCurrLocalDateTime As Date
        Dim dtLastBootUpTime As Date
        Dim dtLogonDateTime As Date
        Dim dtTimeNow As Date
        Dim lngFreeMemory As Double
        Dim lngTotalMemory As Double
        Dim lngPercentMemoryUsed As Double
        Dim dblTotalSysUptime As Double
        Dim dblLoggedOnFor As Double
        Dim iNoOfDays As Short
        Dim iNoOfHrs As Short
        Dim iNoOfMins As Short
        Dim iNoOfSecs As Short
        Dim iNoOfDays1 As Short
        Dim iNoOfHrs1 As Short
        Dim iNoOfMins1 As Short
        Dim iNoOfSecs1 As Short
        Dim iCPUBusyPercentage As Integer
        Dim vstrCurrentUser As String
        Dim objErrorWMIObject As Object
        Dim objTempWMIObject As Object
        Dim strLogonServer As String
        Dim strSystemUpTime As String
        Dim lngLoop As Integer
        Dim lngRecCount As Integer
        Dim strComputerName As String
        Dim strDomainName As String
        Dim strOSVersion As String
        Dim blnSuccess As Boolean
        Dim blnUseConnectionMgr As Boolean
        Dim strSQL As String
        Dim strComputerSQL As String
        Dim strTableName As String = ""
        Dim strLogonTime As String
        Dim blnMSTSManagerConnected As Boolean
        Dim ConnStatus As ConMGRConnectionStatusEnum
        Dim strMemoryUsed As String
        Dim strCurrentCPUPercent As String
        Dim objRegKey As RegistryKey
        Dim objBaseKey As RegistryKey
        Dim strlogonserver1 As String, strlogonserver2 As String

        ' Passed ByRef to ConnectToComputer on every computer, so its state after one computer is
        ' the starting state for the next.
        ConnStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        ' Every source table is filtered by the domain given in the DomainName property; the
        ' profile option narrows this further below.
        strComputerSQL = "[Domain Name] = " & Quotes(mstrDomainName)

        ' The scan option picks the source table: all servers (tblServers or tblADServers by
        ' EnumMode), a selected list (tblDomainSummaryHostsList), or a named scan profile
        ' (tblProfileComputerList). Any other value leaves strTableName empty.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            'Extracts a list of servers in the domain
            If EnumMode = 0 Then
                ' The domain's computer list is gathered here before tblServers is read, so the
                ' query below sees what this call stored.
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strDomainName = strDatabaseName
                strTableName = "tblServers"
            Else
                strDomainName = strDatabaseName
                strTableName = "tblADServers"
            End If
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strDomainName = strDatabaseName
            strTableName = "tblDomainSummaryHostsList"
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strDomainName = strDatabaseName
            strTableName = "tblProfileComputerList"
            ' Profile scans must match both the domain and mstrScanProfileName, so two profiles
            ' covering the same domain stay separate.
            strComputerSQL = strComputerSQL & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        strSQL = "SELECT * from " & strTableName & " WHERE " & strComputerSQL

        ' Starts True on each run and is passed to ConnectToComputer for every computer, which may
        ' change it.
        blnMSTSManagerConnected = True
        ' The count uses the same table and filter as strSQL, so the progress bar's maximum equals
        ' the number of rows the loop will visit.
        lngRecCount = GetRecordCount(strTableName, strDatabaseName, strComputerSQL)
        objProcessingDlg.SetMaxProgressBarValue(lngRecCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        ' lngLoop is still 0 here, so the bar starts empty; it advances once per computer at the
        ' end of the loop body.
        objProcessingDlg.SetProgress(lngLoop, lngRecCount)
        objProcessingDlg.EnableCancelButton(True)
        ' Two connections to the same database are opened. One holds the insert recordset and the
        ' other holds the forward-only, read-only list of computers being read.
        If OpenConnection(conDomainConnObj, strDatabaseName) Then
            ' The condition "1=2" matches no rows, so this recordset gives only the
            ' tblCurrentStatus columns; it is used solely for AddNew and Update.
            If OpenRecordSet(rsARKCurrentStatusADO, "select * from tblCurrentStatus where 1=2", _
                conDomainConnObj, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                If OpenConnection(connARKConnObj, strDatabaseName) Then
                    If OpenRecordSet(rsDBRecordSourceADO, strSQL, connARKConnObj, _
                        CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        ' Stops at the end of the list, or before the next computer once a cancel
                        ' has set the flag.
                        Do While Not mblnReportCollectionCanceled And Not (rsDBRecordSourceADO.EOF)
                            ' DoEvents is called only when input is pending, which lets a cancel
                            ' click be handled without pumping messages on every computer.
                            If Not GetInputState() = 0 Then System.Windows.Forms.Application.DoEvents()
                            strComputerName = rsDBRecordSourceADO("Host Name").Value
                            strDomainName = rsDBRecordSourceADO("Domain Name").Value
                            ' Returns whether the computer can be reached. It also fills the WMI
                            ' service object, the connection status, whether the connection
                            ' manager was used, and an error object on failure.
                            blnSuccess = ConnectToComputer(mobjConnectionMGR, strDomainName, strComputerName, "root\cimv2", mstrUserName, mstrPassword, objWMIServiceObj, blnMSTSManagerConnected, mClientWndHandle, ConnStatus, blnUseConnectionMgr, objErrorWMIObject)

                            ' When the connection manager supplied the connection, its stored user
                            ' name and password overwrite the instance fields, which all later WMI
                            ' calls and computers then use.
                            If blnUseConnectionMgr Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, objTempWMIObject) Then
                                    mstrUserName = objTempWMIObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objTempWMIObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objTempWMIObject = Nothing
                                End If
                            End If
                            If blnSuccess = True Then
                                ' Drops any error object left from an earlier step, so a failure
                                ' reported below belongs to this computer.
                                If Not IsNothing(objErrorWMIObject) Then
                                    objErrorWMIObject = Nothing
                                End If
                                ' Opens the root\cimv2 namespace with the current credentials. On
                                ' failure, the error object's items 0 and 1 are saved as a
                                ' "Connect to computer" error.
                                If WMIOpenObjectEx(strComputerName, "root\cimv2", mstrUserName, mstrPassword, objWMIServiceObj, objErrorWMIObject) Then
                                    'GETS THE OPERATING SYSTEM AND THE VERSION OF OPERATING SYSTEM TO BE ABLE TO 
                                    'FURTHER RUN QUERIES
                                    objComputerColl = Nothing
                                    objComputerColl = objWMIServiceObj.ExecQuery("SELECT * FROM Win32_OperatingSystem")
                                    If Not objComputerColl Is Nothing Then
                                        If objComputerColl.Count > 0 Then
                                            ' Each OS instance returned produces its own
                                            ' tblCurrentStatus row, using the same user, memory
                                            ' and CPU lookups.
                                            For Each objComputerOS In objComputerColl
                                                strOSVersion = Nothing
                                                Err.Clear()
                                                If Not IsDBNull(objComputerOS.Version) Then
                                                    strOSVersion = objComputerOS.Version()
                                                    ' Drops the last dot-separated part: "5.0.2195"
                                                    ' becomes "5.0" and "10.0.19045" becomes "10.0".
                                                    ' With no dot, InStrRev gives 0 and Mid gets a
                                                    ' length of -1, which raises an error logged below;
                                                    ' strOSVersion then keeps the full string.
                                                    strOSVersion = Mid(strOSVersion, 1, InStrRev(strOSVersion, ".") - 1)
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport - OS Version")
                                                End If

                                                ' The row's "Status Recorded as on" uses this
                                                ' machine's clock, while the uptime and logon
                                                ' calculations use the remote LocalDateTime.
                                                dtTimeNow = Now
                                                ' #1/1/1601# acts as the marker for "no value" in
                                                ' all three date variables; every later calculation
                                                ' and column write compares against it.
                                                dtCurrLocalDateTime = #1/1/1601#
                                                Err.Clear()
                                                If Not IsDBNull(objComputerOS.LocalDateTime) Then
                                                    dtCurrLocalDateTime = WMIDateToString(objComputerOS.LocalDateTime)
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport - Current Local Time")
                                                End If
                                                dtLastBootUpTime = #1/1/1601#
                                                Err.Clear()
                                                If Not IsDBNull(objComputerOS.LastBootUpTime) Then
                                                    dtLastBootUpTime = WMIDateToString(objComputerOS.LastBootUpTime)
                                                Else
                                                    ' A missing boot time is stored as a per-computer
                                                    ' error for the report. That differs from the other
                                                    ' fields, which only write to the log.
                                                    Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Last Boot Up Time", -1, "Last Boot Up Time information is unavailable or WMI returned an error.", MODULE_NAME, "GetCurrentStatusReport")
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport - Last Boot Up Time")
                                                End If

                                                strSystemUpTime = Nothing
                                                Err.Clear()
                                                ' Example: 93784 seconds of uptime gives 1 day, then
                                                ' 7384 remainder / 3600 = 2 hours, 184 / 60 = 3
                                                ' minutes, and 4 seconds, formatted as "1 Day(s),  2
                                                ' Hr(s), 3 Min(s), 4 Sec(s)" with the double spaces
                                                ' as written.
                                                If (dtCurrLocalDateTime <> #1/1/1601#) And (dtLastBootUpTime <> #1/1/1601#) Then
                                                    dblTotalSysUptime = DateDiff(DateInterval.Second, dtLastBootUpTime, dtCurrLocalDateTime)
                                                    iNoOfDays = Int(dblTotalSysUptime / 86400)
                                                    iNoOfHrs = Int((dblTotalSysUptime Mod 86400) / 3600)
                                                    iNoOfMins = Int((dblTotalSysUptime Mod 3600) / 60)
                                                    iNoOfSecs = dblTotalSysUptime Mod 60
                                                    strSystemUpTime = CStr(iNoOfDays) & " Day(s), " & CStr(iNoOfHrs) & _
                                                        "  Hr(s), " & CStr(iNoOfMins) & " Min(s), " & CStr(iNoOfSecs) & " Sec(s)"
                                                    If Err.Number Then
                                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport - System Uptime")
                                                    End If
                                                End If
                                                vstrCurrentUser = Nothing
                                                ' -1 marks total memory as unknown.
                                                ' GetComputerSystemProperties replaces it, together
                                                ' with the current user name, when it succeeds.
                                                lngTotalMemory = -1
                                                Err.Clear()
                                                'CALLS GetComputerSystemProperties TO GET TO KNOW ABOUT THE CURRENTLY LOGGED ON USER NAME
                                                If Not GetComputerSystemProperties(strComputerName, mstrUserName, mstrPassword, objErrorWMIObject, -1, "-1", "-1", "-1", lngTotalMemory, vstrCurrentUser) Then
                                                    If Not IsNothing(objErrorWMIObject) Then
                                                        Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Currently Logged on User and Total Physical Memory", CInt(objErrorWMIObject(0)), CStr(objErrorWMIObject(1)), MODULE_NAME, "GetCurrentStatusReport")
                                                        objErrorWMIObject = Nothing
                                                    End If
                                                End If
                                                Err.Clear()
                                                dtLogonDateTime = #1/1/1601#
                                                strLogonServer = Nothing
                                                If Not ISEmpty(vstrCurrentUser) Then
                                                    'GETS THE LOG ON DURATION PERTAINING TO THE CURRENTY LOGGED ON USER
                                                    If strOSVersion = "5.0" Or strOSVersion = "4.0" Then
                                                        If Not GetLogonSessionStartTimeForUser(strComputerName, mstrUserName, mstrPassword, dtLogonDateTime, vstrCurrentUser, strLogonServer, objErrorWMIObject) Then
                                                            If Not IsNothing(objErrorWMIObject) Then
                                                                Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "User Logged on Since", CInt(objErrorWMIObject(0)), CStr(objErrorWMIObject(1)), MODULE_NAME, "GetCurrentStatusReport")
                                                                objErrorWMIObject = Nothing
                                                            End If
                                                        End If

                                                    Else
                                                        If Not GetLogonSessionStartTimeForUserEx(strComputerName, mstrUserName, mstrPassword, vstrCurrentUser, dtLogonDateTime, objErrorWMIObject) Then
                                                            If Not IsNothing(objErrorWMIObject) Then
                                                                Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "User Logged on Since", CInt(objErrorWMIObject(0)), CStr(objErrorWMIObject(1)), MODULE_NAME, "GetCurrentStatusReport")
                                                                objErrorWMIObject = Nothing
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                Err.Clear()
                                                strLogonTime = Nothing
                                                ' Uses the same day/hour/minute/second split as
                                                ' uptime, measured from the logon time to the remote
                                                ' local time.
                                                If (dtCurrLocalDateTime <> #1/1/1601#) And (dtLogonDateTime <> #1/1/1601#) Then
                                                    dblLoggedOnFor = DateDiff(DateInterval.Second, dtLogonDateTime, dtCurrLocalDateTime)
                                                    iNoOfDays1 = Int(dblLoggedOnFor / 86400)
                                                    iNoOfHrs1 = Int((dblLoggedOnFor Mod 86400) / 3600)
                                                    iNoOfMins1 = Int((dblLoggedOnFor Mod 3600) / 60)
                                                    iNoOfSecs1 = dblLoggedOnFor Mod 60
                                                    strLogonTime = CStr(iNoOfDays1) & " Day(s), " & CStr(iNoOfHrs1) & _
                                                        "  Hr(s), " & CStr(iNoOfMins1) & " Min(s), " & CStr(iNoOfSecs1) & " Sec(s)"
                                                    If Err.Number Then
                                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport - Logged on Duration")
                                                    End If
                                                End If
                                                lngFreeMemory = -1
                                                Err.Clear()
                                                If Not IsDBNull(objComputerOS.FreePhysicalMemory) Then
                                                    'FreePhysicalMemory information Returned by WMI is in KB
                                                    'Divide by 1024 to convert to MB
                                                    lngFreeMemory = objComputerOS.FreePhysicalMemory / 1024
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport - Free Physical Memory")
                                                End If
                                                'CALCULATE THE PERCENTAGE OF MEMORY USED 
                                                lngPercentMemoryUsed = -1
                                                strMemoryUsed = Nothing
                                                ' Both totals must be known, and they must be in the
                                                ' same unit. Example: total 8192 and free 2048 give
                                                ' (8192 - 2048) * 100 / 8192 = 75, which is stored
                                                ' as the string "75".
                                                If (lngFreeMemory <> -1) And (lngTotalMemory <> -1) Then
                                                    lngPercentMemoryUsed = (lngTotalMemory - lngFreeMemory) * 100 / lngTotalMemory
                                                    lngPercentMemoryUsed = Math.Round(lngPercentMemoryUsed, 2)
                                                    strMemoryUsed = lngPercentMemoryUsed
                                                End If
                                                ' -1 means no CPU figure; the column is written only
                                                ' when GetCPULoadPercentageForComputer supplies a
                                                ' value.
                                                iCPUBusyPercentage = -1
                                                Err.Clear()

                                                If Not GetCPULoadPercentageForComputer(strComputerName, mstrUserName, mstrPassword, iCPUBusyPercentage, objErrorWMIObject) Then
                                                    If Not IsNothing(objErrorWMIObject) Then
                                                        Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "CPU Busy Percentage", CInt(objErrorWMIObject(0)), CStr(objErrorWMIObject(1)), MODULE_NAME, "GetCurrentStatusReport")
                                                        objErrorWMIObject = Nothing
                                                    End If
                                                End If
                                                ' Without a logon time, the user text is replaced
                                                ' even when a user name was found. The registry
                                                ' lookup below tests this same text.
                                                If dtLogonDateTime = #1/1/1601# Then
                                                    vstrCurrentUser = "No user has logged in"
                                                End If

                                                Err.Clear()
                                                ' Columns for values still at their markers (1601
                                                ' dates, -1 memory or CPU) are not assigned, so they
                                                ' keep whatever the new row defaults to.
                                                rsARKCurrentStatusADO.AddNew()
                                                rsARKCurrentStatusADO("Domain Name") = strDomainName
                                                rsARKCurrentStatusADO("Host Name") = strComputerName
                                                rsARKCurrentStatusADO("System Uptime") = strSystemUpTime
                                                rsARKCurrentStatusADO("Currently Logged on User") = vstrCurrentUser
                                                rsARKCurrentStatusADO("Time Elapsed Since Logon") = strLogonTime
                                                rsARKCurrentStatusADO("Status Recorded as on") = dtTimeNow
                                                rsARKCurrentStatusADO("Logon Server") = strLogonServer
                                                If dtCurrLocalDateTime <> #1/1/1601# Then rsARKCurrentStatusADO("Current Local Time") = dtCurrLocalDateTime
                                                If dtLastBootUpTime <> #1/1/1601# Then rsARKCurrentStatusADO("Last Boot Up Time") = dtLastBootUpTime
                                                If dtLogonDateTime <> #1/1/1601# Then rsARKCurrentStatusADO("User Logged on Since") = dtLogonDateTime
                                                If lngPercentMemoryUsed <> -1 Then rsARKCurrentStatusADO("Percentage of Memory Used") = strMemoryUsed
                                                If iCPUBusyPercentage <> -1 Then
                                                    strCurrentCPUPercent = CStr(iCPUBusyPercentage)
                                                    rsARKCurrentStatusADO("CPU Busy (in percentage)") = strCurrentCPUPercent
                                                End If
                                                Err.Clear()
                                                ' The registry value can replace the logon server
                                                ' from the older-OS lookup; a row with no user gets
                                                ' an empty logon server instead.
                                                If vstrCurrentUser <> "No user has logged in" Then 'LogonServer can be retained from the earlier value if the above criteria is not satisfied
                                                    objRegKey = Nothing
                                                    objBaseKey = Nothing
                                                    ' If the key cannot be opened, the Logon Server
                                                    ' column keeps the value assigned before it.
                                                    ' strLogonServer is reset for each computer, so that
                                                    ' value never comes from an earlier computer.
                                                    objBaseKey = RegistryKey.OpenRemoteBaseKey(RegistryHive.Users, strComputerName)
                                                    ' Translates the account name into its SID string
                                                    ' and opens HKEY_USERS\<SID>\Volatile Environment on
                                                    ' the remote computer, read-only. Any failure in the
                                                    ' remote open or the translation is passed over by
                                                    ' Resume Next.
                                                    objRegKey = objBaseKey.OpenSubKey(New System.Security.Principal.NTAccount(vstrCurrentUser).Translate(GetType(System.Security.Principal.SecurityIdentifier)).Value & "\Volatile Environment", False)

                                                    If Not objRegKey Is Nothing Then

                                                        strlogonserver1 = String.Empty
                                                        ' LOGONSERVER is read from the user's volatile
                                                        ' environment and replaces the value assigned to the
                                                        ' column above.
                                                        strlogonserver1 = CType(objRegKey.GetValue("LOGONSERVER"), String)
                                                        rsARKCurrentStatusADO("Logon Server") = strlogonserver1
                                                        objRegKey.Close()
                                                    End If
                                                    If Not objBaseKey Is Nothing Then objBaseKey.Close()
                                                Else
                                                    strlogonserver2 = String.Empty
                                                    strlogonserver2 = String.Empty
                                                    rsARKCurrentStatusADO("Logon Server") = strlogonserver2
                                                End If
                                                ' Err.Number here reflects any error since the
                                                ' Err.Clear above, whether from the registry steps
                                                ' or from Update. When it is set, the failure is
                                                ' logged and the pending new row is canceled.
                                                rsARKCurrentStatusADO.Update()
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCurrentStatusReport")
                                                    rsARKCurrentStatusADO.CancelUpdate()
                                                End If
                                            Next objComputerOS
                                        Else
                                            Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Current Status Information", -1, "No Operating System information available or WMI returned an error.", MODULE_NAME, "GetCurrentStatusReport")
                                        End If
                                    End If
                                Else
                                    If Not IsNothing(objErrorWMIObject) Then
                                        Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Connect to computer", CInt(objErrorWMIObject(0)), CStr(objErrorWMIObject(1)), MODULE_NAME, "GetCurrentStatusReport")
                                        objErrorWMIObject = Nothing
                                    End If
                                End If
                            Else
                                If Not IsNothing(objErrorWMIObject) Then
                                    Call SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Connect to computer", CInt(objErrorWMIObject(0)), CStr(objErrorWMIObject(1)), MODULE_NAME, "GetCurrentStatusReport")
                                    objErrorWMIObject = Nothing
                                End If
                            End If
                            ' Progress advances for every computer, whether or not it was reached,
                            ' so the bar ends at lngRecCount unless the run is canceled.
                            lngLoop = lngLoop + 1
                            objProcessingDlg.SetProgress(lngLoop, lngRecCount)
                            rsDBRecordSourceADO.MoveNext()
                        Loop
                        CloseRecordset(rsDBRecordSourceADO, True)
                    End If
                    CloseConnection(connARKConnObj)

                End If
                CloseRecordset(rsARKCurrentStatusADO, True)
            End If
            CloseConnection(conDomainConnObj)
        End If
        ' This cleanup runs whichever branch the nested opens above left through. It releases the
        ' WMI references and closes any recordset or connection variable that still holds an
        ' object.
        objWMIServiceObj = Nothing
        objComputerOS = Nothing
        objComputerColl = Nothing
        If Not rsARKCurrentStatusADO Is Nothing Then
            Call CloseRecordset(rsARKCurrentStatusADO, True)
        End If
        If Not rsDBRecordSourceADO Is Nothing Then
            Call CloseRecordset(rsDBRecordSourceADO, True)
        End If

        If Not conDomainConnObj Is Nothing Then
            Call CloseConnection(conDomainConnObj)
        End If
        If Not connARKConnObj Is Nothing Then
            Call CloseConnection(connARKConnObj)
        End If
        If Not IsNothing(objErrorWMIObject) Then
            objErrorWMIObject = Nothing
        End If
        objTempWMIObject = Nothing
    End Sub

End Class
