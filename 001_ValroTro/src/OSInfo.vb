' Gathers operating system configuration and hot fix details for every host listed for one domain
' in a report database. Each host is read through WMI, with the remote registry as a fallback for
' some values, and rows are appended to tblOperatingSystemConfiguration or tblHotFixes. A caller
' first sets the connection properties. CollectData then stores the report parameters, builds a
' ProcessingDialog and shows it with this object attached as its data collector. PrepareReport
' uses the dialog that CollectData created: it picks a collector by tab name, closes the dialog
' and stores a completion status. The dialog's cancel event sets a flag that each host loop
' checks, and the credential fields can be replaced during a run by values held in the connection
' manager.
Option Strict Off
Option Explicit On

''' <summary>
''' Exposed to COM under the given ProgId. Option Strict Off lets the many Object-typed ADO
''' recordsets, WMI objects and connection-manager objects below be used through late binding.
''' Member names such as EOF, AddNew, ExecQuery or GetConnectionObject are resolved only at run
''' time, so a misspelt member fails when that line runs rather than at compile time.
''' </summary>
<System.Runtime.InteropServices.ProgId("OSInfo_NET.OSInfo")> Public Class OSInfo

#Region "Private variable declarations"
    ''' <summary>
    ''' Passed to WriteToLog and SetErrorInfo as the module tag, so every log line and error record
    ''' written from here carries this name next to the method name or field tag.
    ''' </summary>
    Private Const MODULE_NAME As String = "OSInfo"
    ''' <summary>
    ''' Folder used by CurrentPath; the AppPath setter keeps this field and the global gstrAppPath
    ''' in step.
    ''' </summary>
    Private mstrAppPath As String
    ''' <summary>
    ''' User name and password used for every WMI and registry call. When ConnectToComputer sets its
    ''' validate output, the collectors overwrite both with the values the connection manager holds
    ''' for the host's domain, and those values then stay in place for all later hosts in the run.
    ''' </summary>
    Private mstrUserName As String
    Private mstrPassword As String
    ''' <summary>
    ''' Domain whose hosts are selected from the host list tables. It is quoted into every host
    ''' filter, shown in the progress text and passed to SetReportCollectionStatus.
    ''' </summary>
    Private mstrDomainName As String
    Private mstrResourceName As String
    ''' <summary>
    ''' Chooses the collector in PrepareReport by exact text match. It also labels the progress
    ''' text, the error records and the status row.
    ''' </summary>
    Private mstrTabName As String
    ''' <summary>
    ''' Set through HostName and read by GetPageFileInformationFromRegistry and the status write;
    ''' the collectors take each host name from the host list rows instead.
    ''' </summary>
    Private mstrHostName As String
    Private mstrErrorLogFile As String
    ''' <summary>
    ''' Report identity and database captured by CollectData; the database name is also handed to
    ''' each collector as the source of the host list and the target of the inserted rows.
    ''' </summary>
    Private mstrReportID As String
    Private mstrReportDBName As String
    ''' <summary>
    ''' One of the ScanOptionEnum values, and it picks the host list table the collectors read. A
    ''' value that matches none of the three branches leaves the table name empty.
    ''' </summary>
    Private miScanOption As Short
    ''' <summary>
    ''' Client window handle, passed unchanged to ConnectToComputer on every host connection.
    ''' </summary>
    Private mClientWndHandle As Integer
    ''' <summary>
    ''' Set by the dialog's cancel event and polled by each host loop before it starts the next
    ''' host. CollectData resets it to False at the start of every run.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    ''' <summary>
    ''' Set in PrepareReport only when no cancel arrived; it decides whether the stored status is D
    ''' or C.
    ''' </summary>
    Private mblnReportCollectionComplete As Boolean
    'Processing dialog object..
    Private WithEvents objProcessingDlg As ProcessingDialog
    ''' <summary>
    ''' Only read for SCAN_OPTION_FROM_SCAN_PROFILE, where it narrows the host list to rows whose
    ''' Profile Name equals this value.
    ''' </summary>
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Connection manager used through late binding. It is passed to ConnectToComputer, and
    ''' GetConnectionObject is called on it directly, so it must be set through ConnectionMGRObject
    ''' before collection starts.
    ''' </summary>
    Private mobjConnectionMGR As Object
    ''' <summary>
    ''' With SCAN_OPTION_ALL, zero makes the OS and hot fix collectors refresh the domain's hosts
    ''' and read tblServers; any other value reads tblADServers without refreshing.
    ''' </summary>
    Private miEnumerationMode As Integer

#End Region
#Region "Public properties"
    ''' <summary>
    ''' Read by the collectors through Me.EnumMode; see miEnumerationMode for how 0 and other values
    ''' change host selection.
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
    ''' Write-only. The collectors call methods on the stored object without checking it for
    ''' Nothing, so it has to be assigned before CollectData.
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            mobjConnectionMGR = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter also updates the global gstrAppPath, so other modules reading that global see the
    ''' same folder as CurrentPath.
    ''' </summary>
    Public Property AppPath() As String
        Get
            Return mstrAppPath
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
    ''' <summary>
    ''' Used by GetPageFileInformationFromRegistry and by the status row; per-host collection
    ''' ignores it and reads host names from the database.
    ''' </summary>
    Public WriteOnly Property HostName() As String
        Set(ByVal Value As String)
            mstrHostName = Value
        End Set
    End Property
    ''' <summary>
    ''' Starting password for host connections; it may be replaced during collection by the password
    ''' the connection manager stores for a domain.
    ''' </summary>
    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the domain that filters the host list; every collector reads it when building its
    ''' selection.
    ''' </summary>
    Public WriteOnly Property DomainName() As String
        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set
    End Property
    ''' <summary>
    ''' Starting user name for host connections; like the password, it may be replaced mid-run by
    ''' the connection manager's stored user name.
    ''' </summary>
    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Joins AppPath and the file name with exactly one backslash. AppPath C:\App with log.txt adds
    ''' a separator and gives C:\App\log.txt, while C:\App\ gives the same result without a doubled
    ''' separator. An empty AppPath gives \log.txt, because Right of an empty string is not a
    ''' backslash.
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function
    ''' <summary>
    ''' Entry point for a report run. It copies the request into the fields that PrepareReport and
    ''' the collectors read, clears both status flags, then builds the processing dialog and shows
    ''' it with the cancel button visible but disabled.
    ''' </summary>
    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, ByVal strDatabaseName As String, ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, Optional ByVal strScanProfileName As String = "")

        ' Any failure here is logged under CollectData and the sub returns normally, so the caller
        ' gets no exception.
        On Error GoTo ErrHandler
        mstrReportID = strReportID
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' Both flags are reset before the dialog exists, so a cancel or completion from a previous
        ' run cannot affect the status of this one.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False

        ' A new dialog is created for each run. Because the field is declared WithEvents, its
        ' onReportCollectionCanceled event is routed to this object as soon as it is assigned.
        objProcessingDlg = New ProcessingDialog
        Dim frmProgress As New frmProgressDialog
        objProcessingDlg.ProgressDialog = frmProgress
        ' Hands this object to the dialog as its data collector. That reference is the dialog's
        ' only link back to PrepareReport.
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(True)
        ' Cancel starts disabled. PrepareReport keeps it off while preparing, and the OS and hot
        ' fix collectors turn it on once the host count is known.
        objProcessingDlg.CancelButtonEnabled = False
        ' Shown last, after every field the run depends on has been assigned.
        objProcessingDlg.ShowDialog()

        Exit Sub

ErrHandler:
        mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
    End Sub
    ''' <summary>
    ''' Runs the collector matching mstrTabName, closes the dialog and writes the run status: D when
    ''' the run ends without a cancel, C when the cancel flag was raised. A tab name matching
    ''' neither case runs no collector but still records D. It uses objProcessingDlg from
    ''' CollectData, so calling it before CollectData fails at the first dialog call and goes to the
    ''' error handler.
    ''' </summary>
    Public Sub PrepareReport()
        Dim strCollectionStatus As String

        On Error GoTo ErrHandler

        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")

        ' The default cursor is shown while collecting; ExitHandler switches to the wait cursor on
        ' both the normal and the error path.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Case labels must match the tab text exactly, including letter case, because Select Case
        ' uses the default binary string comparison here.
        Select Case mstrTabName
            Case "Operating System Configuration"
                Call GetOSInfo(miScanOption, mstrReportDBName)
            Case "Hot Fixes"
                Call GetHotFixes(miScanOption, mstrReportDBName)
        End Select

        ' The dialog is closed before the status is computed and written, so the status write runs
        ' with no dialog open.
        objProcessingDlg.CloseDialog()

        ' Completion only means that no cancel arrived. Host-level failures inside the collectors
        ' become error records and do not stop the run from counting as complete.
        If Not mblnReportCollectionCanceled Then
            mblnReportCollectionComplete = True
        End If

        ' Worked case: the status starts as D; if the cancel flag was set, the complete flag stays
        ' False and the status becomes C.
        strCollectionStatus = "D"

        If Not mblnReportCollectionComplete Then
            strCollectionStatus = "C"
        End If
        ' The status row is identified by domain, host name, report ID, tab name and database.
        Call SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strCollectionStatus)

