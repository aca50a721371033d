' Collects environment settings from remote Windows hosts and stores one row per host in
' tblEnvironmentInfo. The settings include OS, paths, temp folders, command prompt, program files,
' system root, profile folders and computer name. CollectData saves the request into fields,
' resets the cancel and complete flags, and hands this object to a ProcessingDialog. PrepareReport
' reads those fields: for the "Summary" tab it runs GetEnvironmentInfo, then closes the dialog and
' writes a collection status. GetEnvironmentInfo picks a host-list table by scan option and walks
' its rows, connecting to each host and calling StoreenvironMentInfo. The dialog's cancel event
' sets a flag that the host loop checks before each host.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.Win32
Imports System.Management
Public Class Environmentinfo
    
    ''' <summary>
    ''' Tag passed to WriteToLog and SetErrorInfo so that log entries and error rows from this class
    ''' can be traced to it.
    ''' </summary>
    Const MODULE_NAME As String = "EnvironmentInfoCollection"

    Private mstrAppPath As String
    Private mstrUserName As String
    Private mstrPassword As String
    Private mstrDomainName As String
    Private mstrResourceName As String
    Private mstrTabName As String
    Private mstrHostName As String
    Private mstrErrorLogFile As String
    ''' <summary>
    ''' Report ID saved by CollectData and passed on to SetReportCollectionStatus when PrepareReport
    ''' finishes.
    ''' </summary>
    Private mstrReportID As String
    Private mstrReportDBName As String
    ''' <summary>
    ''' Scan option saved by CollectData; GetEnvironmentInfo compares it with ScanOptionEnum to pick
    ''' the table that lists the hosts.
    ''' </summary>
    Private miScanOption As Short
    ''' <summary>
    ''' Client window handle saved by CollectData and passed to ConnectToComputer for each host.
    ''' </summary>
    Private mClientWndHandle As Integer
    ''' <summary>
    ''' Set to True only by the dialog's cancel event and reset to False by CollectData; the host
    ''' loop reads it before each host, so the host being processed when Cancel is pressed is
    ''' finished first.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    ''' <summary>
    ''' Becomes True in PrepareReport only when collection was not canceled; it decides which status
    ''' letter is written.
    ''' </summary>
    Private mblnReportCollectionComplete As Boolean
    ''' <summary>
    ''' Declared WithEvents so that the cancel handler below is attached to whichever dialog
    ''' CollectData last created.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDialog
    ''' <summary>
    ''' Profile name used in the extra filter clause only when the scan option is
    ''' SCAN_OPTION_FROM_SCAN_PROFILE.
    ''' </summary>
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Late-bound connection manager; when a host connects with other credentials,
    ''' GetEnvironmentInfo asks it for the domain's connection object to read the user name and
    ''' password.
    ''' </summary>
    Private mobjConnectionMGR As Object
    ''' <summary>
    ''' Passed to CheckSessionStatus for each host before its registry is read.
    ''' </summary>
    Private strInteractive As String
    ''' <summary>
    ''' With the scan-all option, 0 refreshes through GetComputersInDomain and reads tblServers; any
    ''' other value reads tblADServers without that call.
    ''' </summary>
    Private miEnumerationMode As Integer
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
    ''' <summary>
    ''' Read and written through the AppPath property; CurrentPath builds file paths from it.
    ''' </summary>
    Property AppPath() As String

        Get
            AppPath = mstrAppPath
        End Get

        Set(ByVal Value As String)
            mstrAppPath = Value
            ' Also copied to the global gstrAppPath, so other code that reads the global sees the
            ' same folder as this instance.
            gstrAppPath = Value
        End Set

    End Property

    WriteOnly Property ErrorLogFileName() As String

        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set

    End Property

    ''' <summary>
    ''' Host name used only when PrepareReport writes the report status; the hosts that are scanned
    ''' come from the database rows.
    ''' </summary>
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

    ''' <summary>
    ''' Domain name that filters the host list in the query and appears in the progress text and the
    ''' status update.
    ''' </summary>
    WriteOnly Property DomainName() As String

        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set

    End Property

    ''' <summary>
    ''' Starting credentials for remote connections; GetEnvironmentInfo may replace this and the
    ''' password field with values from the connection manager.
    ''' </summary>
    WriteOnly Property ConnectAsUser() As String

        Set(ByVal Value As String)
            mstrUserName = Value
        End Set

    End Property


    ''' <summary>
    ''' Adds a backslash only when the app path lacks one: "C:\App" with "x.log" gives
    ''' "C:\App\x.log", and "C:\App\" gives the same result. An empty app path gives "\x.log".
    ''' </summary>
    Function CurrentPath(ByRef strFileName As String) As String

        ' DESCRIPTION:
        ' Build a fully qualified path name.

        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) = "\", "", "\") & strFileName

    End Function
    Property IsInteractive() As String
        Get
            IsInteractive = strInteractive
        End Get

        Set(ByVal Value As String)
            strInteractive = Value
        End Set

    End Property

    

    ' ///////////////////////////////////////////////////////////////
    '
    ' DESCRIPTION:
    ' Collect the selected data from each computer in the domain.
    '
    ' PARAMETERS:
    ' strResourceName - Name of the resource.
    ' strTabName - Name of tab selected by user.
    ' strDatabaseName - Name of database where data is to be collected.
    ' blnRefreshData - RefreshData option.
    '
    ' NOTES:
    ' Since this can be a very lengthy subroutine, a progress dialog is displayed
    ' showing the progress. Also, the collection can be canceled.
    '
    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, ByVal strDatabaseName As String, ByVal iScanOption As Short, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, Optional ByVal strScanProfileName As String = "")

        ' Any error is logged under "CollectData" and the method returns without raising it.
        On Error GoTo ErrorHandler

        ' These fields carry the request to PrepareReport and GetEnvironmentInfo, which take no
        ' parameters for these values.
        mstrReportID = strReportID
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' Both flags are reset so that cancel or complete state from an earlier run on the same
        ' instance does not carry over.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False

        ' A new dialog is created on every call; assigning the WithEvents field moves the cancel
        ' handler to this new instance.
        objProcessingDlg = New ProcessingDialog
        Dim dlgProgress As New frmProgressDialog
        objProcessingDlg.ProgressDialog = dlgProgress
        ' Gives the dialog a reference back to this collector.
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(True)
        ' The Cancel button is shown but starts disabled; GetEnvironmentInfo enables it once a
        ' host's WMI connection opens.
        objProcessingDlg.CancelButtonEnabled = False
        objProcessingDlg.ShowDialog()


        Exit Sub
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")

    End Sub

    ' ///////////////////////////////////////////////////////////////
    '
    ' DESCRIPTION:
    ' Call the function needed to collect the data for each computer.
    '
    ' PARAMETERS:
    ' NONE
    '
    Sub PrepareReport()

        ' Errors jump to the handler, which logs them and resumes at ExitHere; in that case the
        ' report status is not written.
        On Error GoTo ErrorHandler

        ' Cancel stays disabled while the query and progress bar are being set up.
        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")
        ' Default cursor while collecting; ExitHere sets the wait cursor again on every exit.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Only the "Summary" tab collects data; any other tab name skips collection but still
        ' closes the dialog and writes a status.
        Select Case mstrTabName
            Case "Summary"
                GetEnvironmentInfo(miScanOption, mstrReportDBName)
        End Select

        ' The dialog is closed before the status is worked out, whether or not collection ran.
        objProcessingDlg.CloseDialog()

        ' Cancellation takes priority: a canceled run is never marked complete, even if every host
        ' had already been processed.
        If mblnReportCollectionCanceled = False Then mblnReportCollectionComplete = True

        Dim strReportStatus As String
        ' Completed runs get "D" and canceled runs get "C"; SetReportCollectionStatus receives the
        ' letter along with the domain, host, report, tab and database.
        strReportStatus = "D"
        If mblnReportCollectionComplete = False Then strReportStatus = "C"

        ' Update the status of the report in the hands-off listing
        ' to 'Collected'.
        SetReportCollectionStatus(mstrDomainName, mstrHostName, _
            mstrReportID, mstrTabName, mstrReportDBName, strReportStatus)

' Reached both after normal completion and after the error handler, so the cursor is always reset.
ExitHere:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Exit Sub

ErrorHandler:

        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        ' Resume ExitHere clears the error state and continues at the cursor reset instead of
        ' leaving the method from inside the handler.
        Resume ExitHere

    End Sub
    ''' <summary>
    ''' Raised by the dialog when the user cancels; the flag is the only state it changes.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub
    ''' <summary>
    ''' Works out which table and filter list the hosts, counts them for the progress bar, and then
    ''' reads them one by one. For each host it connects through WMI, checks the session and
    ''' registry access, and stores the host's environment row. Any exception is logged, and the
    ''' Finally block closes any recordset or connection that is still referenced.
    ''' </summary>
    Private Function GetEnvironmentInfo(ByVal iScanOption As Int32, ByVal strDataBaseName As String) As Boolean

        Dim blnConnectAs As Boolean
        Dim adoConnection As Object
        Dim strKeyword As String
        Dim strTemp, strTableName, strDomainName As String
        Dim BlnReturn As Boolean
        Dim iRecCount, iProgBarCount As Integer
        Dim bOpenDatabase As Boolean
        Dim CurrentDomainRecordset As Object
        Dim bEstablishConnection As Boolean
        Dim ConnStatus As mVariables.ConMGRConnectionStatusEnum
        Dim lngWMIHandle As Object
        Dim strSQLStatement As String
        Dim varErrMsgDetail As Object
        lngWMIHandle = Nothing
        adoConnection = Nothing
        CurrentDomainRecordset = Nothing
        strKeyword = String.Empty
        strTableName = ""
        Dim connectionObj As Object = Nothing
        Dim strHostName As String = String.Empty
        strDomainName = String.Empty
        BlnReturn = False
        blnConnectAs = False
        iProgBarCount = 0
        iRecCount = 0
        Try
            ' Every host starts from the not-connected status passed to ConnectToComputer.
            ConnStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
            ' Base filter used by both the count and the query. With scan profile "Lab", the
            ' clause " AND [Profile Name] = " followed by Quotes("Lab") is appended below, so only
            ' that profile's hosts match.
            strSQLStatement = "[Domain Name] = " & Quotes(mstrDomainName)
            ' A scan option that matches no case leaves strTableName empty, so the count and query
            ' name no table.
            Select Case iScanOption
                Case Is = ScanOptionEnum.SCAN_OPTION_ALL
                    If EnumMode = 0 Then

                        ' Runs before the record count and the query, and only for scan-all in
                        ' enum mode 0, so whatever it writes is seen by both.
                        Call GetComputersInDomain(mstrDomainName, strDataBaseName)

                        strTableName = "tblServers"
                        strDataBaseName = strDataBaseName
                    Else
                        strDataBaseName = strDataBaseName
                        strTableName = "tblADServers"
                    End If
                Case Is = ScanOptionEnum.SCAN_OPTION_SELECTED

                    strDataBaseName = strDataBaseName
                    strTableName = "tblDomainSummaryHostsList"

                Case Is = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE
                    strDataBaseName = strDataBaseName
                    strTableName = "tblProfileComputerList"
                    strSQLStatement = strSQLStatement & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
            End Select
            ' The query uses the same table and filter as GetRecordCount, so the count matches the
            ' rows the loop will read unless the table changes in between.
            strKeyword = "SELECT * from " & strTableName & " WHERE " & strSQLStatement

            ' Passed to ConnectToComputer for every host.
            bOpenDatabase = True

            ' The count sets only the progress bar range; the loop itself runs until EOF or
            ' cancel, not for iRecCount rows.
            iRecCount = GetRecordCount(strTableName, strDataBaseName, strSQLStatement)
            objProcessingDlg.SetMaxProgressBarValue(iRecCount)

            objProcessingDlg.SetReportDescription("Collecting Environment  " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
            objProcessingDlg.SetProgress(iProgBarCount, iRecCount)

            'Disable Cancel button to prevent re-entrancy caused by DoEvents.
            objProcessingDlg.EnableCancelButton(False)

            'Open the database
            If OpenConnection(adoConnection, strDataBaseName) Then
                'Create a domain recordset that points to the selected domain
                If OpenRecordSet(CurrentDomainRecordset, strKeyword, adoConnection, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
                    ' Both conditions are checked before each host: EOF ends a full run, and the
                    ' cancel flag stops at the next host.
                    Do While Not mblnReportCollectionCanceled And Not CurrentDomainRecordset.EOF
                        ' Messages are pumped only when input is waiting, so that a Cancel click
                        ' can reach the dialog's event without a DoEvents call on every row.
                        If (GetInputState() <> 0) Then System.Windows.Forms.Application.DoEvents()
                        ' Host and domain come from the current row; the domain is per row, not
                        ' the class field used in the filter.
                        strHostName = CurrentDomainRecordset("Host Name").value
                        strDomainName = CurrentDomainRecordset("Domain Name").value
                        ' Opens a WMI connection to root\default with the current credentials. It
                        ' can report that other credentials were used, and on failure it fills
                        ' varErrMsgDetail, which the error branch reads as (0) and (1).
                        BlnReturn = ConnectToComputer(mobjConnectionMGR, strDomainName, strHostName, "root\default", mstrUserName, mstrPassword, lngWMIHandle, bOpenDatabase, mClientWndHandle, ConnStatus, blnConnectAs, varErrMsgDetail)
                        ' When the connection used other credentials, that user name and password
                        ' are taken from the connection manager. They are written into the class
                        ' fields, so they also apply to every later host and to
                        ' StoreenvironMentInfo.
                        If blnConnectAs Then
                            bEstablishConnection = mobjConnectionMGR.GetConnectionObject(strDomainName, connectionObj)
                            If bEstablishConnection Then
                                mstrUserName = connectionObj.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                mstrPassword = connectionObj.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                ' Drops the reference to the connection object once its
                                ' credentials have been read.
                                connectionObj = Nothing
                            End If
                        End If
                        If BlnReturn Then
                            ' A second WMI open to root\default on the host with the current
                            ' credentials. If it fails, the host is skipped without writing an
                            ' error row.
                            BlnReturn = WMIOpenObjectEx(strHostName, "root\default", mstrUserName, mstrPassword, lngWMIHandle, varErrMsgDetail)
                            If BlnReturn Then
                                ' The first host whose WMI open succeeds enables Cancel. The loop
                                ' never disables it again, so it stays available for the remaining
                                ' hosts.
                                objProcessingDlg.EnableCancelButton(True)
                                ' Registry path whose access is checked before anything is read
                                ' from this host.
                                strTemp = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"
                                ' If the session check fails, the host is skipped silently. If
                                ' registry access is denied, the host gets a -1 "No Access" error
                                ' row instead of a data row.
                                If CheckSessionStatus(strHostName, IsInteractive) Then
                                    If IsRegistryAccessAllowed(strHostName, strTemp) Then
                                        Call StoreenvironMentInfo(strDataBaseName, strDomainName, strHostName, mstrUserName, mstrPassword)
                                    Else
                                        'Write No Access to the Registry Error Message
                                        SetErrorInfo(strDataBaseName, strHostName, mstrTabName, "Environment Info", -1, "No Access to the Remote Registry", MODULE_NAME, "Getenvironment Info")
                                    End If
                                End If
                            End If
                        Else
                            'Connection Error
                            SetErrorInfo(strDataBaseName, strHostName, mstrTabName, "Environment Info", varErrMsgDetail(0), varErrMsgDetail(1), MODULE_NAME, "GetEnvironmentInfo")
                            ' Cleared so that an error detail from this host is not reused for a
                            ' later one.
                            varErrMsgDetail = Nothing
                        End If
                        ' Progress moves on for every host, whatever the outcome, so the bar
                        ' reaches iRecCount after a full run.
                        iProgBarCount = iProgBarCount + 1
                        ' Moves to the next row before the progress update; the forward-only,
                        ' read-only cursor cannot go back.
                        CurrentDomainRecordset.MoveNext()
                        objProcessingDlg.SetProgress(iProgBarCount, iRecCount)

                    Loop
                    ' Normal-path close; the Finally block also calls CloseRecordset and
                    ' CloseConnection for any reference that is still set.
                    CloseRecordset(CurrentDomainRecordset, True)
                End If

                'Close the database
                CloseConnection(adoConnection)
            End If

        Catch ex As Exception
            ' In a Visual Basic Catch block the Err object holds the caught exception's number and
            ' description, and these are what get logged.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetEnvironmentinfo")
        Finally
            ' Runs on every exit from the Try, including after an exception, so that open handles
            ' are released.
            If adoConnection Is Nothing = False Then
                CloseConnection(adoConnection)
                adoConnection = Nothing
            End If
            If CurrentDomainRecordset Is Nothing = False Then
                CloseRecordset(CurrentDomainRecordset, True)
                CurrentDomainRecordset = Nothing
            End If
            ' Drops the WMI handle reference left by the last host.
            lngWMIHandle = Nothing
        End Try
    End Function

   
    ''' <summary>
    ''' Writes one tblEnvironmentInfo row for a host. It opens a connection and an empty updatable
    ''' recordset, opens seven read-only HKLM subkeys on the host, and adds a row holding the domain
    ''' and host names. It then fills columns from registry values and from the OS version, DNS
    ''' domain and system drive lookups, and saves the row with Update. A missing key writes an
    ''' error row for that group and leaves its columns unset; the row is still saved.
    ''' </summary>
    Private Sub StoreenvironMentInfo(ByVal strDatabaseName As String, ByVal strDomainName As String, ByVal StrHostName As String, ByVal UserName As String, ByVal Password As String)

        Dim Connection, RecordSet As Object
        Dim objEnvironmentKey As RegistryKey = Nothing
        Dim objWinlogonKey As RegistryKey = Nothing
        Dim objCurrentVersionKey As RegistryKey = Nothing
        Dim objNTCurrentVersionKey As RegistryKey = Nothing
        Dim objProfileListKey As RegistryKey = Nothing
        Dim objShellFoldersKey As RegistryKey = Nothing
        Dim objComputerName As RegistryKey = Nothing
        Dim OSName, PathExt As String
        OSName = Nothing
        Dim strDefaultUserDomain As String = Nothing
        Dim strPath As String = Nothing
        Dim ProgFilesDir As String = Nothing
        Dim strTEMP As String = Nothing
        Dim strTMP As String = Nothing
        Dim strComSpec As String = Nothing
        Dim strShellFoldersPath As String = Nothing
        Dim strSystemRoot As String = Nothing
        Dim DnsDomain As String = Nothing
        Dim strOSVER As String = Nothing
        Dim RecordsetExists As Boolean
        Dim strAllUserProfile, strCommonAllData, StrCommonProgDir, strComputerNamenew As String
        Dim strEnvironmentPath, strWinlogonPath, strCurrentVersionPath, strNTCurrentVersionPath, strProfileList, strCompName As String
        RecordSet = Nothing
        Connection = Nothing
        strAllUserProfile = String.Empty
        strCommonAllData = String.Empty
        StrCommonProgDir = String.Empty
        strComputerNamenew = String.Empty
        ' Holds error detail from the WMI helpers as an indexable pair (number, text); it is reset
        ' to Nothing after each SetErrorInfo call.
        Dim strMessageDetail As Object = Nothing
        Dim StrSystemDrvInfo As String = Nothing
        Try
            If OpenConnection(Connection, strDatabaseName) Then
                ' The filter 1=2 matches no rows, so the recordset is opened with optimistic
                ' locking only to add a new record without loading existing data.
                If OpenRecordSet(RecordSet, "SELECT * From tblEnvironmentInfo " _
                & "WHERE 1=2", Connection, CursorTypeEnum.adOpenForwardOnly, _
                LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                    strEnvironmentPath = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"
                    strWinlogonPath = "SOFTWARE\Microsoft\Windows NT\currentversion\winlogon"
                    strCurrentVersionPath = "SOFTWARE\MICROSOFT\WINDOWS\CurrentVersion"
                    strNTCurrentVersionPath = "SOFTWARE\Microsoft\Windows NT\currentversion"
                    strProfileList = "SOFTWARE\Microsoft\Windows NT\currentversion\ProfileList"
                    strShellFoldersPath = "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders"
                    strCompName = "SYSTEM\CurrentControlSet\Control\ComputerName\ActiveComputerName"
                    ' Each line opens its own remote HKLM connection to the host; OpenSubKey with
                    ' False opens the key read-only and returns Nothing if the path does not
                    ' exist, which the Is Nothing checks below handle.
                    objEnvironmentKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName).OpenSubKey(strEnvironmentPath, False)
                    objWinlogonKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName).OpenSubKey(strWinlogonPath, False)
                    objCurrentVersionKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName).OpenSubKey(strCurrentVersionPath, False)
                    objNTCurrentVersionKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName).OpenSubKey(strNTCurrentVersionPath, False)
                    objProfileListKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName).OpenSubKey(StrProfileList, False)
                    objShellFoldersKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName).OpenSubKey(strShellFoldersPath, False)

                    ' ActiveComputerName holds the name the host is using now, read below from its
                    ' ComputerName value.
                    objComputerName = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, StrHostName).OpenSubKey(StrCompName, False)

                    ' The new record must exist before any column is assigned; the domain and host
                    ' are always filled even if every key fails.
                    RecordSet.AddNew()
                    '' Get the host name/IP address from the collection
                    RecordSet("Domain Name") = strDomainName
                    RecordSet("Host Name") = StrHostName


                    If Not objEnvironmentKey Is Nothing Then
                        ' GetValue returns Nothing for a missing value, and IsDBNull is False for
                        ' Nothing, so the column is assigned in that case as well.
                        OSName = objEnvironmentKey.GetValue("OS")

                        If Not IsDBNull(OSName) Then RecordSet("OS") = OSName
                        ' Each value read is followed by an Err.Number check; a nonzero error
                        ' writes an error row naming that value while the rest of the fields
                        ' continue.
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager 'OS INFO' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If

                        PathExt = objEnvironmentKey.GetValue("PATHEXT")
                        If Not IsDBNull(PathExt) Then RecordSet("Path Extension") = PathExt
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager 'PATHTEXT' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                        strPath = objEnvironmentKey.GetValue("Path")
                        If Not IsDBNull(strPath) Then RecordSet("Path") = strPath
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager 'Path' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                        strTEMP = objEnvironmentKey.GetValue("TEMP")
                        If Not IsDBNull(strTEMP) Then RecordSet("Temp(System)") = strTEMP
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager 'TEMP SYSTEM' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                        strTMP = objEnvironmentKey.GetValue("TMP")
                        If Not IsDBNull(strTMP) Then RecordSet("Tmp(System)") = strTMP
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager 'TMP System' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                        strComSpec = objEnvironmentKey.GetValue("ComSpec")
                        If Not IsDBNull(strComSpec) Then RecordSet("Command Prompt Location") = strComSpec
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager 'MSDOS LOCATION' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If

                        ' The windir value goes into "System Drive" first; the column is assigned
                        ' again after GetSystemDriveInfo, so that later assignment is the value
                        ' Update saves.
                        StrSystemDrvInfo = objEnvironmentKey.GetValue("windir")
                        If Not IsDBNull(StrSystemDrvInfo) Then RecordSet("System Drive") = StrSystemDrvInfo
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager 'SYSTEM DRIVE' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    Else
                        ' Without the Session Manager Environment key, the OS, path, temp, command
                        ' prompt and windir columns all stay unset.
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -Session Manager Key Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If
                    If Not objWinlogonKey Is Nothing Then
                        ' DefaultDomainName from the Winlogon key supplies the "Default User
                        ' Domain" column.
                        strDefaultUserDomain = objWinlogonKey.GetValue("DefaultDomainName")
                        If Not IsDBNull(strDefaultUserDomain) Then RecordSet("Default User Domain") = strDefaultUserDomain
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'DOMAIN NAME ' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    Else
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -DOMAIN KEY  Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If
                    ' GetOSVersion runs over WMI with the given credentials and supplies strOSVER,
                    ' which later chooses how the All User Profile path is built; an error row is
                    ' written only when the call fails and returns detail.
                    If Not GetOSVersion(StrHostName, UserName, Password, strMessageDetail, strOSVER) Then
                        If Not IsNothing(strMessageDetail) Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment Info OS VERSION CHECK", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    End If

                    ' DnsDomain is assigned to the column below even when this lookup fails.
                    If Not GetUserDNSDomain(StrHostName, UserName, Password, DnsDomain, strMessageDetail) Then
                        If Not IsNothing(strMessageDetail) Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment Info User DNS DOMAIN", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    End If
                    If Not IsDBNull(DnsDomain) Then RecordSet("User DNS Domain") = DnsDomain
                    If Err.Number <> 0 Then
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'DOMAIN  DNS' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If


                    If Not objCurrentVersionKey Is Nothing Then
                        ' CommonFilesDir and ProgramFilesDir both come from the Windows
                        ' CurrentVersion key.
                        StrCommonProgDir = objCurrentVersionKey.GetValue("CommonFilesDir")

                        If Not IsDBNull(StrCommonProgDir) Then RecordSet("Common Program Files") = StrCommonProgDir
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'common program file path' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If

                        ProgFilesDir = objCurrentVersionKey.GetValue("ProgramFilesDir")

                        If Not IsDBNull(ProgFilesDir) Then RecordSet("Program Files") = ProgFilesDir
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'prog file path' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    Else
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -PRORGRAM FILE PATH KEY KEY  Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If
                    ' StrSystemDrvInfo already holds windir and is passed to the helper, which can
                    ' supply a new value for the column.
                    If Not GetSystemDriveInfo(StrHostName, UserName, Password, strMessageDetail, StrSystemDrvInfo) Then
                        If Not IsNothing(strMessageDetail) Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment Info System Drive Information", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If

                    End If

                    If Not IsDBNull(StrSystemDrvInfo) Then RecordSet("System Drive") = StrSystemDrvInfo
                    If Err.Number <> 0 Then
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'SYSTEM DRIVE INFO' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If
                    If Not objNTCurrentVersionKey Is Nothing Then
                        ' SystemRoot is read from the Windows NT CurrentVersion key, not from the
                        ' environment key.
                        strSystemRoot = objNTCurrentVersionKey.GetValue("SystemRoot")

                        If Not IsDBNull(strSystemRoot) Then RecordSet("System Root") = strSystemRoot
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'SYSTEM ROOT' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    Else
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -root key path PATH KEY KEY  Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If
                    If Not objProfileListKey Is Nothing Then
                        ' CInt rounds the version text: "5.2" gives 5 and joins ProfilesDirectory
                        ' "D:\Profiles" with AllUsersProfile "All Users" into "D:\Profiles\All
                        ' Users", while "6.1" gives 6 and reads the programdata value. Nothing
                        ' converts to 0 and takes the first branch; text that is not numeric
                        ' throws, and the row is not saved.
                        Select Case CInt(strOSVER)
                            Case Is <= 5
                                strAllUserProfile = objProfileListKey.GetValue("ProfilesDirectory") & "\" & objProfileListKey.GetValue("AllUsersProfile")
                            Case Else
                                strAllUserProfile = objProfileListKey.GetValue("programdata")
                        End Select

                        If Not IsDBNull(strAllUserProfile) Then RecordSet("All User Profile") = strAllUserProfile
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'ALL USER PROFILE' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    Else
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -ALL USER PROFILE DIRECTORY KEY path  Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If


                    If Not objShellFoldersKey Is Nothing Then

                        ' "Common AppData" from the Shell Folders key fills the "All Users APP
                        ' Data" column.
                        strCommonAllData = objShellFoldersKey.GetValue("Common AppData")

                        If Not IsDBNull(strCommonAllData) Then RecordSet("All Users APP Data") = strCommonAllData
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'common app data' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If

                    Else
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -ALL APP DATA KEY path  Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If

                    ' ComputerName here is the host's own active name, which can differ from the
                    ' host name used to connect.
                    If Not objComputerName Is Nothing Then

                        strComputerNamenew = objComputerName.GetValue("ComputerName")

                        If Not IsDBNull(strCommonAllData) Then RecordSet("Computer Name") = strComputerNamenew
                        If Err.Number <> 0 Then
                            SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info  'computer name' Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                            strMessageDetail = Nothing
                        End If
                    Else
                        SetErrorInfo(strDatabaseName, StrHostName, mstrTabName, "Environment info -COMPUTER NAME KEY path  Returned Error", strMessageDetail(0), strMessageDetail(1), MODULE_NAME, "Store Environment Info")
                        strMessageDetail = Nothing
                    End If
                    ' Update writes the row; if an error is flagged, it is logged and the pending
                    ' record is canceled so no partial row stays pending.
                    RecordSet.Update()
                    If Err.Number <> 0 Then
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetEnvironMentInfo Data Store Returned Error")
                        RecordSet.CancelUpdate()

                    End If
                    ' The recordset is closed on the normal path with RecordsetExists set to True.
                    RecordsetExists = True
                    CloseRecordset(RecordSet, RecordsetExists)
                End If
                CloseConnection(Connection)
            End If
            ' Exit Sub inside the Try still runs the Finally block, which calls CloseConnection
            ' and CloseRecordset again for references that are still set.
            Exit Sub
        Catch ex As Exception
            ' An exception anywhere, such as a remote registry connection failing, skips the
            ' remaining fields and the Update for this host.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreEnvironMentInfo-EXCEPTION Returned Error")
        Finally
            If Connection Is Nothing = False Then
                CloseConnection(Connection)
                Connection = Nothing
            End If
            If Not RecordSet Is Nothing Then
                RecordsetExists = True
                CloseRecordset(RecordSet, RecordsetExists)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same table selection, counting and host loop as GetEnvironmentInfo, but each host is
    ''' accepted through ShowWindowsConnectionDialog instead of ConnectToComputer and
    ''' WMIOpenObjectEx, with no session or registry check. Scan-all always calls
    ''' GetComputersInDomain and reads tblServers, whatever EnumMode is.
    ''' </summary>
    Private Function GetEnvironmentInfo_test(ByVal iScanOption As Int32, ByVal strDataBaseName As String) As Boolean

        Dim blnConnectAs As Boolean
        Dim adoConnection As Object
        Dim strKeyword As String
        Dim strTemp, strTableName, strDomainName As String
        Dim BlnReturn As Boolean
        Dim iRecCount, iProgBarCount As Integer
        Dim bOpenDatabase As Boolean
        Dim CurrentDomainRecordset As Object
        Dim bEstablishConnection As Boolean
        Dim ConnStatus As mVariables.ConMGRConnectionStatusEnum
        Dim lngWMIHandle As Object
        Dim strSQLStatement As String
        Dim varErrMsgDetail As Object
        lngWMIHandle = Nothing
        adoConnection = Nothing
        CurrentDomainRecordset = Nothing
        strKeyword = String.Empty
        strTableName = ""
        Dim connectionObj As Object = Nothing
        Dim strHostName As String = String.Empty
        strDomainName = String.Empty
        BlnReturn = False
        blnConnectAs = False
        iProgBarCount = 0
        iRecCount = 0

        Try
            ConnStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
            strSQLStatement = "[Domain Name] = " & Quotes(mstrDomainName)
            Select Case iScanOption
                Case Is = ScanOptionEnum.SCAN_OPTION_ALL
                    Call GetComputersInDomain(mstrDomainName, strDataBaseName)
                    strDataBaseName = strDataBaseName
                    strTableName = "tblServers"
                Case Is = ScanOptionEnum.SCAN_OPTION_SELECTED
                    strDataBaseName = strDataBaseName
                    strTableName = "tblDomainSummaryHostsList"
                Case Is = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE
                    strDataBaseName = strDataBaseName
                    strTableName = "tblProfileComputerList"
                    strSQLStatement = strSQLStatement & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
            End Select
            strKeyword = "SELECT * from " & strTableName & " WHERE " & strSQLStatement

            bOpenDatabase = True

            'Check if there's any data to collect
            iRecCount = GetRecordCount(strTableName, strDataBaseName, strSQLStatement)
            objProcessingDlg.SetMaxProgressBarValue(iRecCount)

            objProcessingDlg.SetReportDescription("Collecting Environment  " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
            objProcessingDlg.SetProgress(iProgBarCount, iRecCount)

            'Disable Cancel button to prevent re-entrancy caused by DoEvents.
            objProcessingDlg.EnableCancelButton(False)

            'Open the database
            If OpenConnection(adoConnection, strDataBaseName) Then
                'Create a domain recordset that points to the selected domain
                If OpenRecordSet(CurrentDomainRecordset, strKeyword, adoConnection, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
                    ' Same stop rules as the main loop: EOF, or the cancel flag checked before
                    ' each host.
                    Do While Not mblnReportCollectionCanceled And Not CurrentDomainRecordset.EOF
                        If (GetInputState() <> 0) Then System.Windows.Forms.Application.DoEvents()
                        strHostName = CurrentDomainRecordset("Host Name").value
                        strDomainName = CurrentDomainRecordset("Domain Name").value

                        ' BlnReturn is set only when the dialog succeeds and is not reset to False
                        ' between hosts.
                        If ShowWindowsConnectionDialog(mClientWndHandle, strHostName) Then
                            BlnReturn = True
                        End If

                        ' blnConnectAs is only set to False at the start, so in this loop the
                        ' credential swap depends only on that starting value.
                        If blnConnectAs Then
                            bEstablishConnection = mobjConnectionMGR.GetConnectionObject(strDomainName, connectionObj)
                            If bEstablishConnection Then
                                mstrUserName = connectionObj.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                                mstrPassword = connectionObj.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                                connectionObj = Nothing
                            End If
                        End If

                        If BlnReturn Then
                            objProcessingDlg.EnableCancelButton(True)
                            strTemp = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"
                            ' Checks the same flag as the enclosing If, so every host that gets
                            ' here goes to StoreenvironMentInfo.
                            If BlnReturn Then
                                Call StoreenvironMentInfo(strDataBaseName, strDomainName, strHostName, mstrUserName, mstrPassword)
                            Else
                                SetErrorInfo(strDataBaseName, strHostName, mstrTabName, "Environment Info", -1, "No Access to the Remote Registry", MODULE_NAME, "Getenvironment Info")
                            End If
                        Else
                            'Connection Error
                            SetErrorInfo(strDataBaseName, strHostName, mstrTabName, "Environment Info", varErrMsgDetail(0), varErrMsgDetail(1), MODULE_NAME, "GetEnvironmentInfo")
                            varErrMsgDetail = Nothing
                        End If
                        ' Progress is advanced and the row is moved for every host, the same as in
                        ' the main loop.
                        iProgBarCount = iProgBarCount + 1
                        CurrentDomainRecordset.MoveNext()
                        objProcessingDlg.SetProgress(iProgBarCount, iRecCount)

                    Loop
                    CloseRecordset(CurrentDomainRecordset, True)
                End If

                'Close the database
                CloseConnection(adoConnection)
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetEnvironmentinfo")
        Finally
            If adoConnection Is Nothing = False Then
                CloseConnection(adoConnection)
                adoConnection = Nothing
            End If
            If CurrentDomainRecordset Is Nothing = False Then
                CloseRecordset(CurrentDomainRecordset, True)
                CurrentDomainRecordset = Nothing
            End If
            ' The WMI handle is only reset here; nothing in this loop assigns it.
            lngWMIHandle = Nothing
        End Try
    End Function
End Class
