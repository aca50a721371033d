' Stand-in for Microsoft.Reporting.WinForms.LocalReport (the report viewer is a renderer that
' is not served here): only the members that Pelvera.ReportViewer.Manager calls. The report
' definition names its data set; Render writes that data source's rows as plain text, one
' tab-separated line per row after a line of column names, whatever format is asked.

Public Class LocalReport
    Implements IDisposable

    Private ReadOnly _dataSources As New Collection(Of ReportDataSource)
    Private _dataSetName As String = Nothing

    Public ReadOnly Property DataSources() As Collection(Of ReportDataSource)
        Get
            Return _dataSources
        End Get
    End Property

    ''' <summary>
    ''' Reads the definition and keeps the name of its first data set.
    ''' </summary>
    Public Sub LoadReportDefinition(ByVal report As Stream)
        Dim doc As New XmlDocument
        doc.Load(report)
        _dataSetName = Nothing
        For Each node As XmlNode In doc.GetElementsByTagName("DataSet")
            _dataSetName = node.Attributes("Name").Value
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' The table of the data source that the definition's data set names.
    ''' </summary>
    Friend Function GetReportTable() As DataTable
        If _dataSetName Is Nothing Then
            Throw New InvalidOperationException("The report definition has not been specified.")
        End If
        For Each source As ReportDataSource In _dataSources
            If String.Compare(source.Name, _dataSetName, True) = 0 Then
                Return CType(source.Value, DataTable)
            End If
        Next
        Throw New InvalidOperationException("A data source instance has not been supplied for the data source '" & _dataSetName & "'.")
    End Function

    Public Function Render(ByVal format As String, ByVal deviceInfo As String, ByRef mimeType As String, ByRef encoding As String, ByRef fileNameExtension As String, ByRef streams() As String, ByRef warnings() As Warning) As Byte()
        mimeType = "text/plain"
        encoding = "utf-8"
        fileNameExtension = "txt"
        streams = New String() {}
        warnings = New Warning() {}
        Return System.Text.Encoding.UTF8.GetBytes(RenderText())
    End Function

    ''' <summary>
    ''' Writes the whole report as one page into the stream that the callback gives.
    ''' </summary>
    Public Sub Render(ByVal format As String, ByVal deviceInfo As String, ByVal createStream As CreateStreamCallback, ByRef warnings() As Warning)
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(RenderText())
        createStream("Page1", "txt", System.Text.Encoding.UTF8, "text/plain", True).Write(bytes, 0, bytes.Length)
        warnings = New Warning() {}
    End Sub

    Private Function RenderText() As String
        Dim table As DataTable = GetReportTable()
        Dim text As New StringBuilder
        Dim values As New List(Of String)
        For Each column As DataColumn In table.Columns
            values.Add(column.ColumnName)
        Next
        text.AppendLine(String.Join(vbTab, values))
        For Each row As DataRow In table.Rows
            If row.RowState <> DataRowState.Deleted Then
                values.Clear()
                For Each item As Object In row.ItemArray
                    values.Add(Convert.ToString(item))
                Next
                text.AppendLine(String.Join(vbTab, values))
            End If
        Next
        Return text.ToString
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _dataSources.Clear()
        _dataSetName = Nothing
    End Sub
End Class
