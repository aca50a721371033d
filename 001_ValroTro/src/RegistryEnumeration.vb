' Collects registry data from a remote Windows machine and writes it to database tables through
' the shared OpenConnection and OpenRecordSet helpers. The data is either the subkey names under
' one path, the value names and data of one key, or the access rules of one key. Each Collect
' entry point copies the server, domain, database, table and path into fields, then shows a
' ProcessingDialog with this object as its collector. PrepareReport depends on that dialog; it
' dispatches on m_TableName and m_ReportPath, closes the dialog and records a done or canceled
' status through SetReportStatus. Subkey listing goes through RegistryKey.OpenRemoteBaseKey, a WMI
' StdRegProv EnumKey call, or a helper executable that exchanges XML files with this class,
' depending on local and remote bitness and the path. The dialog's cancel event sets a flag that
' the loops read before each item, and the helper's process events or its status file end the wait
' for that helper.
Imports System.IO
Imports Microsoft.Win32
Imports System.Management
Imports System.Security.AccessControl
Imports System.ComponentModel
Imports System.Security.Principal
Imports System.Windows.Forms
Imports SELLETOCommon
Imports ValroTro.CredentialManager
Imports System.Text

    ''' <summary>
    ''' Holds all per-run state in instance fields, so one instance serves one collection at a time;
    ''' every entry point overwrites the server, domain, database, table and path fields before work
    ''' starts.
    ''' </summary>
    Public Class RegistryEnumeration
        ''' <summary>
        ''' Passed as the module tag to every WriteToLog call in this class, so log entries can be
        ''' traced back here.
        ''' </summary>
        Public Const MODULE_NAME As String = "RegistryEnumeration"
        ''' <summary>
        ''' XML file in the application folder whose first table has HostName and RootKey columns;
        ''' CheckRegistryKeyAlreadyEnumerated and StoreKeys_FromXML both filter it with the same
        ''' expression.
        ''' </summary>
        Public Const REGISTRY_FILE_NAME As String = "Registrykeys.xml"

        'Private variable
        Private m_IsInteractive As String = String.Empty
        Private m_ErrorLogFileName As String = String.Empty
        ''' <summary>
        ''' Base folder that CurrentPath joins file names onto; the XML exchange files with the
        ''' helper process are looked up relative to it.
        ''' </summary>
        Private m_AppPath As String = String.Empty
        ''' <summary>
        ''' Target machine name, used for remote registry opens, WMI scopes, SID lookups and the
        ''' host columns of every stored row.
        ''' </summary>
        Private m_ServerName As String = String.Empty
        ''' <summary>
        ''' Domain used to pick the connection object in GetDetails_WMIConnection, written into the
        ''' value and security tables and built into the status key for value and permission
        ''' reports.
        ''' </summary>
        Private m_DomainName As String = String.Empty
        ''' <summary>
        ''' Database name handed to OpenConnection by each store method and to SetReportStatus.
        ''' </summary>
        Private m_Databasename As String = String.Empty
        ''' <summary>
        ''' PrepareReport selects its branch from this value, matching only "RegistryKeys" or
        ''' "RegistryValues" exactly.
        ''' </summary>
        Private m_TableName As String = String.Empty
        ''' <summary>
        ''' Declared WithEvents so the cancel handler at the end of the class is bound to whichever
        ''' dialog is assigned; the enumeration and store paths call this dialog without a null
        ''' check, so a Collect method must create it first.
        ''' </summary>
        Private WithEvents objProcessingDlg As ProcessingDialog
        ''' <summary>
        ''' Set by the dialog's cancel event; loops test it before each item and skip the remaining
        ''' work, though they still run to the end of their collection.
        ''' </summary>
        Private m_Iscancelpressed As Boolean = False
        ''' <summary>
        ''' True after an uncanceled run, False after a canceled one; PrepareReport turns it into
        ''' the "D" or "C" status letter.
        ''' </summary>
        Private m_ProcessorProgressStatus As Boolean = False
        Private m_Savedreportstatus As String = String.Empty
        ''' <summary>
        ''' Backing field for RegPathToEnumerate: a full path whose first segment names the hive,
        ''' such as "HKEY_LOCAL_MACHINE\SOFTWARE".
        ''' </summary>
        Private m_strregpath As String = String.Empty
        ''' <summary>
        ''' Number of subkeys found by EnumerateSubkeys, used as the progress bar maximum and as the
        ''' total in each SetProgress call.
        ''' </summary>
        Private m_intSubkeycount As Long = 0
        Private m_ProcessorEndTime As Long = 0
        ''' <summary>
        ''' Window handle passed to the session check and to the connection manager so their prompts
        ''' can have an owner window.
        ''' </summary>
        Private m_CurrentHandle As Integer
        Private m_DeleteConnection As Boolean
        ''' <summary>
        ''' Late-bound connection manager; GetDetails_WMIConnection passes it to
        ''' ConnectToComputer_WMIRegistry and calls GetConnectionObject on it, so it must be set
        ''' through ConnectionMGRObject beforehand.
        ''' </summary>
        Private m_conmgr_Object As Object
        ''' <summary>
        ''' Filled by GetDetails_WMIConnection and read by ListRegistryKeys when it builds the WMI
        ''' ConnectionOptions.
        ''' </summary>
        Private m_wmi_Username As String
        Private m_wmi_Password As String
        ''' <summary>
        ''' Parent form for the modal progress dialog and for the connection manager's prompts.
        ''' </summary>
        Private m_CollectionFormOwner As Form
        ''' <summary>
        ''' Reused for every helper launch; its Exited, ErrorDataReceived and OutputDataReceived
        ''' handlers all set ProcessFinished.
        ''' </summary>
        Public WithEvents myProcess As New System.Diagnostics.Process
        Public elapsedTime As Integer
        Public eventHandled As Boolean
        'Status for a separate process
        Private m_ProcessFinished As Boolean = False
        ''' <summary>
        ''' Holds the Displaytpe argument of CollectRegistryKeyValues; "Value" selects value
        ''' collection in PrepareReport and any other text selects permission collection.
        ''' </summary>
        Private m_ReportPath As String = String.Empty

        ''' <summary>
        ''' Looks up the account name and the domain name for the given SID.
        ''' </summary>
        ''' <param name="systemName">Specifies where the name of the account is looked up; a NULL indicates the local system. </param>
        ''' <param name="psid">Pointer to a SID structure.The SID structure to be looked up (can be found using LookupAccountID). </param>
        ''' <param name="accountName">Pointer to a buffer that receives a null-terminated string containing the account name corresponding to the lpSid parameter. </param>
        ''' <param name="cbAccount">On input, this variable specifies the size, in TCHARs, of the lpName buffer. </param>
        ''' <param name="domainName">Pointer to a buffer that receives a null-terminated string containing the name of the domain where the account name was found. </param>
        ''' <param name="cbDomainName">On input, this variable specifies the size, in TCHARs, of the lpReferencedDomainName buffer.</param>
        ''' <param name="use">Receives a SID_NAME_USE value that indicates the type of the account.</param>
        ''' <returns>Returns TRUE if the function is successful or False otherwise.</returns>
        ''' <remarks></remarks>
        Public Declare Function LookupAccountSid Lib "advapi32.dll" Alias "LookupAccountSidA" (ByVal systemName As String, ByVal psid() As Byte, ByVal accountName As String, ByRef cbAccount As Integer, ByVal domainName As String, ByRef cbDomainName As Integer, ByRef use As Integer) As Boolean

        'Properties
        Public Property AppPath() As String
            Get
                Return m_AppPath
            End Get
            Set(ByVal value As String)
                m_AppPath = value
                ' Also copied into the global gstrAppPath so helpers outside this class use the
                ' same folder.
                gstrAppPath = value

            End Set
        End Property

        ''' <summary>
        ''' Passed unchanged to CheckSessionStatus and CheckSessionStatus_WithHandle.
        ''' </summary>
        Public Property IsInteractive() As String
            Get
                Return m_IsInteractive
            End Get
            Set(ByVal value As String)
                m_IsInteractive = value
            End Set
        End Property

        Public WriteOnly Property ErrorLogFileName() As String
            Set(ByVal value As String)
                m_ErrorLogFileName = value
            End Set
        End Property

        ''' <summary>
        ''' Adds a backslash only when the base path lacks one: with "C:\App" and "x.xml" the result
        ''' is "C:\App\x.xml", and "C:\App\" gives the same; an empty file name gives the folder
        ''' with a trailing backslash, which callers pass as a folder to Path.Combine.
        ''' </summary>
        Public Function CurrentPath(ByRef strFileName As String) As String
            CurrentPath = m_AppPath & (IIf((Right$(m_AppPath, 1) <> "\"), "\", "")) & strFileName
        End Function

        ''' <summary>
        ''' GetRegistryKeys_WMI and ListRegistryKeys read this property directly, so it must hold
        ''' the same path that is passed to them as a parameter.
        ''' </summary>
        Public Property RegPathToEnumerate() As String
            Get
                Return m_strregpath
            End Get
            Set(ByVal value As String)
                m_strregpath = value


            End Set
        End Property

        Public Property CurrentHandle() As Integer
            Get
                Return m_CurrentHandle
            End Get
            Set(ByVal value As Integer)
                m_CurrentHandle = value
            End Set
        End Property

        ''' <summary>
        ''' Must be assigned before any WMI listing, because GetDetails_WMIConnection dereferences
        ''' the stored object.
        ''' </summary>
        Public WriteOnly Property ConnectionMGRObject() As Object
            Set(ByVal value As Object)
                m_conmgr_Object = value
            End Set
        End Property

        Public Property CollectionFormOwner() As Form
            Get
                Return m_CollectionFormOwner
            End Get
            Set(ByVal value As Form)
                m_CollectionFormOwner = value
            End Set
        End Property

        ''' <summary>
        ''' Polled by the wait loop in LaunchSeperateProcess_X64; set True by the process event
        ''' handlers and by GetDataCollectionStatus.
        ''' </summary>
        Public Property ProcessFinished() As Boolean
            Get
                Return m_ProcessFinished
            End Get
            Set(ByVal value As Boolean)
                m_ProcessFinished = value
            End Set
        End Property

        ''' <summary>
        ''' Stores the run fields with the table fixed at "RegistryKeys" and calls
        ''' GetRegistryKeys_WMI at once on the caller's thread, without creating a dialog here.
        ''' </summary>
        Public Sub CollectRegistryKeys_temp_5_5_2010_1_09(ByVal strServerName As String, ByVal Currentkey As String, ByVal strDatabasename As String, ByVal Displaytpe As String, ByVal strDomainName As String)
            ' Any runtime error jumps to L0, which logs it, and the sub then returns.
            On Error GoTo L0

            m_ServerName = strServerName
            m_DomainName = strDomainName
            m_Databasename = strDatabasename
            m_TableName = "RegistryKeys"
            RegPathToEnumerate = Currentkey

            'This is a methor which collects registry keys from the registry path given
            'If no key is given it lists all the root keys

            GetRegistryKeys_WMI()
            ' Keeps the success path from falling through into the logging label.
            Exit Sub
L0:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectDCGroups")
        End Sub

        ''' <summary>
        ''' Entry for subkey listing: stores the run fields, then shows a modal dialog with a
        ''' progress bar and an enabled cancel button; PrepareReport collects only when tabname is
        ''' "RegistryKeys" or "RegistryValues", and any other value closes the dialog with no data
        ''' and no status.
        ''' </summary>
        Public Sub CollectRegistryKeys(ByVal strServerName As String, ByVal Currentkey As String, ByVal strDatabasename As String, ByVal Displaytpe As String, ByVal strDomainName As String, ByVal tabname As String)
            On Error GoTo L0

            m_ServerName = strServerName
            m_DomainName = strDomainName
            m_Databasename = strDatabasename
            m_TableName = tabname
            RegPathToEnumerate = Currentkey


            ' A new dialog is created on each call; because the field is WithEvents, the cancel
            ' handler moves to the new instance.
            objProcessingDlg = New ProcessingDialog
            Dim objProgressDlg As New frmProgressDialog
            objProgressDlg.Text = "Working"
            objProcessingDlg.ProgressDialog = objProgressDlg
            objProcessingDlg.ShowProgressBar(True)
            ' Hands this object to the dialog as its data collector.
            objProcessingDlg.DataCollectorObject = Me
            objProcessingDlg.ShowCancelButton(True)
            objProcessingDlg.CancelButtonEnabled() = True
            ' Modal, so this sub returns only once the dialog has closed.
            objProcessingDlg.ShowDialog_WithParent(Me.CollectionFormOwner)

            'This is a methor which collects registry keys from the registry path given
            'If no key is given it lists all the root keys

            Exit Sub
L0:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectRegistryKeys")
        End Sub

        ''' <summary>
        ''' Entry for value or permission collection: the same setup as CollectRegistryKeys, except
        ''' Displaytpe goes to m_ReportPath and the progress bar starts hidden, since those paths
        ''' report only descriptions and never progress steps.
        ''' </summary>
        Public Sub CollectRegistryKeyValues(ByVal strServerName As String, ByVal Currentkey As String, ByVal strDatabasename As String, ByVal Displaytpe As String, ByVal strDomainName As String, ByVal tabname As String)
            On Error GoTo L0

            m_ServerName = strServerName
            m_DomainName = strDomainName
            m_Databasename = strDatabasename
            m_TableName = tabname
            ' Kept for PrepareReport, where "Value" means values and anything else means
            ' permissions.
            m_ReportPath = Displaytpe
            RegPathToEnumerate = Currentkey

            objProcessingDlg = New ProcessingDialog
            Dim objProgressDlg As New frmProgressDialog
            objProgressDlg.Text = "Working"
            objProcessingDlg.ProgressDialog = objProgressDlg
            objProcessingDlg.ShowProgressBar(False)
            objProcessingDlg.DataCollectorObject = Me
            objProcessingDlg.ShowCancelButton(True)
            objProcessingDlg.CancelButtonEnabled() = True
            objProcessingDlg.ShowDialog_WithParent(Me.CollectionFormOwner)

            'This is a methor which collects registry keys from the registry path given
            'If no key is given it lists all the root keys

            Exit Sub
