' Copies domain scan settings and per-domain host lists from an older database into new tables,
' tagging each inserted row with the report name "Domains-Summary". Both routines open their own
' connection to the old database, read rows from the given source location and insert them into
' the named target table. Rows tied to a task are carried over only when tblScheduleMain, found
' under the SQL tables name plus the prefix, holds that task. Rows for option 0 of the "summary"
' task and host rows without a task are written without a TaskName. Errors are logged, not raised.
Imports SELLETOCommon

Partial Public Class DataHandler
#Region "Data Conversion"
#End Region

    ''' <summary>
    ''' Migrates scan options in three passes over the source: "summary" rows with option 0,
    ''' "summary" rows with option 1, then rows of every other task. On Error GoTo with Resume Next
    ''' means a failing statement is logged and execution carries on at the following line.
    ''' </summary>
    Private Sub MoveDomainScanSettingsToNewTable(ByRef oldDB As String, ByRef DBLoc As String, ByRef tablename As String, ByVal sTablePrefix As String)
        On Error GoTo ErrorHandler
        Dim bExists As Boolean, bExistsNameOnly As Boolean, sSQL As String, ACN As Object, optionIndex As Short
        Dim LSRS As Object, sTestSQL As String, sInsertsql As String
        ACN = Nothing
        LSRS = Nothing

        ' The column list is left open so each insert can either close it at once or first append
        ' [TaskName].
        sSQL = "Insert into " & tablename & "([Domain Name], [Scan Option], [Report Name]"

        If OpenDBConnectionEx(ACN, oldDB) Then
            If ACN.State Then
                optionIndex = 0
                ' Only this first pass asks for a client-side cursor; the later passes use
                ' OpenRecordsetEx's default.
                Call OpenRecordsetExWithLocation(ACN, LSRS, "Select [TaskName], [Domain Name], [Option Number] from " & DBLoc & " Where [TaskName] = " & DBHelper.Quotes("summary") & " And [Option Number] = " & CStr(optionIndex), mGlob.CursorLocationEnum.adUseClient)
                While Not LSRS.EOF
                    sInsertsql = sSQL & ") Values(" & DBHelper.Quotes(LSRS("Domain Name").Value) & ", " & optionIndex & ", " & DBHelper.Quotes("Domains-Summary") & ")"
                    ' 128 is ADO's adExecuteNoRecords, so no recordset is built for the insert.
                    ACN.execute(sInsertsql, System.Reflection.Missing.Value, CShort(128))
                    LSRS.MoveNext()
                End While
                LSRS.Close()
                sTestSQL = "Select [TaskName] from [" & ADConnectionManager.GetSQLTablesName() & sTablePrefix & "tblScheduleMain] where [TaskName] = " & DBHelper.Quotes("summary") & " And [TaskType] = " & DBHelper.Quotes("Standard")
                ' Worked out once before the loop: whether the old tblScheduleMain has a Standard
                ' task named "summary". Every option-1 row below relies on this.
                bExists = DBHelper.HasData(sTestSQL, oldDB)
                optionIndex = 1
                Call OpenRecordsetEx(ACN, LSRS, "Select [TaskName], [Domain Name], [Option Number] from " & DBLoc & " Where [TaskName] = " & DBHelper.Quotes("summary") & " And [Option Number] = " & CStr(optionIndex))
                While Not LSRS.EOF
                    sTestSQL = "Select [TaskName] from [" & ADConnectionManager.GetSQLTablesName() & sTablePrefix & "tblDomSummaryHostsList]  where [TaskName] = " & DBHelper.Quotes("summary") & " and [Domain Name] = " & DBHelper.Quotes(LSRS("Domain Name").Value)
                    bExistsNameOnly = DBHelper.HasData(sTestSQL, oldDB)
                    sInsertsql = vbNullString
                    ' A domain listed in tblDomSummaryHostsList for "summary" keeps its TaskName,
                    ' but only if the Standard summary task exists. If that task is missing,
                    ' sInsertsql stays empty and the row is skipped. A domain not in the hosts
                    ' list is inserted without a TaskName.
                    If bExistsNameOnly Then
                        If bExists Then
                            sInsertsql = sSQL & ", [TaskName]) Values(" & DBHelper.Quotes(LSRS("Domain Name").Value) & ", " & optionIndex & ", " & DBHelper.Quotes("Domains-Summary") & ", " & DBHelper.Quotes(LSRS("TaskName").Value) & ")"
                        End If
                    Else
                        sInsertsql = sSQL & ") Values(" & DBHelper.Quotes(LSRS("Domain Name").Value) & ", " & optionIndex & ", " & DBHelper.Quotes("Domains-Summary") & ")"
                    End If
                    ' An empty statement marks a skipped row.
                    If Len(sInsertsql) > 0 Then
                        ACN.execute(sInsertsql, System.Reflection.Missing.Value, CShort(128))
                    End If
                    LSRS.MoveNext()
                End While
                LSRS.Close()
                ' Rows of other tasks are copied only when their task name is in tblScheduleMain.
                ' Their own option number is copied as a quoted value.
                Call OpenRecordsetEx(ACN, LSRS, "Select [TaskName], [Domain Name], [Option Number] from " & DBLoc & " Where [TaskName] <> " & DBHelper.Quotes("summary"))
                'now add each of the tasks here.
                While Not LSRS.EOF
                    sTestSQL = "Select [TaskName] from [" & ADConnectionManager.GetSQLTablesName() & sTablePrefix & "tblScheduleMain] where [TaskName] = " & DBHelper.Quotes(LSRS("TaskName").Value)
                    If DBHelper.HasData(sTestSQL, oldDB) Then
                        sInsertsql = sSQL & ", [TaskName]) Values(" & DBHelper.Quotes(LSRS("Domain Name").Value) & ", " & DBHelper.Quotes(LSRS("Option Number").Value) & ", " & DBHelper.Quotes("Domains-Summary") & ", " & DBHelper.Quotes(LSRS("TaskName").Value) & ")"
                        ACN.execute(sInsertsql, System.Reflection.Missing.Value, CShort(128))
                    End If
                    LSRS.MoveNext()
                End While
                ACN.Close()
            End If
        End If

        LSRS = Nothing
        ACN = Nothing
        Exit Sub
ErrorHandler:
        Call WriteToLog(Err.Number, Err.Description, "Datahandler", "MoveDomainScanSettingsToNewTable")
        ' Logs the error, then resumes after the failing statement, so one bad insert does not
        ' stop the remaining rows.
        Resume Next
    End Sub

    ''' <summary>
    ''' Migrates host list rows in two passes. Rows with a null TaskName go in without a task. Rows
    ''' with a task are inserted, in TaskName order, only when that task exists in tblScheduleMain.
    ''' </summary>
    Private Sub MoveDomainScanHostsListToNewTableSQL(ByRef oldDB As String, ByRef DBLoc As String, ByRef tablename As String, ByVal sTablePrefix As String)
        Dim ACN As Object, RS As Object, sSQL As String
        Dim checkSQL As String, sInsertsql As String
        ACN = Nothing
        RS = Nothing

        Try
            If Not OpenDBConnectionEx(ACN, oldDB) Then Return
            ' An early Return still runs the Finally block, so the connection is released.
            If Not CBool(ACN.State) Then
                Return
            End If
            sSQL = "Insert into " & tablename & "([Domain Name], [Host Name], [Report Name]"
            OpenRecordsetEx(ACN, RS, "Select [TaskName], [Domain Name], [Host Name] from " & DBLoc & " where [TaskName] is null")
            If RS.State Then
                While Not RS.EOF
                    sInsertsql = sSQL & ") Values(" & DBHelper.Quotes(RS("Domain Name").Value) & ", " & DBHelper.Quotes(RS("Host Name").Value) & ", " & DBHelper.Quotes("Domains-Summary") & ")"
                    ACN.execute(sInsertsql, System.Reflection.Missing.Value, CShort(128))
                    RS.MoveNext()
                End While
                RS.Close()
            End If
            OpenRecordsetEx(ACN, RS, "Select [TaskName], [Domain Name], [Host Name] from " & DBLoc & " where [TaskName] is not null order by [TaskName]")
            ' [TaskName] is added only after the first pass, whose inserts must close the column
            ' list without it.
            sSQL = sSQL & ", [TaskName]"
            If RS.State Then
                While Not RS.EOF
                    'now see if the task name exists in tblScheduleMain.
                    checkSQL = "Select [TaskName] from [" & ADConnectionManager.GetSQLTablesName() & sTablePrefix & "tblScheduleMain] where [TaskName] = " & DBHelper.Quotes(RS("TaskName").Value)
                    ' Hosts whose task is absent from tblScheduleMain are dropped from the new
                    ' table.
                    If DBHelper.HasData(checkSQL, oldDB) Then
                        sInsertsql = sSQL & ") Values(" & DBHelper.Quotes(RS("Domain Name").Value) & ", " & DBHelper.Quotes(RS("Host Name").Value) & ", " & DBHelper.Quotes("Domains-Summary") & ", " & DBHelper.Quotes(RS("TaskName").Value) & ")"
                        ACN.execute(sInsertsql, System.Reflection.Missing.Value, CShort(128))
                    End If
                    RS.MoveNext()
                End While
                RS.Close()
            End If
            ACN.Close()

        Catch exx As Exception
            ' Uses Err.Number and Err.Description, which VB fills from the caught exception.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MoveDomainScanHostsListToNewTableSQL")
        Finally
            ' Runs on success, early return or exception, so the recordset and connection are
            ' always closed and released.
            CloseIfOpen(RS)
            CloseIfOpen(ACN)
            RS = Nothing
            ACN = Nothing
        End Try
    End Sub

End Class
