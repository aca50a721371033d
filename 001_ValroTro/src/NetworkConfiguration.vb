' Gathers network details from a list of computers through WMI and appends them to report tables:
' IP settings, login profiles, adapters or protocols, chosen by tab name. After the properties are
' set, CollectData stores the report parameters and opens a processing dialog; PrepareReport runs
' the matching collector and records the report as done or canceled. Each collector picks a host
' list table from the scan option, walks its rows, connects to each host through the connection
' manager, queries one WMI class and writes rows. A cancel flag raised by the dialog's event is
' checked before every host, and the stored credentials may be replaced by the manager's.
Option Strict Off
Option Explicit On

''' <summary>
''' The ProgId attribute registers the class for COM clients under that name. One instance carries a
''' report from CollectData through PrepareReport, so the fields written by the properties and by
''' CollectData must be in place before PrepareReport runs.
''' </summary>
<System.Runtime.InteropServices.ProgId("NetworkConfiguration_NET.NetworkConfiguration")> Public Class NetworkConfiguration
    Private Const MODULE_NAME As String = "NetworkConfiguration"

    ''' <summary>
    ''' Read by CurrentPath; the AppPath setter also copies it into the shared mVariables module.
    ''' </summary>
    Private mstrAppPath As String 'Application Path of the application  
    ''' <summary>
    ''' Starts as the value given through ConnectAsUser, but each collector overwrites it with the
    ''' user name held by the connection manager whenever that manager hands back a connection
    ''' object, so later hosts, and later reports on the same instance, use the replaced value.
    ''' </summary>
    Private mstrUserName As String 'Generic ID
    ''' <summary>
    ''' Handled exactly like mstrUserName: set through ConnectAsPassword, then replaced from the
    ''' connection manager's connection object during collection and passed to every WMI call that
    ''' follows.
    ''' </summary>
    Private mstrPassword As String 'Password
    ''' <summary>
    ''' Filters every host-list query and is passed along when the report status is saved; the
    ''' collectors never change it, unlike the per-row domain read from each host record.
    ''' </summary>
    Private mstrDomainName As String 'Used to store the domain
    Private mstrResourceName As String 'Used to store the resource name
    ''' <summary>
    ''' Chooses the collector in PrepareReport, so it must equal one of the four tab strings
    ''' exactly; it also labels the progress text and is the tab argument of every SetErrorInfo
    ''' call.
    ''' </summary>
    Private mstrTabName As String 'Used to store the tab name
    ''' <summary>
    ''' Used here only when the report status is saved in PrepareReport; the hosts scanned come from
    ''' the host list rows, not from this field.
    ''' </summary>
    Private mstrHostName As String 'Used to store the host name
    Private mstrErrorLogFile As String 'Used to store the error log file name
    Private mstrReportID As String 'Holds the Report ID value
    Private mstrReportDBName As String
    ''' <summary>
    ''' Compared against ScanOptionEnum values to choose which host list table the collectors read.
    ''' </summary>
    Private miScanOption As Short
    ''' <summary>
    ''' Handed to ConnectToComputer for every host the collectors visit.
    ''' </summary>
    Private mClientWndHandle As Integer
    ''' <summary>
    ''' Reset by CollectData, set by the dialog's cancel event, tested at the top of each collector
    ''' loop and read by PrepareReport to decide the status.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    ''' <summary>
    ''' Becomes True in PrepareReport only when collection ended without a cancel; its value picks
    ''' the status letter.
    ''' </summary>
    Private mblnReportCollectionComplete As Boolean
    ''' <summary>
    ''' WithEvents lets the Handles clause below receive the cancel event; CollectData assigns a new
    ''' dialog each time, which moves the handler onto that instance.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDialog
    ''' <summary>
    ''' Used only by the scan-profile option, where it adds a profile filter to the host query.
    ''' </summary>
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Held as a late-bound Object, which Option Strict Off allows; it is passed to
    ''' ConnectToComputer for each host and asked for GetConnectionObject when that call sets
    ''' blnStatus True, so it must be assigned through ConnectionMGRObject before collecting.
    ''' </summary>
    Private mobjConnectionMGR As Object
    ''' <summary>
    ''' Read only under SCAN_OPTION_ALL: zero makes the collectors call GetComputersInDomain and
    ''' read tblServers, any other value makes them read tblADServers.
    ''' </summary>
    Private miEnumerationMode As Integer
    Public Property EnumMode() As Integer
        Get
            EnumMode = miEnumerationMode
        End Get
        Set(ByVal Value As Integer)
            miEnumerationMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only; the stored reference is the one the collectors use, with no type check because
    ''' the field is Object.
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            mobjConnectionMGR = Value
        End Set
    End Property
    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
            ' Mirrors the path into the shared mVariables module so code that reads gstrAppPath
            ' sees the same value as this instance.
            mVariables.gstrAppPath = Value
        End Set
    End Property

    'Set the error log file
    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set
    End Property

    'Host name
    Public WriteOnly Property HostName() As String
        Set(ByVal Value As String)
            mstrHostName = Value
        End Set
    End Property

    'The password
    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property
    'Domain
    Public WriteOnly Property DomainName() As String
        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set
    End Property

    'Generic ID
    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds a backslash only when the path lacks a trailing one: AppPath "Data" with "r.mdb" gives
    ''' "Data\r.mdb", and "Data\" gives the same. An empty AppPath yields "\r.mdb", since the last
    ''' character of an empty string is not a backslash.
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function

    ''' <summary>
    ''' Stores the report parameters in fields for PrepareReport, clears both status flags, and
    ''' builds a processing dialog bound to a new progress form and to this object, with its cancel
    ''' button visible but disabled.
    ''' </summary>
    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, _
            ByVal strDatabaseName As String, ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, _
            ByVal lngWndHandle As Integer, _
            Optional ByVal strScanProfileName As String = "")


        ' Any error while storing values or building the dialog is logged and the method returns,
        ' so the dialog may not have been shown.
        On Error GoTo CollectData_Error

        mstrReportID = strReportID
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' Clearing both flags keeps a cancel from an earlier report on the same instance from
        ' ending the new collection at once.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False
        ' A fresh dialog per call; assigning it to the WithEvents field attaches the cancel
        ' handler to it.
        objProcessingDlg = New ProcessingDialog
        'Show the modal processing dialog
        Dim objFrmProcessingDlg As New ValroTro.frmProgressDialog
        objProcessingDlg.ProgressDialog = objFrmProcessingDlg
        ' Gives the dialog a reference back to this object, alongside the progress form it
        ' displays.
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(True)
        ' The button stays disabled through preparation; each collector enables it only after it
        ' has set the progress range.
        objProcessingDlg.CancelButtonEnabled = False
        objProcessingDlg.ShowDialog()
        ' Leaves before the error label so the normal path writes no log entry.
        Exit Sub
CollectData_Error:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Runs the collector for mstrTabName and records the outcome. It depends on CollectData having
    ''' stored the fields and created objProcessingDlg; without that dialog the first call fails and
    ''' control goes to the error label.
    ''' </summary>
    Public Sub PrepareReport()

        On Error GoTo PrepareReport_Error
        ' Keeps cancel off while the source table is chosen and the rows counted; the collector
        ' turns it back on.
        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The comparison is exact text, case included, under the default Option Compare Binary. A
        ' tab name matching no case runs no collector, yet the dialog still closes and the report
        ' is still saved as done.
        Select Case mstrTabName
            Case "IP Configuration"
                Call GetIPConfiguration(miScanOption, mstrReportDBName)
            Case "Login Profiles"
                Call GetLoginProfiles(miScanOption, mstrReportDBName)
            Case "Network Adapters"
                Call GetNetworkAdapters(miScanOption, mstrReportDBName)
            Case "Network Protocols"
                Call GetNetworkProtocols(miScanOption, mstrReportDBName)
        End Select
        ' Closes the dialog once the collector returns, whether it ran to the end of the host list
        ' or stopped on cancel.
        objProcessingDlg.CloseDialog()
        ' Trace: no cancel leaves the canceled flag False, so complete becomes True and the status
        ' stays "D"; a cancel leaves complete False and the status becomes "C".
        If mblnReportCollectionCanceled = False Then
            mblnReportCollectionComplete = True
        End If
        Dim strReportStatus As String = "D"
        If Not mblnReportCollectionComplete Then
            strReportStatus = "C"
        End If
        ' The status is keyed by the domain and host from the properties, the report ID and the
        ' tab name, and is passed along with the report database name.
        Call SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strReportStatus)
