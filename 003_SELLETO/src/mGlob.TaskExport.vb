' Copies the report export settings for a task between two databases, from the table
' tblScheduledReports in the source to the same table in the destination. The strMoveDataTo
' argument picks the direction. With "Temp", the settings of one task go to a destination that is
' first emptied. With any other value, every source row replaces that task's rows in the
' destination. All destination writes share one transaction, so a failure anywhere leaves the
' destination as it was. Errors are logged and not raised to the caller.
Partial Module mGlob

    Private Sub MoveExportInfoOfReportsForTask( _
           ByRef strMoveDataTo As String, _
           ByRef strSourceDB As String, _
           ByRef strDestDB As String, _
           ByRef blnStandardTask As Boolean, _
           Optional ByRef strTaskName As String = "")
        'Input Parameters:
        'strMoveDataTo : Temp (copy data to temp tbl), Perm (copy data to perm tbl)        
        'Returns:none

        On Error GoTo ErrHnd
        Dim cnSourceDB, cnDestDB, rsExportInfo As Object
        Dim strTableName, strSQL As String
        Dim vCloseRs As Boolean
        ' True only while the destination transaction is open, so that ErrHnd calls RollbackTrans
        ' only when there is something to roll back.
        Dim blnInTrans As Boolean

        cnSourceDB = CreateObject("ADODB.Connection")
        cnDestDB = CreateObject("ADODB.Connection")
        rsExportInfo = CreateObject("ADODB.Recordset")

        ' The destination is opened only after the source opens, and the source is closed only
        ' inside the inner branch; ExitPoint closes whatever is still open.
        If OpenConnection(cnSourceDB, strSourceDB) Then
            If OpenConnection(cnDestDB, strDestDB) Then
                ' The transaction starts before the delete, so the delete and every insert commit
                ' or roll back as one unit.
                cnDestDB.BeginTrans()
                blnInTrans = True
                ' Move Export info from perm location to temp location
                If strMoveDataTo = "Temp" Then
                    ' With Temp, the source is filtered to one task and the whole destination
                    ' table is cleared. For example, with task "A", the destination ends up
                    ' holding only A's rows.
                    strTableName = "tblScheduledReports"
                    strSQL = "Select * from " & strTableName & " Where [TaskName] = " & Quotes(strTaskName)
                    cnDestDB.Execute("Delete from " & strTableName, , adExecuteNoRecords)
                Else
                    ' In this branch, every source row is read, but only the destination rows of
                    ' this task are removed. Other tasks stored in the destination survive, and
                    ' the copied rows are added to them.
                    strTableName = "tblScheduledReports"
                    strSQL = "Select * from " & strTableName
                    ' Delete the contents of the export table if it is being moved back to perm
                    cnDestDB.Execute("Delete from " & strTableName & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
                End If

                ' The delete above runs inside the destination transaction, so if this open fails,
                ' it is rolled back and the destination rows are kept.
                If OpenRecordSet(rsExportInfo, strSQL, cnSourceDB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    'Copy the export info from the source DB to dest DB
                    While Not rsExportInfo.EOF
                        'Copy Export setting for Standard task
                        If blnStandardTask Then
                            ' When a task name is given, it is written into TaskName on each row,
                            ' whatever TaskName the source row had. Otherwise TaskName is left out
                            ' of the insert.
                            If Not ISEmpty(strTaskName) Then
                                cnDestDB.Execute("Insert into " & strTableName & "([TaskName],[Report Name],[Export],[Export Path],[Export Format],[Print],[Printer],[Email],[Email Format],[To Address],[From Address],[Mail Subject],[Mail Body],[SMTP Server],[Is Zip],[Display Name] ) values(" & Quotes(strTaskName) & "," & Quotes(rsExportInfo("Report Name").value) & "," & Quotes(rsExportInfo("Export").value) & "," & Quotes(rsExportInfo("Export Path").value) & "," & Quotes(rsExportInfo("Export Format").value) & "," & Quotes(rsExportInfo("Print").value) & "," & Quotes(rsExportInfo("Printer").value) & "," & Quotes(rsExportInfo("Email").value) & "," & Quotes(rsExportInfo("Email Format").value) & "," & Quotes(rsExportInfo("To Address").value) & "," & Quotes(rsExportInfo("From Address").value) & "," & Quotes(rsExportInfo("Mail Subject").value) & "," & Quotes(rsExportInfo("Mail Body").value) & "," & Quotes(rsExportInfo("SMTP Server").value) & "," & Quotes(rsExportInfo("Is Zip").value) & "," & Quotes(rsExportInfo("Display Name").value) & ")")
                            Else
                                ' Each value goes through Quotes and is concatenated into the
                                ' statement, so every source value has to pass through Quotes to
                                ' form valid SQL.
                                cnDestDB.Execute("Insert into " & strTableName & "([Report Name],[Export],[Export Path],[Export Format],[Print],[Printer],[Email],[Email Format],[To Address],[From Address],[Mail Subject],[Mail Body],[SMTP Server],[Is Zip],[Display Name] ) values(" & Quotes(rsExportInfo("Report Name").value) & "," & Quotes(rsExportInfo("Export").value) & "," & Quotes(rsExportInfo("Export Path").value) & "," & Quotes(rsExportInfo("Export Format").value) & "," & Quotes(rsExportInfo("Print").value) & "," & Quotes(rsExportInfo("Printer").value) & "," & Quotes(rsExportInfo("Email").value) & "," & Quotes(rsExportInfo("Email Format").value) & "," & Quotes(rsExportInfo("To Address").value) & "," & Quotes(rsExportInfo("From Address").value) & "," & Quotes(rsExportInfo("Mail Subject").value) & "," & Quotes(rsExportInfo("Mail Body").value) & "," & Quotes(rsExportInfo("SMTP Server").value) & "," & Quotes(rsExportInfo("Is Zip").value) & "," & Quotes(rsExportInfo("Display Name").value) & ")")
                            End If
                        Else
                            'Copy Export setting for Custom Task
                            If Not ISEmpty(strTaskName) Then
                                ' Custom tasks also copy File Name and Report Title; the
                                ' standard-task inserts above leave these two columns out.
                                cnDestDB.Execute("Insert into " & strTableName & "([TaskName],[Report Name],[Export],[Export Path],[Export Format],[Print],[Printer],[File Name],[Report Title],[Email],[Email Format],[To Address],[From Address],[Mail Subject],[Mail Body],[SMTP Server],[Is Zip],[Display Name]) values(" & Quotes(strTaskName) & "," & Quotes(rsExportInfo("Report Name").value) & "," & Quotes(rsExportInfo("Export").value) & "," & Quotes(rsExportInfo("Export Path").value) & "," & Quotes(rsExportInfo("Export Format").value) & "," & Quotes(rsExportInfo("Print").value) & "," & Quotes(rsExportInfo("Printer").value) & "," & Quotes(rsExportInfo("File Name").value) & "," & Quotes(rsExportInfo("Report Title").value) & "," & Quotes(rsExportInfo("Email").value) & "," & Quotes(rsExportInfo("Email Format").value) & "," & Quotes(rsExportInfo("To Address").value) & "," & Quotes(rsExportInfo("From Address").value) & "," & Quotes(rsExportInfo("Mail Subject").value) & "," & Quotes(rsExportInfo("Mail Body").value) & "," & Quotes(rsExportInfo("SMTP Server").value) & "," & Quotes(rsExportInfo("Is Zip").value) & "," & Quotes(rsExportInfo("Display Name").value) & ")")
                            Else
                                cnDestDB.Execute("Insert into " & strTableName & "([Report Name],[Export],[Export Path],[Export Format],[Print],[Printer],[File Name],[Report Title],[Email],[Email Format],[To Address],[From Address],[Mail Subject],[Mail Body],[SMTP Server],[Is Zip],[Display Name]) values(" & Quotes(rsExportInfo("Report Name").value) & "," & Quotes(rsExportInfo("Export").value) & "," & Quotes(rsExportInfo("Export Path").value) & "," & Quotes(rsExportInfo("Export Format").value) & "," & Quotes(rsExportInfo("Print").value) & "," & Quotes(rsExportInfo("Printer").value) & "," & Quotes(rsExportInfo("File Name").value) & "," & Quotes(rsExportInfo("Report Title").value) & "," & Quotes(rsExportInfo("Email").value) & "," & Quotes(rsExportInfo("Email Format").value) & "," & Quotes(rsExportInfo("To Address").value) & "," & Quotes(rsExportInfo("From Address").value) & "," & Quotes(rsExportInfo("Mail Subject").value) & "," & Quotes(rsExportInfo("Mail Body").value) & "," & Quotes(rsExportInfo("SMTP Server").value) & "," & Quotes(rsExportInfo("Is Zip").value) & "," & Quotes(rsExportInfo("Display Name").value) & ")")
                            End If
                        End If
                        ' The cursor is forward-only, so each row is read once in order. An empty
                        ' source gives no inserts, but the earlier delete still commits.
                        rsExportInfo.MoveNext()
                    End While
                    ' The recordset is closed before the commit, so the source read is finished
                    ' when the destination changes become permanent.
                    vCloseRs = True
                    CloseRecordset(rsExportInfo, vCloseRs)
                    ' The flag is cleared before CommitTrans, so an error raised by the commit
                    ' does not lead ErrHnd to call RollbackTrans.
                    blnInTrans = False
                    cnDestDB.CommitTrans()
                Else
                    ' If the recordset cannot be opened, the delete is undone and no rows are
                    ' copied.
                    blnInTrans = False
                    cnDestDB.RollbackTrans()
                End If
                CloseConnection(cnSourceDB)
            End If
            CloseConnection(cnDestDB)
        End If

' Both the normal path and Resume from ErrHnd reach this point. The Nothing checks cover a
' CreateObject that failed before assignment, and here the recordset and both connections are
' closed whichever way the code got here.
ExitPoint:
        If Not rsExportInfo Is Nothing Then
            vCloseRs = True
            CloseRecordset(rsExportInfo, vCloseRs)
        End If
        If Not cnSourceDB Is Nothing Then
            CloseConnection(cnSourceDB)
        End If
        If Not cnDestDB Is Nothing Then
            CloseConnection(cnDestDB)
        End If
        Exit Sub
ErrHnd:
        ' Rows deleted or inserted before the failure are rolled back when the transaction is open.
        Call WriteToLog(Err.Number, Err.Description, "mGlob", "MoveExportInfoOfReportsForTask")
        ' On any error while the transaction is open, the destination keeps its state from before
        ' the call.
        If blnInTrans Then
            blnInTrans = False
            cnDestDB.RollbackTrans()
        End If
        ' Resume clears the error and runs the cleanup, and the sub then returns normally. A
        ' caller cannot tell a failed move from a successful one, except through the log written
        ' by WriteToLog.
        Resume ExitPoint
    End Sub


End Module