ExitHandler:

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Exit Sub

' An error in any step skips the steps after it, such as closing the dialog or writing the status.
' It is logged, and Resume ExitHandler still resets the cursor.
ErrHandler:
        mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Resume ExitHandler

    End Sub
#End Region

#Region "Private Events"
    ''' <summary>
    ''' Only sets the flag. A collector finishes the host it is working on and sees the cancel at
    ''' its next loop test.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub
#End Region

#Region "Get Data Information Functions"
    ''' <summary>
    ''' Collects Win32_OperatingSystem data for each host in the selected host list and appends rows
    ''' to tblOperatingSystemConfiguration, one per page file location found and at least one per OS
    ''' object. It opens two database connections: one carries the empty insert recordset and the
    ''' other the read-only host list, and both stay open through the loop. Errors are handled
    ''' inline, so each field read clears Err and logs its own failure instead of abandoning the
    ''' host.
    ''' </summary>
    Private Sub GetOSInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)

        ' With Resume Next, a failing statement is skipped and execution continues, so later code
        ' cannot assume an earlier assignment happened. The Err.Clear and Err.Number pairs below
        ' tie each logged failure to one field.
        On Error Resume Next

        Dim vWMIObjects As Object
        Dim vWMIObject As Object
        Dim vCount As Integer
        ' error checking variables
        Dim blnReturns, blnConnect, blnValidate As Boolean
        Dim strHostName As String
        Dim strDomainName As String
        Dim iIndex As Short
        Dim strServiceName As String
        Dim lngRecordCount As Integer
        Dim ConMGRConMGRconnectionStatus As mVariables.ConMGRConnectionStatusEnum
        Dim strSelect As String
        Dim dMemorySize As Double
        Dim dTempDate As Date
        Dim iMaxIndex As Short    'Array index
        Dim strBuildType As String
        Dim strOperatingSystem As String
        Dim strVersion As String
        Dim strProductID As String
        Dim strServicePack As String
        Dim strTotalVirtualMemory As String
        Dim strTimeZoneInfo As String
        Dim strPagefileLocation As String
        Dim iPageFileCount As Short
        Dim strSelectedServer As String

        ' Holds the WMI services object that ConnectToComputer and WMIOpenObjectEx receive;
        ' ExecQuery is later called on it through late binding.
        Dim vOperatingSystem As Object = Nothing
        Dim vComputerConnection As Object
        Dim vRecordset As Object
        Dim vComputerRecordset As Object
        Dim vLastRecord As Object
        Dim strTemp As String
        Dim strBuildNumber As String
        Dim vPageFileLocations() As String
        ' Error details from the connection and WMI helpers. When set it is indexed as a pair:
        ' element 0 is passed on as the error number and element 1 as its text. It is reset to
        ' Nothing after each report, so an old error is not filed again against a later step.
        Dim varConnError As Object
        Dim vConnObject As Object

        vComputerConnection = Nothing
        vRecordset = Nothing
        vComputerRecordset = Nothing
        vLastRecord = Nothing
        strTemp = ""
        strBuildNumber = ""
        vPageFileLocations = Nothing
        varConnError = Nothing
        vConnObject = Nothing

        ConMGRConMGRconnectionStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        ' Every host selection is limited to the current domain; Quotes turns the domain name into
        ' the SQL literal for this filter.
        strSelect = "[Domain Name] = " & Quotes(mstrDomainName)

        ' Chooses the host list table. All hosts come from tblServers, refreshed first, or from
        ' tblADServers, depending on EnumMode. Selected hosts come from tblDomainSummaryHostsList,
        ' and profile hosts come from tblProfileComputerList with an extra profile condition.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            If Me.EnumMode = 0 Then
                ' Runs before the count and the host query, so both read the refreshed tblServers
                ' rows.
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strServiceName = strDatabaseName
                strTemp = "tblServers"
            Else
                strServiceName = strDatabaseName
                strTemp = "tblADServers"
            End If

        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strServiceName = strDatabaseName
            strTemp = "tblDomainSummaryHostsList"
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strServiceName = strDatabaseName
            strTemp = "tblProfileComputerList"
            ' For profile scans the filter becomes the domain condition AND the profile name
            ' condition, and that combined filter feeds both the count and the row query.
            strSelect = strSelect & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        ' The host query uses the same table and filter that GetRecordCount receives, so the
        ' progress maximum matches the number of rows the loop visits.
        strSelectedServer = "SELECT * from " & strTemp & " WHERE " & strSelect
        blnReturns = True
        lngRecordCount = GetRecordCount(strTemp, strDatabaseName, strSelect)

        objProcessingDlg.SetMaxProgressBarValue(lngRecordCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        ' Progress starts at zero out of the host count. The cancel button is enabled only now,
        ' once the run has hosts to work through.
        objProcessingDlg.SetProgress(vCount, lngRecordCount)
        objProcessingDlg.EnableCancelButton(True)

        ' The opens are nested: each resource is used only if the one before it opened, and the
        ' closes run in reverse order as the nesting unwinds.
        If OpenConnection(vRecordset, strDatabaseName) Then
            ' The 1=2 condition matches no rows, giving an empty updatable recordset with the
            ' table's columns that is used only to append rows through AddNew and Update.
            If OpenRecordSet(vLastRecord, "select * from tblOperatingSystemConfiguration where 1=2", vRecordset, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                If OpenConnection(vComputerConnection, strDatabaseName) Then
                    ' The host list is opened read-only and forward-only on its own connection and
                    ' stays open for the whole loop.
                    If OpenRecordSet(vComputerRecordset, strSelectedServer, vComputerConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        ' Stops when the host list ends or the cancel flag is set. The flag is
                        ' tested once per host, so a cancel takes effect after the current host's
                        ' rows are written.
                        While Not mblnReportCollectionCanceled And Not vComputerRecordset.EOF

                            ' DoEvents runs only when GetInputState reports pending input, so a
                            ' cancel click can be handled without pumping messages on every host.
                            If GetInputState() Then System.Windows.Forms.Application.DoEvents()
                            ' get information for each host

                            strHostName = vComputerRecordset("Host Name").value

                            strDomainName = vComputerRecordset("Domain Name").value

                            ' Connects through the connection manager to the host's root\cimv2
                            ' namespace with the current credentials. blnValidate and varConnError
                            ' are read afterwards as outputs of this call.
                            blnConnect = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, vOperatingSystem, blnReturns, mClientWndHandle, ConMGRConMGRconnectionStatus, blnValidate, varConnError)
                            ' When validation is flagged, the credentials stored for this domain
                            ' replace the class fields. They are used for the WMI open just below
                            ' and for every later host.
                            If blnValidate Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, vConnObject) Then

                                    mstrUserName = vConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = vConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)

                                    vConnObject = Nothing
                                End If
                            End If

                            ' Without a connection the host gets no rows. Any connection error is
                            ' filed for it with SetErrorInfo, and the loop moves to the next host.
                            If blnConnect Then
                                ' set variables
                                If Not IsNothing(varConnError) Then
                                    ' Clears any error left by ConnectToComputer, so only a
                                    ' failure from WMIOpenObjectEx is reported for this host.
                                    varConnError = Nothing
                                End If

                                ' Opens root\cimv2 again with the possibly replaced credentials;
                                ' the Win32_OperatingSystem query runs against the object this
                                ' fills.
                                If (WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, vOperatingSystem, varConnError)) Then
                                    vWMIObjects = Nothing
                                    vWMIObjects = vOperatingSystem.ExecQuery("SELECT * FROM Win32_OperatingSystem")

                                    ' A query that returns Nothing adds no record. An empty
                                    ' collection leads to one error record for the host instead of
                                    ' data rows.
                                    If Not vWMIObjects Is Nothing Then
                                        ' count won't be filled if no objects were returned
                                        If vWMIObjects.Count > 0 Then

                                            ' Each pass resets every field before reading it, so a
                                            ' value that fails to read is stored as Nothing rather
                                            ' than carried over from an earlier pass or host.
                                            For Each vWMIObject In vWMIObjects

                                                strBuildType = Nothing

                                                ' Each field follows the same pattern: clear Err,
                                                ' read the WMI value only when it is not DBNull,
                                                ' then log any error under a field-specific tag such
                                                ' as GetOSInfo-Build Type.
                                                Err.Clear()
                                                If Not IsDBNull(vWMIObject.BuildType) Then
                                                    strBuildType = vWMIObject.BuildType
                                                End If
                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo-Build Type")

                                                strOperatingSystem = Nothing

                                                Err.Clear()
                                                If Not IsDBNull(vWMIObject.Caption) Then
                                                    strOperatingSystem = vWMIObject.Caption
                                                End If
                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo-Operating System")

                                                strVersion = Nothing

                                                Err.Clear()
                                                If Not IsDBNull(vWMIObject.Version) Then
                                                    strVersion = vWMIObject.Version
                                                End If
                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo-Version")
                                                strProductID = Nothing

                                                Err.Clear()
                                                ' The WMI SerialNumber value is what goes into the
                                                ' Product ID column.
                                                If Not IsDBNull(vWMIObject.SerialNumber) Then
                                                    strProductID = vWMIObject.SerialNumber
                                                End If
                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo-Product ID")

                                                ' Memory Size
                                                strTotalVirtualMemory = Nothing

                                                ' -1 marks the memory size as unknown, and the text
                                                ' value stays Nothing unless the WMI value is read.
                                                dMemorySize = -1

                                                Err.Clear()

                                                If Not IsDBNull(vWMIObject.TotalVirtualMemorySize) Then
                                                    ' WMI reports TotalVirtualMemorySize in kilobytes,
                                                    ' so dividing by 1024 gives megabytes, rounded to
                                                    ' two places. 4194304 becomes 4096, and 1000 becomes
                                                    ' 0.9765625, stored as 0.98.
                                                    dMemorySize = vWMIObject.TotalVirtualMemorySize / 1024
                                                    strTotalVirtualMemory = CStr(Math.Round(dMemorySize, 2))
                                                End If

                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo-Total Virtual Memory")

                                                ' Installed Date
                                                dTempDate = #1/1/1601#

                                                ' 1/1/1601 is the no-date value. Rows skip the
                                                ' Installed Date column while the date still equals
                                                ' it.
                                                Err.Clear()
                                                If Not IsDBNull(vWMIObject.InstallDate) Then
                                                    ' The helper's result is converted on assignment to
                                                    ' the Date variable. If the conversion fails, the
                                                    ' statement is skipped, the 1/1/1601 value stays and
                                                    ' the error is logged below.
                                                    dTempDate = WMIDateToString(vWMIObject.InstallDate)
                                                End If

                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo-Installed Date")

                                                strServicePack = Nothing

                                                Err.Clear()
                                                If Not IsDBNull(vWMIObject.CSDVersion) Then
                                                    ' The WMI CSDVersion value is stored in the Service
                                                    ' Pack column.
                                                    strServicePack = vWMIObject.CSDVersion
                                                End If
                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo-Service Pack")

                                                strTimeZoneInfo = Nothing

                                                Err.Clear()
                                                ' The time zone comes from its own helper with the
                                                ' same credentials. A failure files an error under
                                                ' Time Zone Information, but the host's rows are
                                                ' still written.
                                                If Not GetTimeZoneInfo(strHostName, mstrUserName, mstrPassword, strTimeZoneInfo, varConnError) Then
                                                    If Not IsNothing(varConnError) Then
                                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Time Zone Information", varConnError(0), varConnError(1), MODULE_NAME, "GetOSInfo")
                                                        varConnError = Nothing
                                                    End If
                                                End If

                                                ' The page file array is cleared for each OS object,
                                                ' so locations found for an earlier host cannot be
                                                ' written for this one.
                                                If Not IsNothing(vPageFileLocations) Then
                                                    vPageFileLocations = Nothing
                                                End If

                                                Err.Clear()
                                                ' GetPageFileLocations is tried first.
                                                ' GetPageFileLocations_ForOtherPlatforms is tried
                                                ' only when the first attempt fails with error
                                                ' details, and only a failure of that second attempt
                                                ' is filed. A first failure without details skips
                                                ' the second attempt.
                                                If Not GetPageFileLocations(strHostName, mstrUserName, mstrPassword, vPageFileLocations, iMaxIndex, varConnError) Then
                                                    If Not IsNothing(varConnError) Then
                                                        varConnError = Nothing
                                                        If Not GetPageFileLocations_ForOtherPlatforms(strHostName, mstrUserName, mstrPassword, vPageFileLocations, iMaxIndex, varConnError) Then
                                                            If Not IsNothing(varConnError) Then
                                                                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Page File Information", varConnError(0), varConnError(1), MODULE_NAME, "GetOsInfo")
                                                                varConnError = Nothing
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                                Err.Clear()

                                                ' iMaxIndex is the highest index returned, so the
                                                ' loop visits 0 through iMaxIndex. A negative value
                                                ' is clamped to 0, so one row is still written. With
                                                ' three locations (iMaxIndex 2), the host gets three
                                                ' rows that differ only in Page File Location(s).
                                                If iMaxIndex >= 0 Then
                                                    iPageFileCount = iMaxIndex
                                                Else
                                                    iPageFileCount = 0
                                                End If
                                                For iIndex = 0 To iPageFileCount
                                                    Err.Clear()
                                                    ' An index beyond the returned array's upper bound
                                                    ' stores an empty location rather than reading past
                                                    ' the end.
                                                    If iIndex > UBound(vPageFileLocations) Then
                                                        strPagefileLocation = vbNullString
                                                    Else
                                                        strPagefileLocation = vPageFileLocations(iIndex)

                                                    End If

                                                    ' Every row for the host repeats the same OS fields;
                                                    ' only the page file location changes from row to
                                                    ' row.
                                                    vLastRecord.AddNew()

                                                    ' store the fields for the host
                                                    vLastRecord("Domain Name") = strDomainName
                                                    vLastRecord("Host Name") = strHostName
                                                    vLastRecord("Build Number") = strBuildNumber
                                                    vLastRecord("Build Type") = strBuildType
                                                    vLastRecord("Version") = strVersion
                                                    vLastRecord("Product ID") = strProductID
                                                    vLastRecord("Time Zone") = strTimeZoneInfo
                                                    vLastRecord("Page File Location(s)") = strPagefileLocation
                                                    ' While the date is still 1/1/1601, no date is
                                                    ' assigned to that row's Installed Date.
                                                    If dTempDate <> #1/1/1601# Then
                                                        vLastRecord("Installed Date") = dTempDate
                                                    End If
                                                    vLastRecord("Service Pack") = strServicePack
                                                    vLastRecord("Operating System") = strOperatingSystem
                                                    vLastRecord("Total Virtual Memory (MB)") = strTotalVirtualMemory

                                                    Err.Clear()
                                                    ' A failed Update is logged and then cancelled, so
                                                    ' the pending row is discarded and the next AddNew
                                                    ' starts from a clean state.
                                                    vLastRecord.Update()

                                                    If Err.Number <> 0 Then
                                                        mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo")
                                                        vLastRecord.CancelUpdate()
                                                    End If
                                                Next

                                            Next
                                        Else
                                            ' Files one error for the host when WMI returned an
                                            ' empty Win32_OperatingSystem collection.
                                            Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "OS Information", -1, "No Operating System information available or WMI returned an error.", MODULE_NAME, "GetOSInfo")
                                        End If
                                    End If
                                Else
                                    If Not IsNothing(varConnError) Then
                                        ' Reached when WMIOpenObjectEx fails after the connection
                                        ' succeeded. Its error is filed under Connect to computer,
                                        ' and only when the helper returned details.
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varConnError(0), varConnError(1), MODULE_NAME, "GetOSInfo")
                                        varConnError = Nothing
                                    End If
                                End If
                            Else
                                If Not IsNothing(varConnError) Then
                                    Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varConnError(0), varConnError(1), MODULE_NAME, "GetOSInfo")
                                    varConnError = Nothing
                                End If
                            End If

                            'update progress bar
                            vCount = vCount + 1
                            ' Progress advances once per host whatever happened to it, so a
                            ' skipped or failed host still moves the bar.
                            objProcessingDlg.SetProgress(vCount, lngRecordCount)

                            ' MoveNext must stay at the end of the body; the forward-only cursor
                            ' cannot return to an earlier host.
                            vComputerRecordset.MoveNext()

                        End While
                        Call CloseRecordset(vComputerRecordset, True)
                    End If
                    Call CloseConnection(vComputerConnection)
                End If
                Call CloseRecordset(vLastRecord, True)
            End If
            Call CloseConnection(vRecordset)

        End If

        ' WMI references from the last host stay held until the loop has finished and are released
        ' here.
        vOperatingSystem = Nothing
        vWMIObject = Nothing
        vWMIObjects = Nothing

        ' These guarded closes act on any recordset or connection variable that is still set after
        ' the nested block has finished.
        If Not vLastRecord Is Nothing Then Call CloseRecordset(vLastRecord, True)
        If Not vComputerRecordset Is Nothing Then Call CloseRecordset(vComputerRecordset, True)
        If Not vRecordset Is Nothing Then Call CloseConnection(vRecordset)
        If Not vComputerConnection Is Nothing Then Call CloseConnection(vComputerConnection)

        If Not IsNothing(varConnError) Then
            varConnError = Nothing
        End If
        If Not IsNothing(vPageFileLocations) Then
            vPageFileLocations = Nothing
        End If

        vConnObject = Nothing
    End Sub

    ''' <summary>
    ''' Follows the same host selection, connection and progress flow as GetOSInfo, but queries
    ''' Win32_QuickFixEngineering and writes one tblHotFixes row per accepted entry. When WMI gives
    ''' no usable install date, the date is looked up in the remote registry under a path built from
    ''' the Windows version name, the service pack and the hot fix ID.
    ''' </summary>
    Private Sub GetHotFixes(ByVal iScanOption As Short, ByVal strDatabaseName As String)

        ' As in GetOSInfo, errors do not stop execution; each WMI field read clears Err first and
        ' logs its own failure under a GetHotFixes tag.
        On Error Resume Next

        Dim vWMIObjects As Object
        Dim vWMIObject As Object

        Dim vCount As Integer
        Dim strHotFixId As String
        Dim strHostName As String
        Dim strDomainName As String
        Dim strDescription As String
        Dim strInstalledBy As String

        ' error checking variables
        Dim blnReturns, blnConnect, blnValidate As Boolean

        Dim dTempDate As Date

        Dim strServiceName As String
        Dim lngRecordCount As Integer
        Dim ConMGRConMGRconnectionStatus As mVariables.ConMGRConnectionStatusEnum
        Dim strSelect As String
        Dim strSelectedServer As String

        Dim vOperatingSystem As Object = Nothing
        Dim vComputerConnection As Object
        Dim vRecordset As Object
        Dim vComputerRecordset As Object
        Dim vLastRecord As Object
        Dim strTemp As String = ""
        Dim varConnError As Object = Nothing
        Dim strHotFixName As String
        Dim strOSversion As String
        Dim strwindowsversion As String
        Dim strServicePack As String
        Dim strKeyPath As String
        Dim strInstalledDate As String
        Dim strFixComments As String
        Dim vConnObject As Object

        vComputerConnection = Nothing
        vRecordset = Nothing
        vComputerRecordset = Nothing
        vLastRecord = Nothing
        strHotFixName = ""
        strOSversion = ""
        strwindowsversion = ""
        strServicePack = ""
        strKeyPath = ""
        strInstalledDate = ""
        strFixComments = ""
        vConnObject = Nothing

        ConMGRConMGRconnectionStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        ' Same domain filter as GetOSInfo; the profile branch below adds the profile name
        ' condition.
        strSelect = "[Domain Name] = " & Quotes(mstrDomainName)

        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            If Me.EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strServiceName = strDatabaseName
                strTemp = "tblServers"
            Else
                strServiceName = strDatabaseName
                strTemp = "tblADServers"
            End If
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strServiceName = strDatabaseName
            strTemp = "tblDomainSummaryHostsList"
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strServiceName = strDatabaseName
            strTemp = "tblProfileComputerList"
            strSelect = strSelect & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        ' Built from the same table and filter as the count, so progress and the loop agree.
        strSelectedServer = "SELECT * from " & strTemp & " WHERE " & strSelect
        blnReturns = True
        lngRecordCount = GetRecordCount(strTemp, strDatabaseName, strSelect)

        objProcessingDlg.SetMaxProgressBarValue(lngRecordCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(vCount, lngRecordCount)
        objProcessingDlg.EnableCancelButton(True)

        If OpenConnection(vRecordset, strDatabaseName) Then
            ' The 1=2 condition opens an empty, updatable tblHotFixes recordset used only for
            ' appending rows.
            If OpenRecordSet(vLastRecord, "select * from tblHotFixes where 1=2", vRecordset, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                If OpenConnection(vComputerConnection, strDatabaseName) Then
                    If OpenRecordSet(vComputerRecordset, strSelectedServer, vComputerConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then

                        ' The cancel flag is tested once per host, so a cancel stops the run after
                        ' the current host's hot fix rows have been written.
                        While Not mblnReportCollectionCanceled And Not vComputerRecordset.EOF

                            If GetInputState() Then System.Windows.Forms.Application.DoEvents()
                            ' get information for each host

                            strHostName = vComputerRecordset("Host Name").value

                            strDomainName = vComputerRecordset("Domain Name").value


                            ' Same connection step as GetOSInfo. The validate output can swap in
                            ' the domain's stored credentials for this host and all later ones.
                            blnConnect = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, vOperatingSystem, blnReturns, mClientWndHandle, ConMGRConMGRconnectionStatus, blnValidate, varConnError)
                            If blnValidate Then

                                If mobjConnectionMGR.GetConnectionObject(strDomainName, vConnObject) Then

                                    mstrUserName = vConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = vConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)

                                    vConnObject = Nothing
                                End If

                            End If

                            If blnConnect Then
                                ' set variables

                                If Not IsNothing(varConnError) Then
                                    varConnError = Nothing
                                End If

                                ' WMI is opened again with the current credentials; every query
                                ' and property read for this host goes through vOperatingSystem.
                                If (WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, vOperatingSystem, varConnError)) Then


                                    vWMIObjects = Nothing
                                    ' Each returned object is one installed update entry; an empty
                                    ' collection files one Hot Fixes error for the host.
                                    vWMIObjects = vOperatingSystem.ExecQuery("SELECT * FROM Win32_QuickFixEngineering")

                                    If Not vWMIObjects Is Nothing Then
                                        ' count won't be filled if no objects were returned
                                        If vWMIObjects.Count > 0 Then
                                            ' Fields are reset for each entry, so a failed read
                                            ' stores an empty value instead of one from the
                                            ' previous entry.
                                            For Each vWMIObject In vWMIObjects

                                                strHotFixId = vbNullString

                                                Err.Clear()
                                                If Not IsDBNull(vWMIObject.HotFixID) Then
                                                    strHotFixId = vWMIObject.HotFixID
                                                End If
                                                If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotFixes-Hot Fix ID")

                                                ' Entries with an empty ID, and entries whose ID is
                                                ' exactly File 1, produce no row; the comparison is
                                                ' case-sensitive.
                                                If Not (ISEmpty(strHotFixId)) And strHotFixId <> "File 1" Then
                                                    strInstalledBy = Nothing

                                                    Err.Clear()
                                                    If Not IsDBNull(vWMIObject.InstalledBy) Then
                                                        strInstalledBy = vWMIObject.InstalledBy
                                                    End If
                                                    If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotFixes-Installed By")

                                                    'HotFix Name
                                                    strHotFixName = vbNullString

                                                    Err.Clear()
                                                    If Not IsDBNull(vWMIObject.Name) Then
                                                        strHotFixName = vWMIObject.Name
                                                    End If
                                                    If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotFixes-Hot Fix Name")

                                                    strDescription = Nothing

                                                    Err.Clear()
                                                    If Not IsDBNull(vWMIObject.DESCRIPTION) Then
                                                        strDescription = vWMIObject.DESCRIPTION
                                                    End If

                                                    If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotFixes-Description")

                                                    strFixComments = vbNullString

                                                    Err.Clear()
                                                    If Not IsDBNull(vWMIObject.FixComments) Then
                                                        strFixComments = vWMIObject.FixComments
                                                    End If

                                                    If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotFixes-Fix Comments")

                                                    ' Installed Date
                                                    dTempDate = #1/1/1601#

                                                    Err.Clear()
                                                    If Not IsDBNull(vWMIObject.InstallDate) Then
                                                        dTempDate = WMIDateToString(vWMIObject.InstallDate)
                                                    End If

                                                    If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotFixes-Installed Date")

                                                    strServicePack = vbNullString

                                                    Err.Clear()
                                                    If Not IsDBNull(vWMIObject.ServicePackInEffect) Then
                                                        strServicePack = vWMIObject.ServicePackInEffect
                                                    End If
                                                    If Err.Number <> 0 Then mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotFixes-Service Pack")

                                                    ' The registry lookup runs only while the date still
                                                    ' equals 1/1/1601, that is, when WMI gave no install
                                                    ' date or it failed to convert.
                                                    If dTempDate = #1/1/1601# Then
                                                        'If QFE Installation Dates are bad then the only other way to get the correct installation dates is through the registry
                                                        ' Installed Date

                                                        Err.Clear()
                                                        strwindowsversion = vbNullString

                                                        ' GetOSInfoOfComputer is asked for the OS caption;
                                                        ' the four Nothing arguments are passed as literal
                                                        ' text, and strOSversion is read afterwards as its
                                                        ' result.
                                                        If GetOSInfoOfComputer(strHostName, mstrUserName, mstrPassword, varConnError, "Nothing", "Nothing", "Nothing", "Nothing", strOSversion) Then
                                                            If Not ISEmpty(strOSversion) Then

                                                                ' The caption is matched case-insensitively against
                                                                ' three names used as a registry folder, so a
                                                                ' caption such as Microsoft Windows XP Professional
                                                                ' maps to Windows XP. Any other caption leaves the
                                                                ' name empty.
                                                                If InStr(1, strOSversion, "windows 2000", vbTextCompare) > 0 Then
                                                                    strwindowsversion = "Windows 2000"
                                                                ElseIf InStr(1, strOSversion, "windows xp", vbTextCompare) > 0 Then
                                                                    strwindowsversion = "Windows XP"
                                                                ElseIf InStr(1, strOSversion, "windows(r) server 2003", vbTextCompare) > 0 Then
                                                                    strwindowsversion = "Windows Server 2003"
                                                                End If

                                                                Err.Clear()

                                                                strServicePack = vbNullString
                                                                ' The service pack is read from WMI again here. An
                                                                ' empty value skips the registry lookup and the date
                                                                ' stays at 1/1/1601.
                                                                If Not IsDBNull(vWMIObject.ServicePackInEffect) Then
                                                                    strServicePack = vWMIObject.ServicePackInEffect

                                                                    If Not ISEmpty(strServicePack) Then

                                                                        ' Example: version Windows XP, service pack SP2 and
                                                                        ' hot fix KB123456 give
                                                                        ' SOFTWARE\Microsoft\Updates\Windows
                                                                        ' XP\SP2\KB123456. That key is read under
                                                                        ' HKEY_LOCAL_MACHINE for its InstalledDate value.
                                                                        strKeyPath = "SOFTWARE\Microsoft\Updates\" & strwindowsversion & "\" & strServicePack & "\" & strHotFixId
                                                                        If GetRegistryValueName(strHostName, mstrUserName, mstrPassword, (Microsoft.Win32.RegistryHive.LocalMachine), strKeyPath, "InstalledDate", strInstalledDate, varConnError) Then

                                                                            If Not ISEmpty(strInstalledDate) Then
                                                                                ' The registry text is treated as slash-separated
                                                                                ' parts. A parse failure inside the helper returns
                                                                                ' 1/1/1601, so Installed Date is still skipped for
                                                                                ' the row.
                                                                                dTempDate = GetFormattedDateFromAmericanDate(strInstalledDate)
                                                                            End If
                                                                        Else
                                                                            If Not IsNothing(varConnError) Then
                                                                                ' Registry errors in this fallback are only logged,
                                                                                ' not filed as host errors, and the hot fix row is
                                                                                ' still written without a date.
                                                                                WriteToLog(varConnError(0), varConnError(1), MODULE_NAME, "GetHotFixes-GetRegistryValueName returned error")
                                                                                varConnError = Nothing
                                                                            End If
                                                                        End If

                                                                    End If
                                                                End If
                                                            End If
                                                        Else
                                                            If Not IsNothing(varConnError) Then
                                                                WriteToLog(varConnError(0), varConnError(1), MODULE_NAME, "GetHoxFixes-OS Caption")
                                                                varConnError = Nothing
                                                            End If
                                                        End If
                                                    End If

                                                    ' A non-blank Name is appended to the ID in
                                                    ' parentheses, so ID KB123456 with name N is stored
                                                    ' as KB123456 (N) in the Hot Fix column.
                                                    If Not ISEmpty(Trim(strHotFixName)) Then
                                                        strHotFixId = strHotFixId & " (" & strHotFixName & ")"
                                                    End If

                                                    Err.Clear()

                                                    vLastRecord.AddNew()

                                                    ' store the fields for the host
                                                    vLastRecord("Domain Name") = strDomainName
                                                    vLastRecord("Host Name") = strHostName
                                                    vLastRecord("Installed By") = strInstalledBy
                                                    vLastRecord("Hot Fix") = strHotFixId

                                                    If dTempDate <> #1/1/1601# Then
                                                        vLastRecord("Installed Date") = dTempDate
                                                    End If
                                                    vLastRecord("Description") = strDescription
                                                    vLastRecord("Fix Comments") = strFixComments
                                                    vLastRecord("Service Pack") = strServicePack

                                                    ' final check before storing the information

                                                    Err.Clear()

                                                    ' As in GetOSInfo, a failed Update is logged and
                                                    ' cancelled so the next entry starts with a fresh
                                                    ' row.
                                                    vLastRecord.Update()

                                                    If Err.Number <> 0 Then
                                                        mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHotfixes")
                                                        vLastRecord.CancelUpdate()
                                                    End If
                                                End If
                                            Next
                                        Else
                                            ' Files one error for the host when WMI returned no
                                            ' Win32_QuickFixEngineering entries.
                                            Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Hot Fixes", -1, "No Quick Fix Engineering information available or WMI returned an error.", MODULE_NAME, "GetHotFixes")
                                        End If
                                    End If
                                Else
                                    If Not IsNothing(varConnError) Then
                                        Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varConnError(0), varConnError(1), MODULE_NAME, "GetHotFixes")
                                        varConnError = Nothing
                                    End If
                                End If
                            Else
                                If Not IsNothing(varConnError) Then
                                    Call SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varConnError(0), varConnError(1), MODULE_NAME, "GetHotFixes")
                                    varConnError = Nothing
                                End If
                            End If

                            'update progress bar
                            vCount = vCount + 1
                            ' Progress counts hosts, not hot fix rows, so a host with many entries
                            ' still advances the bar by one.
                            objProcessingDlg.SetProgress(vCount, lngRecordCount)

                            vComputerRecordset.MoveNext()

                        End While
                        Call CloseRecordset(vComputerRecordset, True)
                    End If
                    Call CloseConnection(vComputerConnection)
                End If
                Call CloseRecordset(vLastRecord, True)
            End If
            Call CloseConnection(vRecordset)

        End If

        vOperatingSystem = Nothing
        vWMIObject = Nothing
        vWMIObjects = Nothing

        If Not vLastRecord Is Nothing Then Call CloseRecordset(vLastRecord, True)
        If Not vComputerRecordset Is Nothing Then Call CloseRecordset(vComputerRecordset, True)
        If Not vRecordset Is Nothing Then Call CloseConnection(vRecordset)
        If Not vComputerConnection Is Nothing Then Call CloseConnection(vComputerConnection)

        If Not IsNothing(varConnError) Then
            varConnError = Nothing
        End If
        vConnObject = Nothing

    End Sub
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Splits the text on its first two slashes and turns the first part into a month name. It
    ''' rebuilds the text as second part/month name/third part and parses that with CDate. Tracing
    ''' 12/25/2003: strDay is 12, strMonth is 25 and strYear is 2003, so lngMonth is 12 and the text
    ''' becomes 25/December/2003 in an English culture, which parses as 25 December 2003. Any
    ''' runtime error returns 1/1/1601.
    ''' </summary>
    Private Function GetFormattedDateFromAmericanDate(ByVal strDate As String) As Date

        ' PURPOSE: This function takes a date in the format : 8/10/1999 (month/day/year) and returns :
        '          10/August/1999

        Dim dNewNewDate As Date
        Dim lngMonth As Integer

        On Error GoTo ErrHandler
        Dim strDay As String
        Dim strMonth As String = ""
        Dim strYear As String
        Dim iFirstSlash As Short
        Dim iSecondSlash As Short
        Dim strNewDate As String

        ' InStr returns 0 when there is no slash. Then nothing is parsed and the function returns
        ' Date's default value rather than 1/1/1601.
        iFirstSlash = InStr(strDate, "/")

        If iFirstSlash <> 0 Then
            strDay = Mid(strDate, 1, iFirstSlash - 1)
            ' The search restarts one character after the first slash to find the second.
            iSecondSlash = InStr(iFirstSlash + 1, strDate, "/")

            If iSecondSlash <> 0 Then
                strMonth = Mid(strDate, iFirstSlash + 1, iSecondSlash - iFirstSlash - 1)
            End If

            ' With no second slash iSecondSlash is 0, so Mid from position 1 makes strYear the
            ' whole input.
            strYear = Mid(strDate, iSecondSlash + 1)

            If Not ISEmpty(strDay) Then
                ' CInt on a non-numeric first part raises an error and sends control to the
                ' handler.
                lngMonth = CInt(strDay)
            End If

            ' A non-zero number counts as True, so MonthName is used. A zero or empty first part
            ' skips MonthName and rejoins the three parts with slashes unchanged.
            If lngMonth Then
                strNewDate = strMonth & "/" & MonthName(lngMonth) & "/" & strYear
            Else
                strNewDate = strMonth & "/" & strDay & "/" & strYear
            End If

            ' CDate and MonthName both follow the current culture, so the month text and its
            ' parsing must agree for the conversion to succeed.
            dNewNewDate = CDate(strNewDate)
            ' FormatDateTime returns text that is converted back to a Date on assignment, which
            ' round-trips the value through the general date format.
            dNewNewDate = FormatDateTime(dNewNewDate, DateFormat.GeneralDate)

        End If

