Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports ArkDomainScanner70
Imports ARKManager70
Imports Pelvera.DirectoryServices
Imports System.Drawing.Printing

Friend Module mGlob
    ''' <summary>
    ''' Values equal the ADO CursorLocationEnum constants, so they can be assigned straight to the
    ''' CursorLocation property of the late-bound ADODB recordsets that OpenRecordSet opens.
    ''' </summary>
    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum
    ''' <summary>
    ''' Values equal the ADO LockTypeEnum constants. OpenRecordSet defaults to pessimistic locking,
    ''' but the callers in this module pass read-only for lookups and optimistic for insert-only
    ''' recordsets.
    ''' </summary>
    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum
    ''' <summary>
    ''' Stored in the [Host Input Option] column of tblReportHostInputSettings.
    ''' GetReportHostInputOption falls back to 0, the network option, when it finds no row or the
    ''' lookup fails.
    ''' </summary>
    Public Enum ReportHostInputOptionEnum
        HostInputOptionFromNetwork = 0
        HostInputOptionFromScanProfile = 1
    End Enum
    ''' <summary>
    ''' Read back from the [Profile Type] column. SaveComputerListForScanProfile also writes it with
    ''' each host row, and GetReportHostInputOption reports 0 when nothing is found.
    ''' </summary>
    Public Enum ProfileTypeEnum
        spUnknownProfile = 0
        spExternalDataSourceProfile = 1
        spBrowsedComputerListProfile = 2
        spOSVersionProfile = 3
    End Enum
    Public Enum ScanOptionEnum
        SCAN_OPTION_ALL = 0
        SCAN_OPTION_SELECTED = 1
        SCAN_OPTION_FROM_SCAN_PROFILE = 2
    End Enum
    ''' <summary>
    ''' Values equal the ADO CursorTypeEnum constants. OpenRecordSet uses the dynamic cursor unless
    ''' told otherwise, and every caller in this module asks for forward-only.
    ''' </summary>
    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum
    ''' <summary>
    ''' Set by CheckEval: False after an expired result, True after a trial, registered or
    ''' control-panel result, and unchanged when the check fails or returns 0. The e-mail functions
    ''' turn it into the Mailer's evaluation flag. It stays False until CheckEval first sets it.
    ''' </summary>
    Public gblnFullVersion As Boolean
    Public Const gCStrProductLongName As String = "Admin Report Kit for Windows Enterprise"
    Public Const gCStrProductShortName As String = "SELLETO"
    Public Const VersionNumber = "7.4.1"
    Public Const CopyRight = "Copyright © 1999-2011 Contoso Labs. All Rights Reserved."
    Public Const GStr_MsgCap As String = "SELLETO - Schedule"
    ''' <summary>
    ''' Built at compile time from the long name, short name and version. InitializeLogFile writes
    ''' it into the heading of each new log file.
    ''' </summary>
    Public Const DefaultCaption As String = gCStrProductLongName & " (" & gCStrProductShortName & ") v" & VersionNumber
    ''' <summary>
    ''' Backing field of ReportExportPath. ReportExportFolderPath reads it to place the error log
    ''' and other export files.
    ''' </summary>
    Private mstrReportExportPath As String
    ''' <summary>
    ''' Passed as the module column of log lines written from this module.
    ''' </summary>
    Public Const MODULE_NAME As String = "Schedule"
    Public Const REPORT_FIELD_LEN As Short = 90
    ''' <summary>
    ''' Folder prefix that AddFilesAndFolder strips from each file path to form its entry name in
    ''' the zip. ZipFilesAndFolders sets it before each top-level item, so two zip runs at the same
    ''' time would overwrite each other's prefix.
    ''' </summary>
    Private rootPath As String
    '
    ' Error Constants
    '
    Public Const ERROR_LOG_FILE_NAME As String = "SELLETOErrorLog.Log"
    '
    ' Resource Names ( for SystemInfo & Registry objects)
    '
    Public Const RESOURCE_NAME_NETWORK_CONFIGURATION As String = "NetworkConfigurations"
    Public Const RESOURCE_NAME_OS_HOTFIXES As String = "OSInfos"
    Public Const RESOURCE_NAME_PRINTER_INFO As String = "PrinterInfos"
    Public Const RESOURCE_NAME_HARDWARE_INFO As String = "HardwareInfos"
    Public Const RESOURCE_NAME_IE_CONFIGURATION As String = "IEConfigurations"
    Public Const RESOURCE_NAME_DISPLAY_CONFIGURATION As String = "DisplayConfigurations"
    Public Const RESOURCE_NAME_COMPUTER_STATUS_INFO As String = "ComputerStatusInfos"
    Public Const RESOURCE_NAME_ENVIRONMENT_INFO As String = "EnvironmentInfos"
    '
    ' Resource Display Names ( for SystemInfo & Registry objects)
    '

    Public Const RESOURCE_DISPLAY_NAME_NETWORK_CONFIGURATION As String = "Network Configuration"
    Public Const RESOURCE_DISPLAY_NAME_OS_HOTFIXES As String = "Operating System & Hot Fixes"
    Public Const RESOURCE_DISPLAY_NAME_PRINTER_INFO As String = "Printer Info"
    Public Const RESOURCE_DISPLAY_NAME_HARDWARE_INFO As String = "Hardware Info"
    Public Const RESOURCE_DISPLAY_NAME_IE_CONFIGURATION As String = "Internet Explorer Configuration"
    Public Const RESOURCE_DISPLAY_NAME_DISPLAY_CONFIGURATION As String = "Display Configuration"
    Public Const RESOURCE_DISPLAY_NAME_COMPUTER_STATUS_INFO As String = "Current Status"
    Public Const RESOURCE_DISPLAY_NAME_ENVIRONMENT_INFO As String = "Environment Info"

    '
    ' Tab Name Constants
    '

    ' OSInfo object

    Public Const TAB_NAME_IP_CONFIGURATION As String = "IP Configuration"
    Public Const TAB_NAME_LOGIN_PROFILES As String = "Login Profiles"
    Public Const TAB_NAME_NETWORK_ADAPTERS As String = "Network Adapters"
    Public Const TAB_NAME_NETWORK_PROTOCOLS As String = "Network Protocols"
    Public Const TAB_NAME_OPERATINGSYSTEM_CONFIGURATION As String = "Operating System Configuration"
    Public Const TAB_NAME_HOTFIXES As String = "Hot Fixes"

    ' PrinterInfo object
    Public Const TAB_NAME_PRINTERS As String = "Printers"

    'HardwareInfo object

    Public Const TAB_NAME_SUMMARY As String = "Summary"
    Public Const TAB_NAME_BIOS_INFO As String = "BIOS Info"
    Public Const TAB_NAME_PHYSICAL_MEMORY As String = "Physical Memory"
    Public Const TAB_NAME_PROCESSORS As String = "Processors"
    Public Const TAB_NAME_DISK_DRIVES As String = "Disk Drives"

    'DisplayInfo object

    Public Const TAB_NAME_MONITOR_INFO As String = "Monitor Info"
    Public Const TAB_NAME_VIDEO_ADAPTER_INFO As String = "Video Adapter Info"


    ' ComputerStatusInfo object
    Public Const TAB_NAME_CURRENT_STATUS As String = "Current Status"
    Public Const TAB_NAME_ENVIRONMENT_INFO As String = "Summary"


    ' Constants to identify the permission report files
    Public Const PERMS_FILE_FOR_SPECIFIC_ACCOUNT As String = "Report223"
    Public Const PERMS_FILE_FOR_FILES As String = "Report212"
    Public Const PERMS_FOLDER_FOR_FOLDERS_ALLUSERS As String = "Report213"
    Public Const PERMS_FOLDER_FOR_SPECIFIC_ACCOUNT As String = "Report222"
    Public Const PERMS_FOLDER_FOR_FOLDERS As String = "Report211"
    Public Const PERMS_FOLDER_FOR_EFFECTIVE As String = "Report214"
    Public Const PERMS_FILE_FOR_EFFECTIVE As String = "Report215"
    Public Const PERMS_FOLDER_SPECIFIC_EFEFCTIVE As String = "Report224"
    Public Const SETTINGS_FILE_NAME As String = "ARKWEEXPORTSETTINGS.XML"
    ''' <summary>
    ''' Same value as the ADO adExecuteNoRecords execute option.
    ''' </summary>
    Public Const adExecuteNoRecords As Short = 128


    ' Common functions


    Public Function Nvl(ByVal AData As Object, ByVal varDefault As Object) As Object

        ' Only a database null is replaced. Nothing and empty strings pass through unchanged, so
        ' Nvl(DBNull.Value, "") returns "" while Nvl(Nothing, "") returns Nothing.
        If IsDBNull(AData) Then

            Nvl = varDefault

        Else

            Nvl = AData

        End If

    End Function

    ''' <summary>
    ''' Opens a late-bound ADODB connection to a Jet database file through the Jet 4.0 OLE DB
    ''' provider. The argument is ByRef, so a connection created here goes back to the caller, who
    ''' releases it with CloseConnection. Any error, such as a missing or unreadable file, returns
    ''' False.
    ''' </summary>
    Public Function OpenConnection(ByRef objConnection As Object, ByVal strDatabaseName As String) As Boolean
        On Error GoTo Err_Handler

        OpenConnection = False

        ' A passed-in object is reused, so callers can keep one connection variable; only a
        ' Nothing argument gets a new instance.
        If objConnection Is Nothing Then
            objConnection = CreateObject("ADODB.Connection")
        End If

        If Not objConnection Is Nothing Then
            With objConnection
                ' The provider has to be set before Open, because the string given to Open is only
                ' the database path and not a full connection string.
                .Provider = "Microsoft.Jet.OLEDB.4.0"
                .Open(strDatabaseName)
            End With
            ' True only means Open did not raise. The connection stays open until CloseConnection
            ' is called.
            OpenConnection = True
        Else
            Exit Function
        End If

        Exit Function
