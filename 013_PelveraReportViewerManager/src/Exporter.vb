''' <summary>
''' Writes Main.dtProcessed, with the report headers above it, as a CSV, HTML or Access (.mdb)
''' file. Each export logs its failure through Main and returns False.
''' </summary>
Friend Class Exporter

    Private Const MODULE_NAME As String = "Pelvera RVM - Exporter"
    Private Const adOpenKeyset As Integer = 1
    Private Const adLockOptimistic As Integer = 3

    ''' <summary>
    ''' One quoted line per report header (and the evaluation message), a blank line after them,
    ''' then the column names and one line per row.
    ''' </summary>
    Public Function ExportAsCsv(ByVal exportFilePath As String, ByVal main As Main) As Boolean
        Dim values As New List(Of String)

        Try
            ExportAsCsv = False
            Using sw As New StreamWriter(exportFilePath, False, Encoding.UTF8)
                For Each headerLine As String In GetHeaderLines(main)
                    sw.WriteLine(CsvField(headerLine))
                Next
                If GetHeaderLines(main).Count > 0 Then
                    sw.WriteLine()
                End If
                For Each column As DataColumn In main.dtProcessed.Columns
                    values.Add(CsvField(column.ColumnName))
                Next
                sw.WriteLine(String.Join(",", values))
                For Each row As DataRow In main.dtProcessed.Rows
                    values.Clear()
                    For Each item As Object In row.ItemArray
                        values.Add(CsvField(Convert.ToString(item)))
                    Next
                    sw.WriteLine(String.Join(",", values))
                Next
            End Using
            ExportAsCsv = True
        Catch ex As Exception
            ExportAsCsv = False
            main.WriteToLog(MODULE_NAME, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    Public Function ExportAsHtml(ByVal exportFilePath As String, ByVal main As Main) As Boolean
        Try
            ExportAsHtml = False
            Using sw As New StreamWriter(exportFilePath, False, Encoding.UTF8)
                sw.WriteLine("<html>")
                sw.WriteLine("<head><meta charset=""utf-8""><title>" & HtmlText(main.ReportGenerator.ReportName) & "</title></head>")
                sw.WriteLine("<body>")
                For Each headerLine As String In GetHeaderLines(main)
                    sw.WriteLine("<p><b>" & HtmlText(headerLine) & "</b></p>")
                Next
                sw.WriteLine("<table border=""1"" cellspacing=""0"" cellpadding=""2"">")
                sw.Write("<tr>")
                For Each column As DataColumn In main.dtProcessed.Columns
                    sw.Write("<th>" & HtmlText(column.ColumnName) & "</th>")
                Next
                sw.WriteLine("</tr>")
                For Each row As DataRow In main.dtProcessed.Rows
                    sw.Write("<tr>")
                    For Each item As Object In row.ItemArray
                        sw.Write("<td>" & HtmlText(Convert.ToString(item)) & "</td>")
                    Next
                    sw.WriteLine("</tr>")
                Next
                sw.WriteLine("</table>")
                sw.WriteLine("</body>")
                sw.WriteLine("</html>")
            End Using
            ExportAsHtml = True
        Catch ex As Exception
            ExportAsHtml = False
            main.WriteToLog(MODULE_NAME, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates a new Access database at the path with one table (named tableName, or the processed
    ''' table's name when empty) holding every column as text, and adds the rows through a
    ''' recordset.
    ''' </summary>
    Public Function ExportAsMdb(ByVal exportFilePath As String, ByVal tableName As String, ByVal main As Main) As Boolean
        Dim catalog As Object = Nothing
        Dim connection As Object = Nothing
        Dim recordset As Object = Nothing
        Dim columnList As New List(Of String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & exportFilePath

        Try
            ExportAsMdb = False
            If tableName = "" Then
                tableName = main.dtProcessed.TableName
            End If

            catalog = CreateObject("ADOX.Catalog")
            catalog.Create(connectionString)
            catalog = Nothing

            connection = CreateObject("ADODB.Connection")
            connection.Open(connectionString)
            For Each column As DataColumn In main.dtProcessed.Columns
                columnList.Add("[" & column.ColumnName & "] MEMO")
            Next
            connection.Execute("CREATE TABLE [" & tableName & "] (" & String.Join(", ", columnList) & ")")

            recordset = CreateObject("ADODB.Recordset")
            recordset.Open("SELECT * FROM [" & tableName & "]", connection, adOpenKeyset, adLockOptimistic)
            For Each row As DataRow In main.dtProcessed.Rows
                recordset.AddNew()
                For Each column As DataColumn In main.dtProcessed.Columns
                    If Not IsDBNull(row(column)) Then
                        recordset.Fields(column.ColumnName).Value = Convert.ToString(row(column))
                    End If
                Next
                recordset.Update()
            Next
            recordset.Close()
            ExportAsMdb = True
        Catch ex As Exception
            ExportAsMdb = False
            main.WriteToLog(MODULE_NAME, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        Finally
            If Not connection Is Nothing Then
                Try
                    connection.Close()
                Catch
                End Try
            End If
            recordset = Nothing
            connection = Nothing
        End Try
    End Function

    ''' <summary>
    ''' "Name: Value" for each report header, then the evaluation message when in evaluation mode.
    ''' </summary>
    Private Function GetHeaderLines(ByVal main As Main) As List(Of String)
        Dim lines As New List(Of String)
        For Each header As ReportSettings.ReportHeaders In main.ReportGenerator.lstReportHeaders
            lines.Add(header.HeaderName & ": " & header.HeaderValue)
        Next
        If main.ReportGenerator.IsEval And main.ReportGenerator.EvalMessage <> "" Then
            lines.Add(main.ReportGenerator.EvalMessage)
        End If
        Return lines
    End Function

    Private Function CsvField(ByVal value As String) As String
        Return """" & value.Replace("""", """""") & """"
    End Function

    Private Function HtmlText(ByVal value As String) As String
        Return System.Net.WebUtility.HtmlEncode(value)
    End Function

End Class
