Option Explicit On
''' <summary>
''' Collects one report tab for the hosts chosen by the scan option. CollectData stores the settings
''' and shows the processing dialog. PrepareReport runs the collection and then records the tab's
''' collection status.
''' </summary>
<System.Runtime.InteropServices.ProgId("DisplayConfiguration_NET.DisplayConfiguration")> Public Class DisplayConfiguration
	'********************************************************************************
	'*
	'* Module Name:	Display_Configuration
	'*
	'* Description:	Software Utility Report
	'*				Collects data and builds an access database for the "Display_Configuration" report type
	'*
	'* Methods:		PrepareReport (Public)
	'*				CollectData (Public)
	'*
	'* Properties:	ConnectionMGRObject (Public)
	'*				HostName (Write-Only)
	'*				ConnectAsUser (Write-Only)
	'*				ConnectAsPassword (Write-Only)
	'*				DomainName (Write-Only)
	'*				AppPath(Public)
	'*				ErrorLogFileName (WriteOnly)
	'*				CurrentPath(Public)
	'*
	'* Created: 01/06
	'*
	'********************************************************************************
	Private Const MODULE_NAME As String = "DisplayConfiguration"

	' Class level variables
	Private mstrAppPath As String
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
	Private mClientWndHandle As Integer
	Private mblnReportCollectionCanceled As Boolean
	Private mblnReportCollectionComplete As Boolean

	' Progress dialog and processing dialog
	Private WithEvents objProcessingDlg As ProcessingDialog
	Private mstrScanProfileName As String
	Private mobjConnectionMGR As Object ' COM+ Connection Manager Object
	Private miEnumerationMode As Integer ' 0 = NT Domain, 1 = Active Directory

	''' <summary>
	''' Only 0 and non-zero are distinguished. 0 builds the host list from the domain; any other
	''' value uses the stored tblADServers list.
	''' </summary>
	Public Property EnumMode() As Integer
		Get
			EnumMode = miEnumerationMode
		End Get
		Set(ByVal Value As Integer)
			miEnumerationMode = Value
		End Set
	End Property


	'******************************************************************
	'*
	'*  Sub:	Set ConnectionMGRObject (Public)
	'*
	'******************************************************************
	Public WriteOnly Property ConnectionMGRObject() As Object
		Set(ByVal Value As Object)
			' Passes a reference to the Utility which contains the connection
			' manager object instance
			mobjConnectionMGR = Value
		End Set
	End Property

	'******************************************************************
	'*
	'*  Property:		AppPath (Public)
	'*
	'*  Description:	Returns the Application path
	'*
	'******************************************************************
	Public Property AppPath() As String
		Get
			AppPath = mstrAppPath
		End Get
		Set(ByVal Value As String)
			' This also sets the global gstrAppPath, so code reading the global sees the path of
			' the instance set most recently.
			mstrAppPath = Value
			'Set global application path
			gstrAppPath = Value
		End Set
	End Property

	'******************************************************************
	'*
	'*  Property: Global WriteOnly ErrorLogFileName As String
	'*
	'*******************************************************************
	Public WriteOnly Property ErrorLogFileName() As String
		Set(ByVal Value As String)
			mstrErrorLogFile = Value
		End Set
	End Property

	'******************************************************************
	'*
	'*	Property:		WriteOnly HostName
	'*
	'*	Calling Procedures:     PR_LoadRecs
	'*
	'*	Called Procedures:	    None
	'*
	'*******************************************************************
	Public WriteOnly Property HostName() As String
		Set(ByVal Value As String)
			' In this class the host name is only used when the collection status is recorded.
			mstrHostName = Value
		End Set
	End Property

	'******************************************************************
	'*
	'*	Property:		WriteOnly ConnectAsPassword
	'*
	'*	Calling Procedures:     PR_LoadRecs
	'*
	'*	Called Procedures:	    None
	'*
	'******************************************************************
	Public WriteOnly Property ConnectAsPassword() As String
		Set(ByVal Value As String)
			' This value can be replaced during collection by credentials from the connection
			' manager.
			mstrPassword = Value
		End Set
	End Property

	'******************************************************************
	'*
	'*	Property:		WriteOnly DomainName
	'*
	'*	Calling Procedures:     PR_LoadRecs
	'*
	'*	Called Procedures:	    None
	'*
	'******************************************************************
	Public WriteOnly Property DomainName() As String
		Set(ByVal Value As String)
			mstrDomainName = Value
		End Set
	End Property
	'******************************************************************
	'*
	'*	Property:		WriteOnly ConnectAsUser
	'*
	'*	Calling Procedures:     PR_LoadRecs
	'*
	'*	Called Procedures:	    None
	'*
	'******************************************************************
	Public WriteOnly Property ConnectAsUser() As String
		Set(ByVal Value As String)
			mstrUserName = Value
		End Set
	End Property

	'******************************************************************
	'*
	'*	Module:		Function CurrentPath
	'*
	'*	Description:	Returns the full path of a file in the application path
	'*
	'*	Created:		01/06
	'*
	'*********************************************************************
	Public Function CurrentPath(ByRef strFileName As String) As String

		' A backslash is added only when the path lacks one. "C:\App" and "C:\App\" both give
		' "C:\App\x.mdb" for "x.mdb". An empty path gives "\x.mdb".
		CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
	End Function

	'******************************************************************
	'*
	'*	Sub:	CollectData
	'*
	'*	Created:		01/06
	'*
	'* 	Description:	Stores the report settings and displays the processing dialog
	'*
	'*					scantype:
	'*
	'*		 0 = Entire Domain
	'*		 1 = Select Hosts
	'*		 2 = Scan Profile
	'*
	'*	Modifications:
	'*
	'*		Date		Description
	'*      6/13		Replace ScanAllHosts boolean with iScanOption
	'*                                              
	'******************************************************************
	Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, ByVal strDatabaseName As String, ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, Optional ByVal strScanProfileName As String = "")
		' Errors are logged and the call returns without showing the dialog.
		On Error GoTo PROC_ERR

		' Store class level variables
		mstrReportID = strReportID
		' This handle is passed to ConnectToComputer for every host.
		mClientWndHandle = lngWndHandle
		miScanOption = iScanOption
		mstrReportDBName = strDatabaseName
		mstrResourceName = strResourceName
		mstrTabName = strTabName
		' The collectors read these fields rather than parameters, so they must be set before the
		' dialog is shown.
		mstrScanProfileName = strScanProfileName
		mblnReportCollectionCanceled = False
		mblnReportCollectionComplete = False

		' Instantiate Processing Dialog
		objProcessingDlg = New ProcessingDialog
		
		' Assign reference to frmProgressDialog instance to the Progress Dialog object
		Dim objProgressDialog As New frmProgressDialog
		objProcessingDlg.ProgressDialog = objProgressDialog
		
		' Set reference to this instance
		objProcessingDlg.DataCollectorObject = Me
		
		' Display the cancel button
		objProcessingDlg.ShowCancelButton(True)
		
		' Disabled until connection manager starts
		objProcessingDlg.CancelButtonEnabled = False
		
		' Display Processing dialog
		objProcessingDlg.ShowDialog()

PROC_EXIT:

		Exit Sub

PROC_ERR:
		' The error is only logged; the caller is not told the dialog failed.
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
		Resume PROC_EXIT


	End Sub

	'******************************************************************
	'*
	'*	Sub:	PrepareReport
	'*
	'*	Created:		01/06
	'*
	'* 	Description:	Populates report database
	'*
	'******************************************************************
	Public Sub PrepareReport()
		On Error GoTo PROC_ERR
		Dim strCollectionStatus As String

		'Data has been loaded, update the progress dialog so user can close the dialog
		objProcessingDlg.EnableCancelButton(False)
		objProcessingDlg.SetReportDescription("Preparing to collect report...")
	

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		' The tab name must match one of these strings exactly. Any other name collects nothing,
		' but a status is still recorded below.
		Select Case mstrTabName
			Case "Monitor Info"
				GetMonitorInfo(miScanOption, mstrReportDBName)
			Case "Video Adapter Info"
				GetVideoAdapterInfo(miScanOption, mstrReportDBName)
			
		End Select

		' The dialog is closed before the status is written, so a failure while saving the status
		' does not leave it open.
		objProcessingDlg.CloseDialog()

		' Was the report completed?
		If mblnReportCollectionCanceled = False Then
			mblnReportCollectionComplete = True
		End If

		' "D" is written for a completed run and "C" for a canceled one.
		strCollectionStatus = "D"
		If mblnReportCollectionComplete = False Then strCollectionStatus = "C"

		SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strCollectionStatus)

PROC_EXIT:
		' This runs on every exit, including after an error.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Exit Sub

PROC_ERR:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
		Resume PROC_EXIT


	End Sub

	''' <summary>
	''' This only sets the flag. The collection loops stop before the next host.
	''' </summary>
	Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
		mblnReportCollectionCanceled = True
	End Sub


	'******************************************************************
	'*
	'*	Sub:	GetVideoAdapterInfo
	'*
	'*	Created:		03/07
	'*
	'* 	Description:	Iterates through a list of hosts in a domain, collecting
	'*					all available Display configuration info and storing
	'*					it in a recordset
	'*
	'******************************************************************
	Private Sub GetVideoAdapterInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)
		' Every failure below falls through to the next statement. That is why each WMI property
		' read is wrapped in Err.Clear and an Err.Number check, so a failed read is logged under
		' its own field name rather than a later one.
		On Error Resume Next
		' Variable to handle ConnectToComputer output
		Dim blnComputerNameUsed As Boolean
		Dim blnComputerSuccessfullyConnected As Boolean
		Dim intRecordCount As Integer
		Dim strComputerName As String
		' This is 1024 * 1024. For example, an AdapterRAM of 268435456 bytes is stored as "256",
		' and 100000000 bytes becomes 95.367… rounded to "95.37".
		Const ldblBytesInMegabyte As Double = 1048576
		Dim ldblTemp As Double
		Dim ldblReturnValue As Double


		' Connection Manager variables
		Dim lngConMGRConnectionContext As Object
		Dim atpmConnectionStatus As mVariables.ConMGRConnectionStatusEnum
		Dim adtmDriverDate As Date
		Dim intProgressCounter As Integer

		' VB Objects
		Dim objMainWMIService As Object

		' ADO Objects
		Dim adoConMgrSnapshotDataCn As Object
		Dim adoReportDataCn As Object
		Dim adoDomainServerRS As Object
		Dim adoDisplaySettingsConfigRS As Object
		Dim objWMIObjectSet As Object
		Dim objWMIObject As Object

		' WMI Variables and arrays
		Dim varWMIConnectionContext As Object

		' NT Domain variables'
		Dim strWhereClause As String
		Dim strDBSourceTable As String
		Dim strConMGRDataSourceTableSQL As String
		Dim strConnectionStatusText As String
		Dim strComputerDomain As String

		' Display Configuration fields
		Dim strAdapterName As String
		Dim strAdapterMemory As String
		Dim strVideoMode As String
		Dim strDACType As String
		Dim strDriverVersion As String
		Dim strColorQuality As String

		' Connect to Target Host
		Dim blnOSIsVista As Boolean

		'=====================================
		' Variable Initialization
		'=====================================

		' Used by the ConnectToComputer function
		varWMIConnectionContext = Nothing
		atpmConnectionStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
		lngConMGRConnectionContext = Nothing
		blnOSIsVista = False

		' Initialize reference to WMI Service object
		adoConMgrSnapshotDataCn = Nothing
		adoReportDataCn = Nothing
		objMainWMIService = Nothing
		objWMIObjectSet = Nothing
		objWMIObject = Nothing
		adoDomainServerRS = Nothing
		adoDisplaySettingsConfigRS = Nothing

		' Initialize record counter
		intProgressCounter = 0

		'=====================================
		' Setup DB Query Variables
		'=====================================

		' Set up the host list filter
		strConMGRDataSourceTableSQL = "[Domain Name] = " & Quotes(mstrDomainName)

		'Determine DBSource
		If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then 'Entire domain
			' Only EnumMode 0 rebuilds tblServers from the domain on each run. Any other value
			' reads tblADServers exactly as it is already stored; nothing here refreshes it.
			If EnumMode = 0 Then
				'Get a list of hosts as well as IP addresses and store them in tblServers
				GetComputersInDomain(mstrDomainName, strDatabaseName)

				'Use a list of servers that was generated to get additional information
				' by iterating through the list of servers

				strDBSourceTable = strDatabaseName
				' strWhereClause holds the host-list table name, not a WHERE clause. The filter
				' text is in strConMGRDataSourceTableSQL. Scan options other than 0, 1 or 2 leave
				' the table name empty, so the host query names no table.
				strWhereClause = "tblServers"
			Else
				strDBSourceTable = strDatabaseName
				strWhereClause = "tblADServers"
			End If
		ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then 'Select Hosts
			strDBSourceTable = strDatabaseName
			strWhereClause = "tblDomainSummaryHostsList"
		ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then 'Scan Profile
			strDBSourceTable = strDatabaseName
			strWhereClause = "tblProfileComputerList"
			strConMGRDataSourceTableSQL = strConMGRDataSourceTableSQL & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
		End If

		' For an entire-domain scan in EnumMode 0 the query takes the form SELECT * from
		' tblServers WHERE [Domain Name] = Quotes(domain). A scan profile adds AND [Profile Name]
		' = Quotes(profile).
		strConnectionStatusText = "SELECT * from " & strWhereClause & " WHERE " & strConMGRDataSourceTableSQL

		' Assume connection manager is installed and running
		blnComputerSuccessfullyConnected = True

		' Get record count 
		intRecordCount = GetRecordCount(strWhereClause, strDatabaseName, strConMGRDataSourceTableSQL)

		'Set the maximum value of the progress bar
		objProcessingDlg.SetMaxProgressBarValue((intRecordCount))

		' Update progress dialog description
		objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")

		' Initialize progress bar counter to 0
		objProcessingDlg.SetProgress(intProgressCounter, intRecordCount)

		' Enable cancel button
		objProcessingDlg.EnableCancelButton(True)

		'=====================================
		' Open Database Connections
		'=====================================

		' Open database connections, then recordsets
		If OpenConnection(adoReportDataCn, strDatabaseName) Then
			' The condition 1=2 opens tblVideoAdapterInfo with its columns but no rows. New rows
			' are appended without reading existing data.
			If OpenRecordSet(adoDisplaySettingsConfigRS, "select * from tblVideoAdapterInfo where 1=2", adoReportDataCn, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
				' A second connection to the same database holds the read-only, forward-only host
				' cursor, while new rows are written through the first connection.
				If OpenConnection(adoConMgrSnapshotDataCn, strDatabaseName) Then
					If OpenRecordSet(adoDomainServerRS, strConnectionStatusText, adoConMgrSnapshotDataCn, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
						' Cancel is checked once per host, before that host is contacted. A host
						' already being queried is finished and its rows are written before the
						' loop stops.
						Do While Not mblnReportCollectionCanceled And Not adoDomainServerRS.EOF
							' Enable user input
							If GetInputState() <> 0 Then
								System.Windows.Forms.Application.DoEvents()
							End If

							' Get correct computer name
							strComputerName = CStr(adoDomainServerRS.Fields("Host Name").Value)
							strComputerDomain = CStr(adoDomainServerRS.Fields("Domain Name").Value)

							'=======================================
							' Connect to Computer
							'=======================================

							blnComputerNameUsed = ConnectToComputer(mobjConnectionMGR, strComputerDomain, strComputerName, "root\cimv2", mstrUserName, mstrPassword, objMainWMIService, blnComputerSuccessfullyConnected, mClientWndHandle, atpmConnectionStatus, blnOSIsVista, varWMIConnectionContext)

							' Get the connection manager connection context, get passwords
							' This only happens when ConnectToComputer calls its homegrown WMI
							' connection function (WMIOpenObjectEx) -- otherwise you'd be getting the connection
							' context everytime you connect to a computer 
							If blnOSIsVista Then
								' When ConnectToComputer reports blnOSIsVista, the user name and
								' password for that host's domain are read from the connection
								' manager and replace mstrUserName and mstrPassword. The replaced
								' values stay in effect for WMIOpenObjectEx below and for every
								' later host in this run, whatever its domain.
								If mobjConnectionMGR.GetConnectionObject(strComputerDomain, lngConMGRConnectionContext) Then
									With lngConMGRConnectionContext
										mstrUserName = .GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
										mstrPassword = .GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
									End With
									lngConMGRConnectionContext = Nothing
								End If
							End If

							' Is the connection to the machine successful?
							If blnComputerNameUsed = True Then

								' Reset the connection context from the previous loop
								If Not IsNothing(varWMIConnectionContext) Then varWMIConnectionContext = Nothing

								' Open WMI connection
								If WMIOpenObjectEx(strComputerName, "root\cimv2", mstrUserName, mstrPassword, objMainWMIService, varWMIConnectionContext) Then

									' Get the display setting objects
									objWMIObjectSet = Nothing
									objWMIObjectSet = objMainWMIService.ExecQuery("SELECT * FROM Win32_VideoController")

									' A result of Nothing records no error row. Only an empty
									' result set is logged, with code -1.
									If Not (objWMIObjectSet Is Nothing) Then
										If objWMIObjectSet.Count > 0 Then
											For Each objWMIObject In objWMIObjectSet
												' Each field is reset to Nothing before it is read.
												' If a read fails, the row then gets an empty value
												' instead of the value from the previous adapter or
												' host.
												strAdapterName = Nothing

												'=======================================
												' Get Display Config Information
												'=======================================

												' Get the Adapter Name
												Err.Clear()
												If Not IsDBNull(objWMIObject.Name) Then strAdapterName = objWMIObject.Name
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo - Adapter Name")

												' Store color quality
												strColorQuality = Nothing
												Err.Clear()
												If Not IsDBNull(objWMIObject.CurrentBitsPerPixel) Then

													ldblTemp = CDbl(objWMIObject.CurrentBitsPerPixel)
													' For example, CurrentBitsPerPixel 32 is stored as
													' "32 bit".
													strColorQuality = CStr(ldblTemp) & " bit"

												End If
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo - Color Quality")

												' Store video mode
												strVideoMode = Nothing
												Err.Clear()
												If Not IsDBNull(objWMIObject.VideoModeDescription) Then strVideoMode = CStr(objWMIObject.VideoModeDescription)
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo - Video Mode")

												' Store DAC type
												strDACType = Nothing
												Err.Clear()
												If Not IsDBNull(objWMIObject.AdapterDACType) Then strDACType = CStr(objWMIObject.AdapterDACType)
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo - DAC Type")

												' Store driver version
												strDriverVersion = Nothing
												Err.Clear()
												If Not IsDBNull(objWMIObject.DriverVersion) Then strDriverVersion = CStr(objWMIObject.DriverVersion)
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo - Driver Version")

												'Check for null date returned by WMI
												adtmDriverDate = #1/1/1601#
												Err.Clear()
												If Not IsDBNull(objWMIObject.DriverDate) Then adtmDriverDate = WMIDateToString(objWMIObject.DriverDate)
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo - Driver Date")

												'Convert to megabytes
												strAdapterMemory = Nothing
												Err.Clear()
												If Not IsDBNull(objWMIObject.AdapterRAM) Then
													ldblReturnValue = CDbl(objWMIObject.AdapterRAM)
													ldblReturnValue = ldblReturnValue / ldblBytesInMegabyte
													strAdapterMemory = CStr(System.Math.Round(ldblReturnValue, 2))
												End If
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo - Memory Size")

												Err.Clear()
												adoDisplaySettingsConfigRS.AddNew()

												' Store data in the video adapter table
												adoDisplaySettingsConfigRS("Domain Name") = strComputerDomain
												adoDisplaySettingsConfigRS("Host Name") = strComputerName
												adoDisplaySettingsConfigRS("Adapter Name") = strAdapterName
												adoDisplaySettingsConfigRS("Video Mode") = strVideoMode
												adoDisplaySettingsConfigRS("Color Quality") = strColorQuality
												adoDisplaySettingsConfigRS("DAC Type") = strDACType
												adoDisplaySettingsConfigRS("Driver Version") = strDriverVersion
												adoDisplaySettingsConfigRS("Memory Size (MB)") = strAdapterMemory
												If adtmDriverDate <> #1/1/1601# Then
													adoDisplaySettingsConfigRS("Driver Date") = adtmDriverDate
												End If

												Err.Clear()
												adoDisplaySettingsConfigRS.Update()
												' CancelUpdate drops the pending new row after a
												' failed Update. Its values are then not carried
												' into the next AddNew.
												If Err.Number <> 0 Then
													WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetVideoAdapterInfo")
													adoDisplaySettingsConfigRS.CancelUpdate()
												End If
											Next
										Else
											SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Video Adapter Information", -1, "No Video Controller information available or WMI returned an error.", MODULE_NAME, "GetVideoAdapterInfo")
										End If
									End If
								Else
									' Report the error that occured during connection
									If Not IsNothing(varWMIConnectionContext) Then
										' On failure the connection context holds the error number
										' at index 0 and its text at index 1. It is cleared after
										' logging so the same error is not recorded again for the
										' next host.
										SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Connect to computer", CInt(varWMIConnectionContext(0)), CStr(varWMIConnectionContext(1)), MODULE_NAME, "GetVideoAdapterInfo")
										varWMIConnectionContext = Nothing
									End If
								End If
							Else

								' Report the error that occured during connection
								If Not IsNothing(varWMIConnectionContext) Then
									SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Connect to computer", CInt(varWMIConnectionContext(0)), CStr(varWMIConnectionContext(1)), MODULE_NAME, "GetVideoAdapterInfo")
									varWMIConnectionContext = Nothing
								End If

							End If

							'Update progress counter
							intProgressCounter = intProgressCounter + 1

							'Update Progress Bar - Automatically updates time remaining
							objProcessingDlg.SetProgress(intProgressCounter, intRecordCount)

							' User is looping through each record in the hosts list
							' Movenext to the next row in the hosts list
							adoDomainServerRS.MoveNext()
						Loop
						' Close hosts list recordset
						Call CloseRecordset(adoDomainServerRS, True)
					End If
					' Close connection to the hosts list
					Call CloseConnection(adoConMgrSnapshotDataCn)
				End If
				' Close tblVideoAdapterInfo
				Call CloseRecordset(adoDisplaySettingsConfigRS, True)
			End If
			' Close connection to the report database
			Call CloseConnection(adoReportDataCn)
		End If

		' Release WMI objects
		objMainWMIService = Nothing
		objWMIObject = Nothing
		objWMIObjectSet = Nothing

		If Not adoDisplaySettingsConfigRS Is Nothing Then
			' Close reportDB recordset
			Call CloseRecordset(adoDisplaySettingsConfigRS, True)
		End If

		If Not adoDomainServerRS Is Nothing Then
			' Close Hosts list recordset
			Call CloseRecordset(adoDomainServerRS, True)
		End If

		If Not adoReportDataCn Is Nothing Then
			' Close reportDB connection
			Call CloseConnection(adoReportDataCn)
		End If

		If Not adoConMgrSnapshotDataCn Is Nothing Then
			' Close Domain Snapshot database connection
			Call CloseConnection(adoConMgrSnapshotDataCn)
		End If

		If Not IsNothing(varWMIConnectionContext) Then varWMIConnectionContext = Nothing
		lngConMGRConnectionContext = Nothing
	End Sub

	'******************************************************************
	'*
	'*	Sub:	GetMonitorInfo
	'*
	'*	Created:		03/07
	'*
	'* 	Description:	Iterates through a list of hosts in a domain, collecting
	'*					all available Display configuration info and storing
	'*					it in a recordset
	'*
	'******************************************************************
	Private Sub GetMonitorInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)
		On Error Resume Next
		' Variable to handle ConnectToComputer output
		Dim blnComputerNameUsed As Boolean
		Dim blnComputerSuccessfullyConnected As Boolean
		Dim intRecordCount As Integer
		Dim strComputerName As String
		Dim ldblDPI As Double
		Dim dblScreenWidth As Double
		Dim dblScreenHeight As Double

		' Connection Manager variables
		Dim lngConMGRConnectionContext As Object
		Dim atpmConnectionStatus As mVariables.ConMGRConnectionStatusEnum
		Dim intProgressCounter As Integer

		' VB Objects
		Dim objMainWMIService As Object

		' ADO Objects
		Dim adoConMgrSnapshotDataCn As Object
		Dim adoReportDataCn As Object
		Dim adoDomainServerRS As Object
		Dim adoDisplaySettingsConfigRS As Object
		Dim objWMIObjectSet As Object
		Dim objWMIObject As Object

		' WMI Variables and arrays
		Dim varWMIConnectionContext As Object

		' NT Domain variables'
		Dim strWhereClause As String
		Dim strDBSourceTable As String
		Dim strConMGRDataSourceTableSQL As String
		Dim strConnectionStatusText As String
		Dim strComputerDomain As String

		' Display Configuration fields
		Dim strMonitorName As String
		Dim strManufacturer As String
		Dim strDPI As String
		Dim strScreenRefreshRate As String
		Dim strScreenResolution As String

		' Connect to Target Host
		Dim blnOSIsVista As Boolean

		'=====================================
		' Variable Initialization
		'=====================================

		' Used by the ConnectToComputer function
		varWMIConnectionContext = Nothing
		atpmConnectionStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
		lngConMGRConnectionContext = Nothing
		blnOSIsVista = False

		' Initialize reference to WMI Service object
		adoConMgrSnapshotDataCn = Nothing
		adoReportDataCn = Nothing
		objMainWMIService = Nothing
		objWMIObjectSet = Nothing
		objWMIObject = Nothing
		adoDomainServerRS = Nothing
		adoDisplaySettingsConfigRS = Nothing

		' Initialize record counter
		intProgressCounter = 0

		'=====================================
		' Setup DB Query Variables
		'=====================================

		' Set up the host list filter
		strConMGRDataSourceTableSQL = "[Domain Name] = " & Quotes(mstrDomainName)

		'Determine DBSource
		If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then 'Entire domain
			If EnumMode = 0 Then
				'Get a list of hosts as well as IP addresses and store them in tblServers
				GetComputersInDomain(mstrDomainName, strDatabaseName)

				'Use a list of servers that was generated to get additional information
				' by iterating through the list of servers

				strDBSourceTable = strDatabaseName
				strWhereClause = "tblServers"
			Else
				strDBSourceTable = strDatabaseName
				strWhereClause = "tblADServers"
			End If
		ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then 'Select Hosts
			strDBSourceTable = strDatabaseName
			strWhereClause = "tblDomainSummaryHostsList"
		ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then 'Scan Profile
			strDBSourceTable = strDatabaseName
			strWhereClause = "tblProfileComputerList"
			strConMGRDataSourceTableSQL = strConMGRDataSourceTableSQL & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
		End If

		strConnectionStatusText = "SELECT * from " & strWhereClause & " WHERE " & strConMGRDataSourceTableSQL

		' Assume connection manager is installed and running
		blnComputerSuccessfullyConnected = True

		' Get record count 
		intRecordCount = GetRecordCount(strWhereClause, strDatabaseName, strConMGRDataSourceTableSQL)

		'Set the maximum value of the progress bar
		objProcessingDlg.SetMaxProgressBarValue((intRecordCount))

		' Update progress dialog description
		objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")

		' Initialize progress bar counter to 0
		objProcessingDlg.SetProgress(intProgressCounter, intRecordCount)

		' Enable cancel button
		objProcessingDlg.EnableCancelButton(True)

		'=====================================
		' Open Database Connections
		'=====================================

		' Open database connections, then recordsets
		If OpenConnection(adoReportDataCn, strDatabaseName) Then
			' The condition 1=2 opens tblMonitorInfo with no rows, for appending only.
			If OpenRecordSet(adoDisplaySettingsConfigRS, "select * from tblMonitorInfo where 1=2", adoReportDataCn, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
				If OpenConnection(adoConMgrSnapshotDataCn, strDatabaseName) Then
					If OpenRecordSet(adoDomainServerRS, strConnectionStatusText, adoConMgrSnapshotDataCn, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
						' Cancel is seen only at the top of each host, and only because DoEvents
						' below lets the event run.
						Do While Not mblnReportCollectionCanceled And Not adoDomainServerRS.EOF
							' Enable user input
							If GetInputState() <> 0 Then
								System.Windows.Forms.Application.DoEvents()
							End If

							' Get correct computer name
							strComputerName = CStr(adoDomainServerRS.Fields("Host Name").Value)
							strComputerDomain = CStr(adoDomainServerRS.Fields("Domain Name").Value)

							'=======================================
							' Connect to Computer
							'=======================================

							blnComputerNameUsed = ConnectToComputer(mobjConnectionMGR, strComputerDomain, strComputerName, "root\cimv2", mstrUserName, mstrPassword, objMainWMIService, blnComputerSuccessfullyConnected, mClientWndHandle, atpmConnectionStatus, blnOSIsVista, varWMIConnectionContext)

							' Get the connection manager connection context, get passwords
							' This only happens when ConnectToComputer calls its homegrown WMI
							' connection function (WMIOpenObjectEx) -- otherwise you'd be getting the connection
							' context everytime you connect to a computer 
							If blnOSIsVista Then
								' As in GetVideoAdapterInfo, the connection manager credentials
								' replace the class-level user name and password for the rest of
								' the run.
								If mobjConnectionMGR.GetConnectionObject(strComputerDomain, lngConMGRConnectionContext) Then
									With lngConMGRConnectionContext
										mstrUserName = .GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
										mstrPassword = .GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
									End With
									lngConMGRConnectionContext = Nothing
								End If
							End If

							' Is the connection to the machine successful?
							If blnComputerNameUsed = True Then

								' Reset the connection context from the previous loop
								If Not IsNothing(varWMIConnectionContext) Then varWMIConnectionContext = Nothing

								' Open WMI connection
								If WMIOpenObjectEx(strComputerName, "root\cimv2", mstrUserName, mstrPassword, objMainWMIService, varWMIConnectionContext) Then

									' Get the display setting objects
									objWMIObjectSet = Nothing
									objWMIObjectSet = objMainWMIService.ExecQuery("SELECT * FROM Win32_DesktopMonitor")

									If Not (objWMIObjectSet Is Nothing) Then
										If objWMIObjectSet.Count > 0 Then
											For Each objWMIObject In objWMIObjectSet
												strMonitorName = Nothing

												'=======================================
												' Get Display Config Information
												'=======================================

												' Get the Monitor Name
												Err.Clear()
												If Not IsDBNull(objWMIObject.Name) Then strMonitorName = objWMIObject.Name
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMonitorInfo - Monitor Name")

												' Store manufacturer
												strManufacturer = Nothing
												Err.Clear()
												If Not IsDBNull(objWMIObject.MonitorManufacturer) Then strManufacturer = CStr(objWMIObject.MonitorManufacturer)
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMonitorInfo - Manufacturer")

												' Store DPI setting
												strDPI = Nothing
												Err.Clear()
												If Not IsDBNull(objWMIObject.PixelsPerXLogicalInch) Then
													ldblDPI = CDbl(objWMIObject.PixelsPerXLogicalInch)
													' For example, PixelsPerXLogicalInch 96 is stored as
													' "96 DPI".
													strDPI = CStr(ldblDPI) & " DPI"
												End If
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMonitorInfo - DPI Setting")

												' Store screen width
												dblScreenWidth = -1
												Err.Clear()
												If Not IsDBNull(objWMIObject.ScreenWidth) Then dblScreenWidth = CDbl(objWMIObject.ScreenWidth)
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMonitorInfo - Screen Width")

												' Store screen height
												dblScreenHeight = -1
												Err.Clear()
												If Not IsDBNull(objWMIObject.ScreenHeight) Then dblScreenHeight = CDbl(objWMIObject.ScreenHeight)
												If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMonitorInfo - Screen Height")

												strScreenResolution = Nothing
												If dblScreenHeight <> -1 And dblScreenWidth <> -1 Then
													' For example, 1920 and 1080 give "1920 by 1080
													' pixels".
													strScreenResolution = dblScreenWidth & " by " & dblScreenHeight & " pixels"
												End If

												' Get the screen refresh rate
												strScreenRefreshRate = Nothing
												Err.Clear()
												' A failed refresh rate lookup is logged to the
												' error table, but the monitor row is still written,
												' with the refresh rate left empty.
												If Not GetVideoControllerRefreshRate(strComputerName, mstrUserName, mstrPassword, strScreenRefreshRate, varWMIConnectionContext) Then
													If Not IsNothing(varWMIConnectionContext) Then
														SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Screen Refresh Rate", CInt(varWMIConnectionContext(0)), CStr(varWMIConnectionContext(1)), MODULE_NAME, "GetMonitorInfo")
														varWMIConnectionContext = Nothing
													End If
												End If

												Err.Clear()
												adoDisplaySettingsConfigRS.AddNew()

												' Store data in the monitor table
												adoDisplaySettingsConfigRS("Domain Name") = strComputerDomain
												adoDisplaySettingsConfigRS("Host Name") = strComputerName
												adoDisplaySettingsConfigRS("Monitor Name") = strMonitorName
												adoDisplaySettingsConfigRS("Manufacturer") = strManufacturer
												adoDisplaySettingsConfigRS("DPI Setting") = strDPI
												adoDisplaySettingsConfigRS("Screen Resolution") = strScreenResolution
												adoDisplaySettingsConfigRS("Screen Refresh Rate") = strScreenRefreshRate

												Err.Clear()
												adoDisplaySettingsConfigRS.Update()
												' Drop the failed pending row so the next AddNew
												' starts clean.
												If Err.Number <> 0 Then
													WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMonitorInfo")
													adoDisplaySettingsConfigRS.CancelUpdate()
												End If
											Next
										Else
											SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Monitor Information", -1, "No Desktop Monitor information available or WMI returned an error.", MODULE_NAME, "GetMonitorInfo")
										End If
									End If
								Else
									' Report the error that occured during connection
									If Not IsNothing(varWMIConnectionContext) Then
										SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Connect to computer", CInt(varWMIConnectionContext(0)), CStr(varWMIConnectionContext(1)), MODULE_NAME, "GetMonitorInfo")
										varWMIConnectionContext = Nothing
									End If
								End If
							Else

								' Report the error that occured during connection
								If Not IsNothing(varWMIConnectionContext) Then
									SetErrorInfo(strDatabaseName, strComputerName, mstrTabName, "Connect to computer", CInt(varWMIConnectionContext(0)), CStr(varWMIConnectionContext(1)), MODULE_NAME, "GetMonitorInfo")
									varWMIConnectionContext = Nothing
								End If

							End If

							'Update progress counter
							intProgressCounter = intProgressCounter + 1

							'Update Progress Bar - Automatically updates time remaining
							objProcessingDlg.SetProgress(intProgressCounter, intRecordCount)

							' User is looping through each record in the hosts list
							' Movenext to the next row in the hosts list
							adoDomainServerRS.MoveNext()
						Loop
						' Close hosts list recordset
						Call CloseRecordset(adoDomainServerRS, True)
					End If
					' Close connection to the hosts list
					Call CloseConnection(adoConMgrSnapshotDataCn)
				End If
				' Close tblMonitorInfo
				Call CloseRecordset(adoDisplaySettingsConfigRS, True)
			End If
			' Close connection to the report database
			Call CloseConnection(adoReportDataCn)
		End If

		' Release WMI objects
		objMainWMIService = Nothing
		objWMIObject = Nothing
		objWMIObjectSet = Nothing

		If Not adoDisplaySettingsConfigRS Is Nothing Then
			' Close reportDB recordset
			Call CloseRecordset(adoDisplaySettingsConfigRS, True)
		End If

		If Not adoDomainServerRS Is Nothing Then
			' Close Hosts list recordset
			Call CloseRecordset(adoDomainServerRS, True)
		End If

		If Not adoReportDataCn Is Nothing Then
			' Close reportDB connection
			Call CloseConnection(adoReportDataCn)
		End If

		If Not adoConMgrSnapshotDataCn Is Nothing Then
			' Close Domain Snapshot database connection
			Call CloseConnection(adoConMgrSnapshotDataCn)
		End If

		If Not IsNothing(varWMIConnectionContext) Then varWMIConnectionContext = Nothing
		lngConMGRConnectionContext = Nothing
	End Sub


End Class
