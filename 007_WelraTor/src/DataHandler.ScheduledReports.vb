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
    ''' Copies every task with a file name and report title into the per-report table, then adds
    ''' default rows for schedules whose Option is null.
    ''' </summary>
    Private Sub MoveScheduledReportsToNewTable(ByRef strMDBName As String, ByRef strExistingTableName As String, ByRef strNewTableName As String)
        Dim rs As Object = Nothing
        Dim cs As Object = Nothing
        Dim cnx As Object = Nothing
        Dim strNewPrinter As String = ""

        cnx = CreateObject("ADODB.Connection")
        cnx.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strMDBName)
        If cnx.State Then
            rs = CreateObject("ADODB.Recordset")
            rs.Open("Select * from " & strExistingTableName & " where [File Name] is not null and [Report Title] is not null", cnx, 0, 1)
            If rs.State Then
                cs = CreateObject("ADODB.Recordset")
                ' The 1=2 filter returns no rows, giving an empty updatable recordset used only to
                ' add records.
                cs.Open("Select * from " & strNewTableName & " where 1=2", cnx, 0, 2)
                If cs.State Then
                    Do While Not rs.EOF
                        ' save the record
                        cs.AddNew()
                        cs("TaskName") = rs("TaskName").value
                        cs("Report Name") = rs("Src Name").value
                        cs("Export") = rs("Export").value
                        cs("Export Path") = rs("Export Path").value
                        cs("Export Format") = rs("Export Format").value
                        cs("Print") = rs("Print").value
                        cs("Printer") = rs("Printer").value
                        cs("File Name") = rs("File Name").value
                        cs("Report Title") = rs("Report Title").value
                        cs("Email") = rs("Email").value
                        cs("Email Format") = rs("Email Format").value
                        cs("To Address") = rs("To Address").value
                        cs("From Address") = rs("From Address").value
                        cs("Mail Subject") = rs("Mail Subject").value
                        cs("Mail Body") = rs("Mail Body").value
                        cs("SMTP Server") = rs("SMTP Server").value
                        cs("Is Zip") = rs("Is Zip").value
                        cs("Display Name") = rs("Display Name").value
                        cs.Update()

                        ' The first copied task's printer becomes the default printer for the
                        ' schedule rows below; if no task is copied it stays empty.
                        If ISEmpty(strNewPrinter) Then strNewPrinter = rs("Printer").value

                        rs.MoveNext()
                    Loop
                    cs.Close()
                End If
                rs.Close()
            End If
            ' Grouping gives one row per task and report pair, however many schedule rows share
            ' it.
            rs.Open("Select [TaskName], [STab] from tblSchedules where [Option] is null group by [STab], [TaskName] order by [TaskName]", cnx, 0, 1)

            If rs.State Then
                ' The recordset closed above is reopened here, so a second empty updatable
                ' recordset is not needed.
                cs.Open("Select * from " & strNewTableName & " where 1=2", cnx, 0, 2)
                If cs.State Then
                    Do While Not rs.EOF
                        ' save the record
                        cs.AddNew()
                        cs("TaskName") = rs("TaskName").Value
                        cs("Report Name") = rs("STab").Value
                        ' Only these fields are set; the email, zip and title fields are left at
                        ' the table defaults.
                        cs("Export") = "Y"
                        cs("Export Path") = CurrentPath("Export", True)
                        cs("Export Format") = "HTML"
                        cs("Print") = "N"
                        cs("Printer") = strNewPrinter
                        cs.Update()
                        rs.MoveNext()
                    Loop

                    cs.Close()
                End If
                rs.Close()
            End If
            cnx.Close()
        End If

        rs = Nothing
        cs = Nothing
        cnx = Nothing
    End Sub

#End Region

End Class