PrepareReport_Exit:
        ' Reached both after a normal finish and after the error handler resumes here, so the
        ' cursor is set to the wait cursor either way.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Exit Sub
PrepareReport_Error:
        ' On an error the status update, and any CloseDialog not yet reached, are skipped; only a
        ' log entry is written before resuming at the exit label.
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Resume PrepareReport_Exit
    End Sub
    ''' <summary>
    ''' Raised by the processing dialog; the flag is only seen when a collector loop next checks it,
    ''' so the host being scanned is finished first.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub
    ''' <summary>
    ''' Writes one tblIPConfiguration row per address slot of each IP-enabled adapter on each listed
    ''' host. Adapter-wide values come straight from the WMI object, while the address, mask,
    ''' gateway and DNS lists come from helper calls keyed by the adapter's Index and are laid side
    ''' by side by position.
    ''' </summary>
    Private Sub GetIPConfiguration(ByVal iScanOption As Short, _
            ByVal strDatabaseName As String)
        ' With Resume Next every failing statement is skipped and execution continues, so the
        ' method clears Err before each risky read and checks Err.Number afterward to log which
        ' value failed.
        On Error Resume Next
        ' Recordsets, connections and WMI objects are late-bound Object variables, which works
        ' only because Option Strict is off.
        Dim lrsIPConfiguration As Object 'ADODB.Recordset
        Dim lrsFound As Object 'ADODB.Recordset 'Holds the records that we want
        Dim lItems As Short
        Dim lmaxItems As Short
        Dim lcnDestination As Object
        Dim lcnDestinationWMI As Object
        Dim strAdapterName As String
        Dim strDNSDomain As String
        Dim Objects As Object
        Dim objItem As Object
        Dim objItemSet As Object
        Dim strDHCPServer As String
        Dim strDHCPEnabled As String
        Dim dtmDHCPLeaseObtained As Date
        Dim dtmDHCPLeaseExpires As Date
        Dim arrIPAddress() As String
        Dim arrSubnetMask() As String
        Dim arrGateway() As String
        Dim arrDNSServer() As String
        Dim lngItemCount As Integer
        Dim lngItemIndex As Integer
        Dim strIPAddressFound As String
        Dim strSubnetMaskFound As String
        Dim strGatewayFound As String
        Dim strDNSServerFound As String
        Dim strSQL As String
        Dim strSourceDatabase As String
        Dim strSourceTable As String
        Dim strHostName As String
        Dim strDomainName As String
        Dim varRetVal As Object
        ' Starts as not connected and is handed to ConnectToComputer along with each host.
        Dim Enum_Renamed As ConMGRConnectionStatusEnum
        Dim blnCreateNewConnection As Boolean
        Dim blnIsSuccess As Boolean
        Dim blnStatus As Boolean
        Dim mobjConnectionObject As Object
        Objects = Nothing
        objItemSet = Nothing
        strSourceDatabase = String.Empty
        strSourceTable = "" = String.Empty
        arrIPAddress = Nothing
        arrSubnetMask = Nothing
        arrGateway = Nothing
        arrDNSServer = Nothing
        strIPAddressFound = ""
        strSubnetMaskFound = ""
        strGatewayFound = ""
        mobjConnectionObject = Nothing
        Enum_Renamed = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
        ' Every host list is filtered to the domain set through DomainName; for domain CORP the
        ' clause is [Domain Name] = followed by whatever Quotes returns for CORP.
        Dim strWhereClause As String = "[Domain Name] = " & Quotes(mstrDomainName)
        ' The source table depends on the scan option: all computers from tblServers or
        ' tblADServers by EnumMode, the selected hosts from tblDomainSummaryHostsList, or a
        ' profile's list from tblProfileComputerList.
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            If Me.EnumMode = 0 Then
                ' Called before tblServers is read, with the same domain and database the query
                ' then uses.
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblServers"
            Else
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblADServers"
            End If
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblDomainSummaryHostsList"
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblProfileComputerList"
            ' With profile Nightly the filter becomes the domain test AND [Profile Name] = the
            ' quoted Nightly, so only that profile's computers in that domain are visited.
            strWhereClause = strWhereClause & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If
        ' Example: the selected-hosts option gives SELECT * from tblDomainSummaryHostsList WHERE
        ' [Domain Name] = the quoted domain.
        strSQL = "SELECT * from " & strSourceTable & " WHERE " & strWhereClause
        blnCreateNewConnection = True
        ' Counted with the same table and filter the loop reads, so the progress range matches the
        ' number of hosts visited unless the table changes in between.
        lngItemCount = GetRecordCount(strSourceTable, strDatabaseName, strWhereClause)
        objProcessingDlg.SetMaxProgressBarValue(lngItemCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        ' lngItemIndex starts at zero, so the bar starts empty before the first host.
        objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
        ' Cancel becomes usable only now that the range is set; PrepareReport had disabled it.
        objProcessingDlg.EnableCancelButton(True)
        'Open the recordset
        If OpenConnection(lcnDestination, strDatabaseName) Then
            ' The condition 1=2 is never true, so this recordset opens with the table's columns
            ' and no rows and serves only for AddNew; the optimistic lock allows the inserts.
            If OpenRecordSet(lrsIPConfiguration, "select * from tblIPConfiguration where 1=2", lcnDestination, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then 'Open the IP Configuration table with write access
                ' A second connection reads the host list read-only while the first is used for
                ' inserts.
                If OpenConnection(lcnDestinationWMI, strSourceDatabase) Then
                    'Open a RecordSet with the list of servers
                    If OpenRecordSet(lrsFound, strSQL, lcnDestinationWMI, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        ' Checked before each host, so a cancel stops the scan between hosts,
                        ' never in the middle of one; an empty host list skips the loop entirely.
                        Do While Not mblnReportCollectionCanceled And Not lrsFound.EOF
                            'Allow processing of outstanding events
                            If GetInputState() Then System.Windows.Forms.Application.DoEvents()
                            'Store the computer name and the domain name
                            strHostName = CStr(lrsFound("Host Name").Value)
                            strDomainName = CStr(lrsFound("Domain Name").Value)
                            'Connect to the WMI service on the remote computer

                            blnIsSuccess = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, blnCreateNewConnection, mClientWndHandle, Enum_Renamed, blnStatus, varRetVal)
                            ' When ConnectToComputer sets blnStatus True, the result is replaced
                            ' by whether the manager yields a connection object for the row's
                            ' domain, and that object's user name and password overwrite the
                            ' stored credentials for all later WMI calls.
                            If blnStatus = True Then
                                blnIsSuccess = mobjConnectionMGR.GetConnectionObject(strDomainName, mobjConnectionObject)
                                If blnIsSuccess Then
                                    mstrUserName = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    mobjConnectionObject = Nothing
                                End If
                            End If
                            ' Either ConnectToComputer's own result or, after blnStatus was True,
                            ' the GetConnectionObject result decides whether this host is queried.
                            If blnIsSuccess Then
                                If Not IsNothing(varRetVal) Then
                                    ' Cleared so error details from the connection step are not
                                    ' reported again if WMIOpenObjectEx fails.
                                    varRetVal = Nothing
                                End If

                                ' On success, Objects is used as the WMI service for ExecQuery on
                                ' this host.
                                If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, varRetVal) Then

                                    'Query each NetworkAdapterConfiguration instance
                                    objItemSet = Nothing
                                    ' Only adapters with IP enabled are returned, so adapters
                                    ' without IP produce no row.
                                    objItemSet = Objects.ExecQuery("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True")
                                    'Verify the results
                                    If Not objItemSet Is Nothing Then
                                        ' An empty result records one error entry for the host,
                                        ' with -1 and a message, instead of writing rows.
                                        If objItemSet.Count > 0 Then

                                            For Each objItem In objItemSet
                                                ' Each adapter starts from a clear Err so a failure
                                                ' on the previous adapter is not logged again.
                                                Err.Clear()
                                                'Get the Adapter Name that is actually the Caption value
                                                strAdapterName = vbNullString
                                                Err.Clear()
                                                ' The Caption property is stored as the adapter
                                                ' name; a null leaves vbNullString.
                                                If Not IsDBNull(objItem.Caption) Then
                                                    strAdapterName = objItem.Caption
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIPConfiguration-Adapter Name")
                                                End If
                                                'Get the DHCP Server value
                                                strDHCPServer = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.DHCPServer) Then
                                                    strDHCPServer = objItem.DHCPServer
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIPConfiguration-DHCP Server")
                                                End If
                                                'Get the DNS Domain value
                                                strDNSDomain = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.DNSDomain) Then
                                                    strDNSDomain = CStr(objItem.DNSDomain)
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIPConfiguration-DNS Domain")
                                                End If
                                                'Get the DHCP Enabled value
                                                strDHCPEnabled = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.DHCPEnabled) Then
                                                    ' Yes or No text is stored; a null property leaves
                                                    ' the field empty rather than No.
                                                    If objItem.DHCPEnabled Then
                                                        strDHCPEnabled = "Yes"
                                                    Else
                                                        strDHCPEnabled = "No"
                                                    End If
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIPConfiguration-DHCP Enabled")
                                                End If
                                                'Get the date when the lease was obtained
                                                dtmDHCPLeaseObtained = #1/1/1601#
                                                Err.Clear()
                                                If Not IsDBNull(objItem.DHCPLeaseObtained) Then
                                                    ' WMIDateToString converts the WMI date value and
                                                    ' the result is assigned to the Date variable; a
                                                    ' conversion failure is logged and the placeholder
                                                    ' stays.
                                                    dtmDHCPLeaseObtained = WMIDateToString(objItem.DHCPLeaseObtained)
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIPConfiguration-DHCP Lease Obtained")
                                                End If
                                                'Get the DHCP Lease Expires
                                                dtmDHCPLeaseExpires = #1/1/1601#
                                                Err.Clear()
                                                If Not IsDBNull(objItem.DHCPLeaseExpires) Then
                                                    dtmDHCPLeaseExpires = WMIDateToString(objItem.DHCPLeaseExpires)
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIPConfiguration-DHCP Lease Expires")
                                                End If
                                                'Get the IP Address
                                                Err.Clear()
                                                ' Each list is cleared before its helper call so a
                                                ' failed call leaves nothing from the previous
                                                ' adapter.
                                                If Not IsNothing(arrIPAddress) Then
                                                    arrIPAddress = Nothing
                                                End If
                                                If Not IsNothing(varRetVal) Then
                                                    varRetVal = Nothing
                                                End If
                                                ' Both the WMI list and the adapter Index must be
                                                ' non-null; the Index tells GetIPAddressOfComputer
                                                ' which adapter to read on the host. lItems goes to
                                                ' the helper and is reused as the row counter below.
                                                If Not IsDBNull(objItem.IPAddress) And Not IsDBNull(objItem.Index) Then
                                                    If Not GetIPAddressOfComputer(strHostName, mstrUserName, mstrPassword, objItem.Index, arrIPAddress, lItems, varRetVal) Then
                                                        If Not IsNothing(varRetVal) Then
                                                            ' varRetVal's first two elements go in the same
                                                            ' argument slots where the empty-result branch
                                                            ' passes -1 and a message; clearing it afterwards
                                                            ' keeps the next check from repeating it.
                                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "IP Address", varRetVal(0), varRetVal(1), MODULE_NAME, "GetIPConfiguration")
                                                            varRetVal = Nothing

                                                        End If
                                                    End If
                                                End If
                                                'Get the Subnet Mask
                                                Err.Clear()
                                                If Not IsNothing(arrSubnetMask) Then
                                                    arrSubnetMask = Nothing
                                                End If
                                                If Not IsDBNull(objItem.IPSubnet) And Not IsDBNull(objItem.Index) Then
                                                    If Not GetIPSubnetMasks(strHostName, mstrUserName, mstrPassword, objItem.Index, arrSubnetMask, lItems, varRetVal) Then
                                                        If Not IsNothing(varRetVal) Then
                                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Subnet Mask", varRetVal(0), varRetVal(1), MODULE_NAME, "GetIPConfiguration")
                                                            varRetVal = Nothing

                                                        End If
                                                    End If
                                                End If
                                                'Get the Gateway Addresses
                                                Err.Clear()
                                                If Not IsNothing(arrGateway) Then
                                                    arrGateway = Nothing
                                                End If
                                                If Not IsDBNull(objItem.DefaultIPGateway) And Not IsDBNull(objItem.Index) Then
                                                    If Not GetIPDefaultGateways(strHostName, mstrUserName, mstrPassword, objItem.Index, arrGateway, lItems, varRetVal) Then
                                                        If Not IsNothing(varRetVal) Then
                                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Default Gateway", varRetVal(0), varRetVal(1), MODULE_NAME, "GetIPConfiguration")
                                                            varRetVal = Nothing

                                                        End If
                                                    End If
                                                End If
                                                'Get the DNS Servers
                                                Err.Clear()
                                                If Not IsNothing(arrDNSServer) Then
                                                    arrDNSServer = Nothing
                                                End If
                                                If Not IsDBNull(objItem.DNSServerSearchOrder) And Not IsDBNull(objItem.Index) Then
                                                    If Not GetIPDNSServers(strHostName, mstrUserName, mstrPassword, objItem.Index, arrDNSServer, lItems, varRetVal) Then
                                                        If Not IsNothing(varRetVal) Then
                                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "DNS Servers", varRetVal(0), varRetVal(1), MODULE_NAME, "GetIPConfiguration")
                                                            varRetVal = Nothing

                                                        End If
                                                    End If
                                                End If
                                                ' lmaxItems becomes the largest upper bound among
                                                ' the four lists, so one row is written for each
                                                ' position any list has.
                                                If UBound(arrDNSServer) > UBound(arrIPAddress) Then
                                                    lmaxItems = UBound(arrDNSServer)
                                                Else
                                                    lmaxItems = UBound(arrIPAddress)
                                                End If
                                                If lmaxItems < UBound(arrGateway) Then lmaxItems = UBound(arrGateway)
                                                If lmaxItems < UBound(arrSubnetMask) Then lmaxItems = UBound(arrSubnetMask)
                                                ' Example: two addresses and two masks (upper bound
                                                ' 1), one gateway (0) and three DNS servers (2) give
                                                ' lmaxItems 2 and three rows: row 0 has all four
                                                ' values, row 1 has address, mask and DNS with no
                                                ' gateway, row 2 has only a DNS server.
                                                For lItems = 0 To lmaxItems
                                                    Err.Clear()
                                                    If lItems > UBound(arrIPAddress) Then
                                                        ' A list shorter than the current position
                                                        ' contributes Nothing for that row.
                                                        strIPAddressFound = Nothing
                                                    Else
                                                        strIPAddressFound = arrIPAddress(lItems)
                                                    End If
                                                    If lItems > UBound(arrSubnetMask) Then
                                                        strSubnetMaskFound = Nothing
                                                    Else
                                                        strSubnetMaskFound = arrSubnetMask(lItems)
                                                    End If
                                                    If lItems > UBound(arrGateway) Then
                                                        strGatewayFound = Nothing
                                                    Else
                                                        strGatewayFound = arrGateway(lItems)
                                                    End If
                                                    If lItems > UBound(arrDNSServer) Then
                                                        strDNSServerFound = Nothing
                                                    Else
                                                        strDNSServerFound = arrDNSServer(lItems)
                                                    End If
                                                    'Add the record
                                                    'Fill the fields
                                                    lrsIPConfiguration.AddNew()
                                                    lrsIPConfiguration("Domain Name").Value = strDomainName
                                                    lrsIPConfiguration("Host Name").Value = strHostName
                                                    lrsIPConfiguration("Network Adapter Name").Value = strAdapterName
                                                    lrsIPConfiguration("DHCP Server").Value = strDHCPServer
                                                    lrsIPConfiguration("DNS Domain").Value = strDNSDomain
                                                    ' The lease columns are filled only when a date was
                                                    ' read; otherwise they are left unassigned on the
                                                    ' new row.
                                                    If dtmDHCPLeaseObtained <> #1/1/1601# Then lrsIPConfiguration("DHCP Lease Obtained").Value = dtmDHCPLeaseObtained
                                                    If dtmDHCPLeaseExpires <> #1/1/1601# Then lrsIPConfiguration("DHCP Lease Expires").Value = dtmDHCPLeaseExpires
                                                    lrsIPConfiguration("DHCP Enabled").Value = strDHCPEnabled
                                                    lrsIPConfiguration("IP Address").Value = strIPAddressFound
                                                    lrsIPConfiguration("Subnet Mask").Value = strSubnetMaskFound
                                                    lrsIPConfiguration("Default Gateway").Value = strGatewayFound
                                                    lrsIPConfiguration("DNS Servers").Value = strDNSServerFound
                                                    'Update the record
                                                    Err.Clear()
                                                    ' When Update fails the error is logged and
                                                    ' CancelUpdate drops the pending row so the next
                                                    ' AddNew starts cleanly.
                                                    lrsIPConfiguration.Update()
                                                    If Err.Number Then
                                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetIPConfiguration")
                                                        lrsIPConfiguration.CancelUpdate()
                                                    End If
                                                Next
                                            Next objItem
                                        Else
                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "IP Configuration", -1, "No Network Adapter Configuration information available or WMI returned an error.", MODULE_NAME, "GetIPConfiguration")
                                        End If
                                    End If
                                Else
                                    ' Reached when WMIOpenObjectEx fails; an error entry is
                                    ' written only if it filled varRetVal.
                                    If Not IsNothing(varRetVal) Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetIPConfiguration")
                                        varRetVal = Nothing

                                    End If
                                End If
                            Else
                                ' Reached when the connection step did not succeed; as above, a
                                ' failure with no details in varRetVal leaves no error entry.
                                If Not IsNothing(varRetVal) Then
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetIPConfiguration")
                                    varRetVal = Nothing
                                End If
                            End If
                            'Increment the record no and update the progress meter
                            lngItemIndex = lngItemIndex + 1
                            objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
                            lrsFound.MoveNext()
                        Loop


                        ' Resources close in the reverse order of opening: host list, its
                        ' connection, the insert recordset, then its connection.
                        CloseRecordset(lrsFound, True)
                    End If
                    CloseConnection(lcnDestinationWMI)
                End If
                CloseRecordset(lrsIPConfiguration, True)
            End If
            CloseConnection(lcnDestination)
        End If

        ' Runs whatever path was taken, releasing the WMI objects and closing any recordset or
        ' connection still referenced; an error from closing one already closed is absorbed by
        ' Resume Next.
        Objects = Nothing
        objItem = Nothing
        objItemSet = Nothing
        If Not lrsIPConfiguration Is Nothing Then
            CloseRecordset(lrsIPConfiguration, True)
        End If
        If Not lrsFound Is Nothing Then
            CloseRecordset(lrsFound, True)
        End If
        If Not lcnDestination Is Nothing Then
            CloseConnection(lcnDestination)
        End If
        If Not lcnDestinationWMI Is Nothing Then
            CloseConnection(lcnDestinationWMI)
        End If
        If Not IsNothing(arrDNSServer) Then
            arrDNSServer = Nothing
        End If
        If Not IsNothing(arrSubnetMask) Then
            arrSubnetMask = Nothing
        End If
        If Not IsNothing(arrIPAddress) Then
            arrIPAddress = Nothing
        End If
        If Not IsNothing(arrGateway) Then
            arrGateway = Nothing
        End If
        If Not IsNothing(varRetVal) Then
            varRetVal = Nothing
        End If
        mobjConnectionObject = Nothing
    End Sub
    ''' <summary>
    ''' Writes one tblLoginProfiles row per named login profile on each listed host, following the
    ''' same host selection, connection, progress and cleanup steps as GetIPConfiguration.
    ''' </summary>
    Private Sub GetLoginProfiles(ByVal iScanOption As Short, _
            ByVal strDatabaseName As String)
        On Error Resume Next
        Dim lrsLoginProfiles As Object 'ADODB.Recordset
        Dim lrsFound As Object 'ADODB.Recordset 'Holds the records that we want
        Dim lcnDestination As Object
        Dim lcnDestinationWMI As Object
        Dim strAccountName As String
        Dim Objects As Object
        Dim objItem As Object
        Dim objItemSet As Object
        Dim dtmLastLogon As Date
        Dim lngItemCount As Integer
        Dim lngItemIndex As Integer
        Dim strSQL As String
        Dim strSourceDatabase As String
        Dim strSourceTable As String
        Dim strHostName As String
        Dim strDomainName As String
        Dim varRetVal As Object
        Dim Enum_Renamed As ConMGRConnectionStatusEnum
        Dim blnCreateNewConnection As Boolean
        Dim blnIsSuccess As Boolean
        Dim blnStatus As Boolean
        Dim mobjConnectionObject As Object
        Objects = Nothing
        strSourceTable = ""
        mobjConnectionObject = Nothing
        Enum_Renamed = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
        Dim strWhereClause As String = "[Domain Name] = " & Quotes(mstrDomainName)
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            If Me.EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblServers"
            Else
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblADServers"
            End If
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblDomainSummaryHostsList"
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblProfileComputerList"
            strWhereClause = strWhereClause & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If
        strSQL = "SELECT * from " & strSourceTable & " WHERE " & strWhereClause
        blnCreateNewConnection = True
        lngItemCount = GetRecordCount(strSourceTable, strDatabaseName, strWhereClause)
        objProcessingDlg.SetMaxProgressBarValue(lngItemCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
        objProcessingDlg.EnableCancelButton(True)
        'Open the recordset
        If OpenConnection(lcnDestination, strDatabaseName) Then
            If OpenRecordSet(lrsLoginProfiles, "select * from tblLoginProfiles where 1=2", lcnDestination, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then 'Open the Login Profiles table with write access
                ' The host list is read from strDatabaseName, which equals strSourceDatabase in
                ' every branch above.
                If OpenConnection(lcnDestinationWMI, strDatabaseName) Then
                    'Open a RecordSet with the list of servers
                    If OpenRecordSet(lrsFound, strSQL, lcnDestinationWMI, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        Do While Not mblnReportCollectionCanceled And Not lrsFound.EOF
                            'Allow processing of outstanding events
                            If GetInputState() Then System.Windows.Forms.Application.DoEvents()
                            'Store the computer name
                            strHostName = CStr(lrsFound("Host Name").Value)
                            strDomainName = CStr(lrsFound("Domain Name").Value)
                            ' Same connection call as the IP collector; when blnStatus is True the
                            ' stored credentials are again replaced from the manager.
                            blnIsSuccess = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, blnCreateNewConnection, mClientWndHandle, Enum_Renamed, blnStatus, varRetVal)
                            If blnStatus = True Then
                                blnIsSuccess = mobjConnectionMGR.GetConnectionObject(strDomainName, mobjConnectionObject)
                                If blnIsSuccess Then
                                    mstrUserName = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    mobjConnectionObject = Nothing
                                End If
                            End If
                            If blnIsSuccess Then
                                If Not IsNothing(varRetVal) Then
                                    varRetVal = Nothing
                                End If
                                If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, varRetVal) Then
                                    'Query each NetworkLoginProfile instance
                                    objItemSet = Nothing
                                    ' No filter: every login profile WMI reports is examined.
                                    objItemSet = Objects.ExecQuery("SELECT * FROM Win32_NetworkLoginProfile")
                                    'Verify the results
                                    If Not objItemSet Is Nothing Then
                                        If objItemSet.Count > 0 Then

                                            For Each objItem In objItemSet
                                                Err.Clear()
                                                strAccountName = vbNullString
                                                'Get the Account Name
                                                If Not IsDBNull(objItem.Name) Then
                                                    strAccountName = objItem.Name
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetLoginProfiles-Account Name")
                                                End If
                                                'Get the Last Login Time
                                                If Not ISEmpty(strAccountName) Then
                                                    dtmLastLogon = #1/1/1601#
                                                    Err.Clear()
                                                    If Not IsDBNull(objItem.LastLogon) Then
                                                        ' A failed date conversion is logged and leaves the
                                                        ' placeholder, so the last-logon column stays unset.
                                                        dtmLastLogon = WMIDateToString(objItem.LastLogon)
                                                    End If
                                                    If Err.Number Then
                                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetLoginProfiles - Last Logon to Computer")
                                                    End If
                                                    'Add the record
                                                    Err.Clear()
                                                    lrsLoginProfiles.AddNew()
                                                    lrsLoginProfiles("Domain Name").Value = strDomainName
                                                    lrsLoginProfiles("Host Name").Value = strHostName
                                                    lrsLoginProfiles("Account Name").Value = strAccountName
                                                    ' The logon column is filled only when a date was
                                                    ' read for this profile.
                                                    If dtmLastLogon <> #1/1/1601# Then lrsLoginProfiles("Last Logon to Computer").Value = dtmLastLogon
                                                    'Update the record
                                                    Err.Clear()
                                                    lrsLoginProfiles.Update()
                                                    If Err.Number Then
                                                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetLoginProfiles")
                                                        ' The failed row is discarded so the next AddNew
                                                        ' starts from a clean state.
                                                        lrsLoginProfiles.CancelUpdate()
                                                    End If
                                                End If
                                            Next objItem
                                        Else
                                            ' No profiles on the host gives a single error entry
                                            ' with -1 instead of rows.
                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Login Profiles", -1, "No Network Login Profile information available or WMI returned an error.", MODULE_NAME, "GetLoginProfiles")
                                        End If
                                    End If
                                Else
                                    If Not IsNothing(varRetVal) Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetLoginProfiles")
                                        varRetVal = Nothing
                                    End If
                                End If
                            Else
                                If Not IsNothing(varRetVal) Then
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetLoginProfiles")
                                    varRetVal = Nothing
                                End If
                            End If
                            'Increment the record no and update the progress meter
                            lngItemIndex = lngItemIndex + 1
                            objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
                            lrsFound.MoveNext()
                        Loop
                        CloseRecordset(lrsFound, True)
                    End If
                    CloseConnection(lcnDestinationWMI)
                End If
                CloseRecordset(lrsLoginProfiles, True)
            End If
            CloseConnection(lcnDestination)
        End If

        Objects = Nothing
        objItem = Nothing
        objItemSet = Nothing
        If Not lrsLoginProfiles Is Nothing Then
            CloseRecordset(lrsLoginProfiles, True)
        End If
        If Not lrsFound Is Nothing Then
            CloseRecordset(lrsFound, True)
        End If
        If Not lcnDestination Is Nothing Then
            CloseConnection(lcnDestination)
        End If
        If Not lcnDestinationWMI Is Nothing Then
            CloseConnection(lcnDestinationWMI)
        End If
        If Not IsNothing(varRetVal) Then
            varRetVal = Nothing
        End If
        mobjConnectionObject = Nothing
    End Sub
    ''' <summary>
    ''' Writes one tblNetworkAdapter row per adapter WMI reports on each listed host, including
    ''' adapters without IP, with the adapter ID read through GetAdapterID by the adapter's Index.
    ''' </summary>
    Private Sub GetNetworkAdapters(ByVal iScanOption As Short, _
            ByVal strDatabaseName As String)
        On Error Resume Next
        Dim lrsNetworkAdapters As Object 'ADODB.Recordset
        Dim lrsFound As Object 'ADODB.Recordset 'Holds the records that we want
        Dim lcnDestination As Object
        Dim lcnDestinationWMI As Object
        Dim strAdapterName As String
        Dim strPhysicalAddress As String
        Dim strDescription As String
        Dim strAdapterType As String
        Dim Objects As Object
        Dim objItem As Object
        Dim objItemSet As Object
        Dim lngItemCount As Integer
        Dim lngItemIndex As Integer
        Dim strSQL As String
        Dim strSourceDatabase As String
        Dim strSourceTable As String
        Dim strHostName As String
        Dim strDomainName As String
        Dim varRetVal As Object
        Dim Enum_Renamed As ConMGRConnectionStatusEnum
        Dim blnCreateNewConnection As Boolean
        Dim blnIsSuccess As Boolean
        Dim blnStatus As Boolean
        Dim mobjConnectionObject As Object
        Objects = Nothing
        strSourceTable = ""
        mobjConnectionObject = Nothing
        Enum_Renamed = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
        Dim strWhereClause As String = "[Domain Name] = " & Quotes(mstrDomainName)
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            If Me.EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblServers"
            Else
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblADServers"
            End If
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblDomainSummaryHostsList"
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblProfileComputerList"
            strWhereClause = strWhereClause & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If
        strSQL = "SELECT * from " & strSourceTable & " WHERE " & strWhereClause
        blnCreateNewConnection = True
        lngItemCount = GetRecordCount(strSourceTable, strDatabaseName, strWhereClause)
        objProcessingDlg.SetMaxProgressBarValue(lngItemCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
        objProcessingDlg.EnableCancelButton(True)
        'Open the recordset
        If OpenConnection(lcnDestination, strDatabaseName) Then
            If OpenRecordSet(lrsNetworkAdapters, "select * from tblNetworkAdapter where 1=2", lcnDestination, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then  'Open the NetworkAdapters table with write access
                If OpenConnection(lcnDestinationWMI, strDatabaseName) Then
                    'Open a RecordSet with the list of servers
                    If OpenRecordSet(lrsFound, strSQL, lcnDestinationWMI, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        Do While Not mblnReportCollectionCanceled And Not lrsFound.EOF
                            'Allow processing of outstanding events
                            If GetInputState() Then System.Windows.Forms.Application.DoEvents()
                            'Store the computer name
                            strHostName = CStr(lrsFound("Host Name").Value)
                            strDomainName = CStr(lrsFound("Domain Name").Value)
                            blnIsSuccess = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, blnCreateNewConnection, mClientWndHandle, Enum_Renamed, blnStatus, varRetVal)
                            If blnStatus = True Then
                                blnIsSuccess = mobjConnectionMGR.GetConnectionObject(strDomainName, mobjConnectionObject)
                                If blnIsSuccess Then
                                    mstrUserName = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    mobjConnectionObject = Nothing
                                End If
                            End If

                            If blnIsSuccess Then
                                If Not IsNothing(varRetVal) Then
                                    varRetVal = Nothing
                                End If
                                'Connect to the WMI service on the remote computer
                                If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, varRetVal) Then

                                    'Query each NetworkAdapter instance
                                    objItemSet = Nothing
                                    ' Unlike the IP query there is no IPEnabled filter, so every
                                    ' adapter is listed.
                                    objItemSet = Objects.ExecQuery("SELECT * FROM Win32_NetworkAdapter")
                                    'Verify the results
                                    If Not objItemSet Is Nothing Then
                                        If objItemSet.Count > 0 Then

                                            For Each objItem In objItemSet
                                                'Get the Adapter Type
                                                Err.Clear()
                                                strAdapterType = vbNullString
                                                ' Each property read follows one pattern: default to
                                                ' vbNullString, copy when not null, and log with a
                                                ' tag naming the value if reading raised an error.
                                                If Not IsDBNull(objItem.Adaptertype) Then
                                                    strAdapterType = objItem.Adaptertype
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkAdapters-Adapter Type")
                                                End If
                                                'Get the Adapter Name
                                                strAdapterName = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.Name) Then
                                                    strAdapterName = objItem.Name
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkAdapters-Adapter Name")
                                                End If
                                                'Get the Adapter Description that is actually the Description value
                                                strDescription = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.DESCRIPTION) Then
                                                    strDescription = objItem.DESCRIPTION
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkAdapters-Description")
                                                End If
                                                'Get the Physical Address
                                                strPhysicalAddress = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.MACAddress) Then
                                                    strPhysicalAddress = CStr(objItem.MACAddress)
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkAdapters-Physical Address")
                                                End If
                                                'Get the Adapter ID
                                                Dim strAdapterID As String = vbNullString
                                                Err.Clear()
                                                'Use the index value to identify the Adapter ID
                                                If Not GetAdapterID(strHostName, mstrUserName, mstrPassword, objItem.Index, strAdapterID, varRetVal) Then
                                                    If Not IsNothing(varRetVal) Then
                                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Network Adapters", varRetVal(0), varRetVal(1), MODULE_NAME, "GetNetworkAdapters")
                                                        varRetVal = Nothing

                                                    End If
                                                End If
                                                ' The row is written even when GetAdapterID failed;
                                                ' the Adapter ID column then gets whatever
                                                ' strAdapterID holds after the call.
                                                Err.Clear()
                                                'Add the record
                                                lrsNetworkAdapters.AddNew()
                                                'Fill the fields
                                                lrsNetworkAdapters("Domain Name").Value = strDomainName
                                                lrsNetworkAdapters("Host Name").Value = strHostName
                                                lrsNetworkAdapters("Adapter Type").Value = strAdapterType
                                                lrsNetworkAdapters("Adapter Name").Value = strAdapterName
                                                lrsNetworkAdapters("Description").Value = strDescription
                                                lrsNetworkAdapters("Physical Address").Value = strPhysicalAddress
                                                lrsNetworkAdapters("Adapter ID").Value = strAdapterID
                                                'Update the record
                                                Err.Clear()
                                                lrsNetworkAdapters.Update()
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkAdapters")
                                                    lrsNetworkAdapters.CancelUpdate()
                                                End If
                                            Next objItem
                                        Else
                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Network Adapters", -1, "No Network Adapter information available or WMI returned an error.", MODULE_NAME, "GetNetworkAdapters")
                                        End If
                                    End If
                                Else
                                    If Not IsNothing(varRetVal) Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetNetworkAdapters")
                                        varRetVal = Nothing

                                    End If
                                End If
                            Else
                                If Not IsNothing(varRetVal) Then
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetNetworkAdapters")
                                    varRetVal = Nothing

                                End If
                            End If

                            ' Moving to the next host before advancing the progress count gives
                            ' the same result as the other collectors' order.
                            lrsFound.MoveNext()
                            'Increment the record no and update the progress meter
                            lngItemIndex = lngItemIndex + 1
                            objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
                        Loop
                        CloseRecordset(lrsFound, True)
                    End If
                    CloseConnection(lcnDestinationWMI)
                End If
                CloseRecordset(lrsNetworkAdapters, True)
            End If
            CloseConnection(lcnDestination)
        End If

        Objects = Nothing
        objItem = Nothing
        objItemSet = Nothing
        If Not lrsNetworkAdapters Is Nothing Then
            CloseRecordset(lrsNetworkAdapters, True)
        End If
        If Not lrsFound Is Nothing Then
            CloseRecordset(lrsFound, True)
        End If
        If Not lcnDestination Is Nothing Then
            CloseConnection(lcnDestination)
        End If
        If Not lcnDestinationWMI Is Nothing Then
            CloseConnection(lcnDestinationWMI)
        End If
        If Not IsNothing(varRetVal) Then
            varRetVal = Nothing
        End If
        mobjConnectionObject = Nothing
    End Sub
    ''' <summary>
    ''' Writes one tblNetworkProtocols row per protocol WMI reports on each listed host, with name,
    ''' description and install date, using the same host loop as the other collectors.
    ''' </summary>
    Private Sub GetNetworkProtocols(ByVal iScanOption As Short, _
            ByVal strDatabaseName As String)
        On Error Resume Next
        Dim lrsNetworkProtocols As Object 'ADODB.Recordset
        Dim lrsFound As Object 'ADODB.Recordset 'Holds the records that we want
        Dim lcnDestination As Object
        Dim lcnDestinationWMI As Object
        Dim strProtocolName As String
        ' Holds the install date as text; the placeholder date is converted to text when assigned,
        ' and CDate converts it back for the comparison before the insert.
        Dim strInstalledDate As String
        Dim strDescription As String
        Dim Objects As Object
        Dim objItem As Object
        Dim objItemSet As Object
        Dim lngItemCount As Integer
        Dim lngItemIndex As Integer
        Dim strSQL As String
        Dim strSourceDatabase As String
        Dim strSourceTable As String
        Dim strHostName As String
        Dim strDomainName As String
        Dim varRetVal As Object
        Dim Enum_Renamed As ConMGRConnectionStatusEnum
        Dim blnCreateNewConnection As Boolean
        Dim blnStatus As Boolean
        Dim blnIsSuccess As Boolean
        Dim mobjConnectionObject As Object
        Objects = Nothing
        strSourceTable = ""
        mobjConnectionObject = Nothing
        Enum_Renamed = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
        Dim strWhereClause As String = "[Domain Name] = " & Quotes(mstrDomainName)
        If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            If Me.EnumMode = 0 Then
                Call GetComputersInDomain(mstrDomainName, strDatabaseName)
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblServers"
            Else
                strSourceDatabase = strDatabaseName
                strSourceTable = "tblADServers"
            End If
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblDomainSummaryHostsList"
        ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strSourceDatabase = strDatabaseName
            strSourceTable = "tblProfileComputerList"
            strWhereClause = strWhereClause & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
        End If
        strSQL = "SELECT * from " & strSourceTable & " WHERE " & strWhereClause
        blnCreateNewConnection = True
        lngItemCount = GetRecordCount(strSourceTable, strDatabaseName, strWhereClause)
        objProcessingDlg.SetMaxProgressBarValue(lngItemCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
        objProcessingDlg.EnableCancelButton(True)
        'Open the recordset
        If OpenConnection(lcnDestination, strDatabaseName) Then
            If OpenRecordSet(lrsNetworkProtocols, "select * from tblNetworkProtocols where 1=2", lcnDestination, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then  'Open the NetworkProtocols table with write access
                If OpenConnection(lcnDestinationWMI, strDatabaseName) Then
                    'Open a RecordSet with the list of servers
                    If OpenRecordSet(lrsFound, strSQL, lcnDestinationWMI, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                        Do While Not mblnReportCollectionCanceled And Not lrsFound.EOF
                            'Allow processing of outstanding events
                            If GetInputState() Then System.Windows.Forms.Application.DoEvents()
                            'Store the computer name
                            strHostName = CStr(lrsFound("Host Name").Value)
                            strDomainName = CStr(lrsFound("Domain Name").Value)
                            blnIsSuccess = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, blnCreateNewConnection, mClientWndHandle, Enum_Renamed, blnStatus, varRetVal)
                            If blnStatus = True Then
                                blnIsSuccess = mobjConnectionMGR.GetConnectionObject(strDomainName, mobjConnectionObject)
                                If blnIsSuccess Then
                                    mstrUserName = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                    mstrPassword = mobjConnectionObject.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                    mobjConnectionObject = Nothing
                                End If
                            End If
                            If blnIsSuccess Then
                                If Not IsNothing(varRetVal) Then
                                    varRetVal = Nothing
                                End If
                                'Connect to the WMI service on the remote computer
                                If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, Objects, varRetVal) Then

                                    'Query each Win32_NetworkProtocol instance
                                    objItemSet = Nothing
                                    objItemSet = Objects.ExecQuery("SELECT * FROM Win32_NetworkProtocol")
                                    'Verify the results
                                    If Not objItemSet Is Nothing Then
                                        If objItemSet.Count > 0 Then

                                            For Each objItem In objItemSet
                                                'Get the Protocol Name
                                                strProtocolName = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.Name) Then
                                                    strProtocolName = objItem.Name
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkProtocols-Protocol Name")
                                                End If
                                                'Get the Description
                                                strDescription = vbNullString
                                                Err.Clear()
                                                If Not IsDBNull(objItem.DESCRIPTION) Then
                                                    strDescription = objItem.DESCRIPTION
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkProtocols-Description")
                                                End If
                                                'Get the Installed Date
                                                strInstalledDate = #1/1/1601#
                                                Err.Clear()
                                                If Not IsDBNull(objItem.InstallDate) Then
                                                    ' The converted date is kept as text in
                                                    ' strInstalledDate; a failure is logged and the
                                                    ' placeholder text stays.
                                                    strInstalledDate = WMIDateToString(objItem.InstallDate)
                                                End If
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkProtocols-Installed Date")
                                                End If
                                                'Add the record
                                                Err.Clear()
                                                lrsNetworkProtocols.AddNew()
                                                'Fill the fields
                                                lrsNetworkProtocols("Domain Name").Value = strDomainName
                                                lrsNetworkProtocols("Host Name").Value = strHostName
                                                lrsNetworkProtocols("Description").Value = strDescription
                                                lrsNetworkProtocols("Protocol Name").Value = strProtocolName
                                                ' The column is set only when the text no longer
                                                ' converts to the placeholder date, so a protocol
                                                ' with no install date leaves it unset.
                                                If CDate(strInstalledDate) <> #1/1/1601# Then lrsNetworkProtocols("Installed Date").Value = strInstalledDate
                                                'Update the record
                                                Err.Clear()
                                                lrsNetworkProtocols.Update()
                                                If Err.Number Then
                                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetNetworkProtocols")
                                                    lrsNetworkProtocols.CancelUpdate()
                                                End If
                                            Next objItem
                                        Else
                                            ' No protocols on the host gives a single error entry
                                            ' with -1 instead of rows.
                                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Network Protocols", -1, "No Network Protocol information available or WMI returned an error.", MODULE_NAME, "GetNetworkProtocols")
                                        End If
                                    End If
                                Else
                                    If Not IsNothing(varRetVal) Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetNetworkProtocols")
                                        varRetVal = Nothing

                                    End If
                                End If
                            Else
                                If Not IsNothing(varRetVal) Then
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varRetVal(0), varRetVal(1), MODULE_NAME, "GetNetworkProtocols")
                                    varRetVal = Nothing

                                End If
                            End If
                            'Increment the record no and update the progress meter
                            lngItemIndex = lngItemIndex + 1
                            ' Progress advances for every host, including those that failed to
                            ' connect.
                            objProcessingDlg.SetProgress(lngItemIndex, lngItemCount)
                            lrsFound.MoveNext()
                        Loop
                        CloseRecordset(lrsFound, True)
                    End If
                    CloseConnection(lcnDestinationWMI)
                End If
                CloseRecordset(lrsNetworkProtocols, True)
            End If
            CloseConnection(lcnDestination)
        End If

        ' Final release runs on every path, closing anything the nested block left open; errors
        ' from repeated closes are absorbed by Resume Next.
        Objects = Nothing
        objItem = Nothing
        objItemSet = Nothing
        If Not lrsNetworkProtocols Is Nothing Then
            CloseRecordset(lrsNetworkProtocols, True)
        End If
        If Not lrsFound Is Nothing Then
            CloseRecordset(lrsFound, True)
        End If
        If Not lcnDestination Is Nothing Then
            CloseConnection(lcnDestination)
        End If
        If Not lcnDestinationWMI Is Nothing Then
            CloseConnection(lcnDestinationWMI)
        End If
        If Not IsNothing(varRetVal) Then
            varRetVal = Nothing
        End If
        mobjConnectionObject = Nothing
    End Sub

End Class
