' Gathers Internet Explorer facts (build, version, install location, product ID, Content Advisor
' state and cipher strength) for the hosts listed in a report database and appends them as rows to
' tblIESummary. A caller sets the credential, domain, host and connection-manager properties, then
' calls CollectData, which stores the run parameters in fields and shows a ProcessingDialog;
' PrepareReport then uses that same dialog, runs collection for the "Summary" tab and records a
' completion status. GetIESummary chooses the host list from the scan option and sends each host
' either to StoreIESummary_WMI or, when IsRegistryDependent returns True, to
' GetIESummaryFromRegistry, whose remote reads go through GetRegistryKeyValue and two reflection
' helpers. A cancel event from the dialog sets a flag that the host loop checks before each host,
' and credentials fetched from the connection manager are written back into the shared fields,
' where every later host uses them.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Runtime.InteropServices


''' <summary>
''' The ProgId attribute gives COM clients a fixed name for creating this class, so the public
''' properties and methods below also serve as its COM-visible surface.
''' </summary>
<ProgId("IEConfiguration_NET.IEConfiguration")> Public Class IEConfiguration
	''' <summary>
	''' Passed as the source-module argument to every WriteToLog and SetErrorInfo call, so logged
	''' errors can be traced back to this class.
	''' </summary>
	Const MODULE_NAME As String = "IEConfiguration"
	'Step 1 : declare the private variables
    Dim WithEvents objProcessingDlg As ProcessingDialog

    ''' <summary>
    ''' Read by CurrentPath and set only through AppPath.
    ''' </summary>
    Private mstrAppPath As String
    ''' <summary>
    ''' Together with mstrPassword, these are the credentials handed to ConnectToComputer and
    ''' WMIOpenObjectEx. StoreIESummary_WMI and GetIESummary_Back can overwrite both from the
    ''' connection manager, and the new values then stay in place for every later host.
    ''' </summary>
    Private mstrUserName As String
    Private mstrPassword As String
    ''' <summary>
    ''' Used to filter the host list by domain, in the progress text and in the status passed to
    ''' SetReportCollectionStatus.
    ''' </summary>
    Private mstrDomainName As String
    Private mstrResourceName As String
    ''' <summary>
    ''' Decides what PrepareReport collects; only "Summary" starts any collection. It is also the
    ''' tab argument of every SetErrorInfo call.
    ''' </summary>
    Private mstrTabName As String
    ''' <summary>
    ''' Read only when PrepareReport passes it to SetReportCollectionStatus. Each host's own name
    ''' comes from the host list instead.
    ''' </summary>
    Private mstrHostName As String
    Private mstrErrorLogFile As String
    Private mstrReportID As String
    Private mstrReportDBName As String
    ''' <summary>
    ''' Compared with the ScanOptionEnum values in GetIESummary to choose which table supplies the
    ''' hosts.
    ''' </summary>
    Private miScanOption As Short
    ''' <summary>
    ''' Window handle passed to ConnectToComputer during each host connection.
    ''' </summary>
    Private mClientWndHandle As Integer
    ''' <summary>
    ''' Set by the dialog's cancel handler and read by the host loops before each host; CollectData
    ''' resets it to False.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    ''' <summary>
    ''' Set True by PrepareReport only when the run was not canceled; it decides whether the stored
    ''' status is "D" or "C".
    ''' </summary>
    Private mblnReportCollectionComplete As Boolean
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Late-bound connection manager. It is passed to ConnectToComputer, and GetConnectionObject is
    ''' called on it to fetch replacement credentials for a domain.
    ''' </summary>
    Private mobjConnectionMGR As Object
    ''' <summary>
    ''' Starts as an empty string and is passed unchanged to IsRegistryDependent and
    ''' CheckSessionStatus for every host.
    ''' </summary>
    Private _isinteractive As String = String.Empty

    ''' <summary>
    ''' In GetIESummary, 0 makes a full-domain scan refresh and read tblServers through
    ''' GetComputersInDomain; any other value makes it read tblADServers as it stands.
    ''' </summary>
    Private miEnumerationMode As Integer

    Public Property EnumMode() As Integer
        Get
            Return miEnumerationMode
        End Get
        Set(ByVal value As Integer)
            miEnumerationMode = value
        End Set
    End Property

    Public Property IsInteractive() As String
        Get
            Return _isinteractive
        End Get
        Set(ByVal value As String)
            _isinteractive = value
        End Set
    End Property


    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal value As Object)
            mobjConnectionMGR = value
        End Set
    End Property

    Public Property AppPath() As String
        Set(ByVal Value As String)
            mstrAppPath = Value
            ' Also copied into the global gstrAppPath, so code outside this class sees the same
            ' path that CurrentPath uses here.
            gstrAppPath = Value
        End Set
        Get
            AppPath = mstrAppPath
        End Get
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

    ''' <summary>
    ''' Appends a backslash only when the path lacks one. For example, "C:\App" with "x.log" gives
    ''' "C:\App\x.log", and "C:\App\" with "x.log" gives the same result. The ByRef argument is read
    ''' but never assigned.
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        CurrentPath = mstrAppPath & IIf((Right(mstrAppPath, 1) <> "\"), "\", "") & strFileName
    End Function

    ''' <summary>
    ''' Entry point for a run. It copies the arguments into fields, because PrepareReport and the
    ''' collectors read them from there rather than taking parameters, and then builds and shows the
    ''' progress dialog.
    ''' </summary>
    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, ByVal strDatabaseName As String, ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, Optional ByVal strScanProfileName As String = "")
        ' Any error is written to the log and the sub simply returns, so the caller is never told
        ' that setup failed.
        On Error GoTo ProcError
        mstrReportID = strReportID
        ' Both flags are reset so a cancel or completion left over from an earlier run cannot
        ' change this run's status.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' A new dialog is created on every call. Because the field is declared WithEvents, the
        ' cancel event of the new dialog is routed to objProcessingDlg_onReportCollectionCanceled.
        objProcessingDlg = New ProcessingDialog
        Dim frm As New frmProgressDialog
        objProcessingDlg.ProgressDialog = frm
        ' Gives the dialog a reference to this collector, so it can reach this object while it is
        ' displayed.
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(True)
        ' The Cancel button is visible but disabled until GetIESummary has set the progress range
        ' and enables it.
        objProcessingDlg.CancelButtonEnabled = False
        objProcessingDlg.ShowDialog()
        Exit Sub
ProcError:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
    End Sub

    ''' <summary>
    ''' Depends on CollectData having created objProcessingDlg. If the field is Nothing, the first
    ''' call raises an error, which is logged before execution jumps to ProcExit without closing any
    ''' dialog or storing any status.
    ''' </summary>
    Public Sub PrepareReport()
        On Error GoTo ProcError
        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")

        ' The default cursor is shown while collection runs, and ProcExit switches back to the
        ' wait cursor on both the normal exit and the error exit.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Any tab name other than "Summary" collects nothing but still closes the dialog and
        ' stores a status, which will be "D" unless a cancel arrived.
        Select Case mstrTabName
            Case "Summary"
                Call GetIESummary(miScanOption, mstrReportDBName)
        End Select
        ' The dialog is closed after GetIESummary returns, whether the loop ran to the end or
        ' stopped on cancel.
        objProcessingDlg.CloseDialog()

        If Not (mblnReportCollectionCanceled) Then
            mblnReportCollectionComplete = True
        End If

        Dim strCollectionStatus As String
        ' Status is "D" when collection completed and "C" when it was canceled. For example, a
        ' cancel during the third of ten hosts leaves mblnReportCollectionComplete False, so "C"
        ' is stored.
        strCollectionStatus = "D"
        If Not (mblnReportCollectionComplete) Then
            strCollectionStatus = "C"
        End If
        ' The status row is keyed by domain, host, report ID, tab and database, all taken from
        ' fields that the property setters and CollectData filled.
        Call SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strCollectionStatus)

ProcExit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Exit Sub
ProcError:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        ' After an error, execution resumes at ProcExit so the cursor is still restored. Steps
        ' after the failing line, such as the status write, are skipped.
        Resume ProcExit
    End Sub

    ''' <summary>
    ''' Only sets the flag. The host loop reads it before starting the next host, so the host
    ''' currently being processed always finishes first.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub

    ''' <summary>
    ''' Builds the host query from the scan option, sets the progress range from a row count and
    ''' walks the host list, sending each host to the WMI or registry collector. With On Error
    ''' Resume Next, a failing statement is skipped and the next one runs, so nothing here raises an
    ''' error to PrepareReport.
    ''' </summary>
    Private Sub GetIESummary(ByVal iScanOption As Short, ByVal strDatabaseName As String)
        On Error Resume Next

        Dim blnDetectHosts As Boolean
        Dim blnBlank As Boolean

        Dim iConnnectionNumber As Integer
        Dim enumConnectionStatus As ConMGRConnectionStatusEnum
        Dim iIndex As Integer
        Dim iMaxIndex As Integer
        Dim datHostsConn As Object
        Dim datDetailConn As Object
        Dim rsHostList As Object
        Dim rsDetailData As Object
        Dim strCriteria As String
        Dim strDomainName As String
        Dim strHostName As String
        Dim strSourceTable As String = ""
        Dim strHostDataTable As String
        Dim strSQL As String
        Dim strTempTable As String
        Dim strSourceDB As String
        Dim objServerObj As Object
        Dim objServerError As Object
        Dim strUserName As String
        Dim strPassword As String


        strUserName = String.Empty

        enumConnectionStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        ' Every scan option filters by the configured domain; Quotes wraps the value for the SQL
        ' text.
        strCriteria = "[Domain Name] = " & Quotes(mstrDomainName)
        If (iScanOption = ScanOptionEnum.SCAN_OPTION_ALL) Then

            ' Only full-domain scans look at EnumMode. Mode 0 repopulates tblServers for the
            ' domain before reading it.
            If (EnumMode = 0) Then

                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strSourceDB = strDatabaseName
                strSourceTable = "tblServers"
            Else
                strSourceDB = strDatabaseName
                strSourceTable = "tblADServers"

            End If

        ElseIf (iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED) Then
            strSourceDB = strDatabaseName
            strSourceTable = "tblDomainSummaryHostsList"
        ElseIf (iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE) Then
            strSourceDB = strDatabaseName
            strSourceTable = "tblProfileComputerList"
            strCriteria = strCriteria & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        ' strSourceTable keeps its empty initial value when iScanOption matches none of the three
        ' options.
        strSQL = "SELECT * from " & strSourceTable & " WHERE " & strCriteria
        ' The count uses the same table and criteria as the query, so the progress maximum equals
        ' the number of hosts the loop will read.
        iMaxIndex = GetRecordCount(strSourceTable, strDatabaseName, strCriteria)
        Call objProcessingDlg.SetMaxProgressBarValue(iMaxIndex)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        ' iIndex is still 0 at this point, so the bar starts empty at 0 of iMaxIndex.
        Call objProcessingDlg.SetProgress(iIndex, iMaxIndex)
        ' Cancel is enabled only now, once the progress range and description are in place.
        objProcessingDlg.EnableCancelButton(True)
        If (OpenConnection(datHostsConn, strDatabaseName)) Then
            If (OpenRecordSet(rsHostList, strSQL, datHostsConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer)) Then
                ' The loop ends on either cancel or end of data. A host already in progress is
                ' never interrupted, because the flag is tested only here.
                Do While (Not mblnReportCollectionCanceled And Not rsHostList.EOF)
                    ' GetInputState reports pending input, and DoEvents is called only then. This
                    ' lets the dialog's Cancel click raise its event without pumping messages on
                    ' every host.
                    If (CBool(GetInputState())) Then System.Windows.Forms.Application.DoEvents()
                    strHostName = rsHostList("Host Name").Value

                    strDomainName = rsHostList("Domain Name").Value
                    ' Hosts whose OS type is not in IsRegistryDependent's list go through WMI. The
                    ' rest are read from the remote registry, but only when CheckSessionStatus
                    ' returns True; otherwise the host is skipped and no error is recorded for it.
                    If (IsRegistryDependent(strHostName, IsInteractive) = False) Then
                        Call StoreIESummary_WMI(strDomainName, strHostName, strDatabaseName)
                    Else
                        If (CheckSessionStatus(strHostName, IsInteractive) = True) Then
                            ' Probing read access to the Uninstall key decides whether the
                            ' registry path is attempted. A failed probe is recorded through
                            ' SetErrorInfo as -1 rather than logged.
                            If (IsRegistryAccessAllowed(strHostName, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")) Then
                                Call GetIESummaryFromRegistry(strHostName, strDomainName, strDatabaseName)
                            Else
                                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "GetIESummaryRegistryAccess", -1, "No Access to the Remote Registry", MODULE_NAME, "GetIESummary")
                            End If
                        End If
                    End If
                    ' The cursor moves before the counter and the progress update. With three
                    ' hosts, progress reads 1/3, 2/3 and 3/3 as each one finishes.
                    Call rsHostList.MoveNext()
                    iIndex = iIndex + 1
                    Call objProcessingDlg.SetProgress(iIndex, iMaxIndex)
                Loop
                Call CloseRecordset(rsHostList)
            End If
            Call CloseConnection(datHostsConn)
        End If


        ' This cleanup runs even after the closes inside the success branch, so CloseRecordset and
        ' CloseConnection may be called a second time on the same objects.
        If Not (rsHostList Is Nothing) Then
            Call CloseRecordset(rsHostList)
        End If
        If Not (datHostsConn Is Nothing) Then
            Call CloseConnection(datHostsConn)
        End If

        If Not IsNothing(objServerError) Then
            objServerError = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Collects one host over WMI. It opens an empty updatable view of tblIESummary, connects to
    ''' the host, opens the Internet Explorer namespace, and adds one row for each instance that the
    ''' summary query returns.
    ''' </summary>
    Private Sub StoreIESummary_WMI(ByVal strDomainName As String, ByVal strHostName As String, ByVal strDatabaseName As String)
        On Error Resume Next

        Dim blnDetectHosts As Boolean
        Dim blnBlank As Boolean
        Dim blnOpenNamespace As Boolean

        Dim iConnnectionNumber As Integer
        Dim cipherstrength As Integer
        Dim enumConnectionStatus As ConMGRConnectionStatusEnum
        Dim iIndex As Integer
        Dim iMaxIndex As Integer
        Dim datHostsConn As Object
        Dim datDetailConn As Object
        Dim rsDetailData As Object
        Dim objWMIService As Object 'SWBemServices
        Dim objItems As Object 'SWBemObjectSet
        Dim objItem As Object 'SWBemObject
        Dim objCtx As Object 'SWBemNamedValueSet
        Dim objServerObj As Object
        Dim objServerError As Object
        Dim strBuildNo As String
        Dim strContentAdvisor As String
        Dim strLanguage As String
        Dim strLocation As String
        Dim strProduct As String
        Dim strVersion As String
        Dim strCipherStrength As String

        objServerObj = Nothing
        objWMIService = Nothing
        objItems = Nothing
        objItem = Nothing
        objCtx = Nothing

        If (OpenConnection(datDetailConn, strDatabaseName)) Then
            ' The condition 1=2 matches no rows, so the recordset holds only the table's columns
            ' and serves purely as a target for AddNew and Update.
            If (OpenRecordSet(rsDetailData, "select * from tblIESummary where 1=2", datDetailConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer)) Then
                blnOpenNamespace = True
                ' Whether the connection succeeded comes back as the return value. The code
                ' afterwards reads blnDetectHosts and objServerError to learn what else the call
                ' reported.
                blnBlank = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMIService, blnOpenNamespace, mClientWndHandle, enumConnectionStatus, blnDetectHosts, objServerError)
                ' When the connection manager flags host detection, the user name and password
                ' stored for the domain replace the shared fields. From then on, later hosts and
                ' later runs on this object use these credentials.
                If (blnDetectHosts) Then
                    If (mobjConnectionMGR.GetConnectionObject(strDomainName, objCtx)) Then
                        mstrUserName = objCtx.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                        mstrPassword = objCtx.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                        objCtx = Nothing
                    End If
                End If

                If (blnBlank) Then

                    ' Any error left by the connect step is cleared, so the check after
                    ' WMIOpenObjectEx reflects only that call.
                    If (Not IsNothing(objServerError)) Then
                        objServerError = Nothing
                    End If
                    ' The Internet Explorer data lives in its own namespace under
                    ' root\cimv2\Applications, so a second open is needed after the connection to
                    ' root\cimv2.
                    If (WMIOpenObjectEx(strHostName, "root\cimv2\Applications\MicrosoftIE", mstrUserName, mstrPassword, objWMIService, objServerError)) Then
                        objItems = objWMIService.ExecQuery("SELECT * FROM MicrosoftIE_Summary")
                        If (Not objItems Is Nothing) Then
                            ' An empty result is recorded as a host error with code -1, and no row
                            ' is written for that host.
                            If (objItems.Count > 0) Then
                                For Each objItem In objItems

                                    ' Every property follows the same pattern: reset the variable,
                                    ' clear Err, read the value unless it is DBNull, and log if
                                    ' reading raised an error. A missing property leaves the
                                    ' variable Nothing, and the row is still written.
                                    strBuildNo = Nothing
                                    Call Err.Clear()
                                    If (Not IsDBNull(objItem.Build)) Then
                                        strBuildNo = objItem.Build
                                    End If
                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Build Number")
                                    End If

                                    strContentAdvisor = Nothing
                                    Call Err.Clear()
                                    If (Not IsDBNull(objItem.ContentAdvisor)) Then
                                        strContentAdvisor = objItem.ContentAdvisor
                                    End If
                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - ContentAdvisor")
                                    End If

                                    strLanguage = Nothing
                                    Call Err.Clear()
                                    If (Not IsDBNull(objItem.Language)) Then
                                        strLanguage = objItem.Language
                                    End If
                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Language")
                                    End If

                                    strLocation = Nothing
                                    Call Err.Clear()
                                    If (Not IsDBNull(objItem.Path)) Then
                                        strLocation = objItem.Path
                                    End If
                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Location")
                                    End If

                                    strProduct = Nothing
                                    Call Err.Clear()
                                    If (Not IsDBNull(objItem.ProductID)) Then
                                        strProduct = objItem.ProductID
                                    End If
                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Product ID")
                                    End If

                                    strVersion = Nothing
                                    Call Err.Clear()
                                    If (Not IsDBNull(objItem.Version)) Then
                                        strVersion = objItem.Version
                                    End If
                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Version")
                                    End If

                                    strCipherStrength = Nothing
                                    Call Err.Clear()
                                    If (Not IsDBNull(objItem.CipherStrength)) Then
                                        ' A non-null strength such as 128 becomes "128-bit"; a
                                        ' DBNull strength leaves the column Nothing.
                                        cipherstrength = objItem.CipherStrength
                                        strCipherStrength = CStr(cipherstrength) & "-bit"
                                    End If

                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Cipher Strength")
                                    End If

                                    Call Err.Clear()
                                    ' Err is cleared again before Update, so failures while
                                    ' assigning the fields below are not logged and only an Update
                                    ' failure is.
                                    Call rsDetailData.AddNew()
                                    rsDetailData("Domain Name") = strDomainName
                                    rsDetailData("Host Name") = strHostName
                                    rsDetailData("Build Number") = strBuildNo
                                    rsDetailData("Content Advisor") = strContentAdvisor
                                    rsDetailData("Language") = strLanguage
                                    rsDetailData("Location") = strLocation
                                    rsDetailData("Product ID") = strProduct
                                    rsDetailData("Version") = strVersion
                                    rsDetailData("Cipher Strength") = strCipherStrength

                                    Call Err.Clear()
                                    Call rsDetailData.Update()
                                    If (Err.Number <> 0) Then
                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary")
                                        ' Canceling the failed row leaves the recordset with no
                                        ' pending edit, so the next instance's AddNew starts
                                        ' fresh.
                                        Call rsDetailData.CancelUpdate
                                    End If

                                Next

                            Else
                                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Summary information", -1, "No Summary information available for Internet Explorer or WMI returned an error.", MODULE_NAME, "GetIESummary")
                            End If
                        End If
                    ElseIf (Not IsNothing(objServerError)) Then

                        ' Element 0 of objServerError holds an error code and element 1 its text.
                        ' This one code is recorded as a namespace-bind failure with a fixed
                        ' message, and every other code is recorded with the text that was
                        ' returned.
                        If (objServerError(0) = -2147217394) Then
                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Bind to: WMI Namespace", objServerError(0), "No Summary information available for Internet Explorer.", MODULE_NAME, "GetIESummary")
                        Else
                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objServerError(0), objServerError(1), MODULE_NAME, "GetIESummary")
                        End If

                        objServerError = Nothing
                    End If
                Else
                    ' The connect step failed. A host error is recorded only if the connect call
                    ' supplied error details, so a failure without details leaves no trace.
                    If (Not IsNothing(objServerError)) Then
                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objServerError(0), objServerError(1), MODULE_NAME, "GetIESummary")
                        objServerError = Nothing
                    End If
                End If
                Call CloseRecordset(rsDetailData)
            End If
            Call CloseConnection(datDetailConn)
        End If
        objWMIService = Nothing
        objItem = Nothing
        objItems = Nothing

        ' Runs after the normal closes as well, so the recordset and connection may each be closed
        ' twice.
        If Not (rsDetailData Is Nothing) Then
            Call CloseRecordset(rsDetailData)
        End If
        If Not (datDetailConn Is Nothing) Then
            Call CloseConnection(datDetailConn)
        End If

        If Not IsNothing(objServerError) Then
            objServerError = Nothing
        End If

        objCtx = Nothing
       
    End Sub

    ''' <summary>
    ''' Works like GetIESummary combined with StoreIESummary_WMI, but handles every host over WMI
    ''' with no registry route. A full-domain scan here always refreshes and reads tblServers
    ''' without checking EnumMode.
    ''' </summary>
    Private Sub GetIESummary_Back(ByVal iScanOption As Short, ByVal strDatabaseName As String)
        On Error Resume Next

        ' In VB.NET an As clause applies to every name in the list, so all three variables are
        ' Boolean. The same holds for the other multi-name declarations below.
        Dim blnDetectHosts, blnBlank, blnOpenNamespace As Boolean
        Dim iConnnectionNumber, cipherstrength As Integer
        Dim enumConnectionStatus As ConMGRConnectionStatusEnum
        Dim iIndex, iMaxIndex As Integer
        Dim datHostsConn, datDetailConn As Object
        Dim rsDetailData, rsHostList As Object
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        Dim objServerObj, objServerError As Object
        Dim objCtx As Object
        Dim strCriteria, strDomainName, strHostName As String
        Dim strSourceTable As String = ""
        Dim strHostDataTable, strSQL, strTempTable, strSourceDB As String
        Dim strBuildNo, strContentAdvisor, strLanguage, strLocation, strProduct, strVersion, strCipherStrength As String
        Dim strUserName, strPassword As String

        objServerObj = Nothing
        objWMIService = Nothing
        objItems = Nothing
        objItem = Nothing
        objCtx = Nothing

        enumConnectionStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected

        strCriteria = "[Domain Name] = " & Quotes(mstrDomainName)
        If (iScanOption = ScanOptionEnum.SCAN_OPTION_ALL) Then
            Call GetComputersInDomain(mstrDomainName, strDatabaseName)
            strSourceDB = strDatabaseName
            strSourceTable = "tblServers"
        ElseIf (iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED) Then
            strSourceDB = strDatabaseName
            strSourceTable = "tblDomainSummaryHostsList"
        ElseIf (iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE) Then
            strSourceDB = strDatabaseName
            strSourceTable = "tblProfileComputerList"
            strCriteria = strCriteria & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        strSQL = "SELECT * from " & strSourceTable & " WHERE " & strCriteria
        blnOpenNamespace = True
        iMaxIndex = GetRecordCount(strSourceTable, strDatabaseName, strCriteria)
        Call objProcessingDlg.SetMaxProgressBarValue(iMaxIndex)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        Call objProcessingDlg.SetProgress(iIndex, iMaxIndex)
        objProcessingDlg.EnableCancelButton(True)
        ' A single empty tblIESummary recordset is opened before the host list and receives the
        ' rows for all hosts, so every insert in the run shares one connection.
        If (OpenConnection(datDetailConn, strDatabaseName)) Then
            If (OpenRecordSet(rsDetailData, "select * from tblIESummary where 1=2", datDetailConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer)) Then
                If (OpenConnection(datHostsConn, strDatabaseName)) Then
                    If (OpenRecordSet(rsHostList, strSQL, datHostsConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer)) Then
                        Do While (Not mblnReportCollectionCanceled And Not rsHostList.EOF)
                            If (CBool(GetInputState())) Then System.Windows.Forms.Application.DoEvents()
                            strHostName = rsHostList("Host Name").Value
                            strDomainName = rsHostList("Domain Name").Value
                            ' blnOpenNamespace is set once before the loop and passed unchanged
                            ' for every host.
                            blnBlank = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMIService, blnOpenNamespace, mClientWndHandle, enumConnectionStatus, blnDetectHosts, objServerError)
                            If (blnDetectHosts) Then
                                If (mobjConnectionMGR.GetConnectionObject(strDomainName, objCtx)) Then
                                    mstrUserName = objCtx.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = objCtx.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    objCtx = Nothing
                                End If
                            End If
                            If (blnBlank) Then

                                If (Not IsNothing(objServerError)) Then
                                    objServerError = Nothing
                                End If
                                If (WMIOpenObjectEx(strHostName, "root\cimv2\Applications\MicrosoftIE", mstrUserName, mstrPassword, objWMIService, objServerError)) Then
                                    ' Resetting first matters under Resume Next: if ExecQuery
                                    ' fails, the assignment is skipped, and without this line the
                                    ' previous host's result set would be written again under this
                                    ' host's name.
                                    objItems = Nothing
                                    objItems = objWMIService.ExecQuery("SELECT * FROM MicrosoftIE_Summary")
                                    If (Not objItems Is Nothing) Then
                                        If (objItems.Count > 0) Then
                                            For Each objItem In objItems

                                                strBuildNo = Nothing
                                                Call Err.Clear()
                                                If (Not IsDBNull(objItem.Build)) Then
                                                    strBuildNo = objItem.Build
                                                End If
                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Build Number")
                                                End If

                                                strContentAdvisor = Nothing
                                                Call Err.Clear()
                                                If (Not IsDBNull(objItem.ContentAdvisor)) Then
                                                    strContentAdvisor = objItem.ContentAdvisor
                                                End If
                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - ContentAdvisor")
                                                End If

                                                strLanguage = Nothing
                                                Call Err.Clear()
                                                If (Not IsDBNull(objItem.Language)) Then
                                                    strLanguage = objItem.Language
                                                End If
                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Language")
                                                End If

                                                strLocation = Nothing
                                                Call Err.Clear()
                                                If (Not IsDBNull(objItem.Path)) Then
                                                    strLocation = objItem.Path
                                                End If
                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Location")
                                                End If

                                                strProduct = Nothing
                                                Call Err.Clear()
                                                If (Not IsDBNull(objItem.ProductID)) Then
                                                    strProduct = objItem.ProductID
                                                End If
                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Product ID")
                                                End If

                                                strVersion = Nothing
                                                Call Err.Clear()
                                                If (Not IsDBNull(objItem.Version)) Then
                                                    strVersion = objItem.Version
                                                End If
                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Version")
                                                End If

                                                strCipherStrength = Nothing
                                                Call Err.Clear()
                                                If (Not IsDBNull(objItem.CipherStrength)) Then
                                                    cipherstrength = objItem.CipherStrength
                                                    strCipherStrength = CStr(cipherstrength) & "-bit"
                                                End If

                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary - Cipher Strength")
                                                End If

                                                Call Err.Clear()
                                                Call rsDetailData.AddNew()
                                                rsDetailData("Domain Name") = strDomainName
                                                rsDetailData("Host Name") = strHostName
                                                rsDetailData("Build Number") = strBuildNo
                                                rsDetailData("Content Advisor") = strContentAdvisor
                                                rsDetailData("Language") = strLanguage
                                                rsDetailData("Location") = strLocation
                                                rsDetailData("Product ID") = strProduct
                                                rsDetailData("Version") = strVersion
                                                rsDetailData("Cipher Strength") = strCipherStrength

                                                Call Err.Clear()
                                                Call rsDetailData.Update()
                                                If (Err.Number <> 0) Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummary")
                                                    Call rsDetailData.CancelUpdate
                                                End If

                                            Next

                                        Else
                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Summary information", -1, "No Summary information available for Internet Explorer or WMI returned an error.", MODULE_NAME, "GetIESummary")
                                        End If
                                    End If
                                ElseIf (Not IsNothing(objServerError)) Then

                                    If (objServerError(0) = -2147217394) Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Bind to: WMI Namespace", objServerError(0), "No Summary information available for Internet Explorer.", MODULE_NAME, "GetIESummary")
                                    Else
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objServerError(0), objServerError(1), MODULE_NAME, "GetIESummary")
                                    End If

                                    objServerError = Nothing
                                End If
                            Else
                                If (Not IsNothing(objServerError)) Then
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", objServerError(0), objServerError(1), MODULE_NAME, "GetIESummary")
                                    objServerError = Nothing
                                End If
                            End If
                            ' Here the counter advances before MoveNext, the reverse of
                            ' GetIESummary. The progress values come out the same either way.
                            iIndex = iIndex + 1
                            Call objProcessingDlg.SetProgress(iIndex, iMaxIndex)
                            Call rsHostList.MoveNext()
                        Loop
                        Call CloseRecordset(rsHostList)
                    End If
                    Call CloseConnection(datHostsConn)
                End If
                Call CloseRecordset(rsDetailData)
            End If
            Call CloseConnection(datDetailConn)
        End If
        objWMIService = Nothing
        objItem = Nothing
        objItems = Nothing

        If Not (rsDetailData Is Nothing) Then
            Call CloseRecordset(rsDetailData)
        End If
        If Not (rsHostList Is Nothing) Then
            Call CloseRecordset(rsHostList)
        End If
        If Not (datDetailConn Is Nothing) Then
            Call CloseConnection(datDetailConn)
        End If
        If Not (datHostsConn Is Nothing) Then
            Call CloseConnection(datHostsConn)
        End If
        If Not IsNothing(objServerError) Then
            objServerError = Nothing
        End If
        objCtx = Nothing

    End Sub

    ''' <summary>
    ''' Registry route for one host. It reads four values through GetRegistryKeyValue and the
    ''' Content Advisor state through GetContentAdvisor, then writes a single row whose cipher
    ''' strength is derived from the major version. Errors are handled by Try/Catch rather than
    ''' Resume Next, so the first exception ends the work for this host.
    ''' </summary>
    Private Sub GetIESummaryFromRegistry(ByVal Servername As String, ByVal DomainName As String, ByVal DataBaseName As String)


        Dim dbConn As Object = Nothing
        Dim rsBuffer As Object
        rsBuffer = Nothing


        Dim objIEBuildKey As Microsoft.Win32.RegistryKey
        Dim objIERegistrationKey As Microsoft.Win32.RegistryKey
        Dim objIEVersionKey As Microsoft.Win32.RegistryKey
        Dim objIEAppPathKey As Microsoft.Win32.RegistryKey
        Dim objRatingsKey As Microsoft.Win32.RegistryKey

        Dim strbuildNO As String
        Dim cipherStrength As String
        Dim strpath As String
        Dim ProductID As String
        Dim strversion As String
        Dim strContentAdvisor As String = String.Empty
        Try
            ' The same access probe that GetIESummary already ran is repeated here, and a failed
            ' probe silently writes nothing.
            If (IsRegistryAccessAllowed(Servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")) Then
                If (OpenConnection(dbConn, DataBaseName)) Then

                    If (OpenRecordSet(rsBuffer, "select * from tblIESummary where 1=2", dbConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer)) Then


                        ' Fills strContentAdvisor through its ByRef argument. The result is an
                        ' empty string if the probe or the read fails.
                        GetContentAdvisor(Servername, strContentAdvisor)
                        ' GetRegistryKeyValue returns an empty string when a key or value cannot
                        ' be read, so missing data is stored as empty text rather than stopping
                        ' the row.
                        strbuildNO = GetRegistryKeyValue(Servername, "SOFTWARE\Microsoft\Internet Explorer", "Build")
                        strpath = GetRegistryKeyValue(Servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\App paths\IEXPLORE.EXE", "Path")
                        ProductID = GetRegistryKeyValue(Servername, "SOFTWARE\Microsoft\Internet Explorer\Registration", "ProductId")
                        strversion = GetRegistryKeyValue(Servername, "SOFTWARE\Microsoft\Internet Explorer", "Version")

                        rsBuffer.AddNew()
                        rsBuffer("Domain Name") = DomainName
                        rsBuffer("Host Name") = Servername
                        rsBuffer("Build Number") = strbuildNO
                        rsBuffer("Content Advisor") = strContentAdvisor
                        rsBuffer("Location") = strpath
                        rsBuffer("Product ID") = ProductID
                        rsBuffer("Version") = strversion

                        Dim strsplit() As String
                        ' Splitting at the first dot gives the major version. "11.0.9600" yields
                        ' "11", which is at least 7, so "256-bit" is stored; "6.0.2900" yields
                        ' "6", so "128-bit" is stored. An empty version makes CDbl throw, which
                        ' goes to Catch, and Finally then discards the pending row.
                        strsplit = strversion.Split(".", 2, StringSplitOptions.None)
                        If Not (strsplit Is Nothing) Then
                            If CDbl(strsplit(0)) >= 7 Then
                                cipherStrength = "256-bit"
                            Else
                                cipherStrength = "128-bit"
                            End If
                            rsBuffer("Cipher Strength") = cipherStrength
                        End If
                        Call Err.Clear()
                        Call rsBuffer.Update()
                    Else
                        ' Reached when OpenRecordSet fails. The number and text logged are
                        ' whatever the Err object holds at that moment.
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummaryFromRegistry")
                    End If
                    ' rsBuffer is not cleared here, so the Finally block closes it a second time.
                    ' The same applies to dbConn after CloseConnection.
                    Call CloseRecordset(rsBuffer)

                End If
                Call CloseConnection(dbConn)
            End If
        Catch ex As Exception
            ' In VB.NET the Err object is filled from the caught exception, so Err.Number and
            ' Err.Description describe ex.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummaryFromRegistry")
        Finally

            If (rsBuffer IsNot Nothing) Then
                Try
                    ' Discards an AddNew left pending when an exception stopped the row before
                    ' Update. After a successful Update there is nothing to cancel, and the inner
                    ' empty Catch swallows whatever CancelUpdate raises.
                    rsBuffer.CancelUpdate()
                Catch
                End Try
                Call CloseRecordset(rsBuffer)
                rsBuffer = Nothing
            End If

            If (dbConn IsNot Nothing) Then
                Call CloseConnection(dbConn)
                dbConn = Nothing
            End If

            objIEBuildKey = Nothing
            objIERegistrationKey = Nothing
            objIEVersionKey = Nothing
            objIEAppPathKey = Nothing
            objRatingsKey = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same row as GetIESummaryFromRegistry but opens the remote HKLM base key directly
    ''' for each of five subkeys and reads the values with RegistryKey.GetValue. If a subkey or
    ''' value is missing, the Nothing reference throws before AddNew, so the exception is logged and
    ''' no row is written.
    ''' </summary>
    Private Sub GetIESummaryFromRegistry_baack11_5_2010(ByVal Servername As String, ByVal DomainName As String, ByVal DataBaseName As String)


        Dim dbConn As Object = Nothing
        Dim rsBuffer As Object = Nothing

        Dim objIEBuildKey As Microsoft.Win32.RegistryKey
        Dim objIERegistrationKey As Microsoft.Win32.RegistryKey
        Dim objIEVersionKey As Microsoft.Win32.RegistryKey
        Dim objIEAppPathKey As Microsoft.Win32.RegistryKey
        Dim objRatingsKey As Microsoft.Win32.RegistryKey

        Dim strbuildNO As String
        Dim cipherStrength As String
        Dim strpath As String
        Dim ProductID As String
        Dim strversion As String
        Dim strContentAdvisor As String
        Try
            If (IsRegistryAccessAllowed(Servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")) Then
                If (OpenConnection(dbConn, DataBaseName)) Then

                    If (OpenRecordSet(rsBuffer, "select * from tblIESummary where 1=2", dbConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer)) Then
                        ' Each line opens its own remote base key. The build and version keys
                        ' point at the same subkey path, so it is opened twice.
                        objIEBuildKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Servername).OpenSubKey("SOFTWARE\Microsoft\Internet Explorer", False)
                        objIEAppPathKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Servername).OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App paths\IEXPLORE.EXE", False)
                        objIERegistrationKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Servername).OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Registration", False)
                        objIEVersionKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Servername).OpenSubKey("SOFTWARE\Microsoft\Internet Explorer", False)

                        objRatingsKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Servername).OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\Ratings\.Default", False)

                        If (objRatingsKey IsNot Nothing) Then
                            ' A ratings key without an Enabled value makes ToString throw on
                            ' Nothing, which sends the whole host to Catch.
                            Dim strRatingsEnabled As String = objRatingsKey.GetValue("Enabled").ToString()
                            ' A stored "1" gives "Enabled" and any other number gives "Disabled".
                            ' A missing ratings key also counts as "Disabled".
                            If (CType(strRatingsEnabled, Double) = 1) Then
                                strContentAdvisor = "Enabled"
                            Else
                                strContentAdvisor = "Disabled"
                            End If
                        Else
                            strContentAdvisor = "Disabled"
                        End If


                        strbuildNO = objIEBuildKey.GetValue("Build").ToString
                        strpath = objIEAppPathKey.GetValue("Path").ToString
                        ProductID = objIERegistrationKey.GetValue("ProductId").ToString
                        strversion = objIEVersionKey.GetValue("Version").ToString

                        rsBuffer.AddNew()
                        rsBuffer("Domain Name") = DomainName
                        rsBuffer("Host Name") = Servername
                        rsBuffer("Build Number") = strbuildNO
                        rsBuffer("Content Advisor") = strContentAdvisor
                        rsBuffer("Location") = strpath
                        rsBuffer("Product ID") = ProductID
                        rsBuffer("Version") = strversion

                        Dim strsplit() As String
                        strsplit = strversion.Split(".", 2, StringSplitOptions.None)
                        If Not (strsplit Is Nothing) Then
                            If CDbl(strsplit(0)) >= 7 Then
                                cipherStrength = "256-bit"
                            Else
                                cipherStrength = "128-bit"
                            End If
                            rsBuffer("Cipher Strength") = cipherStrength
                        End If
                        Call Err.Clear()
                        Call rsBuffer.Update()
                    Else
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummaryFromRegistry")
                    End If
                    Call CloseRecordset(rsBuffer)

                End If
                Call CloseConnection(dbConn)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIESummaryFromRegistry")
        Finally

            ' The Finally block only drops references; it does not call CloseRecordset or
            ' CloseConnection.
            If (dbConn IsNot Nothing) Then
                dbConn = Nothing
            End If

            If (rsBuffer IsNot Nothing) Then
                rsBuffer = Nothing
            End If

            objIEBuildKey = Nothing
            objIERegistrationKey = Nothing
            objIEVersionKey = Nothing
            objIEAppPathKey = Nothing
            objRatingsKey = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Asks GetServerInfo for the host's OS type string and returns True only for the four type
    ''' strings listed. Any other string, including the empty starting value, and any exception give
    ''' False, which GetIESummary treats as the WMI route.
    ''' </summary>
    Public Function IsRegistryDependent(ByVal servername As String, ByVal PowerExport As String) As Boolean
        Dim osType As String
        Dim isRegdependent As Boolean = False
        Dim OsVersion As String
        osType = String.Empty

        Try
            Call GetServerInfo(servername, PowerExport, osType)
            If (osType = "OS_TYPE_WINDOWS_2008_SERVER" Or _
                osType = "OS_TYPE_WINDOWS_VISTA" Or _
                osType = "WINDOWS_7" Or _
                osType = "OS_TYPE_WINDOWS_2008_SERVER_R2") Then

                isRegdependent = True
            Else
                isRegdependent = False
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsRegistryDependent")
        End Try
        Return isRegdependent

    End Function

    ''' <summary>
    ''' Leaves an empty string when the access probe fails or an exception occurs. A readable
    ''' Enabled value of "1" gives "Enabled", and any other number or a missing value, which arrives
    ''' as an empty string, gives "Disabled". A non-numeric value makes CType throw, and the result
    ''' stays empty.
    ''' </summary>
    Private Sub GetContentAdvisor(ByVal servername As String, ByRef strContentAdvisor As String)
        strContentAdvisor = String.Empty
        Try
            If (IsRegistryAccessAllowed(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")) Then
                Dim strRatingsEnabled As String

                strRatingsEnabled = GetRegistryKeyValue(servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\Ratings\.Default", "Enabled")

                If (Not strRatingsEnabled = "") Then
                    If (CType(strRatingsEnabled, Double) = 1) Then
                        strContentAdvisor = "Enabled"
                    Else
                        strContentAdvisor = "Disabled"
                    End If
                Else
                    strContentAdvisor = "Disabled"
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetContentAdvisor")

        End Try

    End Sub
    ''' <summary>
    ''' Uses reflection to look up the non-public instance field "hkey" on RegistryKey, which holds
    ''' the key's native handle. Type.GetField returns Nothing when no such field exists, and
    ''' GetRegistryKeyValue then fails inside its own Try.
    ''' </summary>
    Public Function GetHkeyField() As System.Reflection.FieldInfo
        Dim hkeyFilds As System.Reflection.FieldInfo = Nothing
        Try
            Dim typeMicrosoftWin32RegistryKey As Type = GetType(Microsoft.Win32.RegistryKey)
            hkeyFilds = typeMicrosoftWin32RegistryKey.GetField("hkey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHkeyField")
        End Try
        Return hkeyFilds
    End Function

    ''' <summary>
    ''' Opens the remote HKLM hive, takes its native handle through the reflected hkey field, opens
    ''' the subkey with RegOpenKeyEx, and wraps the new handle in a RegistryKey built by reflection
    ''' so that GetValue can read it. retVal is stored but never examined; success is judged only by
    ''' whether GetValue and ToString complete. Any failure, including a missing value whose Nothing
    ''' makes ToString throw, is logged, and an empty string is returned.
    ''' </summary>
    Public Function GetRegistryKeyValue(ByVal servername As String, ByVal keypath As String, ByVal keyname As String) As String
        Dim strkeyvalue As String = String.Empty
        Dim getRemoteHive As RegistryKey = Nothing
        Dim baseRegistryKey As RegistryKey = Nothing
        Dim hKey As System.Runtime.InteropServices.SafeHandle = Nothing

        Try
            Dim phkResult As IntPtr = IntPtr.Zero

            Dim retVal As Long
            Dim hkeyField As Reflection.FieldInfo = GetHkeyField()

            getRemoteHive = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, servername)
            ' DangerousGetHandle returns the raw handle without holding a reference to it, so
            ' getRemoteHive has to stay open until RegOpenKeyEx returns. That holds because it is
            ' closed only in the Finally block.
            Dim hkeyValue As System.Runtime.InteropServices.SafeHandle = CType(hkeyField.GetValue(getRemoteHive), System.Runtime.InteropServices.SafeHandle)
            Dim v_hkey As IntPtr = CType(hkeyValue.DangerousGetHandle(), IntPtr)

            retVal = RegOpenKeyEx(v_hkey, keypath, 0, 257, phkResult)
            hKey = CreateRegistrySafeHandle(phkResult)
            ' hKey and True are passed to a non-public RegistryKey constructor found by
            ' reflection, so the opened subkey can be read through the normal RegistryKey API.
            baseRegistryKey = CType(Activator.CreateInstance(GetType(RegistryKey), System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance, Nothing, {hKey, True}, Nothing), RegistryKey)

            strkeyvalue = baseRegistryKey.GetValue(keyname).ToString
        Catch ex As Exception

            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryKeyValue")

        Finally
            ' Cleanup runs in reverse order of acquisition: the wrapper key, then its handle, then
            ' the remote hive. SafeHandle.Dispose tolerates a handle that was already released by
            ' the key's Close.
            If (baseRegistryKey IsNot Nothing) Then baseRegistryKey.Close()
            If (hKey IsNot Nothing) Then hKey.Dispose()
            If (getRemoteHive IsNot Nothing) Then getRemoteHive.Close()
        End Try
        Return strkeyvalue
    End Function

    ''' <summary>
    ''' Builds the runtime's internal registry handle type around a raw handle, so that
    ''' GetRegistryKeyValue can pass it to the RegistryKey constructor. On any failure the error is
    ''' logged and Nothing is returned.
    ''' </summary>
    Public Function CreateRegistrySafeHandle(ByVal handle As IntPtr) As System.Runtime.InteropServices.SafeHandle
        Dim safeRegistryHandle As System.Runtime.InteropServices.SafeHandle = Nothing

        Try
            'Get the assembly that contains the internal class
            Dim a As System.Reflection.Assembly = GetType(System.Runtime.InteropServices.SafeHandle).Assembly

            'Get the type of the internal class
            Dim t As Type = _
            a.GetType("Microsoft.Win32.SafeHandles.SafeRegistryHandle")

            'Create an instance of an object of the internal class.
            Dim parameters As Object() = New Object() {handle, True}
            ' The parameters handle and True are passed to a non-public constructor of the type.
            ' If the type lookup returned Nothing, CreateInstance throws, the Catch logs it, and
            ' the function returns Nothing.
            safeRegistryHandle = CType(Activator.CreateInstance(t, Reflection.BindingFlags.Instance Or _
                                System.Reflection.BindingFlags.NonPublic, Nothing, parameters, Nothing), System.Runtime.InteropServices.SafeHandle)
        Catch e As Exception

            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CreateRegistrySafeHandle")
        End Try
        Return safeRegistryHandle
    End Function

End Class
