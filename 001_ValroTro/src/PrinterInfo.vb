''' <summary>
''' Collects printer details from a list of hosts and stores each printer as a row in a printers
''' table, while a modal progress dialog shows progress and offers Cancel. The caller sets
''' credentials, host, domain, app path, enumeration mode and the connection manager through
''' properties, then calls CollectData. CollectData records the report parameters, makes itself the
''' dialog's data collector and shows the dialog. PrepareReport runs the collection for the
''' "Printers" tab, closes the dialog and records a collection status. The dialog's cancel event
''' sets a flag that the per-host loop in GetPrinterInfo checks before each host, and that loop may
''' replace the stored user name and password with ones taken from the connection manager.
''' </summary>
<System.Runtime.InteropServices.ProgId("PrinterInfo_NET.PrinterInfo")> _
Public Class PrinterInfo
    ''' <summary>
    ''' Passed to WriteToLog and SetErrorInfo as the module label, paired with the procedure name,
    ''' so logged errors can be traced to this class.
    ''' </summary>
    Private Const MODULE_NAME As String = "PrinterInfo"

    Private mstrAppPath As String
    ''' <summary>
    ''' Set through ConnectAsUser, but GetPrinterInfo can overwrite it together with mstrPassword,
    ''' so every later host and every later call uses the replaced credentials.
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
    Private mClientWndHandle As Integer
    ''' <summary>
    ''' Cleared by CollectData, set by the dialog's cancel event, and read both by the host loop and
    ''' by PrepareReport when it picks the status.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    ''' <summary>
    ''' Becomes True only in PrepareReport, and only when the run was not canceled.
    ''' </summary>
    Private mblnReportCollectionComplete As Boolean

    ''' <summary>
    ''' WithEvents is what lets objProcessingDlg_onReportCollectionCanceled receive the dialog's
    ''' cancel event; assigning a new dialog moves the handler to the new instance.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDialog

    Private mstrScanProfileName As String
    ''' <summary>
    ''' Late-bound object that is passed to ConnectToComputer and asked for per-domain credentials
    ''' through GetConnectionObject, so it has to be set before a collection runs.
    ''' </summary>
    Private mobjConnectionMGR As Object
    Private miEnumerationMode As Integer
    ''' <summary>
    ''' Used only when scanning all hosts: 0 lists the domain's computers first and reads them from
    ''' tblServers; any other value reads from tblADServers.
    ''' </summary>
    Property EnumMode() As Integer
        Get
            EnumMode = miEnumerationMode
        End Get
        Set(ByVal Value As Integer)
            miEnumerationMode = Value
        End Set
    End Property

    WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            mobjConnectionMGR = Value
        End Set
    End Property

    Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
            ' Also copies the value into the global gstrAppPath, so code outside this class uses
            ' the same folder.
            gstrAppPath = Value
        End Set
    End Property

    WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set
    End Property

    WriteOnly Property HostName() As String
        Set(ByVal Value As String)
            mstrHostName = Value
        End Set
    End Property

    WriteOnly Property ConnectAsPassword() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property

    WriteOnly Property DomainName() As String
        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set
    End Property

    WriteOnly Property ConnectAsUser() As String
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property


    Public Function CurrentPath(ByRef strFileName As String) As String
        ' Adds a backslash only when the path lacks one: "C:\App" with "a.log" gives
        ' "C:\App\a.log", and "C:\App\" with "a.log" gives the same result.
        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function

    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, _
                            ByVal strTabName As String, ByVal strDatabaseName As String, _
                            ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, _
                            ByVal lngWndHandle As Integer, Optional ByVal strScanProfileName As String = "")
        ' Any error here is logged and the call returns without showing the dialog or changing any
        ' status.
        On Error GoTo ErrHandler
        mstrReportID = strReportID
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' Reset on each call, so a cancel or a completion from an earlier run does not carry over
        ' to this one.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False

        objProcessingDlg = New ProcessingDialog
        Dim frm As New frmProgressDialog
        ' Use this dialog if the collection time/number of items to collect
        ' allows the screen to flicker a bit when removing the dialog after
        ' the collection is complete
        objProcessingDlg.ProgressDialog = frm
        ' Set this property _before_ calling ShowDialog
        objProcessingDlg.DataCollectorObject = Me
        ' The Cancel button is shown but starts disabled; PrepareReport keeps it disabled while it
        ' prepares, and GetPrinterInfo enables it once the host count and progress range are set.
        objProcessingDlg.ShowCancelButton(True)
        objProcessingDlg.CancelButtonEnabled = False
        ' CollectData ends once ShowDialog returns; the collection itself happens in
        ' PrepareReport, which uses the dialog created here.
        objProcessingDlg.ShowDialog()

        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
    End Sub

    Public Sub PrepareReport()
        On Error GoTo ErrHandler
        Dim strStatus As String

        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")
        ' The default cursor is shown while collecting; ExitHere restores the wait cursor on both
        ' the normal path and the error path.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Only "Printers" collects anything; any other tab name skips straight to closing the
        ' dialog and still records a status.
        Select Case mstrTabName
            Case "Printers"
                GetPrinterInfo(miScanOption, mstrReportDBName)
        End Select

        objProcessingDlg.CloseDialog()

        ' The status follows the cancel flag: with no cancel it becomes "D"; if Cancel was pressed
        ' during the host loop it stays "C", marking the report as not fully collected.
        If Not mblnReportCollectionCanceled Then
            mblnReportCollectionComplete = True
        End If
        strStatus = "D" '  Data collection complete
        If Not mblnReportCollectionComplete Then
            strStatus = "C"  '   Collecting data
        End If
        ' Skipped when an earlier step raises an error, because the handler jumps past it to
        ' ExitHere.
        SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strStatus)