ExitHandler:

        GetFormattedDateFromAmericanDate = dNewNewDate
        Exit Function

ErrHandler:
        ' Returns the same no-date value the collectors compare against before writing Installed
        ' Date.
        dNewNewDate = #1/1/1601#
        Resume ExitHandler
    End Function
    ''' <summary>
    ''' Opens HKEY_LOCAL_MACHINE on mstrHostName remotely and the Memory Management key read-only,
    ''' then closes both. It proceeds only when Checkconenctionstatus and IsRegistryAccessAllowed
    ''' both succeed for that host; otherwise it logs the current Err values.
    ''' </summary>
    Public Sub GetPageFileInformationFromRegistry()


        'Declare and initialize variables 
        Dim SoftWareKey As Microsoft.Win32.RegistryKey 'Hold the return key off the remote OpenRemoteBaseKey
        Dim BaseKey As Microsoft.Win32.RegistryKey

        If Checkconenctionstatus(mstrHostName, True) Then

            If IsRegistryAccessAllowed(mstrHostName, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") Then


                'Open the remote registry
                BaseKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, mstrHostName)
                'Open the key Software
                SoftWareKey = BaseKey.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Memory Management", False)
                ' OpenSubKey returns Nothing when the key does not exist, hence the check before
                ' Close.
                If Not SoftWareKey Is Nothing Then SoftWareKey.Close()
                BaseKey.Close()
            Else
                mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPageFileInformationFromRegistry")
            End If
        Else
            mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPageFileInformationFromRegistry")
        End If
    End Sub

    ''' <summary>
    ''' Walks the host list like the other collectors, but connects to root\default. It checks
    ''' remote registry access to the Session Manager Environment key and, when access is allowed,
    ''' calls StoreenvironMentInfo to write one row per host. There is no EnumMode branch, so
    ''' SCAN_OPTION_ALL refreshes and reads tblServers. Structured Try/Catch replaces Resume Next
    ''' here, so the first unexpected exception ends the whole run and is logged once.
    ''' </summary>
    Private Function GetEnvironmentInfo(ByVal iScanOption As Integer, ByVal strDataBaseName As String) As Boolean
        Dim blnConnect, blnValidate, blnReturns As Boolean
        Dim conMgrConnectionStatus As mVariables.ConMGRConnectionStatusEnum
        Dim vCount, lngRecordCount As Integer
        Dim vOSrecordSet, vConnObject, vComputerRecordset As Object
        Dim vRecOs As Object = Nothing
        Dim strSelect, strDomainName As String
        Dim strServiceName As String = String.Empty
        Dim strTemp As String = ""
        Dim strCurrentHostname As String = String.Empty
        Dim strSelectedServer As String
        Dim varConnError As Object = Nothing
        Dim strKeyPath As String

        vOSrecordSet = Nothing
        vComputerRecordset = Nothing
        strDomainName = String.Empty
        blnConnect = False
        blnReturns = False
        lngRecordCount = 0
        vCount = 0
        blnValidate = False
        vConnObject = Nothing
        strSelectedServer = Nothing

        Try
            conMgrConnectionStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

            strSelect = "[Domain Name] = " & Quotes(mstrDomainName)

            ' Same table choice as the other collectors, except that the all-hosts case does not
            ' check EnumMode.
            If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
                Call GetComputersInDomain(mstrDomainName, strDataBaseName)
                strServiceName = strDataBaseName
                strTemp = "tblServers"
            ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                strServiceName = strDataBaseName
                strTemp = "tblDomainSummaryHostsList"
            ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
                strServiceName = strDataBaseName
                strTemp = "tblProfileComputerList"
                strSelect = strSelect & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
            End If

            strSelectedServer = "SELECT * from " & strTemp & " WHERE " & strSelect
            blnReturns = True
            lngRecordCount = GetRecordCount(strTemp, strDataBaseName, strSelect)

            objProcessingDlg.SetMaxProgressBarValue(lngRecordCount)
            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
            objProcessingDlg.SetProgress(vCount, lngRecordCount)
            ' Cancel stays disabled until a host's WMI open succeeds, where it is turned on.
            objProcessingDlg.EnableCancelButton(False)


            ' One connection serves the read-only host recordset. StoreenvironMentInfo opens its
            ' own connection for each host's insert.
            If OpenConnection(vOSrecordSet, strDataBaseName) Then


                'get a recordset of the servers on which the environment info is required.
                If OpenRecordSet(vComputerRecordset, strSelectedServer, vOSrecordSet, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then

                    'verify if WMI is working on a particular server

                    While Not mblnReportCollectionCanceled And Not vComputerRecordset.EOF

                        If GetInputState() Then System.Windows.Forms.Application.DoEvents()
                        ' get information for each host

                        strCurrentHostname = vComputerRecordset("Host Name").value

                        strDomainName = vComputerRecordset("Domain Name").value


                        ' Connects to root\default rather than root\cimv2; the validate output can
                        ' again replace the credential fields for later hosts.
                        blnConnect = ConnectToComputer(mobjConnectionMGR, strDomainName, strCurrentHostname, "root\default", mstrUserName, mstrPassword, vRecOs, blnReturns, mClientWndHandle, conMgrConnectionStatus, blnValidate, varConnError)
                        If blnValidate Then


                            If mobjConnectionMGR.GetConnectionObject(strDomainName, vConnObject) Then

                                mstrUserName = vConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                mstrPassword = vConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)

                                vConnObject = Nothing
                            End If

                        End If


                        If blnConnect Then

                            ' A failed WMI open skips the host silently: nothing is filed and no
                            ' row is written.
                            If WMIOpenObjectEx(strCurrentHostname, "root\default", mstrUserName, mstrPassword, vRecOs, varConnError) Then
                                objProcessingDlg.EnableCancelButton(True)

                                strKeyPath = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"

                                ' Registry access is checked before any read; without it the host
                                ' gets an error record and no environment row.
                                If IsRegistryAccessAllowed(strCurrentHostname, strKeyPath) Then

                                    'Call subroutine to get Environment settings information
                                    Call StoreenvironMentInfo(strDataBaseName, strDomainName, strCurrentHostname)

                                Else
                                    mFunctions.SetErrorInfo(strDataBaseName, strCurrentHostname, mstrTabName, "Environment Info", -1, "No Access to the Remote Registry", MODULE_NAME, "Getenvironment Info")
                                End If
                            End If

                        End If

                        'update progress bar
                        vCount = vCount + 1
                        ' MoveNext comes before the progress update in this loop; the count shown
                        ' is the same either way.
                        vComputerRecordset.MoveNext()
                        objProcessingDlg.SetProgress(vCount, lngRecordCount)

                    End While
                    Call CloseRecordset(vComputerRecordset, True)


                End If
                Call CloseConnection(vOSrecordSet)

            End If
        Catch ex As Exception
            ' VB fills Err from the caught exception, so the logged number and text describe that
            ' exception.
            mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Environment Information Collection Returned Error")
        Finally
            ' Finally closes whichever connection or host recordset is still referenced, so an
            ' exception in the middle of the loop still releases them.
            If Not vOSrecordSet Is Nothing Then
                Call CloseConnection(vOSrecordSet)
                vOSrecordSet = Nothing
            End If
            If Not vComputerRecordset Is Nothing Then
                Call CloseRecordset(vComputerRecordset, True)
                vComputerRecordset = Nothing
            End If
            vRecOs = Nothing
        End Try
    End Function

    ''' <summary>
    ''' This writes one tblEnvironmentInfo row for a host from six remote registry keys. They are
    ''' opened from a single remote base key. A key that cannot be opened yields
    ''' Nothing rather than an error.
    ''' </summary>
    Private Sub StoreenvironMentInfo(ByVal strDatabaseName As String, ByVal strDomainName As String, ByVal StrHostName As String)

        Dim vRecordset As Object
        Dim vEnvironcmentQuery As Object
        Dim vPathKey1 As Microsoft.Win32.RegistryKey
        Dim vPathKey2 As Microsoft.Win32.RegistryKey
        Dim vPathKey3 As Microsoft.Win32.RegistryKey
        Dim vPathKey4 As Microsoft.Win32.RegistryKey
        Dim vPathKey5 As Microsoft.Win32.RegistryKey
        Dim vPathKey6 As Microsoft.Win32.RegistryKey
        Dim vBaseKey As Microsoft.Win32.RegistryKey = Nothing
        Dim ProfileImagePathValue As String
        Dim CommonFilesDirvalue As String
        Dim DefaultUserDNSName As String
        Dim FPNOHOSTCHECK As String = Nothing
        Dim OS As String
        Dim PATHEXT As String
        Dim PROCESSORARCHITECTURE As String
        Dim NUMBEROFPROCESSORS As String = Nothing
        Dim PROCESSORLEVEL As String = Nothing
        Dim PROCESSORREVISION As String = Nothing
        Dim ProgramFilesDirvalue As String
        Dim SystemRoot As String
        Dim SystemRootvalue As String
        Dim TEMP As String = Nothing
        Dim TMP As String = Nothing
        Dim DefaultDomainNamevalue As String = Nothing
        Dim DefaultUserNamevalue As String = Nothing

        Dim vCurrentControlSetQuery As String
        Dim vwinntcurrentversionQuery As String
        Dim vDomainCacheQuery As String
        Dim vVersionQuery As String
        Dim vSessionQuery As String
        Dim vProfileListQuery As String

        OS = Nothing
        PATHEXT = Nothing
        PROCESSORARCHITECTURE = Nothing
        DefaultUserDNSName = Nothing
        CommonFilesDirvalue = Nothing
        ProgramFilesDirvalue = Nothing
        SystemRootvalue = Nothing
        SystemRoot = Nothing
        ProfileImagePathValue = Nothing
        vRecordset = Nothing
        vEnvironcmentQuery = Nothing
        vPathKey1 = Nothing
        vPathKey2 = Nothing
        vPathKey3 = Nothing
        vPathKey4 = Nothing
        vPathKey5 = Nothing
        vPathKey6 = Nothing

        Try

            ' A separate connection is opened for each call, with an empty 1=2 recordset used to
            ' append the host's single row.
            If OpenConnection(vRecordset, strDatabaseName) Then

                If OpenRecordSet(vEnvironcmentQuery, "SELECT * FROM tblEnvironmentInfo WHERE 1=2", vRecordset, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then

                    vCurrentControlSetQuery = String.Empty
                    vwinntcurrentversionQuery = String.Empty
                    vDomainCacheQuery = String.Empty
                    vVersionQuery = String.Empty
                    vSessionQuery = String.Empty
                    vProfileListQuery = String.Empty

                    'Seting the KEY PATH to the required registry part

                    vCurrentControlSetQuery = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"

                    'Seting the KEY PATH to the required registry part

                    vwinntcurrentversionQuery = "SOFTWARE\Microsoft\Windows NT\currentversion\winlogon"
                    vDomainCacheQuery = "SOFTWARE\Microsoft\Windows NT\currentversion\winlogon\DomainCache"
                    vVersionQuery = "SOFTWARE\MICROSOFT\WINDOWS\CurrentVersion"

                    vSessionQuery = "SOFTWARE\Microsoft\Windows NT\currentversion"

                    vProfileListQuery = "SOFTWARE\Microsoft\Windows NT\currentversion\ProfileList"

                    ' Connects to the host's HKEY_LOCAL_MACHINE through the remote registry. An
                    ' unreachable host throws here, which lands in Catch, so no row is written.
                    vBaseKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName)
                    vPathKey1 = vBaseKey.OpenSubKey(vCurrentControlSetQuery, False)
                    vPathKey2 = vBaseKey.OpenSubKey(vwinntcurrentversionQuery, False)
                    vPathKey3 = vBaseKey.OpenSubKey(vDomainCacheQuery, False)
                    vPathKey4 = vBaseKey.OpenSubKey(vVersionQuery, False)
                    vPathKey5 = vBaseKey.OpenSubKey(vSessionQuery, False)
                    vPathKey6 = vBaseKey.OpenSubKey(vProfileListQuery, False)


                    ' A row is written only when both the Session Manager Environment key and the
                    ' winlogon key opened. The other four keys are optional and leave their
                    ' columns empty when missing. And evaluates both tests without
                    ' short-circuiting.
                    If Not IsNothing(vPathKey1) And Not IsNothing(vPathKey2) Then

                        'Appending a blank Record to a vb 6 object

                        vEnvironcmentQuery.AddNew()

                        ' store the fields

                        vEnvironcmentQuery("Domain Name") = strDomainName
                        vEnvironcmentQuery("Host Name") = StrHostName

                        'Collecting the common key values to place in the table
                        FPNOHOSTCHECK = vPathKey1.GetValue("FP_NO_HOST_CHECK")
                        ' GetValue returns Nothing for a missing value name, and the Object result
                        ' is converted to String on assignment.
                        NUMBEROFPROCESSORS = vPathKey1.GetValue("NUMBER_OF_PROCESSORS")
                        OS = vPathKey1.GetValue("OS")
                        PROCESSORARCHITECTURE = vPathKey1.GetValue("PROCESSOR_ARCHITECTURE")
                        PROCESSORLEVEL = vPathKey1.GetValue("PROCESSOR_LEVEL")
                        PROCESSORREVISION = vPathKey1.GetValue("PROCESSOR_REVISION")
                        PATHEXT = vPathKey1.GetValue("PATHEXT")
                        TEMP = vPathKey1.GetValue("TEMP")
                        TMP = vPathKey1.GetValue("TMP")
                        ' DefaultDomainName and DefaultUserName come from the winlogon key, and
                        ' the domain name is reused below as a value name under DomainCache.
                        DefaultDomainNamevalue = vPathKey2.GetValue("DefaultDomainName")
                        DefaultUserNamevalue = vPathKey2.GetValue("DefaultUserName")

                        vEnvironcmentQuery("FP_NO_HOST_CHECK") = FPNOHOSTCHECK
                        vEnvironcmentQuery("No of Processors") = NUMBEROFPROCESSORS
                        vEnvironcmentQuery("OS") = OS
                        vEnvironcmentQuery("Path Text") = PATHEXT
                        vEnvironcmentQuery("Processor Architecture") = PROCESSORARCHITECTURE
                        vEnvironcmentQuery("Processor Level") = PROCESSORLEVEL
                        vEnvironcmentQuery("Processor Revision") = PROCESSORREVISION
                        vEnvironcmentQuery("Temp") = TEMP
                        vEnvironcmentQuery("Tmp") = TMP
                        vEnvironcmentQuery("User Domain") = DefaultDomainNamevalue
                        vEnvironcmentQuery("User Name") = DefaultUserNamevalue

                        ' A missing DomainCache key files an error for the host, but the row is
                        ' still written with an empty User DNS Domain.
                        If IsNothing(vPathKey3) Then
                            DefaultUserDNSName = vbNullString
                            mFunctions.SetErrorInfo(strDatabaseName, StrHostName, "EnvironmentInfo", "Store Domain Details", -1, "No Domain Info Available", MODULE_NAME, "Storeenvironment Info")
                        Else
                            ' Reads the DomainCache value whose name equals the default domain
                            ' name, so DefaultDomainName CORP reads the value named CORP.
                            DefaultUserDNSName = vPathKey3.GetValue(DefaultDomainNamevalue)
                        End If
                        vEnvironcmentQuery("User DNS Domain") = DefaultUserDNSName

                        If Not IsNothing(vPathKey4) Then
                            CommonFilesDirvalue = vPathKey4.GetValue("CommonFilesDir")
                            ProgramFilesDirvalue = vPathKey4.GetValue("ProgramFilesDir")
                            vEnvironcmentQuery("Common Program Files") = CommonFilesDirvalue
                            vEnvironcmentQuery("Program Files") = ProgramFilesDirvalue
                        Else
                            vEnvironcmentQuery("Common Program Files") = Nothing
                            vEnvironcmentQuery("Program Files") = Nothing

                        End If

                        If Not IsNothing(vPathKey5) Then
                            SystemRootvalue = vPathKey5.GetValue("SystemRoot")
                            SystemRoot = vPathKey5.GetValue("SystemRoot")
                            vEnvironcmentQuery("System Root") = SystemRootvalue
                            ' System Drive is written as the literal C: whenever this key opened;
                            ' only System Root comes from the registry.
                            vEnvironcmentQuery("System Drive") = "C:"
                        Else
                            vEnvironcmentQuery("System Root") = vbNullString
                            vEnvironcmentQuery("System Drive") = vbNullString
                        End If

                        If Not IsNothing(vPathKey6) Then
                            ' Joins two values with a backslash: ProfilesDirectory D and
                            ' AllUsersProfile A give D\A. A missing value joins as empty text, so
                            ' a missing AllUsersProfile gives D\.
                            ProfileImagePathValue = vPathKey6.GetValue("ProfilesDirectory") & "\" & vPathKey6.GetValue("AllUsersProfile")
                            vEnvironcmentQuery("All User Profile") = ProfileImagePathValue
                        Else
                            vEnvironcmentQuery("All User Profile") = vbNullString
                        End If
                        'Updating a vb 6 object
                        vEnvironcmentQuery.Update()

                        If Err.Number <> 0 Then
                            mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetEnvironMentInfo Data Store Returned Error")
                            vEnvironcmentQuery.CancelUpdate()
                        End If

                    End If

                    ' Closed here on the normal path. The Finally block then closes anything still
                    ' referenced, along with every opened registry key and the base key.
                    Call CloseRecordset(vEnvironcmentQuery, True)
                End If

                Call CloseConnection(vRecordset)
            End If

        Catch ex As Exception
            mFunctions.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreEnvironMentInfo Returned Error")
        Finally
            If Not vRecordset Is Nothing Then
                Call CloseConnection(vRecordset)
                vRecordset = Nothing
            End If

            If Not vEnvironcmentQuery Is Nothing Then
                Call CloseRecordset(vEnvironcmentQuery, True)
            End If

            ' Registry keys are released only here, so every path, including an exception, closes
            ' the six subkeys and then the base key.
            If Not vPathKey1 Is Nothing Then vPathKey1.Close()
            If Not vPathKey2 Is Nothing Then vPathKey2.Close()
            If Not vPathKey3 Is Nothing Then vPathKey3.Close()
            If Not vPathKey4 Is Nothing Then vPathKey4.Close()
            If Not vPathKey5 Is Nothing Then vPathKey5.Close()
            If Not vPathKey6 Is Nothing Then vPathKey6.Close()
            If Not vBaseKey Is Nothing Then vBaseKey.Close()

        End Try

    End Sub
#End Region

End Class
