' Collects hardware inventory from a list of Windows computers over WMI and adds one database row
' for each BIOS, memory module, processor, hard-disk volume or summary line. A caller sets the
' credential, domain and connection-manager properties. CollectData then stores the report
' parameters and shows a ProcessingDialog that holds a reference back to this instance.
' PrepareReport picks one collector by tab name and afterwards records a completion status. Each
' collector reads the host list chosen by the scan option, then connects to, queries and records
' each host in turn, and checks a cancel flag set from the dialog's event. Credentials kept in
' instance fields can be replaced during a run by values from the connection manager.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.xml
Imports System.Convert
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32

''' <summary>
''' Registered for COM under the ProgId in the attribute. The report parameters live in instance
''' fields that CollectData overwrites. The collectors read the domain, tab and profile from those
''' fields rather than from their arguments, so the fields must be set before PrepareReport runs.
''' </summary>
<System.Runtime.InteropServices.ProgId("HardwareInfo_NET.HardwareInfo")> Public Class HardwareInfo
	
	'--------------------------------------------------------------------------
	' Module Name                       : HardwareInfo
	' Date Last Updated                 : 12 April 2006
	' Abstract                          : Get the following hardware information
	'                                   : - BIOS info
	'                                   : - Physical memory
	'                                   : - Processors
	'                                   : - Disk drives
	'                                   : - Important hardware properties
	'--------------------------------------------------------------------------

	Const MODULE_NAME As String = "HardwareInfo"

	''' <summary>
	''' Backing store for AppPath; CurrentPath builds file paths from it.
	''' </summary>
	Dim mstrAppPath As String

	''' <summary>
	''' User name and password given to ConnectToComputer, WMIOpenObjectEx and the summary helpers
	''' for every host. After a connection error the collectors overwrite both with the values the
	''' connection manager holds for that host's domain. The new values stay in effect for the
	''' remaining hosts and for later runs on this instance.
	''' </summary>
	Dim mstrUserName As String
	Dim mstrPassword As String
	''' <summary>
	''' Domain whose hosts are scanned. It forms the [Domain Name] filter on the host list, appears
	''' in the progress caption and is passed to SetReportCollectionStatus. The domain written into
	''' each output row comes from the host-list row, not from this field.
	''' </summary>
	Dim mstrDomainName As String
	Dim mstrResourceName As String
	''' <summary>
	''' Selects the collector in PrepareReport by string match, labels the progress caption and
	''' error records, and is passed to SetReportCollectionStatus.
	''' </summary>
	Dim mstrTabName As String
	Dim mstrHostName As String
	Dim mstrErrorLogFile As String
	''' <summary>
	''' Identifies the report only for the status record written at the end of PrepareReport.
	''' </summary>
	Dim mstrReportID As String
	''' <summary>
	''' Database name passed to every collector; the same name opens both the host-list connection
	''' and the output connection.
	''' </summary>
	Dim mstrReportDBName As String

	''' <summary>
	''' Compared against ScanOptionEnum to pick the host-list table; a value matching none of the
	''' three options leaves the table name empty.
	''' </summary>
	Dim miScanOption As Short
	''' <summary>
	''' Window handle forwarded to ConnectToComputer for each host.
	''' </summary>
	Dim mClientWndHandle As Integer

	''' <summary>
	''' Set by the dialog's cancel event and tested at the top of each collector's host loop;
	''' PrepareReport clears it before dispatching.
	''' </summary>
	Dim mblnReportCollectionCanceled As Boolean
	''' <summary>
	''' Derived in PrepareReport from the cancel flag and used only to choose the status letter.
	''' </summary>
	Dim mblnReportCollectionComplete As Boolean

    ''' <summary>
    ''' Created anew by CollectData; WithEvents binds its onReportCollectionCanceled event to the
    ''' handler below. PrepareReport and every collector call it without a check, so CollectData
    ''' must have run first on this instance.
    ''' </summary>
    WithEvents objProcessingDlg As ProcessingDialog
    ''' <summary>
    ''' Used only for the profile scan option, where it adds a [Profile Name] term to the host
    ''' filter; it is empty when the optional argument is omitted.
    ''' </summary>
    Dim mstrScanProfileName As String

	''' <summary>
	''' Late-bound connection manager. It is passed to ConnectToComputer and asked for
	''' GetConnectionObject after a connection error, so it must be assigned through
	''' ConnectionMGRObject before collection starts.
	''' </summary>
	Dim mobjConnectionMGR As Object

  ' 0 - Plug-in
  ' 1 - ADSI Provider
  ' 2 - Other (Console Manager add-ins: detail report, inventory, change audit etc)
    Dim miEnumerationMode As Integer
    ''' <summary>
    ''' Consulted only for the all-computers scan. A value of 0 refreshes the domain list with
    ''' GetComputersInDomain and reads tblServers; any other value reads tblADServers without a
    ''' refresh.
    ''' </summary>
    Public Property EnumMode() As Integer
        Get
            Return miEnumerationMode
        End Get
        Set(ByVal Value As Integer)
            miEnumerationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; the object is stored as given and reached afterwards only through the field.
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            mobjConnectionMGR = Value
        End Set
    End Property

    Public Property AppPath() As String
        Get
            Return mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
            ' Also copies the path into the module-level gstrAppPath, so code outside this class
            ' sees the same path.
            gstrAppPath = Value
        End Set
    End Property

    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only for the final status record; each scanned host's name comes from its host-list
    ''' row.
    ''' </summary>
    Public WriteOnly Property HostName() As String
        Set(ByVal Value As String)
            mstrHostName = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored for WMI connections; a connection error during collection can replace it with the
    ''' connection manager's stored password.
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
	''' Joins the application path and a file name, adding a backslash only when the path does not
	''' already end with one. "Reports" with "a.log" gives "Reports\a.log", and "Reports\" gives the
	''' same result. An empty path yields "\a.log", because the last character of an empty string is
	''' not a backslash.
	''' </summary>
	Public Function CurrentPath(ByRef strFileName As String) As String
		CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
	End Function
	
	''' <summary>
	''' Entry point for a run. It stores every parameter in instance fields, builds the processing
	''' dialog with a progress form and a back-reference to this object, and shows it. Any error
	''' raised while setting up or showing the dialog is written to the log instead of reaching the
	''' caller.
	''' </summary>
	Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, ByVal strDatabaseName As String, ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, Optional ByVal strScanProfileName As String = "")
		
		
        On Error GoTo CollectData_Error
		
		mstrReportID = strReportID
		
		mClientWndHandle = lngWndHandle
		
		miScanOption = iScanOption
		
		mstrReportDBName = strDatabaseName
		
		mstrResourceName = strResourceName
		
		mstrTabName = strTabName
		
        mstrScanProfileName = strScanProfileName

		' A new dialog is created on each call and replaces any earlier one; WithEvents moves the
		' cancel handler to the new instance.
		objProcessingDlg = New ProcessingDialog
		Dim objProgressDialog As New frmProgressDialog
		objProcessingDlg.ProgressDialog = objProgressDialog
		' Gives the dialog a reference to this collector so it can reach its public members.
		objProcessingDlg.DataCollectorObject = Me

		' The cancel button is visible from the start but disabled. PrepareReport keeps it
		' disabled during setup, and each collector enables it once its progress bar is sized.
		objProcessingDlg.ShowCancelButton(True)
		objProcessingDlg.CancelButtonEnabled = False

		objProcessingDlg.ShowDialog()

		' Leaves before the handler on success; without it, execution would fall through into the
		' log call.
		Exit Sub
		
CollectData_Error: 
		
		Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
	End Sub
	
	
	''' <summary>
	''' Runs one report. It resets the two state flags, dispatches to the collector matching the tab
	''' name, closes the dialog and records a status letter. Errors jump to the handler, are logged,
	''' and resume at the exit label, so the cursor is set on every path.
	''' </summary>
	Public Sub PrepareReport()
		
		
        On Error GoTo PrepareReport_Error
		
		mblnReportCollectionCanceled = False
		mblnReportCollectionComplete = False
		
		
		' Cancel stays off until a collector has counted its hosts and set the progress range.
		objProcessingDlg.EnableCancelButton(False)
		
		objProcessingDlg.SetReportDescription("Preparing to collect report...")
		
		' The default cursor is shown while hosts are scanned; the exit path sets the wait cursor
		' again.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		' Get the appropriate Hardware Info
		
		Select Case mstrTabName
			
			' The tab name must match one of these captions exactly. A name that matches none runs
			' no collector, so the dialog closes and status D is recorded with no rows written.
			Case "Physical Memory"
				Call GetPhysicalMemoryInfo(miScanOption, mstrReportDBName)
			Case "BIOS Info"
				Call GetBIOSInfo(miScanOption, mstrReportDBName)
			Case "Processors"
				Call GetProcessorsInfo(miScanOption, mstrReportDBName)
			Case "Disk Drives"
				Call GetDiskDrivesInfo(miScanOption, mstrReportDBName)
			Case "Summary"
				Call GetHardwareSummary(miScanOption, mstrReportDBName)
			Case Else
		End Select
		
		' The dialog is closed before the status is written, whether the collector finished or was
		' cancelled.
		objProcessingDlg.CloseDialog()
		
		' Both flags are cleared when PrepareReport starts, so each call on the same instance
		' begins with fresh values.
		If Not mblnReportCollectionCanceled Then mblnReportCollectionComplete = True
		
		Dim strReportStatus As String
		
		' D means collection ran to the end of the host list and C means it was cancelled. The
		' complete flag is set exactly when the cancel flag is false, so a cancel click during the
		' last host still yields C.
		strReportStatus = "D"
		
		If Not mblnReportCollectionComplete Then strReportStatus = "C"
		
		' The status is stored against the domain, the HostName property, the report ID, the tab
		' and the database.
		Call SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strReportStatus)
		
