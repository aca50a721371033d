Option Explicit On
Option Strict Off

Imports System.Management
Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports SELLETOCommon.ADConnectionManager
Imports SELLETOCommon.mGlob
Imports SELLETOCommon


Namespace IxtaVik
''' <summary>
''' The m-prefixed fields used below, such as mstrDomainName, mstrUserName, mstrPassword,
''' mstrTabName, miScanOption and mClientWndHandle, are not declared in this class. The properties
''' and CollectData write them and the collection methods only read them, so every setter and
''' CollectData must run before PrepareReport starts.
''' </summary>
Public Class InventoryReports
    Inherits SELLETOCommon.DataCollectionBase

    ''' <summary>
    ''' Every WriteToLog and SetErrorInfo call in this class passes this constant as its module
    ''' argument, so log and error records from this collector can be told apart from those of other
    ''' collectors.
    ''' </summary>
    Private Const MODULE_NAME As String = "InventoryReports"

    ''' <summary>
    ''' Registry key for Internet Explorer
    ''' </summary>
    Private Const INTERNET_EXPLORER_REGISTRY_KEY As String = "SOFTWARE\Microsoft\Internet Explorer"

    ''' <summary>
    ''' Registry key path for IE
    ''' </summary>
    Private Const INTERNET_EXPLORER_REG_PATH As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App paths\IEXPLORE.EXE"

    ''' <summary>
    ''' Registry key for which version information is read
    ''' </summary>
    Private Const INTERNETEXPLORER_REGISTRY_KEY As String = "SOFTWARE\Microsoft\Internet Explorer"

    ''' <summary>
    ''' Registry key for Internet Explorer registration
    ''' </summary>
    Private Const INTERNET_EXPLORER_VERSION_KEY As String = "SOFTWARE\Microsoft\Internet Explorer\Registration"

    ''' <summary>
    ''' Defines the InstalledApplication Registry key
    ''' </summary>
    Public Const INSTALLED_APPLICATION_REGISTRY_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

    ''' <summary>
    ''' Processing dialog shown while the report is collected.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDialogManager

    ''' <summary>
    ''' Stores the Scan Profile Name for which the Report Collection Process is running
    ''' </summary>
    Private mstrScanProfileName As String = String.Empty

    ''' <summary>
    ''' Holds whatever object ConnectionMGRObject last received. It is passed unchanged as the first
    ''' argument of ConnectToComputer in the hardware paths, and it stays Nothing if the property is
    ''' never set.
    ''' </summary>
    Private objADObject As Object

    ''' <summary>
    ''' Serializes the parallel hardware workers that add rows to the shared report recordset.
    ''' </summary>
    Private ReadOnly mobjHardwareRecordsetLock As New Object

#Region "Properties"

    ''' <summary>
    ''' Defines the Type Of AD Enumeration. 0 indicates Network Neighborhood Enumeration, any other value AD Enumeration
    ''' </summary>
    Public Property EnumMode As Integer

    ''' <summary>
    ''' Contains value for whether to collect report information from Domain Controllers or not
    ''' </summary>
    Public Property DC As Boolean

    ''' <summary>
    ''' Contains value whether to collect report information from Servers or not.
    ''' </summary>
    Public Property Servers As Boolean

    ''' <summary>
    ''' Contains value whether to collect report information from Computers or not.
    ''' </summary>
    Public Property Computers As Boolean

    ''' <summary>
    ''' sets the object variable from the main form to make use of Internet gateway connection while collecting reports.
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal value As Object)
            ' The value is stored without any check, so Nothing here reaches ConnectToComputer as
            ' Nothing.
            objADObject = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Application's path to where the application is running from.
    ''' </summary>
    Public Property AppPath() As String
        Get
            ' Returns the field that CurrentPath also reads, so both report the same base folder.
            AppPath = mstrAppPath
        End Get
        Set(ByVal value As String)
            mstrAppPath = value
            ' Also copies the path into the global gstrAppPath, so code that reads the global sees
            ' the same folder. The two stay in step only when the path is set through this
            ' property.
            gstrAppPath = mstrAppPath
        End Set
    End Property

    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal value As String)
            ' Write-only, so nothing in this class reads the log file name back.
            mstrErrorLogFile = value
        End Set
    End Property

    Public WriteOnly Property HostName() As String
        Set(ByVal value As String)
            ' PrepareReport passes this value as the host argument of SetReportCollectionStatus.
            ' The hosts that are actually scanned come from the host-list tables, not from this
            ' field.
            mstrHostName = value
        End Set
    End Property

    Public WriteOnly Property DomainName() As String
        Set(ByVal value As String)
            ' The domain is the base filter of every host-list query, as in [Domain Name] = ...,
            ' and it is also the domain shown in the progress text. The scan must therefore set it
            ' before CollectData.
            mstrDomainName = value
        End Set
    End Property

    Public Function CurrentPath(ByRef strFileName As String) As String
        ' Puts exactly one backslash between the application path and the file name. For example,
        ' "C:\App" with "a.xml" gives "C:\App\a.xml", and "C:\App\" with "a.xml" also gives
        ' "C:\App\a.xml". With an empty path, Right returns "", which differs from "\", so the
        ' result is "\a.xml".
        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function

    ''' <summary>
    ''' Determines whether to enable/disable IP Address button while connecting to a computer
    ''' </summary>
    Public Property IsInteractive() As Boolean

    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal value As String)
            ' The WMI opens and ConnectToComputer use the password together with mstrUserName, and
            ' Utilities.EstablishSession runs only when both fields are non-empty.
            mstrPassword = value
        End Set
    End Property

    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal value As String)
            ' When the user name is empty, no explicit session is made before the registry reads,
            ' and the WMI calls receive the empty value as it stands.
            mstrUserName = value
        End Set
    End Property

#End Region

#Region "CollectData Method to initiate all other sub procedures and functions"

    ''' <summary>
    ''' Records the request in the class fields and shows the processing dialog, without collecting
    ''' anything itself. A window handle of 0 switches the dialog into schedule mode, and
    ''' strScanProfileName matters only for scan option 2.
    ''' </summary>
    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, _
                           ByVal strDatabaseName As String, ByVal iScanOption As Int16, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer, _
                           Optional ByVal strScanProfileName As String = "")

        ' The form is created here and handed to the manager, which shows and closes it.
        Dim objProcessingDlgBox As ProcessingDialogForm

        ' Any failure during setup jumps to the label below, which logs the error and returns
        ' without a dialog.
        On Error GoTo CollectData_Error

        ' These fields must all be set before ShowDialog, because PrepareReport and the collectors
        ' read them, not the parameters.
        mstrReportID = strReportID
        mClientWndHandle = lngWndHandle
        miScanOption = iScanOption
        mstrReportDBName = strDatabaseName
        mstrResourceName = strResourceName
        mstrTabName = strTabName
        mstrScanProfileName = strScanProfileName
        ' Both flags are reset so that a cancel from an earlier run cannot mark this run as
        ' cancelled.
        mblnReportCollectionCanceled = False
        mblnReportCollectionComplete = False

        objProcessingDlg = New ProcessingDialogManager
        objProcessingDlgBox = New ProcessingDialogForm

        objProcessingDlg.ProgressDialog = objProcessingDlgBox
        objProcessingDlg.DataCollectorObject = Me
        ' Schedule mode is on exactly when no client window handle was given. The AD branch of
        ' each collector checks it to decide whether to reload ConnectionDetails.xml and enumerate
        ' AD computers before reading the host list.
        objProcessingDlg.IsScheduleMode = IIf(mClientWndHandle = 0, True, False)
        objProcessingDlg.ShowCancelButton(True)
        ' The button is shown but disabled. A collector enables it only after it has set the
        ' progress maximum, and PrepareReport disables it again first, so cancelling is possible
        ' only while hosts are being visited.
        objProcessingDlg.CancelButtonEnabled = False
        ' Showing the dialog is the last step, so all state above is in place before the dialog
        ' starts.
        objProcessingDlg.ShowDialog()

        ' Keeps the normal path from falling into the error handler.
        Exit Sub

CollectData_Error:

        ' Err still holds the error that caused the jump, so its number and description are logged
        ' under this method's name.
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
    End Sub

#End Region