Err_Handler:
        ' Exiting with default as False
        OpenConnection = False
    End Function

    ''' <summary>
    ''' Configures a late-bound ADODB recordset on the given connection and opens it with the query.
    ''' The lock, cursor and location properties only take effect when set before Open, so they are
    ''' assigned first. Any error, such as a bad query or a closed connection, returns False. The
    ''' object still goes back through the ByRef argument, so CloseRecordset can release it.
    ''' </summary>
    Public Function OpenRecordSet(ByRef objRecordset As Object, ByVal strQuery As String, ByVal objConnection As Object, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockPessimistic, Optional ByVal CurorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer) As Boolean
        On Error GoTo Err_Handler

        OpenRecordSet = True

        If objRecordset Is Nothing Then
            objRecordset = CreateObject("ADODB.Recordset")
        End If

        If Not objRecordset Is Nothing Then

            With objRecordset
                .LockType = LockType
                .CursorType = CursorType
                .CursorLocation = CurorLocation
                .ActiveConnection = objConnection
                .Open(strQuery)
            End With

        End If

        Exit Function

Err_Handler:
        ' Exiting with False
        OpenRecordSet = False
    End Function


    ''' <summary>
    ''' Closes an ADODB connection if it is open and clears the caller's variable. A Nothing
    ''' argument returns at once, so the sub can be called again on a variable it has already
    ''' cleared.
    ''' </summary>
    Public Sub CloseConnection(ByRef objConnection As Object)
        On Error GoTo HandleError

        If objConnection Is Nothing Then
            Exit Sub
        Else
            ' State 1 is the ADO open state. Checking it avoids calling Close on a connection that
            ' is not open.
            If objConnection.State = 1 Then
                objConnection.Close()
            End If
        End If
        objConnection = Nothing

        Exit Sub
HandleError:
        ' Ignore the execution if above condition not satisfied
        ' Just Resume Next.
        ' required in order to proceed further and set the Nothing property.
        Resume Next
    End Sub
    ''' <summary>
    ''' Same pattern as CloseConnection, for recordsets. When blnSetNothing is False the recordset
    ''' is closed but the caller's reference is kept. The handler resumes at the next line, so a
    ''' Close that fails still reaches the step that clears the variable.
    ''' </summary>
    Public Sub CloseRecordset(ByRef objRecordset As Object, Optional ByRef blnSetNothing As Boolean = True)
        On Error GoTo HandleError

        If objRecordset Is Nothing Then
            Exit Sub
        Else
            If objRecordset.State = 1 Then
                objRecordset.Close()
                If Err.Number <> 0 Then
                    objRecordset.CancelUpdate()
                End If
            End If
        End If
        If blnSetNothing Then
            objRecordset = Nothing
        End If
        Exit Sub