L0:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectRegistryKeyValues")
        End Sub

        ''' <summary>
        ''' Same setup as CollectRegistryKeys with the table fixed at "RegistryKeys", the cancel
        ''' button hidden and disabled, and the dialog shown without an owner form.
        ''' </summary>
        Public Sub CollectRegistryKeys_orginal(ByVal strServerName As String, ByVal Currentkey As String, ByVal strDatabasename As String, ByVal Displaytpe As String, ByVal strDomainName As String)
            On Error GoTo L0

            m_ServerName = strServerName
            m_DomainName = strDomainName
            m_Databasename = strDatabasename
            m_TableName = "RegistryKeys"
            RegPathToEnumerate = Currentkey
            objProcessingDlg = New ProcessingDialog
            Dim objProgressDlg As New frmProgressDialog
            objProgressDlg.Text = "Working"
            objProcessingDlg.ProgressDialog = objProgressDlg
            objProcessingDlg.ShowProgressBar(True)
            objProcessingDlg.DataCollectorObject = Me
            objProcessingDlg.ShowCancelButton(False)
            objProcessingDlg.CancelButtonEnabled() = False
            objProcessingDlg.ShowDialog()

            'This is a methor which collects registry keys from the registry path given
            'If no key is given it lists all the root keys

            Exit Sub
L0:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectDCGroups")
        End Sub

        ''' <summary>
        ''' Runs the collection chosen by m_TableName and m_ReportPath, closes the dialog and
        ''' records a status. For example, table "RegistryValues" with m_ReportPath "Perm" runs
        ''' GetKeyPermission and, if not canceled, stores status "D" under key "P" &amp; domain
        ''' &amp; "\" &amp; server.
        ''' </summary>
        Public Sub PrepareReport()
            On Error GoTo L1

            m_Iscancelpressed = False
            objProcessingDlg.SetReportDescription("Preparing to collect registry keys...")
            ' The default cursor is shown during the work; both the normal and the error path
            ' leave through L0, which sets the wait cursor.
            Windows.Forms.Cursor.Current = Cursors.Default
            ' The comparison is exact and case-sensitive; a table name outside these two cases
            ' runs no collection.
            Select Case (m_TableName)
                Case "RegistryKeys"
                    objProcessingDlg.ShowProgressBar(True)
                    objProcessingDlg.EnableCancelButton(True)
                    GetRegistryKeys_WMI()
                Case "RegistryValues"
                    objProcessingDlg.ShowProgressBar(False)
                    objProcessingDlg.EnableCancelButton(False)
                    objProcessingDlg.SetTitle("Collecting...")

                    ' Only the exact text "Value" selects values; every other report path reads
                    ' the key's permissions.
                    If ((m_ReportPath = "Value")) Then
                        GetKeyValues(RegPathToEnumerate, m_ServerName)
                    Else
                        GetKeyPermission(RegPathToEnumerate, m_ServerName)
                    End If

            End Select

            ' If an error occurs before this line, L1 resumes at L0, skipping the dialog close and
            ' the status update.
            objProcessingDlg.CloseDialog()
            If (m_Iscancelpressed = False) Then
                m_ProcessorProgressStatus = True
            Else
                m_ProcessorProgressStatus = False
            End If
            ' "D" for a finished run, "C" when cancel was pressed.
            Dim strStatus As String = "D"
            If (m_ProcessorProgressStatus = False) Then
                strStatus = "C"
            End If
            Dim strKey As String
            'Sets the Report Status for the appropriate File Type
            If m_TableName = "RegistryKeys" Then
                ' Key status for a subkey listing is tied to the host only, for example "\\SRV01".
                strKey = "\\" & m_ServerName
                SetReportStatus(strKey, m_Savedreportstatus, RegPathToEnumerate, m_Databasename, strStatus)
            ElseIf m_TableName = "RegistryValues" Then
                If ((m_ReportPath = "Value")) Then

                    ' With domain "CORP" and server "SRV01" this builds "VCORP\SRV01"; the
                    ' permission branch below gives "PCORP\SRV01".
                    strKey = "V" & m_DomainName & "\" & m_ServerName
                    SetReportStatus(strKey, m_Savedreportstatus, RegPathToEnumerate, m_Databasename, strStatus)

                Else
                    strKey = "P" & m_DomainName & "\" & m_ServerName
                    SetReportStatus(strKey, m_Savedreportstatus, RegPathToEnumerate, m_Databasename, strStatus)
                End If

            End If

