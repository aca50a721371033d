' Collects domain inventory reports and writes them as rows into a report database: installed
' applications, per-host system summaries and domain trust relationships. Collectdata stores the
' request in member fields and shows a progress dialog that is handed this object. PrepareReport
' then dispatches on the stored tab name to GetInstalledApplications, GetSummaryInfo or
' CollectTrustDetails, and records a done or cancelled status. Each host walk reads a host table
' chosen by the scan option and reaches each host through ping, network sessions, the remote
' registry or WMI. The dialog's cancel event sets mblnReportCollectionCanceled, which every host
' loop tests before its next row.
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.Text
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Management
Imports SELLETOCommon

Namespace IxtaVik
''' <summary>
''' The properties below only write into fields such as mstrDomainName, mstrUserName, mstrPassword
''' and mstrAppPath, which the collection methods read later. They must therefore be set before
''' Collectdata or CollectBuiltinReportData runs. Every database open and close is split on
''' ADConnectionManager.BackEndDatabase. A value of 0 uses OpenConnection and OpenRecordSet with
''' plain table names. Any other value uses the Ex helpers, and each table name is prefixed by
''' GetSQLTablesPrefixName for this module and TimeStamp.
''' </summary>
Public Class Domains
    Inherits DataCollectionBase
    ''' <summary>
    ''' Module name passed to most WriteToLog, SetErrorInfo and GetSQLTablesPrefixName calls in this
    ''' class. Because it is also an argument of GetSQLTablesPrefixName, it takes part in choosing
    ''' the table prefix on the Ex back end.
    ''' </summary>
    Private Const c_strDomains As String = "Domains"
    ''' <summary>
    ''' Path under HKEY_LOCAL_MACHINE whose subkeys each describe one installed program. The
    ''' application collectors enumerate it, and they check IsRegistryAccessAllowed against it
    ''' before reading a host.
    ''' </summary>
    Public Const INSTALLED_APPLICATION_REGISTRY_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
#Region "Member variables"
    ''' <summary>
    ''' Declared WithEvents so that OnCancelCollection receives the dialog's cancel event. It is
    ''' only non-Nothing while Collectdata's ShowDialog is running, because Collectdata's Finally
    ''' clears it. Every collector that reports progress dereferences it, so those collectors must
    ''' run inside that window.
    ''' </summary>
    Private WithEvents objProcessingDlg As clsProcessingDlg
    ''' <summary>
    ''' Read only by scan option 2, which adds a [Profile Name] condition to the host query.
    ''' Collectdata overwrites it on each call, using an empty string when no profile is given.
    ''' </summary>
    Dim mstrProfileName As String
    ''' <summary>
    ''' Late-bound connection-manager object set through ConnectionMGRObject.
    ''' GetInstalledApplications_orginal asks it for the stored user name and password of a domain.
    ''' </summary>
    Dim objVBTranslator As Object
    ''' <summary>
    ''' Used only when scan option 0 runs in schedule mode. A value of 0 enumerates computers into
    ''' tblServers. A value of 1 reloads the saved connection and collects Active Directory
    ''' computers into tblADServers.
    ''' </summary>
    Dim _EnumMode As Integer
    ''' <summary>
    ''' _DC, _Servers and _Computers are passed together as the computer-type filters to both
    ''' enumeration calls used by scan option 0.
    ''' </summary>
    Dim _DC As Boolean
    Dim _Servers As Boolean
    Dim _Computers As Boolean
    ''' <summary>
    ''' Collectdata inverts this into the dialog's IsScheduleMode. False therefore means a scheduled
    ''' run, which is the only case where EnumMode is consulted.
    ''' </summary>
    Dim _IsInteractive As Boolean
    Private Const c_dialer_timeout = &H1
    Private Const c_dialer_init As Short = &H0
    ''' <summary>
    ''' Predefined registry root handles in their Win32 numeric form, used by the Integer-handle
    ''' registry declarations.
    ''' </summary>
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const MY_SUBKEY As String = "Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced"
    Private Const c_lngMaxPath As Long = 260
    Private Const c_lngHKeyClassesRoot As Long = -2147483648
    Private Const c_lngPeriod As Long = 46
    Private Const c_lngKeyNotify As Long = 16
    Private Const c_lngBufferSize As Long = 1024
    Private Const c_lngMaxValueLength As Long = 402
#End Region
#Region "Structures and declarations"

    ''' <summary>
    ''' Mirrors the Win32 FILETIME, a 64-bit count of 100-nanosecond intervals since the start of
    ''' year 1601 UTC, split into low and high 32-bit halves. Sequential layout keeps the field
    ''' order that the native registry and time calls expect when the structure is passed by
    ''' reference.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure FILETIME
        Public dwLowDateTime As Int32
        Public dwHighDateTime As Int32
    End Structure

    ''' <summary>
    ''' Mirrors the Win32 SYSTEMTIME: eight 16-bit fields in native order. FileTimeToSystemTime
    ''' fills it, and FileTimeToDate2 builds a DateTime from it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure

    ''' <summary>
    ''' Converts a FILETIME into UTC calendar fields. FileTimeToDate2 does not test the Boolean
    ''' result. A failed conversion therefore leaves sysTime zeroed, and building a DateTime from
    ''' those zeros throws into that method's Catch.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Friend Shared Function FileTimeToSystemTime(<[In]()> ByRef lpFileTime As Domains.FILETIME,
                                                <Out()> ByRef lpSystemTime As Domains.SYSTEMTIME) _
                                    As Boolean
    End Function

    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal intKeyHandle As Integer) _
                        As Integer

    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal intKeyHandle As Integer,
                                          ByVal strSubKey As String,
                                          ByVal intReserved As Integer,
                                          ByVal lngAccess As Integer,
                                          ByRef lngKeyHandle As Integer) As Integer

    ''' <summary>
    ''' ANSI declaration that takes the key handle as a 32-bit Integer. GetInstallDate passes
    ''' Nothing or 0 for every output it ignores. Because of argument order, its classlength
    ''' variable receives the longest subkey name length, and file receives the key's last-write
    ''' time.
    ''' </summary>
    Private Declare Function RegQueryInfoKey Lib "advapi32.dll" Alias "RegQueryInfoKeyA" (ByVal intKeyHandle _
                                            As Int32,
                                            ByVal cls As String,
                                            ByRef cb As Integer,
                                            ByVal reserved As Integer,
                                            ByRef subkeycount As Integer,
                                            ByRef maxsubkeylen As Integer,
                                            ByRef maxclasslen As Integer,
                                            ByRef valuecount As Integer,
                                            ByRef maxvaluenamelen As Integer,
                                            ByRef maxvaluelen As Integer,
                                            ByRef secdesclen As Integer,
                                            ByRef lpftFILETIME As Domains.FILETIME) _
                                            As Integer

    ''' <summary>
    ''' Unicode entry point that reports the name and last-write FILETIME of the subkey at a given
    ''' index. GetInstallDate only uses the FILETIME it returns.
    ''' </summary>
    <DllImport("advapi32.dll", EntryPoint:="RegEnumKeyExW")>
    Private Shared Function RegEnumKeyEx(ByVal hkey As IntPtr,
                                         ByVal index As UInteger,
                                         ByRef lpName As StringBuilder,
                                         ByRef lpcbName As UInteger,
                                         ByVal lpReserved As IntPtr,
                                         ByVal lpClass As IntPtr,
                                         ByVal lpcbClass As IntPtr,
                                         ByRef lpftLastWriteTime As FILETIME) _
                                        As Integer
    End Function

    ''' <summary>
    ''' Registry view flags that select the 64-bit or 32-bit registry on 64-bit Windows.
    ''' </summary>
    Public Enum RegWow64Options
        None = 0
        KEY_WOW64_64KEY = 256
        KEY_WOW64_32KEY = 512
    End Enum

    Public Enum RegistryRights
        ReadKey = 131097
        WriteKey = 131078
    End Enum
