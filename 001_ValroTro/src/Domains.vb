' Collects installed-application sizes and processor details from the registries of remote Windows
' hosts and writes them into report tables through the OpenConnection and OpenRecordSet helpers.
' Collectdata stores the run's scan option, database, tab and profile in fields, then shows a
' ProcessingDialog bound to this object. PrepareReport depends on that dialog being open: it picks
' GetInstalledApplications or GetSummaryInfo from the tab name and afterwards stores a completion
' status. Those methods choose a host list table from the scan option and walk its rows. For each
' host they check remote registry access and call the Store methods, which read HKLM over the
' network and either update existing rows or append new ones. The dialog's cancel event sets a
' flag that the host loops test between hosts. CollectBuiltinReportData is a separate entry point
' that fills built-in tables without the dialog.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports Microsoft.Win32

Public Class Domains
   Private Const MODULE_NAME As String = "Domains"
   ''' <summary>
   ''' Path under HKEY_LOCAL_MACHINE where Windows keeps one subkey per installed program, holding
   ''' values such as DisplayName and EstimatedSize. The variant under Wow6432Node, where 64-bit
   ''' Windows registers 32-bit programs, is written out inline in
   ''' StoreApplicationInstallDetailsForX64.
   ''' </summary>
   Public Const INSTALLED_APPLICATION_REGISTRY_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

   ''' <summary>
   ''' Base folder that CurrentPath puts in front of database file names. The AppPath setter also
   ''' copies it into mVariables.gstrAppPath.
   ''' </summary>
   Private mstrAppPath As String
   ''' <summary>
   ''' Credentials set through ConnectAsUser and ConnectAsPassword. In
   ''' GetInstalledApplications_orginal, the connection manager branch can overwrite them with
   ''' per-domain values.
   ''' </summary>
   Private mstrUserName As String
   Private mstrPassword As String
   ''' <summary>
   ''' Domain whose hosts every collection query filters on. It is set only through the DomainName
   ''' property, and Collectdata does not change it.
   ''' </summary>
   Private mstrDomainName As String
   Private mstrResourceName As String
   ''' <summary>
   ''' Report selector set by Collectdata. PrepareReport branches on it, and it also labels the
   ''' progress text, error rows and the stored status.
   ''' </summary>
   Private mstrTabName As String
   Private mstrHostName As String
   Private mstrErrorLogFile As String
   Private mstrReportID As String
   Private mstrReportDBName As String
   ''' <summary>
   ''' Scan option stored by Collectdata. The collection methods compare it with ScanOptionEnum to
   ''' decide which host list table to read.
   ''' </summary>
   Private miScanOption As Short
   Private mClientWndHandle As Integer
   ''' <summary>
   ''' Set by the cancel event handler and cleared when Collectdata starts a new run, so a cancel
   ''' stops only the host loops of the run in progress.
   ''' </summary>
   Private mblnReportCollectionCanceled As Boolean
   ''' <summary>
   ''' Becomes True in PrepareReport only when the run ends without a cancel. It decides which
   ''' status letter is stored for the report.
   ''' </summary>
   Private mblnReportCollectionComplete As Boolean
   ''' <summary>
   ''' Declared WithEvents so objProcessingDlg_onReportCollectionCanceled receives the dialog's
   ''' cancel event. The reference is live only while Collectdata is showing the dialog, yet every
   ''' progress update in the collection methods dereferences it.
   ''' </summary>
   Private WithEvents objProcessingDlg As ProcessingDialog
   ''' <summary>
   ''' Filters tblProfileComputerList rows when the scan option is SCAN_OPTION_FROM_SCAN_PROFILE.
   ''' Collectdata sets it to an empty string when no profile is passed.
   ''' </summary>
   Private mstrScanProfileName As String
   Private mobjConnectionMGR As Object
   Dim _isinteractive As Boolean
   ''' <summary>
   ''' Read through EnumMode by GetSummaryInfo. For SCAN_OPTION_ALL, 0 refreshes the domain's
   ''' computers and reads tblServers; any other value reads tblDomainSummaryHostsList as it already
   ''' stands.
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
   ''' Write-only late-bound object. GetInstalledApplications_orginal calls GetConnectionObject on
   ''' it to obtain a per-domain object that supplies a user name and password.
   ''' </summary>
   Public WriteOnly Property ConnectionMGRObject() As Object
      Set(ByVal Value As Object)
         mobjConnectionMGR = Value
      End Set
   End Property
   Public Property AppPath() As String
      Get
         'UPGRADE_WARNING: Couldn't resolve default property of object AppPath. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
         AppPath = mstrAppPath
      End Get
      Set(ByVal Value As String)
         ' Both this instance's field, which CurrentPath reads, and the shared
         ' mVariables.gstrAppPath are updated, so code that reads the global sees the same folder.
         mstrAppPath = Value
         'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
         mVariables.gstrAppPath = Value
      End Set
   End Property
   Public WriteOnly Property ErrorLogFileName() As String
      Set(ByVal Value As String)
         'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
         mstrErrorLogFile = Value
      End Set
   End Property
   ''' <summary>
   ''' Stored only for SetReportCollectionStatus in PrepareReport. The host loops take their host
   ''' names from database rows instead.
   ''' </summary>
   Public WriteOnly Property HostName() As String
      Set(ByVal Value As String)
         'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
         mstrHostName = Value
      End Set
   End Property
   Public WriteOnly Property ConnectAsPassword() As String
      Set(ByVal Value As String)
         'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
         mstrPassword = Value
      End Set
   End Property
   Public WriteOnly Property DomainName() As String
      Set(ByVal Value As String)
         'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
         mstrDomainName = Value
      End Set
   End Property
   Public WriteOnly Property ConnectAsUser() As String
      Set(ByVal Value As String)
         'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
         mstrUserName = Value
      End Set
   End Property
   ''' <summary>
   ''' Joins the application folder and a file name with exactly one backslash between them. With
   ''' AppPath "C:\Data" and "Report.mdb", the IIf adds "\" to give "C:\Data\Report.mdb". With
   ''' "C:\Data\" it adds nothing and gives the same result. strFileName is ByRef but is only read.
   ''' </summary>
   Public Function CurrentPath(ByRef strFileName As String) As String
      'UPGRADE_WARNING: Couldn't resolve default property of object CurrentPath. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
      CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
   End Function

   Public Property IsInteractive() As Boolean
      Get
         IsInteractive = _isinteractive
      End Get
      Set(ByVal Value As Boolean)
         _isinteractive = Value
      End Set
   End Property
   ''' <summary>
   ''' Starts a report run. It records the run's settings in fields and resets both status flags. It
   ''' then shows a ProcessingDialog modally, with this object attached as the dialog's data
   ''' collector. Errors raised while building or showing the dialog are logged, not rethrown, so
   ''' callers learn nothing of a failed start.
   ''' </summary>
   Public Sub Collectdata(ByVal strDomainName As String, ByVal strCollectionKey As String, ByVal strDatabaseName As String, ByVal iScanOption As Short, Optional ByVal strScanProfileName As String = "")
      Try
         'Setting the properites
         miScanOption = iScanOption
         mstrReportDBName = strDatabaseName
         mstrScanProfileName = strScanProfileName
         mstrTabName = strCollectionKey
         ' Reset for each run. The host loops stop as soon as this flag is True, so a value left
         ' over from an earlier cancel would end the new run before its first host.
         mblnReportCollectionCanceled = False
         mblnReportCollectionComplete = False

         'Creating use of the progress dialog in the domain
         objProcessingDlg = New ProcessingDialog
         ' The progress form and the back-reference to this collector are attached before
         ' ShowDialog. Because the dialog is modal, any setup placed after that call would run
         ' only once the dialog has closed.
         Dim objProgDlg As New frmProgressDialog
         objProcessingDlg.ProgressDialog = objProgDlg
         objProcessingDlg.DataCollectorObject = Me
         'Enabling the cancel button
         objProcessingDlg.ShowCancelButton(True)
         ' The cancel button is shown but starts disabled. PrepareReport keeps it off while
         ' preparing, and each collection method decides when to turn it on.
         objProcessingDlg.CancelButtonEnabled = False

         'Displaying the progress dialog
         objProcessingDlg.ShowDialog()

      Catch ex As Exception
         ' In a VB Catch block the runtime fills Err from the caught exception, so Err.Number and
         ' Err.Description describe that exception.
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectData")
      Finally
         ' Released once ShowDialog returns. PrepareReport and the collection methods that update
         ' progress can therefore run only while the dialog is up; after this point they would
         ' dereference Nothing.
         objProcessingDlg = Nothing
      End Try
   End Sub
   ''' <summary>
   ''' Fills a built-in installed-applications table without any progress dialog. Domainlist may be
   ''' any enumerable of strings. blnDomainReport decides whether each entry is a domain, whose
   ''' computers are refreshed and then scanned from tblServers, or a single host scanned directly.
   ''' Rows in strTblName are matched through the ServerName and ApplicationName columns. The Try
   ''' wraps both loops, so one exception ends the whole list and later entries are not processed.
   ''' </summary>
   Public Sub CollectBuiltinReportData(ByVal Domainlist As Object, ByVal blnDomainReport As Boolean, ByVal strDatabaseName As String, ByVal strTblName As String)
      Dim strHostName As String = String.Empty
      Dim strDomainName As String = String.Empty
      Try
         Dim strRegistrykey As String
         ' Resolved to a full path once, before either branch, so every helper below receives the
         ' same absolute database path.
         strDatabaseName = CurrentPath(strDatabaseName)
         If blnDomainReport Then
            For Each strDomainName In DomainList
               If Not strDomainName Is Nothing Then

                  ' Runs before StoreBuiltinInstalledAppsDetails, which reads the domain's hosts
                  ' from tblServers. This matches the SCAN_OPTION_ALL path in the collection
                  ' methods, where GetComputersInDomain also precedes reading tblServers.
                  Call GetComputersInDomain(strDomainName, strDatabaseName)
                  StoreBuiltinInstalledAppsDetails(strDomainName, strDatabaseName, strTblName)
               End If
            Next
         Else
            For Each strHostName In Domainlist
               If Not strHostName Is Nothing Then
                  'Remove the leading \\ from the host name if it is present
                  If strHostName.Contains("\\") Then
                     ' Replace removes every occurrence of \\ in the name, not only a leading one,
                     ' and Trim then drops surrounding spaces. For example, "\\SRV01 " becomes
                     ' "SRV01". Entries without \\ are used exactly as given, with no trimming.
                     strHostName = Trim(strHostName.Replace("\\", ""))
                  End If
                  strRegistrykey = INSTALLED_APPLICATION_REGISTRY_KEY
                  ' A host whose remote registry cannot be reached is skipped with no error entry.
                  ' This path always reads the native uninstall key and does no architecture
                  ' check.
                  If IsRegistryAccessAllowed(strHostName, strRegistrykey) Then
                     Call StoreApplicationInstallDetails(strHostName, strDatabaseName, strTblName, True)
                  End If
               End If
            Next
         End If

      Catch ex As Exception
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Update Builtin Reports for Installed Applications")
      Finally
         strHostName = Nothing
         strDomainName = Nothing
      End Try
   End Sub

   ''' <summary>
   ''' Runs the collection named by mstrTabName, then records whether the run finished. It uses
   ''' objProcessingDlg throughout, so it must run while Collectdata's dialog is open. A tab name
   ''' other than Applications or Summary collects nothing, but it still closes the dialog and
   ''' stores a completed status.
   ''' </summary>
   Public Sub PrepareReport()
      Dim strReportCollectionStatus As String
      Try
         objProcessingDlg.EnableCancelButton(False)
         objProcessingDlg.SetReportDescription("Preparing to collect report...")
         ' The default cursor is shown during collection. Finally switches back to the wait cursor
         ' whether collection succeeded or failed.
         System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


         ' Only these two tab names start a collection; the scan option and database name come
         ' from the fields Collectdata set.
         Select Case mstrTabName
            Case "Applications"
               Call GetInstalledApplications(miScanOption, mstrReportDBName)
            Case "Summary"
               Call GetSummaryInfo(miScanOption, mstrReportDBName)

         End Select

         ' The dialog is closed before the status is computed, so the status reflects every cancel
         ' received up to this point.
         objProcessingDlg.CloseDialog()

         'assume that we completed if we weren't canceled
         If Not mblnReportCollectionCanceled Then mblnReportCollectionComplete = True

         'obtain the status
         strReportCollectionStatus = "D"
         ' A run that finishes its loops without a cancel is marked complete and gets "D"; a
         ' canceled run keeps complete False and gets "C". For example, a cancel after host 3 of
         ' 10 stores "C". The status is then written using the domain, host, report ID and tab
         ' fields, not values gathered during the scan.
         If Not mblnReportCollectionComplete Then strReportCollectionStatus = "C"

         'store the status in the database
         Call SetReportCollectionStatus(mstrDomainName, mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strReportCollectionStatus)
      Catch ex As Exception
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
      Finally
         strReportCollectionStatus = Nothing
         System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
      End Try
   End Sub
   ''' <summary>
   ''' Raised by the dialog's cancel button. It only sets the flag. A host loop sees the flag at its
   ''' next iteration, after DoEvents has let this handler run.
   ''' </summary>
   Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
      mblnReportCollectionCanceled = True
   End Sub
   ''' <summary>
   ''' Walks the host list for mstrDomainName. For each host with a readable remote uninstall key,
   ''' it updates sizes in that host's tblApplicationSummary rows. The host's reported OS
   ''' architecture decides between the native key and the Wow6432Node key. Progress goes to
   ''' objProcessingDlg. strDatabaseName is used as given, without CurrentPath.
   ''' </summary>
   Public Sub GetInstalledApplications(ByVal iScanoption As Long, ByVal strDatabaseName As String)
      ' With On Error Resume Next, any failing statement here, such as a bad row read or a failed
      ' close, continues at the next statement, so one bad host does not stop the run. Errors
      ' inside the Store methods are handled by their own Try blocks.
      On Error Resume Next
      Dim blnIsHostAvailable As Boolean
      Dim iNumRecs As Integer
      Dim iCurrentRec As Integer
      Dim lngErrNo As Integer
      Dim objDesthDB As Object = Nothing
      Dim objSrcDB As Object = Nothing
      Dim strRegistrykey As String
      Dim strhostname As String
      Dim strDomainName As String
      Dim objdestRecordSet As Object = Nothing
      Dim strReportType As String
      Dim objSrcRecordSet As Object = Nothing
      Dim objObjectConnectionMGR As Object = Nothing
      Dim strSqlQuery As String
      Dim strDBTableName As String = ""
      Dim strwheraCondition As String
      Dim strErrParams As Object = Nothing
      Dim strTempDB As String
      Dim objConMGRStatus As mVariables.ConMGRConnectionStatusEnum
      Dim strOSArchStatus As String = String.Empty

      objConMGRStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
      ' Quotes wraps the domain name as a SQL literal, and the condition is built by string
      ' concatenation. The profile branch below adds a second literal the same way.
      strwheraCondition = "[Domain Name] = " & Quotes(mstrDomainName)
      ' Source table for each scan option. SCAN_OPTION_ALL first refreshes the domain's computers
      ' and reads tblServers. SCAN_OPTION_SELECTED reads tblDomainSummaryHostsList.
      ' SCAN_OPTION_FROM_SCAN_PROFILE reads tblProfileComputerList and adds a [Profile Name]
      ' condition. Any other value leaves strDBTableName empty.
      If iScanoption = ScanOptionEnum.SCAN_OPTION_ALL Then
         Call GetComputersInDomain(mstrDomainName, strDatabaseName)
         strTempDB = strDatabaseName
         strDBTableName = "tblServers"
      ElseIf iScanoption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
         strTempDB = strDatabaseName
         strDBTableName = "tblDomainSummaryHostsList"
      ElseIf iScanoption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
         strTempDB = strDatabaseName
         strDBTableName = "tblProfileComputerList"
         strwheraCondition = strwheraCondition & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
      End If
      strSqlQuery = "SELECT * from " & strDBTableName & " WHERE " & strwheraCondition

      blnIsHostAvailable = True
      ' The progress total is counted with the domain condition alone, without the profile
      ' condition that strSqlQuery may carry.
      iNumRecs = GetRecordCount(strDBTableName, strDatabaseName, "[Domain Name] = " & Quotes(mstrDomainName))
      objProcessingDlg.SetMaxProgressBarValue(iNumRecs)

      'Updating the progress dialog
      objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
      Call objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)
      ' Cancel is enabled before the first host is scanned, so the user can stop the run from its
      ' start.
      Call objProcessingDlg.EnableCancelButton(True)

      If OpenConnection(objDesthDB, strDatabaseName) Then
         ' WHERE 1=2 opens tblApplicationSummary with no rows. The recordset stays open across the
         ' loop, but this method never writes to it, because each host's updates go through
         ' StoreApplicationInstallDetails or its x64 variant on their own connections.
         If OpenRecordSet(objdestRecordSet, "SELECT * FROM tblApplicationSummary WHERE 1=2", objDesthDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
            ' A second connection to the same database serves the read-only, forward-only host
            ' list, kept apart from the optimistic destination recordset.
            If OpenConnection(objSrcDB, strDatabaseName) Then
               If OpenRecordSet(objSrcRecordSet, strSqlQuery, objSrcDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then

                  ' Stops at the end of the host list or as soon as the cancel flag is set. The
                  ' flag is checked only between hosts, so a host already being scanned is always
                  ' finished first.
                  While Not mblnReportCollectionCanceled And Not objSrcRecordSet.EOF
                     ' GetInputState reports pending mouse or keyboard input. DoEvents then
                     ' processes queued UI events, including a cancel click, and is skipped when
                     ' nothing is queued.
                     If GetInputState() <> 0 Then System.Windows.Forms.Application.DoEvents()

                     strhostname = objSrcRecordSet("Host Name").Value
                     'UPGRADE_WARNING: Couldn't resolve default property of object objSrcRecordSet(Domain Name).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     strDomainName = objSrcRecordSet("Domain Name").Value
                     strRegistrykey = INSTALLED_APPLICATION_REGISTRY_KEY
                     If IsRegistryAccessAllowed(strhostname, strRegistrykey) Then
                        strOSArchStatus = GetOSInstallBit(strhostname)
                        ' The result of GetOSInstallBit is compared with "x86" ignoring case, so
                        ' "X86" also counts. Any other value, including an empty string, sends the
                        ' host to the Wow6432Node key.
                        If String.Compare(strOSArchStatus, "x86", True) = 0 Then
                           Call StoreApplicationInstallDetails(strhostname, strDatabaseName, "tblApplicationSummary", False)
                        Else
                           Call StoreApplicationInstallDetailsForX64(strhostname, strDatabaseName, "tblApplicationSummary", False)
                        End If
                     Else
                        ' Records the host in the error table for this tab, with code 5 and a
                        ' fixed message, instead of scanning it. The loop still counts the host
                        ' toward progress.
                        Call SetErrorInfo(strDatabaseName, strhostname, mstrTabName, "RemoteregistryAcces-Domains", 5, "No Access to the Remote Registry", MODULE_NAME, "GetPrinterInfo")
                        strErrParams = Nothing
                     End If

                     'show progress
                     iCurrentRec = iCurrentRec + 1
                     ' Progress advances for every host, scanned or not. With 10 hosts the dialog
                     ' shows 1 of 10 after the first and 10 of 10 at the end.
                     Call objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)

                     'Obtain the Next record
                     objSrcRecordSet.MoveNext()
                  End While
                  Call CloseRecordset(objSrcRecordSet)
               End If
               Call CloseConnection(objSrcDB)
            End If
            Call CloseRecordset(objdestRecordSet)
         End If
         Call CloseConnection(objDesthDB)
      End If

      ' Second round of cleanup: any object still referenced after the nested closes is closed
      ' again. This covers branches where an inner Open failed and its matching close was skipped.
      ' Errors from closing an object that is already closed are passed over under On Error Resume
      ' Next.
      If Not objdestRecordSet Is Nothing Then Call CloseRecordset(objdestRecordSet)
      If Not objSrcRecordSet Is Nothing Then Call CloseRecordset(objSrcRecordSet)
      If Not objDesthDB Is Nothing Then Call CloseConnection(objDesthDB)
      If Not objSrcDB Is Nothing Then Call CloseConnection(objSrcDB)

      If Not IsNothing(strErrParams) Then strErrParams = Nothing
      objObjectConnectionMGR = Nothing
   End Sub

   ''' <summary>
   ''' Updates existing rows for one host with sizes read from its remote native uninstall key. It
   ''' never adds rows, so the host's rows and their application names must already be in
   ''' strtableName. blnIsBuiltinReport selects the column names. False uses Host Name and
   ''' Application Name for the Applications tab; True uses ServerName and ApplicationName for
   ''' built-in tables.
   ''' </summary>
   Private Sub StoreApplicationInstallDetails(ByVal strhostname As String, ByVal strDatabaseName As String, ByVal strtableName As String, ByVal blnIsBuiltinReport As Boolean)
      'Assigning the date which is stored into the table
      Dim objdestDB As Object = Nothing
      Dim objdestRecordSet As Object = Nothing
      Dim strsqlStmt As String = String.Empty
      Dim objkey As RegistryKey = Nothing
      Dim objsubkey As RegistryKey = Nothing
      Dim objbasekey As RegistryKey = Nothing
      Dim strSubKeyList() As String
      Dim strPublisher As String = String.Empty
      Dim insubkey As Integer
      Dim strapplicationName As String = String.Empty
      Dim strVersion As String = String.Empty
      Dim strLocation As String = String.Empty
      Dim strSize As String = String.Empty
      Dim strReadme As String = String.Empty
      Dim Estimate As Long = 0
      Try
         ' Opens HKLM on the remote host. An unreachable host or denied access throws here, before
         ' the database is opened, and Catch logs it and ends the work for this host.
         objbasekey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, strhostname)
         objkey = objbasekey.OpenSubKey(INSTALLED_APPLICATION_REGISTRY_KEY, False)
         ' Subkey names are read once and reused for every row. The inner loop's bound comes from
         ' objkey.SubKeyCount rather than from the array length.
         strSubKeyList = objkey.GetSubKeyNames
         If OpenConnection(objdestDB, strDatabaseName) Then

            'Open the Recordset
            If Not blnIsBuiltinReport Then
               strsqlStmt = "Select * from [" & strtableName & "] where [Host Name]=" & Quotes(strhostname)
            Else
               strsqlStmt = "Select * from [" & strtableName & "] where [ServerName]=" & Quotes(strhostname)
            End If
            If OpenRecordSet(objdestRecordSet, strsqlStmt, objdestDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
               ' Each destination row is compared with every uninstall subkey. A host with 40 rows
               ' and 300 subkeys therefore opens 12,000 subkeys over the network.
               While Not objdestRecordSet.eof
                  For insubkey = 0 To objkey.SubKeyCount - 1
                     objsubkey = objbasekey.OpenSubKey(INSTALLED_APPLICATION_REGISTRY_KEY & "\" & strSubKeyList(insubkey), False)
                     ' These buffers are reset for each subkey so no value carries over from the
                     ' previous one. In this native-key version, only the estimated size is
                     ' written.
                     strPublisher = String.Empty
                     strVersion = String.Empty
                     strLocation = String.Empty
                     strSize = String.Empty
                     strReadme = String.Empty
                     Estimate = 0
                     ' CStr of a missing DisplayName gives an empty string, so subkeys without a
                     ' display name fail the check below and are skipped.
                     strapplicationName = CStr(objsubkey.GetValue("DisplayName"))
                     Dim strReportApplicationname As String = String.Empty
                     ' Read Installed Application Name and store it in the database
                     If Not blnIsBuiltinReport Then
                        strReportApplicationname = objdestRecordSet.fields("Application Name").value
                     Else
                        strReportApplicationname = objdestRecordsET.fields("ApplicationName").value
                     End If
                     If strapplicationName <> "" Then
                        If strReportApplicationname = strapplicationName Then
                           ' Matching is exact string equality between the row's application name
                           ' and DisplayName. CLng turns a missing EstimatedSize into 0. A nonzero
                           ' size such as 2048 is stored as a number in Size (KB); a missing or
                           ' zero size is stored as the text "Unknown".
                           Estimate = CLng(objsubkey.GetValue("EstimatedSize"))
                           If Estimate <> 0 Then
                              'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                              objdestRecordSet("Size (KB)") = Estimate
                           Else
                              'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                              objdestRecordSet("Size (KB)") = "Unknown"
                           End If
                           'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                           objdestRecordSet.Update()

                           'if update failed then 
                           If Err.Number Then
                              'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                              objdestRecordSet.CancelUpdate()

                              'log it
                              WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryInstallDetails")
                           End If
                        End If
                     End If
                     ' Each subkey is closed before the next one is opened. If an exception
                     ' interrupts the loop, the last one opened is closed in Finally.
                     objsubkey.Close()
                  Next

                  'Obtain the Next record
                  'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                  objdestRecordSet.Movenext()
               End While

               Call CloseRecordset(objdestRecordSet)
            End If
            Call CloseConnection(objdestDB)
         End If
      Catch ex As Exception
         ' Any exception, such as a failed remote open, a missing key or a failed Update, lands
         ' here and skips this host's remaining rows. The caller then moves on to its next host.
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreApplicationInstallDetails")
      Finally
         ' Finally closes the connection, the recordset and the three registry keys. objkey and
         ' objbasekey are closed only here, while the database objects may already have been
         ' closed on the normal path.
         If objdestDB IsNot Nothing Then Call CloseConnection(objdestDB)
         If objdestRecordSet IsNot Nothing Then Call CloseRecordset(objdestRecordSet)
         If objsubkey IsNot Nothing Then objsubkey.Close()
         If objkey IsNot Nothing Then objkey.Close()
         If objbasekey IsNot Nothing Then objbasekey.Close()
      End Try
   End Sub
   ''' <summary>
   ''' Scans every host listed in tblServers for StrDomainName and updates that host's rows in
   ''' strResultTableName, using StoreApplicationInstallDetails in built-in mode. Hosts without
   ''' remote registry access are skipped with no error entry. strDatabaseName should already be a
   ''' full path; CollectBuiltinReportData passes one.
   ''' </summary>
   Public Sub StoreBuiltinInstalledAppsDetails(ByVal StrDomainName As String, ByVal strDatabaseName As String, ByVal strResultTableName As String)
      Dim objdestDB As Object = Nothing
      Dim objdestRecordset As Object = Nothing
      Dim strHostname As String = String.Empty
      Dim strsqlStmt As String = String.Empty
      Dim strRegistrykey As String
      Try
         If OpenConnection(objdestDB, strDatabaseName) Then
            strsqlStmt = "Select * from [tblServers] where [Domain Name]=" & Quotes(StrDomainName)
            ' The tblServers recordset is opened with an optimistic lock, although only Host Name
            ' is read from it. Each host's updates happen on the separate connection the called
            ' method opens.
            If OpenRecordSet(objdestRecordset, strsqlStmt, objdestDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
               While Not objDestRecordset.EOF
                  strHostname = objdestRecordset.Fields("Host Name").value
                  If strHostname IsNot Nothing Then
                     strRegistrykey = INSTALLED_APPLICATION_REGISTRY_KEY
                     If IsRegistryAccessAllowed(strHostname, strRegistrykey) Then
                        Call StoreApplicationInstallDetails(strHostname, strDatabaseName, strResultTableName, True)
                     End If
                  End If
                  objdestRecordset.MoveNext()
               End While
               Call CloseRecordset(objdestRecordset)
            End If
            Call CloseConnection(objDestDB)
         End If
      Catch ex As Exception
         ' An exception while reading tblServers ends the walk for the whole domain. Exceptions
         ' inside StoreApplicationInstallDetails are caught there and do not reach this handler.
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Storebyuiltininstalledappsdetails")
      Finally
         If objdestDB IsNot Nothing Then Call CloseConnection(objdestDB)
         If objdestRecordset IsNot Nothing Then Call CloseRecordset(objdestRecordset)
      End Try
   End Sub
   ''' <summary>
   ''' Performs the same row-to-subkey matching as StoreApplicationInstallDetails, but against the
   ''' Wow6432Node uninstall key. On a match it writes Publisher and Readme as well as the size.
   ''' GetInstalledApplications calls it for every host whose reported architecture is not x86.
   ''' </summary>
   Private Sub StoreApplicationInstallDetailsForX64(ByVal strhostname As String, ByVal strDatabaseName As String, ByVal strtableName As String, ByVal blnIsBuiltinReport As Boolean)
      'Assigning the date which is stored into the table
      Dim objdestDB As Object = Nothing
      Dim objdestRecordSet As Object = Nothing
      Dim strReportApplicationname As String
      Dim strsqlStmt As String = String.Empty
      Dim objkey As RegistryKey = Nothing
      Dim objsubkey As RegistryKey = Nothing
      Dim objbasekey As RegistryKey = Nothing
      Dim strSubKeyList() As String
      Dim strPublisher As String = String.Empty
      Dim insubkey As Integer
      Dim strapplicationName As String = String.Empty
      Dim strVersion As String = String.Empty
      Dim strLocation As String = String.Empty
      Dim strSize As String = String.Empty
      Dim strReadme As String = String.Empty
      Dim Estimate As Long = 0
      Try
         ' WriteToLog also traces progress through this method, using fixed descriptions with
         ' Err.Number as the code, so the log gains entries even when a host is processed without
         ' trouble.
         WriteToLog(Err.Number, "Inside x64 function", "Test", "GetInstalled applications-5")
         objbasekey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, strhostname)
         ' Registry key names are case-insensitive, so this upper-case path opens the same key as
         ' the mixed-case form.
         objkey = objbasekey.OpenSubKey("SOFTWARE\Wow6432Node\MICROSOFT\WINDOWS\CURRENTVERSION\UNINSTALL", False)
         ' Reading objkey.Name means that a host without this key, where OpenSubKey returns
         ' Nothing, throws on this line and goes to Catch before the database is touched.
         WriteToLog(Err.Number, "Inside x64 function", objkey.Name, "GetInstalled applications-5")
         strSubKeyList = objkey.GetSubKeyNames
         If OpenConnection(objdestDB, strDatabaseName) Then

            'Open the Recordset
            If Not blnIsBuiltinReport Then
               strsqlStmt = "Select * from [" & strtableName & "] where [Host Name]=" & Quotes(strhostname)
            Else
               strsqlStmt = "Select * from [" & strtableName & "] where [ServerName]=" & Quotes(strhostname)
            End If
            If OpenRecordSet(objdestRecordSet, strsqlStmt, objdestDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
               WriteToLog(Err.Number, "After Record set open", "Test", "GetInstalled applications-4")
               While Not objdestRecordSet.eof
                  For insubkey = 0 To objkey.SubKeyCount - 1
                     WriteToLog(Err.Number, "Inside Index count", "Test", "GetInstalled applications-5")
                     objsubkey = objbasekey.OpenSubKey("SOFTWARE\Wow6432Node\MICROSOFT\WINDOWS\CURRENTVERSION\UNINSTALL\" & strSubKeyList(insubkey), False)
                     strPublisher = String.Empty
                     strVersion = String.Empty
                     strLocation = String.Empty
                     strSize = String.Empty
                     strReadme = String.Empty
                     Estimate = 0
                     strapplicationName = CStr(objsubkey.GetValue("DisplayName"))
                     strReportApplicationname = String.Empty
                     ' Read Installed Application Name and store it in the database
                     If Not blnIsBuiltinReport Then
                        strReportApplicationname = objdestRecordSet.fields("Application Name").value
                     Else
                        strReportApplicationname = objdestRecordset.fields("ApplicationName").value
                     End If
                     If strapplicationName <> "" Then
                        If strReportApplicationname = strapplicationName Then
                           ' Publisher and Readme are copied as GetValue returns them. A value
                           ' missing from the subkey comes back as Nothing.
                           strPublisher = objsubkey.GetValue("Publisher")
                           'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                           objdestRecordSet("Publisher") = strPublisher
                           strReadme = objsubkey.GetValue("Readme")
                           'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                           objdestRecordSet("Readme") = strReadme
                           ' Size handling matches the native-key version: a nonzero EstimatedSize
                           ' is stored as a number, and a missing or zero value is stored as
                           ' "Unknown".
                           Estimate = CLng(objsubkey.GetValue("EstimatedSize"))
                           If Estimate <> 0 Then
                              'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                              objdestRecordSet("Size (KB)") = Estimate
                           Else
                              'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                              objdestRecordSet("Size (KB)") = "Unknown"
                           End If
                           WriteToLog(Err.Number, "Before update recordset", "Test", "GetInstalled applications-4")
                           'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                           objdestRecordSet.Update()

                           'if update failed then 
                           If Err.Number Then
                              'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                              objdestRecordSet.CancelUpdate()

                              'log it
                              WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRegistryInstallDetailsX64")
                           End If
                        End If
                     End If
                     objsubkey.Close()
                  Next

                  'Obtain the Next record
                  'UPGRADE_WARNING: Couldn't resolve default property of object objdestRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                  objdestRecordSet.Movenext()
               End While

               Call CloseRecordset(objdestRecordSet)
            End If
            Call CloseConnection(objdestDB)
         End If
      Catch ex As Exception
         ' Logged under the procedure name StoreApplicationInstallDetails, the same label the
         ' native-key method uses.
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreApplicationInstallDetails")
      Finally
         If objdestDB IsNot Nothing Then Call CloseConnection(objdestDB)
         If objdestRecordSet IsNot Nothing Then Call CloseRecordset(objdestRecordSet)
         If objsubkey IsNot Nothing Then objsubkey.Close()
         If objkey IsNot Nothing Then objkey.Close()
         If objbasekey IsNot Nothing Then objbasekey.Close()
      End Try
   End Sub

   ''' <summary>
   ''' Walks the same host lists as GetInstalledApplications, with three differences visible here.
   ''' Each host is first probed with IsHostAvailable and skipped when unavailable. Credentials can
   ''' be taken from mobjConnectionMGR per domain when blnUseConnectionMGR is True. Every accessible
   ''' host is read from the native uninstall key, with no architecture check. Cancel stays disabled
   ''' for the whole walk.
   ''' </summary>
   Public Sub GetInstalledApplications_orginal(ByVal iScanoption As Long, ByVal strDatabaseName As String)
      On Error Resume Next
      Dim blnUseConnectionMGR As Boolean
      Dim blnIsHostAvailable As Boolean
      Dim iNumRecs As Integer
      Dim iCurrentRec As Integer
      Dim lngErrNo As Integer
      Dim objdestDB As Object = Nothing
      Dim objSrcDB As Object = Nothing
      Dim strRegistrykey As String
      Dim strhostname As String
      Dim strDomainName As String
      Dim objdestRecordSet As Object = Nothing
      Dim strReportType As String
      Dim objSrcRecordSet As Object = Nothing
      Dim objObjectConnectionMGR As Object = Nothing
      Dim strSqlQuery As String
      Dim strDBTableName As String = ""
      Dim strwheraCondition As String
      Dim strErrParams As Object = Nothing
      Dim strTempDB As String
      Dim objConMGRStatus As mVariables.ConMGRConnectionStatusEnum

      objConMGRStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
      strwheraCondition = "[Domain Name] = " & Quotes(mstrDomainName)
      If iScanoption = ScanOptionEnum.SCAN_OPTION_ALL Then
         Call GetComputersInDomain(mstrDomainName, strDatabaseName)
         strTempDB = strDatabaseName
         strDBTableName = "tblServers"
      ElseIf iScanoption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
         strTempDB = strDatabaseName
         strDBTableName = "tblDomainSummaryHostsList"
      ElseIf iScanoption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
         strTempDB = strDatabaseName
         strDBTableName = "tblProfileComputerList"
         strwheraCondition = strwheraCondition & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
      End If
      strSqlQuery = "SELECT * from " & strDBTableName & " WHERE " & strwheraCondition

      blnIsHostAvailable = True
      iNumRecs = GetRecordCount(strDBTableName, strDatabaseName, "[Domain Name] = " & Quotes(mstrDomainName))
      objProcessingDlg.SetMaxProgressBarValue(iNumRecs)

      'Updating the progress dialog
      objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
      Call objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)
      Call objProcessingDlg.EnableCancelButton(False)

      If OpenConnection(objdestDB, strDatabaseName) Then
         If OpenRecordSet(objdestRecordSet, "SELECT * FROM tblApplicationSummary WHERE 1=2", objdestDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
            If OpenConnection(objSrcDB, strDatabaseName) Then
               If OpenRecordSet(objSrcRecordSet, strSqlQuery, objSrcDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then

                  While Not mblnReportCollectionCanceled And Not objSrcRecordSet.EOF
                     If GetInputState() <> 0 Then System.Windows.Forms.Application.DoEvents()

                     strhostname = objSrcRecordset("Host Name").value
                     strDomainName = objSrcRecordset("Domain Name").value

                     ' A False result skips the registry work for this host without writing an
                     ' error row, but the host still advances progress.
                     blnIsHostAvailable = IsHostAvailable(strhostname, lngErrNo, strErrParams)


                     If blnUseConnectionMGR Then
                        ' When this branch runs, the connection manager writes the domain's user
                        ' name and password into the instance fields. They replace the values set
                        ' through ConnectAsUser and ConnectAsPassword for the rest of this
                        ' object's life.
                        If mobjConnectionMGR.GetConnectionObject(strDomainName, objObjectConnectionMGR) Then
                           'UPGRADE_WARNING: Couldn't resolve default property of object objObjectConnectionMGR.GetInfo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                           mstrUserName = objObjectConnectionMGR.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
                           'UPGRADE_WARNING: Couldn't resolve default property of object objObjectConnectionMGR.GetInfo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                           mstrPassword = objObjectConnectionMGR.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
                           ' Only the local per-domain object is released; mobjConnectionMGR
                           ' itself is kept for the next host.
                           objObjectConnectionMGR = Nothing 'Disconnect
                        End If
                     End If

                     If blnIsHostAvailable Then
                        If Not IsNothing(strErrParams) Then strErrParams = Nothing
                        strRegistrykey = INSTALLED_APPLICATION_REGISTRY_KEY
                        If IsRegistryAccessAllowed(strhostname, strRegistrykey) Then
                           Call StoreApplicationInstallDetails(strhostname, strDatabaseName, "tblApplicationSummary", False)
                        Else
                           Call SetErrorInfo(strDatabaseName, strhostname, mstrTabName, "RemoteregistryAcces-Domains", strErrParams(0), strErrParams(1), MODULE_NAME, "GetPrinterInfo")
                           strErrParams = Nothing
                        End If
                     End If

                     'show progress
                     iCurrentRec = iCurrentRec + 1
                     Call objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)

                     'Obtain the Next record
                     objSrcRecordset.MoveNext()
                  End While
                  Call CloseRecordset(objSrcRecordSet)
               End If
               Call CloseConnection(objSrcDB)
            End If
            Call CloseRecordset(objdestRecordset)
         End If
         Call CloseConnection(objdestDB)
      End If

      If Not objdestRecordSet Is Nothing Then Call CloseRecordset(objdestRecordSet)
      If Not objSrcRecordSet Is Nothing Then Call CloseRecordset(objSrcRecordSet)
      If Not objdestDB Is Nothing Then Call CloseConnection(objdestDB)
      If Not objSrcDB Is Nothing Then Call CloseConnection(objSrcDB)

      If Not IsNothing(strErrParams) Then strErrParams = Nothing
      objObjectConnectionMGR = Nothing
   End Sub

   ''' <summary>
   ''' Walks the same host lists as GetInstalledApplications, but appends two tblDomainSummary rows
   ''' for each accessible host: one with the system type and one with the processor identifier.
   ''' Access is checked against the uninstall key, although the values are read from the Session
   ''' Manager Environment key. Cancel stays disabled throughout.
   ''' </summary>
   Public Sub GetDomainSummary22(ByVal iScanoption As Long, ByVal strDatabaseName As String)
      On Error Resume Next
      Dim blnIsHostAvailable As Boolean
      Dim iNumRecs As Integer
      Dim iCurrentRec As Integer
      Dim lngErrNo As Integer
      Dim objdestDB As Object = Nothing
      Dim objSrcDB As Object = Nothing
      Dim strRegistrykey As String
      Dim strhostname As String
      Dim strDomainName As String
      Dim objdestRecordSet As Object = Nothing
      Dim strReportType As String
      Dim objSrcRecordSet As Object = Nothing
      Dim objObjectConnectionMGR As Object = Nothing
      Dim strSqlQuery As String
      Dim strDBTableName As String = ""
      Dim strwheraCondition As String
      Dim strErrParams As Object = Nothing
      Dim strTempDB As String
      Dim objConMGRStatus As mVariables.ConMGRConnectionStatusEnum
      Dim strOSArchStatus As String = String.Empty

      objConMGRStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
      strwheraCondition = "[Domain Name] = " & Quotes(mstrDomainName)
      If iScanoption = ScanOptionEnum.SCAN_OPTION_ALL Then
         Call GetComputersInDomain(mstrDomainName, strDatabaseName)
         strTempDB = strDatabaseName
         strDBTableName = "tblServers"
      ElseIf iScanoption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
         strTempDB = strDatabaseName
         strDBTableName = "tblDomainSummaryHostsList"
      ElseIf iScanoption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
         strTempDB = strDatabaseName
         strDBTableName = "tblProfileComputerList"
         strwheraCondition = strwheraCondition & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
      End If
      strSqlQuery = "SELECT * from " & strDBTableName & " WHERE " & strwheraCondition

      blnIsHostAvailable = True
      iNumRecs = GetRecordCount(strDBTableName, strDatabaseName, "[Domain Name] = " & Quotes(mstrDomainName))
      objProcessingDlg.SetMaxProgressBarValue(iNumRecs)

      'Updating the progress dialog
      objProcessingDlg.SetReportDescription("Collecting " & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
      Call objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)
      Call objProcessingDlg.EnableCancelButton(False)

      If OpenConnection(objdestDB, strDatabaseName) Then
         ' Opened empty with WHERE 1=2 and left untouched. Each summary row is appended on its own
         ' connection by the two Store methods.
         If OpenRecordSet(objdestRecordSet, "SELECT * FROM [tblDomainSummary] WHERE 1=2", objdestDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
            If OpenConnection(objSrcDB, strDatabaseName) Then
               If OpenRecordSet(objSrcRecordSet, strSqlQuery, objSrcDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then

                  While Not mblnReportCollectionCanceled And Not objSrcRecordSet.EOF
                     If GetInputState() <> 0 Then System.Windows.Forms.Application.DoEvents()

                     strhostname = objSrcRecordset("Host Name").value
                     strDomainName = objSrcRecordset("Domain Name").value

                     strRegistrykey = INSTALLED_APPLICATION_REGISTRY_KEY
                     If IsRegistryAccessAllowed(strhostname, strRegistrykey) Then
                        ' Called in this order, they add the System Type row and then the
                        ' Processor row. Each host thus contributes two rows with the same Domain
                        ' Name and Host Name.
                        Call StoreDomainSummaryArchitecture(strDomainName, strhostname, strDatabaseName, "tblDomainSummary", False)
                        Call StoreDomainSummaryIdentifier(strDomainName, strhostname, strDatabaseName, "tblDomainSummary", False)
                     Else
                        Call SetErrorInfo(strDatabaseName, strhostname, mstrTabName, "RemoteregistryAcces-Domains", strErrParams(0), strErrParams(1), MODULE_NAME, "GetPrinterInfo")
                        strErrParams = Nothing
                     End If

                     'show progress
                     iCurrentRec = iCurrentRec + 1
                     Call objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)

                     'Obtain the Next record
                     objSrcRecordset.MoveNext()
                  End While
                  Call CloseRecordset(objSrcRecordSet)
               End If
               Call CloseConnection(objSrcDB)
            End If
            Call CloseRecordset(objdestRecordset)
         End If
         Call CloseConnection(objdestDB)
      End If

      If Not objdestRecordSet Is Nothing Then Call CloseRecordset(objdestRecordSet)
      If Not objSrcRecordSet Is Nothing Then Call CloseRecordset(objSrcRecordSet)
      If Not objdestDB Is Nothing Then Call CloseConnection(objdestDB)
      If Not objSrcDB Is Nothing Then Call CloseConnection(objSrcDB)

      If Not IsNothing(strErrParams) Then strErrParams = Nothing
      objObjectConnectionMGR = Nothing
   End Sub
   ''' <summary>
   ''' Appends one tblDomainSummary row for a host. Its Attribute holds the PROCESSOR_ARCHITECTURE
   ''' value from the remote Session Manager Environment key. For "AMD64" the Attribute reads
   ''' "System Type : AMD64- based PC". The destination table is fixed in the query, so strtableName
   ''' and blnIsBuiltinReport do not change where the row goes.
   ''' </summary>
   Private Sub StoreDomainSummaryArchitecture(ByVal strDomainName As String, ByVal strhostname As String, ByVal strDatabaseName As String, ByVal strtableName As String, ByVal blnIsBuiltinReport As Boolean)
      'Reads the processor architecture from the remote registry
      Dim objkey As RegistryKey = Nothing
      Dim objdestDB As Object = Nothing
      Dim objdestRecordSet As Object = Nothing
      Dim strsqlStmt As String = String.Empty
      Dim strReportApplicationname As String = String.Empty
      Dim strattribute As String
      Try
         ' If the Environment key is missing, objkey is Nothing and the GetValue call below throws
         ' into Catch. The new row then never reaches Update.
         objkey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, strhostname).OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)
         If OpenConnection(objdestDB, strDataBaseName) Then
            ' The whole table is selected only so AddNew can append to it; no existing rows are
            ' read or changed.
            strsqlStmt = "Select * from tblDomainSummary"
            ' The new row gets the domain, the host and one attribute string. A missing
            ' PROCESSOR_ARCHITECTURE value makes ToString throw, which skips Update and goes to
            ' Catch.
            If OpenRecordSet(objdestRecordSet, strsqlStmt, objdestDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet.Addnew()
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet("Domain Name") = strDomainName
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet("Host Name") = strhostname
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               'Reading System type from the registry and storing it in the database
               strattribute = "System Type :" & Space(1) & objkey.GetValue("PROCESSOR_ARCHITECTURE").ToString & "- based PC"
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet("Attribute") = strattribute
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet.Update()
               'if update failed then 
               If Err.Number Then
                  'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                  objdestRecordSet.CancelUpdate()

                  WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreDomainSummaryArchitecture-Update Failed")
               End If
               Call CloseRecordset(objdestRecordSet)
            End If
            Call CloseConnection(objdestDB)
         End If
      Catch ex As Exception
         ' Failures are logged per host and not rethrown, so the caller goes on to
         ' StoreDomainSummaryIdentifier and to the next host.
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreDomainSummaryArchitecture")
      Finally
         If objdestDB IsNot Nothing Then Call CloseConnection(objdestDB)
         If objdestRecordSet IsNot Nothing Then Call CloseRecordset(objdestRecordSet)
      End Try
   End Sub
   ''' <summary>
   ''' Appends a second tblDomainSummary row for the host, whose Attribute is "Processor : "
   ''' followed by the remote PROCESSOR_IDENTIFIER value. It opens its own remote key and database
   ''' connection, separate from StoreDomainSummaryArchitecture, so one of the two rows can be
   ''' written while the other fails.
   ''' </summary>
   Private Sub StoreDomainSummaryIdentifier(ByVal strDomainName As String, ByVal strhostname As String, ByVal strDatabaseName As String, ByVal strtableName As String, ByVal blnIsBuiltinReport As Boolean)
      'Reads the processor identifier from the remote registry
      Dim objkey As RegistryKey = Nothing
      Dim objdestDB As Object = Nothing
      Dim objdestRecordSet As Object = Nothing
      Dim strsqlStmt As String = String.Empty
      Dim strReportApplicationname As String = String.Empty
      Dim strattribute As String
      Try
         objkey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, strhostname).OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)
         If OpenConnection(objdestDB, strDataBaseName) Then
            strsqlStmt = "Select * from tblDomainSummary"
            ' The whole table is selected only for AddNew. The fixed table name means strtableName
            ' does not affect where the row goes.
            If OpenRecordSet(objdestRecordSet, strsqlStmt, objdestDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet.Addnew()
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet("Domain Name") = strDomainName
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet("Host Name") = strhostname
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               'Reading Processor identifier from the registry and storing it in the database
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet("Attribute") = "Processor :" & Space(1) & objkey.GetValue("PROCESSOR_IDENTIFIER").ToString
               'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               objdestRecordSet.Update()
               'if update failed then 
               If Err.Number Then
                  'UPGRADE_WARNING: Couldn't resolve default property of object objrecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                  objdestRecordSet.CancelUpdate()

                  WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreDomainSummaryIdentifier-UpdateFailed")
               End If
               Call CloseRecordset(objdestRecordSet)
            End If
            Call CloseConnection(objdestDB)
         End If
      Catch ex As Exception
         ' Logged and not rethrown, so one host's failure does not stop GetSummaryInfo's loop.
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreDomainSummaryIdentifier")
      Finally
         If objdestDB IsNot Nothing Then Call CloseConnection(objdestDB)
         If objdestRecordSet IsNot Nothing Then Call CloseRecordset(objdestRecordSet)
      End Try
   End Sub

   ''' <summary>
   ''' Runs the summary collection for PrepareReport. It chooses a host list from the scan option
   ''' and EnumMode, then for each host with a readable Session Manager Environment key appends the
   ''' architecture and processor rows to tblDomainSummary. Hosts without access are only written to
   ''' the log with code 5; no error row goes to the database. Collectdata's dialog must be open.
   ''' </summary>
   Private Function GetSummaryInfo(ByVal iScanOption As Integer, ByVal strDataBaseName As String) As Boolean
      Dim blnIsHostAvailable, blnGetSummaryInfo As Boolean
      Dim blnIsTempDb, blnDBTemp As Boolean
      Dim lngErrNo, iNumRecs, iCurrentRec As Integer
      Dim objDestDB, objDDB As Object
      Dim objSrcDB As Object = Nothing
      Dim strwheraCondition As String
      Dim strTempDB As String = String.Empty
      Dim strDBTableName As String = ""
      Dim strhostname As String = String.Empty
      Dim strDomainName As String = String.Empty
      Dim objConMGRStatus As mVariables.ConMGRConnectionStatusEnum
      Dim objSrcRecordset As Object = Nothing
      Dim objObjectConnectionMGR As Object = Nothing
      Dim strSqlQuery As String = Nothing
      Dim strErrParams As String
      Dim rsTemp As Object = Nothing
      Dim iTempNumRecs As Integer = 0
      Dim iTempCurrentRec As Integer = 0
      Dim blnTempdbFlag As Boolean = False
      Dim objTempdb As Object = Nothing
      Dim strDebugCode As String

      Try

         objConMGRStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
         strwheraCondition = "[Domain Name] = " & Quotes(mstrDomainName)

         ' Decide whether to collect data from tmp database and mst db
         If iScanOption = ScanOptionEnum.SCAN_OPTION_ALL Then
            ' EnumMode 0 refreshes the domain's computers before reading tblServers. Any other
            ' value reads tblDomainSummaryHostsList without a refresh.
            If (EnumMode = 0) Then
               Call GetComputersInDomain(mstrDomainName, strDataBaseName)
               strTempDB = strDataBaseName
               strDBTableName = "tblServers"
            Else
               strTempDB = strDataBaseName
               strDBTableName = "tblDomainSummaryHostsList"
            End If
         ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
            strTempDB = strDataBaseName
            strDBTableName = "tblDomainSummaryHostsList"
         ElseIf iScanOption = ScanOptionEnum.SCAN_OPTION_FROM_SCAN_PROFILE Then
            strTempDB = strDataBaseName
            strDBTableName = "tblProfileComputerList"
            strwheraCondition = strwheraCondition & " AND [Profile Name] = " & Quotes(mstrScanProfileName)
         End If
        
         strSqlQuery = "SELECT * from " & strDBTableName & " WHERE " & strwheraCondition
         blnGetSummaryInfo = True
         ' Here the record count uses the full condition, profile filter included, against the
         ' same table the query reads. The progress total therefore equals the number of rows
         ' walked.
         iNumRecs = GetRecordCount(strDBTableName, strDataBaseName, strwheraCondition)

         objProcessingDlg.SetMaxProgressBarValue(iNumRecs)

         'Updating the progress dialog
         objProcessingDlg.SetReportDescription("Collecting" & Space(1) & mstrTabName & " Information for " & Quotes(mstrDomainName) & "...")
         Call objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)
         Call objProcessingDlg.EnableCancelButton(False)

         ' Opened on strTempDB, which every scan-option branch above sets to strDataBaseName.
         If OpenConnection(objSrcDB, strTempDB) Then
            If OpenRecordSet(objSrcRecordset, strSqlQuery, objSrcDB, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
               While Not mblnReportCollectionCanceled And Not objSrcRecordset.EOF
                  If GetInputState() <> 0 Then System.Windows.Forms.Application.DoEvents()
                  strhostname = objSrcRecordset("Host Name").value
                  strDomainName = objSrcRecordset("Domain Name").value
                  ' Cancel is disabled before the loop and enabled again for each host, so an
                  ' empty host list never enables it.
                  objProcessingDlg.EnableCancelButton(True)

                  'If the host is available then get the information
                  Dim strRegkey As String = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"
                  ' Access is checked on the same key the two Store methods read, so a host that
                  ' passes can usually be read by both.
                  If IsRegistryAccessAllowed(strhostname, strRegkey) Then
                     ' Each accessible host adds two rows, architecture first and processor
                     ' identifier second.
                     Call StoreDomainSummaryArchitecture(strDomainName, strhostname, strDataBaseName, " tblDomainSummary", False)
                     Call StoreDomainSummaryIdentifier(strDomainName, strhostname, strDataBaseName, " tblDomainSummary", False)
                  Else
                     ' Denied hosts are written to the log only. Unlike GetInstalledApplications,
                     ' no SetErrorInfo row is written for them.
                     Call WriteToLog(5, "No Access to the Remote Registry", MODULE_NAME, "GetSummaryInfo")
                  End If
                  iCurrentRec = iCurrentRec + 1
                  objSrcRecordset.MoveNext()
                  ' Progress is reported after MoveNext. With 5 hosts the dialog shows 1 of 5 once
                  ' the first host is done and 5 of 5 when the loop ends.
                  objProcessingDlg.SetProgress(iCurrentRec, iNumRecs)
               End While

               Call CloseRecordset(objSrcRecordSet)
            End If 'Open recordset
            Call CloseConnection(objSrcDB)
         End If

      Catch ex As Exception
         Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSummaryInfo")

      Finally
         ' Finally closes the connection and recordset if they are still referenced and sets them
         ' to Nothing. It runs after the normal-path closes as well as after an exception.
         If Not objSrcDB Is Nothing Then
            Call CloseConnection(objSrcDB)
            objSrcDB = Nothing
         End If
         If Not objSrcRecordset Is Nothing Then
            Call CloseRecordset(objSrcRecordset)
            objSrcRecordset = Nothing
         End If
         rsTemp = Nothing
      End Try

   End Function

End Class