' Reached both after success and after an error, so the cursor is set on every exit.
L0:
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Exit Sub
L1:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
            ' Clears the error and continues at L0 so the cursor is still set.
            Resume L0

        End Sub

        ''' <summary>
        ''' Checks the session, probes read access on the Uninstall key as a gate, then lists
        ''' subkeys through the remote registry API whatever the bitness of either machine; any
        ''' exception is logged.
        ''' </summary>
        Public Sub GetRegistryKeys()
            Try
                'This function is used to call the processes for enumerating the registry keys

                If (CheckSessionStatus(m_ServerName, IsInteractive) = True) Then
                    'checking the registry access permissions
                    'If the  Registry access is permfrmed the enumaration is processed and stored in database
                    If (IsRegistryAccessAllowed(m_ServerName, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") = True) Then
                        EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryKeys")
            End Try
        End Sub

        ''' <summary>
        ''' Shows its own modal dialog first, so the checks below run only after that dialog closes.
        ''' The decision: local and remote x86 use OpenRemoteBaseKey, local x86 with remote x64 uses
        ''' WMI, local x64 with remote x86 uses OpenRemoteBaseKey, and x64 on both only logs a
        ''' message.
        ''' </summary>
        Public Sub GetRegistryKeys_WMI_Temp()
            Try
                objProcessingDlg = New ProcessingDialog
                Dim objProgressDlg As New frmProgressDialog
                objProgressDlg.Text = "Working"
                objProcessingDlg.ProgressDialog = objProgressDlg
                objProcessingDlg.ShowProgressBar(True)
                objProcessingDlg.DataCollectorObject = Me
                objProcessingDlg.ShowCancelButton(False)
                objProcessingDlg.CancelButtonEnabled() = False
                objProcessingDlg.ShowDialog()

                If (CheckSessionStatus_WithHandle(CurrentHandle, m_ServerName, m_IsInteractive) = True) Then
                    'checking the registry access permissions
                    'If the  Registry access is permfrmed the enumaration is processed and stored in database
                    If (IsRegistryAccessAllowed(m_ServerName, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") = True) Then
                        ' GetOSInstallBit("") asks about the local machine and
                        ' GetOSInstallBit(m_ServerName) about the target; only the exact text
                        ' "x86" counts as 32-bit.
                        If (GetOSInstallBit("") = "x86") Then
                            If (GetOSInstallBit(m_ServerName) = "x86") Then
                                EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                            Else
                                ListRegistryKeys(RegPathToEnumerate, m_ServerName)
                            End If
                        Else
                            If (GetOSInstallBit(m_ServerName) = "x86") Then
                                EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                            Else
                                WriteToLog(1, "Use the concept of seperate process for x64 platforms ", MODULE_NAME, "GetRegistryKeys_WMI")
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryKeys_WMI")
            End Try
        End Sub

        ''' <summary>
        ''' Same decision table as the method above, without creating a dialog, and with x64 on both
        ''' machines handled by the helper process.
        ''' </summary>
        Public Sub GetRegistryKeys_WMI_6_5_2010()
            Try
                If (CheckSessionStatus_WithHandle(CurrentHandle, m_ServerName, m_IsInteractive) = True) Then
                    'checking the registry access permissions
                    'If the  Registry access is permfrmed the enumaration is processed and stored in database
                    If (IsRegistryAccessAllowed(m_ServerName, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") = True) Then
                        If (GetOSInstallBit("") = "x86") Then
                            If (GetOSInstallBit(m_ServerName) = "x86") Then
                                EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                            Else
                                ListRegistryKeys(RegPathToEnumerate, m_ServerName)
                            End If
                        Else
                            If (GetOSInstallBit(m_ServerName) = "x86") Then
                                EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                            Else
                                objProcessingDlg.ShowProgressBar(False)
                                LaunchSeperateProcess_X64(m_ServerName, RegPathToEnumerate)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryKeys_WMI")
            End Try
        End Sub


        ''' <summary>
        ''' Chooses the enumeration route from the local bitness, the remote bitness and the path.
        ''' Under HKEY_LOCAL_MACHINE\SOFTWARE on an x64 target, a local x86 process uses WMI and a
        ''' local x64 process uses the helper executable; every other case uses OpenRemoteBaseKey.
        ''' </summary>
        Public Sub GetRegistryKeys_WMI()


            Try
                If (CheckSessionStatus_WithHandle(CurrentHandle, m_ServerName, m_IsInteractive) = True) Then
                    'checking the registry access permissions
                    'If the  Registry access is permfrmed the enumaration is processed and stored in database
                    If (IsRegistryAccessAllowed(m_ServerName, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") = True) Then
                        ' The session check and the Uninstall access probe above must both pass,
                        ' or nothing is collected and no log entry is written.
                        If (GetOSInstallBit("") = "x86") Then
                            If (GetOSInstallBit(m_ServerName) = "x86") Then
                                EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                            Else
                                ' Substring and case-sensitive:
                                ' "HKEY_LOCAL_MACHINE\SOFTWARE\Classes" matches and takes the WMI
                                ' route, while the bare "HKEY_LOCAL_MACHINE" does not match and
                                ' goes to EnumerateSubkeys.
                                If RegPathToEnumerate.Contains("HKEY_LOCAL_MACHINE\SOFTWARE") Then
                                    ListRegistryKeys(RegPathToEnumerate, m_ServerName)
                                Else
                                    EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                                End If

                            End If
                        Else
                            If (GetOSInstallBit(m_ServerName) = "x86") Then
                                EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                            Else
                                If RegPathToEnumerate.Contains("HKEY_LOCAL_MACHINE\SOFTWARE") Then
                                    ' The progress bar is hidden because the helper process
                                    ' reports no per-key steps back.
                                    objProcessingDlg.ShowProgressBar(False)
                                    LaunchSeperateProcess_X64(m_ServerName, RegPathToEnumerate)
                                Else
                                    ' The bar is shown here because EnumerateSubkeys sets its
                                    ' maximum and steps it.
                                    objProcessingDlg.ShowProgressBar(True)
                                    EnumerateSubkeys(RegPathToEnumerate, m_ServerName)
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryKeys_WMI")
            End Try
        End Sub

        ''' <summary>
        ''' Lists subkey names through WMI: it builds a root\cimv2 scope with credentials from the
        ''' connection manager, calls StdRegProv EnumKey with the hive handle and subkey path, and
        ''' stores each returned name under RegPathToEnumerate.
        ''' </summary>
        Public Sub ListRegistryKeys(ByVal regkeypath As String, ByVal servername As String)

            Dim strRootKey As String = String.Empty
            Dim objInParam As Management.ManagementBaseObject
            Dim objInParam1 As Management.ManagementBaseObject
            Dim mc As Management.ManagementClass
            Dim wmiConnectionSettings As ConnectionOptions
            Dim objWMIService As ManagementScope

            Dim lnghkey As Long
            Dim strRegPath As String = String.Empty
            Dim strValue As String = String.Empty
            Dim strCurrentPath As String = String.Empty

            Dim query As ObjectQuery
            Dim serverpath As ManagementPath
            Dim Value As String
            Try
                strCurrentPath = String.Empty
                strRegPath = regkeypath

                ' For "HKEY_LOCAL_MACHINE\SOFTWARE\Classes" the root is "HKEY_LOCAL_MACHINE" and
                ' the next line leaves "SOFTWARE\Classes".
                strRootKey = GetRegistryRootKey(strRegPath)
                strRegPath = strRegPath.Replace(strRootKey + "\", "")

                wmiConnectionSettings = New ConnectionOptions()
                ' Without credentials from the connection manager nothing is enumerated and only a
                ' log entry is written.
                If GetDetails_WMIConnection() Then

                    wmiConnectionSettings.Username = m_wmi_Username
                    wmiConnectionSettings.Password = m_wmi_Password


                    'WMI connection with the targated server
                    objWMIService = New ManagementScope("\\" & servername & "\root\cimv2", wmiConnectionSettings)

                    'WMI connection establishment check
                    objWMIService.Connect()
                    ' Connect throws when the target is unreachable or the credentials fail, which
                    ' lands in the Catch below, so this check only gates a scope that did not
                    ' throw.
                    If (objWMIService.IsConnected = True) Then
                        objProcessingDlg.ShowProgressBar(False)
                        objProcessingDlg.SetTitle("Collecting...")

                        query = New ObjectQuery("SELECT * FROM Win32_registry")
                        serverpath = New ManagementPath("StdRegProv")
                        ' Binds the StdRegProv class inside the connected scope so its methods can
                        ' be invoked remotely.
                        mc = New ManagementClass(objWMIService, New ManagementPath("StdRegProv"), Nothing)

                        ' Get the Invoke Method                 
                        objInParam = mc.GetMethodParameters("Enumkey")
                        ' Also refills strRootKey; the returned number is the hive handle that
                        ' EnumKey's hDefKey parameter expects.
                        lnghkey = GetRegHiveValue_WMI(regkeypath, strRootKey)

                        'since only one root key can be enumerated at a time 

                        objInParam("hDefKey") = lnghkey

                        ' A bare hive name means the empty subkey, which lists the top-level keys
                        ' of the hive.
                        If (RegPathToEnumerate.Contains("\") = False) Then
                            objInParam("sSubKeyName") = ""
                        Else
                            objInParam("sSubKeyName") = strRegPath
                        End If

                        ' The out-parameter object carries the subkey names in its sNames array.
                        objInParam1 = mc.InvokeMethod("Enumkey", objInParam, Nothing)

                        objProcessingDlg.SetReportDescription("Collecting registry keys for:" & Space(1) & RegPathToEnumerate)
                        ' A cancel skips storing for the remaining names, but the loop still walks
                        ' the whole array.
                        For Each Value In objInParam1("sNames")


                            If m_Iscancelpressed = False Then
                                'Updating the progress on the popup window
                                objProcessingDlg.SetReportItemDescription("Processing key:" & Space(1) & Value)

                                ' Empty names are skipped so no blank row is written.
                                If (Value <> "") Then
                                    StoreKeyValues(RegPathToEnumerate, Value)
                                End If
                            End If
                        Next
                    End If

                Else
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Check WMI connect")
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ListRegistryKeys")
            Finally
                ' References are dropped on every path, including after an exception.
                objWMIService = Nothing
                wmiConnectionSettings = Nothing
                mc = Nothing
                serverpath = Nothing
                objInParam = Nothing
                objInParam1 = Nothing

            End Try
        End Sub

        'This implementation of registry enumeration is done by OpenSubKey()
        Public Sub EnumerateSubkeys(ByVal regkeypath As String, ByVal servername As String)
            Dim strCurrentPath As String = String.Empty
            Dim strRootKey As String = String.Empty
            Dim lnghkey As Microsoft.Win32.RegistryHive

            strCurrentPath = regkeypath

            'checking the kind of registry root 
            lnghkey = GetReghivePath(regkeypath, strRootKey)

            Dim objRoot As RegistryKey = Nothing
            Dim objBase As RegistryKey = Nothing
            Try
                ' A path with a backslash opens the hive and then the subkey; a bare hive name
                ' enumerates the hive itself.
                If (strCurrentPath.Contains("\")) Then
                    Dim Strregpath As String = String.Empty
                    Strregpath = strCurrentPath.Replace(strRootKey + "\", "")
                    objBase = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(lnghkey, servername)
                    ' OpenSubKey returns Nothing for a missing key, and the check below then skips
                    ' enumeration without logging.
                    objRoot = objBase.OpenSubKey(Strregpath)
                Else
                    objRoot = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(lnghkey, servername)
                End If

                'Enumerating the registry keys for the appropriate path given and storing them in report table
                'enumerating the subkey names for the current path

                If Not (objRoot Is Nothing) Then
                    Dim subkeys() As String
                    subkeys = objRoot.GetSubKeyNames()

                    'calculating the progress bar's maximum step
                    m_intSubkeycount = subkeys.Length
                    ' The maximum is the subkey count, and SetProgress is called with indexes 0
                    ' through count-1.
                    objProcessingDlg.SetMaxProgressBarValue(m_intSubkeycount)
                    'Storing the details of the subkey of a specifi root path
                    For lngCounter As Integer = 0 To subkeys.Length - 1
                        'checks for the user click on cancel event
                        If (m_Iscancelpressed = False) Then

                            'sets the progress barr
                            objProcessingDlg.SetProgress(lngCounter, m_intSubkeycount)
                            'storing the details of specific key 
                            StoreKeyValues(regkeypath, subkeys(lngCounter))
                        End If
                    Next
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EnumerateSubkeys")
            Finally
                ' Both handles are closed on every exit path, the subkey before the hive it was
                ' opened from.
                If objRoot IsNot Nothing Then objRoot.Close()
                If objBase IsNot Nothing Then objBase.Close()
            End Try
        End Sub

        'Returns the type of registry root according to the give path 
        Public Function GetReghivePath(ByVal regpath As String, ByRef rootpath As String) As RegistryHive
            Try
                'Checking the regpath contains "\" if it contains the "\" only the root key is passed else root key along with the subkey is passed 
                If Not (regpath.Contains("\")) Then
                    If regpath = "HKEY_LOCAL_MACHINE" Then
                        GetReghivePath = RegistryHive.LocalMachine
                        rootpath = "HKEY_LOCAL_MACHINE"
                    ElseIf regpath = "HKEY_USERS" Then
                        GetReghivePath = RegistryHive.Users
                        rootpath = "HKEY_USERS"
                    ElseIf regpath = "HKEY_CLASSES_ROOT" Then
                        GetReghivePath = RegistryHive.ClassesRoot
                        rootpath = "HKEY_CLASSES_ROOT"
                    ElseIf regpath = "HKEY_CURRENT_USER" Then
                        GetReghivePath = RegistryHive.CurrentUser
                        rootpath = "HKEY_CURRENT_USER"
                    End If
                Else

                    If GetRegistryRootKey(regpath) = "HKEY_LOCAL_MACHINE" Then
                        GetReghivePath = RegistryHive.LocalMachine
                        rootpath = "HKEY_LOCAL_MACHINE"
                    ElseIf GetRegistryRootKey(regpath) = "HKEY_USERS" Then
                        GetReghivePath = RegistryHive.Users
                        rootpath = "HKEY_USERS"
                    ElseIf GetRegistryRootKey(regpath) = "HKEY_CLASSES_ROOT" Then
                        GetReghivePath = RegistryHive.ClassesRoot
                        rootpath = "HKEY_CLASSES_ROOT"
                    ElseIf GetRegistryRootKey(regpath) = "HKEY_CURRENT_USER" Then
                        GetReghivePath = RegistryHive.CurrentUser
                        rootpath = "HKEY_CURRENT_USER"
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetReghivePath")
            End Try
        End Function

        'Returns the type of registry root according to the give path 
        Public Function GetRegHiveValue_WMI(ByVal regpath As String, ByRef rootpath As String) As Long
            Try

                'Checking the regpath contains "\" if it contains the "\" only the root key is passed else root key along with the subkey is passed 
                If Not (regpath.Contains("\")) Then
                    If regpath = "HKEY_LOCAL_MACHINE" Then
                        GetRegHiveValue_WMI = &H80000002L
                        rootpath = "HKEY_LOCAL_MACHINE"
                    ElseIf regpath = "HKEY_USERS" Then
                        GetRegHiveValue_WMI = &H80000003L
                        rootpath = "HKEY_USERS"
                    ElseIf regpath = "HKEY_CLASSES_ROOT" Then
                        GetRegHiveValue_WMI = &H80000000L
                        rootpath = "HKEY_CLASSES_ROOT"
                    ElseIf regpath = "HKEY_CURRENT_USER" Then
                        GetRegHiveValue_WMI = &H80000001L
                        rootpath = "HKEY_CURRENT_USER"
                    End If
                Else

                    If GetRegistryRootKey(regpath) = "HKEY_LOCAL_MACHINE" Then
                        GetRegHiveValue_WMI = &H80000002L
                        rootpath = "HKEY_LOCAL_MACHINE"
                    ElseIf GetRegistryRootKey(regpath) = "HKEY_USERS" Then
                        GetRegHiveValue_WMI = &H80000003L
                        rootpath = "HKEY_USERS"
                    ElseIf GetRegistryRootKey(regpath) = "HKEY_CLASSES_ROOT" Then
                        GetRegHiveValue_WMI = &H80000000L
                        rootpath = "HKEY_CLASSES_ROOT"
                    ElseIf GetRegistryRootKey(regpath) = "HKEY_CURRENT_USER" Then
                        GetRegHiveValue_WMI = &H80000001L
                        rootpath = "HKEY_CURRENT_USER"
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegHiveValue_WMI")
            End Try
        End Function

        'extracts the registry root HIVE from the given path string
        Public Function GetRegistryRootKey(ByVal registrypath As String) As String
            Dim strMainString() As String
            Dim Rootpath As String
            Rootpath = String.Empty
            Try

                strMainString = registrypath.Split("\", 2, StringSplitOptions.RemoveEmptyEntries)
                Rootpath = strMainString(0)
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryRootKey")
            End Try
            Return Rootpath
        End Function

        'Stores the SubKeys/ values in the database

        Public Sub StoreKeyValues(ByVal RootPath As String, ByVal currentvalue As String)
            Dim objConnection As Object = Nothing
            Dim objRecordset As Object = Nothing
            Dim strSQL As String = String.Empty

            Try

                If OpenConnection(objConnection, m_Databasename) Then

                    ' The impossible condition returns no rows, only the column layout, which
                    ' AddNew needs to fill the fields.
                    strSQL = "Select * from tblRegistryEnum where 1=2"

                    'Opening the recordset
                    If OpenRecordSet(objRecordset, strSQL, objConnection) Then
                        'Storing the Host name
                        objRecordset.Addnew()
                        ' Host names get a "\\" prefix here, for example "\\SRV01", while the
                        ' value and security tables store the bare name.
                        objRecordset("Host Name") = "\\" & Me.m_ServerName

                        'Stores the Root Key
                        objRecordset("Root Key") = RootPath

                        'Store the Sub Key name
                        objRecordset("Sub Key") = currentvalue


                        'Stores the Key's state
                        objRecordset("Key Type") = "branch"
                        objRecordset.Update()

                    End If

                    'Closing the recordset and the database connection
                    CloseRecordset(objRecordset)
                End If
                ' Called whether or not OpenConnection succeeded.
                CloseConnection(objConnection)

            Catch ex As Exception
                ' On an error both objects are closed here, because the closing calls in the Try
                ' body were skipped.
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreKeyValues")
                CloseRecordset(objRecordset)
                CloseConnection(objConnection)
            Finally
                If objRecordset Is Nothing = False Then
                    objRecordset = Nothing
                End If
                If Not (objConnection = Nothing) Then
                    objConnection = Nothing
                End If
            End Try
        End Sub

        'It returns the name and type of the registry values
        Public Sub GetRegkeyValues(ByVal keytobind As RegistryKey, ByVal servername As String, ByVal Rootpath As String)
            Dim value As String = String.Empty
            Dim valuedata As String = String.Empty
            Try
                'Enumerating the values that are present inside a specific sub key
                Dim values() As String = keytobind.GetValueNames()

                Dim lngCounter2 As Integer

                objProcessingDlg.SetReportDescription("Collecting details of:" & Space(1) & Rootpath)
                'Iterating thorugh each value present under under specific sub key 
                For Each value In values

                    objProcessingDlg.SetReportItemDescription("Currently processing:" & Space(1) & value)

                    valuedata = String.Empty

                    Dim kind As Microsoft.Win32.RegistryValueKind

                    kind = New Microsoft.Win32.RegistryValueKind
                    kind = keytobind.GetValueKind(value)


                    Select Case kind
                        Case Microsoft.Win32.RegistryValueKind.MultiString
                            Dim s() As String
                            Dim lngCounter As Integer

                            s = CType(keytobind.GetValue(value), String())
                            For lngCounter = 0 To s.Length - 1
                                valuedata = valuedata & s((lngCounter))
                            Next

                        Case Microsoft.Win32.RegistryValueKind.Binary
                            Dim b() As Byte
                            b = CType(keytobind.GetValue(value), Byte())

                            For lngCounter2 = 0 To b.Length - 1
                                valuedata = valuedata & CStr(b(lngCounter2))
                            Next

                        Case Else
                            'don't need any special handling.
                            valuedata = CStr(keytobind.GetValue(value))

                    End Select

                    ' Opens and closes a database connection for every value.
                    StoreRegistryKeyValues(Rootpath, value, valuedata)
                Next
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegkeyValues")
            End Try
        End Sub

        ''' <summary>
        ''' Prompts through the Windows credential UI with a save checkbox and expected
        ''' confirmation, then tests the entry with a WMI connect to root\cimv2 on the server. It
        ''' returns True and fills both ByRef outputs only when that connection succeeds; every
        ''' other return code leaves them untouched and returns False. A connect that throws is
        ''' logged and returns False before ConfirmCredentials is reached.
        ''' </summary>
        Public Function ShowConnectAsDialog_ForWMI(ByVal ServerName As String, ByVal DomainName As String, ByVal lnghwnd As Long, ByRef EntredUsername As String, ByRef EnteredPassword As String) As Boolean

            Dim Connection As Boolean = False
            Dim res As ManagementScope

            Dim passwd As String = String.Empty

            Dim path As String
            Dim ci As New CredentialManager.CREDUI_INFO
            Dim name As String = String.Empty

            path = ""
            Dim flags As Boolean = False
            Dim wmiConnectionSettings As ConnectionOptions

            wmiConnectionSettings = New ConnectionOptions()
            Try
                'setting up of the window to accept the user input

                path = ServerName
                ci.hwndParent = lnghwnd
                ' The structure must carry its own marshalled size for the credential API to
                ' accept it.
                ci.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(ci)
                ci.pszCaptionText = "Connect to" & Space(1) & ServerName.ToLower
                ci.pszMessageText = "Connecting to" & Space(1) & ServerName.ToLower

                Dim code As CREDUI_FLAGS = CREDUI_FLAGS.SHOW_SAVE_CHECK_BOX Or CREDUI_FLAGS.VALIDATE_USERNAME Or CREDUI_FLAGS.EXPECT_CONFIRMATION Or CREDUI_FLAGS.GENERIC_CREDENTIALS
                Dim returnCode As CredUIReturnCodes
                returnCode = CredentialManager.CredUI.PromptForCredentials(ci, path, 0, name, passwd, flags, code)

                Select Case returnCode
                    Case CredUIReturnCodes.NO_ERROR
                        'Gets the user input credentials
                        ci.cbSize = 0

                        wmiConnectionSettings.Username = name
                        wmiConnectionSettings.Password = passwd



                        'WMI connection with the targated server
                        res = New ManagementScope("\\" & ServerName & "\root\cimv2", wmiConnectionSettings)

                        'WMI connection establishment check
                        res.Connect()
                        ' The credentials are confirmed only when the connection succeeds.
                        CredentialManager.CredUI.ConfirmCredentials(path, res.IsConnected)
                        If (res.IsConnected = True) Then
                            Connection = True
                            EntredUsername = name
                            EnteredPassword = passwd
                        End If
                    ' These codes and Case Else do nothing, so the result stays False.
                    Case CredUIReturnCodes.ERROR_CANCELLED
                    Case CredUIReturnCodes.ERROR_INVALID_ACCOUNT_NAME
                    Case CredUIReturnCodes.ERROR_NOT_FOUND
                    Case CredUIReturnCodes.ERROR_INVALID_FLAGS
                    Case CredUIReturnCodes.ERROR_INSUFFICIENT_BUFFER
                    Case Else

                End Select

            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowConnectAsDialog_ForWMI")
                Connection = False
            Finally
                ci = Nothing

            End Try

            Return Connection
        End Function

        ''' <summary>
        ''' Writes each value's name, kind and data to the console: multi-string parts quoted and
        ''' comma separated, binary bytes as two-digit hex, so {10,255} prints "0A FF", and other
        ''' kinds through their default formatting.
        ''' </summary>
        Public Sub test(ByVal rk As RegistryKey)
            Dim values() As String = rk.GetValueNames()
            Dim value As String = String.Empty
            For Each value In values
                Dim kind As Microsoft.Win32.RegistryValueKind

                kind = rk.GetValueKind(value)

                Select Case kind
                    Case Microsoft.Win32.RegistryValueKind.MultiString
                        Dim s() As String = CType(rk.GetValue(value), String())
                        Dim loopCounter As Integer

                        Console.Write(vbCrLf & " {0} ({1}) = ""{2}""", value, kind, s(0))
                        For loopCounter = 1 To s.Length - 1
                            Console.Write(", ""{0}""", s(loopCounter))
                        Next
                        Console.WriteLine()

                    Case Microsoft.Win32.RegistryValueKind.Binary
                        Dim b() As Byte = CType(rk.GetValue(value), Byte())
                        Dim loopCounter As Integer

                        Console.Write(vbCrLf & " {0} ({1}) = {2:X2}", value, kind, b(0))
                        For loopCounter = 1 To b.Length - 1
                            Console.Write(" {0:X2}", b(loopCounter))
                        Next
                        Console.WriteLine()

                    Case Else
                        'don't need any special handling.
                        Console.WriteLine(vbCrLf & " {0} ({1}) = {2}", value, kind, rk.GetValue(value))
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Asks ConnectToComputer_WMIRegistry to connect to root\cimv2 on the server through the
        ''' connection manager. When the helper sets ErrorCode, the domain's connection object
        ''' supplies the user name and password into the fields ListRegistryKeys uses. Returns True
        ''' when the helper reported success or when those credentials were read.
        ''' </summary>
        Public Function GetDetails_WMIConnection() As Boolean
            Dim statusFlag As Boolean = False
            Dim ErrorCode As Boolean = False
            Dim ErrorNumber As Integer = 0
            Dim strErrorDescription As Object = Nothing
            Dim EnableRoleBased As Boolean = False
            Dim objConnection As Object = Nothing
            Dim objnewconnection As Object = Nothing
            Dim detailflag As Boolean = False
            Dim Connectiontype As ConMGRConnectionStatusEnum

            Try
                EnableRoleBased = True
                Connectiontype = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
                ' Passes the owner window and form so any prompt the helper shows has a parent.
                statusFlag = ConnectToComputer_WMIRegistry(m_conmgr_Object, m_DomainName, m_ServerName, "root\cimv2", m_wmi_Username, m_wmi_Password, strErrorDescription, EnableRoleBased, Me.CurrentHandle, Connectiontype, ErrorCode, objnewconnection, Me.CollectionFormOwner)
                If ErrorCode Then
                    'Getting the connection object for the appropriate connection
                    If m_conmgr_Object.GetConnectionObject(m_DomainName, objConnection) Then
                        'Storing the username and password
                        m_wmi_Username = objConnection.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                        ' Both fields are read from the same connection object, so they stay a
                        ' matching pair.
                        m_wmi_Password = objConnection.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                        statusFlag = True
                        ' Only the local reference is released; the manager keeps its own
                        ' connection.
                        objConnection = Nothing
                    End If
                End If
                If statusFlag Then
                    detailflag = True
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDetails_WMIConnection")
            End Try
            Return detailflag
        End Function

        ''' <summary>
        ''' Launches a separate process to enumerate the registry keys on x64 platforms
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Sub LaunchSeperateProcess_X64(ByVal Servername As String, ByVal PathToEnumerate As String)
            ' Ends any running helper instance, then launches RegistryKeyEnumeration.exe unless
            ' the XML already holds rows for this server and path. It then polls the status file
            ' until ProcessFinished is True, imports the rows through StoreKeys_FromXML and resets
            ' the status to "".
            Dim objResFile As String = String.Empty
            Dim desFile As String
            Dim Source As String
            Dim Destination As String

            Try
                ' Running instances are killed first so a leftover helper cannot write into the
                ' exchange files during this run.
                Dim Processes() As Process = Process.GetProcessesByName("RegistryKeyEnumeration")
                Dim objProcess As Process

                For Each objProcess In Processes
                    objProcess.Kill()
                Next
                ' When the keys are already in the XML, the status is set to True so the wait loop
                ' below ends on its first check.
                If CheckRegistryKeyAlreadyEnumerated(Servername, PathToEnumerate, CurrentPath("")) = False Then

                    Destination = CurrentPath("Arkinfo.src")
                    desFile = String.Empty
                    Source = String.Empty
                    ' Removes a fixed folder-and-file suffix, leaving the parent of the
                    ' application folder when the app path ends in that folder; otherwise the full
                    ' file path stays.
                    Destination = Destination.Replace("\SELLETO 7.x\Arkinfo.src", "")
                    ' Spaces are swapped for the "^#$*" token so each argument is one word; "C:\My
                    ' Tools" becomes "C:\My^#$*Tools".
                    Source = Destination.Replace(Space(1), "^#$*")
                    desFile = PathToEnumerate.Replace(Space(1), "^#$*")


                    myProcess.StartInfo.FileName = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "RegistryKeyEnumeration.exe")
                    ' Arguments are ordered path, server, folder; only the path and the folder get
                    ' the space token.
                    myProcess.StartInfo.Arguments = desFile & Space(1) & Servername & Space(1) & Source
                    myProcess.StartInfo.CreateNoWindow = True
                    ' Without EnableRaisingEvents the Exited handler would not run.
                    myProcess.EnableRaisingEvents = True
                    myProcess.Start()
                    ' Blocks this thread until the helper ends.
                    myProcess.WaitForExit()
                Else
                    SaveDataColelctionStatus(True, CurrentPath(""))
                End If

                ' Yields the application folder without a trailing backslash: "C:\App\" plus the
                ' file name, minus "\" and the file name, leaves "C:\App".
                objResFile = CurrentPath("Arkinfo.src")
                objResFile = objResFile.Replace("\Arkinfo.src", "")

                ' Checks every 5 milliseconds with no timeout; it ends only when an event handler
                ' or a non-empty STATUS sets ProcessFinished.
                While (ProcessFinished = False)
                    'PROCESS THE COLLECTION HERE BY READING SOME SORT OF FILE
                    Dim CurrentStatus As String = String.Empty
                    GetDataCollectionStatus(CurrentStatus, objResFile)

                    System.Threading.Thread.Sleep(5)
                End While


                ' Imports the helper's rows into the database, then blanks the status so the next
                ' run waits again.
                StoreKeys_FromXML(objResFile, Servername, PathToEnumerate)
                RevertDataCollectionStatus("", objResFile)
            Catch ex As Exception
                ' On failure the helper is killed and the status is set so a later wait does not
                ' block on this run.
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LaunchSeperateProcess_X64")
                Dim Processes() As Process = Process.GetProcessesByName("RegistryKeyEnumeration")
                Dim objProcess As Process
                For Each objProcess In Processes
                    objProcess.Kill()
                Next
                SaveDataColelctionStatus(True, objResFile)
            Finally
                ' Runs on every exit path, so no helper instance outlives this call.
                Dim Processes() As Process = Process.GetProcessesByName("RegistryKeyEnumeration")
                Dim objProcess As Process

                For Each objProcess In Processes
                    objProcess.Kill()
                Next


            End Try
        End Sub

        ''' <summary>
        ''' Writes the given text into STATUS of the first DataCollection row in DataCollection.xml
        ''' in the folder; a missing file does nothing, and a missing table or row throws and is
        ''' logged.
        ''' </summary>
        Public Sub RevertDataCollectionStatus(ByVal currentstatus As String, ByVal databasepath As String)
            Try

                If (File.Exists(Path.Combine(databasepath, "DataCollection.xml"))) Then

                    Dim dtsView As New DataSet("Registrykeys")
                    dtsView.ReadXml(Path.Combine(databasepath, "DataCollection.xml"))

                    dtsView.Tables("DataCollection").Rows(0).Item("STATUS") = currentstatus
                    dtsView.WriteXml(Path.Combine(databasepath, "DataCollection.xml"))
                    dtsView = Nothing
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "RevertDataCollectionStatus")
            End Try
        End Sub

        ''' <summary>
        ''' Same as RevertDataCollectionStatus with a Boolean. The column is read back from XML as
        ''' text, so True is stored as "True", and False as "False"; both are non-empty, so
        ''' GetDataCollectionStatus ends the wait either way.
        ''' </summary>
        Public Sub SaveDataColelctionStatus(ByVal currentstatus As Boolean, ByVal databasepath As String)
            Try

                If (File.Exists(Path.Combine(databasepath, "DataCollection.xml"))) Then

                    Dim dtsView As New DataSet("Registrykeys")
                    dtsView.ReadXml(Path.Combine(databasepath, "DataCollection.xml"))

                    dtsView.Tables("DataCollection").Rows(0).Item("STATUS") = currentstatus
                    dtsView.WriteXml(Path.Combine(databasepath, "DataCollection.xml"))
                    dtsView = Nothing
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveDataColelctionStatus")
            End Try

        End Sub

        ''' <summary>
        ''' Returns True when the first table of the XML has at least one row whose HostName and
        ''' RootKey equal the given server and path exactly; a missing file returns False.
        ''' </summary>
        Public Function CheckRegistryKeyAlreadyEnumerated(ByVal servername As String, ByVal rootkey As String, ByVal databasepath As String) As Boolean
            CheckRegistryKeyAlreadyEnumerated = False
            Dim dtsView As New DataSet("Registrykeys")
            Dim allowview As DataRow()
            Try
                If (File.Exists(Path.Combine(databasepath, REGISTRY_FILE_NAME))) Then
                    dtsView.ReadXml(Path.Combine(databasepath, REGISTRY_FILE_NAME))
                    ' Set the RowFilter of the DataView to create a filtered view.
                    allowview = dtsView.Tables(0).Select("HostName= '" & servername.ToString().Replace("'", "''") & "' and   RootKey='" & rootkey.ToString().Replace("'", "''") & "'")

                    If Not (allowview Is Nothing) Then
                        If (allowview.Length > 0) Then
                            CheckRegistryKeyAlreadyEnumerated = True
                        End If
                    End If

                End If

            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckRegistryKeyAlreadyEnumerated")
                ' After a read failure the status is set so a wait loop cannot block on this file.
                SaveDataColelctionStatus(True, CurrentPath(""))
            Finally
                dtsView = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Imports the helper's results: rows matching the server and path are each stored through
        ''' StoreKeyValues, reading the root key from column 1 and the subkey from column 2 by
        ''' position, so the column order in the file matters.
        ''' </summary>
        Public Sub StoreKeys_FromXML(ByVal databasepath As String, ByVal Servername As String, ByVal rootkey As String)
            Dim blnstatus As Boolean = False
            Dim dtsView As New DataSet("Registrykeys")
            Dim allowview As DataRow()
            Try
                objProcessingDlg.SetReportDescription("Collecting registry keys for:" & Space(1) & rootkey)
                If (File.Exists(Path.Combine(databasepath, REGISTRY_FILE_NAME))) Then
                    dtsView.ReadXml(Path.Combine(databasepath, REGISTRY_FILE_NAME))
                    ' Set the RowFilter of the DataView to create a filtered view.
                    allowview = dtsView.Tables(0).Select("HostName= '" & Servername.ToString().Replace("'", "''") & "' and   RootKey='" & rootkey.ToString().Replace("'", "''") & "'")
                    If Not (allowview Is Nothing) Then
                        If (allowview.Length > 0) Then
                            For Each Row As DataRow In allowview
                                objProcessingDlg.SetReportItemDescription("Processing:" & Space(1) & Row(2).ToString())
                                StoreKeyValues(Row(1).ToString(), Row(2).ToString())

                            Next
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreKeys_FromXML")

            Finally

            End Try
        End Sub

        ''' <summary>
        ''' Reads STATUS from the first DataCollection row; any non-empty text sets ProcessFinished.
        ''' A missing file, a missing table or an empty status leaves the flag unchanged, so the
        ''' caller keeps waiting.
        ''' </summary>
        Public Sub GetDataCollectionStatus(ByRef currentstatus As String, ByVal databasepath As String)
            Dim dtsView As New DataSet("Registrykeys")
            Try
                'If file exists
                If (File.Exists(Path.Combine(databasepath, "DataCollection.xml"))) Then
                    dtsView.ReadXml(Path.Combine(databasepath, "DataCollection.xml"))
                    If dtsView.Tables.Contains("DataCollection") Then
                        currentstatus = dtsView.Tables("DataCollection").Rows(0).Item("STATUS")
                        If Not (currentstatus = "") Then
                            ProcessFinished = True
                        End If

                        dtsView = Nothing
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDataCollectionStatus")
            End Try
        End Sub

        'Stores the Sub key/values in the database
        Public Sub StoreRegistryKeyValues(ByVal RegistryPath As String, ByVal Valuename As String, ByVal Valuedata As String)
            Dim objConnection As Object = Nothing
            Dim objRecordset As Object = Nothing
            Dim strSQL As String = String.Empty

            Try

                If OpenConnection(objConnection, m_Databasename) Then

                    strSQL = "Select * from tblRegistry where 1=2"

                    'Opening the recordset
                    If OpenRecordSet(objRecordset, strSQL, objConnection) Then
                        'Storing the Host name
                        objRecordset.Addnew()
                        objRecordset("Host Name") = m_ServerName
                        objRecordset("Domain Name") = m_DomainName

                        'Stores the value details
                        objRecordset("Key Path") = RegistryPath
                        objRecordset("Value Name") = Valuename
                        objRecordset("Value Data") = Valuedata
                        objRecordset.Update()
                    End If
                    'Closing the recordset and the database connection
                    CloseRecordset(objRecordset)
                End If
                CloseConnection(objConnection)
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreRegistryKeyValues")
                CloseRecordset(objRecordset)
                CloseConnection(objConnection)
            Finally
                If objRecordset Is Nothing = False Then
                    objRecordset = Nothing
                End If
                If Not (objConnection = Nothing) Then
                    objConnection = Nothing
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Appends one tblRegistrySecurity row per permission name through a single recordset. An
        ''' "Allow" state stores "A" and every other state stores "D"; for example,
        ''' {"QueryValues","ReadPermissions"} with "Allow" writes two rows with State "A".
        ''' </summary>
        Public Sub StoreRegistryKeySecurity(ByVal RegistryPath As String, ByVal username As String, ByVal permission As List(Of String), ByVal state As String)
            Dim objConnection As Object = Nothing
            Dim objRecordset As Object = Nothing
            Dim strSQL As String = String.Empty

            Try


                If OpenConnection(objConnection, m_Databasename) Then

                    strSQL = "Select * from tblRegistrySecurity where 1=2"

                    'Opening the recordset
                    If OpenRecordSet(objRecordset, strSQL, objConnection) Then
                        'Storing the Host name


                        For Each Row As String In permission
                            ' Lists from InterpretRegistryRights can contain empty strings, which
                            ' are skipped here.
                            If Not (Row = "") Then
                                objRecordset.Addnew()
                                objRecordset("Host Name") = m_ServerName
                                objRecordset("Domain Name") = m_DomainName


                                'Stores the permission details
                                objRecordset("SecKey Name") = RegistryPath
                                objRecordset("User Name") = username
                                objRecordset("Permission") = Row
                                If (state = "Allow") Then
                                    objRecordset("State") = "A"
                                Else
                                    objRecordset("State") = "D"
                                End If

                                objRecordset("Security") = String.Empty
                                objRecordset.Update()
                            End If

                        Next


                    End If
                    'Closing the recordset and the database connection
                    CloseRecordset(objRecordset)
                End If
                CloseConnection(objConnection)
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreKeySecurity")
                CloseRecordset(objRecordset)
                CloseConnection(objConnection)

            Finally
                If objRecordset Is Nothing = False Then
                    objRecordset = Nothing
                End If
                If Not (objConnection = Nothing) Then
                    objConnection = Nothing
                End If

            End Try
        End Sub


        ''' <summary>
        ''' The same EnumKey listing as ListRegistryKeys, without the connection manager lookup, the
        ''' IsConnected check, progress updates or a cancel check.
        ''' </summary>
        Public Sub ListRegistryKeys_orginal_0n2_6_4_2010_12_23(ByVal regkeypath As String, ByVal servername As String)


            Dim strRootKey As String = String.Empty
            Dim objInParam As Management.ManagementBaseObject
            Dim objInParam1 As Management.ManagementBaseObject
            Dim mc As Management.ManagementClass
            Dim wmiConnectionSettings As ConnectionOptions
            Dim objWMIService As ManagementScope
            Dim lnghkey As Long
            Dim strRegPath As String = String.Empty
            Dim query As ObjectQuery
            Dim serverpath As ManagementPath
            Dim Value As String
            Try
                strRegPath = regkeypath

                strRootKey = GetRegistryRootKey(strRegPath)
                strRegPath = strRegPath.Replace(strRootKey + "\", "")

                wmiConnectionSettings = New ConnectionOptions()
                wmiConnectionSettings.Username = "EXAMPLE\scanuser"
                wmiConnectionSettings.Password = "<password>"

                'WMI connection with the targated server
                objWMIService = New ManagementScope("\\" & servername & "\root\cimv2", wmiConnectionSettings)

                'WMI connection establishment check
                objWMIService.Connect()

                query = New ObjectQuery("SELECT * FROM Win32_registry")
                serverpath = New ManagementPath("StdRegProv")
                mc = New ManagementClass(objWMIService, New ManagementPath("StdRegProv"), Nothing)

                ' Get the Invoke Method                 
                objInParam = mc.GetMethodParameters("Enumkey")
                lnghkey = GetRegHiveValue_WMI(regkeypath, strRootKey)

                'since only one root key can be enumerated at a time 
                objInParam("hDefKey") = lnghkey
                If (RegPathToEnumerate.Contains("\") = False) Then
                    objInParam("sSubKeyName") = ""
                Else
                    objInParam("sSubKeyName") = strRegPath
                End If

                objInParam1 = mc.InvokeMethod("Enumkey", objInParam, Nothing)

                For Each Value In objInParam1("sNames")
                    If (Value <> "") Then
                        StoreKeyValues(RegPathToEnumerate, Value)
                    End If
                Next
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ListRegistryKeys")
            Finally
                objInParam = Nothing
                wmiConnectionSettings = Nothing
                objWMIService = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Any line on the helper's error stream counts as finished for the wait loop.
        ''' </summary>
        Private Sub myProcess_ErrorDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs) Handles myProcess.ErrorDataReceived
            ProcessFinished = True
        End Sub

        ''' <summary>
        ''' Raised because EnableRaisingEvents is set before Start; ends the wait loop once the
        ''' helper exits.
        ''' </summary>
        Private Sub myProcess_Exited(ByVal sender As Object, ByVal e As System.EventArgs) Handles myProcess.Exited
            ProcessFinished = True
        End Sub

        ''' <summary>
        ''' Any output line from the helper also counts as finished.
        ''' </summary>
        Private Sub myProcess_OutputDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs) Handles myProcess.OutputDataReceived
            ProcessFinished = True
        End Sub

        ''' <summary>
        ''' Opens the key read-only on the target and passes it to GetRegkeyValues, which stores the
        ''' rows under the caller's original path.
        ''' </summary>
        Public Sub GetKeyValues(ByVal registrypath As String, ByVal ServerName As String)
            Dim strRootKey As String = String.Empty
            Dim lnghkey As Microsoft.Win32.RegistryHive
            Dim objRoot As Microsoft.Win32.RegistryKey
            Dim strcurrentpath As String = String.Empty
            Dim Sub_Reg_Key As String = String.Empty

            strcurrentpath = String.Empty

            Dim objBase As Microsoft.Win32.RegistryKey = Nothing
            objRoot = Nothing
            Try

                strcurrentpath = registrypath

                ' Only the "\Wow6432Node\" segment is removed:
                ' "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Foo" opens
                ' "HKEY_LOCAL_MACHINE\SOFTWARE\Foo", and a path ending in "\Wow6432Node" is left
                ' as is.
                If (strcurrentpath.Contains("Wow6432Node")) Then
                    strcurrentpath = strcurrentpath.Replace("\Wow6432Node\", "\")

                End If

                'checking the kind of registry root 
                lnghkey = Reghivepath(strcurrentpath, strRootKey)
                If (strcurrentpath.Contains("\")) Then
                    Sub_Reg_Key = strcurrentpath.Replace(strRootKey + "\", "")
                    objBase = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(lnghkey, ServerName)
                    ' A missing key gives Nothing, and GetRegkeyValues then throws and logs inside
                    ' itself.
                    objRoot = objBase.OpenSubKey(Sub_Reg_Key, False)
                Else
                    objRoot = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(lnghkey, ServerName)
                End If
                ' The unmodified registrypath is passed as the label, so stored rows keep any
                ' Wow6432Node segment.
                GetRegkeyValues(objRoot, ServerName, registrypath)


            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetKeyValues")
            Finally
                If objRoot IsNot Nothing Then objRoot.Close()
                If objBase IsNot Nothing Then objBase.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Opens the key like GetKeyValues, trimming surrounding spaces from the subkey, and hands
        ''' it to GetRegistryKeyPermission to store its access rules.
        ''' </summary>
        Public Sub GetKeyPermission(ByVal registrypath As String, ByVal ServerName As String)
            Dim strRootKey As String = String.Empty
            Dim lnghkey As Microsoft.Win32.RegistryHive
            Dim objRoot As Microsoft.Win32.RegistryKey
            Dim strcurrentpath As String = String.Empty
            Dim Sub_Reg_Key As String = String.Empty

            strcurrentpath = String.Empty

            Dim objBase As Microsoft.Win32.RegistryKey = Nothing
            objRoot = Nothing
            Try

                strcurrentpath = registrypath

                If (strcurrentpath.Contains("Wow6432Node")) Then
                    strcurrentpath = strcurrentpath.Replace("\Wow6432Node\", "\")

                End If

                'checking the kind of registry root 
                lnghkey = Reghivepath(strcurrentpath, strRootKey)
                If (strcurrentpath.Contains("\")) Then
                    Sub_Reg_Key = strcurrentpath.Replace(strRootKey + "\", "")
                    Sub_Reg_Key = Trim(Sub_Reg_Key)
                    objBase = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(lnghkey, ServerName)
                    objRoot = objBase.OpenSubKey(Sub_Reg_Key, False)
                Else
                    objRoot = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(lnghkey, ServerName)
                End If
                GetRegistryKeyPermission(objRoot, ServerName, registrypath)


            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetKeyPermission")
            Finally
                If objRoot IsNot Nothing Then objRoot.Close()
                If objBase IsNot Nothing Then objBase.Close()
            End Try
        End Sub

        ''' <summary>
        ''' For each explicit or inherited access rule on the key, translates the SID on the target
        ''' server and maps the rights to names. Rules with at least one name are stored with
        ''' "Allow" or "Denied".
        ''' </summary>
        Public Sub GetRegistryKeyPermission(ByVal registrypath As RegistryKey, ByVal servername As String, ByVal rootpath As String)
            Dim RegSec As RegistrySecurity = New RegistrySecurity()
            Dim RegAccessRules As AuthorizationRuleCollection
            Dim AccessRule As RegistryAccessRule
            Dim customerName As String
            Dim state As String
            Dim name As String
            Try

                ' Only the access section is read, which needs no security privilege on the
                ' reading account.
                RegSec = registrypath.GetAccessControl(AccessControlSections.Access)
                ' Rules are returned with SecurityIdentifier identities, which lets each SID be
                ' resolved on the target machine rather than locally.
                RegAccessRules = RegSec.GetAccessRules(True, True, GetType(SecurityIdentifier))

                For Each AccessRule In RegAccessRules

                    customerName = String.Empty
                    name = String.Empty
                    state = String.Empty

                    ' The account name comes back in customerName and the SID use label in name.
                    TranslateAccountSid(DirectCast(AccessRule.IdentityReference, SecurityIdentifier), servername, customerName, name)
                    If AccessRule.AccessControlType = AccessControlType.Allow Then
                        state = "Allow"
                    Else
                        state = "Denied"
                    End If
                    Dim Permissions As New List(Of String)
                    Permissions = InterpretRegistryRights(AccessRule.RegistryRights)
                    ' Rules whose rights match none of the tested flags write no rows.
                    If (Permissions.Count > 0) Then
                        StoreRegistryKeySecurity(rootpath, customerName, Permissions, state)
                    End If

                Next
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryKeyPermission")
            End Try


        End Sub

        ''' <summary>
        ''' Like GetReghivePath, but first removes a "My Computer\" prefix, so "My
        ''' Computer\HKEY_USERS\.DEFAULT" maps to RegistryHive.Users; the removal applies only to
        ''' this local copy of the path.
        ''' </summary>
        Public Function Reghivepath(ByVal regpath As String, ByRef rootpath As String) As RegistryHive
            Try
                regpath = regpath.Replace("My Computer\", "")
                'Checking the regpath contains "\" if it contains the "\" only the root key is passed else root key along with the subkey is passed 
                If Not (regpath.Contains("\")) Then
                    If regpath = "HKEY_LOCAL_MACHINE" Then
                        Reghivepath = RegistryHive.LocalMachine
                        rootpath = "HKEY_LOCAL_MACHINE"
                    ElseIf regpath = "HKEY_USERS" Then
                        Reghivepath = RegistryHive.Users
                        rootpath = "HKEY_USERS"
                    ElseIf regpath = "HKEY_CLASSES_ROOT" Then
                        Reghivepath = RegistryHive.ClassesRoot
                        rootpath = "HKEY_CLASSES_ROOT"
                    ElseIf regpath = "HKEY_CURRENT_USER" Then
                        Reghivepath = RegistryHive.CurrentUser
                        rootpath = "HKEY_CURRENT_USER"

                    End If

                Else

                    If GetRegistryKey(regpath) = "HKEY_LOCAL_MACHINE" Then
                        Reghivepath = RegistryHive.LocalMachine
                        rootpath = "HKEY_LOCAL_MACHINE"
                    ElseIf GetRegistryKey(regpath) = "HKEY_USERS" Then
                        Reghivepath = RegistryHive.Users
                        rootpath = "HKEY_USERS"
                    ElseIf GetRegistryKey(regpath) = "HKEY_CLASSES_ROOT" Then
                        Reghivepath = RegistryHive.ClassesRoot
                        rootpath = "HKEY_CLASSES_ROOT"
                    ElseIf GetRegistryKey(regpath) = "HKEY_CURRENT_USER" Then
                        Reghivepath = RegistryHive.CurrentUser
                        rootpath = "HKEY_CURRENT_USER"
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Reghivepath")
            End Try
        End Function

        ''' <summary>
        ''' Calls LookupAccountSid twice: first with empty buffers to learn the sizes, then with
        ''' buffers of that size. Builds "DOMAIN\name", falls back to "Unknown Account" and sets
        ''' SidType through GetSidUsage.
        ''' </summary>
        Private Function TranslateAccountSid(ByVal Sid As SecurityIdentifier, ByVal System As String, ByRef Name As String, ByRef SidType As String) As Boolean
            Dim Use As Long
            ' Holds 101 bytes; GetBinaryForm writes the SID from offset 0 and leaves the rest
            ' zero.
            Dim SidBuf(100) As Byte
            Dim DomainSize As Integer
            Dim RetVal As Long
            Dim ProfilePath As String = ""
            Dim NameSize As Integer


            Dim strvalue As String = String.Empty
            Dim strDomain As String = String.Empty
            RetVal = 0
            Try
                Name = ""
                ' Attempt to query the user's profile path.
                ' -----------------------------------------.
                ' Convert the SecurityIdentifier object to a byte array.
                Sid.GetBinaryForm(SidBuf, 0)

                ' Get the required buffer sizes before the translation is attempted.
                RetVal = LookupAccountSid(System, SidBuf, strvalue, NameSize, strDomain, DomainSize, Use)

                ' Each buffer gets one character more than the size reported by the first call.
                strvalue = StrDup(NameSize + 1, " ")
                strDomain = StrDup(DomainSize + 1, " ")

                ' Note the return value will still be 0,
                ' according to the API Documentation, but
                ' the lpcbName (NameSize) and lpcbDomainName 
                ' (DomainSize) parameters are set to the
                ' appropriate values at this point for our
                ' buffers.

                ' Do the translation.
                RetVal = LookupAccountSid(System, SidBuf, strvalue, NameSize, strDomain, DomainSize, Use)

                ' After the second call the size variables hold the written lengths, which cut the
                ' space padding off the buffers.
                ProfilePath = strDomain.Substring(0, DomainSize) + "\" + strvalue.Substring(0, NameSize)

                ' With no domain the result starts with a backslash: "\Everyone" becomes
                ' "Everyone", and a lone "\" becomes "", which the check below turns into "Unknown
                ' Account".
                If ProfilePath.StartsWith("\") Then
                    ProfilePath = Trim(ProfilePath.Replace("\", ""))

                End If

                If ProfilePath = "" Then
                    Name = "Unknown Account"
                Else
                    Name = ProfilePath
                End If
                GetSidUsage(Use, SidType)
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TranslateAccountSid")
                ProfilePath = ""
            Finally
                strvalue = Nothing
                strDomain = Nothing
            End Try
        End Function


        ''' <summary>
        ''' Maps the use codes 1 through 8 to the labels below; any other number, including 0 when
        ''' the lookup filled nothing, gives an empty string.
        ''' </summary>
        Public Sub GetSidUsage(ByVal iType As Long, ByRef SidType As String)
            Try
                SidType = ""
                Select Case iType
                    Case 1
                        SidType = "User"
                    Case 2
                        SidType = "Group"
                    Case 3
                        SidType = "Domain Sid"
                    Case 4
                        SidType = "Alias"
                    Case 5
                        SidType = "Well Known Sid"
                    Case 6
                        SidType = "Deleted Account"
                    Case 7
                        SidType = "Unknown"
                    Case 8
                        SidType = "Computer"
                    Case Else
                        SidType = ""
                End Select
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSidUsage")
            End Try
        End Sub

        ''' <summary>
        ''' Tests each flag by masking, so a combined flag such as FullControl, ReadKey or WriteKey
        ''' matches only when all its bits are set. For rights equal to ReadKey, the list gets
        ''' EnumerateSubKeys, an empty entry from the ExecuteKey test, Notify, QueryValues, ReadKey
        ''' and ReadPermissions, in that order.
        ''' </summary>
        Public Function InterpretRegistryRights(ByVal rights As RegistryRights) As List(Of String)
            Dim [key] As New System.Text.StringBuilder()
            Dim Permission As New List(Of String)
            Try
                If (rights And RegistryRights.ChangePermissions) = RegistryRights.ChangePermissions Then
                    [key].Append("ChangePermissions").Append(",")
                    Permission.Add("ChangePermissions")
                End If
                If (rights And RegistryRights.CreateLink) = RegistryRights.CreateLink Then
                    [key].Append("CreateLink").Append(",")
                    Permission.Add("CreateLink")
                End If

                If (rights And RegistryRights.CreateSubKey) = RegistryRights.CreateSubKey Then
                    [key].Append("CreateSubKey").Append(",")
                    Permission.Add("CreateSubKey")
                End If
                If (rights And RegistryRights.Delete) = RegistryRights.Delete Then
                    [key].Append("Delete").Append(",")
                    Permission.Add("Delete")
                End If
                If (rights And RegistryRights.EnumerateSubKeys) = RegistryRights.EnumerateSubKeys Then
                    [key].Append("EnumerateSubKeys").Append(",")
                    Permission.Add("EnumerateSubKeys")
                End If
                If (rights And RegistryRights.ExecuteKey) = RegistryRights.ExecuteKey Then
                    [key].Append("ExecuteKey").Append(",")
                    Permission.Add("")
                End If
                If (rights And RegistryRights.FullControl) = RegistryRights.FullControl Then
                    [key].Append("FullControl").Append(",")
                    Permission.Add("FullControl")
                End If
                If (rights And RegistryRights.Notify) = RegistryRights.Notify Then
                    [key].Append("Notify").Append(",")
                    Permission.Add("Notify")
                End If
                If (rights And RegistryRights.QueryValues) = RegistryRights.QueryValues Then
                    [key].Append("QueryValues").Append(",")
                    Permission.Add("QueryValues")
                End If
                If (rights And RegistryRights.ExecuteKey) = RegistryRights.ExecuteKey Then
                    [key].Append("ReadKey").Append(",")
                    Permission.Add("ReadKey")
                End If
                If (rights And RegistryRights.ReadPermissions) = RegistryRights.ReadPermissions Then
                    [key].Append("ReadPermissions").Append(",")
                    Permission.Add("ReadPermissions")
                End If
                If (rights And RegistryRights.SetValue) = RegistryRights.SetValue Then
                    [key].Append("SetValue").Append(",")
                    Permission.Add("SetValue")
                End If
                If (rights And RegistryRights.TakeOwnership) = RegistryRights.TakeOwnership Then
                    [key].Append("TakeOwnership").Append(",")
                    Permission.Add("TakeOwnership")
                End If
                If (rights And RegistryRights.WriteKey) = RegistryRights.WriteKey Then
                    [key].Append("WriteKey").Append(",")
                    Permission.Add("WriteKey")
                End If

            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InterpretRegistryRights")
            End Try
            Return Permission
        End Function

        ''' <summary>
        ''' Applies the same first-segment split as GetRegistryRootKey, with the same empty result
        ''' and logging for an empty path; Reghivepath relies on it.
        ''' </summary>
        Public Function GetRegistryKey(ByVal registrypath As String) As String
            Dim strMainString() As String
            Dim Rootpath As String
            Rootpath = String.Empty
            Try

                strMainString = registrypath.Split("\", 2, StringSplitOptions.RemoveEmptyEntries)
                Rootpath = strMainString(0)
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryKey")
            End Try
            Return Rootpath
        End Function

        ''' <summary>
        ''' The flag is reset when PrepareReport starts, so a cancel affects only the collection in
        ''' progress.
        ''' </summary>
        Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
            ' Raised from the dialog; the loops read this flag before each item, so an item
            ' already being stored still completes.
            Me.m_Iscancelpressed = True
        End Sub
    End Class