HandleError:
        ' Ignore the execution if above condition not satisfied
        ' Just Resume Next.
        ' required in order to proceed further and set the Nothing property.
        ' as in some cases if no record found, application is throwing an Error
        Resume Next
    End Sub

    ''' <summary>
    ''' Turns an internal tab name of the form "Resource-Tab" into its display form by mapping the
    ''' part before the first hyphen. For example, "NetworkConfigurations-IP Configuration" becomes
    ''' "Network Configuration-IP Configuration", and "Registrys-Run" becomes "Registry-Run". The
    ''' input comes back unchanged when it is blank, has no hyphen, has an unknown prefix, or when
    ''' any error occurs.
    ''' </summary>
    Public Function GetDisplayTabNameFromInternalTabName(ByVal strTabName As String) As String
        On Error GoTo Err_Handler

        Dim pLngHyphenPosition As Short
        Dim pStrMainTabName As String
        Dim pStrDisplayTabName As String

        GetDisplayTabNameFromInternalTabName = strTabName

        If ISEmpty(Trim(strTabName)) Then
            Exit Function
        End If

        ' Only the first hyphen splits the name, so "SystemInfos-A-B" keeps "A-B" as the tab part.
        ' The position is held in a Short, so a hyphen beyond position 32767 raises an overflow,
        ' which the handler turns into returning the input.
        pLngHyphenPosition = InStr(strTabName, "-")

        If pLngHyphenPosition = 0 Then
            GetDisplayTabNameFromInternalTabName = strTabName
            Exit Function
        End If

        pStrMainTabName = Mid(strTabName, 1, pLngHyphenPosition - 1)
        pStrDisplayTabName = Mid(strTabName, pLngHyphenPosition + 1)

        Select Case pStrMainTabName
            Case "SystemInfos"
                GetDisplayTabNameFromInternalTabName = "System Info" & "-" & pStrDisplayTabName
            Case "Registrys"
                GetDisplayTabNameFromInternalTabName = "Registry" & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_NETWORK_CONFIGURATION
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_NETWORK_CONFIGURATION & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_OS_HOTFIXES
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_OS_HOTFIXES & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_PRINTER_INFO
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_PRINTER_INFO & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_HARDWARE_INFO
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_HARDWARE_INFO & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_IE_CONFIGURATION
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_IE_CONFIGURATION & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_DISPLAY_CONFIGURATION
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_DISPLAY_CONFIGURATION & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_COMPUTER_STATUS_INFO
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_COMPUTER_STATUS_INFO & "-" & pStrDisplayTabName
            Case RESOURCE_NAME_ENVIRONMENT_INFO
                GetDisplayTabNameFromInternalTabName = RESOURCE_DISPLAY_NAME_ENVIRONMENT_INFO & "-" & pStrDisplayTabName
            Case Else
                GetDisplayTabNameFromInternalTabName = strTabName
        End Select

Exit_Handler:
        Exit Function
Err_Handler:
        GetDisplayTabNameFromInternalTabName = strTabName
        Resume Exit_Handler
    End Function

    ''' <summary>
    ''' Reads how a report gets its host list from tblReportHostInputSettings in the given Jet
    ''' database. It matches on the report name and, when a task name is given, on the task name
    ''' too. The profile name and type come back through the ByRef arguments. They are reset first,
    ''' so a missing row or a failure leaves them blank and unknown. Returns the stored option, or
    ''' HostInputOptionFromNetwork when nothing is read.
    ''' </summary>
    Public Function GetReportHostInputOption(ByVal strDatabaseName As String, ByVal strReportName As String, ByVal strTaskName As String, ByRef strProfileName As String, ByRef ProfileType As ProfileTypeEnum) As Short
        On Error GoTo Err_Handler
        Dim mrst As Object
        Dim mcn As Object
        Dim lngHostInputFrom As Short
        Dim strSQLReportHostInputSettings As String
        Dim strWHERE As String
        strProfileName = vbNullString
        ProfileType = ProfileTypeEnum.spUnknownProfile
        strSQLReportHostInputSettings = "[tblReportHostInputSettings]"
        ' Quotes wraps and escapes each value, so a name containing an apostrophe still forms a
        ' valid Jet string literal.
        strWHERE = " WHERE [Report Name] = " & Quotes(strReportName)
        ' A blank or whitespace-only task name drops the task filter, and the first row returned
        ' for the report is used.
        If Not ISEmpty(strTaskName) Then
            strWHERE = strWHERE & " And [TaskName] = " & Quotes(strTaskName)
        End If

        ' The connection object is created here and passed to OpenConnection, which reuses it
        ' instead of creating another.
        mcn = CreateObject("ADODB.Connection")
        lngHostInputFrom = ReportHostInputOptionEnum.HostInputOptionFromNetwork
        If OpenConnection(mcn, strDatabaseName) Then

            mrst = CreateObject("ADODB.Recordset")
            ' Forward-only and read-only, because only the first row is read.
            If OpenRecordSet(mrst, "SELECT [Host Input Option], [Profile Name], [Profile Type] FROM " & strSQLReportHostInputSettings & strWHERE, mcn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                If Not mrst.EOF Then
                    lngHostInputFrom = mrst.Fields("Host Input Option").Value
                    strProfileName = mrst.Fields("Profile Name").Value
                    ' A database null in any of these three columns raises an error. The handler
                    ' then returns whatever option value had already been read.
                    ProfileType = CType(mrst.Fields("Profile Type").Value, ProfileTypeEnum)
                End If
                CloseRecordset(mrst)
            End If

            CloseConnection(mcn)

        End If
' Reached on both the normal and the error path. The Close helpers clear their ByRef variables, so
' after the closes above these calls find Nothing and return.
Exit_Handler:
        GetReportHostInputOption = lngHostInputFrom
        CloseRecordset(mrst)
        CloseConnection(mcn)
        Exit Function
Err_Handler:
        Resume Exit_Handler
    End Function

    ''' <summary>
    ''' Builds a single-quoted SQL literal and doubles every apostrophe inside it: it's becomes
    ''' 'it''s'.
    ''' </summary>
    Public Function Quotes(ByVal Data As Object) As String
        Quotes = "'" & Replace(Data, "'", "''") & "'"
    End Function
    ''' <summary>
    ''' Asks a ScanProfile object from the domain scanner library for the hosts saved in a profile
    ''' for one domain. The list and its count come back through the ByRef arguments as the library
    ''' fills them. Initialize receives the data folder and the export-folder log path, so
    ''' ReportExportPath should be set first. Returns False if initialization or the lookup fails,
    ''' and any raised error is logged under this function's name.
    ''' </summary>
    Public Function GetComputerListForScanProfile(ByVal strProfileName As String, ByVal strDomainName As String, ByRef varComputerList As Object, ByRef varEntriesRead As Object) As Boolean
        On Error GoTo Err_Handler

        Dim mobjScanProfile As Object
        Dim blnRetVal As Boolean
        GetComputerListForScanProfile = False
        ' A new ScanProfile is made on each call and released in Exit_Handler on both paths.
        mobjScanProfile = New ArkDomainScanner70.ScanProfile
        With mobjScanProfile
            If .Initialize(ApplicationPath(vbNullString), ReportExportFolderPath(ERROR_LOG_FILE_NAME)) Then

                blnRetVal = .GetProfileComputerList(strProfileName, strDomainName, varComputerList, varEntriesRead)
                GetComputerListForScanProfile = blnRetVal
            End If
        End With
Exit_Handler:
        mobjScanProfile = Nothing
        GetComputerListForScanProfile = blnRetVal
        Exit Function
Err_Handler:
        WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, MODULE_NAME, "GetComputerListForScanProfile", vbNullString)
        Resume Exit_Handler
    End Function
    ''' <summary>
    ''' Domain-list counterpart of GetComputerListForScanProfile. The report name is used only as
    ''' the host column of the log line when an error occurs.
    ''' </summary>
    Public Function GetDomainListForScanProfile(ByVal strProfileName As String, ByRef varDomainList As Object, ByRef varEntriesRead As Object, ByVal strReportName As String) As Boolean
        On Error GoTo Err_Handler

        Dim mobjScanProfile As Object
        Dim blnRetVal As Boolean
        GetDomainListForScanProfile = False
        mobjScanProfile = New ArkDomainScanner70.ScanProfile
        With mobjScanProfile
            If .Initialize(ApplicationPath(vbNullString), ReportExportFolderPath(ERROR_LOG_FILE_NAME)) Then
                blnRetVal = .GetProfileDomainList(strProfileName, varDomainList, varEntriesRead)
                GetDomainListForScanProfile = blnRetVal
            End If
        End With
Exit_Handler:
        mobjScanProfile = Nothing
        GetDomainListForScanProfile = blnRetVal
        Exit Function
Err_Handler:
        WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, MODULE_NAME, "GetDomainListForScanProfile", strReportName)
        Resume Exit_Handler
    End Function
    ''' <summary>
    ''' Copies a scan profile's host list into tblProfileComputerList, one row per host, each tagged
    ''' with the profile name, profile type and domain. A blank profile name, a failed lookup or a
    ''' Nothing list returns False without touching the database. Nothing here deletes existing rows
    ''' for the profile before adding new ones.
    ''' </summary>
    Public Function SaveComputerListForScanProfile(ByVal strDatabaseName As String, ByVal strProfileName As String, ByVal ProfileType As ProfileTypeEnum, ByVal strDomainName As String) As Boolean
        On Error GoTo Err_Handler
        Dim varHostList As Object = Nothing
        Dim varEntriesRead As Object = Nothing
        Dim varCount As Integer
        Dim mcn As Object = Nothing
        Dim mrst As Object = Nothing
        SaveComputerListForScanProfile = False
        If Not ISEmpty(Trim(strProfileName)) Then
            If GetComputerListForScanProfile(strProfileName, strDomainName, varHostList, varEntriesRead) Then

                If Not IsNothing(varHostList) Then
                    mcn = CreateObject("ADODB.Connection")
                    If OpenConnection(mcn, strDatabaseName) Then
                        mrst = CreateObject("ADODB.Recordset")
                        ' The WHERE 1=2 filter matches no rows. This gives an empty, updatable
                        ' recordset that is used only for AddNew.
                        If OpenRecordSet(mrst, "SELECT * FROM tblProfileComputerList WHERE 1=2", mcn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then

                            ' Walks indexes 0 through UBound. Each host is committed by its own
                            ' Update, so an error partway through keeps the rows already written
                            ' and still returns False.
                            For varCount = 0 To UBound(varHostList)
                                mrst.AddNew()
                                mrst("Profile Name") = strProfileName
                                mrst("Profile Type") = ProfileType
                                mrst("Domain Name") = strDomainName
                                mrst("Host Name") = varHostList(varCount)
                                mrst.Update()
                            Next
                            SaveComputerListForScanProfile = True
                            CloseRecordset(mrst)
                        End If
                        CloseConnection(mcn)
                    End If
                End If

            End If
        End If
' Runs on both paths. After a success the helpers have already cleared mrst and mcn, so these
' checks only act after an error.
Exit_Handler:
        If Not mrst Is Nothing Then
            CloseRecordset(mrst)
        End If
        If Not mcn Is Nothing Then
            CloseConnection(mcn)
        End If
        SaveComputerListForScanProfile = SaveComputerListForScanProfile
        Exit Function
Err_Handler:
        WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, MODULE_NAME, "SaveComputerListForScanProfile", vbNullString)
        Resume Exit_Handler
    End Function


#Region "--- Developer defined Function definitions below"
    ''' <summary>
    ''' Joins the install-state "ProgramData" folder and a file name with exactly one backslash. A
    ''' folder of D:\Data gives D:\Data\x.log, and D:\Data\ gives the same result. Each call reads
    ''' the install-state file twice.
    ''' </summary>
    Public Function ApplicationPath(ByRef strFileName As String) As String

        ApplicationPath = RetrieveDataFromInstallState("ProgramData") & IIf(Right(RetrieveDataFromInstallState("ProgramData"), 1) <> "\", "\", "") & strFileName

    End Function
    ''' <summary>
    ''' Must be set before anything logs through ReportExportFolderPath, which reads the same field.
    ''' </summary>
    Public Property ReportExportPath() As String
        Get
            Return mstrReportExportPath
        End Get
        Set(ByVal value As String)
            mstrReportExportPath = value
        End Set
    End Property
    ''' <summary>
    ''' Same joining rule as ApplicationPath, but rooted at ReportExportPath. If that property was
    ''' never set, the empty prefix still gets a backslash, so the result is \name, a path at the
    ''' root of the current drive.
    ''' </summary>
    Public Function ReportExportFolderPath(ByRef strFileName As String) As String

        ReportExportFolderPath = mstrReportExportPath & IIf(Right(mstrReportExportPath, 1) <> "\", "\", "") & strFileName

    End Function
    ''' <summary>
    ''' Wraps MkDir so callers get True or False. Any failure is logged to the error log in the data
    ''' folder, which does not depend on ReportExportPath.
    ''' </summary>
    Public Function CreateFolder(ByVal strFolderPathName As String) As Boolean
        On Error GoTo Error_Handler

        MkDir(strFolderPathName)

        CreateFolder = True

Error_Handler_Exit:
        Exit Function

Error_Handler:
        WriteToLogFile(ApplicationPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, MODULE_NAME, "CreateFolder", vbNullString)
        CreateFolder = False
        Resume Error_Handler_Exit
    End Function

    ''' <summary>
    ''' Deletes one file or a set of files matching a wildcard. A plain path is first checked with
    ''' Dir$ across the normal, hidden, system, archive and read-only attributes, so a missing file
    ''' counts as success. A pattern goes straight to Kill, which raises when nothing matches, and
    ''' that returns False.
    ''' </summary>
    Public Function DeleteFile(ByVal strPathName As String) As Boolean

        On Error GoTo Error_Handler

        Dim pblnWildCard As Boolean

        DeleteFile = True

        If InStr(strPathName, "*") > 0 Then
            pblnWildCard = True
        Else
            pblnWildCard = False
        End If

        If Not pblnWildCard Then
            ' The length of the Dir$ result is non-zero only when a matching file exists. Under
            ' Option Strict Off that length converts directly to True or False.
            If Len(Dir$(strPathName, FileAttribute.Normal Or FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Archive Or FileAttribute.ReadOnly)) Then
                Kill(strPathName)
            End If
        Else
            Kill(strPathName)
        End If

Error_Handler_Exit:
        Exit Function

Error_Handler:
        DeleteFile = False
        Resume Error_Handler_Exit
    End Function
    ''' <summary>
    ''' True for "Domains" and for the eight resource names used by the system-information and
    ''' registry objects. These are the same prefixes GetDisplayTabNameFromInternalTabName maps,
    ''' except SystemInfos and Registrys.
    ''' </summary>
    Public Function IsDomainResourceName(ByVal strResourceName As String) As Boolean

        '
        ' Resource Names ( for SystemInfo & Registry objects)
        '

        Select Case strResourceName
            Case "Domains", RESOURCE_NAME_NETWORK_CONFIGURATION, RESOURCE_NAME_OS_HOTFIXES, _
                        RESOURCE_NAME_PRINTER_INFO, RESOURCE_NAME_HARDWARE_INFO, RESOURCE_NAME_IE_CONFIGURATION, RESOURCE_NAME_DISPLAY_CONFIGURATION, RESOURCE_NAME_COMPUTER_STATUS_INFO, RESOURCE_NAME_ENVIRONMENT_INFO
                IsDomainResourceName = True
            Case Else
                IsDomainResourceName = False
        End Select

    End Function

    ''' <summary>
    ''' Appends one line to the given log file. The line holds month-day-year, a space,
    ''' hour:minute:second, three spaces, then module-function, host, error number and message
    ''' separated by tabs. Date and time parts are padded to two digits with a leading zero. A blank
    ''' path skips logging, and any file error is swallowed, so logging never raises to the caller.
    ''' </summary>
    Public Sub WriteToLogFile(ByVal strLogFilePathName As String, ByVal lngErrorNumber As Integer, ByVal strErrorMessage As String, ByVal strModuleName As String, ByVal strFunctionName As String, ByVal strHostName As String)
        On Error GoTo Err_Handler

        Dim intFileNo As Short
        Dim intSpaces As Short

        If ISEmpty(strLogFilePathName) Then
            Exit Sub
        End If

        ' Must run before the open below, because it decides whether to write the heading by
        ' checking whether the file exists yet.
        Call InitializeLogFile(strLogFilePathName)
        intFileNo = FreeFile()
        FileOpen(intFileNo, strLogFilePathName, OpenMode.Append)

        intSpaces = REPORT_FIELD_LEN - Len(strModuleName & "-" & strFunctionName)
        ' Print writes without ending the line, so the date, the time and the PrintLine text below
        ' all land on one line.
        Print(intFileNo, VB6.Format(Month(Now), "0#") & "-" & VB6.Format(DateAndTime.Day(Now), "0#") & "-" & VB6.Format(Year(Now), "####"))

        Print(intFileNo, " " & VB6.Format(Hour(Now), "0#") & ":" & VB6.Format(Minute(Now), "0#") & ":" & VB6.Format(Second(Now), "0#"))

        PrintLine(intFileNo, Space(3) & strModuleName & "-" & strFunctionName & vbTab & strHostName & vbTab & lngErrorNumber & vbTab & strErrorMessage)
Exit_Handler:
        ' A file is closed only when a file number was taken. A zero number means the failure came
        ' before FreeFile.
        If intFileNo Then
            FileClose(intFileNo)
        End If
        Exit Sub
Err_Handler:
        Resume Exit_Handler
    End Sub

    Public Sub InitializeLogFile(ByRef strLogFilePathName As String)
        On Error Resume Next

        Dim intFileNo As Short
        Dim blnAppendHeader As Boolean

        intFileNo = FreeFile()
        ' The attribute mask counts hidden, system and read-only log files as existing, so they
        ' never get a second heading.
        blnAppendHeader = (Len(Dir$(strLogFilePathName, FileAttribute.Normal Or FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0)
        FileOpen(intFileNo, strLogFilePathName, OpenMode.Append)

        If blnAppendHeader Then
            PrintLine(intFileNo, Space(24) & DefaultCaption & Space(1) & "Error Log")
            PrintLine(intFileNo, "-----------------------------------------------------------------------------------------------------------")

            PrintLine(intFileNo, CopyRight)
            PrintLine(intFileNo, "-----------------------------------------------------------------------------------------------------------")
            PrintLine(intFileNo)
        End If

        FileClose(intFileNo)
    End Sub
    ''' <summary>
    ''' True for Nothing, an empty string, or a string made only of spaces. Trim removes spaces
    ''' only, so a string holding just a tab counts as not empty.
    ''' </summary>
    Public Function ISEmpty(ByVal strName As String) As Boolean
        If Trim(strName) = "" Then
            ISEmpty = True
        Else
            ISEmpty = False
        End If
    End Function

    ''' <summary>
    ''' Maps a class name to a new object from the manager library, so callers can choose a class at
    ''' run time by name. An unmatched name returns Nothing without logging. A constructor that
    ''' throws is logged and also returns Nothing, so callers must check the result for Nothing.
    ''' </summary>
    Public Function CreateObjectForARKManager(ByVal strClassName As String) As Object

        Try
            Select Case strClassName
                Case "ComputerStatusInfo"
                    CreateObjectForARKManager = New ARKManager70.ComputerStatusInfo
                Case "DataHandler"
                    CreateObjectForARKManager = New ARKManager70.DataHandler
                Case "DisplayConfiguration"
                    CreateObjectForARKManager = New ARKManager70.DisplayConfiguration
                Case "Domain"
                    CreateObjectForARKManager = New ARKManager70.Domain
                Case "Enumerator"
                    CreateObjectForARKManager = New ARKManager70.Enumerator
                Case "Event"
                    CreateObjectForARKManager = New ARKManager70.Event_Renamed
                Case "HardwareInfo"
                    CreateObjectForARKManager = New ARKManager70.HardwareInfo
                Case "IEConfiguration"
                    CreateObjectForARKManager = New ARKManager70.IEConfiguration
                Case "NetworkConfiguration"
                    CreateObjectForARKManager = New ARKManager70.NetworkConfiguration
                Case "OSInfo"
                    CreateObjectForARKManager = New ARKManager70.OSInfo
                Case "Policie"
                    CreateObjectForARKManager = New ARKManager70.Policie
                Case "PrinterInfo"
                    CreateObjectForARKManager = New ARKManager70.PrinterInfo
                Case "Registry"
                    CreateObjectForARKManager = New ARKManager70.Registry
                Case "RegistryEnum"
                    CreateObjectForARKManager = New ARKManager70.RegistryEnum
                Case "Reports"
                    CreateObjectForARKManager = New ARKManager70.Reports
                Case "Resource"
                    CreateObjectForARKManager = New ARKManager70.Resource
                Case "Service"
                    CreateObjectForARKManager = New ARKManager70.Service
                Case "User"
                    CreateObjectForARKManager = New ARKManager70.User
                Case "EnvironmentInfo"
                    CreateObjectForARKManager = New ARKManager70.EnvironmentInfo
                Case Else
                    CreateObjectForARKManager = Nothing
            End Select
        Catch
            WriteToLogFile(ApplicationPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Main", "CreateObjectForManager", "")
            CreateObjectForARKManager = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Looks up one saved installer property, such as "ProgramData", in the InstallState file next
    ''' to the running executable. The file is SOAP-deserialized into a Hashtable. The property is
    ''' taken from the first nested saved state under "_reserved_nestedSavedStates" that contains
    ''' it. If the file is missing, cannot be opened or read, or lacks the property, the result is a
    ''' fixed folder under the common application data folder instead.
    ''' </summary>
    Public Function RetrieveDataFromInstallState(ByVal propertyName As String) As String
        Dim strValue As String = String.Empty
        Try
            Dim result As String = String.Empty
            ' The default is set before any file access, so every failing branch below returns the
            ' same folder.
            strValue = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            Dim installStateFilePath As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "SELLETOInstaller.InstallState")
            If System.IO.File.Exists(installStateFilePath) Then
                Dim fileStream As System.IO.Stream = Nothing
                Dim isProperty As Boolean = False
                Dim soapFormatter As System.Runtime.Serialization.Formatters.Soap.SoapFormatter
                Dim hashTable As System.Collections.Hashtable
                Try
                    ' FileShare.None makes this open fail while another process holds the file,
                    ' and that failure also yields the default.
                    fileStream = New System.IO.FileStream(installStateFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None)
                    soapFormatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter
                    hashTable = DirectCast(soapFormatter.Deserialize(fileStream), System.Collections.Hashtable)
                    ' Only a Hashtable that holds the nested-state key is searched. A file with
                    ' any other shape falls through to the default.
                    If Not hashTable Is Nothing And hashTable.ContainsKey("_reserved_nestedSavedStates") Then
                        Dim collectionArray() As System.Collections.IDictionary = DirectCast(hashTable("_reserved_nestedSavedStates"), System.Collections.IDictionary())
                        If Not collectionArray Is Nothing Then
                            ' Nested states are searched in array order and the first match wins,
                            ' so a property saved by more than one installer step resolves to the
                            ' earliest one.
                            For Each propertyInfoObject As System.Collections.IDictionary In collectionArray
                                If propertyInfoObject.Contains(propertyName) Then
                                    strValue = propertyInfoObject.Item(propertyName).ToString
                                    isProperty = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    If Not isProperty Then
                        result = String.Format("The INSTALLSTATE file '{0}' does not contain '{1}' information.", installStateFilePath, propertyName)
                    End If
                Catch ex As Exception
                    result = ex.Message
                    strValue = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
                Finally
                    If Not fileStream Is Nothing Then
                        fileStream.Flush()
                        fileStream.Close()
                        fileStream = Nothing
                    End If
                    soapFormatter = Nothing
                    hashTable = Nothing
                End Try
            Else
                result = String.Format("The INSTALLSTATE file '{0}' is not found in the installation folder.", installStateFilePath)
                strValue = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            End If
        Catch ex As Exception
            Dim errorMessage As String = ex.Message
            strValue = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
        End Try
        Return strValue
    End Function
    ''' <summary>
    ''' Writes a DataGridView to ExportPath\ExportFilename.ExportFormat as quoted, comma-separated
    ''' text, appending if the file already exists. It returns False only when the file cannot be
    ''' opened. On Error Resume Next skips any later error, and the function still returns True.
    ''' </summary>
    Public Function ExportAsCSVBuiltinReport(ByVal ExportPath As String, ByVal ExportFilename As String, ByVal ExportFormat As String, ByVal Dgrid As System.Windows.Forms.DataGridView, ByVal ABlnFullVersion As Boolean) As Boolean
        On Error Resume Next
        Dim AStr_Output As String = String.Empty
        Dim row As Integer
        Dim column As Short
        Dim intFileNo As Short
        Dim numb As Integer
        Dim AStr_ExportFile As String
        Dim cellValue As String
        Dim AFld_Cell As System.Windows.Forms.DataGridViewColumn
        Dim txtDescription As String = ""
        ExportAsCSVBuiltinReport = False
        ' The parts are joined with a backslash and a dot: "C:\out", "rep" and "csv" give
        ' C:\out\rep.csv.
        AStr_ExportFile = ExportPath & "\" & ExportFilename & "." & ExportFormat
        intFileNo = FreeFile()
        ' Cleared so that the check below sees only an error raised by FileOpen.
        Err.Clear()
        FileOpen(intFileNo, AStr_ExportFile, OpenMode.Append)
        If Err.Number Then
            Exit Function
        End If
        AStr_Output = ""
        ' A grid with exactly one row writes nothing, leaving the file empty or unchanged, and the
        ' function still returns True.
        If Dgrid.Rows.Count = 1 Then
        Else
            ' Counts every grid row, including the new-row placeholder when the grid allows adding
            ' rows.
            numb = Dgrid.Rows.Count
            ' Header cells use each column's header text. The trailing comma is trimmed off below.
            For Each AFld_Cell In Dgrid.Columns
                AStr_Output = AStr_Output & DoubleQuotes(AFld_Cell.HeaderText) & ","
            Next
            If AStr_Output.EndsWith(",") Then
                AStr_Output = AStr_Output.Remove(AStr_Output.Length - 1, 1)
            End If
            Print(intFileNo, AStr_Output & vbNewLine)
            For row = 0 To numb - 1
                For column = 0 To Dgrid.Columns.Count - 1
                    ' CR-LF pairs become spaces and commas become semicolons before quoting. For
                    ' example, a cell reading a,b "x" is written as "a;b ""x""". Every cell,
                    ' including the last, is followed by a comma, and PrintLine then ends the row.
                    cellValue = Replace(Convert.ToString(Dgrid.Rows(row).Cells(column).Value), vbNewLine, " ")
                    cellValue = Replace(cellValue, ",", ";")
                    Print(intFileNo, DoubleQuotes(cellValue) & ",")
                Next
                PrintLine(intFileNo, "")
            Next
        End If
        FileClose(intFileNo)
        ExportAsCSVBuiltinReport = True
    End Function
    ''' <summary>
    ''' DataTable counterpart of ExportAsCSVBuiltinReport, with the same path, quoting and append
    ''' rules. Headers come from column names. Only a Nothing table skips the rows, so a table with
    ''' no rows still gets its header line and returns True.
    ''' </summary>
    Public Function ExportAsCSV(ByVal ExportPath As String, ByVal ExportFilename As String, ByVal ExportFormat As String, ByVal Dgrid As System.Data.DataTable, ByVal ABlnFullVersion As Boolean) As Boolean
        On Error Resume Next
        Dim cellValue As String = String.Empty
        Dim AStr_Output As String = String.Empty
        Dim row As Integer
        Dim column As Short
        Dim intFileNo As Short
        Dim numb As Integer
        Dim AStr_ExportFile As String
        Dim AFld_Cell As System.Data.DataColumn
        Dim txtDescription As String = ""
        ExportAsCSV = False
        AStr_ExportFile = ExportPath & "\" & ExportFilename & "." & ExportFormat
        intFileNo = FreeFile()
        Err.Clear()
        FileOpen(intFileNo, AStr_ExportFile, OpenMode.Append)
        If Err.Number Then
            Exit Function
        End If
        AStr_Output = ""
        If Dgrid Is Nothing Then
        Else
            numb = Dgrid.Rows.Count
            For Each AFld_Cell In Dgrid.Columns
                AStr_Output = AStr_Output & DoubleQuotes(AFld_Cell.ColumnName) & ","
            Next
            If AStr_Output.EndsWith(",") Then
                AStr_Output = AStr_Output.Remove(AStr_Output.Length - 1, 1)
            End If
            Print(intFileNo, AStr_Output & vbNewLine)
            For row = 0 To numb - 1
                For column = 0 To Dgrid.Columns.Count - 1
                    ' Database nulls become an empty string through Convert.ToString, so they are
                    ' written as "".
                    cellValue = Replace(Convert.ToString(Dgrid.Rows(row)(column)), vbNewLine, " ")
                    cellValue = Replace(cellValue, ",", ";")
                    Print(intFileNo, DoubleQuotes(cellValue) & ",")
                Next
                PrintLine(intFileNo, "")
            Next
        End If
        FileClose(intFileNo)
        ExportAsCSV = True
    End Function
    ''' <summary>
    ''' Builds one CSV field by wrapping the text in double quotes and doubling any quote inside, so
    ''' say "hi" becomes "say ""hi""".
    ''' </summary>
    Public Function DoubleQuotes(ByVal Data As Object) As String
        DoubleQuotes = """" & Replace(Data, """", """""") & """"
    End Function
    ''' <summary>
    ''' Returns through Rootname the text after the first hyphen of a report name. "Domains-Shares"
    ''' gives "Shares", and "Users and Groups-Group-Members" gives "Group-Members". A name without a
    ''' hyphen is returned whole. If an error is raised, it is logged and Rootname keeps the value
    ''' passed in.
    ''' </summary>
    Public Sub GetRootCategory_For_StandardReports(ByVal ReportName As String, ByRef Rootname As String)
        Try
            If ReportName <> "" And ReportName.Contains("-") Then
                Dim StrArray() As String
                StrArray = Split(ReportName, "-", 2)
                Rootname = StrArray(1)
            Else
                Rootname = ReportName
            End If

        Catch ex As Exception
            WriteToLogFile(ApplicationPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Main", "GetRootCategory_For_StandardReports", "")
        End Try
    End Sub
    ''' <summary>
    ''' Sorts a report's display name into "Builtin-reports", "Domain reports" or "Server reports"
    ''' by exact match against fixed lists. Category is ByRef and is only overwritten on a match.
    ''' With no match it keeps its incoming value, and becomes "Unknown" only when that value was
    ''' empty.
    ''' </summary>
    Public Sub GetCategoryForReports(ByVal ReportName As String, ByRef Category As String)
        Try
            Select Case ReportName
                Case "List of permissions for specific users and groups on folders", "List of permissions for folders", _
                     "List of permissions for specific users and groups on files", "List of all permissions for folders (Inherited & Explicit)", _
                     "List of effective permissions for users and groups on folders", "List of effective permissions for users and groups on files"
                    Category = "Builtin-reports"
                Case "List of trusted and trusting domains", "List of machines with their OS and service pack", "List of Windows Servers", _
                     "List of Domain Controllers", "List of Application Servers (IIS, Exchange Server, SQL Server etc.)", "List of machines that run TCPIP services (FTP, telnet etc.)", _
                     "List of machines that have auditing enabled (or disabled)"
                    Category = "Builtin-reports"
                Case "List of Shares", "List of Shares with permissions", "List of printers", "List of machines with their logical drives and their size", _
                      "List of scheduled tasks", "List of applications installed in a machine"
                    Category = "Builtin-reports"
                Case "List of Users and Groups", "List of User accounts", "List of Local and Global groups", "List of disabled user accounts", "List of locked-out user accounts", "Password settings of all user accounts (Password never expires etc.)", "Members of Local Administrators group", "Log on rights assigned for all accounts (Log on locally etc.)", "List of currently logged on users", "Privileges assigned for all accounts"
                    Category = "Builtin-reports"
                ' Most of these names have the display form that
                ' GetDisplayTabNameFromInternalTabName produces: resource display name, hyphen,
                ' tab name.
                Case "Domains-Trust", "Current Status-Summary", "Display Configuration-Monitor Info", "Display Configuration-Video Adapter Info", "Domains-Applications", "Domains-Shares", "Domains-Summary", "Environment Info-Summary", "Hardware Info-BIOS Info", "Hardware Info-Disk Drives", "Hardware Info-Physical Memory", "Hardware Info-Processors", "Hardware Info-Summary", "Internet Explorer Configuration-Summary", "Network Configuration-IP Configuration", "Network Configuration-Login Profiles", _
                     "Network Configuration-Network Adapters", "Network Configuration-Network Protocols", "Operating System & Hot Fixes-Hot Fixes", "Operating System & Hot Fixes-Operating System Configuration", "Printer Info-Printers"
                    Category = "Domain reports"

                Case "Events-Application", "Events-Security", "Events-System", "Policies-Account Lockout", "Policies-Audit", "Policies-IP Security", "Policies-Password", "Policies-Security Options", "Policies-User Rights Assignment", "Services-Control", "Services-Dependency", "Services-General", _
"Shares and Resources-Current Sessions", "Shares and Resources-Data Sources", "Shares and Resources-Disks", "Shares and Resources-Open Files", "Shares and Resources-Others", "Shares and Resources-Printers", "Shares and Resources-Replication", "Shares and Resources-Scheduled Tasks", "Shares and Resources-Shares", "Users and Groups-General", "Users and Groups-Group-Members", "Users and Groups-Logon", "Users and Groups-Privileges", "Users and Groups-Status", "Users and Groups-User-Groups"
                    Category = "Server reports"
            End Select
            If Category = "" Then
                Category = "Unknown"
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub InsertExportedDetails()
        Dim mcn As Object
        Dim mrst As Object
        Dim strSQL As String = String.Empty
        Try

            mcn = CreateObject("ADODB.Connection")
            mrst = CreateObject("ADODB.Recordset")

            If OpenConnection(mcn, ApplicationPath("ARKInfo.src")) Then
                strSQL = "Select * from [tblArchiveList]"
                If OpenRecordSet(mrst, strSQL, mcn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                    If ((mrst.EOF) And (mrst.bof)) Then
                    End If
                End If
            End If

        Catch ex As Exception

        Finally
            ' Both helpers accept Nothing and already-closed objects, so this Finally block can
            ' run whichever step failed.
            CloseRecordset(mrst)
            CloseConnection(mcn)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a query against a Jet database, loads the rows into a DataSet table named ResultTable,
    ''' and hands that table to a Mailer that builds the export and mails it in schedule mode. The
    ''' evaluation check runs on each call, before the Mailer is built, and sets the Mailer's
    ''' evaluation flag. An empty query returns False at once. Any failure is logged and returns
    ''' False, and the connection is closed on every path.
    ''' </summary>
    Public Function ShowReportViewer_Email(ByVal strReportTitle As String, ByVal StrQuery As String, ByVal strDBFullPath As String, ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal strDomainORServerName As String, ByVal strPrintOption As String, ByVal strPrinterName As String, ByVal ToAddress As String, ByVal senderaddress As String, ByVal smtpServerName As String, ByVal Subject As String, ByVal body As String, ByVal IsZipNeed As Boolean, Optional ByVal reportname As String = "") As Boolean

        Dim strMailerErrorMessage As String = ""
        ShowReportViewer_Email = False
        Dim mcn As ADODB.OleDb.OleDbConnection = Nothing
        Dim CommandText As String
        Dim dbAdapter As ADODB.OleDb.OleDbDataAdapter = Nothing
        Dim dbDataSet As DataSet = Nothing
        Dim objMailer As Mailer
        Dim isEval As Boolean
        Dim strActualQuery As String = String.Empty
        Try

            If ISEmpty(StrQuery) Then
                Exit Function
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Colons, slashes and equals signs become hyphens, so "Shares: a/b=c" is used as
            ' "Shares- a-b-c" for both the Mailer title and the report-name header.
            strReportTitle = strReportTitle.Replace(":", "-")
            strReportTitle = strReportTitle.Replace("/", "-")
            strReportTitle = strReportTitle.Replace("=", "-")
            If OpenOLEDBConnection(mcn, strDBFullPath) Then
                dbAdapter = New ADODB.OleDb.OleDbDataAdapter(StrQuery, mcn)
                dbDataSet = New DataSet()
                isEval = False
                ' Refreshes gblnFullVersion on every call. If the check fails, the flag keeps its
                ' previous value.
                CheckEval()
                If Not gblnFullVersion Then
                    isEval = True
                Else
                    isEval = False
                End If
                objMailer = New Mailer(gCStrProductLongName, gCStrProductShortName, VersionNumber, strReportTitle, strTimeStampFolderPath, ReportExportFolderPath(ERROR_LOG_FILE_NAME), isEval, 10, smtpServerName, senderaddress)
                ' The connection is already open, so Fill leaves it open. The ResultTable name is
                ' how the next lines find the rows.
                dbAdapter.Fill(dbDataSet, "ResultTable")
                objMailer.AddReportHeader("Report Name", strReportTitle)
                objMailer.SendMailInScheduleMode(dbDataSet.Tables("ResultTable"), ToAddress, Subject, body, strExportFormat, IsZipNeed)
                ShowReportViewer_Email = True

                Call CloseOLEDBConnection(mcn)
            End If

        Catch ex As Exception

            WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Main", "ShowReportViewer_Email", "")
            ShowReportViewer_Email = False
        Finally
            ShowReportViewer_Email = ShowReportViewer_Email
            objMailer = Nothing
            ' Closing again in Finally covers the early-exit and error paths. CloseOLEDBConnection
            ' returns quietly when the connection is already Nothing.
            Call CloseOLEDBConnection(mcn)
        End Try

    End Function
    ''' <summary>
    ''' Sends one scheduled report by mail once the SMTP server, the sender and the recipient are
    ''' all non-empty. Otherwise it returns without sending or logging anything. Table-export
    ''' reports go through ShowReportViewerEX_Email, with displayheader as the column names; all
    ''' others go through ShowReportViewer_Email. Their results are not checked, so a failure shows
    ''' up only in the log.
    ''' </summary>
    Public Sub SendPowerMail_r(ByVal Reportexportpath As String, ByVal ToAddress As String, ByVal senderaddress As String, ByVal smtpServerName As String, ByVal Subject As String, ByVal body As String, ByVal AttachmentFormat As String, ByVal IsZipNeed As Boolean, ByVal DomainOrServerName As String, ByVal Reportname As String, ByVal SQLQUERY As String, ByVal DBName As String, ByVal istablexport As Boolean, ByVal displayheader As String)
        ' variable to store the file names, path and the display text of the file.
        Dim Arr_Filedata(-1) As String
        Dim bol As Boolean = False
        Dim strMailStatus As String = ""
        Dim strAllRecipient As String = String.Empty
        Dim pStrMailErrorMessage As String = String.Empty
        Try

            If Not String.IsNullOrEmpty(smtpServerName) Then
                If Not String.IsNullOrEmpty(senderaddress) And Not String.IsNullOrEmpty(ToAddress) Then
                    Dim alldata As String = String.Empty

                    alldata = Reportexportpath
                    Dim DomainOrServerDisplayname As String = String.Empty
                    If Not String.IsNullOrEmpty(DomainOrServerName) Then
                        DomainOrServerDisplayname = DomainOrServerName
                    Else
                        DomainOrServerDisplayname = DomainOrServerName
                    End If
                    ' Characters not allowed in Windows file names become "_". For example,
                    ' "Shares/Printers: all" becomes "Shares_Printers_ all". "<" and ">" are each
                    ' replaced on their own.
                    If (Reportname.Contains("/")) Or (Reportname.Contains("\")) Or (Reportname.Contains("|")) Or (Reportname.Contains("<")) Or (Reportname.Contains(">")) Or (Reportname.Contains("*")) Or (Reportname.Contains("?")) Or (Reportname.Contains(":")) Or (Reportname.Contains(""""c)) Then
                        Reportname = Reportname.Replace("/", "_")
                        Reportname = Reportname.Replace("\", "_")
                        Reportname = Reportname.Replace("|", "_")
                        Reportname = Reportname.Replace("<", "_")
                        Reportname = Reportname.Replace(">", "_")
                        Reportname = Reportname.Replace("*", "_")
                        Reportname = Reportname.Replace("?", "_")
                        Reportname = Reportname.Replace(":", "_")
                        Reportname = Reportname.Replace("""", "_")
                    End If

                    ' The domain or server name is passed as the EX function's host-name argument,
                    ' and the domain-name argument is left empty.
                    If istablexport = True Then
                        ShowReportViewerEX_Email(Reportname, SQLQUERY, DBName, alldata, AttachmentFormat, ToAddress, senderaddress, smtpServerName, Subject, body, IsZipNeed, displayheader, "", DomainOrServerDisplayname)
                    Else
                        ShowReportViewer_Email(Reportname, SQLQUERY, DBName, alldata, AttachmentFormat, DomainOrServerDisplayname, "", "", ToAddress, senderaddress, smtpServerName, Subject, body, IsZipNeed)
                    End If

                End If
            End If
        Catch ex As Exception
            Dim strErrorMessage As String = ERROR_LOG_FILE_NAME
            WriteToLogFile(ReportExportFolderPath(strErrorMessage), Err.Number, Err.Description, "Mglob", "SendPowerMail", "")
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Same checks and report-name cleanup as SendPowerMail_r, with one more route. When
    ''' IsPermissionReport is set and the report is not a table export, the rows come from
    ''' dtResulttable, and SQLQUERY and DBName are not used. The directory-services object is
    ''' created before the checks, so if its constructor throws, nothing is sent and the error is
    ''' logged.
    ''' </summary>
    Public Sub SendPowerMail(ByVal Reportexportpath As String, ByVal ToAddress As String, ByVal senderaddress As String, ByVal smtpServerName As String, ByVal Subject As String, ByVal body As String, ByVal AttachmentFormat As String, ByVal IsZipNeed As Boolean, ByVal DomainOrServerName As String, ByVal Reportname As String, ByVal SQLQUERY As String, ByVal DBName As String, ByVal istablexport As Boolean, ByVal displayheader As String, Optional ByVal IsPermissionReport As Boolean = False, Optional ByVal dtResulttable As DataTable = Nothing)


        ' variable to store the file names, path and the display text of the file.
        Dim Arr_Filedata(-1) As String
        Dim bol As Boolean = False
        Dim strMailStatus As String = ""
        Dim strAllRecipient As String = String.Empty
        Dim pStrMailErrorMessage As String = String.Empty
        Dim objADManager As Pelvera.DirectoryServices.ActiveDirectory
        Try
            objADManager = New Pelvera.DirectoryServices.ActiveDirectory(gCStrProductLongName, String.Empty, ReportExportFolderPath(ERROR_LOG_FILE_NAME))

            If Not String.IsNullOrEmpty(smtpServerName) Then
                If Not String.IsNullOrEmpty(senderaddress) And Not String.IsNullOrEmpty(ToAddress) Then
                    Dim alldata As String = String.Empty

                    alldata = Reportexportpath
                    Dim DomainOrServerDisplayname As String = String.Empty
                    If Not String.IsNullOrEmpty(DomainOrServerName) Then
                        DomainOrServerDisplayname = DomainOrServerName
                    Else
                        DomainOrServerDisplayname = DomainOrServerName
                    End If
                    If (Reportname.Contains("/")) Or (Reportname.Contains("\")) Or (Reportname.Contains("|")) Or (Reportname.Contains("<")) Or (Reportname.Contains(">")) Or (Reportname.Contains("*")) Or (Reportname.Contains("?")) Or (Reportname.Contains(":")) Or (Reportname.Contains(""""c)) Then
                        Reportname = Reportname.Replace("/", "_")
                        Reportname = Reportname.Replace("\", "_")
                        Reportname = Reportname.Replace("|", "_")
                        Reportname = Reportname.Replace("<", "_")
                        Reportname = Reportname.Replace(">", "_")
                        Reportname = Reportname.Replace("*", "_")
                        Reportname = Reportname.Replace("?", "_")
                        Reportname = Reportname.Replace(":", "_")
                        Reportname = Reportname.Replace("""", "_")
                    End If

                    If istablexport = True Then
                        ShowReportViewerEX_Email(Reportname, SQLQUERY, DBName, alldata, AttachmentFormat, ToAddress, senderaddress, smtpServerName, Subject, body, IsZipNeed, displayheader, "", DomainOrServerDisplayname)
                    Else
                        If Not IsPermissionReport Then
                            ShowReportViewer_Email(Reportname, SQLQUERY, DBName, alldata, AttachmentFormat, DomainOrServerDisplayname, "", "", ToAddress, senderaddress, smtpServerName, Subject, body, IsZipNeed)
                        Else
                            ShowReportViewerPermissionEmail(Reportname, dtResulttable, alldata, AttachmentFormat, DomainOrServerDisplayname, "", "", ToAddress, senderaddress, smtpServerName, Subject, body, IsZipNeed)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            Dim strErrorMessage As String = ERROR_LOG_FILE_NAME
            WriteToLogFile(ReportExportFolderPath(strErrorMessage), Err.Number, Err.Description, "Mglob", "SendPowerMail", "")
        Finally
            objADManager = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Mails rows the caller already holds, with no database access. Otherwise it follows
    ''' ShowReportViewer_Email: evaluation check, title cleanup, then a Mailer in schedule mode. The
    ''' result is set in Finally, so it is True only when SendMailInScheduleMode returned without
    ''' throwing.
    ''' </summary>
    Public Function ShowReportViewerPermissionEmail(ByVal strReportTitle As String, ByVal dtResultTable As DataTable, ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal strDomainORServerName As String, ByVal strPrintOption As String, ByVal strPrinterName As String, ByVal ToAddress As String, ByVal senderaddress As String, ByVal smtpServerName As String, ByVal Subject As String, ByVal body As String, ByVal IsZipNeed As Boolean, Optional ByVal reportname As String = "") As Boolean

        Dim strMailerErrorMessage As String = ""
        ShowReportViewerPermissionEmail = False
        Dim ablnResult As Boolean = False
        Dim objMailer As Mailer
        Dim isEval As Boolean = False
        Dim strActualQuery As String = String.Empty

        Try
            ' Runs before anything else, so gblnFullVersion is refreshed even when the send later
            ' fails.
            Call CheckEval()
            If gblnFullVersion Then
                isEval = False
            Else
                isEval = True
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            strReportTitle = strReportTitle.Replace(":", "-")
            strReportTitle = strReportTitle.Replace("/", "-")
            strReportTitle = strReportTitle.Replace("=", "-")
            objMailer = New Mailer(gCStrProductLongName, gCStrProductShortName, VersionNumber, strReportTitle, strTimeStampFolderPath, ReportExportFolderPath(ERROR_LOG_FILE_NAME), isEval, 10, smtpServerName, senderaddress)
            objMailer.AddReportHeader("Report Name", strReportTitle)
            objMailer.SendMailInScheduleMode(dtResultTable, ToAddress, Subject, body, strExportFormat, IsZipNeed)
            ablnResult = True
        Catch ex As Exception

            Dim strErrorMessage As String = ERROR_LOG_FILE_NAME

            WriteToLogFile(ReportExportFolderPath(strErrorMessage), Err.Number, Err.Description, "Main", "ShowReportViewerPermissionEmail", "")
            ablnResult = False
        Finally
            ShowReportViewerPermissionEmail = ablnResult
            objMailer = Nothing
        End Try
        Return ShowReportViewerPermissionEmail
    End Function

    ''' <summary>
    ''' Sends one message through SmtpClient with a single attachment, zipping the attachment first
    ''' when asked. Returns True only when Send completes. Every failure is logged and collected
    ''' into ReportStatus, and the collected text is logged once more at the end as a summary.
    ''' </summary>
    Public Function SendEmail(ByVal sender As String, ByVal recipients As String, ByVal subject As String, ByVal body As String, ByVal attachmentFormat As String, ByVal smtpServerName As String, ByVal attachmentPath As String, ByVal IsZipNeeded As Boolean, ByVal ZipfilePathName As String, Optional ByRef ReportStatus As String = "", Optional ByVal SenderDisplayName As String = "") As Boolean
        Dim strMailStatus As String = ""
        SendEmail = False
        Dim strServername As String = ""
        Dim rc As Boolean
        Dim semicolon As Char = CChar(";")
        Dim strMailErrorMessage As String = String.Empty
        Dim attach As System.Net.Mail.Attachment
        Dim smtp As System.Net.Mail.SmtpClient
        Dim blnZipped As Boolean
        Try
            blnZipped = False
            ' An empty server name is replaced by the literal host name "Default", which is handed
            ' to SmtpClient.
            If String.IsNullOrEmpty(smtpServerName) Then
                smtpServerName = "Default"
            End If

            strServername = smtpServerName
            If Not String.IsNullOrEmpty(strServername) Then
                Dim objMessage As New System.Net.Mail.MailMessage
                ' Without a display name, the sender address is also used as the display name.
                If Not String.IsNullOrEmpty(SenderDisplayName) Then
                    objMessage.From = New System.Net.Mail.MailAddress(sender, SenderDisplayName)
                Else
                    objMessage.From = New System.Net.Mail.MailAddress(sender, sender)
                End If
                ' Recipients are split on semicolons and empty pieces are skipped, so
                ' "first;;second;" adds two addresses. A malformed address throws here and lands
                ' in the outer handler.
                For Each Recipientaddress As String In recipients.Split(semicolon)
                    If Not String.IsNullOrEmpty(Recipientaddress) Then

                        objMessage.[To].Add(Recipientaddress)
                    End If
                Next
                objMessage.Subject = subject
                objMessage.Body = body
                ' When zipping, attachmentPath may list several files or folders separated by
                ' semicolons. If the zip fails, attachmentPath itself is attached instead, and
                ' then it has to name a single file.
                If IsZipNeeded = True Then
                    blnZipped = mGlob.ZipFilesAndFolders(attachmentPath, ZipfilePathName)
                End If
                If blnZipped Then

                    attach = New System.Net.Mail.Attachment(ZipfilePathName)
                Else
                    attach = New System.Net.Mail.Attachment(attachmentPath)
                End If
                objMessage.Attachments.Add(attach)
                Try
                    smtp = New System.Net.Mail.SmtpClient(strServername)
                    smtp.Send(objMessage)
                    SendEmail = True
                    objMessage.Attachments.Clear()
                    smtp = Nothing
                    attach.Dispose()
                Catch ex As System.Net.Mail.SmtpFailedRecipientsException
                    SendEmail = False
                    WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "SendEmail - SMTPException", "")
                    strMailErrorMessage = "Failed to deliver message to following recipients."
                    ' Log information about failed recipients
                    For i As Integer = 0 To ex.InnerExceptions.Length - 1
                        WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "SendEmail - Failed to deliver message to " & ex.InnerExceptions(i).FailedRecipient, "")
                        strMailErrorMessage = String.Concat(strMailErrorMessage, ControlChars.NewLine, ex.InnerExceptions(i).FailedRecipient)
                    Next
                Catch ex As System.Net.Mail.SmtpException
                    SendEmail = False
                    strMailErrorMessage = strMailErrorMessage + ex.Message
                    WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "SendEmail - SMTPException", "")
                Catch ex As Exception
                    SendEmail = False
                    strMailErrorMessage = strMailErrorMessage + ex.Message
                    WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "SendEmail", "")
                Finally
                    ' Runs after every send attempt, so the attachment's file handle is released
                    ' even when Send fails.
                    attach.Dispose()
                    objMessage.Dispose()
                End Try
            Else
                strMailErrorMessage = String.Concat(strMailErrorMessage, "SMTP Server name is not set. Go to Tools menu and click E-mail Settings to Enter SMTP Server name.")
                WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, ("SMTP Server name is not set. Go to Tools menu and click E-mail Settings to Enter SMTP Server name."), "Mglob", "SendEmail", "")
                SendEmail = False
            End If
        Catch ex As Exception

            SendEmail = False
            strMailErrorMessage = strMailErrorMessage + ex.Message
            WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "SendEmail", "")
        Finally
            ' The ByRef status is filled on every path, and it stays empty on success.
            ReportStatus = strMailErrorMessage
        End Try
        If Not String.IsNullOrEmpty(strMailErrorMessage) Then
            WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, strMailErrorMessage, "Mglob", "SendEmail - SMTPException", "")
        End If
    End Function

    ''' <summary>
    ''' Adds a file to the open package, or a folder with all its files and subfolders, recursively.
    ''' Entry names are the full path with the module-level rootPath and the following separator
    ''' removed: with rootPath C:\r, the file C:\r\sub\a.txt becomes sub\a.txt. An error is logged
    ''' and stops the rest of this call's listing, while files already added stay in the package.
    ''' </summary>
    Private Sub AddFilesAndFolder(ByVal itemToZip As String, ByVal zipFilePackage As System.IO.Packaging.Package)
        Dim zipPath As String = ""
        Try
            If System.IO.Directory.Exists(itemToZip) Then
                If System.IO.Directory.GetFiles(itemToZip).Length > 0 Then
                    For Each FilePath As String In System.IO.Directory.GetFiles(itemToZip)
                        ' Relies on ZipFilesAndFolders having set rootPath to a folder that is a
                        ' prefix of this path.
                        zipPath = FilePath.Substring(rootPath.Length + 1, FilePath.Length - rootPath.Length - 1)
                        AddFileToZip(zipPath, FilePath, zipFilePackage)
                    Next
                End If
                If System.IO.Directory.GetDirectories(itemToZip).Length > 0 Then
                    For Each dirName As String In System.IO.Directory.GetDirectories(itemToZip)
                        AddFilesAndFolder(dirName, zipFilePackage)
                    Next
                End If
            ElseIf System.IO.File.Exists(itemToZip) Then
                zipPath = itemToZip.Substring(rootPath.Length + 1, itemToZip.Length - rootPath.Length - 1)
                AddFileToZip(zipPath, itemToZip, zipFilePackage)
            End If
        Catch ex As Exception
            WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "AddFilesAndFolder", "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes one file into the package as a part whose URI is built from its entry name, replacing
    ''' any part already stored under that name.
    ''' </summary>
    Private Sub AddFileToZip(ByVal zipPath As String, ByVal sourceFilePath As String, ByVal zipFilePackage As System.IO.Packaging.Package)
        Dim zipUriFor As String = ""
        Dim [cType] As String = ""
        Try
            ' Spaces in the entry name become underscores before the part URI is built, so my
            ' file.txt is stored as my_file.txt.
            If zipPath.Contains("") Then
                zipUriFor = zipPath.Replace(" ", "_")
            Else
                zipUriFor = zipPath
            End If
            Dim packageUri As System.Uri = System.IO.Packaging.PackUriHelper.CreatePartUri(New System.Uri(zipUriFor, System.UriKind.Relative))
            If zipFilePackage.PartExists(packageUri) Then
                zipFilePackage.DeletePart(packageUri)
            End If
            ' The content type starts as application/zip and is narrowed by file extension. .doc,
            ' .docx and .ppt keep that starting value, and unlisted extensions, .jpg among them,
            ' get application/octet-stream.
            [cType] = "application/zip"
            Select Case (System.IO.Path.GetExtension(sourceFilePath).ToLower())
                Case ".xml"
                    [cType] = "text/xml"
                Case ".txt"
                    [cType] = "text/plain"
                Case ".rtf"
                    [cType] = "application/rtf"
                Case ".gif"
                    [cType] = "image/gif"
                Case ".jpeg"
                    [cType] = "image/jpeg"
                Case ".tiff"
                    [cType] = "image/tiff"
                Case ".pdf"
                    [cType] = "application/pdf"
                Case ".doc"
                    [cType] = [cType]
                Case ".docx"
                    [cType] = [cType]
                Case ".ppt"
                    [cType] = [cType]
                Case ".xls"
                    [cType] = "application/octet-stream"
                Case Else
                    [cType] = "application/octet-stream"
            End Select
            Dim zipPackagePart As System.IO.Packaging.PackagePart = zipFilePackage.CreatePart(packageUri, [cType], System.IO.Packaging.CompressionOption.Normal)
            ' The whole file is read into memory before it is written to the part stream, which
            ' the Using block then closes.
            Dim bites As Byte() = System.IO.File.ReadAllBytes(sourceFilePath)
            Using partStream As System.IO.Stream = zipPackagePart.GetStream()
                partStream.Write(bites, 0, bites.Length)
            End Using
        Catch ex As Exception
            WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "AddFileToZip", "")
        End Try
    End Sub

    ''' <summary>
    ''' Packs one or more semicolon-separated files and folders into a zip at zipFilePath using
    ''' System.IO.Packaging. A folder's entries are named relative to the folder itself, and a
    ''' single file is stored under its bare name. Items that exist as neither a file nor a folder
    ''' are skipped. Returns True once the package is flushed and closed, even if some individual
    ''' files failed and were only logged.
    ''' </summary>
    Public Function ZipFilesAndFolders(ByVal itemToZip As String, ByVal zipFilePath As String) As Boolean
        Dim blnOpration As Boolean
        Dim filesanddatafolder() As String
        Dim semicolon As Char = CChar(";")
        Dim zipFilePackage As System.IO.Packaging.Package = Nothing
        Try
            blnOpration = False
            If Not String.IsNullOrEmpty(zipFilePath) Then
                Try
                    ' An existing file is deleted first so the package starts empty instead of
                    ' keeping old parts. If the delete fails, the error is only logged and the
                    ' open below works on the existing package.
                    If System.IO.File.Exists(zipFilePath) Then
                        System.IO.File.Delete(zipFilePath)
                    End If
                Catch ex As Exception
                    WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "ZipFilesAndFolders", "")
                End Try
            End If

            ' Opens with OpenOrCreate and read-write access. An empty or invalid path throws here,
            ' and the function returns False.
            zipFilePackage = System.IO.Packaging.Package.Open(zipFilePath, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
            filesanddatafolder = itemToZip.Split(semicolon)
            For Each itemtozip1 As String In filesanddatafolder
                If System.IO.Directory.Exists(itemtozip1) Then
                    ' rootPath is module-level state that AddFilesAndFolder reads, so it is reset
                    ' for each item before that item is added.
                    rootPath = itemtozip1

                    AddFilesAndFolder(itemtozip1, zipFilePackage)
                ElseIf System.IO.File.Exists(itemtozip1) Then
                    Dim fioInfo As New System.IO.FileInfo(itemtozip1)
                    ' For a file, the root is its parent folder, so C:\r\a.txt is stored as a.txt.
                    rootPath = fioInfo.Directory.FullName
                    AddFilesAndFolder(itemtozip1, zipFilePackage)
                End If
            Next
            blnOpration = True
            ' Flushing and closing writes the parts, together with the package's own content-types
            ' entry, into the zip file.
            zipFilePackage.Flush()
            zipFilePackage.Close()
        Catch ex As Exception
            blnOpration = False
            WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "ZipFilesAndFolders", "")
        Finally
            Try
                ' Closing again covers the error path, where the package was opened but never
                ' closed.
                If zipFilePackage IsNot Nothing Then zipFilePackage.Close()
            Catch ex As Exception
                WriteToLogFile(ReportExportFolderPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, "Mglob", "ZipFilesAndFolders", "")
            End Try
        End Try
        Return blnOpration
    End Function

    ''' <summary>
    ''' Table-export variant of ShowReportViewer_Email. It runs the query, optionally renames the
    ''' result columns, and mails the table through a Mailer in schedule mode. The evaluation check
    ''' runs before the query is examined, so even an empty query refreshes gblnFullVersion before
    ''' returning False.
    ''' </summary>
    Public Function ShowReportViewerEX_Email(ByVal strReportTitle As String, ByVal strQuery As String, ByVal strDBFullPath As String, ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal ToAddress As String, ByVal senderaddress As String, ByVal smtpServerName As String, ByVal Subject As String, ByVal body As String, ByVal IsZipNeed As Boolean, Optional ByVal FieldDisplayName As String = "", Optional ByVal strDomainName As String = "Nothing", Optional ByVal strHostName As String = "Nothing") As Boolean


        Dim dbConnection As ADODB.OleDb.OleDbConnection = Nothing
        Dim dbAdapter As ADODB.OleDb.OleDbDataAdapter = Nothing
        Dim dtExportTable As String = String.Empty
        Dim dataset As DataSet = Nothing
        Dim objDialog As Object = Nothing
        Dim objMailerObject As New Object
        Dim i As Integer
        Dim strMailerErrorMessage As String = ""
        Dim splitter() As String = Nothing
        Dim RowIndex As Short = 0
        Dim isEval As Boolean
        Dim ActualQuery As String
        Dim objMailer As Mailer
        Try
            isEval = False
            CheckEval()
            If Not gblnFullVersion Then
                isEval = True
            Else
                isEval = False
            End If
            ActualQuery = strReportTitle
            If ISEmpty(strQuery) Then
                Exit Function
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            If OpenOLEDBConnection(dbConnection, strDBFullPath) Then

                dbAdapter = New ADODB.OleDb.OleDbDataAdapter(strQuery, dbConnection)
                dataset = New DataSet()

                dbAdapter.Fill(dataset, "ResultTable")
                Err.Clear()
                ' FieldDisplayName is tab-separated, and its first entry is skipped. A tab
                ' followed by Name, a tab and Size renames columns 0 and 1 to Name and Size. More
                ' names than columns, or a duplicate name, throws; the error is logged and the
                ' function returns False.
                If Not ISEmpty(FieldDisplayName) Then
                    splitter = FieldDisplayName.Split(CChar(vbTab))
                    For i = 1 To splitter.GetLength(0) - 1
                        dataset.Tables("ResultTable").Columns(i - 1).ColumnName = splitter(i)
                    Next
                End If
                ' Only the header text is cleaned. The Mailer is built with the original
                ' strReportTitle as its title.
                ActualQuery = ActualQuery.Replace(":", "-")
                ActualQuery = ActualQuery.Replace("/", "-")
                ActualQuery = ActualQuery.Replace("=", "-")


                objMailer = New Mailer(gCStrProductLongName, gCStrProductShortName, VersionNumber, strReportTitle, strTimeStampFolderPath, ReportExportFolderPath(ERROR_LOG_FILE_NAME), isEval, 10, smtpServerName, senderaddress)
                objMailer.AddReportHeader("Report Name", ActualQuery)
                objMailer.SendMailInScheduleMode(dataset.Tables("ResultTable"), ToAddress, Subject, body, strExportFormat, IsZipNeed)
                ShowReportViewerEX_Email = True

            End If

            ' The connection is closed here and again in Finally. The second call finds Nothing
            ' and returns.
            Call CloseOLEDBConnection(dbConnection)

        Catch ex As Exception

            Dim strErrorMessage As String = ERROR_LOG_FILE_NAME

            WriteToLogFile(ReportExportFolderPath(strErrorMessage), Err.Number, Err.Description, "Main", "ShowReportViewerEx_Email", "")
            ShowReportViewerEX_Email = False
        Finally
            objMailer = Nothing
            ShowReportViewerEX_Email = ShowReportViewerEX_Email
            Call CloseOLEDBConnection(dbConnection)
        End Try

    End Function

    ''' <summary>
    ''' Always builds a new OleDbConnection with the Jet 4.0 provider and DataSource as the file
    ''' path, replacing whatever the ByRef argument held. On failure it returns False but still
    ''' hands back the unopened connection, which CloseOLEDBConnection can dispose.
    ''' </summary>
    Public Function OpenOLEDBConnection(ByRef dbConnection As ADODB.OleDb.OleDbConnection, ByVal DataSource As String) As Boolean
        OpenOLEDBConnection = False
        Try

            dbConnection = New ADODB.OleDb.OleDbConnection("Provider = Microsoft.jet.oledb.4.0; data source = " & DataSource)
            dbConnection.Open()
            OpenOLEDBConnection = True
        Catch ex As Exception
            OpenOLEDBConnection = False
        End Try
    End Function

    ''' <summary>
    ''' Closes and disposes an open connection, disposes one that is not open, and clears the
    ''' caller's variable. A Nothing argument throws on the State check, and the handler turns that
    ''' into a quiet return, so the sub can be called again on a variable it has already cleared.
    ''' </summary>
    Public Sub CloseOLEDBConnection(ByRef dbConnection As ADODB.OleDb.OleDbConnection)
        Try
            If dbConnection.State = ConnectionState.Open Then
                dbConnection.Close()
                dbConnection.Dispose()
                dbConnection = Nothing
            End If
            If Not dbConnection Is Nothing Then
                dbConnection.Close()
                dbConnection.Dispose()
                dbConnection = Nothing
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Formats an archive entry as a long date, two spaces and the time text, taking both from the
    ''' last segment of the path through GetExportDateandTime. The first ten characters have to
    ''' parse with CDate under the current culture. Otherwise the error is logged and an empty
    ''' string is returned.
    ''' </summary>
    Public Function GetArchive_FormatDetails(ByVal inputpath As String) As String
        Dim str_outputadd As String = String.Empty
        Dim str_Date As String = String.Empty
        Dim str_times As String = String.Empty
        Try
            GetExportDateandTime(System.IO.Path.GetFileName(inputpath), str_Date, str_times)
            str_outputadd = FormatDateTime(CDate(str_Date), DateFormat.LongDate)
            str_outputadd = str_outputadd & Space(2) & str_times


        Catch ex As Exception
            WriteToLogFile(ApplicationPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, MODULE_NAME, "GetExportDateandTime", "")
        End Try
        Return str_outputadd
    End Function
    ''' <summary>
    ''' Splits a name at fixed positions: characters 1 to 10 go to outputstring, character 11 is
    ''' dropped as a separator, and the rest go to times. A name of ten characters or fewer throws;
    ''' the error is logged, and one or both outputs keep the values they had.
    ''' </summary>
    Public Sub GetExportDateandTime(ByVal inputstring As String, ByRef outputstring As String, ByRef times As String)
        Try
            If inputstring <> "" Then
                outputstring = inputstring.Substring(0, 10)
                times = inputstring.Substring(11)
            End If
        Catch ex As Exception
            WriteToLogFile(ApplicationPath(ERROR_LOG_FILE_NAME), Err.Number, Err.Description, MODULE_NAME, "", "GetExportDateandTime")
        End Try
    End Sub
    ''' <summary>
    ''' Creates the late-bound licensing object, gives it the product details and the data folder,
    ''' and maps its Evaluation result onto gblnFullVersion. A result of 1 sets False; 2, 3 and 4
    ''' set True; 0 or any other code leaves the flag unchanged. If the object cannot be created or
    ''' any call fails, a modal message box blocks the calling thread until it is dismissed, and the
    ''' function returns False.
    ''' </summary>
    Private Function CheckEval() As Boolean
        On Error GoTo Err_Handler
        Dim marsEval As Object
        Dim iRetCode As Short
        Dim shNagDays As Short

        marsEval = CreateObject("FennodexARK70Lic.Fennodex_ARK70Evaluation")
        ' Use our application path as the INI path.
        If Not marsEval Is Nothing Then

            With marsEval
                .SetAppPath(CurrentPath(""))
                'The product name and the version number
                .ProductLongName = gCStrProductLongName
                .ProductShortName = gCStrProductShortName
                .ProductVersion = VersionNumber
                .SetCopyrightString(CopyRight)

                'We also set the name of the Product which would appear in the Nag Dialog
                'Set the product Title to what will display in the Nag dialog box.
                .SetProductTitle(gCStrProductLongName & "v" & VersionNumber)


                'Here the object would determine if the trial has expired or if
                'there is a trial version available.
                shNagDays = 1
                iRetCode = .Evaluation(gCStrProductShortName, VersionNumber, shNagDays)


                ' A result of 0 leaves the function with its default False and gblnFullVersion
                ' unchanged.
                If iRetCode = 0 Then
                    marsEval = Nothing
                    Exit Function 'Error occured.
                End If

                Select Case iRetCode
                    Case 1
                        ' Expired Version.
                        gblnFullVersion = False
                    Case 2
                        'Trial Version.
                        gblnFullVersion = True
                    Case 3
                        ' Registerd full version.
                        gblnFullVersion = True
                    Case 4 ' Control panel invoked.
                        gblnFullVersion = True
                End Select

            End With
            marsEval = Nothing
            CheckEval = True
        End If
        Exit Function
Err_Handler:
        MsgBox("System has not been configured properly.", MsgBoxStyle.Exclamation, GStr_MsgCap)
        If Not marsEval Is Nothing Then
            marsEval = Nothing
        End If
        CheckEval = False
    End Function
    ''' <summary>
    ''' Gives the same result as ApplicationPath when IncludeBackSlash is True. When it is False the
    ''' name is appended directly, so a folder without a trailing backslash runs straight into the
    ''' file name.
    ''' </summary>
    Public Function CurrentPath(ByRef AStr_FileName As String, Optional ByVal IncludeBackSlash As Boolean = True) As String
        If IncludeBackSlash Then

            CurrentPath = RetrieveDataFromInstallState("ProgramData") & IIf(Right(RetrieveDataFromInstallState("ProgramData"), 1) <> "\", "\", "") & AStr_FileName
        Else
            CurrentPath = RetrieveDataFromInstallState("ProgramData") & AStr_FileName

        End If

    End Function
#End Region
End Module
