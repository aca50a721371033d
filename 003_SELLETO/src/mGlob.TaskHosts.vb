' Copies a task's host-related rows from a source database into a target database inside one
' target transaction. It covers host scan options, domain scan options, domain host lists and
' report host input settings. Direction depends on the move mode. In "Temp" mode each target table
' is emptied and only the task's source rows are copied. In any other mode, only the task's target
' rows are deleted and every source row is copied and stamped with the task name. Any source query
' that cannot be opened, or any runtime error, ends in a shared cleanup block that rolls back the
' target and closes both connections.
Option Strict Off
Option Explicit On

Imports System.DirectoryServices
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Threading.WaitHandle
Imports Pelvera.Win32.WindowsManagement
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.SqlClient
Imports ARKManager70.Report.ARKCredentialManager
Imports ARKManager70

Partial Module mGlob
#Region "Move host info of reports for task selected in Delete Task"

    ''' <summary>
    ''' The flags pick which table groups are copied. Host scan options are always copied. Domain
    ''' tables are copied only for a standard task with a name. Host input settings are copied when
    ''' any of the three flags is set. The ByRef arguments are only read here.
    ''' </summary>
    Private Sub MoveHostsInfoOfReportsForTask(ByRef strMoveDataTo As String, ByRef strSourceDB As String, ByRef strDestDB As String, ByRef blnStandardTask As Boolean, Optional ByRef strTaskName As String = "", Optional ByRef blnpermissionreport As Boolean = False, Optional ByRef blnbuiltinreports As Boolean = False)
        ' A failing Execute, field read or source query is logged and undoes every change made to
        ' the target.
        On Error GoTo MoveFailed

        Dim adoConnection_Source As Object
        Dim adoConnection_Target As Object
        Dim adoRecordset As Object
        Dim strSelectQuery As String
        ' One recordset object is reused for every source query, so each loop must finish before
        ' the next OpenRecordSet call reuses it.
        adoRecordset = Nothing
        adoConnection_Source = CreateObject("ADODB.Connection")
        adoConnection_Target = CreateObject("ADODB.Connection")
        adoRecordset = CreateObject("ADODB.Recordset")
        ' If either connection fails to open, nothing is copied and no transaction is started. The
        ' sub still reaches Exit Sub, so the failure is silent and is not logged.
        If OpenConnection(adoConnection_Source, strSourceDB) Then
            If OpenConnection(adoConnection_Target, strDestDB) Then
                ' Only the target is transactional. Reads from the source need no transaction.
                adoConnection_Target.BeginTrans()
                'delete all the records from the hostinfo related tables of the task
                Dim strHostScanoptionsTable As String
                Dim strHostScanoptionsTable_temp As String
                Dim strDomainScanOptionsTable As String
                Dim strDomainScanOptionsTable_temp As String
                Dim strDomainSummaryHostsListTable As String
                Dim strDomainSummaryHostsListTable_temp As String
                Dim strSelectDomainSummaryHostsListHostQuery As String
                Dim strSelectDomainScanOptionListHostQuery As String
                Dim strHostSettingsTable As String
                Dim strHostSettingsTable_temp As String
                Dim strSelectQueryForTable As String

                ' Example with task "T1" in "Temp" mode: the target tblSchedules is emptied and
                ' only source rows with TaskName 'T1' are read. In other modes, target rows for
                ' 'T1' are deleted and every source row is read, so the source is expected to hold
                ' just this task.
                If strMoveDataTo = "Temp" Then
                    strHostScanoptionsTable = "tblSchedules"
                    strHostScanoptionsTable_temp = strHostScanoptionsTable
                    strSelectQuery = "Select * from " & strHostScanoptionsTable & " Where [TaskName] = " & Quotes(strTaskName)
                    ' Clearing the whole target table means the target ends up holding only the
                    ' one task being copied.
                    adoConnection_Target.Execute("Delete from " & strHostScanoptionsTable_temp, , adExecuteNoRecords)
                Else
                    strHostScanoptionsTable = "tblSchedules"
                    strHostScanoptionsTable_temp = strHostScanoptionsTable
                    strSelectQuery = "Select * from " & strHostScanoptionsTable

                    adoConnection_Target.Execute("Delete from " & strHostScanoptionsTable_temp & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
                End If

                ' A forward-only, read-only cursor is enough because rows are read once in order
                ' and written through separate Execute calls.
                If OpenRecordSet(adoRecordset, strSelectQuery, adoConnection_Source, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    Do While Not adoRecordset.EOF
                        ' Apart from a space in the column list, both flag branches build the same
                        ' insert, so blnStandardTask does not change which rows are written here.
                        If blnStandardTask = True Then
                            'Host Scan Option table
                            If Not ISEmpty(strTaskName) Then
                                ' Every copied row is stamped with strTaskName rather than the
                                ' source's own TaskName. Host Input Option passes through Nvl with
                                ' a default of 0, and the other fields go through Quotes.
                                adoConnection_Target.Execute("Insert into " & strHostScanoptionsTable_temp & "([TaskName],[Src Name],[RLevel],[STab],[Host Input Option]) " & "values(" & Quotes(strTaskName) & "," & Quotes(adoRecordset("Src Name").Value) & "," & Quotes(adoRecordset("RLevel").Value) & "," & Quotes(adoRecordset("STab").Value) & "," & Nvl(adoRecordset("Host Input Option").Value, 0) & ")")
                            Else
                                adoConnection_Target.Execute("Insert into " & strHostScanoptionsTable_temp & "([Src Name],[RLevel],[STab],[Host Input Option]) " & "values(" & Quotes(adoRecordset("Src Name").Value) & "," & Quotes(adoRecordset("RLevel").Value) & "," & Quotes(adoRecordset("STab").Value) & "," & Nvl(adoRecordset("Host Input Option").Value, 0) & ")")
                            End If
                        Else
                            'Host Scan Option table
                            If Not ISEmpty(strTaskName) Then
                                adoConnection_Target.Execute("Insert into " & strHostScanoptionsTable_temp & "([TaskName],[Src Name],[RLevel],[STab], [Host Input Option]) " & "values(" & Quotes(strTaskName) & "," & Quotes(adoRecordset("Src Name").Value) & "," & Quotes(adoRecordset("RLevel").Value) & "," & Quotes(adoRecordset("STab").Value) & "," & Nvl(adoRecordset("Host Input Option").Value, 0) & ")")
                            Else
                                adoConnection_Target.Execute("Insert into " & strHostScanoptionsTable_temp & "([Src Name],[RLevel],[STab], [Host Input Option]) " & "values(" & Quotes(adoRecordset("Src Name").Value) & "," & Quotes(adoRecordset("RLevel").Value) & "," & Quotes(adoRecordset("STab").Value) & "," & Nvl(adoRecordset("Host Input Option").Value, 0) & ")")
                            End If
                        End If
                        adoRecordset.MoveNext()
                    Loop
                    adoRecordset.Close()
                Else
                    ' Jumping to cleanup instead of continuing rolls back the delete already run
                    ' on the target, so that table is not left emptied without its copy.
                    GoTo MoveCleanup
                End If


                ' Domain rows are keyed by task, so they are skipped when no task name is given.
                If blnStandardTask And ISEmpty(strTaskName) = False Then
                    If strMoveDataTo = "Temp" Then
                        strDomainScanOptionsTable = "tblDomainScanOption"
                        strDomainScanOptionsTable_temp = strDomainScanOptionsTable
                        strDomainSummaryHostsListTable = "tblDomainSummaryHostsList"
                        strDomainSummaryHostsListTable_temp = strDomainSummaryHostsListTable
                        strSelectDomainScanOptionListHostQuery = "Select * from " & strDomainScanOptionsTable & " Where [TaskName] = " & Quotes(strTaskName)
                        strSelectDomainSummaryHostsListHostQuery = "Select * from " & strDomainSummaryHostsListTable & " Where [TaskName] = " & Quotes(strTaskName)
                        ' Both domain tables are cleared before either is refilled, so they stay
                        ' consistent with each other inside the transaction.
                        adoConnection_Target.Execute("Delete from " & strDomainScanOptionsTable_temp, , adExecuteNoRecords)
                        adoConnection_Target.Execute("Delete from " & strDomainSummaryHostsListTable_temp, , adExecuteNoRecords)
                    Else
                        strDomainScanOptionsTable = "tblDomainScanOption"
                        strDomainScanOptionsTable_temp = strDomainScanOptionsTable
                        strDomainSummaryHostsListTable = "tblDomainSummaryHostsList"
                        strDomainSummaryHostsListTable_temp = strDomainSummaryHostsListTable
                        strSelectDomainScanOptionListHostQuery = "Select * from " & strDomainScanOptionsTable
                        strSelectDomainSummaryHostsListHostQuery = "Select * from " & strDomainSummaryHostsListTable
                        adoConnection_Target.Execute("Delete from " & strDomainScanOptionsTable_temp & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
                        adoConnection_Target.Execute("Delete from " & strDomainSummaryHostsListTable_temp & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
                    End If

                    ' Source domain scan options are copied with the same mode rules as
                    ' tblSchedules: filtered by task in "Temp" mode, all rows otherwise.
                    If OpenRecordSet(adoRecordset, strSelectDomainScanOptionListHostQuery, adoConnection_Source, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                        Do While Not adoRecordset.EOF
                            adoConnection_Target.Execute("Insert into " & strDomainScanOptionsTable_temp & "([TaskName],[Report Name],[Domain Name],[Scan Option]) " & "values(" & Quotes(strTaskName) & "," & Quotes(adoRecordset("Report Name").Value) & "," & Quotes(adoRecordset("Domain Name").Value) & "," & Quotes(adoRecordset("Scan Option").Value) & ")")
                            adoRecordset.MoveNext()
                        Loop
                        adoRecordset.Close()
                    Else
                        GoTo MoveCleanup
                    End If


                    ' The host list is copied after the scan options. If this query fails, the
                    ' scan option inserts above are rolled back too.
                    If OpenRecordSet(adoRecordset, strSelectDomainSummaryHostsListHostQuery, adoConnection_Source, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                        Do While Not adoRecordset.EOF
                            adoConnection_Target.Execute("Insert into " & strDomainSummaryHostsListTable_temp & "([TaskName],[Domain Name],[Host Name]) " & "values(" & Quotes(strTaskName) & "," & Quotes(adoRecordset("Domain Name").Value) & "," & Quotes(adoRecordset("Host Name").Value) & ")")
                            adoRecordset.MoveNext()
                        Loop
                        adoRecordset.Close()
                    Else
                        GoTo MoveCleanup
                    End If
                End If

                ' Host input settings apply to standard, permission and built-in reports, so any
                ' one flag is enough to copy them.
                If blnStandardTask Or blnpermissionreport Or blnbuiltinreports Then
                    ' backup host input settings
                    If strMoveDataTo = "Temp" Then
                        strHostSettingsTable = "tblReportHostInputSettings"
                        strHostSettingsTable_temp = "tblReportHostInputSettings"
                        strSelectQueryForTable = "SELECT * FROM " & strHostSettingsTable & " WHERE [TaskName] = " & Quotes(strTaskName)
                        ' In "Temp" mode the whole settings table is cleared, matching how the
                        ' other tables are handled in this mode.
                        adoConnection_Target.Execute("DELETE FROM " & strHostSettingsTable_temp, , adExecuteNoRecords)


                    Else
                        strHostSettingsTable = "tblReportHostInputSettings"
                        strHostSettingsTable_temp = "tblReportHostInputSettings"
                        strSelectQueryForTable = "SELECT * FROM " & strHostSettingsTable
                        adoConnection_Target.Execute("DELETE FROM " & strHostSettingsTable_temp & " WHERE [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
                    End If
                    If OpenRecordSet(adoRecordset, strSelectQueryForTable, adoConnection_Source, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                        Do While Not adoRecordset.EOF
                            ' All five values go through Quotes, including Host Input Option,
                            ' which the tblSchedules insert writes without Quotes. The recordset
                            ' is not closed after this loop before the commit.
                            adoConnection_Target.Execute("INSERT INTO " & strHostSettingsTable_temp & "([TaskName], [Report Name], [Host Input Option], [Profile Name], [Profile Type]) VALUES(" & Quotes(strTaskName) & "," & Quotes(adoRecordset("Report Name").Value) & "," & Quotes(adoRecordset("Host Input Option").Value) & "," & Quotes(adoRecordset("Profile Name").Value) & "," & Quotes(adoRecordset("Profile Type").Value) & ")")
                            adoRecordset.MoveNext()
                        Loop
                    Else
                        GoTo MoveCleanup
                    End If
                End If

                ' The commit is reached only when every enabled table copied without a jump to
                ' cleanup. After this, later cleanup steps can no longer undo the copy.
                adoConnection_Target.CommitTrans()
                'Close the connection
                CloseConnection(adoConnection_Target)


            End If
            'Close the connection
            CloseConnection(adoConnection_Source)
        End If
        ' This is the normal exit. Exit Sub stops control from falling into the error handler and
        ' its rollback.
        adoRecordset = Nothing
        adoConnection_Source = Nothing
        adoConnection_Target = Nothing
        Exit Sub
' Runtime errors from any Execute, field read or recordset call land here once On Error GoTo is
' active.
MoveFailed:
        WriteToLog(Err.Number, Err.Description, "mGlob", "MoveHostsInfoOfReportsForTask")
        ' Resume clears the error state before cleanup, so the cleanup's own error handling starts
        ' fresh.
        Resume MoveCleanup
MoveCleanup:
        ' Errors are ignored from here on. This matters because cleanup can be reached before a
        ' transaction starts, or with connections that are already closed, and RollbackTrans or
        ' CloseConnection may then fail.
        On Error Resume Next
        ' This undoes every delete and insert on the target since BeginTrans, which leaves the
        ' target as it was before the call.
        adoConnection_Target.RollbackTrans()
        CloseConnection(adoConnection_Target)
        CloseConnection(adoConnection_Source)
        adoRecordset = Nothing
        adoConnection_Source = Nothing
        adoConnection_Target = Nothing
    End Sub


#End Region
End Module