PrepareReport_Exit: 
		
		' Both the normal path and the error handler pass through here, so the wait cursor is
		' restored either way.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		Exit Sub
		
PrepareReport_Error: 
		
		Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
		Resume PrepareReport_Exit
	End Sub
	
    ''' <summary>
    ''' Raised from the dialog's cancel button. It only sets the flag; the running collector
    ''' finishes its current host and stops at the next loop test.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub
	
    ''' <summary>
    ''' Writes one tblBIOSInfo row for each Win32_BIOS instance on each listed host, holding the
    ''' name, version and release date. The other collectors share its shape: choose the host table,
    ''' count hosts for progress, and open an output recordset and the host list on separate
    ''' connections. It then connects to, queries and records each host in turn.
    ''' </summary>
    Private Sub GetBIOSInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)

        ' A failing statement falls through to the next one. Each property read is therefore
        ' bracketed by Err.Clear and an Err.Number check that logs the field name, and a host
        ' whose reads fail still gets a row with those fields empty.
        On Error Resume Next

        Dim objWMISvc As Object = Nothing
        Dim objBIOSInfo As Object
        Dim objLocalConn As Object = Nothing
        Dim objLocalRS As Object = Nothing
        Dim objServersConn As Object = Nothing
        Dim objWMIOperatingSystem As Object = Nothing
        Dim objObjInst As Object
        Dim intLoopCount As Integer

        Dim objWMIError As Object = Nothing
        Dim objConnectionMgrConn As Object = Nothing

        Dim strErrorSource As String
        Dim strErrorDescription As String

        Dim strWMIReleaseDate As String
        Dim strWMIBIOSName As String
        Dim strWMIVersion As String
        Dim strDomainName As String
        Dim strHostName As String


        Dim lCountReceived As Integer
        Dim dtmReleaseDate As Date
        Dim objCurServer As Object

        Dim strTableName As String = ""
        Dim strDBConnectionString As String

        Dim strWMIQuery As String

        Dim blnDataCollectedStatus As Boolean
        Dim blnConnectedToComputer As Boolean
        Dim blnError As Boolean

        Dim enumConMgrConnStatus As ConMGRConnectionStatusEnum

        Dim strConnectAsPassword As String

        ' Set once before the loop; ConnectToComputer receives the same variable for every host.
        enumConMgrConnStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        Dim strFilterExpression As String
        ' Base filter on the host list; Quotes wraps the domain name for the SQL text.
        strFilterExpression = "[Domain Name] = " & Quotes(mstrDomainName)

        ' Host-list table per scan option. The all-computers option reads tblServers or
        ' tblADServers depending on EnumMode, the selected option reads tblDomainSummaryHostsList,
        ' and the profile option reads tblProfileComputerList with an extra profile term.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            'For all computers in the domain
            If EnumMode = 0 Then
                ' Runs before the count and the host query, so whatever it stores for the domain
                ' is in place when tblServers is read.
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strDBConnectionString = strDatabaseName
                strTableName = "tblServers"
            Else
                strDBConnectionString = strDatabaseName
                strTableName = "tblADServers"
            End If
        Else
            If iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                'For Selected computers
                strDBConnectionString = strDatabaseName
                strTableName = "tblDomainSummaryHostsList"
            ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
                'For Selected computers in the Group(s) (this is in Scan Profile)
                strDBConnectionString = strDatabaseName
                strTableName = "tblProfileComputerList"

                ' The query then reads SELECT * from tblProfileComputerList WHERE [Domain Name] =
                ' ... AND [Profile Name] = ..., with both values wrapped by Quotes.
                strFilterExpression = strFilterExpression & " AND [Profile Name] = " & Quotes(mstrScanProfileName)

            End If
        End If

        ' - compose the query for the list of computers
        strWMIQuery = "SELECT * from " & strTableName & " WHERE " & strFilterExpression

        ' flag as successful - if this flag is set to fail by the collector code, then
        ' it is easy for us to check.
        blnDataCollectedStatus = True

        Dim intCurCount As Integer
        Dim intMaxCount As Integer

        ' Determine the number of records in the computer list table that match the filter
        intMaxCount = GetRecordCount(strTableName, strDatabaseName, strFilterExpression)
        ' The count uses the same table and filter as the host query, so an uncancelled loop
        ' leaves the bar at its maximum.
        objProcessingDlg.SetMaxProgressBarValue(intMaxCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        ' intCurCount starts at zero, so the bar opens empty.
        objProcessingDlg.SetProgress(intCurCount, intMaxCount)

        ' Cancel becomes usable only now, after the range and caption are set.
        objProcessingDlg.EnableCancelButton(True)

        ' - open a local recordset
        If OpenConnection(objLocalConn, strDatabaseName) Then
            ' The WHERE 1=2 condition returns no rows. The result is an empty updatable recordset
            ' with tblBIOSInfo's columns, used only for AddNew. When a nested open fails,
            ' everything inside it is skipped, and the outer object is still closed at its own
            ' level.
            If OpenRecordSet(objLocalRS, "select * from tblBIOSInfo where 1=2", objLocalConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                ' - open the servers based on the given filter
                If OpenConnection(objServersConn, strDatabaseName) Then
                    ' The host list is read forward-only and read-only on a second connection,
                    ' kept apart from the recordset that receives inserts.
                    If OpenRecordSet(objWMIOperatingSystem, strWMIQuery, objServersConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        ' Stops at the end of the list or once the cancel flag is set; the flag is
                        ' tested only here, between hosts.
                        Do While Not mblnReportCollectionCanceled And Not objWMIOperatingSystem.EOF

                            ' GetInputState reports pending input, and messages are pumped only
                            ' then. This lets a cancel click raise its event during the scan
                            ' without calling DoEvents on every host.
                            If GetInputState() <> 0 Then
                                System.Windows.Forms.Application.DoEvents()
                            End If
                            ' - extract the host name and domain
                            strHostName = objWMIOperatingSystem("Host Name").Value
                            ' Both names come from the current host row and are written into every
                            ' output row for that host.
                            strDomainName = objWMIOperatingSystem("Domain Name").Value

                            ' - connect to the WMI service

                            blnConnectedToComputer = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMISvc, blnDataCollectedStatus, mClientWndHandle, enumConMgrConnStatus, blnError, objWMIError)

                            ' On a connection error, the connection manager's stored user name and
                            ' password for the host's domain replace the instance credentials.
                            ' WMIOpenObjectEx below and every later host then use the replaced
                            ' values.
                            If blnError Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, objConnectionMgrConn) Then
                                    mstrUserName = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objConnectionMgrConn = Nothing
                                End If
                            End If

                            ' Only a connected host is queried. Otherwise any error object is
                            ' recorded as a Connect to computer entry, and the loop moves to the
                            ' next host.
                            If blnConnectedToComputer Then

                                ' - open the ConnectionInfo object
                                If IsNothing(objWMIError) = False Then objWMIError = Nothing
                                ' The parenthesised host name is passed as a copy, so the callee
                                ' cannot change strHostName. A False result that carries an error
                                ' object is recorded below as a connection failure.
                                If WMIOpenObjectEx((strHostName), "root\cimv2", mstrUserName, mstrPassword, objWMISvc, objWMIError) Then

                                    ' - instantiate the bios object
                                    objBIOSInfo = Nothing
                                    ' The reset just above means a failed query leaves Nothing
                                    ' here rather than the previous host's collection.
                                    objBIOSInfo = objWMISvc.ExecQuery("SELECT * FROM Win32_BIOS")

                                    If IsNothing(objBIOSInfo) = False Then

                                        ' retrieve each BIOS matching the criteria (if any)
                                        If objBIOSInfo.Count > 0 Then

                                            ' Each BIOS instance becomes one row. An empty
                                            ' collection is recorded as an error with code -1
                                            ' instead.
                                            For Each objObjInst In objBIOSInfo

                                                ' Each field is reset for every instance, so a
                                                ' failed or null read stores an empty column instead
                                                ' of the previous instance's value.
                                                strWMIBIOSName = Nothing
                                                Err.Clear()
                                                If IsDBNull(objObjInst.Name) = False Then strWMIBIOSName = objObjInst.Name
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetBIOSInfo-BIOS Name")


                                                strWMIVersion = Nothing
                                                Err.Clear()
                                                If IsDBNull(objObjInst.Version) = False Then strWMIVersion = objObjInst.Version
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetBIOSInfo-Version")

                                                ' The sentinel date marks that no release date was
                                                ' read. It is replaced only when the property is
                                                ' present and converts; while it remains, the
                                                ' Release Date column is skipped and left unset.
                                                dtmReleaseDate = #1/1/1601#
                                                Err.Clear()
                                                ' The result of WMIDateToString is stored in a Date
                                                ' variable, so it must be text the runtime can
                                                ' convert. A conversion failure is logged and the
                                                ' sentinel stays.
                                                If IsDBNull(objObjInst.ReleaseDate) = False Then dtmReleaseDate = WMIDateToString(objObjInst.ReleaseDate)
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetBIOSInfo-Release Date")

                                                Err.Clear()
                                                ' Errors from the column assignments are cleared
                                                ' again before Update, so only the Update result
                                                ' decides whether the row is logged and cancelled.
                                                objLocalRS.AddNew()
                                                objLocalRS("Domain Name") = strDomainName
                                                objLocalRS("Host Name") = strHostName
                                                objLocalRS("BIOS Name") = strWMIBIOSName
                                                objLocalRS("Version") = strWMIVersion
                                                If dtmReleaseDate <> #1/1/1601# Then objLocalRS("Release Date") = dtmReleaseDate
                                                Err.Clear()
                                                objLocalRS.Update()
                                                ' A failed Update is logged, and CancelUpdate
                                                ' discards the pending row so the next AddNew starts
                                                ' cleanly.
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetBIOSInfo") : objLocalRS.CancelUpdate()
                                            Next
                                        Else
                                            ' Code -1 and this fixed text mark a host that
                                            ' connected but returned no BIOS instances.
                                            Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "BIOS information", -1, "No BIOS information available or WMI returned an error.", MODULE_NAME, "GetBIOSInfo")
                                        End If
                                    End If
                                Else
                                    If IsNothing(objWMIError) = False Then
                                        ' Element 0 of the error object is passed as the error
                                        ' number and element 1 as its description.
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetBIOSInfo")
                                        objWMIError = Nothing
                                    End If
                                End If
                            Else
                                If IsNothing(objWMIError) = False Then
                                    Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetBIOSInfo")
                                    objWMIError = Nothing
                                End If
                            End If

                            ' Progress advances once per host whatever the outcome, so failed
                            ' hosts still count toward the bar.
                            intCurCount = intCurCount + 1
                            objProcessingDlg.SetProgress(intCurCount, intMaxCount)
                            objWMIOperatingSystem.MoveNext()
                        Loop
                        ' - Close the servers recordset as we are done with it
                        Call CloseRecordset(objWMIOperatingSystem, True)
                    End If
                    ' - release the servers connection
                    Call CloseConnection(objServersConn)
                End If
                ' - Close the local recordset and connection as we are done with them
                Call CloseRecordset(objLocalRS, True)
            End If
            ' Closed at the level where it was opened, so the output connection is released even
            ' when the host list failed to open.
            Call CloseConnection(objLocalConn)
        End If

        ' Drops the WMI references, then closes whatever is still referenced; this covers objects
        ' left open when an earlier step was skipped.
        objWMISvc = Nothing
        objObjInst = Nothing
        objBIOSInfo = Nothing


        ' close the local environment database (just in case of error)
        If IsNothing(objLocalRS) = False Then
            Call CloseRecordset(objLocalRS, True)
        End If

        If IsNothing(objWMIOperatingSystem) = False Then Call CloseRecordset(objWMIOperatingSystem, True)

        If IsNothing(objLocalConn) = False Then
            Call CloseConnection(objLocalConn)
        End If
        If IsNothing(objServersConn) = False Then
            Call CloseConnection(objServersConn)
        End If
        If IsNothing(objWMIError) = False Then
            objWMIError = Nothing
        End If
        objConnectionMgrConn = Nothing

    End Sub

	''' <summary>
	''' Writes one tblPhysicalMemory row for each Win32_PhysicalMemory instance on each host: tag,
	''' memory type label, capacity in megabytes, speed text and bank label. Host selection,
	''' connection, credential replacement, progress and cleanup follow the same steps as
	''' GetBIOSInfo.
	''' </summary>
	Private Sub GetPhysicalMemoryInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)

        On Error Resume Next

        Dim objWMISvc As Object = Nothing
        Dim objPhysicalMemory As Object
        Dim objLocalConn As Object = Nothing
        Dim objLocalRS As Object = Nothing
        Dim objServersConn As Object = Nothing
        Dim objWMIOperatingSystem As Object = Nothing
        Dim objObjInst As Object
        Dim intLoopCount As Integer

        Dim objWMIError As Object = Nothing
        Dim objConnectionMgrConn As Object = Nothing

        Dim strErrorSource As String
        Dim strErrorDescription As String

        Dim strWMIMemoryTag As String
        Dim strWMIMemoryType As String
        Dim strWMICapacity As String
        Dim strWMISpeed As String
        Dim strWMIMemoryBank As String
        Dim strDomainName As String
        Dim strHostName As String

        Dim lCountReceived As Integer
        Dim objCurServer As Object

        Dim strTableName As String = ""
        Dim strDBConnectionString As String

        Dim strWMIQuery As String

        Dim blnDataCollectedStatus As Boolean
        Dim blnConnectedToComputer As Boolean
        Dim blnError As Boolean

        Dim enumWMIWin32MemoryType As Short
        Dim enumConMgrConnStatus As ConMGRConnectionStatusEnum

        Dim dblDivision As Double
        Dim strMemoryTypeConst As String
        Dim lngWMISpeed As Integer

        Dim strConnectAsPassword As String

        enumConMgrConnStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        Dim strFilterExpression As String
        strFilterExpression = "[Domain Name] = " & Quotes(mstrDomainName)

        ' Same host-list choice as GetBIOSInfo, including the domain refresh for EnumMode 0 and
        ' the profile term for the profile option.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            'For all computers in the domain
            If EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strDBConnectionString = strDatabaseName
                strTableName = "tblServers"
            Else
                strDBConnectionString = strDatabaseName
                strTableName = "tblADServers"
            End If
        Else
            If iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                'For Selected computers
                strDBConnectionString = strDatabaseName
                strTableName = "tblDomainSummaryHostsList"
            ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
                'For Selected computers in the Group(s) (this is in Scan Profile)
                strDBConnectionString = strDatabaseName
                strTableName = "tblProfileComputerList"

                strFilterExpression = strFilterExpression & " AND [Profile Name] = " & Quotes(mstrScanProfileName)

            End If
        End If

        ' - compose the query for the list of computers
        strWMIQuery = "SELECT * from " & strTableName & " WHERE " & strFilterExpression

        ' flag as successful - if this flag is set to fail by the collector code, then
        ' it is easy for us to check.
        blnDataCollectedStatus = True

        Dim intCurCount As Integer
        Dim intMaxCount As Integer

        ' Determine the number of records in the computer list table that match the filter
        intMaxCount = GetRecordCount(strTableName, strDatabaseName, strFilterExpression)
        objProcessingDlg.SetMaxProgressBarValue(intMaxCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(intCurCount, intMaxCount)

        objProcessingDlg.EnableCancelButton(True)

        ' - open a local recordset
        If OpenConnection(objLocalConn, strDatabaseName) Then
            ' Empty recordset over tblPhysicalMemory, used only to append rows.
            If OpenRecordSet(objLocalRS, "select * from tblPhysicalMemory where 1=2", objLocalConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then

                ' - open the servers based on the given filter
                If OpenConnection(objServersConn, strDatabaseName) Then
                    If OpenRecordSet(objWMIOperatingSystem, strWMIQuery, objServersConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        Do While Not mblnReportCollectionCanceled And Not objWMIOperatingSystem.EOF

                            ' Pumps messages only when input is waiting, which lets the cancel
                            ' event set the flag tested by the loop.
                            If GetInputState() <> 0 Then System.Windows.Forms.Application.DoEvents()


                            ' - extract the host name and domain
                            strHostName = objWMIOperatingSystem("Host Name").Value
                            strDomainName = objWMIOperatingSystem("Domain Name").Value

                            ' - connect to the WMI service

                            blnConnectedToComputer = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMISvc, blnDataCollectedStatus, mClientWndHandle, enumConMgrConnStatus, blnError, objWMIError)

                            ' Same credential replacement as GetBIOSInfo; it affects this host's
                            ' WMIOpenObjectEx and all later hosts.
                            If blnError Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, objConnectionMgrConn) Then
                                    mstrUserName = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objConnectionMgrConn = Nothing
                                End If
                            End If

                            If blnConnectedToComputer Then

                                ' - open the ConnectionInfo object
                                If IsNothing(objWMIError) = False Then objWMIError = Nothing
                                If WMIOpenObjectEx((strHostName), "root\cimv2", mstrUserName, mstrPassword, objWMISvc, objWMIError) Then

                                    ' - instantiate the physical memory object
                                    objPhysicalMemory = Nothing
                                    ' One query per host and one row per module; an empty
                                    ' collection is recorded as an error with code -1.
                                    objPhysicalMemory = objWMISvc.ExecQuery("SELECT * FROM Win32_PhysicalMemory")

                                    If IsNothing(objPhysicalMemory) = False Then

                                        ' retrieve each memory module matching the criteria (if any)
                                        If objPhysicalMemory.Count > 0 Then

                                            For Each objObjInst In objPhysicalMemory

                                                strWMIMemoryTag = Nothing
                                                Err.Clear()
                                                If IsDBNull(objObjInst.Tag) = False Then strWMIMemoryTag = objObjInst.Tag
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPhysicalMemory-Memory Identifier")

                                                strWMIMemoryType = Nothing
                                                Err.Clear()
                                                ' The numeric memory type becomes a text label: the
                                                ' Unknown constant, or 1 through 20 mapped to the
                                                ' names below; for example, 17 is stored as SDRAM.
                                                ' Any other value, or a null property, leaves the
                                                ' type Nothing, so the Type column is stored empty.
                                                If IsDBNull(objObjInst.MemoryType) = False Then
                                                    enumWMIWin32MemoryType = objObjInst.MemoryType
                                                    ' A read error is logged inside the null check,
                                                    ' before the value is mapped.
                                                    If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPhysicalMemory-Memory Type")
                                                    Select Case enumWMIWin32MemoryType
                                                        Case WMIWin32MemoryType.WMIWin32MemoryType_Unknown
                                                            strWMIMemoryType = "Unknown"
                                                        Case 1
                                                            strWMIMemoryType = "Other"
                                                        Case 2
                                                            strWMIMemoryType = "DRAM"
                                                        Case 3
                                                            strWMIMemoryType = "Synchronous DRAM"
                                                        Case 4
                                                            strWMIMemoryType = "Cache DRAM"
                                                        Case 5
                                                            strWMIMemoryType = "EDO"
                                                        Case 6
                                                            strWMIMemoryType = "EDRAM"
                                                        Case 7
                                                            strWMIMemoryType = "VRAM"
                                                        Case 8
                                                            strWMIMemoryType = "SRAM"
                                                        Case 9
                                                            strWMIMemoryType = "RAM"
                                                        Case 10
                                                            strWMIMemoryType = "ROM"
                                                        Case 11
                                                            strWMIMemoryType = "Flash"
                                                        Case 12
                                                            strWMIMemoryType = "EEPROM"
                                                        Case 13
                                                            strWMIMemoryType = "FEPROM"
                                                        Case 14
                                                            strWMIMemoryType = "EPROM"
                                                        Case 15
                                                            strWMIMemoryType = "CDRAM"
                                                        Case 16
                                                            strWMIMemoryType = "3DRAM"
                                                        Case 17
                                                            strWMIMemoryType = "SDRAM"
                                                        Case 18
                                                            strWMIMemoryType = "SGRAM"
                                                        Case 19
                                                            strWMIMemoryType = "RDRAM"
                                                        Case 20
                                                            strWMIMemoryType = "DDR"
                                                        Case Else
                                                    End Select
                                                End If

                                                strWMICapacity = Nothing
                                                ' -1 marks that no capacity was read; the text stays
                                                ' Nothing unless the property is present.
                                                dblDivision = -1

                                                Err.Clear()
                                                If IsDBNull(objObjInst.Capacity) = False Then
                                                    ' Dividing bytes by 1048576 gives megabytes, rounded
                                                    ' to two places. 536870912 bytes becomes 512 and
                                                    ' 1073741824 becomes 1024, stored as text in the
                                                    ' Capacity (MB) column.
                                                    dblDivision = objObjInst.Capacity / 1048576
                                                    strWMICapacity = CStr(Round(dblDivision, 2))
                                                End If

                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPhysicalMemory-Capacity")

                                                strWMISpeed = Nothing
                                                lngWMISpeed = -1
                                                Err.Clear()
                                                If IsDBNull(objObjInst.Speed) = False Then
                                                    lngWMISpeed = objObjInst.Speed
                                                    ' Speed is stored as text with a unit suffix, so 60
                                                    ' becomes "60 nanoseconds"; a null value leaves the
                                                    ' column empty.
                                                    strWMISpeed = CStr(lngWMISpeed) & " nanoseconds"
                                                End If
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPhysicalMemory-Speed")

                                                strWMIMemoryBank = Nothing
                                                Err.Clear()
                                                ' The bank label is copied as read.
                                                If IsDBNull(objObjInst.BankLabel) = False Then strWMIMemoryBank = objObjInst.BankLabel
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPhysicalMemory-Memory Bank")

                                                Err.Clear()
                                                ' All five fields go into one new row with the
                                                ' host's domain and name; only the Update result is
                                                ' checked.
                                                objLocalRS.AddNew()
                                                objLocalRS("Domain Name") = strDomainName
                                                objLocalRS("Host Name") = strHostName
                                                objLocalRS("Memory Identifier") = strWMIMemoryTag
                                                objLocalRS("Type") = strWMIMemoryType
                                                objLocalRS("Capacity (MB)") = strWMICapacity
                                                objLocalRS("Speed") = strWMISpeed
                                                objLocalRS("Memory Bank") = strWMIMemoryBank
                                                Err.Clear()
                                                objLocalRS.Update()
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPhysicalMemory") : objLocalRS.CancelUpdate()
                                            Next
                                        Else
                                            ' Code -1 with fixed text marks a host that connected
                                            ' but returned no memory modules.
                                            Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Memory information", -1, "No Physical memory information available or WMI returned an error.", MODULE_NAME, "GetPhysicalMemory")
                                        End If
                                    End If
                                Else
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetPhysicalMemory")
                                        objWMIError = Nothing
                                    End If
                                End If
                            Else
                                If IsNothing(objWMIError) = False Then
                                    Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetPhysicalMemory")
                                    objWMIError = Nothing
                                End If
                            End If

                            ' Advances once per host, whether its modules were written or an error
                            ' was recorded.
                            intCurCount = intCurCount + 1
                            objProcessingDlg.SetProgress(intCurCount, intMaxCount)
                            objWMIOperatingSystem.MoveNext()
                        Loop
                        ' - Close the servers recordset as we are done with it
                        Call CloseRecordset(objWMIOperatingSystem, True)
                    End If
                    ' - release the servers connection
                    Call CloseConnection(objServersConn)
                End If
                ' - Close the local recordset and connection as we are done with them
                Call CloseRecordset(objLocalRS, True)
            End If
            Call CloseConnection(objLocalConn)
        End If

        objWMISvc = Nothing
        objObjInst = Nothing
        objPhysicalMemory = Nothing


        ' close the local environment database (just in case of error)
        If IsNothing(objLocalRS) = False Then
            Call CloseRecordset(objLocalRS, True)
        End If

        If IsNothing(objWMIOperatingSystem) = False Then Call CloseRecordset(objWMIOperatingSystem, True)

        If IsNothing(objLocalConn) = False Then
            Call CloseConnection(objLocalConn)
        End If
        If IsNothing(objServersConn) = False Then
            Call CloseConnection(objServersConn)
        End If
        If IsNothing(objWMIError) = False Then
            objWMIError = Nothing
        End If
        objConnectionMgrConn = Nothing

    End Sub
	
	
    ''' <summary>
    ''' Writes one tblProcessors row for each Win32_Processor instance on each host. Each row holds
    ''' the trimmed name, version and description, a type label, and the host's processor count.
    ''' Apart from those fields it follows GetBIOSInfo step for step.
    ''' </summary>
    Private Sub GetProcessorsInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)

        On Error Resume Next

        Dim objWMISvc As Object = Nothing
        Dim objProcessorObj As Object
        Dim objProcessorObjList As Object
        Dim objLocalConn As Object = Nothing
        Dim objLocalRS As Object = Nothing
        Dim objServersConn As Object = Nothing
        Dim objWMIOperatingSystem As Object = Nothing
        Dim intLoopCount As Integer

        Dim objWMIError As Object = Nothing
        Dim objConnectionMgrConn As Object = Nothing

        Dim strErrorSource As String
        Dim strErrorDescription As String

        Dim strWMIProcessor As String
        Dim strWMIVersion As String

        Dim strWMIType As String
        Dim strWMIDescription As String
        Dim strDomainName As String
        Dim strHostName As String


        Dim lCountReceived As Integer
        Dim objCurServer As Object

        Dim strTableName As String = ""
        Dim strDBConnectionString As String


        Dim strWMIQuery As String

        Dim blnDataCollectedStatus As Boolean
        Dim blnConnectedToComputer As Boolean
        Dim blnError As Boolean

        Dim enumConMgrConnStatus As ConMGRConnectionStatusEnum

        Dim strConnectAsPassword As String

        Dim enumProcessorType As Short

        Dim lNumOfProcessors As Short

        enumConMgrConnStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected


        Dim strFilterExpression As String
        strFilterExpression = "[Domain Name] = " & Quotes(mstrDomainName)

        ' Same host-list choice as the other collectors; the domain refresh for EnumMode 0 also
        ' runs here.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            'For all computers in the domain
            If EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strDBConnectionString = strDatabaseName
                strTableName = "tblServers"
            Else
                strDBConnectionString = strDatabaseName
                strTableName = "tblADServers"
            End If
        Else
            If iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                'For Selected computers
                strDBConnectionString = strDatabaseName
                strTableName = "tblDomainSummaryHostsList"
            ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
                'For Selected computers in the Group(s) (this is in Scan Profile)
                strDBConnectionString = strDatabaseName
                strTableName = "tblProfileComputerList"

                strFilterExpression = strFilterExpression & " AND [Profile Name] = " & Quotes(mstrScanProfileName)

            End If
        End If

        ' - compose the query for the list of computers
        strWMIQuery = "SELECT * from " & strTableName & " WHERE " & strFilterExpression

        ' flag as successful - if this flag is set to fail by the collector code, then
        ' it is easy for us to check.
        blnDataCollectedStatus = True

        Dim intCurCount As Integer
        Dim intMaxCount As Integer

        ' Determine the number of records in the computer list table that match the filter
        intMaxCount = GetRecordCount(strTableName, strDatabaseName, strFilterExpression)
        objProcessingDlg.SetMaxProgressBarValue(intMaxCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(intCurCount, intMaxCount)

        objProcessingDlg.EnableCancelButton(True)

        ' - open a local recordset
        If OpenConnection(objLocalConn, strDatabaseName) Then
            ' Empty recordset over tblProcessors, used only to append rows.
            If OpenRecordSet(objLocalRS, "select * from tblProcessors where 1=2", objLocalConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                ' - open the servers based on the given filter
                If OpenConnection(objServersConn, strDatabaseName) Then
                    If OpenRecordSet(objWMIOperatingSystem, strWMIQuery, objServersConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        Do While Not mblnReportCollectionCanceled And Not objWMIOperatingSystem.EOF

                            If GetInputState() <> 0 Then
                                System.Windows.Forms.Application.DoEvents()
                            End If
                            ' - extract the host name and domain
                            strHostName = objWMIOperatingSystem("Host Name").Value
                            strDomainName = objWMIOperatingSystem("Domain Name").Value

                            ' - connect to the WMI service

                            blnConnectedToComputer = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMISvc, blnDataCollectedStatus, mClientWndHandle, enumConMgrConnStatus, blnError, objWMIError)

                            If blnError Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, objConnectionMgrConn) Then
                                    mstrUserName = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objConnectionMgrConn = Nothing
                                End If
                            End If

                            If blnConnectedToComputer Then

                                ' - open the ConnectionInfo object
                                If IsNothing(objWMIError) = False Then objWMIError = Nothing
                                If WMIOpenObjectEx((strHostName), "root\cimv2", mstrUserName, mstrPassword, objWMISvc, objWMIError) Then

                                    ' - instantiate the processesor object
                                    objProcessorObjList = Nothing
                                    ' One query per host; each returned processor instance
                                    ' produces its own row.
                                    objProcessorObjList = objWMISvc.ExecQuery("SELECT * FROM Win32_PROCESSOR")

                                    If IsNothing(objProcessorObjList) = False Then


                                        ' retrieve each processor matching the criteria (if any)
                                        If objProcessorObjList.Count > 0 Then

                                            For Each objProcessorObj In objProcessorObjList

                                                strWMIProcessor = Nothing
                                                Err.Clear()
                                                If IsDBNull(objProcessorObj.Name) = False Then
                                                    ' Trim strips leading and trailing spaces from the
                                                    ' name; version and description are trimmed the same
                                                    ' way below.
                                                    strWMIProcessor = Trim(objProcessorObj.Name)
                                                End If
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInfo-Processor")

                                                strWMIVersion = Nothing
                                                Err.Clear()
                                                If IsDBNull(objProcessorObj.Version) = False Then
                                                    strWMIVersion = Trim(objProcessorObj.Version)
                                                End If

                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInfo-Version")

                                                strWMIDescription = Nothing
                                                Err.Clear()
                                                If IsDBNull(objProcessorObj.DESCRIPTION) = False Then
                                                    strWMIDescription = Trim(objProcessorObj.DESCRIPTION)
                                                End If

                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInfo-Description")

                                                strWMIType = Nothing
                                                Err.Clear()
                                                If IsDBNull(objProcessorObj.ProcessorType) = False Then
                                                    ' ProcessorType is mapped through the named
                                                    ' WMIProcessorType constants. A value outside them
                                                    ' stores the label UnKnown, and a null property
                                                    ' leaves the type Nothing.
                                                    enumProcessorType = objProcessorObj.ProcessorType
                                                    If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInfo-Type")

                                                    Select Case enumProcessorType

                                                        Case WMIProcessorType.WMIProcessorType_Other
                                                            strWMIType = "Other"
                                                        Case WMIProcessorType.WMIProcessorType_Unknown
                                                            strWMIType = "Unknown"
                                                        Case WMIProcessorType.WMIProcessorType_CentralProcessor
                                                            strWMIType = "Central Processor"
                                                        Case WMIProcessorType.WMIProcessorType_MathProcessor
                                                            strWMIType = "Math Processor"
                                                        Case WMIProcessorType.WMIProcessorType_DSPProcessor
                                                            strWMIType = "DSP Processor"
                                                        Case WMIProcessorType.WMIProcessorType_VideoProcessor
                                                            strWMIType = "Video Processor"

                                                        Case Else
                                                            strWMIType = "UnKnown"
                                                    End Select
                                                End If

                                                ' Reset for every instance, so a failed count call
                                                ' leaves zero rather than the prior instance's
                                                ' value.
                                                lNumOfProcessors = 0

                                                Err.Clear()
                                                ' GetNumberOfProcessors is called once per processor
                                                ' instance with the host name, so a host with
                                                ' several instances repeats the same call. A failure
                                                ' is recorded as Processor Information, but the row
                                                ' is still written.
                                                If GetNumberOfProcessors(strHostName, mstrUserName, mstrPassword, lNumOfProcessors, objWMIError) = False Then
                                                    'Call an error handling routine
                                                    If IsNothing(objWMIError) = False Then
                                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Processor Information", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetProcessorsInfo")
                                                        objWMIError = Nothing
                                                    End If
                                                End If

                                                Err.Clear()
                                                objLocalRS.AddNew()
                                                objLocalRS("Domain Name") = strDomainName
                                                objLocalRS("Host Name") = strHostName
                                                objLocalRS("Processor") = strWMIProcessor
                                                objLocalRS("Version") = strWMIVersion
                                                objLocalRS("Type") = strWMIType
                                                objLocalRS("Description") = strWMIDescription
                                                ' Comparing a Short with Nothing compares it with
                                                ' zero, so the column is written only for a non-zero
                                                ' count and stays empty otherwise.
                                                If lNumOfProcessors <> Nothing Then
                                                    objLocalRS("Number Of Processors") = lNumOfProcessors
                                                End If

                                                Err.Clear()
                                                objLocalRS.Update()
                                                If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInfo") : objLocalRS.CancelUpdate()
                                            Next
                                        Else
                                            ' Code -1 with fixed text marks a host that connected
                                            ' but returned no processor instances.
                                            Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Processor information", -1, "No Processor information available or WMI returned an error.", MODULE_NAME, "GetProcessorsInfo")
                                        End If
                                    End If
                                Else
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetProcessorsInfo")
                                        objWMIError = Nothing
                                    End If
                                End If
                            Else
                                If IsNothing(objWMIError) = False Then
                                    Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetProcessorsInfo")
                                    objWMIError = Nothing
                                End If
                            End If

                            intCurCount = intCurCount + 1
                            objProcessingDlg.SetProgress(intCurCount, intMaxCount)
                            objWMIOperatingSystem.MoveNext()
                        Loop
                        ' - Close the servers recordset as we are done with it
                        Call CloseRecordset(objWMIOperatingSystem, True)
                    End If
                    ' - release the servers connection
                    Call CloseConnection(objServersConn)
                End If
                ' - Close the local recordset and connection as we are done with them
                Call CloseRecordset(objLocalRS, True)
            End If
            Call CloseConnection(objLocalConn)
        End If


        objWMISvc = Nothing
        objProcessorObj = Nothing
        objProcessorObjList = Nothing

        ' close the local environment database (just in case of error)
        If IsNothing(objLocalRS) = False Then
            Call CloseRecordset(objLocalRS, True)
        End If

        If IsNothing(objWMIOperatingSystem) = False Then Call CloseRecordset(objWMIOperatingSystem, True)

        If IsNothing(objLocalConn) = False Then
            Call CloseConnection(objLocalConn)
        End If
        If IsNothing(objServersConn) = False Then
            Call CloseConnection(objServersConn)
        End If
        If IsNothing(objWMIError) = False Then
            objWMIError = Nothing
        End If
        objConnectionMgrConn = Nothing

    End Sub
	
    ''' <summary>
    ''' Writes one tblDiskDrives row for each hard-disk logical volume on each host. Each row holds
    ''' the name, capacity, free and used space in gigabytes with percentages, and the file system.
    ''' Host selection, connection and cleanup match GetBIOSInfo.
    ''' </summary>
    Private Sub GetDiskDrivesInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)

        On Error Resume Next

        Dim objWMISvc As Object = Nothing
        Dim objCDROMDriveObj As Object
        Dim objCDRomDriveList As Object
        Dim objLocalConn As Object = Nothing
        Dim objLocalRS As Object = Nothing
        Dim objServersConn As Object = Nothing
        Dim objWMIOperatingSystem As Object = Nothing
        Dim intLoopCount As Integer

        Dim objWMIError As Object = Nothing
        Dim objConnectionMgrConn As Object = Nothing

        Dim strErrorSource As String
        Dim strErrorDescription As String

        Dim strWMIDriveLetter As String
        Dim strWMIDriveCapacity As String
        Dim strWMIDriveSpaceFree As String
        Dim strWMIDriveSpaceUsed As String
        Dim strWMIFileSystem As String
        Dim strDomainName As String
        Dim strHostName As String

        Dim lCountReceived As Integer
        Dim dblDriveCapacity As Double
        Dim dblDriveSpaceFree As Double
        Dim dblDeviceSpaceUsed As Double

        Dim dblSpaceFreePercentage As Double
        Dim dblSpaceUsedPercentage As Double

        Dim objCurServer As Object

        Dim strTableName As String = ""
        Dim strDBConnectionString As String

        Dim strWMIQuery As String

        Dim blnDataCollectedStatus As Boolean
        Dim blnConnectedToComputer As Boolean
        Dim blnError As Boolean

        Dim enumConMgrConnStatus As ConMGRConnectionStatusEnum

        Dim strConnectAsPassword As String

        enumConMgrConnStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        Dim strFilterExpression As String
        strFilterExpression = "[Domain Name] = " & Quotes(mstrDomainName)

        ' Same host-list choice as the other collectors, with the domain refresh for EnumMode 0
        ' and the profile term for the profile option.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            'For all computers in the domain
            If EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strDBConnectionString = strDatabaseName
                strTableName = "tblServers"
            Else
                strDBConnectionString = strDatabaseName
                strTableName = "tblADServers"
            End If
        Else
            If iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                'For Selected computers
                strDBConnectionString = strDatabaseName
                strTableName = "tblDomainSummaryHostsList"
            ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
                'For Selected computers in the Group(s) (this is in Scan Profile)
                strDBConnectionString = strDatabaseName
                strTableName = "tblProfileComputerList"

                strFilterExpression = strFilterExpression & " AND [Profile Name] = " & Quotes(mstrScanProfileName)

            End If
        End If

        ' - compose the query for the list of computers
        strWMIQuery = "SELECT * from " & strTableName & " WHERE " & strFilterExpression

        ' flag as successful - if this flag is set to fail by the collector code, then
        ' it is easy for us to check.
        blnDataCollectedStatus = True

        Dim intCurCount As Integer
        Dim intMaxCount As Integer

        ' Determine the number of records in the computer list table that match the filter
        intMaxCount = GetRecordCount(strTableName, strDatabaseName, strFilterExpression)
        objProcessingDlg.SetMaxProgressBarValue(intMaxCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(intCurCount, intMaxCount)

        objProcessingDlg.EnableCancelButton(True)

        ' - open a local recordset
        If OpenConnection(objLocalConn, strDatabaseName) Then
            ' Empty recordset over tblDiskDrives, used only to append rows.
            If OpenRecordSet(objLocalRS, "select * from tblDiskDrives where 1=2", objLocalConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then

                ' - open the servers based on the given filter
                If OpenConnection(objServersConn, strDatabaseName) Then
                    If OpenRecordSet(objWMIOperatingSystem, strWMIQuery, objServersConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        Do While Not mblnReportCollectionCanceled And Not objWMIOperatingSystem.EOF

                            If GetInputState() <> 0 Then System.Windows.Forms.Application.DoEvents()

                            ' - extract the host name and domain
                            strHostName = objWMIOperatingSystem("Host Name").Value
                            strDomainName = objWMIOperatingSystem("Domain Name").Value

                            ' - connect to the WMI service

                            blnConnectedToComputer = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMISvc, blnDataCollectedStatus, mClientWndHandle, enumConMgrConnStatus, blnError, objWMIError)

                            If blnError Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, objConnectionMgrConn) Then
                                    mstrUserName = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objConnectionMgrConn = Nothing
                                End If
                            End If

                            If blnConnectedToComputer Then

                                ' - open the ConnectionInfo object
                                If IsNothing(objWMIError) = False Then objWMIError = Nothing
                                If WMIOpenObjectEx((strHostName), "root\cimv2", mstrUserName, mstrPassword, objWMISvc, objWMIError) Then

                                    ' - instantiate the local disk drive object

                                    objCDRomDriveList = Nothing
                                    ' The WHERE clause keeps only Win32_LogicalDisk entries whose
                                    ' DriveType equals the hard-disk constant; the enum value is
                                    ' concatenated into the query text.
                                    objCDRomDriveList = objWMISvc.ExecQuery("SELECT * FROM Win32_LogicalDisk WHERE DriveType=" & WMIWin32DriveType.WMIWin32DriveType_HardDisk)

                                    If IsNothing(objCDRomDriveList) = False Then

                                        ' retrieve each drive matching the criteria (if any)
                                        If objCDRomDriveList.Count > 0 Then

                                            For Each objCDROMDriveObj In objCDRomDriveList
                                                strWMIDriveLetter = Nothing
                                                Err.Clear()
                                                If IsDBNull(objCDROMDriveObj.Name) = False Then strWMIDriveLetter = objCDROMDriveObj.Name
                                                If Err.Number <> 0 Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskDrivesInfo-Drive")

                                                strWMIDriveCapacity = Nothing

                                                ' -1 marks a capacity that was not read; the
                                                ' used-space step below tests for a positive value.
                                                dblDriveCapacity = -1
                                                Err.Clear()

                                                If IsDBNull(objCDROMDriveObj.Size) = False Then
                                                    ' Dividing bytes by 1073741824 gives gigabytes, so
                                                    ' 107374182400 bytes becomes 100, stored as text
                                                    ' rounded to two places.
                                                    dblDriveCapacity = objCDROMDriveObj.Size / 1073741824
                                                    strWMIDriveCapacity = CStr(Round(dblDriveCapacity, 2))
                                                End If

                                                If Err.Number <> 0 Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskDrivesInfo-Capacity")

                                                dblDriveSpaceFree = -1
                                                strWMIDriveSpaceFree = Nothing
                                                Err.Clear()
                                                If IsDBNull(objCDROMDriveObj.FreeSpace) = False Then
                                                    dblDriveSpaceFree = objCDROMDriveObj.FreeSpace / 1073741824
                                                    strWMIDriveSpaceFree = CStr(Round(dblDriveSpaceFree, 2))
                                                    ' Free percentage is free space over capacity times
                                                    ' 100, rounded to two places. With capacity 100 and
                                                    ' free space 25, the column reads "25 (25%)".
                                                    dblSpaceFreePercentage = Round(dblDriveSpaceFree / dblDriveCapacity * 100, 2)
                                                    strWMIDriveSpaceFree = strWMIDriveSpaceFree & " (" & CStr(dblSpaceFreePercentage) & "%)"
                                                End If

                                                If Err.Number <> 0 Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskDrivesInfo-Space Free")

                                                dblDeviceSpaceUsed = -1
                                                strWMIDriveSpaceUsed = Nothing
                                                ' Used space is filled only when capacity and free
                                                ' space are both positive and capacity is larger;
                                                ' 100 and 25 give "75 (75%)". A volume with no free
                                                ' space, or with either value unread, leaves the
                                                ' column empty.
                                                If dblDriveCapacity > 0 And dblDriveSpaceFree > 0 Then
                                                    If dblDriveCapacity > dblDriveSpaceFree Then
                                                        dblDeviceSpaceUsed = dblDriveCapacity - dblDriveSpaceFree
                                                        strWMIDriveSpaceUsed = CStr(Round(dblDeviceSpaceUsed, 2))
                                                        dblSpaceUsedPercentage = Round(dblDeviceSpaceUsed / dblDriveCapacity * 100, 2)
                                                        strWMIDriveSpaceUsed = strWMIDriveSpaceUsed & " (" & CStr(dblSpaceUsedPercentage) & "%)"
                                                    End If
                                                End If

                                                strWMIFileSystem = Nothing
                                                Err.Clear()
                                                ' The file system name is copied as read.
                                                If IsDBNull(objCDROMDriveObj.FileSystem) = False Then strWMIFileSystem = objCDROMDriveObj.FileSystem
                                                If Err.Number <> 0 Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskDrivesInfo - File System")

                                                Err.Clear()
                                                ' One row per volume, carrying the host's domain and
                                                ' name; only the Update result is checked.
                                                objLocalRS.AddNew()
                                                objLocalRS("Domain Name") = strDomainName
                                                objLocalRS("Host Name") = strHostName
                                                objLocalRS("Drive") = strWMIDriveLetter
                                                objLocalRS("Capacity (GB)") = strWMIDriveCapacity
                                                objLocalRS("Space Free (GB)") = strWMIDriveSpaceFree
                                                objLocalRS("Space Used (GB)") = strWMIDriveSpaceUsed
                                                objLocalRS("File System") = strWMIFileSystem
                                                Err.Clear()
                                                objLocalRS.Update()
                                                If Err.Number <> 0 Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskDrivesInfo") : objLocalRS.CancelUpdate()
                                            Next
                                        Else
                                            ' Code -1 with fixed text marks a host that connected
                                            ' but returned no hard-disk volumes.
                                            Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Disk Drive information", -1, "No Disk Drive information available or WMI returned an error.", MODULE_NAME, "GetDiskDrivesInfo")
                                        End If
                                    End If
                                Else
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetDiskDrivesInfo")
                                        objWMIError = Nothing
                                    End If
                                End If
                            Else
                                If IsNothing(objWMIError) = False Then
                                    Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetDiskDrivesInfo")
                                    objWMIError = Nothing
                                End If
                            End If

                            intCurCount = intCurCount + 1
                            objProcessingDlg.SetProgress(intCurCount, intMaxCount)
                            objWMIOperatingSystem.MoveNext()
                        Loop
                        ' - Close the servers recordset as we are done with it
                        Call CloseRecordset(objWMIOperatingSystem, True)
                    End If
                    ' - release the servers connection
                    Call CloseConnection(objServersConn)
                End If
                ' - Close the local recordset and connection as we are done with them
                Call CloseRecordset(objLocalRS, True)
            End If
            Call CloseConnection(objLocalConn)
        End If

        objWMISvc = Nothing
        objCDROMDriveObj = Nothing
        objCDRomDriveList = Nothing


        ' close the local environment database (just in case of error)
        If IsNothing(objLocalRS) = False Then
            Call CloseRecordset(objLocalRS, True)
        End If

        If IsNothing(objWMIOperatingSystem) = False Then Call CloseRecordset(objWMIOperatingSystem, True)

        If IsNothing(objLocalConn) = False Then
            Call CloseConnection(objLocalConn)
        End If
        If IsNothing(objServersConn) = False Then
            Call CloseConnection(objServersConn)
        End If
        If IsNothing(objWMIError) = False Then
            objWMIError = Nothing
        End If
        objConnectionMgrConn = Nothing

    End Sub
	
	
	' Exporting the given object properties to the database.
	Private Sub GetHardwareSummary(ByVal iScanOption As Short, ByVal strDatabaseName As String)
        ' Writes tblHardwareSummary rows for each host by combining several helpers: system
        ' properties, processor names, BIOS version, OS directories and locale, the disk list, and
        ' network adapters with their IP addresses. These lists differ in length, so one host can
        ' produce several rows. Each row carries the host-wide values plus the nth processor, the
        ' nth disk and one adapter and address pair.
        On Error Resume Next

        Dim objWMISvc As Object = Nothing
        Dim objLocalConn As Object = Nothing
        Dim objLocalRS As Object = Nothing
        Dim objServersConn As Object = Nothing
        Dim objWMIOperatingSystem As Object = Nothing

        Dim objWMIError As Object = Nothing
        Dim objConnectionMgrConn As Object = Nothing

        Dim strErrorSource As String
        Dim strErrorDescription As String
        Dim strPath As String

        Dim strWMIBIOSVersion As String = ""
        Dim strWMIOSWindowsDirectory As String = ""
        Dim strWMIOSSystemDirectory As String = ""
        Dim strWMIBootDevice As String = ""
        Dim strWMIComputerSystemType As String = ""

        ' Outputs of GetComputerSystemProperties; the processor count is written only when it is
        ' positive.
        Dim lngWMINumOfProcessors As Short
        Dim lngWMIProcessorPos As Short
        Dim dblWMITotalPhysicalMemory As Double
        Dim strWMITotalPhysicalMemory As String = ""

        Dim strWMILocale As String = ""

        Dim strDomainName As String
        Dim strHostName As String

        Dim lCountReceived As Integer
        Dim objCurServer As Object

        ' Variables used in GetComputerSystemProps
        Dim lngNumOfProcessor As Integer
        Dim strSystemManufacturer As String = ""
        Dim strSystemModel As String = ""

        Dim slngDiskCount As Short
        ' Disk names, capacities and partition counts are parallel arrays filled by
        ' GetDiskInfoOfComputer and read with one shared index.
        Dim strDiskNames() As String = Nothing
        Dim strDiskCapacity() As Double = Nothing
        Dim lngPartitionCount() As Short = Nothing

        Dim strWMIDiskCapacity As String = ""

        'ProcessorInfo
        Dim objProcessorNames() As String = Nothing


        ' Adapter names and, at the same positions, the index given to GetIPAddressOfComputer to
        ' fetch that adapter's addresses.
        Dim strNetAdapter() As String = Nothing

        Dim slngIPIndex() As Integer = Nothing
        ' Outer loop position across adapters, disks and processors.
        Dim slngIPCount As Short

        Dim strIPAddress() As String = Nothing
        ' Upper index of strIPAddress as reported by GetIPAddressOfComputer; -1 means no
        ' addresses.
        Dim slngIPAddressCount As Short

        ' Upper index of the adapter arrays from GetAdapterInfoOfComputer; -1 means no adapters.
        Dim slngAdapterIPCount As Short
        Dim slngAdapterIndex As Short

        Dim slAdapterCount As Short
        ' Row counter for the current host, which also indexes the processor and disk arrays.
        Dim lngRecCount As Short
        ' Variables used in GetComputerSystemProps

        Dim strWMITableName As String = ""
        Dim strDBConnectionString As String

        Dim strWMIQuery As String

        Dim blnDataCollectedStatus As Boolean
        Dim blnConnectedToComputer As Boolean
        Dim blnError As Boolean

        Dim enumConMgrConnStatus As ConMGRConnectionStatusEnum

        Dim strConnectAsPassword As String

        enumConMgrConnStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        Dim strFilterExpression As String
        strFilterExpression = "[Domain Name] = " & Quotes(mstrDomainName)

        ' Same host-list choice as the other collectors; the table name is held in strWMITableName
        ' here.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            'For all computers in the domain
            If EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strDBConnectionString = strDatabaseName
                strWMITableName = "tblServers"
            Else
                strDBConnectionString = strDatabaseName
                strWMITableName = "tblADServers"
            End If
        Else
            If iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                'For Selected computers
                strDBConnectionString = strDatabaseName
                strWMITableName = "tblDomainSummaryHostsList"
            ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
                'For Selected computers in the Group(s) (this is in Scan Profile)
                strDBConnectionString = strDatabaseName
                strWMITableName = "tblProfileComputerList"

                strFilterExpression = strFilterExpression & " AND [Profile Name] = " & Quotes(mstrScanProfileName)

            End If
        End If

        ' - compose the query for the list of computers
        strWMIQuery = "SELECT * from " & strWMITableName & " WHERE " & strFilterExpression

        ' flag as successful - if this flag is set to fail by the collector code, then
        ' it is easy for us to check.
        blnDataCollectedStatus = True

        Dim intCurCount As Integer
        Dim intMaxCount As Integer

        ' Determine the number of records in the computer list table that match the filter
        intMaxCount = GetRecordCount(strWMITableName, strDatabaseName, strFilterExpression)

        objProcessingDlg.SetMaxProgressBarValue(intMaxCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(intCurCount, intMaxCount)

        objProcessingDlg.EnableCancelButton(True)

        ' - open a local recordset
        If OpenConnection(objLocalConn, strDatabaseName) Then
            ' Empty recordset over tblHardwareSummary, used only to append rows.
            If OpenRecordSet(objLocalRS, "select * from tblHardwareSummary where 1=2", objLocalConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then

                ' - open the servers based on the given filter
                If OpenConnection(objServersConn, strDatabaseName) Then
                    If OpenRecordSet(objWMIOperatingSystem, strWMIQuery, objServersConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        Do While Not mblnReportCollectionCanceled And Not objWMIOperatingSystem.EOF

                            If GetInputState() <> 0 Then System.Windows.Forms.Application.DoEvents()

                            ' - extract the host name
                            strHostName = objWMIOperatingSystem("Host Name").Value

                            ' - extract the domain
                            strDomainName = objWMIOperatingSystem("Domain Name").Value

                            ' - connect to the WMI service
                            blnConnectedToComputer = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMISvc, blnDataCollectedStatus, mClientWndHandle, enumConMgrConnStatus, blnError, objWMIError)

                            ' Same credential replacement as the other collectors; every helper
                            ' below then runs with the replaced values.
                            If blnError Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, objConnectionMgrConn) Then
                                    mstrUserName = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objConnectionMgrConn.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objConnectionMgrConn = Nothing
                                End If
                            End If

                            ' No WMIOpenObjectEx call is made here. Each helper below takes the
                            ' host name and credentials itself and reports its own failure.
                            If blnConnectedToComputer Then

                                ' - open the ConnectionInfo object

                                ' - Need to check the connection status here instead of
                                ' whether GetObject succeeds or not.
                                ' - IsObject or IsNothing does not work as we./WMI will return
                                ' empty or nothing always.

                                If IsNothing(objWMIError) = False Then objWMIError = Nothing

                                ' - Set initial error state to "False"
                                ' - Needed to make GetComputerSystemProps to work
                                Err.Clear()

                                ' - call GetComputerSystemProperties

                                If GetComputerSystemProperties((strHostName), mstrUserName, mstrPassword, objWMIError, lngWMINumOfProcessors, strSystemManufacturer, strSystemModel, strWMIComputerSystemType, dblWMITotalPhysicalMemory, CStr(-1)) = False Then
                                    ' Each helper returns False on failure and may leave details
                                    ' in objWMIError. Those details are recorded under the section
                                    ' label and cleared so the next helper's error is kept
                                    ' separate. Collection continues with whatever outputs were
                                    ' filled.
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Computer System Information", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetHardwareSummary")
                                        objWMIError = Nothing
                                    End If
                                End If

                                Err.Clear()

                                ' Fills objProcessorNames with the processor names listed for the
                                ' host.
                                If GetProcessorsInComputer((strHostName), mstrUserName, mstrPassword, objProcessorNames, lngWMIProcessorPos, objWMIError) = False Then
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Processor Information", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetHardwareSummary")
                                        objWMIError = Nothing
                                    End If
                                End If

                                Err.Clear()

                                ' Returns the BIOS version that goes into every row for the host.
                                If GetBIOSInformationofComputer((strHostName), mstrUserName, mstrPassword, strWMIBIOSVersion, objWMIError) = False Then
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "BIOS Information", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetHardwareSummary")
                                        objWMIError = Nothing
                                    End If
                                End If

                                Err.Clear()

                                ' Returns the system and Windows directories, locale and boot
                                ' device, all repeated on every row.
                                If GetOSInfoOfComputer((strHostName), mstrUserName, mstrPassword, objWMIError, strWMIOSSystemDirectory, strWMIOSWindowsDirectory, strWMILocale, strWMIBootDevice, "Nothing") = False Then
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Operating System Information", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetHardwareSummary")
                                        objWMIError = Nothing
                                    End If
                                End If

                                ' Fills the parallel disk arrays and the disk count.
                                If GetDiskInfoOfComputer((strHostName), mstrUserName, mstrPassword, strDiskNames, lngPartitionCount, strDiskCapacity, slngDiskCount, objWMIError) = False Then
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Disk Information", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetHardwareSummary")
                                        objWMIError = Nothing
                                    End If
                                End If

                                ' Fills the adapter names, their IP lookup indexes and the adapter
                                ' upper index.
                                If GetAdapterInfoOfComputer((strHostName), mstrUserName, mstrPassword, strNetAdapter, slngIPIndex, slngAdapterIPCount, objWMIError) = False Then
                                    If IsNothing(objWMIError) = False Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Adapter Information", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetHardwareSummary")
                                        objWMIError = Nothing
                                    End If
                                End If

                                ' - get the maximum of the three list count (processors, disks and nics)
                                ' - This is required to make add this summary to the database accurately by
                                ' - having an item in each list that holds a null text.

                                If slngAdapterIPCount = -1 Then
                                    ' slngAdapterIndex ends as the largest upper index among
                                    ' adapters, disks and processors. For example, adapter upper
                                    ' index 1, disks 0 to 2 and processors 0 to 0 give 2, so the
                                    ' outer loop runs three times and every disk gets a row.
                                    slngAdapterIndex = 0
                                Else
                                    slngAdapterIndex = slngAdapterIPCount
                                End If

                                If slngAdapterIndex < UBound(strDiskNames) Then
                                    slngAdapterIndex = UBound(strDiskNames)
                                End If
                                If slngAdapterIndex < UBound(objProcessorNames) Then
                                    slngAdapterIndex = UBound(objProcessorNames)
                                End If
                                ' - do the Adapter
                                lngRecCount = 0

                                Dim nAdapter As Short

                                ' One pass per position, up to the longest of the three lists.
                                For slngIPCount = 0 To slngAdapterIndex

                                    ' The previous adapter's addresses are dropped before the next
                                    ' lookup.
                                    If IsNothing(strIPAddress) = False Then strIPAddress = Nothing

                                    ' Positions within the adapter list fetch that adapter's
                                    ' addresses through slngIPIndex. Positions past it, or a host
                                    ' with no adapters, set the count to -1, so a single row with
                                    ' an empty IP is written.
                                    If slngAdapterIPCount >= 0 And slngIPCount <= slngAdapterIPCount Then
                                        If GetIPAddressOfComputer((strHostName), mstrUserName, mstrPassword, slngIPIndex(slngIPCount), strIPAddress, slngIPAddressCount, objWMIError) = False Then
                                            If IsNothing(objWMIError) = False Then
                                                Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "IP Address", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetHardwareSummary")
                                                objWMIError = Nothing
                                            End If
                                        End If
                                    Else
                                        ' - IP will be NOTAVAILABLE here -- in the DB RS
                                        slngIPAddressCount = -1
                                    End If

                                    ' An address count of -1 becomes 0, so each position writes at
                                    ' least one row.
                                    If slngIPAddressCount = -1 Then
                                        nAdapter = 0
                                    Else
                                        nAdapter = slngIPAddressCount
                                    End If

                                    ' Loop through the IP addresses of this adapter.
                                    For slAdapterCount = 0 To nAdapter
                                        ' The inner loop writes one row per address of the current
                                        ' adapter. lngRecCount keeps rising across both loops, so
                                        ' processors and disks are spread over consecutive rows
                                        ' instead of repeating for each adapter.
                                        Err.Clear()
                                        objLocalRS.AddNew()

                                        ' A position beyond the address array stores an empty IP
                                        ' value.
                                        If slAdapterCount > UBound(strIPAddress) Then
                                            objLocalRS("IP Address") = Nothing
                                        Else
                                            objLocalRS("IP Address") = strIPAddress(slAdapterCount)
                                        End If

                                        ' Get the numerous Adapters  in this computer and store them to the database
                                        objLocalRS("Network Adapter(s)") = strNetAdapter(slngIPCount)

                                        ' Get the processors in this computer and store them to the database if it is less than
                                        ' Processors that are in this computer. We only need to change the value of "Processors if
                                        ' there are more number of these settings than want we count here for an given computer.
                                        If lngRecCount <= UBound(objProcessorNames) Then
                                            ' The nth row gets the nth processor name; rows past
                                            ' the processor list leave the column empty.
                                            objLocalRS("Processor(s)") = objProcessorNames(lngRecCount)
                                        End If

                                        ' Add disk names in this computer to this record in the database.
                                        ' We need to change the value of "Disks" since the disk numbers
                                        ' we are inserting might be more than the disk count we had at this point
                                        ' of recording a hardware summary information.
                                        If lngRecCount <= UBound(strDiskNames) Then
                                            ' The nth row gets the nth disk with its partition
                                            ' count and its capacity rounded to two places, so
                                            ' 465.7612 becomes 465.76. Rows past the disk list
                                            ' leave these columns empty.
                                            objLocalRS("Disk(s)") = strDiskNames(lngRecCount)
                                            objLocalRS("Number Of Partitions in Disk") = lngPartitionCount(lngRecCount)
                                            'This must be specified so that the database does rounding to the value..
                                            strWMIDiskCapacity = CStr(Round(strDiskCapacity(lngRecCount), 2))
                                            objLocalRS("Disk Capacity (GB)") = strWMIDiskCapacity
                                        End If

                                        ' The host-wide values below are repeated on every row for
                                        ' the host.
                                        objLocalRS("System Locale") = strWMILocale
                                        objLocalRS("Domain Name") = strDomainName
                                        objLocalRS("Host Name") = strHostName
                                        objLocalRS("Boot Device") = strWMIBootDevice
                                        objLocalRS("Windows Directory") = strWMIOSWindowsDirectory
                                        objLocalRS("System Directory") = strWMIOSSystemDirectory
                                        objLocalRS("System Manufacturer") = strSystemManufacturer
                                        objLocalRS("System Model") = strSystemModel
                                        objLocalRS("System Type") = strWMIComputerSystemType
                                        objLocalRS("BIOS Version") = strWMIBIOSVersion
                                        If lngWMINumOfProcessors > 0 Then objLocalRS("Number Of Processor(s)") = lngWMINumOfProcessors
                                        ' The helper's total memory value is rounded to two places
                                        ' and stored as text.
                                        strWMITotalPhysicalMemory = CStr(Round(dblWMITotalPhysicalMemory, 2))
                                        objLocalRS("Total Physical Memory (MB)") = strWMITotalPhysicalMemory
                                        Err.Clear()
                                        objLocalRS.Update()
                                        ' A failed Update is logged and the pending row is
                                        ' discarded with CancelUpdate.
                                        If Err.Number Then Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHardwareSummary") : objLocalRS.CancelUpdate()
                                        ' Advances after every row, whether or not the insert
                                        ' succeeded, so a failed insert still uses up its
                                        ' processor and disk entries.
                                        lngRecCount = lngRecCount + 1
                                    Next
                                Next
                            Else
                                If IsNothing(objWMIError) = False Then
                                    ' A host that could not be connected is recorded as Connect to
                                    ' computer, with GetBIOSProps passed as the routine name.
                                    Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objWMIError((0)), objWMIError((1)), MODULE_NAME, "GetBIOSProps")
                                    objWMIError = Nothing
                                End If
                            End If
                            ' - End of processing for a computer

                            intCurCount = intCurCount + 1
                            ' Progress advances once per host, after all of its rows.
                            objProcessingDlg.SetProgress(intCurCount, intMaxCount)
                            ' - get the next computer
                            objWMIOperatingSystem.MoveNext()
                        Loop
                        ' - release the recordset
                        Call CloseRecordset(objWMIOperatingSystem, True)
                    End If
                    Call CloseConnection(objServersConn)
                End If
                Call CloseRecordset(objLocalRS, True)
            End If
            Call CloseConnection(objLocalConn)
        End If

        ' Closes whatever is still open, then drops the array references so nothing is held past
        ' the call.
        objWMISvc = Nothing

        If IsNothing(objLocalRS) = False Then
            Call CloseRecordset(objLocalRS, True)
        End If

        If IsNothing(objWMIOperatingSystem) = False Then
            Call CloseRecordset(objWMIOperatingSystem, True)
        End If

        If IsNothing(objLocalConn) = False Then
            Call CloseConnection(objLocalConn)
        End If

        If IsNothing(objServersConn) = False Then
            Call CloseConnection(objServersConn)
        End If

        If IsNothing(objWMIError) = False Then
            objWMIError = Nothing
        End If

        If IsNothing(objProcessorNames) = False Then
            objProcessorNames = Nothing
        End If

        If IsNothing(lngPartitionCount) = False Then
            lngPartitionCount = Nothing
        End If

        If IsNothing(strDiskCapacity) = False Then
            strDiskCapacity = Nothing
        End If

        If IsNothing(strNetAdapter) = False Then
            strNetAdapter = Nothing
        End If

        If IsNothing(slngIPIndex) = False Then
            slngIPIndex = Nothing
        End If

        If IsNothing(strIPAddress) = False Then
            strIPAddress = Nothing
        End If

        If IsNothing(strDiskNames) = False Then
            strDiskNames = Nothing
        End If

        objConnectionMgrConn = Nothing

    End Sub
	
End Class