#End Region
    ''' <summary>
    ''' The profile name starts empty. It is only read when scan option 2 adds its profile
    ''' condition.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mstrProfileName = String.Empty
    End Sub
    Public Property EnumMode As Integer
        Get
            Return _EnumMode
        End Get
        Set(value As Integer)
            _EnumMode = value
        End Set
    End Property
    Public Property DC As Boolean
        Get
            Return _DC
        End Get
        Set(value As Boolean)
            _DC = value
        End Set
    End Property
    Public Property Servers As Boolean
        Get
            Return _Servers
        End Get
        Set(value As Boolean)
            _Servers = value
        End Set
    End Property
    Public Property Computers As Boolean
        Get
            Return _Computers
        End Get
        Set(value As Boolean)
            _Computers = value
        End Set
    End Property
    ''' <summary>
    ''' Write-only; stores the object that GetInstalledApplications_orginal queries for per-domain
    ''' credentials.
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject As Object
        Set(value As Object)
            objVBTranslator = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the path also updates the shared clsMain.gstrAppPath, so code that reads that global
    ''' sees the same folder. CurrentPath builds database file paths from the value stored here.
    ''' </summary>
    Public Property AppPath As String
        Get
            Return mstrAppPath
        End Get
        Set(value As String)
            mstrAppPath = value
            clsMain.gstrAppPath = value
        End Set
    End Property
    Public WriteOnly Property ErrorLogFileName As String
        Set(value As String)
            mstrErrorLogFile = value
        End Set
    End Property
    Public WriteOnly Property HostName As String
        Set(value As String)
            mstrHostName = value
        End Set
    End Property
    ''' <summary>
    ''' The collectors use the password in two ways. Session setup and WMI credentials need both
    ''' user name and password to be non-empty. CollectTrustDetails switches to a credentialed
    ''' directory context on the password alone.
    ''' </summary>
    Public WriteOnly Property ConnectAsPassword As String
        Set(value As String)
            mstrPassword = value
        End Set
    End Property
    Public WriteOnly Property DomainName As String
        Set(value As String)
            mstrDomainName = value
        End Set
    End Property
    Public WriteOnly Property ConnectAsUser As String
        Set(value As String)
            mstrUserName = value
        End Set
    End Property
    ''' <summary>
    ''' Joins AppPath and strFileName with exactly one backslash. C:\Reports plus db.mdb gives
    ''' C:\Reports\db.mdb, and a path already ending in a backslash gets none added. The ByRef
    ''' argument is only read.
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        Return mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function
    Public Property IsInteractive() As Boolean
        Get
            Return _IsInteractive
        End Get
        Set(value As Boolean)
            _IsInteractive = value
        End Set
    End Property

    '******************************************************************************************************************                           
    '   Public Method CollectData()                           
    '   Collects Hardware/Software etc  information and   displays the information in the corresponding tabs                          
    '******************************************************************************************************************
    Public Sub Collectdata(ByVal strDomainName As String, ByVal strCollectionKey As String, ByVal strDatabaseName As String, iScanOption As Short, Optional strScanProfileName As String = "")
        ' The request is stored in member fields rather than passed on, because the collectors
        ' reached through PrepareReport read miScanOption, mstrReportDBName, mstrProfileName and
        ' mstrTabName from there.
        Try
            miScanOption = iScanOption
            mstrReportDBName = strDatabaseName
            mstrProfileName = strScanProfileName
            mstrTabName = strCollectionKey
            ' Both flags are reset for each run, so a cancel from an earlier run cannot stop this
            ' one. PrepareReport derives the final status from them.
            mblnReportCollectionCanceled = False
            mblnReportCollectionComplete = False
            objProcessingDlg = New clsProcessingDlg
            Dim objDataCollectionUI As frmProcessingADDlg
            objDataCollectionUI = New frmProcessingADDlg
            objProcessingDlg.ProgressDialog = objDataCollectionUI
            ' The dialog receives this object as its data collector. The progress and cancel calls
            ' in PrepareReport and in every collector go through objProcessingDlg, so those calls
            ' only work while ShowDialog below is on the stack.
            objProcessingDlg.DataCollectorObject = Me
            objProcessingDlg.IsScheduleMode = IIf(IsInteractive = False, True, False)
            objProcessingDlg.ShowCancelButton(True)
            ' The cancel button is shown but disabled. Each collector enables it only after its
            ' recordsets are open, so a cancel cannot arrive during setup.
            objProcessingDlg.CancelButtonEnabled = False
            objProcessingDlg.ShowDialog()
        Catch excep As Exception
            ' Errors are logged, not rethrown. The Finally clears objProcessingDlg on both paths,
            ' after which any dialog-dependent method would hit a null reference.
            WriteToLog(Err.Number, Err.Description, c_strDomains, "CollectData")
        Finally
            objProcessingDlg = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Fills an installed-applications table for built-in reports without using the progress
    ''' dialog. With blnDomainReport True, Domainlist holds domain names; each domain is first
    ''' enumerated into tblServers, and then every listed host is read. Otherwise Domainlist holds
    ''' computer names, which are read directly. The database name is resolved against AppPath
    ''' first.
    ''' </summary>
    Public Sub CollectBuiltinReportData(Domainlist As Object, blnDomainReport As Boolean, strDatabaseName As String, strTblName As String)
        Dim strDomainName As String = String.Empty
        Dim strcomputerName As String = String.Empty
        Try
            strDatabaseName = CurrentPath(strDatabaseName)
            If blnDomainReport Then
                ' Nothing entries are skipped. For Each assigns into the outer variable, which the
                ' Finally then clears.
                For Each strDomainName In Domainlist
                    If strDomainName IsNot Nothing Then
                        ' Order matters here: GetComputersInDomain must fill tblServers for the
                        ' domain before StoreBuiltinInstalledAppsDetails reads that table back.
                        GetComputersInDomain(strDomainName, strDatabaseName, mstrTabName, TimeStamp)
                        StoreBuiltinInstalledAppsDetails(strDomainName, strDatabaseName, strTblName)
                    End If
                Next
            Else
                For Each strcomputerName In Domainlist
                    If strcomputerName IsNot Nothing Then
                        ' Strips UNC prefixes, so \\PC01 becomes PC01, because the remote registry
                        ' call takes a bare host name.
                        If strcomputerName.Contains("\\") Then
                            strcomputerName = Trim(strcomputerName.Replace("\\", ""))
                        End If
                        Dim RegistryKey As String
                        RegistryKey = Domains.INSTALLED_APPLICATION_REGISTRY_KEY
                        ' Only hosts whose uninstall key passes the access check are read. x64only
                        ' True makes StoreApplicationInstallDetails select existing rows by
                        ' [ServerName], and Default reads the registry in the default view.
                        If IsRegistryAccessAllowed(strcomputerName, RegistryKey, 0) Then
                            StoreApplicationInstallDetails(strcomputerName, strDatabaseName, strTblName, True, Microsoft.Win32.RegistryView.Default)
                        End If
                    End If
                Next
            End If

        Catch excep As Exception
            ' Any exception ends the whole list, not just the current entry, because the Try
            ' surrounds both loops.
            WriteToLog(Err.Number, Err.Description, c_strDomains, "Update Builtin Reports for Installed Applications")
        Finally
            strDomainName = Nothing
            strcomputerName = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs the collector for the current tab, closes the dialog and stores the collection status.
    ''' The status is D only when no cancel occurred; a cancel at any point leaves
    ''' mblnReportCollectionComplete False and gives C. A tab name outside the three cases runs no
    ''' collector but still records D.
    ''' </summary>
    Public Sub PrepareReport()
        Dim strReportEndTime As String = String.Empty
        Dim strCollectionstatus As String
        Try

            ' Cancel stays disabled until the chosen collector turns it back on.
            objProcessingDlg.EnableCancelButton(False)

            objProcessingDlg.SetReportDescription("Preparing to collect report...")

            ' Shows the normal cursor while collecting; the Finally switches back to the wait
            ' cursor.
            Cursor.Current = Cursors.Default

            Select Case mstrTabName
                Case "Applications"
                    Call GetInstalledApplications(miScanOption, mstrReportDBName)
                Case "Summary"
                    Call GetSummaryInfo(miScanOption, mstrReportDBName)
                Case "Trust"
                    Call CollectTrustDetails()
            End Select

            ' The dialog is closed before the status is written, so the status call runs without a
            ' visible progress window.
            objProcessingDlg.CloseDialog()

            If Not mblnReportCollectionCanceled Then
                mblnReportCollectionComplete = True
            End If

            strCollectionstatus = "D"
            If Not mblnReportCollectionComplete Then
                strCollectionstatus = "C"
            End If

            ' The end time uses day, abbreviated month, four-digit year and 12-hour time with
            ' AM/PM, formatted in the current culture.
            strReportEndTime = Format(Date.Now, "dd MMM, yyyy, hh:mm:ss tt")
            SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName,
                                      mstrReportDBName, strCollectionstatus, c_strDomains, TimeStamp, strReportEndTime)

        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "PrepareReport")

        Finally
            strCollectionstatus = Nothing
            Cursor.Current = Cursors.WaitCursor
        End Try
    End Sub
    ''' <summary>
    ''' Writes one tblTrust row per trust relationship of mstrDomainName, viewed from that domain.
    ''' Bidirectional sets both Trusted and Trusting to Yes. Inbound sets Trusted to No and Trusting
    ''' to Yes, and Outbound does the reverse. Any other direction leaves both columns unset. The
    ''' domain is contacted without explicit credentials when no password is set, and with the
    ''' stored user name and password otherwise.
    ''' </summary>
    Public Sub CollectTrustDetails()

        Dim blnOpen As Boolean
        Dim context As DirectoryServices.ActiveDirectory.DirectoryContext
        Dim iRecordCount As Integer
        Dim iProgressCtr As Integer = 0
        Dim objConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim blnRSopen As Boolean
        Dim domain1 As DirectoryServices.ActiveDirectory.Domain
        Dim psTrust As DirectoryServices.ActiveDirectory.TrustRelationshipInformationCollection
        Dim pstt As DirectoryServices.ActiveDirectory.TrustRelationshipInformation
        Try
            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
            If (String.IsNullOrEmpty(mstrPassword)) Then
                context = New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain, mstrDomainName)
            Else
                context = New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain, mstrDomainName, mstrUserName, mstrPassword)
            End If
            ' GetDomain throws when the domain cannot be contacted or the credentials are
            ' rejected; the Catch turns that into an error record.
            domain1 = DirectoryServices.ActiveDirectory.Domain.GetDomain(context)
            psTrust = domain1.GetAllTrustRelationships()
            iRecordCount = psTrust.Count
            If ADConnectionManager.BackEndDatabase = 0 Then
                blnOpen = OpenConnection(objConnection, mstrReportDBName)
            Else
                blnOpen = OpenDBConnectionEx(objConnection, mstrReportDBName)
            End If
            If blnOpen Then
                If ADConnectionManager.BackEndDatabase = 0 Then
                    ' WHERE 1=2 returns no rows. The recordset is opened only to expose the
                    ' table's columns to AddNew, so existing rows are never read.
                    blnRSopen = OpenRecordSet(objRecordSet, "SELECT * FROM tblTrust WHERE 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                Else
                    blnRSopen = OpenRecordsetEx(objConnection, objRecordSet, "SELECT * FROM [" & GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblTrust] WHERE 1=2")
                End If
                If blnRSopen Then
                    ' The bar is sized to the trust count before the loop. A domain with no trusts
                    ' therefore shows 0 of 0 and writes nothing.
                    objProcessingDlg.SetMaxProgressBarValue(iRecordCount)
                    objProcessingDlg.EnableCancelButton(True)
                    objProcessingDlg.SetProgress(iRecordCount, iProgressCtr)
                    If iRecordCount > 0 Then
                        For Each pstt In psTrust
                            ' Cancel is checked before each row; rows already updated stay in the
                            ' table.
                            If mblnReportCollectionCanceled Then Exit For
                            objRecordSet.Addnew()
                            objRecordSet("Domain Name") = mstrDomainName
                            objRecordSet("Domain Names") = pstt.TargetName
                            If pstt.TrustDirection = DirectoryServices.ActiveDirectory.TrustDirection.Bidirectional Then
                                objRecordSet("Trusted") = "Yes"
                                objRecordSet("Trusting") = "Yes"
                            ElseIf pstt.TrustDirection = DirectoryServices.ActiveDirectory.TrustDirection.Inbound Then
                                objRecordSet("Trusted") = "No"
                                objRecordSet("Trusting") = "Yes"
                            ElseIf pstt.TrustDirection = DirectoryServices.ActiveDirectory.TrustDirection.Outbound Then
                                objRecordSet("Trusted") = "Yes"
                                objRecordSet("Trusting") = "No"
                            End If
                            ' Each row is committed individually, so a later failure loses only
                            ' the row in progress.
                            objRecordSet.Update()
                            iProgressCtr = iProgressCtr + 1
                            objProcessingDlg.SetProgress(iRecordCount, iProgressCtr)
                        Next pstt
                    End If
                    If ADConnectionManager.BackEndDatabase = 0 Then
                        CloseRecordset(objRecordSet, True)
                    Else
                        CloseRecordsetEx(objRecordSet)
                    End If
                End If
                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseConnection(objConnection)
                Else
                    CloseDBConnectionEx(objConnection)
                End If
            End If
        Catch excep As Exception
            ' Failures are stored through SetErrorInfo against this report and tab, so they appear
            ' with the report data instead of only in the log file.
            SetErrorInfo(mstrReportDBName, mstrDomainName, mstrTabName, "Trusted domain information", Err.Number, Err.Description, "Domains", "CollectTrustDetails", c_strDomains, TimeStamp)
        Finally
            iProgressCtr = 0
            iRecordCount = 0
            psTrust = Nothing
            domain1 = Nothing
            context = Nothing
            objConnection = Nothing
            objRecordSet = Nothing
        End Try
    End Sub
    '*********************************************************************************************************************
    '   Event handler to handle cancel button press by  the  end- user
    '*********************************************************************************************************************
    Private Sub OnCancelCollection() Handles objProcessingDlg.onReportCollectionCanceled
        ' Raised by the dialog's cancel button. The host loops test this flag at the top of each
        ' pass, so the host currently being processed finishes first.
        mblnReportCollectionCanceled = True
    End Sub
    '***********************************************************************************************************************
    '   Public Method GetInstalledApplications()
    '   Collects the installed applications information
    '***********************************************************************************************************************
    Public Sub GetInstalledApplications(ByVal iScanoption As Long, ByVal strDatabaseName As String)
        ' On Error Resume Next makes each failing statement fall through to the next one, so an
        ' unreachable host or a failed open never aborts the walk. The Boolean checks below are
        ' what actually skip work, and the trailing blocks close whatever is still referenced.
        On Error Resume Next

        Dim blnFirstTime As Boolean
        Dim blnOpen As Boolean = False
        Dim blnOpen1 As Boolean = False
        Dim blnRSOpen1 As Boolean = False
        Dim blnRSOpen As Boolean = False
        Dim connstatus As clsMain.enumConMGRConnectionStatus
        Dim lngIndex As Integer
        Dim intProgressCount As Integer
        Dim objDBConnection As Object = Nothing
        Dim objDBConnection1 As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim objRecordSet1 As Object = Nothing
        Dim strOSBit As String = String.Empty
        Dim strDomainName As String
        Dim strDBName As String
        Dim strUserName As String = ""
        Dim strHostName As String
        Dim mobjSWbemServices As Object = Nothing
        Dim objShellw As Object = Nothing
        Dim lngErrorNumber As Long
        Dim RegistryKey As String
        Dim intSessionError As Integer
        connstatus = clsMain.enumConMGRConnectionStatus.ConMGRConnectionStatusNotConnected
        ' The base condition limits the host list to the current domain; scan option 2 appends the
        ' profile condition to it.
        Dim strDomainfilter As String = "[Domain Name] = " & Quotes(mstrDomainName)
        ' Scan option 0 first builds a fresh host list. When interactive, or scheduled with
        ' EnumMode 0, computers are enumerated into tblServers. When scheduled with EnumMode 1,
        ' Active Directory computers are collected into tblADServers. Options 1 and 2 read lists
        ' that already exist. In every case the chosen host table name is kept in strUserName.
        If (iScanoption = 0) Then
            If objProcessingDlg.IsScheduleMode Then
                If EnumMode = 0 Then
                    Call GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, c_strDomains, TimeStamp, DC, Servers, Computers)
                    strDBName = strDatabaseName
                    strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblServers"

                ElseIf EnumMode = 1 Then
                    ' Reloads the connection saved in Settings\ConnectionDetails.xml under the
                    ' configuration folder before querying Active Directory, so the schedule uses
                    ' stored connection details.
                    Call ReadExistingConnection(System.IO.Path.Combine(RetrieveDataFromConfiguration(), "Settings", "ConnectionDetails.xml"))
                    Call ADConnectionManager.CollectADComputersInDomainForSchedule(mstrDomainName, strDatabaseName, GetSQLTablesPrefixName(c_strDomains, TimeStamp), DC, Servers, Computers)
                    strDBName = strDatabaseName
                    strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblADServers"
                End If

            Else
                Call GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, c_strDomains, TimeStamp, DC, Servers, Computers)
                strDBName = strDatabaseName
                strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblServers"

            End If


        ElseIf (iScanoption = 1) Then
            strDBName = strDatabaseName
            strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblDomainSummaryHostsList"
        ElseIf (iScanoption = 2) Then
            strDBName = strDatabaseName
            strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblProfileComputerList"
            strDomainfilter = strDomainfilter & " AND [Profile Name] = " & Quotes(mstrProfileName)
        End If

        ' Built by concatenation: the table name, then WHERE, then the domain condition with
        ' Quotes around each name.
        Dim strSQL As String = "SELECT * from " & strUserName & " WHERE " & strDomainfilter
        blnFirstTime = True

        ' The progress maximum counts rows of the same host table, filtered by domain only.
        intProgressCount = GetRecordCount(strUserName, strDatabaseName, mstrTabName, "[Domain Name] = " & Quotes(mstrDomainName))

        objProcessingDlg.SetMaxProgressBarValue(intProgressCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(lngIndex, intProgressCount)

        ' Cancel remains disabled until the insert recordset and the host list are both open.
        objProcessingDlg.EnableCancelButton(False)
        If ADConnectionManager.BackEndDatabase = 0 Then
            blnOpen = OpenConnection(objDBConnection, strDatabaseName)
        Else
            blnOpen = OpenDBConnectionEx(objDBConnection, strDatabaseName)
        End If
        If blnOpen Then
            If ADConnectionManager.BackEndDatabase = 0 Then
                ' This empty insert recordset on tblApplicationSummary only gates the walk.
                ' StoreApplicationInstallDetails opens its own connection and recordset for every
                ' host.
                blnRSOpen1 = OpenRecordSet(objRecordSet1, "SELECT * FROM tblApplicationSummary WHERE 1=2", objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
            Else
                blnRSOpen1 = OpenRecordsetEx(objDBConnection, objRecordSet1, "SELECT * FROM [" & GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblApplicationSummary] WHERE 1=2")
            End If
            If blnRSOpen1 Then

                If ADConnectionManager.BackEndDatabase = 0 Then
                    ' The host list is read on a separate connection, forward-only and read-only.
                    blnOpen1 = OpenConnection(objDBConnection1, strDatabaseName)
                Else
                    blnOpen1 = OpenDBConnectionEx(objDBConnection1, strDatabaseName)
                End If
                If blnOpen1 Then
                    If ADConnectionManager.BackEndDatabase = 0 Then
                        blnRSOpen = OpenRecordSet(objRecordSet, strSQL, objDBConnection1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseClient)
                    Else
                        blnRSOpen = OpenRecordsetEx(objDBConnection1, objRecordSet, strSQL)
                    End If
                    If blnRSOpen Then
                        objProcessingDlg.EnableCancelButton(True)
                        ' The loop ends on cancel or at the end of the host list. Both conditions
                        ' are tested before each host.
                        Do While Not mblnReportCollectionCanceled And Not objRecordSet.EOF

                            ' Pumps window messages only when input is pending. This keeps the
                            ' cancel button responsive without calling DoEvents on every host.
                            If (clsMain.GetInputState() <> 0) Then
                                Application.DoEvents()
                            End If

                            strHostName = objRecordSet("Host Name").value
                            strDomainName = objRecordSet("Domain Name").value

                            objProcessingDlg.SetReportDescription(String.Format("Collecting {0} Information for {1}... {2}Processing: {3}",
                                                mstrTabName, Quotes(mstrDomainName), vbCrLf, strHostName))
                            lngErrorNumber = 0
                            ' A host must answer a ping before anything else is tried. Otherwise
                            ' its ping error number is stored as an Unable to Bind error row.
                            If IsHostPinging(strHostName, lngErrorNumber) Then
                                RegistryKey = Domains.INSTALLED_APPLICATION_REGISTRY_KEY
                                intSessionError = 0
                                ' A network session is opened only when both user name and
                                ' password are set. A non-zero session error blocks the registry
                                ' read and is reported in place of the missing access.
                                If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) Then
                                    Utilities.EstablishSession(strHostName, mstrUserName, mstrPassword, intSessionError, 0)
                                End If
                                If intSessionError = 0 And IsRegistryAccessAllowed(strHostName, RegistryKey, 0) Then
                                    ' An x86 system has only the 32-bit registry, so one pass is
                                    ' enough. Any other answer, including an empty one, reads the
                                    ' 32-bit view and then the 64-bit view, and each pass appends
                                    ' its own rows.
                                    strOSBit = GetOSInstallBit(strHostName)
                                    If String.Compare(strOSBit, "x86", True) = 0 Then
                                        StoreApplicationInstallDetails(strHostName, strDatabaseName, GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblApplicationSummary", False, Microsoft.Win32.RegistryView.Registry32)
                                    Else
                                        StoreApplicationInstallDetails(strHostName, strDatabaseName, GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblApplicationSummary", False, Microsoft.Win32.RegistryView.Registry32)
                                        StoreApplicationInstallDetails(strHostName, strDatabaseName, GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblApplicationSummary", False, Microsoft.Win32.RegistryView.Registry64)
                                    End If
                                Else
                                    ' Covers both a failed session and a denied registry check.
                                    ' The error code is the session error, which is 0 when only
                                    ' the registry check failed.
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, mstrTabName, intSessionError, "No Access to the Remote Registry", "Domains", "GetInstalledApplications", c_strDomains, TimeStamp)
                                End If
                                ' Called after every pinged host, whether or not a session was
                                ' opened.
                                Utilities.RemoveSession(strHostName, intSessionError)
                            Else
                                SetErrorInfo(strDatabaseName, strHostName, mstrTabName, mstrTabName, CInt(lngErrorNumber), "Unable to Bind to computer", "Domains", "GetInstalledApplications", c_strDomains, TimeStamp)
                            End If

                            ' Progress and MoveNext run for reached and unreached hosts alike, so
                            ' the bar always ends at the number of rows walked.
                            lngIndex = lngIndex + 1
                            objProcessingDlg.SetProgress(lngIndex, intProgressCount)
                            objRecordSet.MoveNext()

                        Loop
                        If ADConnectionManager.BackEndDatabase = 0 Then
                            CloseRecordset(objRecordSet, True)
                        Else
                            CloseRecordsetEx(objRecordSet)
                        End If
                    End If
                    If ADConnectionManager.BackEndDatabase = 0 Then
                        CloseConnection(objDBConnection1)
                    Else
                        CloseDBConnectionEx(objDBConnection1)
                    End If
                End If
                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseRecordset(objRecordSet1, True)
                Else
                    CloseRecordsetEx(objRecordSet1)
                End If
            End If
            If ADConnectionManager.BackEndDatabase = 0 Then
                CloseConnection(objDBConnection)
            Else
                CloseDBConnectionEx(objDBConnection)
            End If

        End If
        ' These blocks close anything still referenced after the nested path, for example when an
        ' inner open failed partway.
        If Not objRecordSet1 Is Nothing Then
            If ADConnectionManager.BackEndDatabase = 0 Then
                CloseRecordset(objRecordSet1, True)
            Else
                CloseRecordsetEx(objRecordSet1)
            End If
        End If
        If Not objRecordSet Is Nothing Then
            If ADConnectionManager.BackEndDatabase = 0 Then
                CloseRecordset(objRecordSet, True)
            Else
                CloseRecordsetEx(objRecordSet)
            End If
        End If
        If Not objDBConnection Is Nothing Then
            If ADConnectionManager.BackEndDatabase = 0 Then
                CloseConnection(objDBConnection)
            Else
                CloseDBConnectionEx(objDBConnection)
            End If
        End If
        If Not objDBConnection1 Is Nothing Then
            If ADConnectionManager.BackEndDatabase = 0 Then
                CloseConnection(objDBConnection1)
            Else
                CloseDBConnectionEx(objDBConnection1)
            End If
        End If

        If Not IsNothing(mobjSWbemServices) Then
            mobjSWbemServices = Nothing
        End If

        objShellw = Nothing
    End Sub
    ''' <summary>
    ''' Reads the uninstall entries of one host's HKEY_LOCAL_MACHINE in the given registry view, and
    ''' appends one row to strTableName for each entry that has a DisplayName. The recordset is
    ''' opened on the rows already stored for that host, selected by [Host Name], or by [ServerName]
    ''' when x64only is True, and new rows are added to it. Any exception, such as an unreachable
    ''' registry or a missing uninstall key, is logged and ends the host.
    ''' </summary>
    Private Sub StoreApplicationInstallDetails(strComputer As String, strDatabaseName As String, strTableName As String, x64only As Boolean, regView As Microsoft.Win32.RegistryView)
        Dim lngIndex As Integer
        Dim objDBConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim strSQL As String = String.Empty
        Dim regInstallSoftwareKey As Microsoft.Win32.RegistryKey = Nothing
        Dim regAppPathsSubkey As Microsoft.Win32.RegistryKey = Nothing
        Dim regAppInstance As Microsoft.Win32.RegistryKey = Nothing
        Dim regBaseKey As Microsoft.Win32.RegistryKey = Nothing
        Dim strPublisher As String = String.Empty
        Dim strApplicationName As String = String.Empty
        Dim strVersion As String = String.Empty
        Dim strPathx86 As String = String.Empty
        Dim strInstallDate As String = String.Empty
        Dim strComments As String = String.Empty
        Dim lngSize As Long = 0
        Dim strShortCutPath As String = String.Empty
        Dim blnOpen As Boolean = False
        Dim blnRSopen As Boolean = False
        Dim lstIPAddress As New List(Of String)
        Dim strIP As String = String.Empty
        Dim strInstalledApps As String()
        Try
            ' regView decides which registry the later paths resolve in. Calling with Registry32
            ' and then Registry64 yields the two separate program lists on a 64-bit host.
            regBaseKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, strComputer, regView)
            regInstallSoftwareKey = regBaseKey.OpenSubKey(INSTALLED_APPLICATION_REGISTRY_KEY, False)
            ' The names are taken once. The loop below indexes this array by position up to
            ' SubKeyCount - 1, so both values must describe the same key contents.
            strInstalledApps = regInstallSoftwareKey.GetSubKeyNames()

            If ADConnectionManager.BackEndDatabase = 0 Then
                blnOpen = OpenConnection(objDBConnection, strDatabaseName)
            Else
                blnOpen = OpenDBConnectionEx(objDBConnection, strDatabaseName)
            End If
            If blnOpen Then
                If Not x64only Then
                    strSQL = "Select * from [" & strTableName & "] where [Host Name]=" & Quotes(strComputer)
                Else
                    strSQL = "Select * from [" & strTableName & "] where [ServerName]=" & Quotes(strComputer)
                End If
                If ADConnectionManager.BackEndDatabase = 0 Then
                    blnRSopen = OpenRecordSet(objRecordSet, strSQL, objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                Else
                    blnRSopen = OpenRecordsetEx(objDBConnection, objRecordSet, strSQL)
                End If
                If blnRSopen Then
                    ' All resolved addresses are joined with commas: two addresses A and B give
                    ' A,B. GetIPAddress returns an empty list on failure, which leaves the column
                    ' empty.
                    lstIPAddress = GetIPAddress(strComputer)
                    If Not (lstIPAddress Is Nothing) And lstIPAddress.Count > 0 Then
                        For Each strAddress As String In lstIPAddress
                            strIP = strIP & strAddress & ","
                        Next
                        strIP = strIP.TrimEnd(","c)
                    End If
                    For lngIndex = 0 To regInstallSoftwareKey.SubKeyCount - 1
                        ' Each entry is opened by its full path from the base key, not relative to
                        ' the uninstall key object.
                        regAppInstance = regBaseKey.OpenSubKey(Domains.INSTALLED_APPLICATION_REGISTRY_KEY & "\" & strInstalledApps(lngIndex), False)

                        ' Every field is reset for each entry, so values from the previous
                        ' application never carry over.
                        strPublisher = String.Empty
                        strVersion = String.Empty
                        strPathx86 = String.Empty
                        strInstallDate = String.Empty
                        strComments = String.Empty
                        lngSize = 0
                        strApplicationName = regAppInstance.GetValue("DisplayName")

                        ' A missing DisplayName comes back as Nothing, which VB string comparison
                        ' treats as empty, so such entries are skipped without a row.
                        If strApplicationName <> String.Empty Then
                            strVersion = regAppInstance.GetValue("DisplayVersion")
                            strPathx86 = regAppInstance.GetValue("InstallLocation")
                            ' When InstallLocation is empty, the path falls back to the App Paths
                            ' key. The executable name comes from ApplicationName plus .exe, or
                            ' else from the last segment of DisplayIcon. For a DisplayIcon of
                            ' C:\Tools\viewer.exe, the lookup key is App Paths\viewer.exe.
                            If String.IsNullOrEmpty(strPathx86) Then
                                strShortCutPath = regAppInstance.GetValue("DisplayIcon")
                                If Not String.IsNullOrWhiteSpace(strShortCutPath) Then
                                    Dim strAppName As String
                                    Dim strAppPath As String
                                    strAppName = String.Empty

                                    strAppName = regAppInstance.GetValue("ApplicationName")
                                    If Not String.IsNullOrWhiteSpace(strAppName) Then
                                        strAppName &= ".exe"

                                    Else
                                        ' Takes everything after the last backslash; a value with
                                        ' no backslash is used whole, because LastIndexOf returns
                                        ' -1 and Substring starts at 0.
                                        strAppName = strShortCutPath.Substring(strShortCutPath.LastIndexOf("\") + 1)
                                    End If
                                    strAppPath = String.Empty
                                    strAppPath = "SOFTWARE\MICROSOFT\WINDOWS\CURRENTVERSION\App Paths\" & strAppName
                                    regAppPathsSubkey = regBaseKey.OpenSubKey(strAppPath, False)
                                    If (Not regAppPathsSubkey Is Nothing) Then
                                        ' The empty value name reads the key's default value.
                                        strPathx86 = regAppPathsSubkey.GetValue("")
                                        regAppPathsSubkey.Close()
                                    End If
                                End If
                            End If
                            strPublisher = regAppInstance.GetValue("Publisher")
                            strComments = regAppInstance.GetValue("Readme")
                            strVersion = regAppInstance.GetValue("DisplayVersion")
                            ' A missing EstimatedSize converts to 0, and the size column is then
                            ' left unset.
                            lngSize = regAppInstance.GetValue("EstimatedSize")
                            strInstallDate = regAppInstance.GetValue("InstallDate")
                            ' InstallDate values are parsed as yyyyMMdd. When parsing fails,
                            ' ConvertRegistryDate leaves the converted string empty, so the
                            ' key-time fallback below takes over.
                            If Not String.IsNullOrWhiteSpace(strInstallDate) Then
                                Dim strinstallDateconverted As String
                                strinstallDateconverted = String.Empty
                                ConvertRegistryDate(strInstallDate, strinstallDateconverted)
                                strInstallDate = strinstallDateconverted
                            End If

                            objRecordSet.Addnew()
                            objRecordSet("Domain Name") = mstrDomainName
                            objRecordSet("Host Name") = strComputer
                            objRecordSet("Application Name") = strApplicationName
                            objRecordSet("Version") = strVersion
                            objRecordSet("Path") = strPathx86
                            objRecordSet("Publisher") = strPublisher
                            objRecordSet("Readme") = strComments
                            objRecordSet("IP Address") = strIP
                            If (lngSize <> 0) Then
                                objRecordSet("Size (KB)") = lngSize
                            End If
                            ' With no usable InstallDate, the date comes from registry key time
                            ' through GetInstallDate. That method returns an empty or Nothing
                            ' value when the time is unavailable or zero.
                            If String.IsNullOrEmpty(strInstallDate) Then
                                strInstallDate = GetInstallDate(lngIndex, regAppInstance.Handle)
                            End If
                            objRecordSet("Installed Date") = strInstallDate
                            objRecordSet.Update()

                            ' If an error number is pending after Update, the half-written row is
                            ' cancelled and logged, and the loop moves on to the next entry.
                            If Err.Number <> 0 Then
                                objRecordSet.CancelUpdate()
                                WriteToLog(Err.Number, Err.Description, c_strDomains, "GetRegistryInstallDetails")
                            End If
                        End If
                        ' Each entry's key is closed before the next one is opened. The Finally
                        ' closes any key still referenced after an exception.
                        regAppInstance.Close()

                    Next
                    If ADConnectionManager.BackEndDatabase = 0 Then
                        CloseRecordset(objRecordSet, True)
                    Else
                        CloseRecordsetEx(objRecordSet)
                    End If
                End If

                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseConnection(objDBConnection)
                Else
                    CloseDBConnectionEx(objDBConnection)
                End If
            End If
        Catch Excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "StoreApplicationInstallDetails")
        Finally
            ' The Finally closes again any connection, recordset and keys still referenced, which
            ' covers the exception paths that skipped the closes above.
            If Not objDBConnection Is Nothing Then
                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseConnection(objDBConnection)
                Else
                    CloseDBConnectionEx(objDBConnection)
                End If
            End If

            If Not objRecordSet Is Nothing Then
                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseRecordset(objRecordSet, True)
                Else
                    CloseRecordsetEx(objRecordSet)
                End If
            End If
            If Not regAppPathsSubkey Is Nothing Then regAppPathsSubkey.Close()
            If Not regAppInstance Is Nothing Then regAppInstance.Close()
            If Not regInstallSoftwareKey Is Nothing Then regInstallSoftwareKey.Close()
            If Not regBaseKey Is Nothing Then regBaseKey.Close()

        End Try
    End Sub
    ''' <summary>
    ''' Walks tblServers for one domain and reads the installed applications of each host whose
    ''' uninstall key is accessible. Existing rows are selected by [ServerName], and the default
    ''' registry view is used. This method always uses OpenConnection and OpenRecordSet with the
    ''' plain table name, whatever BackEndDatabase is set to.
    ''' </summary>
    Public Sub StoreBuiltinInstalledAppsDetails(ByVal StrDomainName As String, ByVal strDatabaseName As String, ByVal strResultTableName As String)
        Dim objDBConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim sQuery As String
        Dim compName As String
        sQuery = String.Empty
        compName = String.Empty
        Try
            If OpenConnection(objDBConnection, strDatabaseName) Then
                sQuery = "Select * from [tblServers] where [Domain Name]=" & Quotes(StrDomainName)
                If OpenRecordSet(objRecordSet, sQuery, objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient) Then
                    ' The server recordset stays open while each host is read.
                    ' StoreApplicationInstallDetails uses its own connection, so the two do not
                    ' share a cursor.
                    Do While (Not objRecordSet.eof)
                        compName = objRecordSet.Fields("Host Name").value
                        If compName IsNot Nothing Then
                            Dim RegistryKey As String
                            RegistryKey = Domains.INSTALLED_APPLICATION_REGISTRY_KEY
                            If IsRegistryAccessAllowed(compName, RegistryKey, 0) Then
                                StoreApplicationInstallDetails(compName, strDatabaseName, strResultTableName, True, Microsoft.Win32.RegistryView.Default)
                            End If
                        End If
                        objRecordSet.MoveNext()
                    Loop
                    CloseRecordset(objRecordSet, True)
                End If
                CloseConnection(objDBConnection)
            End If
        Catch Excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "Storebyuiltininstalledappsdetails")
        Finally
            If Not objDBConnection Is Nothing Then
                CloseConnection(objDBConnection)
            End If
            If Not objRecordSet Is Nothing Then
                CloseRecordset(objRecordSet, True)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills Publisher, Readme and Size (KB) on rows already stored for a host, using the
    ''' Wow6432Node uninstall key and matching rows to entries by display name; it adds no rows.
    ''' Every subkey is compared for each row, so a host with 50 rows and 200 entries opens the
    ''' remote base key 10,000 times. A size of 0 or a missing size is written as Unknown.
    ''' </summary>
    Private Sub StoreApplicationInstallDetailsinx64(strComputer As String, strDatabaseName As String, strTableName As String, x64only As Boolean)
        Dim objDBConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim strSQL As String = String.Empty
        Dim strPublisher As String = String.Empty
        Dim strApplicationName As String = String.Empty
        Dim strStr As String = String.Empty
        Dim strVersion As String = String.Empty
        Dim strPathx86 As String = String.Empty
        Dim strComments As String = String.Empty
        Dim lngSize As Long = 0
        Dim regInstallSoftwareKey As Microsoft.Win32.RegistryKey
        Dim strInstalledApps As String()
        Try
            WriteToLog(Err.Number, "Inside x64 function", "Test", "GetInstalled applications-5")
            ' Reaches the 32-bit program list by its Wow6432Node path in the default view, rather
            ' than by selecting a registry view.
            regInstallSoftwareKey =
                Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(
                    Microsoft.Win32.RegistryHive.LocalMachine, strComputer) _
                .OpenSubKey("SOFTWARE\Wow6432Node\MICROSOFT\WINDOWS\CURRENTVERSION\UNINSTALL", False)
            WriteToLog(Err.Number, "Inside x64 function", regInstallSoftwareKey.Name, "GetInstalled applications-5")
            strInstalledApps = regInstallSoftwareKey.GetSubKeyNames()

            If OpenConnection(objDBConnection, strDatabaseName) Then
                If Not x64only Then
                    strSQL = "Select * from [" & strTableName & "] where [Host Name]=" & Quotes(strComputer)
                Else
                    strSQL = "Select * from [" & strTableName & "] where [ServerName]=" & Quotes(strComputer)
                End If
                If OpenRecordSet(objRecordSet, strSQL, objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient) Then
                    WriteToLog(Err.Number, "After Record set open", "Test", "GetInstalled applications-4")
                    Do While (Not objRecordSet.eof)
                        For intIndex As Integer = 0 To regInstallSoftwareKey.SubKeyCount - 1
                            WriteToLog(Err.Number, "Inside Index count", "Test", "GetInstalled applications-5")
                            Dim regAppInstancex64 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, strComputer) _
                   .OpenSubKey("SOFTWARE\Wow6432Node\MICROSOFT\WINDOWS\CURRENTVERSION\UNINSTALL\" & strInstalledApps(intIndex), False)
                            strPublisher = String.Empty
                            strStr = String.Empty
                            strVersion = String.Empty
                            strPathx86 = String.Empty
                            strComments = String.Empty
                            lngSize = 0
                            strApplicationName = regAppInstancex64.GetValue("DisplayName")
                            Dim strApplicationName1 As String
                            strApplicationName1 = String.Empty
                            ' The name column differs by table: Application Name normally, and
                            ' ApplicationName when x64only is True.
                            If (x64only = False) Then
                                strApplicationName1 = objRecordSet.fields("Application Name").value
                            Else
                                strApplicationName1 = objRecordSet.fields("ApplicationName").value

                            End If

                            ' Only an entry with a non-empty name equal to the current row's name
                            ' updates that row. No AddNew is called, so Update changes the
                            ' existing row, and several matching entries would update it more than
                            ' once.
                            If strApplicationName <> "" AndAlso strApplicationName1 = strApplicationName Then
                                strPublisher = regAppInstancex64.GetValue("Publisher")
                                objRecordSet("Publisher") = strPublisher
                                strComments = regAppInstancex64.GetValue("Readme")
                                objRecordSet("Readme") = strComments
                                lngSize = regAppInstancex64.GetValue("EstimatedSize")
                                If lngSize <> 0 Then
                                    objRecordSet("Size (KB)") = lngSize
                                Else
                                    objRecordSet("Size (KB)") = "Unknown"
                                End If
                                WriteToLog(Err.Number, "Before update recordset", "Test", "GetInstalled applications-4")
                                objRecordSet.Update()

                                If Err.Number <> 0 Then
                                    objRecordSet.CancelUpdate()

                                    WriteToLog(Err.Number, Err.Description, c_strDomains, "GetRegistryInstallDetailsX64")
                                End If

                            End If
                        Next

                        ' Advances to the next stored row only after all registry entries have
                        ' been compared against the current one.
                        objRecordSet.Movenext()
                    Loop
                    CloseRecordset(objRecordSet, True)
                End If

                CloseConnection(objDBConnection)
            End If

        Catch Excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "StoreApplicationInstallDetails")
        Finally
            If Not objDBConnection Is Nothing Then
                CloseConnection(objDBConnection)
            End If

            If Not objRecordSet Is Nothing Then
                CloseRecordset(objRecordSet, True)
            End If


        End Try
    End Sub
    '***********************************************************************************************************************
    '   Public Method GetInstalledApplications()
    '   Collects the installed applications information
    '***********************************************************************************************************************
    Public Sub GetInstalledApplications_orginal(ByVal iScanoption As Long, ByVal strDatabaseName As String)
        ' On Error Resume Next lets each failing statement fall through. This method uses plain
        ' table names, always enumerates with GetComputersInDomain for scan option 0, checks hosts
        ' with IsHostAvailable and reads only the default registry view.
        On Error Resume Next

        Dim blnFirstTime As Boolean
        Dim strhostOpen As Boolean
        Dim connstatus As clsMain.enumConMGRConnectionStatus
        Dim lngIndex As Integer
        Dim lngIP_Entry As Integer
        Dim intProgressCount As Integer
        Dim objDBConnection As Object = Nothing
        Dim objDBConnection1 As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim objRecordSet1 As Object = Nothing
        Dim objhostConnectionst As Object = Nothing
        Dim strHostName As String
        Dim strUserName As String = ""
        Dim strDomainName As String
        Dim strDBName As String
        Dim mobjSWbemServices As Object = Nothing
        Dim RegistryKey As String

        connstatus = clsMain.enumConMGRConnectionStatus.ConMGRConnectionStatusNotConnected

        Dim strDomainfilter As String = "[Domain Name] = " & Quotes(mstrDomainName)
        If (iScanoption = 0) Then
            Call GetComputersInDomain(mstrDomainName, strDatabaseName, mstrTabName, TimeStamp)
            strDBName = strDatabaseName
            strUserName = "tblServers"

        ElseIf (iScanoption = 1) Then
            strDBName = strDatabaseName
            strUserName = "tblDomainSummaryHostsList"
        ElseIf (iScanoption = 2) Then
            strDBName = strDatabaseName
            strUserName = "tblProfileComputerList"
            strDomainfilter = strDomainfilter & " AND [Profile Name] = " & Quotes(mstrProfileName)
        End If

        Dim strSQL As String = "SELECT * from " & strUserName & " WHERE " & strDomainfilter
        blnFirstTime = True

        intProgressCount = GetRecordCount(strUserName, strDatabaseName, mstrTabName, "[Domain Name] = " & Quotes(mstrDomainName))
        objProcessingDlg.SetMaxProgressBarValue(intProgressCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(lngIndex, intProgressCount)

        objProcessingDlg.EnableCancelButton(False)

        If OpenConnection(objDBConnection, strDatabaseName) Then
            If OpenRecordSet(objRecordSet1, "SELECT * FROM tblApplicationSummary WHERE 1=2", objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient) Then

                If OpenConnection(objDBConnection1, strDatabaseName) Then
                    If OpenRecordSet(objRecordSet, strSQL, objDBConnection1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseClient) Then
                        objProcessingDlg.EnableCancelButton(True)
                        Do While Not mblnReportCollectionCanceled And Not objRecordSet.EOF

                            If (clsMain.GetInputState() <> 0) Then
                                Application.DoEvents()
                            End If

                            strHostName = objRecordSet("Host Name").value

                            strDomainName = objRecordSet("Domain Name").value

                            ' IsHostAvailable also returns an IP entry number and may set
                            ' mobjSWbemServices, which is cleared right after.
                            strhostOpen = IsHostAvailable(strHostName, lngIP_Entry, mobjSWbemServices)
                            If strhostOpen Then

                                ' connstatus is set to NotConnected and never changed here.
                                ' Credentials are therefore fetched for every reachable host,
                                ' overwriting mstrUserName and mstrPassword with the values stored
                                ' for that host's domain.
                                If (connstatus = clsMain.enumConMGRConnectionStatus.ConMGRConnectionStatusDisconnected Or connstatus = clsMain.enumConMGRConnectionStatus.ConMGRConnectionStatusNotConnected) Then
                                    objVBTranslator.GetConnectionObject(strDomainName, objhostConnectionst)
                                    If (Not IsNothing(objhostConnectionst)) Then
                                        mstrUserName = objVBTranslator.GetInfo(clsMain.enumConMGRProperty.ConMGRPropertyUserName)
                                        mstrPassword = objVBTranslator.GetInfo(clsMain.enumConMGRProperty.ConMGRPropertyPassword)
                                        objhostConnectionst = Nothing
                                    End If
                                End If
                                If (Not IsNothing(mobjSWbemServices)) Then
                                    mobjSWbemServices = Nothing

                                End If
                                RegistryKey = Domains.INSTALLED_APPLICATION_REGISTRY_KEY
                                If IsRegistryAccessAllowed(strHostName, RegistryKey, 0) Then
                                    StoreApplicationInstallDetails(strHostName, strDatabaseName, "tblApplicationSummary", False, Microsoft.Win32.RegistryView.Default)
                                Else
                                    SetErrorInfo(strDatabaseName, strDatabaseName, mstrTabName, mstrTabName, 0, "RemoteregistryAcces-Domains", mstrTabName, "GetPrinterInfo", c_strDomains, TimeStamp)

                                    mobjSWbemServices = Nothing
                                End If
                            End If
                            ' Progress advances for reachable and unreachable hosts alike.
                            lngIndex = lngIndex + 1
                            objProcessingDlg.SetProgress(lngIndex, intProgressCount)
                            objRecordSet.MoveNext()

                        Loop
                        CloseRecordset(objRecordSet, True)
                    End If
                    CloseConnection(objDBConnection1)
                End If
                CloseRecordset(objRecordSet1, True)
            End If
            CloseConnection(objDBConnection)

        End If
        If Not objRecordSet1 Is Nothing Then CloseRecordset(objRecordSet1, True)
        If Not objRecordSet Is Nothing Then CloseRecordset(objRecordSet, True)
        If Not objDBConnection Is Nothing Then CloseConnection(objDBConnection)
        If Not objDBConnection1 Is Nothing Then CloseConnection(objDBConnection1)

        If Not IsNothing(mobjSWbemServices) Then

            mobjSWbemServices = Nothing


        End If

        objhostConnectionst = Nothing
    End Sub
    '***********************************************************************************************************************
    '   Public Method GetDomainSummary()
    '   Collects the domain summary information
    '***********************************************************************************************************************
    Public Sub GetDomainSummary22(ByVal iScanoption As Long, ByVal strDatabaseName As String)
        ' Writes two summary rows per listed host, one for processor architecture and one for
        ' processor identifier. Host-list selection matches GetInstalledApplications_orginal.
        ' Access is checked against the uninstall key before the environment key is read. On Error
        ' Resume Next lets failures fall through to the next statement.
        On Error Resume Next

        Dim blnFirstTime As Boolean
        Dim connstatus As clsMain.enumConMGRConnectionStatus
        Dim lngIndex As Integer
        Dim intProgressCount As Integer
        Dim objDBConnection As Object = Nothing
        Dim objDBConnection1 As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim objRecordSet1 As Object = Nothing
        Dim strHostName As String
        Dim strUserName As String = ""
        Dim strDomainName As String
        Dim strDBName As String
        Dim mobjSWbemServices As Object = Nothing
        Dim objShellw As Object = Nothing
        Dim strstring As String = String.Empty
        Dim RegistryKey As String
        connstatus = clsMain.enumConMGRConnectionStatus.ConMGRConnectionStatusNotConnected

        Dim strDomainfilter As String = "[Domain Name] = " & Quotes(mstrDomainName)
        If (iScanoption = 0) Then
            Call GetComputersInDomain(mstrDomainName, strDatabaseName, mstrTabName, TimeStamp)
            strDBName = strDatabaseName
            strUserName = "tblServers"

        ElseIf (iScanoption = 1) Then
            strDBName = strDatabaseName
            strUserName = "tblDomainSummaryHostsList"
        ElseIf (iScanoption = 2) Then
            strDBName = strDatabaseName
            strUserName = "tblProfileComputerList"
            strDomainfilter = strDomainfilter & " AND [Profile Name] = " & Quotes(mstrProfileName)
        End If

        Dim strSQL As String = "SELECT * from " & strUserName & " WHERE " & strDomainfilter
        blnFirstTime = True

        intProgressCount = GetRecordCount(strUserName, strDatabaseName, mstrTabName, "[Domain Name] = " & Quotes(mstrDomainName))
        objProcessingDlg.SetMaxProgressBarValue(intProgressCount)
        objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
        objProcessingDlg.SetProgress(lngIndex, intProgressCount)

        objProcessingDlg.EnableCancelButton(False)
        If OpenConnection(objDBConnection, strDatabaseName) Then
            If OpenRecordSet(objRecordSet1, "SELECT * FROM [tblDomainSummary] WHERE 1=2", objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient) Then

                If OpenConnection(objDBConnection1, strDatabaseName) Then
                    If OpenRecordSet(objRecordSet, strSQL, objDBConnection1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseClient) Then
                        Do While Not mblnReportCollectionCanceled And Not objRecordSet.EOF

                            If (clsMain.GetInputState() <> 0) Then
                                Application.DoEvents()
                            End If

                            strHostName = objRecordSet("Host Name").value

                            strDomainName = objRecordSet("Domain Name").value

                            RegistryKey = Domains.INSTALLED_APPLICATION_REGISTRY_KEY
                            If IsRegistryAccessAllowed(strHostName, RegistryKey, 0) Then
                                ' Each call opens its own connection and recordset, so a host
                                ' costs two connections on top of this method's two.
                                StoreDomainSummaryArchitecture(strDomainName, strHostName, strDatabaseName, "tblDomainSummary", False)
                                StoreDomainSummaryIdentifier(strDomainName, strHostName, strDatabaseName, "tblDomainSummary", False)
                            Else
                                SetErrorInfo(strDatabaseName, strDatabaseName, mstrTabName, mstrTabName, 0, "RemoteregistryAcces-Domains", mstrTabName, "GetPrinterInfo", c_strDomains, TimeStamp)

                                mobjSWbemServices = Nothing

                            End If
                            lngIndex = lngIndex + 1
                            objProcessingDlg.SetProgress(lngIndex, intProgressCount)
                            objRecordSet.MoveNext()

                        Loop
                        CloseRecordset(objRecordSet, True)
                    End If
                    CloseConnection(objDBConnection1)
                End If
                CloseRecordset(objRecordSet1, True)
            End If
            CloseConnection(objDBConnection)

        End If
        If Not objRecordSet1 Is Nothing Then CloseRecordset(objRecordSet1, True)
        If Not objRecordSet Is Nothing Then CloseRecordset(objRecordSet, True)
        If Not objDBConnection Is Nothing Then CloseConnection(objDBConnection)
        If Not objDBConnection1 Is Nothing Then CloseConnection(objDBConnection1)

        If Not IsNothing(mobjSWbemServices) Then

            mobjSWbemServices = Nothing


        End If

        objShellw = Nothing
    End Sub
    ''' <summary>
    ''' Reads PROCESSOR_ARCHITECTURE from the host's system environment key and appends one
    ''' tblDomainSummary row. For example, AMD64 gives the attribute System Type : AMD64- based PC.
    ''' Each call opens its own connection and a recordset over the whole table just to append one
    ''' row. A missing key or value throws on the first member access and is logged.
    ''' </summary>
    Private Sub StoreDomainSummaryArchitecture(ByVal strDomainName As String, ByVal strHostName As String, strDatabaseName As String, strTableName As String, ByVal blnx64 As Boolean)
        Dim objDBConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim strStr As String
        Dim sQuery As String = String.Empty
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            regKey =
            Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(
                Microsoft.Win32.RegistryHive.LocalMachine, strHostName) _
            .OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)

            If OpenConnection(objDBConnection, strDatabaseName) Then
                ' The table name is fixed here; the caller's table argument is not used in the
                ' query.
                sQuery = "Select * from tblDomainSummary"
                If OpenRecordSet(objRecordSet, sQuery, objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient) Then
                    objRecordSet.Addnew()
                    objRecordSet("Domain Name") = strDomainName
                    objRecordSet("Host Name") = strHostName
                    strStr = "System Type :" & Space(1) & regKey.GetValue("PROCESSOR_ARCHITECTURE").ToString & "- based PC"
                    objRecordSet("Attribute") = strStr
                    objRecordSet.Update()

                    ' Err is checked after Update. If an error is pending, the row is cancelled
                    ' before the recordset is closed.
                    If Err.Number <> 0 Then
                        objRecordSet.CancelUpdate()

                        WriteToLog(Err.Number, Err.Description, c_strDomains, "StoreDomainSummaryArchitecture-Update Failed")
                    End If
                    CloseRecordset(objRecordSet, True)
                End If


                CloseConnection(objDBConnection)
            End If
        Catch Excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "StoreDomainSummaryArchitecture")
        Finally
            If Not objDBConnection Is Nothing Then
                CloseConnection(objDBConnection)
            End If

            If Not objRecordSet Is Nothing Then
                CloseRecordset(objRecordSet, True)
            End If

            If regKey IsNot Nothing Then
                regKey.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Follows the same steps as StoreDomainSummaryArchitecture but stores the PROCESSOR_IDENTIFIER
    ''' value, as Processor : followed by the identifier text.
    ''' </summary>
    Private Sub StoreDomainSummaryIdentifier(ByVal strDomainName As String, ByVal strHostName As String, strDatabaseName As String, strTableName As String, ByVal blnx64 As Boolean)
        Dim objDBConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim sQuery As String = String.Empty
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            regKey =
            Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(
                Microsoft.Win32.RegistryHive.LocalMachine, strHostName) _
            .OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)

            If OpenConnection(objDBConnection, strDatabaseName) Then
                sQuery = "Select * from tblDomainSummary"
                If OpenRecordSet(objRecordSet, sQuery, objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient) Then
                    objRecordSet.Addnew()
                    objRecordSet("Domain Name") = strDomainName
                    objRecordSet("Host Name") = strHostName
                    objRecordSet("Attribute") = "Processor :" & Space(1) & regKey.GetValue("PROCESSOR_IDENTIFIER").ToString
                    objRecordSet.Update()

                    If Err.Number <> 0 Then
                        objRecordSet.CancelUpdate()

                        WriteToLog(Err.Number, Err.Description, c_strDomains, "StoreDomainSummaryIdentifier-UpdateFailed")
                    End If
                    CloseRecordset(objRecordSet, True)
                End If


                CloseConnection(objDBConnection)
            End If
        Catch Excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "StoreDomainSummaryIdentifier")
        Finally
            If Not objDBConnection Is Nothing Then
                CloseConnection(objDBConnection)
            End If

            If Not objRecordSet Is Nothing Then
                CloseRecordset(objRecordSet, True)
            End If
            If regKey IsNot Nothing Then
                regKey.Close()
            End If
        End Try
    End Sub

    '***********************************************************************************************************************
    '   Collects the processor summary of the domain computers from their remote registries
    '***********************************************************************************************************************
    Private Function GetSummaryInfo_orginal(ByVal iScanoption As Integer, ByVal strDatabaseName As String) As Boolean
        ' Registry-based summary: appends the architecture and identifier rows for each listed
        ' host whose environment key is accessible. Scan option 0 enumerates with
        ' GetComputersInDomain only when EnumMode is 0; otherwise it reads
        ' tblDomainSummaryHostsList, as option 1 does. The progress count uses the full filter,
        ' including the profile condition for option 2.
        Dim blnResult As Boolean
        Dim blnFirstTime As Boolean = False
        Dim connstatus As clsMain.enumConMGRConnectionStatus
        Dim liRowsProcessed As Integer = 0
        Dim liRecordCount As Integer = 0
        Dim objDBConnection As Object = Nothing
        Dim objDBRecordset As Object = Nothing
        Dim objhostRecordset As Object = Nothing
        Dim strDomainfilter As String
        Dim strDBName As String = String.Empty
        Dim strUserName As String = ""
        Dim strHostName As String = String.Empty
        Dim strDomainName As String = String.Empty
        Dim strQuery As String = Nothing
        Dim strRegistryKey As String
        Try
            connstatus = clsMain.enumConMGRConnectionStatus.ConMGRConnectionStatusNotConnected
            strDomainfilter = "[Domain Name] = " & Quotes(mstrDomainName)
            If iScanoption = 0 Then
                If EnumMode = 0 Then
                    Call GetComputersInDomain(mstrDomainName, strDatabaseName, mstrTabName, TimeStamp)
                    strDBName = strDatabaseName
                    strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblServers"
                Else
                    strDBName = strDatabaseName
                    strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblDomainSummaryHostsList"
                End If
            ElseIf iScanoption = 1 Then
                strDBName = strDatabaseName
                strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblDomainSummaryHostsList"
            ElseIf iScanoption = 2 Then
                strDBName = strDatabaseName
                strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblProfileComputerList"
                strDomainfilter = strDomainfilter & " AND [Profile Name] = " & Quotes(mstrProfileName)
            End If
            strQuery = "SELECT * from " & strUserName & " WHERE " & strDomainfilter
            blnFirstTime = True
            liRecordCount = GetRecordCount(strUserName, strDatabaseName, mstrTabName, strDomainfilter)
            objProcessingDlg.SetMaxProgressBarValue(liRecordCount)
            objProcessingDlg.SetReportDescription("Collecting" & Space(1) & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
            objProcessingDlg.SetProgress(liRowsProcessed, liRecordCount)
            objProcessingDlg.EnableCancelButton(False)
            If OpenConnection(objDBConnection, strDBName) Then
                If OpenRecordSet(objDBRecordset, strQuery, objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseClient) Then
                    Do While Not mblnReportCollectionCanceled And Not objDBRecordset.EOF
                        If (clsMain.GetInputState() <> 0) Then
                            Application.DoEvents()
                        End If
                        strHostName = objDBRecordset("Host Name").value
                        strDomainName = objDBRecordset("Domain Name").value
                        ' Cancel is enabled inside the loop, on the first host, rather than before
                        ' the walk.
                        objProcessingDlg.EnableCancelButton(True)
                        strRegistryKey = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"
                        If IsRegistryAccessAllowed(strHostName, strRegistryKey, 0) Then
                            StoreDomainSummaryArchitecture(strDomainName, strHostName, strDatabaseName, " tblDomainSummary", False)
                            StoreDomainSummaryIdentifier(strDomainName, strHostName, strDatabaseName, " tblDomainSummary", False)
                        Else
                            ' An inaccessible host is only logged, with the fixed number 5, and
                            ' produces no report row.
                            WriteToLog(5, "No Access to the Remote Registry", c_strDomains, "GetSummaryInfo")
                        End If
                        liRowsProcessed = liRowsProcessed + 1
                        objDBRecordset.MoveNext()
                        ' Progress is reported after MoveNext, so it reflects rows already
                        ' finished.
                        objProcessingDlg.SetProgress(liRowsProcessed, liRecordCount)
                    Loop
                    CloseRecordset(objDBRecordset, True)
                End If
                CloseConnection(objDBConnection)
            End If
        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "GetSummaryInfo")
        Finally
            If Not objDBConnection Is Nothing Then
                CloseConnection(objDBConnection)
                objDBConnection = Nothing
            End If
            If Not objDBRecordset Is Nothing Then
                CloseRecordset(objDBRecordset, True)
                objDBRecordset = Nothing
            End If
            objhostRecordset = Nothing
        End Try
        Return blnResult
    End Function
    Private Sub PrepareSummaryReports(ByVal strDomainName As String, ByVal strDatabaseName As String)
        Try
        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "PrepareSummaryReports")
        End Try
    End Sub
    Private Sub EnumSelectedServersInDomain(ByVal domname As String)
        Try
        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "EnumSelectedServersInDomain")
        End Try
    End Sub

    ''' <summary>
    ''' Enumerates servers in mstrDomainName with NetServerEnum at info level 101 and moves the
    ''' progress bar while walking the entries; it stores nothing. The list arrives as one native
    ''' buffer of consecutive SERVER_INFO_101 structures, read by pointer arithmetic. The Finally
    ''' frees both that buffer and the marshalled domain string.
    ''' </summary>
    Private Sub EnumServersInDomain(ByVal strDomain As String)

        ' Declare and initialize variables.

        Dim nPrefMaxLen As Integer = -1
        Dim intLevel As Integer = 101
        Dim intReturn As Integer
        Dim nError As Integer = 0
        Dim pBuf As Integer = 0
        Dim intEntriesRead As Integer
        Dim intTotalEntries As Integer
        Dim bUserIsDomainController As Boolean = False
        Dim nStructSize As Integer = 0
        Dim bSuccess As Boolean = False
        Dim nTotalServerCount As Long = 0
        Dim nCount As Integer
        Dim nIndex As Long = 0
        Dim nSuccessCode As Integer = 0
        Try
            Dim bufPtr As IntPtr
            Dim tmpBuf As IntPtr
            Dim server As SERVER_INFO_101
            Dim Buffer As IntPtr
            Dim ptrDomain As IntPtr = IntPtr.Zero

            ' Wrap the call in a Try block to catch errors.
            Try
                bufPtr = Nothing
                ' The domain name is copied into unmanaged memory for the native call and freed in
                ' the Finally.
                ptrDomain = Marshal.StringToHGlobalAuto(mstrDomainName)
                ' Call the Win32  NetServerEnum API to obtain a list of 
                ' servers in this domain.
                intReturn =
                    Utilities.NetServerEnum(Buffer, intLevel, bufPtr, nPrefMaxLen, intEntriesRead,
                              intTotalEntries, 2,
                              ptrDomain, IntPtr.Zero)
                ' If the API call succeeded, walk the returned server entries.
                If (intReturn = 0) OrElse
                   (intReturn = 234) Then
                    Try
                        tmpBuf = Nothing

                        tmpBuf = bufPtr
                        nTotalServerCount = intEntriesRead
                        ' The bar maximum is the number of entries returned in this buffer.
                        objProcessingDlg.SetMaxProgressBarValue(CInt(nTotalServerCount))

                        For nCount = 0 To intEntriesRead - 1


                            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
                            server =
                                CType(Marshal.PtrToStructure(tmpBuf, GetType(SERVER_INFO_101)),
                                      SERVER_INFO_101)

                            If Not (server.sv101_type And 2048) Then
                                nIndex += 1
                                objProcessingDlg.SetProgress(CInt(nIndex), CInt(nTotalServerCount))
                            End If

                            ' Steps to the next structure by its marshalled size, so entry n lies
                            ' at bufPtr plus n times that size.
                            tmpBuf =
                                New IntPtr(tmpBuf.ToInt64() + Marshal.SizeOf(server))

                        Next nCount

                    Catch ex As Exception
                        nError = Err.Number
                    End Try
                Else
                    ' The API's return code becomes nError for any other result.
                    nError = intReturn
                    WriteToLog(Err.Number, Err.Description, c_strDomains, "EnumServersInDomain")
                End If
            Catch ex As Exception
                nError = Err.Number
            Finally
                '  Ensure buffer is freed. 
                If IntPtr.Zero <> bufPtr Then Utilities.NetApiBufferFree(bufPtr)
                If IntPtr.Zero <> ptrDomain Then Marshal.FreeHGlobal(ptrDomain)
            End Try
        Catch ex As Exception
            ' Catch and inform of any errors.
            WriteToLog(Err.Number, Err.Description, c_strDomains, "EnumServersInDomain")
        End Try

        If (nError = 0) Then
            nSuccessCode = 1
        Else
            nSuccessCode = 0
        End If
    End Sub
    ''' <summary>
    ''' Joins two 32-bit halves into one 64-bit value. The mask turns a negative low half back into
    ''' its unsigned value. For example, lo = -1 and hi = 0 gives 4294967295, and lo = 2 and hi = 1
    ''' gives 4294967298.
    ''' </summary>
    Function MakeLong(ByVal lo As Int32, ByVal hi As Int32) As Long
        Return (hi * 4294967296) Or (lo And 4294967295)

    End Function
    ''' <summary>
    ''' Derives a date from registry key times rather than a stored value. RegQueryInfoKey fills
    ''' file with the key's last-write time and classlength with its longest subkey name length.
    ''' That length and the same FILETIME are then passed to RegEnumKeyEx together with index.
    ''' FileTimeToDate2 turns the resulting FILETIME into a short date. Exceptions are logged and
    ''' give an empty string.
    ''' </summary>
    Public Function GetInstallDate(ByVal index As Integer, ByRef handle As SafeRegistryHandle) As String
        Dim result As Integer
        Dim classlength As Integer
        Dim file As FILETIME
        Dim handler As IntPtr
        Dim datevalue As String = String.Empty
        Dim returnvalue As String = String.Empty
        Dim classname As String = String.Empty
        Dim int64Val As Long
        Dim errValue As Long
        int64Val = index
        Dim dateval As String = String.Empty
        Dim datastring As StringBuilder
        Try
            ' The ANSI RegQueryInfoKey declaration takes a 32-bit handle, so the raw handle is
            ' converted to Int32 here. RegEnumKeyEx takes the full IntPtr.
            Dim res As Int32 = CType(handle.DangerousGetHandle(), Int32)
            result = RegQueryInfoKey(res, Nothing, 0, 0, 0, classlength, 0, 0, 0, 0, 0, file)
            datastring = New StringBuilder()
            Dim resid As IntPtr = handle.DangerousGetHandle()
            errValue = RegEnumKeyEx(resid, int64Val, datastring, classlength, IntPtr.Zero, handler, handler, file)
            datevalue = FileTimeToDate2(file)
        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "RegQueryInfoKey")
        End Try
        GetInstallDate = datevalue
    End Function
    ''' <summary>
    ''' Converts a FILETIME to a short date string
    ''' </summary>
    ''' <param name="ft">FILETIME that is going to be converted</param>
    ''' <returns>Short date string, or Nothing for an empty FILETIME</returns>
    Private Function FileTimeToDate(ByRef ft As FILETIME) As String
        ' The two halves are joined with MakeLong into the 64-bit tick count that
        ' Date.FromFileTime expects, and that call returns local time.
        Dim datevalue As Date
        Try
            Dim stfile As Runtime.InteropServices.ComTypes.FILETIME
            Dim sysdate As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(SYSTEMTIME)))
            Dim sysTime As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(Runtime.InteropServices.ComTypes.FILETIME)))
            stfile.dwHighDateTime = ft.dwHighDateTime
            stfile.dwLowDateTime = ft.dwLowDateTime

            Dim ft64 As Long = MakeLong(ft.dwLowDateTime, ft.dwHighDateTime)
            datevalue = Date.FromFileTime(ft64).ToShortDateString()


        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "FileTimeToDate")
        End Try


        ' A year of 1601 leaves the function result unset, so Nothing is returned.
        If datevalue.Year <> 1601 Then
            FileTimeToDate = datevalue.ToShortDateString()
        End If
    End Function
    ''' <summary>
    ''' Converts a FILETIME to a short date string through the system time
    ''' </summary>
    ''' <param name="ft">FILETIME that is going to be converted</param>
    ''' <returns>Short date string, or Nothing for an empty FILETIME</returns>
    Private Function FileTimeToDate2(ByRef ft As FILETIME) As String
        ' Goes through FileTimeToSystemTime, so the date is built from UTC fields rather than
        ' local time. The year test against 1601, the FILETIME epoch, maps the zero FILETIME to
        ' Nothing.
        Dim datevalue As String = Nothing
        Dim returnvalue As DateTime
        Try
            Dim sysTime As SYSTEMTIME
            Dim objConverted As Object = FileTimeToSystemTime(ft, sysTime)
            ' The millisecond field is passed as well, but the returned text is only a short date.
            returnvalue = New DateTime(sysTime.wYear, sysTime.wMonth, sysTime.wDay, sysTime.wHour, sysTime.wMinute, sysTime.wSecond, sysTime.wMilliseconds)

        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "FileTimeToDate")
        End Try


        If returnvalue.Year <> 1601 Then
            FileTimeToDate2 = returnvalue.ToShortDateString()
        End If
    End Function

    ''' <summary>
    ''' Parses a registry date written as yyyyMMdd with the invariant culture, and returns it
    ''' through strdata as a short date in the current culture. On a FormatException, strdata keeps
    ''' the value the caller passed in, which the caller sets to empty. The caller only passes
    ''' non-blank values.
    ''' </summary>
    Private Sub ConvertRegistryDate(strdate As String, ByRef strdata As String)

        Dim provider As [System].Globalization.CultureInfo
        Dim Format As String
        ' InvariantCulture is similar to the culture
        ' of the western side of the world.
        provider = Globalization.CultureInfo.InvariantCulture
        Format = "yyyyMMdd"
        Try
            Dim origdate1 As Date = Date.ParseExact(strdate, Format, provider)
            Dim strorigdate As String
            strorigdate = origdate1.ToShortDateString
            strdata = strorigdate

        Catch wrongformat As FormatException

            WriteToLog(Err.Number, Err.Description, c_strDomains, "ConvertRegistryDate")
        End Try
    End Sub
    ''' <summary>
    ''' Reads PROCESSOR_ARCHITECTURE from the host's environment key and builds the System Type text
    ''' in a local variable. Errors are logged under the StoreDomainSummaryArchitecture label.
    ''' </summary>
    Private Sub onpremisedomainsummary(ByVal strDomainName As String, ByVal strHostName As String, strDatabaseName As String, strTableName As String, ByVal blnx64 As Boolean)
        Dim objDBConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim sQuery As String = String.Empty
        Dim strStr As String
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            regKey =
            Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(
                Microsoft.Win32.RegistryHive.LocalMachine, strHostName) _
            .OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)

            strStr = "System Type :" & Space(1) & regKey.GetValue("PROCESSOR_ARCHITECTURE").ToString & "- based PC"
        Catch Excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "StoreDomainSummaryArchitecture")
        End Try
    End Sub
    ''' <summary>
    ''' WMI-based summary. For each listed host that answers a ping, it connects to root\cimv2 and
    ''' appends attribute rows to tblDomainSummary through StoreHostAttributeInDB. These cover
    ''' system type, server type and roles from Win32_ComputerSystem; OS name, install date and
    ''' Windows directory from Win32_OperatingSystem; and one row per IP address. Host-list
    ''' selection matches GetInstalledApplications. Each host runs in its own Try, so a failing host
    ''' is recorded through SetErrorInfo and the walk continues.
    ''' </summary>
    Public Sub GetSummaryInfo(ByVal iScanoption As Long, ByVal strDatabaseName As String)
        Dim blnOpen As Boolean
        Dim blnOpen2 As Boolean
        Dim blnRowsFound As Boolean
        Dim blnRowsFound2 As Boolean
        Dim connstatus As clsMain.enumConMGRConnectionStatus
        Dim objDBConnection As Object = Nothing
        Dim objDBConnection2 As Object = Nothing
        Dim objDBConnection1 As Object = Nothing
        Dim objRecordset As Object = Nothing
        Dim objDBRecordset As Object = Nothing
        Dim objScope As System.Management.ManagementScope = Nothing
        Dim strDetails As String = ""
        Dim strIpdetails As List(Of String)
        Dim liRowsProcessed As Integer
        Dim liRecordCount As Integer
        Dim strHostName As String
        Dim strDomainName As String
        Dim strDBName As String
        Dim strUserName As String = ""
        Dim strValue As String = Nothing
        Dim strQuery As String
        Dim strDomainfilter As String

        blnOpen = False
        blnOpen2 = False
        blnRowsFound = False
        blnRowsFound2 = False
        Try
            connstatus = clsMain.enumConMGRConnectionStatus.ConMGRConnectionStatusNotConnected
            strDomainfilter = "[Domain Name] = " & Quotes(mstrDomainName)
            Select Case iScanoption

                Case 0


                    ' Same host-list choice as GetInstalledApplications: schedule mode with
                    ' EnumMode 1 collects Active Directory computers into tblADServers, and every
                    ' other option 0 case enumerates into tblServers.
                    If objProcessingDlg.IsScheduleMode Then
                        If EnumMode = 0 Then
                            Call GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, c_strDomains, TimeStamp, DC, Servers, Computers)
                            strDBName = strDatabaseName
                            strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblServers"

                        ElseIf EnumMode = 1 Then
                            Call ReadExistingConnection(System.IO.Path.Combine(RetrieveDataFromConfiguration(), "Settings", "ConnectionDetails.xml"))
                            Call ADConnectionManager.CollectADComputersInDomainForSchedule(mstrDomainName, strDatabaseName, GetSQLTablesPrefixName(c_strDomains, TimeStamp), DC, Servers, Computers)
                            strDBName = strDatabaseName
                            strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblADServers"
                        End If

                    Else
                        Call GetSelectedComputerinDomains(mstrDomainName, strDatabaseName, c_strDomains, TimeStamp, DC, Servers, Computers)
                        strDBName = strDatabaseName
                        strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblServers"

                    End If
                Case 1

                    '    Accesses records in [tblDomainSummaryHostsList] table.      

                    strDBName = strDatabaseName
                    strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblDomainSummaryHostsList"

                Case 2

                    '    Accesses records in [tblProfileComputerList] table.             

                    strDBName = strDatabaseName
                    strUserName = GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblProfileComputerList"
                    strDomainfilter = strDomainfilter & " AND [Profile Name] = " & Quotes(mstrProfileName)
            End Select

            strQuery = "SELECT * from " & strUserName & " WHERE " & strDomainfilter
            ' The progress maximum counts by domain only, even when option 2 adds the profile
            ' condition to the query.
            liRecordCount = GetRecordCount(strUserName, strDatabaseName, mstrTabName, "[Domain Name] = " & Quotes(mstrDomainName))

            objProcessingDlg.SetMaxProgressBarValue(liRecordCount)
            objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
            objProcessingDlg.SetProgress(liRowsProcessed, liRecordCount)

            objProcessingDlg.EnableCancelButton(False)


            If ADConnectionManager.BackEndDatabase = 0 Then
                blnOpen = OpenConnection(objDBConnection, strDatabaseName)
            Else
                blnOpen = OpenDBConnectionEx(objDBConnection, strDatabaseName)
            End If
            If blnOpen Then '****************Opens Connection to first database as blnOpen = true

                If ADConnectionManager.BackEndDatabase = 0 Then
                    ' The insert recordset stays open for the whole walk and is passed to
                    ' StoreHostAttributeInDB for every row. It is closed only after the host list
                    ' is finished.
                    blnRowsFound = OpenRecordSet(objRecordset, "SELECT * FROM tblDomainSummary WHERE 1=2", objDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                Else
                    blnRowsFound = OpenRecordsetEx(objDBConnection, objRecordset, "SELECT * FROM [" & GetSQLTablesPrefixName(c_strDomains, TimeStamp) & "tblDomainSummary] WHERE 1=2")
                End If
                If blnRowsFound Then '********Opens Record set on the first DB to add the records as a blnRowsFound = true

                    If ADConnectionManager.BackEndDatabase = 0 Then

                        blnOpen2 = OpenConnection(objDBConnection2, strDatabaseName)

                    Else
                        blnOpen2 = OpenDBConnectionEx(objDBConnection2, strDatabaseName)
                    End If

                    If blnOpen2 Then

                        If ADConnectionManager.BackEndDatabase = 0 Then
                            blnRowsFound2 = OpenRecordSet(objDBRecordset, strQuery, objDBConnection2, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseClient)
                        Else
                            blnRowsFound2 = OpenRecordsetEx(objDBConnection2, objDBRecordset, strQuery)
                        End If
                        If blnRowsFound2 Then

                            Do While Not mblnReportCollectionCanceled And Not objDBRecordset.EOF
                                Try

                                    ' Host and domain come from the current host row. Rows are
                                    ' written under that row's domain, while the progress text
                                    ' shows mstrDomainName.
                                    strHostName = objDBRecordset("Host Name").value
                                    strDomainName = objDBRecordset("Domain Name").value
                                    objProcessingDlg.SetReportDescription(String.Format("Collecting {0} Information for {1}... {2}Processing: {3}",
                                                        mstrTabName, Quotes(mstrDomainName), vbCrLf, strHostName))

                                    objProcessingDlg.EnableCancelButton(True)


                                    Dim lngerror As Long = 0

                                    If IsHostPinging(strHostName, lngerror) Then

                                        objScope = New System.Management.ManagementScope("\\" & strHostName & "\root\cimv2")
                                        ' Explicit credentials are set only when both are present
                                        ' and the host is not this machine, because WMI refuses
                                        ' user credentials on local connections.
                                        If Not String.IsNullOrEmpty(mstrUserName) And Not String.IsNullOrEmpty(mstrPassword) And (Not strHostName.Equals(Environment.MachineName, StringComparison.CurrentCultureIgnoreCase)) Then


                                            objScope.Options.Username = mstrUserName
                                            objScope.Options.Password = mstrPassword

                                        End If

                                        ' Connect throws on access or RPC failure, and the
                                        ' per-host Catch records that failure.
                                        objScope.Connect()

                                        If objScope.IsConnected() Then

                                            Dim objQuery1 As New System.Management.ObjectQuery("Select SystemType, DomainRole, Roles from Win32_ComputerSystem")
                                            Dim objSearcher As New System.Management.ManagementObjectSearcher(objScope, objQuery1)
                                            Dim objCollection As System.Management.ManagementObjectCollection = objSearcher.Get()

                                            For Each computerSystem1 As System.Management.ManagementObject In objCollection
                                                ' DomainRole is mapped by GetServerType. An unknown
                                                ' role yields the text Server Type: with nothing
                                                ' after it, because Nothing concatenates as empty.
                                                StoreHostAttributeInDB(objRecordset, strDomainName, strHostName, "System Type: " & computerSystem1.Properties("SystemType").Value)
                                                StoreHostAttributeInDB(objRecordset, strDomainName, strHostName, "Server Type: " & GetServerType(computerSystem1.Properties("DomainRole").Value))

                                                ' Roles is a string array. Underscores become
                                                ' spaces, so LM_Workstation is stored as Role: LM
                                                ' Workstation.
                                                For Each role In computerSystem1.Properties("Roles").Value
                                                    Dim roleStr = CStr(role)
                                                    If roleStr.Contains("_") = True Then
                                                        roleStr = roleStr.Replace("_", " ")
                                                    End If
                                                    StoreHostAttributeInDB(objRecordset, strDomainName, strHostName, "Role: " & roleStr)
                                                Next
                                            Next computerSystem1

                                            objQuery1 = Nothing
                                            objSearcher = Nothing
                                            objCollection = Nothing
                                            objQuery1 = New System.Management.ObjectQuery("Select Name, Version, ServicePackMajorVersion, ServicePackMinorVersion, BuildNumber, InstallDate, WindowsDirectory from Win32_OperatingSystem")
                                            objSearcher = New System.Management.ManagementObjectSearcher(objScope, objQuery1)
                                            objCollection = objSearcher.Get()

                                            For Each processor1 As System.Management.ManagementObject In objCollection
                                                'Set OS Version properties in the database.
                                                Dim osVersion As New StringBuilder
                                                Dim name As String = String.Empty
                                                Dim serviceMajorVersion As String = String.Empty
                                                Dim serviceMinorVersion As String = String.Empty
                                                Dim servicePack As String = String.Empty
                                                Dim version As String = String.Empty
                                                name = CStr(processor1.Properties("Name").Value)
                                                '*****Remove Unwanted part of OS version String*****'
                                                Dim nameStartPos As Integer = name.IndexOf("|")
                                                ' The Win32_OperatingSystem Name holds the product
                                                ' name followed by |-separated system paths, and
                                                ' everything from the first | onward is removed. A
                                                ' name without | gives an IndexOf of -1, so Remove
                                                ' throws and the host is recorded as an error.
                                                name = name.Remove(nameStartPos, Trim(name).Length - nameStartPos)
                                                version = CStr(processor1.Properties("Version").Value)
                                                'WMI query returns all the below values as 'UInt'.
                                                'As 'UInt' cannot be directly assigned to 'String',
                                                'assigning those to "String"
                                                serviceMajorVersion = CStr(processor1.Properties("ServicePackMajorVersion").Value)
                                                serviceMinorVersion = CStr(processor1.Properties("ServicePackMinorVersion").Value)
                                                ' Builds the service-pack text. Major 0 and minor 0
                                                ' give none, major 2 and minor 0 give 2, and major 2
                                                ' and minor 1 give 2.1. The OS row then reads name
                                                ' Service Pack 2.1 Build n, or name Build n when
                                                ' there is no service pack.
                                                If CDbl(serviceMinorVersion) = 0 AndAlso CDbl(serviceMajorVersion) = 0 Then
                                                    servicePack = String.Empty
                                                ElseIf CDbl(serviceMinorVersion) = 0 Then
                                                    servicePack = serviceMajorVersion
                                                Else
                                                    servicePack = serviceMajorVersion & "." & serviceMinorVersion
                                                End If
                                                Dim buildNumber = CStr(processor1.Properties("BuildNumber").Value)

                                                If String.IsNullOrWhiteSpace(servicePack) Then
                                                    osVersion.Append(name & " Build " & buildNumber)
                                                Else
                                                    osVersion.Append(name & " Service Pack " & servicePack & " Build " & buildNumber)
                                                End If

                                                StoreHostAttributeInDB(objRecordset, strDomainName, strHostName, "OS: " & osVersion.ToString)

                                                osVersion = Nothing
                                                Dim dtmInstallDate As Date
                                                ' InstallDate is a CIM datetime string.
                                                ' ManagementDateTimeConverter parses it together
                                                ' with its offset, and ToLocalTime shows it in this
                                                ' machine's time zone.
                                                dtmInstallDate = System.Management.ManagementDateTimeConverter.ToDateTime(CStr(processor1.Properties("InstallDate").Value))
                                                StoreHostAttributeInDB(objRecordset, strDomainName, strHostName, "OS Install Date: " & dtmInstallDate.ToLocalTime().ToString)
                                                StoreHostAttributeInDB(objRecordset, strDomainName, strHostName, "Windows Directory: " & processor1.Properties("WindowsDirectory").Value)
                                            Next processor1

                                        End If

                                        ' Addresses are resolved even when the WMI scope did not
                                        ' connect. Each one is stored as its own IP Address row.
                                        strIpdetails = GetIPAddress(strHostName)
                                        If Not (strIpdetails Is Nothing) And strIpdetails.Count > 0 Then
                                            For Each IPAddress As String In strIpdetails
                                                StoreHostAttributeInDB(objRecordset, strDomainName, strHostName, "IP Address: " & IPAddress)

                                            Next

                                        End If
                                    Else
                                        ' A host that does not answer the ping gets an error row
                                        ' carrying the ping's error number.
                                        SetErrorInfo(strDatabaseName, strHostName, mstrTabName, mstrTabName, CInt(lngerror) _
                                                     , "Unable to Bind to computer", "Domains",
                                                     "GetSummaryInfo", c_strDomains, TimeStamp)

                                    End If
                                Catch excep As Exception
                                    SetErrorInfo(strDatabaseName, strHostName, mstrTabName, mstrTabName, Err.Number _
                                        , Err.Description, "Domains",
                                        "GetSummaryInfo", c_strDomains, TimeStamp)

                                End Try
                                ' Progress and MoveNext sit outside the per-host Try, so a failing
                                ' host still advances the walk.
                                liRowsProcessed = liRowsProcessed + 1
                                objProcessingDlg.SetProgress(liRowsProcessed, liRecordCount)
                                objDBRecordset.MoveNext()
                            Loop
                            If ADConnectionManager.BackEndDatabase = 0 Then
                                CloseRecordset(objDBRecordset, True)
                            Else
                                CloseRecordsetEx(objDBRecordset)
                            End If
                        End If
                        If ADConnectionManager.BackEndDatabase = 0 Then
                            CloseConnection(objDBConnection2)
                        Else
                            CloseDBConnectionEx(objDBConnection2)
                        End If
                    End If

                    If ADConnectionManager.BackEndDatabase = 0 Then
                        CloseRecordset(objRecordset, True)
                    Else
                        CloseRecordsetEx(objRecordset)
                    End If
                End If
                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseConnection(objDBConnection)
                Else
                    CloseDBConnectionEx(objDBConnection)
                End If
            End If

        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "GetSummaryInfo")
        Finally
            objScope = Nothing
            ' The Finally closes again anything still referenced, which covers an exception
            ' between the opens and the normal closes.
            If Not objRecordset Is Nothing Then

                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseRecordset(objRecordset, True)
                Else
                    CloseRecordsetEx(objRecordset)
                End If
            End If
            If Not objDBRecordset Is Nothing Then

                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseRecordset(objDBRecordset, True)
                Else
                    CloseRecordsetEx(objDBRecordset)
                End If
            End If
            If Not objDBConnection Is Nothing Then

                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseConnection(objDBConnection)
                Else
                    CloseDBConnectionEx(objDBConnection)
                End If
            End If
            If Not objDBConnection2 Is Nothing Then

                If ADConnectionManager.BackEndDatabase = 0 Then
                    CloseConnection(objDBConnection2)
                Else
                    CloseDBConnectionEx(objDBConnection2)
                End If
            End If
            objDBConnection1 = Nothing
        End Try


    End Sub
    '*********************************************************************************************************************
    '   Returns the server type text for a WMI domain role
    '*********************************************************************************************************************
    Public Function GetServerType(ByVal domainRole As Integer) As String
        ' Maps the Win32_ComputerSystem DomainRole number to text; for example, 3 gives Member
        ' Server. Values outside 0 to 5 return Nothing.
        Select Case domainRole
            Case 0
                Return "Standalone Workstation"
            Case 1
                Return "Member Workstation"
            Case 2
                Return "Standalone Server"
            Case 3
                Return "Member Server"
            Case 4
                Return "Backup Domain Controller"
            Case 5
                Return "Primary Domain Controller"
            Case Else
                Return Nothing
        End Select
    End Function
    '*********************************************************************************************************************
    '   Resolves the IP addresses of a host
    '*********************************************************************************************************************
    Public Function GetIPAddress(ByVal hostName As String) As List(Of String)
        ' Resolves hostName through DNS and returns every address as text. On failure the error is
        ' logged and the empty list is returned, so callers never receive Nothing.
        Dim result As New List(Of String)
        Dim ip As Net.IPAddress
        Try
            Dim serverIP As Net.IPHostEntry
            serverIP = Net.Dns.GetHostEntry(hostName)
            For Each ip In serverIP.AddressList
                result.Add(ip.ToString)
            Next
        Catch excep As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "GetIPAddress")
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns True when the named service can be opened on mstrHostName with query-config and
    ''' query-status access. That shows the service is installed and reachable, not that it is
    ''' running.
    ''' </summary>
    Public Function IsService(ByVal ServiceName As String) As Boolean
        Dim scm As IntPtr = IntPtr.Zero

        Dim hService As New IntPtr(0)

        IsService = False

        Try
            'Open the handle to the Service Control  Manager
            scm = ServiceBaseInfo.OpenSCManager(mstrHostName, Nothing, ServiceBaseInfo.SCM_ACCESS.SC_MANAGER_CONNECT)


            ' An empty host name opens the Service Control Manager on the local machine.
            If Not scm = IntPtr.Zero Then

                'Open the Specific Service for Access
                hService = ServiceBaseInfo.OpenService(scm, ServiceName, ServiceBaseInfo.SERVICE_ACCESS.SERVICE_QUERY_CONFIG Or ServiceBaseInfo.SERVICE_ACCESS.SERVICE_QUERY_STATUS)

                If Not hService = IntPtr.Zero Then
                    IsService = True
                End If

            End If

        Catch e As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "IsService")
        Finally
            ' Handles are closed in the Finally whether or not an open succeeded, service handle
            ' first and manager handle second.
            If Not hService = IntPtr.Zero Then
                'Close the Service Handle
                ServiceBaseInfo.CloseServiceHandle(hService)

            End If

            If Not scm = IntPtr.Zero Then
                'Close the Service Control Manager Handle
                ServiceBaseInfo.CloseServiceHandle(scm)

            End If

        End Try

        Return IsService

    End Function
    ''' <summary>
    ''' Appends one Domain Name, Host Name and Attribute row to a recordset that the caller opened
    ''' and owns. A failure is logged and not rethrown, so the caller's host loop continues.
    ''' </summary>
    Public Sub StoreHostAttributeInDB(ByRef objrecd As Object, ByVal DomainName As String, ByVal HostName As String,
                               ByVal Attribute As String)
        Try
            objrecd.AddNew()
            objrecd("Domain Name") = DomainName
            objrecd("Host Name") = HostName
            objrecd("Attribute") = Attribute
            objrecd.Update()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "Exception in StoreHostAttributeInDB")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and sets Output only for three service names, compared case-insensitively.
    ''' IISADMIN gives Running with : IIS, MSFTPSVC gives Running with : FTP service, and W3SVC
    ''' gives Running with : TCP service. Another service that exists returns False with Output set
    ''' to Running with : . A service that cannot be opened returns False with an empty Output. The
    ''' check runs against mstrHostName through IsService.
    ''' </summary>
    Public Function CheckWorkStationsForService(ByVal ServiceName As String, ByRef Output As String) As Boolean
        Dim Check As Boolean
        Dim strReturn As New System.Text.StringBuilder

        Check = False

        Try
            If IsService(ServiceName) Then
                strReturn.Append("Running with : ")

                If String.Compare(ServiceName, "IISADMIN", True) = 0 Then
                    strReturn.Append("IIS")
                    Check = True
                ElseIf String.Compare(ServiceName, "MSFTPSVC", True) = 0 Then
                    strReturn.Append("FTP service")
                    Check = True
                ElseIf String.Compare(ServiceName, "W3SVC", True) = 0 Then

                    strReturn.Append("TCP service")
                    Check = True
                End If

            End If

            ' Output is assigned only when no exception occurs; if one is thrown, the caller's
            ' string keeps its previous value.
            Output = strReturn.ToString

        Catch e As Exception
            WriteToLog(Err.Number, Err.Description, c_strDomains, "CheckWorkStationsForService")
        End Try
        Return Check

    End Function
End Class

End Namespace