ExitHere:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Resume ExitHere
    End Sub

    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        ' Only sets the flag; the host loop stops after the host it is working on, because the
        ' flag is tested once per host.
        mblnReportCollectionCanceled = True
    End Sub


    Private Sub GetPrinterInfo(ByVal iScanOption As Short, ByVal strDatabaseName As String)
        ' Every failing statement falls through to the next one, and the per-field Err.Clear and
        ' Err.Number checks below depend on this to log each failure without stopping the loop.
        On Error Resume Next
        Dim objOpenRS1 As Object
        Dim objOpenRS2 As Object

        Dim objPrinterwmi As Object
        Dim objPrinter As Object

        Dim objDBConnection1 As Object
        Dim objDBConnection2 As Object

        Dim strDomainName As String
        Dim strHostName As String
        Dim lngTotalReportRows As Integer
        Dim lngCurrentIndex As Integer
        Dim strPrinterDescription As String
        Dim strPrinterLocation As String
        Dim strPrinterName As String
        Dim strPrinterShareName As String
        Dim strPrinterPortName As String
        Dim strPrinterDriverName As String
        Dim blnDefaultPrinter As Boolean
        Dim objErr As Object

        Dim objConnObject As Object
        Dim strTableName As String
        Dim strTableDatabaseName As String
        Dim strQuery As String
        Dim strWMIQuery As String
        Dim objWMIConnection As Object
        Dim blnResult As Boolean
        Dim blnPromptForPassword As Boolean
        Dim objConnectionStatus As ConMGRConnectionStatusEnum

        objWMIConnection = Nothing
        objPrinterwmi = Nothing
        objPrinter = Nothing
        objOpenRS1 = Nothing
        objOpenRS2 = Nothing
        objDBConnection1 = Nothing
        objDBConnection2 = Nothing
        objConnObject = Nothing
        ' The table name starts as the text "True" and keeps that value when iScanOption matches
        ' none of the three scan options below.
        strTableName = CStr(True)
        objErr = Nothing
        objConnectionStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        ' Every host query is restricted to the current domain; the scan-profile case adds a
        ' profile-name condition to it.
        strQuery = "[Domain Name] = " & Quotes(mstrDomainName)

        If (iScanOption = ScanOptionEnum.SCAN_OPTION_ALL) Then
            If EnumMode = 0 Then
                ' Determine what servers are in the current domain
                GetComputersInDomain(mstrDomainName, strDatabaseName)
                strTableDatabaseName = strDatabaseName
                strTableName = "tblServers"
            Else
                strTableDatabaseName = strDatabaseName
                strTableName = "tblADServers"
            End If
        ElseIf (iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED) Then
            strTableDatabaseName = strDatabaseName
            strTableName = "tblDomainSummaryHostsList"
        ElseIf (iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE) Then
            strTableDatabaseName = strDatabaseName
            strTableName = "tblProfileComputerList"
            strQuery = strQuery & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        ' Despite the name, this is a database query that lists the hosts to visit, built from the
        ' same table and filter that GetRecordCount uses.
        strWMIQuery = "SELECT * from " & strTableName & " WHERE " & strQuery
        blnPromptForPassword = True
        ' Because the count uses the same table and filter as the loop, the progress bar's maximum
        ' matches the number of hosts the loop reads, unless Cancel stops it early.
        lngTotalReportRows = GetRecordCount(strTableName, strDatabaseName, strQuery)
        objProcessingDlg.SetMaxProgressBarValue(lngTotalReportRows)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(lngCurrentIndex, lngTotalReportRows)
        objProcessingDlg.EnableCancelButton(True)
        ' Two connections to the same database are opened: the first holds an empty tblPrinters
        ' recordset ("where 1=2" matches no rows) that is used only to add rows, and the second
        ' reads the host list forward-only and read-only.
        If OpenConnection(objDBConnection1, strDatabaseName) Then
            If OpenRecordSet(objOpenRS1, "select * from tblPrinters where 1=2", objDBConnection1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                If OpenConnection(objDBConnection2, strDatabaseName) Then
                    If OpenRecordSet(objOpenRS2, strWMIQuery, objDBConnection2, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        While Not mblnReportCollectionCanceled And Not objOpenRS2.EOF
                            ' Processing pending input here is what lets a Cancel click raise the
                            ' event and set the flag while this loop runs.
                            If GetInputState() Then Application.DoEvents()
                            strHostName = objOpenRS2("Host Name").Value
                            strDomainName = objOpenRS2("Domain Name").Value
                            ' The call's result decides which branch runs next; the code
                            ' afterwards reads objWMIConnection, blnDefaultPrinter and objErr.
                            blnResult = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "\root\cimv2", mstrUserName, mstrPassword, objWMIConnection, blnPromptForPassword, mClientWndHandle, objConnectionStatus, blnDefaultPrinter, objErr)
                            ' When the flag is set, the domain's credentials from the connection
                            ' manager replace the stored user and password, and they are used for
                            ' this host and for every later one.
                            If blnDefaultPrinter Then
                                If mobjConnectionMGR.GetConnectionObject(strDomainName, objConnObject) Then
                                    mstrUserName = objConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objConnObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objConnObject = Nothing
                                End If
                            End If
                            If blnResult Then
                                ' A stale error from an earlier host is dropped so that only a
                                ' failure from this open gets reported.
                                If Not IsNothing(objErr) Then objErr = Nothing
                                If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMIConnection, objErr) Then
                                    ' Cleared first, so a failed query leaves Nothing rather than the
                                    ' printers of the host before.
                                    objPrinterwmi = Nothing
                                    objPrinterwmi = objWMIConnection.ExecQuery("SELECT * FROM win32_Printer")
                                    If Not objPrinterwmi Is Nothing Then
                                        ' A host that returns zero printers gets an error record
                                        ' with code -1 and no printer rows.
                                        If objPrinterwmi.Count > 0 Then
                                            For Each objPrinter In objPrinterwmi
                                                ' Each field is reset before it is read, so a failed
                                                ' read stores Nothing instead of the previous
                                                ' printer's value; the same pattern repeats for each
                                                ' field below.
                                                strPrinterName = Nothing
                                                Err.Clear()
                                                If Not IsDBNull(objPrinter.Name) Then strPrinterName = objPrinter.Name
                                                If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPrinterInfo-Printer Name")

                                                strPrinterLocation = Nothing
                                                Err.Clear()
                                                If Not IsDBNull(objPrinter.Location) Then strPrinterLocation = objPrinter.Location
                                                If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPrinterInfo-Location")

                                                strPrinterShareName = Nothing
                                                Err.Clear()
                                                If Not IsDBNull(objPrinter.ShareName) Then strPrinterShareName = objPrinter.ShareName
                                                If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPrinterInfo-Share Name")

                                                strPrinterPortName = Nothing
                                                Err.Clear()
                                                If Not IsDBNull(objPrinter.PortName) Then strPrinterPortName = objPrinter.PortName
                                                If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPrinterInfo-Port Name")

                                                strPrinterDriverName = Nothing
                                                Err.Clear()
                                                If Not IsDBNull(objPrinter.DriverName) Then strPrinterDriverName = objPrinter.DriverName
                                                If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPrinterInfo-Driver Name")

                                                strPrinterDescription = Nothing
                                                Err.Clear()
                                                If Not IsDBNull(objPrinter.DESCRIPTION) Then strPrinterDescription = objPrinter.DESCRIPTION
                                                If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPrinterInfo-Description")

                                                ' Errors raised while filling the row are cleared at
                                                ' the next Err.Clear without being logged; only an
                                                ' error from Update is checked.
                                                Err.Clear()
                                                objOpenRS1.AddNew()
                                                objOpenRS1("Domain Name") = strDomainName
                                                objOpenRS1("Host Name") = strHostName
                                                objOpenRS1("Printer Name") = strPrinterName
                                                objOpenRS1("Description") = strPrinterDescription
                                                objOpenRS1("Location") = strPrinterLocation
                                                objOpenRS1("Share Name") = strPrinterShareName
                                                objOpenRS1("Port Name") = strPrinterPortName
                                                objOpenRS1("Driver Name") = strPrinterDriverName
                                                Err.Clear()
                                                objOpenRS1.Update()
                                                If Err.Number <> 0 Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPrinterInfo")
                                                    ' Drops the pending row after a failed Update, so
                                                    ' the next AddNew starts from a clean row.
                                                    objOpenRS1.CancelUpdate()
                                                End If
                                            Next
                                        Else
                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Printer Information", -1, "No Printer information available or WMI returned an error.", MODULE_NAME, "GetPrinterInfo")
                                        End If
                                    End If
                                Else
                                    If Not IsNothing(objErr) Then
                                        ' The first two elements of objErr are passed on as the
                                        ' error code and the error text.
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objErr(0), objErr(1), MODULE_NAME, "GetPrinterInfo")
                                        objErr = Nothing
                                    End If
                                End If
                            Else
                                If Not IsNothing(objErr) Then
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objErr(0), objErr(1), MODULE_NAME, "GetPrinterInfo")
                                    objErr = Nothing
                                End If
                            End If
                            ' The progress bar advances once per host, whether the host succeeded,
                            ' failed or had no printers.
                            lngCurrentIndex = lngCurrentIndex + 1
                            objProcessingDlg.SetProgress(lngCurrentIndex, lngTotalReportRows)
                            objOpenRS2.MoveNext()
                        End While
                        CloseRecordset(objOpenRS2, True)
                    End If
                    CloseConnection(objDBConnection2)
                End If
                CloseRecordset(objOpenRS1, True)
            End If
            CloseConnection(objDBConnection1)
        End If

        ' Runs whatever happened above; the Nothing checks close any recordset or connection that
        ' is still held after the nested opens, including when a later open failed.
        objWMIConnection = Nothing
        objPrinterwmi = Nothing
        objPrinter = Nothing
        If Not objOpenRS1 Is Nothing Then CloseRecordset(objOpenRS1, True)
        If Not objOpenRS2 Is Nothing Then CloseRecordset(objOpenRS2, True)
        If Not objDBConnection1 Is Nothing Then CloseConnection(objDBConnection1)
        If Not objDBConnection2 Is Nothing Then CloseConnection(objDBConnection2)
        objConnObject = Nothing

    End Sub

End Class
