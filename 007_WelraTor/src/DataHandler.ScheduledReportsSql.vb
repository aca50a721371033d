' Copies scheduled-report rows from an older table into a new reports table over one ADO
' connection, then adds a default export entry for each task and tab found in a schedules table.
' One method runs both passes. The first pass copies rows field by field and records the first
' printer it meets. The second pass writes default rows that reuse that printer. The connection
' and recordsets are late-bound objects opened through shared helpers, and they are closed in
' Finally whether or not an error occurs.
Imports SELLETOCommon
Imports SELLETOCommon.mGlob
Partial Public Class DataHandler

    ''' <summary>
    ''' Database is used as the source table name and ToTable as the target table; both are joined
    ''' into the SQL text unchanged, as is TablePrefix.
    ''' </summary>
    Private Sub MoveScheduledReportsToNewTableSQL(ByRef Conn As String, ByRef Database As String, ByRef ToTable As String, ByVal TablePrefix As String)
        'Purpose: Move scheduled report data from the old table to the new reports table
        Dim rstOut As Object = Nothing
        Dim rstIn As Object = Nothing
        Dim CN As Object = Nothing
        Dim Printer As String = ""

        Try
            ' If the connection cannot be opened, the method returns without copying anything.
            If Not OpenDBConnectionEx(CN, Conn) Then Exit Sub

            ' State is nonzero once the object is open, so it reads as True here.
            If CN.State Then
                ' Rows lacking a file name or a report title are skipped and never copied.
                OpenRecordsetEx(CN, rstIn, "Select * from " & Database & " where [File Name] is not null and [Report Title] is not null")

                If rstIn.State Then
                    ' The filter 1=2 matches no rows, so the target opens empty and only its
                    ' columns are used for AddNew.
                    OpenRecordsetEx(CN, rstOut, "Select * from " & ToTable & " where 1=2")

                    If rstOut.State Then
                        Do While Not rstIn.EOF
                            rstOut.AddNew()
                            rstOut("TaskName") = rstIn("TaskName").value
                            ' Src Name maps to Report Name; every other column keeps its source
                            ' name.
                            rstOut("Report Name") = rstIn("Src Name").value
                            rstOut("Export") = rstIn("Export").value
                            rstOut("Export Path") = rstIn("Export Path").value
                            rstOut("Export Format") = rstIn("Export Format").value
                            rstOut("Print") = rstIn("Print").value
                            rstOut("Printer") = rstIn("Printer").value
                            rstOut("File Name") = rstIn("File Name").value
                            rstOut("Report Title") = rstIn("Report Title").value
                            rstOut("Email") = rstIn("Email").value
                            rstOut("Email Format") = rstIn("Email Format").value
                            rstOut("To Address") = rstIn("To Address").value
                            rstOut("From Address") = rstIn("From Address").value
                            rstOut("Mail Subject") = rstIn("Mail Subject").value
                            rstOut("Mail Body") = rstIn("Mail Body").value
                            rstOut("SMTP Server") = rstIn("SMTP Server").value
                            rstOut("Is Zip") = rstIn("Is Zip").value
                            rstOut("Display Name") = rstIn("Display Name").value
                            rstOut.Update()
                            ' Only the first printer named is kept; later rows don't replace it.
                            ' It becomes the printer for the default entries added below.
                            If ISEmpty(Printer) Then Printer = Convert.ToString(rstIn("Printer").value)
                            rstIn.MoveNext()
                        Loop
                        rstOut.Close()
                    End If

                    rstIn.Close()
                End If

                ' Grouping gives one row per distinct STab and TaskName pair, so a task with two
                ' tabs gets two default entries. Only schedules whose Option is null are read.
                OpenRecordsetEx(CN, rstIn, "Select [TaskName], [STab] from [" & ADConnectionManager.GetSQLTablesName() & TablePrefix & "tblSchedules] where [Option] is null group by [STab], [TaskName] order by [TaskName]")

                If rstIn.State Then
                    ' Reuses the recordset object from the first loop when there is one, which ADO
                    ' allows after Close; 0 and 2 are forward-only cursor and pessimistic locking.
                    If rstOut Is Nothing Then rstOut = CreateObject("ADODB.Recordset")
                    rstOut.Open("Select * from " & ToTable & " where 1=2", CN, 0, 2)

                    If rstOut.State Then
                        Do While Not rstIn.EOF
                            rstOut.AddNew()
                            rstOut("TaskName") = rstIn("TaskName").Value
                            rstOut("Report Name") = rstIn("STab").Value
                            ' Default entries export HTML into the export folder and do not print;
                            ' if the first pass found no printer, Printer stays empty.
                            rstOut("Export") = "Y"
                            rstOut("Export Path") = CurrentPath("Export", True)
                            rstOut("Export Format") = "HTML"
                            rstOut("Print") = "N"
                            rstOut("Printer") = Printer
                            rstOut.Update()
                            rstIn.MoveNext()
                        Loop
                        rstOut.Close()
                    End If

                    rstIn.Close()
                End If

                CN.Close()
            End If

            ' Exit Sub inside Try still runs the Finally block.
            Exit Sub
        Catch Ex As Exception
            ' Errors are logged, not rethrown, so rows already written by Update stay in the
            ' target table.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MoveScheduledReportsToNewTableSQL")
        Finally
            CloseIfOpen(rstIn)
            CloseIfOpen(rstOut)
            CloseIfOpen(CN)
            ' Clearing the variables drops the COM references once the objects are closed.
            rstIn = Nothing
            rstOut = Nothing
            CN = Nothing
        End Try

    End Sub

End Class
