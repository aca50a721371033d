' Migrates scheduled-report settings inside a Jet database from an existing table into a new
' table. The first pass copies each complete report row and picks up a printer name. The second
' pass adds one default export row per task and tab pair from tblSchedules, using that printer, so
' it must run after the first. Both passes share one ADO connection, and it is closed in the
' Finally block even when a step throws.
Imports SELLETOCommon.mGlob
Imports System.Data.OleDb
Imports SELLETOCommon.mMessage
Imports SELLETOCommon.mString
Imports SELLETOCommon
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.Management
Imports System.IO.Compression
Imports System.IO

Partial Public Class DataHandler


#Region "Private Routines"
    ''' <summary>
    ''' The name parameters are passed ByRef but are only read, and the table names are joined
    ''' straight into the SQL text.
    ''' </summary>
    Private Sub MoveScheduledReportsToNewTable(ByRef strMDBName As String, ByRef strExistingTableName As String, ByRef strNewTableName As String)
        Dim rs As Object = Nothing
        Dim rsNew As Object = Nothing
        Dim cnx As Object = Nothing
        Dim strNewPrinter As String = ""

        Try
        cnx = CreateObject("ADODB.Connection")
        cnx.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strMDBName)
        If cnx.State Then
            rs = CreateObject("ADODB.Recordset")
            ' Only rows with both File Name and Report Title set are copied; ADO values 0 and 1
            ' open a forward-only, read-only cursor.
            rs.Open("Select * from " & strExistingTableName & " where [File Name] is not null and [Report Title] is not null", cnx, 0, 1)
            If rs.State Then
                rsNew = CreateObject("ADODB.Recordset")
                ' The condition 1=2 returns no rows, giving an empty recordset that carries the
                ' table's columns; lock type 2 (pessimistic) lets AddNew and Update write through
                ' it.
                rsNew.Open("Select * from " & strNewTableName & " where 1=2", cnx, 0, 2)
                If rsNew.State Then
                    Do While Not rs.EOF
                        ' save the record
                        rsNew.AddNew()
                        rsNew("TaskName") = rs("TaskName").value
                        ' The source column Src Name feeds the new Report Name column; the other
                        ' fields map by the same name.
                        rsNew("Report Name") = rs("Src Name").value
                        rsNew("Export") = rs("Export").value
                        rsNew("Export Path") = rs("Export Path").value
                        rsNew("Export Format") = rs("Export Format").value
                        rsNew("Print") = rs("Print").value
                        rsNew("Printer") = rs("Printer").value
                        rsNew("File Name") = rs("File Name").value
                        rsNew("Report Title") = rs("Report Title").value
                        rsNew("Email") = rs("Email").value
                        rsNew("Email Format") = rs("Email Format").value
                        rsNew("To Address") = rs("To Address").value
                        rsNew("From Address") = rs("From Address").value
                        rsNew("Mail Subject") = rs("Mail Subject").value
                        rsNew("Mail Body") = rs("Mail Body").value
                        rsNew("SMTP Server") = rs("SMTP Server").value
                        rsNew("Is Zip") = rs("Is Zip").value
                        rsNew("Display Name") = rs("Display Name").value
                        rsNew.Update()

                        ' The first copied task that names a printer sets the default printer for the
                        ' schedule rows below; if no task is copied it stays empty.
                        If ISEmpty(strNewPrinter) Then strNewPrinter = Convert.ToString(rs("Printer").value)

                        rs.MoveNext()
                    Loop
                    rsNew.Close()
                End If
                rs.Close()
            End If
            ' Grouping yields one row per distinct STab and TaskName pair, so three schedules for
            ' task A on tab X plus one on tab Y add two rows.
            rs.Open("Select [TaskName], [STab] from tblSchedules where [Option] is null group by [STab], [TaskName] order by [TaskName]", cnx, 0, 1)

            If rs.State Then
                rsNew.Open("Select * from " & strNewTableName & " where 1=2", cnx, 0, 2)
                If rsNew.State Then
                    Do While Not rs.EOF
                        ' save the record
                        rsNew.AddNew()
                        rsNew("TaskName") = rs("TaskName").Value
                        rsNew("Report Name") = rs("STab").Value
                        ' Generated rows export HTML to the current export folder with printing
                        ' off; their email, file and title columns are not set here.
                        rsNew("Export") = "Y"
                        rsNew("Export Path") = CurrentPath("Export", True)
                        rsNew("Export Format") = "HTML"
                        rsNew("Print") = "N"
                        rsNew("Printer") = strNewPrinter
                        rsNew.Update()
                        rs.MoveNext()
                    Loop

                    rsNew.Close()
                End If
                rs.Close()
            End If
            cnx.Close()
        End If
        Finally
            ' Each object goes to CloseIfOpen in reverse order of opening, whether or not an error
            ' occurred.
            CloseIfOpen(rsNew)
            CloseIfOpen(rs)
            CloseIfOpen(cnx)
        End Try

        rs = Nothing
        rsNew = Nothing
        cnx = Nothing
    End Sub

#End Region

End Class
