''' <summary>
''' Reads a comma-separated file whose first line holds the column names into the report.
''' </summary>
Friend Class CsvDataReader

    Friend Shared Function ReadCsvFile(ByVal sourceCsvFilePath As String, ByVal main As Main) As Boolean
        Dim table As New DataTable("Properties")

        Using parser As New FileIO.TextFieldParser(sourceCsvFilePath)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            If Not parser.EndOfData Then
                For Each columnName As String In parser.ReadFields()
                    table.Columns.Add(columnName)
                Next
            End If
            While Not parser.EndOfData
                Dim fields() As String = parser.ReadFields()
                ReDim Preserve fields(table.Columns.Count - 1)
                table.Rows.Add(fields)
            End While
        End Using

        main.dtProcessed = table.Copy()
        Return DataTableReader.ReadDataTable(table, main)
    End Function

End Class