#Region "PrepareReport Method to Prepare the Inventory Summary Reports"

    ''' <summary>
    ''' Prepares the Inventory Summary Report data and updates Report Collection Status table after Report Collection (D-Done, C-Cancelled).
    ''' </summary>
    Public Sub PrepareReport()

        ' Set to "D" or "C" below and passed to SetReportCollectionStatus as the run's final
        ' state.
        Dim strReportCollectionStatus As String
        Dim strTimeStamp As String = String.Empty
        Try
            ' Cancel stays off until the chosen collector knows its host count and calls
            ' EnableCancelButton(True).
            objProcessingDlg.EnableCancelButton(False)
            objProcessingDlg.SetReportDescription("Preparing to collect report...")

            ' The default cursor is shown while collecting, and the Finally block switches to the
            ' wait cursor.
            Cursor.Current = Cursors.Default
            ' The tab name must match one of these two strings exactly. Any other tab collects
            ' nothing, yet a status is still written below, and that status is "D" unless a cancel
            ' arrived.
            Select Case mstrTabName
                Case "System software info"
                    GetSystemSoftwareInformation(miScanOption, mstrReportDBName)
                Case "System hardware info"
                    GetSystemHardwareInformation(miScanOption, mstrReportDBName)
            End Select

            ' The dialog closes before the status is written, whether the run finished or was
            ' cancelled.
            objProcessingDlg.CloseDialog()

            ' Completion is only claimed when no cancel arrived, and the status follows from that.
            ' For example, if the user cancels after 10 of 40 hosts, the flag is True, complete
            ' stays False from CollectData, and the status becomes "C".
            If mblnReportCollectionCanceled = False Then
                mblnReportCollectionComplete = True
            End If
            strReportCollectionStatus = "D" 'Done
            If mblnReportCollectionComplete = False Then
                strReportCollectionStatus = "C" 'Cancelled
            End If
            ' Getting the time stamp into report collection status based on the scan profile.
            strTimeStamp = Format(DateTime.Now, "dd MMM, yyyy, hh:mm:ss tt")
            ' Passes both the TimeStamp property and the formatted text. The text uses a two-digit
            ' day, an abbreviated month, a four-digit year and a 12-hour time with an AM/PM
            ' designator.
            SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, _
                                        strReportCollectionStatus, "Inventory Summary", TimeStamp, strTimeStamp)

        Catch ex As Exception
            ' Inside a Catch block, VB fills Err from the exception, so Err.Number and
            ' Err.Description describe ex here.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Finally
            strReportCollectionStatus = Nothing
            ' Runs on both the normal and the failed path, leaving the wait cursor in place after
            ' collection.
            Cursor.Current = Cursors.WaitCursor
        End Try
    End Sub

#End Region

#Region "System software info collection procedure"

    ''' <summary>
    ''' Preparing the system software information report
    ''' </summary>
    Private Sub GetSystemSoftwareInformation(ByVal iScanOption As Int16, ByVal strDatabaseName As String)

        ' Under Resume Next, a failing statement is skipped and execution goes on with the next
        ' one. One host's failure therefore does not end the scan, and a failed open simply leaves
        ' its flag False.
        On Error Resume Next

        Dim blnConnect As Boolean
        Dim blnScreenUpdate As Boolean
        Dim blnOpenConnection As Boolean = False
        Dim ConnectionStatus As ConMGRConnectionStatus
        Dim i As Integer
        Dim eConnectionTime As Long
        Dim lngFileTime As Integer
        Dim intRecordCount As Integer
        Dim objtempconn As Object = Nothing
        Dim objConnection As Object = Nothing
        Dim objRegistrykey As Object = Nothing
        Dim objWMIService As Object
        Dim objInstanceSet As Object
        Dim rs1 As Object = Nothing
        Dim rs As Object = Nothing
        Dim objComputerInformation As Object = Nothing
        Dim blnOpenRecordSet As Boolean = False
        Dim strWhereClause As String
        Dim strDomainName As String
        Dim strDBServerName As String
        Dim strDomain_Tablename As String = ""
        Dim strHostName As String
        Dim strSQLCommand As String
        Dim varErrorInfo As Object = Nothing
        Dim blnRowSet As Boolean

        Dim ServicesToSearch As New List(Of String)  ' collection to save the services to search if it was installed on the remote machine

        'Add the services to search in registry
        ServicesToSearch.Add("MSACCESS.EXE")
        ServicesToSearch.Add("EXCEL.EXE")
        ServicesToSearch.Add("ONENOTE.EXE")
        ServicesToSearch.Add("OUTLOOK.EXE")
        ServicesToSearch.Add("POWERPNT.EXE")
        ServicesToSearch.Add("WINWORD.EXE")
        ServicesToSearch.Add("GROOVE.EXE")
        ServicesToSearch.Add("INFOPATH.EXE")
        ServicesToSearch.Add("LYNC.EXE")

        ConnectionStatus = ConMGRConnectionStatus.ConMGRConnectionStatusNotConnected

        ' Every host-list query starts with this domain filter, and scan option 2 adds a profile
        ' filter to it below.
        strWhereClause = "[Domain Name] = " & Quotes(mstrDomainName)
        ' The scan option chooses the host-list table. Option 0 uses tblServers when EnumMode is 0
        ' and tblADServers otherwise, option 1 uses tblDomainSummaryHostsList, and option 2 uses
        ' tblProfileComputerList. Any other value leaves the table name empty.
        If iScanOption = 0 Then
            If EnumMode = 0 Then
                ' Adding different time stamp into Inventory Summary Tables.
                GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, "Inventory Summary", TimeStamp, DC, Servers, Computers)
                ' In network-neighborhood mode, GetSelectedComputerinDomains runs with the DC,
                ' Servers and Computers switches before the table name is chosen and the host list
                ' is read.
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblServers"
            Else
                'Connection should be found and then scheduled items should be collected.
                If objProcessingDlg.IsScheduleMode Then
                    ' Only in schedule mode does this reload the saved connection from
                    ' Settings\ConnectionDetails.xml under the configuration folder, followed by
                    ' an AD enumeration for the domain. Interactive runs read tblADServers as it
                    ' stands.
                    ReadExistingConnection(Path.Combine(RetrieveDataFromConfiguration(), "Settings", "ConnectionDetails.xml"))
                    CollectADComputersInDomainForSchedule(mstrDomainName, strDatabaseName, GetSQLTablesPrefixName("Inventory Summary", TimeStamp), DC, Servers, Computers)
                End If
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblADServers"
            End If
        ElseIf iScanOption = 1 Then
            strDBServerName = strDatabaseName
            ' The prefix from GetSQLTablesPrefixName is put in front of each table name, so the
            ' same base name can refer to timestamped copies of the table.
            strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblDomainSummaryHostsList"
        ElseIf iScanOption = 2 Then
            strDBServerName = strDatabaseName
            strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblProfileComputerList"
            ' Narrows the host list to one scan profile. For example, domain CORP and profile
            ' Daily give [Domain Name] = Quotes("CORP") AND [Profile Name] = Quotes("Daily").
            strWhereClause = strWhereClause + " AND " & "[Profile Name] = " & Quotes(mstrScanProfileName)
        End If


        ' Selects every column of the chosen host list. The loop below reads its "Host Name" and
        ' "Domain Name" fields.
        strSQLCommand = "SELECT * from " & strDomain_Tablename & " WHERE " & strWhereClause
        blnScreenUpdate = True

        ' Getting the Record count for the progress.
        lngFileTime = GetRecordCount(strDomain_Tablename, strDatabaseName, "Inventory Summary", strWhereClause)
        ' The progress maximum is the row count of the same table with the same filter. For
        ' example, with 40 hosts the bar runs from 0 to 40 and advances by one per host.
        objProcessingDlg.SetMaxProgressBarValue(lngFileTime)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")

        ' i is still 0 here, so the bar starts empty.
        objProcessingDlg.SetProgress(i, lngFileTime)
        objProcessingDlg.EnableCancelButton(True)

        ' Access goes through OpenConnection and OpenRecordSet with numeric cursor options, and
        ' any other backend goes through the Ex variants. Each close below uses the matching pair.
        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
            blnOpenConnection = OpenConnection(objConnection, strDatabaseName)
            blnOpenRecordSet = OpenRecordSet(rs, strSQLCommand, objConnection, 0, 1, 3)

        Else
            blnOpenConnection = OpenDBConnectionEx(objConnection, strDatabaseName)
            blnOpenRecordSet = OpenRecordsetEx(objConnection, rs, strSQLCommand)
        End If

        ' The recordset is closed only when it was opened, and the connection is closed only when
        ' it was opened.
        If blnOpenConnection Then
            If blnOpenRecordSet Then
                intRecordCount = rs.RecordCount

                ' The cancel flag is checked before each host, so a host that is already running
                ' finishes before the loop stops.
                Do While Not mblnReportCollectionCanceled And Not rs.EOF
                    ' This loop runs on the dialog's thread. Pumping messages when input is
                    ' pending lets the cancel click reach its handler between hosts.
                    If GetInputState() Then
                        Application.DoEvents()
                    End If

                    ' Reads the domain from the row and passes it on per host, while the progress
                    ' text keeps showing mstrDomainName.
                    strHostName = rs("Host Name").value
                    strDomainName = rs("Domain Name").value
                    objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "... " _
                        & vbNewLine & "Processing: " & strHostName)

                    'we need to first connect to the computer. depending on ping options.
                    blnConnect = IsHostPinging(strHostName, eConnectionTime)

                    ' Opens a session to the host with the stored credentials, but only when both
                    ' the user name and the password are present.
                    If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                        Dim intError As Integer
                        Utilities.EstablishSession(strHostName, mstrUserName, mstrPassword, intError, 0)
                    End If


                    If IsNothing(varErrorInfo) = False Then
                        varErrorInfo = Nothing
                    End If

                    ' Collects the OS, IE and MS Office information of the computer.
                    GetInventorySoftwareInformationUsingParallel(strHostName, strDomainName, mstrUserName, mstrPassword, strDatabaseName)

                    ' Progress advances after each host whether or not its collection succeeded.
                    i = i + 1
                    objProcessingDlg.SetProgress(i, lngFileTime)

                    ' Advances the host list; without this the loop would revisit the same row.
                    rs.MoveNext()
                Loop

                ' Access closes take a row-set flag, which is set to True each time before the
                ' call.
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    blnRowSet = True
                    Call CloseRecordset(rs, blnRowSet)
                Else
                    Call CloseRecordsetEx(rs)
                End If
            End If
            ' Closes the connection that this method opened for the host list.
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(objConnection)
            Else
                Call CloseDBConnectionEx(objConnection)
            End If
        End If

        objComputerInformation = Nothing
        objWMIService = Nothing
        objInstanceSet = Nothing

        ' The cleanup below runs whether or not the opens succeeded, and it acts only on objects
        ' that are not Nothing.
        If rs1 IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                blnRowSet = True
                Call CloseRecordset(rs1, blnRowSet)
            Else
                Call CloseRecordsetEx(rs1)
            End If
        End If

        If rs IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                blnRowSet = True
                Call CloseRecordset(rs, blnRowSet)
            Else
                Call CloseRecordsetEx(rs)
            End If
        End If

        If objtempconn IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(objtempconn)
            Else
                Call CloseDBConnectionEx(objtempconn)
            End If
        End If

        If objConnection IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(objConnection)
            Else
                Call CloseDBConnectionEx(objConnection)
            End If
        End If

        If IsNothing(varErrorInfo) = False Then
            varErrorInfo = Nothing
        End If

        objRegistrykey = Nothing
    End Sub


    ''' <summary>
    ''' Executing the given command with the given parameter values (@p0, @p1, ...)
    ''' </summary>
    Private Function ExecQuery(ByVal cnObj As OleDbConnection, ByVal cnObj_M_P As SqlClient.SqlConnection, ByVal srtSQL As String, ByVal ParamArray arrValues() As Object)
        ' Runs one parameterized non-query on the open connection that matches the backend.
        ' Failures are logged and swallowed, so callers cannot tell from the call whether the row
        ' was written.
        Try
            ' Access uses cnObj and SQL Server uses cnObj_M_P, and the other connection argument
            ' is ignored. For any other backend, neither branch runs.
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Try
                    Using ocmd As New OleDbCommand
                        ocmd.CommandText = srtSQL
                        ocmd.Connection = cnObj
                        ' A CommandTimeout of 0 means the command waits without limit.
                        ocmd.CommandTimeout = 0
                        ' Parameters are named @p0, @p1 and so on, in argument order. OLE DB binds
                        ' them by position, so the argument order must match the order of the
                        ' placeholders in the SQL. For example, five values fill @p0 through @p4
                        ' left to right.
                        For intIndex As Integer = 0 To arrValues.Length - 1
                            ' Each value is sent as text via GetParameterValue, so a Short
                            ' processor count of 2 is stored as "2".
                            ocmd.Parameters.AddWithValue("@p" & intIndex, GetParameterValue(arrValues(intIndex)))
                        Next
                        ocmd.ExecuteNonQuery()
                        ocmd.Dispose()
                    End Using

                Catch ex As Exception
                    ' Logs under the label "MDB Connection" with the exception message, not
                    ' Err.Description.
                    WriteToLog(Err.Number, ex.Message, MODULE_NAME, "MDB Connection")
                End Try
            ElseIf ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                Try
                    Using SqlCmd As New SqlClient.SqlCommand
                        SqlCmd.CommandText = srtSQL
                        SqlCmd.Connection = cnObj_M_P
                        For intIndex As Integer = 0 To arrValues.Length - 1
                            ' SqlClient binds by name, so here the @pN names must match the
                            ' placeholders in the SQL.
                            SqlCmd.Parameters.AddWithValue("@p" & intIndex, GetParameterValue(arrValues(intIndex)))
                        Next

                        SqlCmd.CommandTimeout = 0
                        SqlCmd.ExecuteNonQuery()
                        SqlCmd.Dispose()
                    End Using
                Catch ex As Exception
                    ' Same pattern as the Access branch, logged under the label "SQL Connection".
                    WriteToLog(Err.Number, ex.Message, MODULE_NAME, "SQL Connection")
                End Try
            End If

        Catch ex As Exception
            ' Outer guard for failures outside the two inner Try blocks.
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "ExecQuery")
        End Try
    End Function

    ''' <summary>
    ''' Returns the text stored for a value in the report tables
    ''' </summary>
    Private Shared Function GetParameterValue(ByVal objValue As Object) As String
        ' Both Nothing and DBNull become an empty string, so a missing value is stored as ""
        ' rather than NULL.
        If objValue Is Nothing OrElse IsDBNull(objValue) Then
            Return String.Empty
        End If
        ' ToString uses the current culture, so the decimal separator of a number follows the
        ' machine's settings.
        Return objValue.ToString()
    End Function

    ''' <summary>
    ''' Returns the array item at the index, or Nothing when the array is Nothing or too short
    ''' </summary>
    Private Shared Function GetArrayItem(ByVal arrValues As Array, ByVal intIndex As Integer) As Object
        ' Any index outside 0 to the upper bound returns Nothing instead of throwing. For example,
        ' with a three-item array, indexes 0 to 2 return items, while 3 and -1 return Nothing,
        ' which GetParameterValue then turns into "".
        If arrValues Is Nothing OrElse intIndex < 0 OrElse intIndex > arrValues.GetUpperBound(0) Then
            Return Nothing
        End If
        ' Works for any one-dimensional array type, which lets the String() and Short() arrays of
        ' the hardware insert share this helper.
        Return arrValues.GetValue(intIndex)
    End Function

    ''' <summary>
    ''' For collecting the system software information
    ''' </summary>
    Public Sub GetComputerInformation(ByVal objComputerInformation As Object, ByVal strDatabaseName As String)
        Dim blnConnect As Boolean
        Dim files() As String
        Dim lngCounter As Integer
        Dim lngFileTime As Long
        Dim i As Integer
        Dim objOS As Object = Nothing
        Dim objtempconn As Object = Nothing
        Dim objKB As Object = Nothing
        Dim rs2 As Object = Nothing
        Dim rs As Object = Nothing
        Dim productInfo As Object
        Dim objProduct As Object
        Dim objOperatingSystem As Object
        Dim objOperatingSystems As Object
        Dim directories() As String
        Dim strDomainName As String
        Dim strProdName As String = ""
        Dim strHostName As String
        Dim varTempMSOffice As Object = Nothing
        Dim varErrorInfo As Object = Nothing

        Dim ServicesToSearch As New List(Of String)  ' collection to save the services to search if it was installed on the remote machine

        'Add the services to search in registry
        ServicesToSearch.Add("MSACCESS.EXE")
        ServicesToSearch.Add("EXCEL.EXE")
        ServicesToSearch.Add("ONENOTE.EXE")
        ServicesToSearch.Add("OUTLOOK.EXE")
        ServicesToSearch.Add("POWERPNT.EXE")
        ServicesToSearch.Add("WINWORD.EXE")
        ServicesToSearch.Add("GROOVE.EXE")
        ServicesToSearch.Add("INFOPATH.EXE")
        ServicesToSearch.Add("LYNC.EXE")

        Dim subdir As DirectoryInfo
        Dim file As FileInfo
        Dim info As FileVersionInfo

        Try
            ' The argument must expose "Host Name" and "Domain Name" fields with a value member,
            ' like the host-list rows read elsewhere.
            strHostName = objComputerInformation("Host Name").value
            strDomainName = objComputerInformation("Domain Name").value
            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "... " _
                        & vbNewLine & "Processing: " & strHostName)
            ' lngFileTime receives the value that IsHostPinging returns through its second
            ' argument. The unreachable branch below records it as the error number.
            blnConnect = IsHostPinging(strHostName, lngFileTime)
            If blnConnect Then
                'connection is successful.

                If IsNothing(varTempMSOffice) = False Then
                    varTempMSOffice = Nothing
                End If

                ' Opens root\cimv2 with the class credentials. On failure, varTempMSOffice
                ' receives a two-item error, number then description, which the Else branch
                ' records.
                If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, objOS, varTempMSOffice) Then
                    ' In WQL, % matches any run of characters, so this matches any product whose
                    ' install location contains "Microsoft Office".
                    objProduct = objOS.ExecQuery("SELECT * FROM Win32_Product where InstallLocation like '%Microsoft Office%'")
                    If Not objProduct Is Nothing Then
                        If objProduct.Count > 0 Then
                            ' The rows here follow a section layout: a title row, then a row of
                            ' six column captions, then one row per product in the same six
                            ' columns.
                            rs.AddNew()
                            rs("Domain Name") = strDomainName
                            rs("InventorySoftwareReports1") = "MS Office Information"

                            rs.Update()
                            rs.AddNew()
                            rs("Domain Name") = strDomainName
                            rs("InventorySoftwareReports1") = "Host Name"
                            rs("InventorySoftwareReports2") = "Office/Module Name"
                            rs("InventorySoftwareReports3") = "Office version"
                            rs("InventorySoftwareReports4") = "Module version"
                            rs("InventorySoftwareReports5") = "Office install location"
                            rs("InventorySoftwareReports6") = "Module install location"

                            Err.Clear()
                            rs.Update()
                            For Each productInfo In objProduct
                                rs.AddNew()
                                rs("Domain Name") = strDomainName
                                rs("InventorySoftwareReports1") = strHostName
                                If Not IsDBNull(productInfo.Name) Then
                                    rs("InventorySoftwareReports2") = productInfo.Name
                                End If
                                If Err.Number <> 0 Then
                                    'write the error information
                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMSOfficeInformation")
                                End If

                                If Not IsDBNull(productInfo.Version) Then
                                    rs("InventorySoftwareReports3") = productInfo.Version
                                End If
                                If Err.Number <> 0 Then
                                    'write the error information
                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMSOfficeInformation")
                                End If

                                If Not IsDBNull(productInfo.InstallLocation) Then
                                    rs("InventorySoftwareReports4") = productInfo.InstallLocation
                                End If
                                If Err.Number <> 0 Then
                                    'write the error information
                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMSOfficeInformation")
                                End If

                                ' code to get the version of Microsoft office install location
                                directories = Directory.GetDirectories("\\" & strHostName.Trim & "\" & productInfo.InstallLocation.ToString.Replace(":", "$"))

                                ' The directory listing above goes through the host's
                                ' administrative share by replacing ":" with "$". For example,
                                ' host PC1 and location C:\Office\ give \\PC1\C$\Office\. Only
                                ' subfolders whose names contain "Office" are searched for
                                ' executables.
                                For Each foundDir As String In directories
                                    subdir = New DirectoryInfo(foundDir)
                                    If subdir.Name.Contains("Office") Then
                                        files = Directory.GetFiles(productInfo.InstallLocation & "\" & subdir.Name, "*.exe")
                                        For Each foundFiles As String In files
                                            file = New FileInfo(foundFiles)
                                            ' List.Contains compares strings case-sensitively, so
                                            ' "winword.exe" in lower case does not match the
                                            ' "WINWORD.EXE" entry.
                                            If ServicesToSearch.Contains(file.Name) Then

                                                info = FileVersionInfo.GetVersionInfo(foundFiles)
                                                ' The file's version is used only when the product
                                                ' name contains the file description. For example, a
                                                ' product named "Suite Word Pro" matches an
                                                ' executable described as "Word Pro".
                                                If productInfo.Name.ToString.Contains(info.FileDescription) Then
                                                    rs("InventorySoftwareReports5") = info.FileVersion
                                                    rs("InventorySoftwareReports6") = productInfo.InstallLocation & subdir.Name

                                                End If
                                            End If

                                        Next
                                    End If
                                Next

                                ' Err is cleared first so that the check below reflects only the
                                ' Update.
                                Err.Clear()
                                rs.Update()
                                If Err.Number <> 0 Then
                                    'write the error information
                                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfo")
                                    ' Leaves the pending new row so that the next AddNew can start
                                    ' cleanly.
                                    rs.CancelUpdate()
                                End If
                            Next
                        Else
                            ' An empty result records error -1 against the host instead of writing
                            ' rows.
                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "MS Office Information", -1, "No Operating System information available or WMI returned an error.", _
                                        MODULE_NAME, "GetOSInfo", "OSInfos", TimeStamp)
                        End If
                    End If
                    '-------------------------------------------------------------------------------
                    ' collecting operating system info
                    '-------------------------------------------------------------------------------

                    rs.AddNew()
                    ' Starts the operating-system section with a title row, followed by a caption
                    ' row and data rows.
                    rs("Domain Name") = strDomainName

                    rs("InventorySoftwareReports1") = "Operating system Information"
                    rs.Update()

                    ' Win32_OperatingSystem normally returns one instance per running OS, which
                    ' gives one data row.
                    objOperatingSystems = objOS.ExecQuery("SELECT * FROM Win32_OperatingSystem")

                    If Not objOperatingSystems Is Nothing Then
                        If objOperatingSystems.Count > 0 Then
                            rs.AddNew()

                            rs("Domain Name") = strDomainName
                            rs("InventorySoftwareReports1") = "Host Name"
                            rs("InventorySoftwareReports2") = "Name"
                            rs("InventorySoftwareReports3") = "Version"
                            rs("InventorySoftwareReports4") = "Service Pack"
                            rs("InventorySoftwareReports5") = "Product ID"
                            rs("InventorySoftwareReports6") = "System Type"

                            Err.Clear()
                            rs.Update()
                            For Each objOperatingSystem In objOperatingSystems
                                rs.AddNew()
                                rs("Domain Name") = strDomainName
                                rs("InventorySoftwareReports1") = strHostName

                                ' Maps the WMI properties to the columns: Caption to name,
                                ' Version, CSDVersion to service pack, SerialNumber to product ID
                                ' and OSArchitecture to system type.
                                rs("InventorySoftwareReports2") = objOperatingSystem.Caption

                                rs("InventorySoftwareReports3") = objOperatingSystem.Version

                                rs("InventorySoftwareReports4") = objOperatingSystem.CSDVersion

                                rs("InventorySoftwareReports5") = objOperatingSystem.SerialNumber

                                rs("InventorySoftwareReports6") = objOperatingSystem.OSArchitecture

                            Next

                            Err.Clear()
                            rs.Update()
                        End If
                    End If

                Else
                    ' The WMI open failed, so the error that WMIOpenObjectEx returned is recorded
                    ' and then cleared.
                    If Not IsNothing(varTempMSOffice) Then
                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varTempMSOffice(0), varTempMSOffice(1), _
                                MODULE_NAME, "GetOSInfo", "OSInfos", TimeStamp)
                        varTempMSOffice = Nothing
                    End If
                End If
            Else

                ' The host did not answer the ping. The value from IsHostPinging is stored as the
                ' error number.
                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", lngFileTime, "Unable to bind to computer", _
                                MODULE_NAME, "GetOSInfo", "OSInfos", TimeStamp)
            End If


            lngCounter = lngCounter + 1
            objProcessingDlg.SetProgress(lngCounter, i)
            rs2.MoveNext()
        Catch ex As Exception
            ' Any failure for this host is logged under this method's name.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerInformation")
        End Try
    End Sub

    ''' <summary>
    ''' Get the Registry Key Value
    ''' </summary>
    Public Function GetRegistryKeyValue(ByVal servername As String, ByVal keypath As String, ByVal keyname As String) As String
        ' Starts empty, so a missing key or a failed open returns "".
        Dim strkeyvalue As String = String.Empty
        Try
            ' Opening HKLM on another machine needs the Remote Registry service and access rights
            ' on the target. A failure is logged and "" is returned.
            Dim oreg As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, servername)
            ' The key is opened read-only because the code only reads values.
            Dim dskey As Microsoft.Win32.RegistryKey = oreg.OpenSubKey(keypath, False)
            ' A missing key leaves the result "". A missing value makes GetValue return Nothing,
            ' and with Option Strict Off a numeric value such as 1 is converted to "1".
            If Not IsNothing(dskey) Then
                strkeyvalue = dskey.GetValue(keyname)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "GetRegistryKeyValue")
        End Try
        Return strkeyvalue
    End Function

#End Region

#Region "Inventory Software Information Collection"

    ''' <summary>
    ''' Collects the software information of all computers of the domain in parallel
    ''' </summary>
    Private Sub GetInventorySoftwareInformation(ByVal iScanOption As Int16, ByVal strDatabaseName As String)

        Dim blnScreenUpdate As Boolean
        Dim blnOpenConnection As Boolean = False
        Dim blnOpenTempConnection As Boolean = False
        Dim ConnectionStatus As ConMGRConnectionStatus
        Dim ReportItemsCollection As New List(Of String)
        Dim conn As Object = Nothing
        Dim objtempconn As Object = Nothing
        Dim rs As Object = Nothing
        Dim varErrorInfo As Object = Nothing
        Dim blnOpenRecordSet As Boolean = False
        Dim blnOpenTempRecordSet As Boolean = False
        Dim strWhereClause As String
        Dim strDBServerName As String
        Dim strDomain_Tablename As String = ""
        Dim strSQLCommand As String
        Dim varTempMSOffice As Object = Nothing
        Dim objRegistrykey As Object = Nothing
        Dim i As Integer
        Dim lngFileTime As Integer
        Dim blnRowSet As Boolean

        Try

            ConnectionStatus = ConMGRConnectionStatus.ConMGRConnectionStatusNotConnected

            ' The host list comes from the same table and filter rules as in
            ' GetSystemSoftwareInformation.
            strWhereClause = "[Domain Name] = " & Quotes(mstrDomainName)
            If iScanOption = 0 Then
                If EnumMode = 0 Then
                    ' Adding different time stamp into Inventory Summary Tables.
                    GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, "Inventory Summary", TimeStamp, DC, Servers, Computers)
                    strDBServerName = strDatabaseName
                    strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblServers"
                Else
                    'Connection should be found and then scheduled items should be collected.
                    If objProcessingDlg.IsScheduleMode Then

                        ReadExistingConnection(Path.Combine(RetrieveDataFromConfiguration(), "Settings", "ConnectionDetails.xml"))

                        CollectADComputersInDomainForSchedule(mstrDomainName, strDatabaseName, GetSQLTablesPrefixName("Inventory Summary", TimeStamp), DC, Servers, Computers)

                    End If

                    strDBServerName = strDatabaseName
                    strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblADServers"
                End If
            ElseIf iScanOption = 1 Then
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblDomainSummaryHostsList"
            ElseIf iScanOption = 2 Then
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblProfileComputerList"
                strWhereClause = strWhereClause + " AND " & "[Profile Name] = " & Quotes(mstrScanProfileName)
            End If

            strSQLCommand = "SELECT * from " & strDomain_Tablename & " WHERE " & strWhereClause
            blnScreenUpdate = True

            ' Getting the Record count for the progress.
            lngFileTime = GetRecordCount(strDomain_Tablename, strDatabaseName, "Inventory Summary", strWhereClause)
            objProcessingDlg.SetMaxProgressBarValue(lngFileTime)
            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")

            objProcessingDlg.SetProgress(i, lngFileTime)
            objProcessingDlg.EnableCancelButton(True)

            ' The first recordset uses "where 1=2", which returns the table's columns but no rows.
            ' The host list is read through a second connection.
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                blnOpenConnection = OpenConnection(conn, strDatabaseName)
                blnOpenRecordSet = OpenRecordSet(rs, "select * from " & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblInventorySoftwareReports where 1=2", conn, 0, 3, 3)
                blnOpenTempConnection = OpenConnection(objtempconn, strDatabaseName)
                blnOpenTempRecordSet = OpenRecordSet(varErrorInfo, strSQLCommand, objtempconn, 0, 1, 3)

            Else
                blnOpenConnection = OpenDBConnectionEx(conn, strDatabaseName)
                blnOpenRecordSet = OpenRecordsetEx(conn, rs, "select * from " & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblInventorySoftwareReports where 1=2")
                blnOpenTempConnection = OpenDBConnectionEx(objtempconn, strDatabaseName)
                blnOpenTempRecordSet = OpenRecordsetEx(objtempconn, varErrorInfo, strSQLCommand)
            End If

            ' The hosts are visited only when the host-list connection and recordset both opened.
            If blnOpenTempConnection Then
                If blnOpenTempRecordSet Then

                    Dim strComputers As List(Of String) = New List(Of String)

                    ' All host names are read into memory first, so the parallel workers never
                    ' touch the recordset, which is used from only this thread.
                    While Not varErrorInfo.EOF
                        strComputers.Add(varErrorInfo("Host Name").Value)  ' adds the hosts to collection to make use of in parallel loop
                        varErrorInfo.MoveNext()
                    End While

                    For Each comp As String In strComputers
                        ReportItemsCollection.Add(comp)
                        ReportItemsCollection.Add(comp)
                        ReportItemsCollection.Add(comp)
                        ReportItemsCollection.Add(comp)
                        ReportItemsCollection.Add(comp)
                        ReportItemsCollection.Add(comp)
                        ReportItemsCollection.Add(comp)

                    Next

                    Dim pOptions As ParallelOptions = New ParallelOptions()

                    ' Caps the number of concurrent hosts at the processor count. For example, 8
                    ' cores means at most 8 hosts are scanned at once.
                    pOptions.MaxDegreeOfParallelism = Environment.ProcessorCount

                    ' Parallel.ForEach returns only after every host has finished, so the closes
                    ' below run after all the workers. Each worker opens its own database
                    ' connection in GetSystemSoftwareSummaryInfoParallel.
                    Dim result1 As ParallelLoopResult = Parallel.ForEach(Of String)(strComputers, pOptions,
                                                                                        Sub(ByVal strHost As String)
                                                                                            ' The cancel flag is read when a host starts. Hosts
                                                                                            ' already running finish, and a skipped host still
                                                                                            ' counts toward progress, so the bar still reaches
                                                                                            ' its end.
                                                                                            If Not mblnReportCollectionCanceled Then
                                                                                                GetSystemSoftwareSummaryInfoParallel(strHost, mstrDomainName, mstrUserName, mstrPassword, strDatabaseName)
                                                                                            End If

                                                                                            ' Interlocked.Increment returns the new value
                                                                                            ' atomically. For example, three workers finishing
                                                                                            ' at once get 1, 2 and 3 rather than repeating a
                                                                                            ' value, as i = i + 1 could.
                                                                                            Dim intDone As Integer = System.Threading.Interlocked.Increment(i) ' increase progress
                                                                                            objProcessingDlg.SetProgress(intDone, lngFileTime)

                                                                                        End Sub)


                    ' The host list is closed only after the parallel loop has returned.
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                        blnRowSet = True
                        Call CloseRecordset(varErrorInfo, blnRowSet)
                    Else
                        Call CloseRecordsetEx(varErrorInfo)
                    End If


                End If

                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    Call CloseConnection(objtempconn)
                Else
                    Call CloseDBConnectionEx(objtempconn)
                End If

            End If

            ' The cleanup below acts on each object that is still set, whatever path was taken
            ' above.
            If rs IsNot Nothing Then
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    blnRowSet = True
                    Call CloseRecordset(rs, blnRowSet)
                Else
                    Call CloseRecordsetEx(rs)
                End If
            End If

            If varErrorInfo IsNot Nothing Then
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    blnRowSet = True
                    Call CloseRecordset(varErrorInfo, blnRowSet)
                Else
                    Call CloseRecordsetEx(varErrorInfo)
                End If
            End If

            If conn IsNot Nothing Then
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    Call CloseConnection(conn)
                Else
                    Call CloseDBConnectionEx(conn)
                End If
            End If

            If objtempconn IsNot Nothing Then
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    Call CloseConnection(objtempconn)
                Else
                    Call CloseDBConnectionEx(objtempconn)
                End If
            End If

            If IsNothing(varTempMSOffice) = False Then
                varTempMSOffice = Nothing
            End If

            objRegistrykey = Nothing

        Catch ex As Exception
            ' Any exception in setup or cleanup ends the method here and is logged under its name.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetInventorySoftwareInformation")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the Report DataTable of a computer with its OS, IE and MS Office information and saves it
    ''' </summary>
    Private Sub GetInventorySoftwareInformationUsingParallel(ByVal strHostName As String, ByVal strDomainName As String, _
                                                  ByVal strUserName As String, ByVal strPassword As String, _
                                                  ByVal strDatabaseName As String)
        Dim blnConnect As Boolean
        Dim varComputerHostHeader As DataTable
        Dim intSrcIEConfigRow As Integer = 0
        Dim eConnectionTime As Long
        Dim collectIEInfo As List(Of String)
        Dim collectMSOffice As List(Of String)
        Dim collecWIN32CSP As List(Of String)
        ' Each call opens its own connection, OLE DB for Access and SqlConnection for SQL Server,
        ' and closes it in Finally. Concurrent calls therefore never share a connection.
        Dim objConnection As OleDbConnection = Nothing
        Dim conn_M_P As SqlClient.SqlConnection = Nothing
        Dim intSrcMSOfficeRow As Integer = 0
        Dim varErrorInfo As Object = Nothing

        collecWIN32CSP = New List(Of String)
        collectIEInfo = New List(Of String)
        collectMSOffice = New List(Of String)
        varComputerHostHeader = New DataTable

        Try
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                OpenOLEDBConnection(objConnection, strDatabaseName)
            Else
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                    ' The SQL Server connection is opened with GetSQLDBName() rather than
                    ' strDatabaseName.
                    OpenSQLConnection(conn_M_P, GetSQLDBName())
                End If  ' microsoft sql database
            End If  ' backend database

            objProcessingDlg.SetReportDescription(String.Format("Collecting {0} Information for {1}... {2}Processing: {3}", mstrTabName, Quotes(mstrDomainName), vbNewLine, strHostName))

            'we need to first connect to the computer. depending on ping options.
            blnConnect = IsHostPinging(strHostName, eConnectionTime)

            ' Each row holds one line of OS, IE and Office text side by side, so the three lists
            ' are zipped by position into as many rows as the longest list that created them.
            varComputerHostHeader.Columns.Add("Host Name", GetType(String))
            varComputerHostHeader.Columns.Add("OS Information", GetType(String))
            varComputerHostHeader.Columns.Add("Internet Configuration", GetType(String))
            varComputerHostHeader.Columns.Add("MS Office Information", GetType(String))

            ' An unreachable host gets a "Connect to computer" error record, and no rows are
            ' written for it.
            If blnConnect Then
                ' Adds five "label: value" lines per OS instance to collecWIN32CSP.
                CollectOSInformation(strHostName, strDomainName, strDatabaseName, varErrorInfo, collecWIN32CSP)

                For Each os As String In collecWIN32CSP
                    ' Adding only two values leaves columns 2 and 3 as DBNull until the IE or
                    ' Office step fills them.
                    varComputerHostHeader.Rows.Add(strHostName, os)
                Next

                'check if the registry access is allowed if allowed get the IE information
                If IsRegistryAccessAllowed(strHostName, INSTALLED_APPLICATION_REGISTRY_KEY) Then  ' has access to Microsoft key

                    'get the Internet Explorer version details
                    CollectIEInformation(strHostName, strDomainName, strDatabaseName, collectIEInfo)
                    ' If no OS rows exist, each IE line becomes its own row. Otherwise the IE
                    ' lines fill column 2 of the existing rows from row 0. For example, with 5 OS
                    ' rows and 3 IE lines, rows 0 to 2 get IE text and rows 3 and 4 keep DBNull.
                    If varComputerHostHeader.Rows.Count = 0 Then
                        For Each IE As String In collectIEInfo
                            varComputerHostHeader.Rows.Add(strHostName, "", IE)
                        Next
                    Else
                        For Each IE As String In collectIEInfo
                            varComputerHostHeader.Rows(intSrcIEConfigRow)(2) = IE  ' 2 refers to IE information
                            intSrcIEConfigRow = intSrcIEConfigRow + 1
                        Next
                    End If

                Else
                    ' Without remote registry access, the IE lines are skipped and an error is
                    ' recorded, but Office collection is still attempted.
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "GetIESummaryRegistryAccess", -1, "No Access to the Remote Registry", _
                        MODULE_NAME, "GetIESummary", "IEConfigurations", TimeStamp)
                End If

                ' CollectMSOfficeInformation runs its own registry check and returns without
                ' adding lines when it finds no Office entries.
                CollectMSOfficeInformation(strHostName, strDomainName, strDatabaseName, varErrorInfo, collectMSOffice)
                ' The test runs after the IE step, so Office lines fill rows that either the OS
                ' step or the IE step created, from row 0 onward.
                If varComputerHostHeader.Rows.Count = 0 Then
                    For Each os As String In collectMSOffice
                        varComputerHostHeader.Rows.Add(strHostName, "", "", os)
                    Next
                Else
                    For Each os As String In collectMSOffice
                        varComputerHostHeader.Rows(intSrcMSOfficeRow)(3) = os  ' 3 refers to mso information
                        intSrcMSOfficeRow = intSrcMSOfficeRow + 1
                    Next
                End If

                ' Writes one insert per table row, repeating the domain and host. For example, 5
                ' rows give 5 records for the host.
                If varComputerHostHeader.Rows.Count > 0 Then

                    For Each collumnsheader As DataRow In varComputerHostHeader.Rows

                        ' ToString on DBNull gives "", so unfilled cells are stored as empty text.
                        Dim strOSInfo1 As String = collumnsheader(1).ToString
                        Dim strIEInfo1 As String = collumnsheader(2).ToString
                        Dim strMSOfficeInfo1 As String = collumnsheader(3).ToString

                        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                            ' The Access table name carries no prefix, while the SQL Server name
                            ' gets the GetSQLTablesPrefixName prefix in brackets.
                            ExecQuery(objConnection, conn_M_P, "Insert into tblInventorySoftwareReports ([Domain Name], [Host Name], [Operating System information], [Internet Explorer information], [MS Office information]) values(@p0, @p1, @p2, @p3, @p4)", _
                                      strDomainName, strHostName, strOSInfo1, strIEInfo1, strMSOfficeInfo1)
                        ElseIf ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                            ExecQuery(objConnection, conn_M_P, "Insert into [" & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblInventorySoftwareReports] ([Domain Name], [Host Name], [Operating System information], [Internet Explorer information], [MS Office information]) " & _
                                                 "values(@p0, @p1, @p2, @p3, @p4)", strDomainName, strHostName, strOSInfo1, strIEInfo1, strMSOfficeInfo1)
                        End If

                    Next

                End If

            Else
                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", eConnectionTime, "Unable to bind to computer", _
                        MODULE_NAME, "GetOSInfo", "OSInfos", TimeStamp)

            End If
        Catch ex As Exception
            ' A failure for this host is logged with the exception message, and the Finally block
            ' still closes the connection.
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "GetInventorySoftwareInformationUsingParallel")
        Finally
            ' Closes whichever connection the backend branch opened, including after an exception.
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                CloseOLEDBConnection(objConnection)
            Else
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                    CloseSQLConnection(conn_M_P, False)
                End If
            End If
        End Try

    End Sub

    ''' <summary>
    ''' collecting the system software information
    ''' </summary>
    Public Sub GetSystemSoftwareSummaryInfoParallel(ByVal strHostName As String, ByVal strDomainName As String, _
                                                    ByVal strUserName As String, ByVal strPassword As String, _
                                                    ByVal strDatabaseName As String)
        ' Builds the same per-host rows as GetInventorySoftwareInformationUsingParallel and
        ' inserts them. It differs in opening a session before the registry step and in writing no
        ' error record for an unreachable host.
        Dim blnConnect As Boolean
        Dim intError As Integer
        Dim eConnectionTime As Long
        Dim collectIEInfo As List(Of String)
        Dim collectMSOffice As List(Of String)
        Dim collecWIN32CSP As List(Of String)
        Dim objConnection As OleDbConnection = Nothing
        Dim conn_M_P As SqlClient.SqlConnection = Nothing
        Dim varErrorInfo As Object = Nothing

        collecWIN32CSP = New List(Of String)
        collectIEInfo = New List(Of String)
        collectMSOffice = New List(Of String)

        Dim varComputerHostHeader As DataTable
        Dim intSrcMSOfficeRow As Integer
        Dim intSrcIEConfigRow As Integer

        Try
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                OpenOLEDBConnection(objConnection, strDatabaseName)
            Else
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                    OpenSQLConnection(conn_M_P, GetSQLDBName())
                End If  ' microsoft sql database
            End If  ' backend database

            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "... " _
                                       & vbNewLine & "Processing: " & strHostName)

            'we need to first connect to the computer. depending on ping options.
            blnConnect = IsHostPinging(strHostName, eConnectionTime)

            ' A new table is made per call, so concurrent workers never share rows.
            varComputerHostHeader = New DataTable

            varComputerHostHeader.Columns.Add("Host Name", GetType(String))
            varComputerHostHeader.Columns.Add("OS Information", GetType(String))
            varComputerHostHeader.Columns.Add("Internet Configuration", GetType(String))
            varComputerHostHeader.Columns.Add("MS Office Information", GetType(String))

            If blnConnect Then
                ' OS lines come first and create the base rows that the IE and Office steps fill
                ' in.
                CollectOSInformation(strHostName, strDomainName, strDatabaseName, varErrorInfo, collecWIN32CSP)


                For Each os As String In collecWIN32CSP
                    varComputerHostHeader.Rows.Add(strHostName, os)
                Next

                'open the IE connection 
                If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                    ' The session uses the class fields mstrUserName and mstrPassword, and it is
                    ' opened after the WMI OS step and before the remote registry reads.
                    Utilities.EstablishSession(strHostName, mstrUserName, mstrPassword, intError, 0)
                End If

                'check if the registry access is allowed if allowed get the IE information
                If IsRegistryAccessAllowed(strHostName, INSTALLED_APPLICATION_REGISTRY_KEY) Then  ' has access to Microsoft key

                    'get the Internet Explorer version details
                    CollectIEInformation(strHostName, strDomainName, strDatabaseName, collectIEInfo)
                    ' The counter restarts at row 0 so that IE lines line up with the first OS
                    ' rows.
                    intSrcIEConfigRow = 0
                    If varComputerHostHeader.Rows.Count = 0 Then
                        For Each IE As String In collectIEInfo
                            varComputerHostHeader.Rows.Add(strHostName, "", IE)
                        Next
                    Else


                        For Each IE As String In collectIEInfo

                            ' Writing to column 2 of an existing row fills it in place instead of
                            ' adding a new row.
                            varComputerHostHeader.Rows(intSrcIEConfigRow)(2) = IE  ' 2 refers to IE information
                            intSrcIEConfigRow = intSrcIEConfigRow + 1
                        Next
                    End If


                Else

                    ' No registry access produces an error record under
                    ' "GetIESummaryRegistryAccess" and skips the IE lines.
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "GetIESummaryRegistryAccess", -1, "No Access to the Remote Registry", _
                        MODULE_NAME, "GetIESummary", "IEConfigurations", TimeStamp)
                End If

                CollectMSOfficeInformation(strHostName, strDomainName, strDatabaseName, varErrorInfo, collectMSOffice)
                ' The counter restarts at row 0 so that Office lines line up with the first rows,
                ' independent of the IE counter.
                intSrcMSOfficeRow = 0
                If varComputerHostHeader.Rows.Count = 0 Then
                    For Each os As String In collectMSOffice

                        varComputerHostHeader.Rows.Add(strHostName, "", "", os)

                    Next

                Else


                    For Each os As String In collectMSOffice

                        varComputerHostHeader.Rows(intSrcMSOfficeRow)(3) = os  ' 3 refers to mso information

                        intSrcMSOfficeRow = intSrcMSOfficeRow + 1
                    Next

                End If

                ' One insert per row, with the same table naming rules as the other software
                ' insert.
                If varComputerHostHeader.Rows.Count > 0 Then

                    For Each collumnsheader As DataRow In varComputerHostHeader.Rows

                        Dim strOSInfo1 As String = collumnsheader(1).ToString
                        Dim strIEInfo1 As String = collumnsheader(2).ToString
                        Dim strMSOfficeInfo1 As String = collumnsheader(3).ToString

                        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                            ExecQuery(objConnection, conn_M_P, "Insert into tblInventorySoftwareReports ([Domain Name], [Host Name], [Operating System information], [Internet Explorer information], [MS Office information]) values(@p0, @p1, @p2, @p3, @p4)", _
                                      strDomainName, strHostName, strOSInfo1, strIEInfo1, strMSOfficeInfo1)
                        ElseIf ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                            ExecQuery(objConnection, conn_M_P, "Insert into [" & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblInventorySoftwareReports] ([Domain Name], [Host Name], [Operating System information], [Internet Explorer information], [MS Office information]) " & _
                                                 "values(@p0, @p1, @p2, @p3, @p4)", strDomainName, strHostName, strOSInfo1, strIEInfo1, strMSOfficeInfo1)
                        End If

                    Next

                End If

            End If
        Catch ex As Exception
            ' A failure is logged with the exception message, and the Finally block closes the
            ' connection.
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "GetSystemSoftwareSummaryInfoParallel")
        Finally
            ' Closes the per-call connection whatever happened above.
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                CloseOLEDBConnection(objConnection)
            Else
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                    CloseSQLConnection(conn_M_P, False)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' collects the operating system information
    ''' </summary>
    Public Function CollectOSInformation(ByVal strHostName As String, _
                                                   ByVal strDomainName As String, _
                                                   ByVal strDBName As String, _
                                                   ByRef varErrorInfo As Object, _
                                                   ByRef lstOSCollection As List(Of String)) As String
        Dim bolError As Boolean
        Dim objOperatingSystem As Object
        Dim objOperatingSystems As Object
        Dim objOS As Object = Nothing
        Dim strOSCaption As String = String.Empty
        Dim strOSVersion As String = String.Empty
        Dim strOSCSDVersion As String = String.Empty
        Dim strOSSerialNumber As String = String.Empty
        Dim strOSSystemType As String = String.Empty

        Try
            ' bolError is True only after the OS loop completes, despite its name, so it signals
            ' success.
            bolError = False

            ' When the WMI open fails, varErrorInfo carries the two-item error that the Else
            ' branch records.
            If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, objOS, varErrorInfo) Then

                objOperatingSystems = objOS.ExecQuery("SELECT * FROM Win32_OperatingSystem")

                objProcessingDlg.SetReportDescription(String.Format("Collecting Operating System Information for {0}... {1}Processing: {2}", Quotes(mstrDomainName), vbNewLine, strHostName))

                If Not objOperatingSystems Is Nothing Then
                    If objOperatingSystems.Count > 0 Then

                        ' Each OS instance adds five lines in a fixed order: Name, Version,
                        ' Service pack, Product ID and System type. One instance therefore adds 5
                        ' lines, which become 5 rows in the caller.
                        For Each objOperatingSystem In objOperatingSystems
                            strOSCaption = objOperatingSystem.Caption
                            lstOSCollection.Add("Name: " & strOSCaption)

                            strOSVersion = objOperatingSystem.Version
                            lstOSCollection.Add("Version: " & strOSVersion)

                            ' A null CSDVersion keeps the previous value, which starts as "", so a
                            ' machine without a service pack yields "Service pack: ".
                            If Not IsDBNull(objOperatingSystem.CSDVersion) Then
                                strOSCSDVersion = objOperatingSystem.CSDVersion
                            End If
                            lstOSCollection.Add("Service pack: " & strOSCSDVersion)


                            strOSSerialNumber = objOperatingSystem.SerialNumber
                            lstOSCollection.Add("Product ID: " & strOSSerialNumber)

                            If Not IsDBNull(objOperatingSystem.OSArchitecture) Then
                                strOSSystemType = objOperatingSystem.OSArchitecture
                            End If
                            lstOSCollection.Add("System type: " & strOSSystemType)

                        Next

                        ' Returned as the string form "True" of this Boolean, since the function's
                        ' type is String and Option Strict is off.
                        bolError = True

                    Else
                        ' An empty result builds the error array [-1, message] for the caller but
                        ' records nothing here.
                        bolError = False
                        varErrorInfo = New Object(1) {}
                        varErrorInfo(0) = -1
                        varErrorInfo(1) = "No Operating System Information available or WMI returned an error."
                    End If
                End If
            Else
                ' The connection error is recorded and then cleared, so a later call that shares
                ' this ByRef variable does not report it again.
                If IsNothing(varErrorInfo) = False Then
                    SetErrorInfo(strDBName, strHostName, mstrTabName, "Connect to computer", varErrorInfo(0), varErrorInfo(1), _
                      MODULE_NAME, "InsertOSInformation", "System software info", TimeStamp)
                    varErrorInfo = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "CollectOSInformation")
        End Try
        ' Assigned after the Try block, so an exception inside the loop still returns the current
        ' flag, which stays False unless the loop finished.
        CollectOSInformation = bolError
        objOS = Nothing
        objOperatingSystems = Nothing
        objOperatingSystem = Nothing
    End Function

    ''' <summary>
    ''' collects the IE version information
    ''' </summary>
    Public Sub CollectIEInformation(ByVal strHostName As String, ByVal strDomainName As String, ByVal strDBName As String, ByRef lstIECollection As List(Of String))
        Dim strIEBuildVersion As String = String.Empty
        Dim strIEBuild As String = String.Empty
        Dim strInstallLocation As String = String.Empty
        Dim objDefaultBrowser As Object = Nothing
        Dim objDBfromregistry As Object = Nothing
        Try
            objProcessingDlg.SetReportDescription(String.Format("Collecting Internet Explorer Information for {0}... {1}Processing: {2}", Quotes(mstrDomainName), vbNewLine, strHostName))

            ' svcVersion is preferred when it reads as non-empty, and Version is the fallback.
            ' Each read opens a new remote registry connection through GetRegistryKeyValue.
            If ISEmpty(GetRegistryKeyValue(strHostName, INTERNETEXPLORER_REGISTRY_KEY, "svcVersion")) Then
                strIEBuildVersion = GetRegistryKeyValue(strHostName, INTERNETEXPLORER_REGISTRY_KEY, "Version")
            Else
                strIEBuildVersion = GetRegistryKeyValue(strHostName, INTERNETEXPLORER_REGISTRY_KEY, "svcVersion")
            End If
            ' Three lines are added in the order Version, Build number and Location, even when a
            ' value is empty. For example, an unreadable key yields "Version: ".
            lstIECollection.Add("Version: " & strIEBuildVersion)

            strIEBuild = GetRegistryKeyValue(strHostName, INTERNETEXPLORER_REGISTRY_KEY, "Build")
            lstIECollection.Add("Build number: " & strIEBuild)

            ' The install folder comes from the "Path" value under the App Paths entry for
            ' IEXPLORE.EXE.
            strInstallLocation = GetRegistryKeyValue(strHostName, INTERNET_EXPLORER_REG_PATH, "Path") ' install
            lstIECollection.Add("Location: " & strInstallLocation)

        Catch ex As Exception
            ' A failure leaves whatever lines were added before it in the list.
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "CollectIEInformation")
        End Try
    End Sub


    ''' <summary>
    ''' collects the available MS office information
    ''' </summary>
    Public Function CollectMSOfficeInformation(ByVal strHostName As String, _
                                                    ByVal strDomainName As String, _
                                                    ByVal strDBName As String, _
                                                     ByRef varErrorInfo As Object, _
                                                    ByRef lstMSOfcInfo As List(Of String)) As Boolean

        Dim objOfficeSuite As Object = Nothing
        Dim strProdName As String = String.Empty
        Dim strProdVersion As String = String.Empty
        Dim objInstalledPrograms As Object
        Dim objProgram As Object
        Dim blnError As Boolean = False
        Dim strInstallLocation As String = String.Empty
        Dim lstAllPrograms As List(Of InstalledProgram) = New List(Of InstalledProgram)
        Dim lstOffice As List(Of String) = New List(Of String)
        Try

            objProcessingDlg.SetReportDescription(String.Format("Collecting MS Office Information for {0}... {1}Processing: {2}", Quotes(mstrDomainName), vbNewLine, strHostName))

            ' Registry access is checked first, and without it lstOffice stays empty and the
            ' function exits below.
            If IsRegistryAccessAllowed(strHostName, INSTALLED_APPLICATION_REGISTRY_KEY) Then  ' has access to Microsoft key
                lstAllPrograms = InstalledProgram.InternalGetInstalledPrograms(False, RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, strHostName))
                For Each program As InstalledProgram In lstAllPrograms
                    ' Contains is case-sensitive, so only display names containing "Microsoft
                    ' Office" exactly as written are kept.
                    If program.DisplayName.Contains("Microsoft Office") Then
                        lstOffice.Add(program.DisplayName)
                    End If
                Next

            End If
            ' With no matching entries, the function returns False and adds nothing to
            ' lstMSOfcInfo.
            If lstOffice.Count = 0 Then
                Exit Function
            End If

            'get the microsoft office Information only if branch is true
            For Each strKey As String In lstOffice
                ' A new WMI connection is opened for each matching display name.
                If WMIOpenObjectEx(strHostName, "root\cimv2", mstrUserName, mstrPassword, objOfficeSuite, varErrorInfo) Then

                    ' The caption filter has no % wildcard, so it matches a product whose caption
                    ' equals the quoted display name. The install-location filter adds the
                    ' "Microsoft Office" folder test.
                    objInstalledPrograms = objOfficeSuite.ExecQuery("SELECT Caption, Version, InstallLocation FROM Win32_Product where Caption like " & Quotes(strKey) & "And InstallLocation like '%Microsoft Office%'")

                    objProcessingDlg.SetReportDescription(String.Format("Collecting MS Office Information for {0}... {1}Processing: {2}", Quotes(mstrDomainName), vbNewLine, strHostName))

                    If Not objInstalledPrograms Is Nothing Then
                        If objInstalledPrograms.Count > 0 Then

                            ' Each product adds up to three lines, Name, Version and Location, and
                            ' a DBNull value skips its line. One product can therefore add between
                            ' zero and three lines.
                            For Each objProgram In objInstalledPrograms
                                If Not IsDBNull(objProgram.Name) Then
                                    strProdName = objProgram.Name
                                    lstMSOfcInfo.Add("Name: " & strProdName)
                                End If

                                If Not IsDBNull(objProgram.Version) Then
                                    strProdVersion = objProgram.Version
                                    lstMSOfcInfo.Add("Version: " & strProdVersion)
                                End If

                                If Not IsDBNull(objProgram.InstallLocation) Then
                                    strInstallLocation = objProgram.InstallLocation
                                    lstMSOfcInfo.Add("Location: " & strInstallLocation)
                                End If

                            Next

                            ' The flag is overwritten per display name, so the returned value
                            ' reflects the last name whose query returned a result set.
                            blnError = True

                        Else
                            ' The error array [-1, message] is built for the caller and not
                            ' recorded here.
                            blnError = False
                            varErrorInfo = New Object(1) {}
                            varErrorInfo(0) = -1  ' collecting error info
                            varErrorInfo(1) = "No Microsoft Office Information available or WMI returned an error."
                        End If

                    End If
                Else
                    ' The connection error is recorded and then cleared, so the next display name
                    ' starts without it.
                    If IsNothing(varErrorInfo) = False Then
                        SetErrorInfo(strDBName, strHostName, mstrTabName, "Connect to computer", varErrorInfo(0), varErrorInfo(1), _
                                    MODULE_NAME, "GetOSInfo", "OSInfos", TimeStamp)
                        varErrorInfo = Nothing
                    End If
                End If
            Next

        Catch ex As Exception
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "InsertMSOfficeInformation")
        End Try
        ' Assigned after the Try block, so an exception returns the flag as it stood.
        CollectMSOfficeInformation = blnError
        objOfficeSuite = Nothing
        objInstalledPrograms = Nothing
        objProgram = Nothing
    End Function

#End Region

#Region "System hardware info collection procedures"

    ''' <summary>
    ''' Preparing the system hardware information report
    ''' </summary>
    Private Sub GetSystemHardwareInformation(ByVal iScanOption As Int16, ByVal strDatabaseName As String)

        ' Under Resume Next, a failing statement is skipped. A host whose WMI calls or row writes
        ' fail still lets the loop move to the next host.
        On Error Resume Next

        Dim dblDiskCapacity() As Double
        Dim intPartitions() As Short
        Dim intAdapterIndexes() As Integer
        Dim strNetworkAdapters() As String, strDisks() As String, strIPAddresses() As String, strProcessors() As String
        Dim blnConnect As Boolean
        Dim blnInteractive As Boolean
        Dim blnScreenUpdate As Boolean
        Dim blnOpenConnection As Boolean
        Dim blnOpenTempConnection As Boolean
        Dim lngTotalMem As Double
        Dim ConnectionStatus As ConMGRConnectionStatus
        Dim intRowIndex As Short
        Dim intRowIndex1 As Short
        Dim intLocaleRowIndex As Short
        Dim intLocaleRowIndx As Short
        Dim intPntCurSysDiskTbl As Short
        Dim intProcCount As Short
        Dim intDiskCollectionRow As Short
        Dim intLocaleCount As Short
        Dim intPntrSystemDiskTblMx As Short
        Dim intDiskSubRow As Short
        Dim i As Integer
        Dim lngFileTime As Integer
        Dim conn As Object = Nothing
        Dim objtempconn As Object = Nothing
        Dim objComputerInformation As Object
        Dim rs As Object = Nothing
        Dim varErrorInfo As Object = Nothing
        Dim objWMIConnection As Object = Nothing
        Dim blnOpenRecordSet As Boolean
        Dim blnOpenTempRecordSet As Boolean
        Dim strBIOSVersion As String = ""
        Dim strBootDevice As String = ""
        Dim strWhereClause As String
        Dim strtempvalue As String = ""
        Dim strDomainName As String
        Dim strDBServerName As String
        Dim strDomain_Tablename As String = ""
        Dim strHostName As String
        Dim strSQLCommand As String
        Dim strSystemDirectory As String = ""
        Dim strSystemLocale As String = ""
        Dim strSystemManufacturer As String = ""
        Dim strSystemModel As String = ""
        Dim strSystemType As String = ""
        Dim strPhysicalMemory As String = ""
        Dim strWindowsDirectory As String = ""
        Dim varComputerHeader As Object = Nothing
        Dim blnRowSet As Boolean

        ' The open flags start False, and only a successful open below sets them.
        objComputerInformation = Nothing
        blnOpenConnection = False
        blnOpenRecordSet = False
        blnOpenTempConnection = False
        blnOpenTempRecordSet = False

        ConnectionStatus = ConMGRConnectionStatus.ConMGRConnectionStatusNotConnected

        ' Host-list selection follows the same scan-option rules as the software path.
        strWhereClause = "[Domain Name] = " & Quotes(mstrDomainName)
        If iScanOption = 0 Then
            If EnumMode = 0 Then
                ' Adding different time stamp into Inventory Summary Tables.
                GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, "Inventory Summary", TimeStamp, DC, Servers, Computers)
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblServers"
            Else
                'Connection should be found and then scheduled items should be collected.
                If objProcessingDlg.IsScheduleMode Then

                    ReadExistingConnection(Path.Combine(RetrieveDataFromConfiguration(), "Settings", "ConnectionDetails.xml"))

                    CollectADComputersInDomainForSchedule(mstrDomainName, strDatabaseName, GetSQLTablesPrefixName("Inventory Summary", TimeStamp), DC, Servers, Computers)

                End If
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblADServers"
            End If
        ElseIf iScanOption = 1 Then
            strDBServerName = strDatabaseName
            strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblDomainSummaryHostsList"
        ElseIf iScanOption = 2 Then
            strDBServerName = strDatabaseName
            strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblProfileComputerList"
            strWhereClause = strWhereClause + " AND " & "[Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        strSQLCommand = "SELECT * from " & strDomain_Tablename & " WHERE " & strWhereClause
        blnScreenUpdate = True

        ' Getting the Record count for the progress.
        lngFileTime = GetRecordCount(strDomain_Tablename, strDatabaseName, "Inventory Summary", strWhereClause)
        ' The progress maximum equals the host count from the same table and filter.
        objProcessingDlg.SetMaxProgressBarValue(lngFileTime)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")

        objProcessingDlg.SetProgress(i, lngFileTime)
        objProcessingDlg.EnableCancelButton(True)

        ' conn with rs writes into tblHardwareSummary through a "where 1=2" query, which gives the
        ' columns and no rows. objtempconn carries the host list, held in varErrorInfo.
        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
            blnOpenConnection = OpenConnection(conn, strDatabaseName)
            blnOpenRecordSet = OpenRecordSet(rs, "select * from " & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblHardwareSummary where 1=2", conn, 0, 3, 3)
            blnOpenTempConnection = OpenConnection(objtempconn, strDatabaseName)
            blnOpenTempRecordSet = OpenRecordSet(varErrorInfo, strSQLCommand, objtempconn, 0, 1, 3)
        Else
            blnOpenConnection = OpenDBConnectionEx(conn, strDatabaseName)
            blnOpenRecordSet = OpenRecordsetEx(conn, rs, "select * from " & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblHardwareSummary where 1=2")
            blnOpenTempConnection = OpenDBConnectionEx(objtempconn, strDatabaseName)
            blnOpenTempRecordSet = OpenRecordsetEx(objtempconn, varErrorInfo, strSQLCommand)
        End If

        ' Hosts are visited only when all four opens succeeded.
        If blnOpenConnection Then
            If blnOpenRecordSet Then
                If blnOpenTempConnection Then
                    If blnOpenTempRecordSet Then
                        ' The cancel flag is checked before each host.
                        Do While Not mblnReportCollectionCanceled And Not varErrorInfo.EOF
                            ' Lets the cancel click reach its handler between hosts in this
                            ' single-threaded loop.
                            If GetInputState() Then
                                Application.DoEvents()
                            End If
                            strHostName = varErrorInfo("Host Name").value
                            strDomainName = varErrorInfo("Domain Name").value
                            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "... " _
                                & vbNewLine & "Processing: " & strHostName)

                            'we need to first connect to the computer. depending on ping options.
                            'Sets the State and local object(WMI Object) of computer for collecting information from computer.
                            blnConnect = ConnectToComputer(objADObject, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMIConnection, blnScreenUpdate, mClientWndHandle, ConnectionStatus, blnInteractive, varComputerHeader)

                            ' Only a connected host has its details collected. Otherwise the
                            ' connection error is recorded below.
                            If blnConnect Then
                                ' The header is cleared so that the first step starts without an
                                ' earlier error.
                                If IsNothing(varComputerHeader) = False Then
                                    varComputerHeader = Nothing
                                End If

                                Err.Clear()
                                ' This is the first of six steps, and each follows the same
                                ' pattern: on False, the two-item error (number, description) is
                                ' recorded under a step label and then cleared, so the next step
                                ' starts clean. This step yields the processor count,
                                ' manufacturer, model, system type and total memory.
                                If GetComputerSystemProperties(strHostName, mstrUserName, mstrPassword, varComputerHeader, intProcCount, strSystemManufacturer, strSystemModel, strSystemType, lngTotalMem, "-1") = False Then
                                    If IsNothing(varComputerHeader) = False Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Computer System Information", varComputerHeader(0), varComputerHeader(1), _
                                            MODULE_NAME, "GetHardwareSummary", "Inventory Summary", TimeStamp)
                                        varComputerHeader = Nothing
                                    End If
                                End If

                                Err.Clear()
                                ' Fills strProcessors, one entry per processor, and its upper
                                ' bound sets how many rows can carry a processor.
                                If GetProcessorsInComputer(strHostName, mstrUserName, mstrPassword, strProcessors, intPntrSystemDiskTblMx, varComputerHeader) = False Then
                                    If IsNothing(varComputerHeader) = False Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Processor Information", varComputerHeader(0), varComputerHeader(1), _
                                            MODULE_NAME, "GetHardwareSummary", "Inventory Summary", TimeStamp)
                                        varComputerHeader = Nothing
                                    End If
                                End If

                                Err.Clear()
                                ' Fills the BIOS version that every row of the host repeats.
                                If GetBIOSInformationofComputer(strHostName, mstrUserName, mstrPassword, strBIOSVersion, varComputerHeader) = False Then
                                    If IsNothing(varComputerHeader) = False Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "BIOS Information", varComputerHeader(0), varComputerHeader(1), _
                                            MODULE_NAME, "GetHardwareSummary", "Inventory Summary", TimeStamp)
                                        varComputerHeader = Nothing
                                    End If
                                End If

                                Err.Clear()
                                ' Fills the system and Windows directories, the locale and the
                                ' boot device, which every row repeats.
                                If GetOSInfoOfComputer(strHostName, mstrUserName, mstrPassword, varComputerHeader, strSystemDirectory, strWindowsDirectory, strSystemLocale, strBootDevice, "Nothing") = False Then
                                    If IsNothing(varComputerHeader) = False Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Operating System Information", varComputerHeader(0), varComputerHeader(1), _
                                            MODULE_NAME, "GetHardwareSummary", "Inventory Summary", TimeStamp)
                                        varComputerHeader = Nothing
                                    End If
                                End If

                                ' Fills the parallel arrays of disk names, partition counts and
                                ' capacities, which are indexed together.
                                If GetDiskInfoOfComputer(strHostName, mstrUserName, mstrPassword, strDisks, intPartitions, dblDiskCapacity, _
                                                         intDiskCollectionRow, varComputerHeader) = False Then
                                    If IsNothing(varComputerHeader) = False Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Disk Information", varComputerHeader(0), varComputerHeader(1), _
                                            MODULE_NAME, "GetHardwareSummary", "Inventory Summary", TimeStamp)
                                        varComputerHeader = Nothing
                                    End If
                                End If

                                ' Fills the adapter names and indexes. intPntCurSysDiskTbl
                                ' receives the last usable adapter position, and -1 means none.
                                If GetAdapterInfoOfComputer(strHostName, mstrUserName, mstrPassword, strNetworkAdapters, intAdapterIndexes, intPntCurSysDiskTbl, varComputerHeader) = False Then
                                    If IsNothing(varComputerHeader) = False Then
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Adapter Information", varComputerHeader(0), varComputerHeader(1), _
                                            MODULE_NAME, "GetHardwareSummary", "Inventory Summary", TimeStamp)
                                        varComputerHeader = Nothing
                                    End If
                                End If

                                ' The outer row count is the largest of the adapter, disk and
                                ' processor upper bounds. For example, with adapter bound 1, disk
                                ' bound 2 and processor bound 0, rows 0 to 2 are visited.
                                If intPntCurSysDiskTbl = -1 Then
                                    intRowIndex1 = 0
                                Else
                                    intRowIndex1 = intPntCurSysDiskTbl
                                End If
                                If intRowIndex1 < UBound(strDisks) Then intRowIndex1 = UBound(strDisks)
                                If intRowIndex1 < UBound(strProcessors) Then intRowIndex1 = UBound(strProcessors)
                                intDiskSubRow = 0
                                For intRowIndex = 0 To intRowIndex1
                                    ' The IP array is cleared each time so that one adapter's
                                    ' addresses never carry over to the next row.
                                    If IsNothing(strIPAddresses) = False Then
                                        strIPAddresses = Nothing
                                    End If
                                    ' Only rows with an adapter look up IPs, via that adapter's
                                    ' index. Rows beyond the adapter bound set intLocaleCount to
                                    ' -1, so they get a single row without an IP lookup.
                                    If intPntCurSysDiskTbl >= 0 And intRowIndex <= intPntCurSysDiskTbl Then
                                        'Start Task : Couldn't get the IP Address in Network
                                        If GetIPAddressOfComputer(strHostName, mstrUserName, mstrPassword, intAdapterIndexes(intRowIndex), strIPAddresses, intLocaleCount, varComputerHeader) = False Then
                                            If IsNothing(varComputerHeader) = False Then
                                                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "IP Address", varComputerHeader(0), varComputerHeader(1), _
                                                    MODULE_NAME, "GetHardwareSummary", "Inventory Summary", TimeStamp)
                                                varComputerHeader = Nothing
                                            End If
                                        End If
                                    Else
                                        intLocaleCount = -1
                                    End If
                                    ' The inner count is intLocaleCount plus one, or one when
                                    ' there is none. For example, if adapter 0 has two IPs
                                    ' (intLocaleCount 1), it gives two rows, and adapter 1 with
                                    ' one IP gives one row.
                                    If intLocaleCount = -1 Then
                                        intLocaleRowIndex = 0
                                    Else
                                        intLocaleRowIndex = intLocaleCount
                                    End If
                                    For intLocaleRowIndx = 0 To intLocaleRowIndex
                                        Err.Clear()
                                        ' Starts a new tblHardwareSummary row for this adapter and
                                        ' IP pair.
                                        rs.AddNew()
                                        ' An index past the IP array stores Nothing in the IP
                                        ' column.
                                        If intLocaleRowIndx > UBound(strIPAddresses) Then
                                            rs("IP Address") = Nothing
                                        Else
                                            rs("IP Address") = strIPAddresses(intLocaleRowIndx)
                                        End If

                                        ' The adapter name repeats on every IP row of the same
                                        ' adapter.
                                        rs("Network Adapter(s)") = strNetworkAdapters(intRowIndex)

                                        ' Processors and disks are indexed by intDiskSubRow, which
                                        ' counts the rows written for the host. Continuing the
                                        ' example above with four rows, disks 0, 1 and 2 land on
                                        ' rows 1 to 3 and processor 0 on row 1.
                                        If intDiskSubRow <= UBound(strProcessors) Then rs("Processor(s)") = strProcessors(intDiskSubRow)
                                        If intDiskSubRow <= UBound(strDisks) Then

                                            rs("Disk(s)") = strDisks(intDiskSubRow)

                                            rs("Number Of Partitions in Disk") = intPartitions(intDiskSubRow)

                                            ' Capacity is rounded to two decimals, so 465.7612 is
                                            ' stored as "465.76".
                                            strtempvalue = CStr(Math.Round(dblDiskCapacity(intDiskSubRow), 2))
                                            rs("Disk Capacity (GB)") = strtempvalue
                                        End If

                                        ' The host-wide values repeat on every row of the host.
                                        rs("System Locale") = strSystemLocale
                                        rs("Domain Name") = strDomainName
                                        rs("Host Name") = strHostName
                                        rs("Boot Device") = strBootDevice
                                        rs("Windows Directory") = strWindowsDirectory
                                        rs("System Directory") = strSystemDirectory
                                        rs("System Manufacturer") = strSystemManufacturer
                                        rs("System Model") = strSystemModel
                                        rs("System Type") = strSystemType
                                        rs("BIOS Version") = strBIOSVersion
                                        ' The processor count is written only when it is positive,
                                        ' and otherwise the column keeps its default.
                                        If intProcCount > 0 Then rs("Number Of Processor(s)") = intProcCount
                                        ' Memory is rounded to two decimals in the same way as
                                        ' disk capacity.
                                        strPhysicalMemory = CStr(Math.Round(lngTotalMem, 2))
                                        rs("Total Physical Memory (MB)") = strPhysicalMemory
                                        ' Err is cleared first so that the check below reflects
                                        ' only the Update.
                                        Err.Clear()
                                        rs.Update()
                                        If Err.Number <> 0 Then
                                            'write the error information
                                            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHardwareSummary")
                                            ' Leaves the failed new row so that the next AddNew
                                            ' can start cleanly.
                                            rs.CancelUpdate()
                                        End If
                                        ' Advances the processor and disk position once per
                                        ' written row, not once per adapter.
                                        intDiskSubRow = intDiskSubRow + 1
                                    Next
                                Next
                            Else
                                ' The connection error returned by ConnectToComputer is recorded
                                ' and then cleared.
                                If IsNothing(varComputerHeader) = False Then
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varComputerHeader(0), varComputerHeader(1), _
                                        MODULE_NAME, "GetBIOSProps", "Inventory Summary", TimeStamp)
                                    varComputerHeader = Nothing
                                End If
                            End If
                            ' Progress advances once per host, connected or not.
                            i = i + 1
                            objProcessingDlg.SetProgress(i, lngFileTime)

                            ' Advances the host list.
                            varErrorInfo.MoveNext()
                        Loop

                        ' The host list is closed before its connection.
                        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                            blnRowSet = True
                            Call CloseRecordset(varErrorInfo, blnRowSet)
                        Else
                            Call CloseRecordsetEx(varErrorInfo)
                        End If
                    End If
                    If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                        Call CloseConnection(objtempconn)
                    Else
                        Call CloseDBConnectionEx(objtempconn)
                    End If
                End If
                ' The write recordset is closed before its connection.
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    blnRowSet = True
                    Call CloseRecordset(rs, blnRowSet)
                Else
                    Call CloseRecordsetEx(rs)
                End If
            End If
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(conn)
            Else
                Call CloseDBConnectionEx(conn)
            End If
        End If

        ' The cleanup below repeats the closes for any object still set, whichever opens
        ' succeeded.
        objWMIConnection = Nothing

        If rs IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                blnRowSet = True
                Call CloseRecordset(rs, blnRowSet)
            Else
                Call CloseRecordsetEx(rs)
            End If
        End If

        If varErrorInfo IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                blnRowSet = True
                Call CloseRecordset(varErrorInfo, blnRowSet)
            Else
                Call CloseRecordsetEx(varErrorInfo)
            End If
        End If

        If conn IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(conn)
            Else
                Call CloseDBConnectionEx(conn)
            End If
        End If

        If objtempconn IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(objtempconn)
            Else
                Call CloseDBConnectionEx(objtempconn)
            End If
        End If

        ' Releases the per-host arrays that the Get* calls filled.
        If IsNothing(varComputerHeader) = False Then varComputerHeader = Nothing
        If IsNothing(strProcessors) = False Then strProcessors = Nothing
        If IsNothing(intPartitions) = False Then intPartitions = Nothing
        If IsNothing(dblDiskCapacity) = False Then dblDiskCapacity = Nothing
        If IsNothing(strNetworkAdapters) = False Then strNetworkAdapters = Nothing
        If IsNothing(intAdapterIndexes) = False Then intAdapterIndexes = Nothing
        If IsNothing(strIPAddresses) = False Then strIPAddresses = Nothing
        If IsNothing(strDisks) = False Then strDisks = Nothing
        objComputerInformation = Nothing
    End Sub

    ''' <summary>
    ''' Preparing the system hardware information report by processing the computers in parallel
    ''' </summary>
    Private Sub GetSystemHardwareInformationUsingParallel(ByVal iScanOption As Int16, ByVal strDatabaseName As String)

        ' Under Resume Next, a failing statement is skipped and the method goes on to the cleanup.
        On Error Resume Next

        Dim dblDiskCapacity() As Double
        Dim intPartitions() As Short
        Dim intAdapterIndexes() As Integer
        Dim strNetworkAdapters() As String, strDisks() As String, strIPAddresses() As String, strProcessors() As String
        Dim blnScreenUpdate As Boolean
        Dim blnOpenConnection As Boolean
        Dim blnOpenTempConnection As Boolean
        Dim ConnectionStatus As ConMGRConnectionStatus
        Dim strComputers As List(Of String)
        Dim conn As Object
        Dim objtempconn As Object
        Dim objComputerInformation As Object
        Dim varErrorInfo As Object
        Dim objWMIConnection As Object = Nothing
        Dim rs As Object
        Dim blnOpenRecordSet As Boolean
        Dim blnOpenTempRecordSet As Boolean
        Dim strWhereClause As String
        Dim strDBServerName As String
        Dim strDomain_Tablename As String = ""
        Dim strSQLCommand As String
        Dim varComputerHeader As Object = Nothing
        Dim i As Integer
        Dim lngFileTime As Integer
        Dim blnRowSet As Boolean
        Dim pOptions As ParallelOptions
        Dim result1 As ParallelLoopResult

        ' Every object and array starts as Nothing, so the IsNot Nothing checks in the cleanup act
        ' only on what was actually opened.
        objtempconn = Nothing
        conn = Nothing
        varErrorInfo = Nothing
        rs = Nothing
        strProcessors = Nothing
        intPartitions = Nothing
        dblDiskCapacity = Nothing
        strNetworkAdapters = Nothing
        intAdapterIndexes = Nothing
        strIPAddresses = Nothing
        strDisks = Nothing
        objComputerInformation = Nothing
        blnOpenConnection = False
        blnOpenRecordSet = False
        blnOpenTempConnection = False
        blnOpenTempRecordSet = False
        strComputers = New List(Of String)

        ConnectionStatus = ConMGRConnectionStatus.ConMGRConnectionStatusNotConnected

        ' Host-list selection follows the same scan-option rules as the other collectors.
        strWhereClause = "[Domain Name] = " & Quotes(mstrDomainName)
        If iScanOption = 0 Then
            If EnumMode = 0 Then
                ' Adding different time stamp into Inventory Summary Tables.
                GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, "Inventory Summary", TimeStamp, DC, Servers, Computers)
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblServers"
            Else
                'Connection should be found and then scheduled items should be collected.
                If objProcessingDlg.IsScheduleMode Then

                    ReadExistingConnection(Path.Combine(RetrieveDataFromConfiguration(), "Settings", "ConnectionDetails.xml"))

                    CollectADComputersInDomainForSchedule(mstrDomainName, strDatabaseName, GetSQLTablesPrefixName("Inventory Summary", TimeStamp), DC, Servers, Computers)

                End If
                strDBServerName = strDatabaseName
                strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblADServers"
            End If
        ElseIf iScanOption = 1 Then
            strDBServerName = strDatabaseName
            strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblDomainSummaryHostsList"
        ElseIf iScanOption = 2 Then
            strDBServerName = strDatabaseName
            strDomain_Tablename = GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblProfileComputerList"
            strWhereClause = strWhereClause + " AND " & "[Profile Name] = " & Quotes(mstrScanProfileName)
        End If

        strSQLCommand = "SELECT * from " & strDomain_Tablename & " WHERE " & strWhereClause
        blnScreenUpdate = True

        ' Getting the Record count for the progress.
        lngFileTime = GetRecordCount(strDomain_Tablename, strDatabaseName, "HardwareInfos", strWhereClause)
        ' The progress maximum is the count returned by GetRecordCount, here under the
        ' "HardwareInfos" category.
        objProcessingDlg.SetMaxProgressBarValue(lngFileTime)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")

        objProcessingDlg.SetProgress(i, lngFileTime)
        objProcessingDlg.EnableCancelButton(True)

        ' rs, an empty view of tblHardwareSummary from "where 1=2", is shared by all workers, and
        ' the host list uses its own connection.
        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
            blnOpenConnection = OpenConnection(conn, strDatabaseName)
            blnOpenRecordSet = OpenRecordSet(rs, "select * from " & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblHardwareSummary where 1=2", conn, 0, 3, 3)
            blnOpenTempConnection = OpenConnection(objtempconn, strDatabaseName)
            blnOpenTempRecordSet = OpenRecordSet(varErrorInfo, strSQLCommand, objtempconn, 0, 1, 3)
        Else
            blnOpenConnection = OpenDBConnectionEx(conn, strDatabaseName)
            blnOpenRecordSet = OpenRecordsetEx(conn, rs, "select * from " & GetSQLTablesPrefixName("Inventory Summary", TimeStamp) & "tblHardwareSummary where 1=2")
            blnOpenTempConnection = OpenDBConnectionEx(objtempconn, strDatabaseName)
            blnOpenTempRecordSet = OpenRecordsetEx(objtempconn, varErrorInfo, strSQLCommand)
        End If

        If blnOpenTempConnection Then
            If blnOpenTempRecordSet Then
                ' All host names are read into memory first, so the host-list recordset is used
                ' only on this thread.
                While Not varErrorInfo.EOF
                    strComputers.Add(varErrorInfo("Host Name").Value)  ' adds the hosts to collection to make use of in parallel loop
                    varErrorInfo.MoveNext()
                End While

                pOptions = New ParallelOptions()
                ' At most as many hosts run at once as there are processors.
                pOptions.MaxDegreeOfParallelism = Environment.ProcessorCount

                ' Each worker writes into the shared rs passed by reference, one row at a time
                ' under a lock; the progress is updated from the worker threads.
                result1 = Parallel.ForEach(Of String)(strComputers, pOptions,
                                                      Sub(ByVal strHost As String)
                                                          GetSystemHardwareInformationForHost(strHost, mstrDomainName, mstrUserName, mstrPassword, strDatabaseName, rs)
                                                          Dim intDone As Integer = System.Threading.Interlocked.Increment(i) ' increase progress
                                                          objProcessingDlg.SetProgress(intDone, lngFileTime)
                                                      End Sub)

                ' The host list is closed once Parallel.ForEach has returned, after all the
                ' workers.
                If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                    blnRowSet = True
                    Call CloseRecordset(varErrorInfo, blnRowSet)
                Else
                    Call CloseRecordsetEx(varErrorInfo)
                End If
            End If
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(objtempconn)
            Else
                Call CloseDBConnectionEx(objtempconn)
            End If
        End If

        objWMIConnection = Nothing

        ' rs stays open through the whole parallel loop and is closed here after it.
        If rs IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                blnRowSet = True
                Call CloseRecordset(rs, blnRowSet)
            Else
                Call CloseRecordsetEx(rs)
            End If
        End If

        If varErrorInfo IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                blnRowSet = True
                Call CloseRecordset(varErrorInfo, blnRowSet)
            Else
                Call CloseRecordsetEx(varErrorInfo)
            End If
        End If

        If conn IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(conn)
            Else
                Call CloseDBConnectionEx(conn)
            End If
        End If

        If objtempconn IsNot Nothing Then
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
                Call CloseConnection(objtempconn)
            Else
                Call CloseDBConnectionEx(objtempconn)
            End If
        End If

        ' Releases the arrays. They are never filled in this method, and the checks skip them
        ' while they are Nothing.
        If IsNothing(varComputerHeader) = False Then varComputerHeader = Nothing
        If IsNothing(strProcessors) = False Then strProcessors = Nothing
        If IsNothing(intPartitions) = False Then intPartitions = Nothing
        If IsNothing(dblDiskCapacity) = False Then dblDiskCapacity = Nothing
        If IsNothing(strNetworkAdapters) = False Then strNetworkAdapters = Nothing
        If IsNothing(intAdapterIndexes) = False Then intAdapterIndexes = Nothing
        If IsNothing(strIPAddresses) = False Then strIPAddresses = Nothing
        If IsNothing(strDisks) = False Then strDisks = Nothing
        objComputerInformation = Nothing
    End Sub

    ''' <summary>
    ''' Collects the hardware information of a single computer and saves it into tblHardwareSummary
    ''' </summary>
    Public Sub GetSystemInformationParallelOne(ByVal strHostName As String, ByVal strDomainName As String, _
                                                  ByVal strUserName As String, ByVal strPassword As String, _
                                                  ByVal strDatabaseName As String)
        'function to implement the parallel computing for the fast processing of the scan
        On Error Resume Next

        Dim dblDiskCapacity() As Double
        Dim intPartitions() As Short
        Dim intAdapterIndexes() As Integer
        Dim strNetworkAdapters() As String, strDisks() As String, strIPAddresses() As String, strProcessors() As String
        Dim blnConnect As Boolean
        Dim blnInteractive As Boolean
        Dim blnScreenUpdate As Boolean
        Dim lngTotalMem As Double
        Dim ConnectionStatus As ConMGRConnectionStatus
        Dim intRowIndex As Short
        Dim intRowIndex1 As Short
        Dim intLocaleRowIndex As Short
        Dim intLocaleRowIndx As Short
        Dim intPntCurSysDiskTbl As Short
        Dim intProcCount As Short
        Dim intDiskCollectionRow As Short
        Dim intLocaleCount As Short
        Dim intPntrSystemDiskTblMx As Short
        Dim intDiskSubRow As Short
        Dim objConnection As OleDbConnection = Nothing
        Dim objWMIConnection As Object = Nothing
        Dim conn_M_P As SqlClient.SqlConnection = Nothing
        Dim strBIOSVersion As String = ""
        Dim strBootDevice As String = ""
        Dim strFreeDisk As String = ""
        Dim strSystemDirectory As String = ""
        Dim strSystemLocale As String = ""
        Dim strSystemManufacturer As String = ""
        Dim strSystemModel As String = ""
        Dim strSystemType As String = ""
        Dim strTotalDisk As String = ""
        Dim strWindowsDirectory As String = ""
        Dim varComputerHeader As Object = Nothing

        ' Each call opens its own connection, so concurrent calls write through separate
        ' connections.
        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
            OpenOLEDBConnection(objConnection, strDatabaseName)
        Else
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                OpenSQLConnection(conn_M_P, GetSQLDBName())
            End If  ' microsoft sql database
        End If  ' backend database


        ' Pumps pending input so the dialog stays responsive while this host is processed.
        If GetInputState() Then
            Application.DoEvents()
        End If

        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "... " _
        & vbNewLine & "Processing: " & strHostName)

        'we need to first connect to the computer. depending on ping options.
        'Sets the State and local object(WMI Object) of computer for collecting information from computer.
        blnConnect = ConnectToComputer(objADObject, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMIConnection, blnScreenUpdate, mClientWndHandle, ConnectionStatus, blnInteractive, varComputerHeader)

        ' The steps below match the sequential hardware collector, but record their errors under
        ' the "HardwareInfos" category.
        If blnConnect Then
            If IsNothing(varComputerHeader) = False Then
                varComputerHeader = Nothing
            End If

            Err.Clear()
            ' On False, the step's two-item error is recorded and cleared before the next step.
            If GetComputerSystemProperties(strHostName, mstrUserName, mstrPassword, varComputerHeader, intProcCount, strSystemManufacturer, strSystemModel, strSystemType, lngTotalMem, "-1") = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Computer System Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            Err.Clear()
            If GetProcessorsInComputer(strHostName, mstrUserName, mstrPassword, strProcessors, intPntrSystemDiskTblMx, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Processor Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            Err.Clear()
            If GetBIOSInformationofComputer(strHostName, mstrUserName, mstrPassword, strBIOSVersion, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "BIOS Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            Err.Clear()
            If GetOSInfoOfComputer(strHostName, mstrUserName, mstrPassword, varComputerHeader, strSystemDirectory, strWindowsDirectory, strSystemLocale, strBootDevice, "Nothing") = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Operating System Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            If GetDiskInfoOfComputer(strHostName, mstrUserName, mstrPassword, strDisks, intPartitions, dblDiskCapacity, _
                                     intDiskCollectionRow, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Disk Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            If GetAdapterInfoOfComputer(strHostName, mstrUserName, mstrPassword, strNetworkAdapters, intAdapterIndexes, intPntCurSysDiskTbl, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Adapter Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            ' The row count follows the same rule as the sequential collector: the largest of the
            ' adapter, disk and processor upper bounds.
            If intPntCurSysDiskTbl = -1 Then
                intRowIndex1 = 0
            Else
                intRowIndex1 = intPntCurSysDiskTbl
            End If
            If intRowIndex1 < UBound(strDisks) Then intRowIndex1 = UBound(strDisks)
            If intRowIndex1 < UBound(strProcessors) Then intRowIndex1 = UBound(strProcessors)
            intDiskSubRow = 0
            For intRowIndex = 0 To intRowIndex1
                If IsNothing(strIPAddresses) = False Then
                    strIPAddresses = Nothing
                End If
                ' IP lookup runs only for rows within the adapter bound, and other rows get one
                ' row with no lookup.
                If intPntCurSysDiskTbl >= 0 And intRowIndex <= intPntCurSysDiskTbl Then
                    If GetIPAddressOfComputer(strHostName, mstrUserName, mstrPassword, intAdapterIndexes(intRowIndex), strIPAddresses, intLocaleCount, varComputerHeader) = False Then
                        If IsNothing(varComputerHeader) = False Then
                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "IP Address", varComputerHeader(0), varComputerHeader(1), _
                                MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                            varComputerHeader = Nothing
                        End If
                    End If
                Else
                    intLocaleCount = -1
                End If
                ' One insert per IP of the adapter, or a single insert when there is no IP count.
                If intLocaleCount = -1 Then
                    intLocaleRowIndex = 0
                Else
                    intLocaleRowIndex = intLocaleCount
                End If
                For intLocaleRowIndx = 0 To intLocaleRowIndex
                    Err.Clear()
                    If intLocaleRowIndx > UBound(strIPAddresses) Then
                        strIPAddresses(intLocaleRowIndx) = Nothing
                    End If
                    ' strFreeDisk holds the rounded disk capacity, and strTotalDisk holds the
                    ' rounded total memory.
                    strFreeDisk = CStr(Math.Round(dblDiskCapacity(intDiskSubRow), 2))
                    strTotalDisk = CStr(Math.Round(lngTotalMem, 2))

                    'update the tblHardwareSummary
                    ExecQuery(objConnection, conn_M_P, "Insert into tblHardwareSummary ([Domain Name], [Host Name], [Number of Processor(s)], [System Model], [System Manufacturer], [System type], [Total Physical Memory (MB)], [Processor(s)], [BIOS Version], [Network Adapter(s)], [IP Address], [Disk(s)], [Number of Partitions in Disk], [Disk Capacity (GB)], [Boot Device], [Windows Directory], [System Directory], [System Locale]) " & _
                              "values(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17)", _
                              strDomainName, strHostName, intProcCount, strSystemModel, strSystemManufacturer, strSystemType, strTotalDisk, _
                              GetArrayItem(strProcessors, intDiskSubRow), strBIOSVersion, GetArrayItem(strNetworkAdapters, intRowIndex), GetArrayItem(strIPAddresses, intLocaleRowIndx), _
                              GetArrayItem(strDisks, intDiskSubRow), GetArrayItem(intPartitions, intDiskSubRow), strFreeDisk, strBootDevice, strWindowsDirectory, strSystemDirectory, strSystemLocale)
                    ' ExecQuery logs its own failures. Err here only reflects failures while
                    ' building the arguments; under Resume Next that skips the insert for this
                    ' row.
                    If Err.Number <> 0 Then
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHardwareSummary")
                    End If
                    ' Advances the processor and disk position once per insert.
                    intDiskSubRow = intDiskSubRow + 1
                Next
            Next
        Else
            ' The connection error from ConnectToComputer is recorded and then cleared.
            If IsNothing(varComputerHeader) = False Then
                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varComputerHeader(0), varComputerHeader(1), _
                    MODULE_NAME, "GetBIOSProps", "HardwareInfos", TimeStamp)
                varComputerHeader = Nothing
            End If
        End If

        ' Closes the per-call connection opened at the start.
        If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.Access Then
            CloseOLEDBConnection(objConnection)
        Else
            If ADConnectionManager.BackEndDatabase = ADConnectionManager.Database.SQLServer Then
                CloseSQLConnection(conn_M_P, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collects the hardware information of a single computer into the given recordset
    ''' </summary>
    Private Sub GetSystemHardwareInformationForHost(ByVal strHostName As String, ByVal strDomainName As String, _
                                                    ByVal strUserName As String, ByVal strPassword As String, _
                                                    ByVal strDatabaseName As String, ByRef rs As Object)

        ' Under Resume Next, a failing statement is skipped and the method carries on to the next
        ' one.
        On Error Resume Next

        Dim dblDiskCapacity() As Double
        Dim intPartitions() As Short
        Dim intAdapterIndexes() As Integer
        Dim strNetworkAdapters() As String, strDisks() As String, strIPAddresses() As String, strProcessors() As String
        Dim blnConnect As Boolean
        Dim blnInteractive As Boolean
        Dim blnScreenUpdate As Boolean
        Dim lngTotalMem As Double
        Dim ConnectionStatus As ConMGRConnectionStatus
        Dim intRowIndex As Short
        Dim intRowIndex1 As Short
        Dim intLocaleRowIndex As Short
        Dim intLocaleRowIndx As Short
        Dim intPntCurSysDiskTbl As Short
        Dim intProcCount As Short
        Dim intDiskCollectionRow As Short
        Dim intLocaleCount As Short
        Dim intPntrSystemDiskTblMx As Short
        Dim intDiskSubRow As Short
        Dim i As Integer
        Dim lngFileTime As Integer
        Dim objWMIConnection As Object = Nothing
        Dim objComputerInformation As Object
        Dim rsComputers As Object = Nothing
        Dim strBIOSVersion As String = ""
        Dim strBootDevice As String = ""
        Dim strtempvalue As String = ""
        Dim strSystemDirectory As String = ""
        Dim strSystemLocale As String = ""
        Dim strSystemManufacturer As String = ""
        Dim strSystemModel As String = ""
        Dim strSystemType As String = ""
        Dim strPhysicalMemory As String = ""
        Dim strWindowsDirectory As String = ""
        Dim varComputerHeader As Object = Nothing

        objComputerInformation = Nothing

        strHostName = rsComputers("Host Name").value
        strDomainName = rsComputers("Domain Name").value
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "... " _
            & vbNewLine & "Processing: " & strHostName)

        'Sets the State and local object(WMI Object) of computer for collecting information from computer.
        blnConnect = ConnectToComputer(objADObject, strDomainName, strHostName, "root\cimv2", mstrUserName, mstrPassword, objWMIConnection, blnScreenUpdate, mClientWndHandle, ConnectionStatus, blnInteractive, varComputerHeader)

        ' The six collection steps match the other hardware collectors and record errors under
        ' "HardwareInfos".
        If blnConnect Then
            If IsNothing(varComputerHeader) = False Then
                varComputerHeader = Nothing
            End If

            Err.Clear()
            If GetComputerSystemProperties(strHostName, mstrUserName, mstrPassword, varComputerHeader, intProcCount, strSystemManufacturer, strSystemModel, strSystemType, lngTotalMem, "-1") = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Computer System Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            Err.Clear()
            If GetProcessorsInComputer(strHostName, mstrUserName, mstrPassword, strProcessors, intPntrSystemDiskTblMx, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Processor Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            Err.Clear()
            If GetBIOSInformationofComputer(strHostName, mstrUserName, mstrPassword, strBIOSVersion, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "BIOS Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            Err.Clear()
            If GetOSInfoOfComputer(strHostName, mstrUserName, mstrPassword, varComputerHeader, strSystemDirectory, strWindowsDirectory, strSystemLocale, strBootDevice, "Nothing") = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Operating System Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            If GetDiskInfoOfComputer(strHostName, mstrUserName, mstrPassword, strDisks, intPartitions, dblDiskCapacity, _
                                     intDiskCollectionRow, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Disk Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            If GetAdapterInfoOfComputer(strHostName, mstrUserName, mstrPassword, strNetworkAdapters, intAdapterIndexes, intPntCurSysDiskTbl, varComputerHeader) = False Then
                If IsNothing(varComputerHeader) = False Then
                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Adapter Information", varComputerHeader(0), varComputerHeader(1), _
                        MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                    varComputerHeader = Nothing
                End If
            End If

            ' The row count is the largest of the adapter, disk and processor upper bounds.
            If intPntCurSysDiskTbl = -1 Then
                intRowIndex1 = 0
            Else
                intRowIndex1 = intPntCurSysDiskTbl
            End If
            If intRowIndex1 < UBound(strDisks) Then intRowIndex1 = UBound(strDisks)
            If intRowIndex1 < UBound(strProcessors) Then intRowIndex1 = UBound(strProcessors)
            intDiskSubRow = 0
            For intRowIndex = 0 To intRowIndex1
                ' The IP array is cleared so that addresses never carry over between adapters.
                If IsNothing(strIPAddresses) = False Then
                    strIPAddresses = Nothing
                End If
                If intPntCurSysDiskTbl >= 0 And intRowIndex <= intPntCurSysDiskTbl Then
                    If GetIPAddressOfComputer(strHostName, mstrUserName, mstrPassword, intAdapterIndexes(intRowIndex), strIPAddresses, intLocaleCount, varComputerHeader) = False Then
                        If IsNothing(varComputerHeader) = False Then
                            SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "IP Address", varComputerHeader(0), varComputerHeader(1), _
                                MODULE_NAME, "GetHardwareSummary", "HardwareInfos", TimeStamp)
                            varComputerHeader = Nothing
                        End If
                    End If
                Else
                    intLocaleCount = -1
                End If
                If intLocaleCount = -1 Then
                    intLocaleRowIndex = 0
                Else
                    intLocaleRowIndex = intLocaleCount
                End If
                For intLocaleRowIndx = 0 To intLocaleRowIndex
                    Err.Clear()
                    ' Every worker adds rows to the same rs, which has a single pending new row.
                    ' AddNew, the field writes and Update run under one lock, so rows from
                    ' parallel hosts never mix fields.
                    SyncLock mobjHardwareRecordsetLock
                    rs.AddNew()
                    ' An index past the IP array stores Nothing in the IP column.
                    If intLocaleRowIndx > UBound(strIPAddresses) Then
                        rs("IP Address") = Nothing
                    Else
                        rs("IP Address") = strIPAddresses(intLocaleRowIndx)
                    End If

                    rs("Network Adapter(s)") = strNetworkAdapters(intRowIndex)

                    ' Processors and disks follow the count of rows written for this host, not the
                    ' adapter index.
                    If intDiskSubRow <= UBound(strProcessors) Then rs("Processor(s)") = strProcessors(intDiskSubRow)
                    If intDiskSubRow <= UBound(strDisks) Then

                        rs("Disk(s)") = strDisks(intDiskSubRow)

                        rs("Number Of Partitions in Disk") = intPartitions(intDiskSubRow)

                        strtempvalue = CStr(Math.Round(dblDiskCapacity(intDiskSubRow), 2))
                        rs("Disk Capacity (GB)") = strtempvalue
                    End If

                    rs("System Locale") = strSystemLocale
                    rs("Domain Name") = strDomainName
                    rs("Host Name") = strHostName
                    rs("Boot Device") = strBootDevice
                    rs("Windows Directory") = strWindowsDirectory
                    rs("System Directory") = strSystemDirectory
                    rs("System Manufacturer") = strSystemManufacturer
                    rs("System Model") = strSystemModel
                    rs("System Type") = strSystemType
                    rs("BIOS Version") = strBIOSVersion
                    ' The processor count is written only when it is positive.
                    If intProcCount > 0 Then rs("Number Of Processor(s)") = intProcCount
                    strPhysicalMemory = CStr(Math.Round(lngTotalMem, 2))
                    rs("Total Physical Memory (MB)") = strPhysicalMemory
                    Err.Clear()
                    rs.Update()
                    If Err.Number <> 0 Then
                        'write the error information
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetHardwareSummary")
                        ' Leaves the failed row before the lock is released, so the next worker's
                        ' AddNew starts cleanly.
                        rs.CancelUpdate()
                    End If
                    End SyncLock
                    ' Advanced outside the lock because it is a local counter of this worker.
                    intDiskSubRow = intDiskSubRow + 1
                Next
            Next
        Else
            ' The connection error is recorded and then cleared.
            If IsNothing(varComputerHeader) = False Then
                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, "Connect to computer", varComputerHeader(0), varComputerHeader(1), _
                    MODULE_NAME, "GetBIOSProps", "HardwareInfos", TimeStamp)
                varComputerHeader = Nothing
            End If
        End If
        i = i + 1
        objProcessingDlg.SetProgress(i, lngFileTime)

        ' Releases the per-host arrays.
        If IsNothing(strProcessors) = False Then strProcessors = Nothing
        If IsNothing(intPartitions) = False Then intPartitions = Nothing
        If IsNothing(dblDiskCapacity) = False Then dblDiskCapacity = Nothing
        If IsNothing(strNetworkAdapters) = False Then strNetworkAdapters = Nothing
        If IsNothing(intAdapterIndexes) = False Then intAdapterIndexes = Nothing
        If IsNothing(strIPAddresses) = False Then strIPAddresses = Nothing
        If IsNothing(strDisks) = False Then strDisks = Nothing
        objComputerInformation = Nothing
    End Sub

#End Region

#Region "Installed programs from the registry"

    ''' <summary>
    ''' Reads the installed programs (and optionally the updates) from the given uninstall registry key
    ''' </summary>
    Private Function GetInstalledProgramsFromRegistry(ByVal objUninstallKey As RegistryKey, ByVal objInstallerProductsKey As RegistryKey, _
                                                      ByVal lstPrograms As List(Of InstalledProgram), ByVal blnIncludeUpdates As Boolean) As List(Of InstalledProgram)
        ' A Nothing key returns the list unchanged, and so does a key with no subkeys.
        If objUninstallKey IsNot Nothing Then
            ' Each subkey is one uninstall entry. A failure while reading one subkey is caught so
            ' the scan continues with the next.
            For Each strSubKeyName As String In objUninstallKey.GetSubKeyNames()
                Try
                    Dim objSubKey As RegistryKey = objUninstallKey.OpenSubKey(strSubKeyName)
                    Dim intSystemComponent As Integer = 0
                    Dim blnIsUpdate As Boolean = False
                    Try
                        ' A SystemComponent value of 1 hides the entry, and a missing or
                        ' unreadable value counts as 0.
                        intSystemComponent = CInt(objSubKey.GetValue("SystemComponent", 0))
                    Catch ex As Exception
                    End Try

                    If intSystemComponent <> 1 Then
                        ' Entries not flagged as Windows Installer are classified as updates or
                        ' programs by their own values. Installer entries take their name from the
                        ' installer product key instead.
                        If CInt(objSubKey.GetValue("WindowsInstaller", 0)) <> 1 Then
                            ' Matches "KB" followed by exactly six digits at the end of the subkey
                            ' name. For example, "Suite-KB976902" matches.
                            Dim regexUpdate As New Regex("KB[0-9]{6}$")
                            Dim strReleaseType As String = CStr(objSubKey.GetValue("ReleaseType", String.Empty))
                            Dim strVersion As String = String.Empty
                            Try
                                strVersion = CStr(objSubKey.GetValue("DisplayVersion", String.Empty))
                            Catch ex As Exception
                            End Try

                            ' An entry counts as an update when its name matches, when it has a
                            ' ParentKeyName, or when its ReleaseType is Security Update, Update
                            ' Rollup or Hotfix.
                            If regexUpdate.Match(strSubKeyName).Success OrElse CStr(objSubKey.GetValue("ParentKeyName", String.Empty)) <> String.Empty _
                                OrElse strReleaseType = "Security Update" OrElse strReleaseType = "Update Rollup" OrElse strReleaseType = "Hotfix" Then
                                ' Updates are added only when blnIncludeUpdates is True and they
                                ' have a non-empty display name.
                                If blnIncludeUpdates Then
                                    Dim strUpdateName As String = CStr(objSubKey.GetValue("DisplayName", String.Empty))
                                    If strUpdateName <> String.Empty AndAlso Not IsProgramInList(strUpdateName, lstPrograms) Then
                                        lstPrograms.Add(New InstalledProgram(strUpdateName, CStr(objSubKey.GetValue("ParentDisplayName", String.Empty)), True, strVersion))
                                    End If
                                End If
                            Else
                                Dim blnHasUninstallString As Boolean = False
                                ' A normal program is listed only if it has an UninstallString
                                ' value, with the name compared case-insensitively.
                                For Each strValueName As String In objSubKey.GetValueNames()
                                    If String.Equals("UninstallString", strValueName, StringComparison.CurrentCultureIgnoreCase) Then
                                        blnHasUninstallString = True
                                        Exit For
                                    End If
                                Next
                                If blnHasUninstallString Then
                                    Dim strProgramName As String = CStr(objSubKey.GetValue("DisplayName", String.Empty))
                                    ' Empty names and names already in the list are skipped, so
                                    ' each name appears once.
                                    If strProgramName <> String.Empty AndAlso Not IsProgramInList(strProgramName, lstPrograms) Then
                                        lstPrograms.Add(New InstalledProgram(strProgramName, CStr(objSubKey.GetValue("ParentDisplayName", String.Empty)), False, strVersion))
                                    End If
                                End If
                            End If
                        Else
                            Dim strMsiVersion As String = String.Empty
                            Dim strMsiName As String = String.Empty
                            Dim blnFound As Boolean = False
                            Try
                                ' Maps the subkey name, expected to be a product code GUID, to the
                                ' installer product key name. If objInstallerProductsKey is
                                ' Nothing, OpenSubKey throws, the exception is caught, and the
                                ' entry is skipped because strMsiName stays empty.
                                Dim strProductKeyName As String = GetInstallerProductKeyName(strSubKeyName)
                                Dim objProductKey As RegistryKey = objInstallerProductsKey.OpenSubKey(strProductKeyName)
                                If objProductKey IsNot Nothing Then
                                    strMsiName = CStr(objProductKey.GetValue("ProductName", String.Empty))
                                End If
                            Catch ex As Exception
                            End Try
                            Try
                                strMsiVersion = CStr(objSubKey.GetValue("DisplayVersion", String.Empty))
                            Catch ex As Exception
                            End Try
                            ' Only a non-empty ProductName that is not already listed is added.
                            If strMsiName <> String.Empty AndAlso Not IsProgramInList(strMsiName, lstPrograms) Then
                                lstPrograms.Add(New InstalledProgram(strMsiName, CStr(objSubKey.GetValue("ParentDisplayName", String.Empty)), False, strMsiVersion))
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Try
                ' The uninstall key is closed here after the scan, so the caller should not use it
                ' afterwards.
                objUninstallKey.Close()
            Catch ex As Exception
            End Try
        End If
        ' Returns the same list that was passed in, now with the new entries appended.
        Return lstPrograms
    End Function

    ''' <summary>
    ''' Checks whether the program is already in the list
    ''' </summary>
    Private Shared Function IsProgramInList(ByVal strProgramName As String, ByVal lstPrograms As List(Of InstalledProgram)) As Boolean
        ' Contains uses InstalledProgram's equality with a name-only instance, so duplicate
        ' detection depends on how that type compares names.
        Return lstPrograms.Contains(New InstalledProgram(strProgramName))
    End Function

    ''' <summary>
    ''' Converts a product code GUID into the key name used by Windows Installer for the product
    ''' </summary>
    Private Shared Function GetInstallerProductKeyName(ByVal strProductCode As String) As String
        ' Expects five dash-separated hex groups. The first three are reversed whole, and in the
        ' last two each character pair is swapped. For example,
        ' {12345678-9ABC-DEF0-1234-56789ABCDEF0} becomes 87654321 CBA9 0FED 2143 6587A9CBED0F,
        ' joined without spaces.
        Dim strGuid As String = strProductCode.Replace("{", "").Replace("}", "")
        Dim arrParts() As String = strGuid.Split(New Char() {"-"c})
        Dim sbKeyName As New StringBuilder()
        ' Fewer than five parts make arrParts(intPart) throw. The caller catches this and skips
        ' the entry.
        For intPart As Integer = 0 To 2
            sbKeyName.Append(ReverseString(arrParts(intPart)))
        Next
        For intPart As Integer = 3 To 4
            ' Reads characters in pairs, so parts 3 and 4 need an even length. An odd length makes
            ' intChar + 1 fall past the end.
            For intChar As Integer = 0 To arrParts(intPart).Length - 1 Step 2
                sbKeyName.Append(arrParts(intPart)(intChar + 1))
                sbKeyName.Append(arrParts(intPart)(intChar))
            Next
        Next
        Return sbKeyName.ToString()
    End Function

    ''' <summary>
    ''' Reverses the characters of a string
    ''' </summary>
    Private Shared Function ReverseString(ByVal strValue As String) As String
        ' For example, "ABC" becomes "CBA".
        Dim arrChars() As Char = strValue.ToCharArray()
        Array.Reverse(arrChars)
        Return New String(arrChars)
    End Function

#End Region

    ''' <summary>
    ''' Marks the report collection as canceled when the user cancels the processing dialog
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        ' Sets the flag that the sequential loops check before each host, that the parallel
        ' software loop checks when a host starts, and that PrepareReport uses to record status
        ' "C".
        mblnReportCollectionCanceled = True
    End Sub

End Class
End Namespace
