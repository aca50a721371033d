Imports System.IO
Imports Pelvera.ReportViewer.Manager

Public Class ReportViewerTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "rvm-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_folder, True)
        For Each leftOver As String In Directory.GetFiles(Path.GetDirectoryName(_folder))
            If leftOver.StartsWith(_folder & "\") Then File.Delete(leftOver)
        Next
    End Sub

    Private Shared Function Hosts(ByVal count As Integer) As DataTable
        Dim table As New DataTable("ResultTable")
        table.Columns.Add("Host Name")
        table.Columns.Add("Size", GetType(Integer))
        For i As Integer = 1 To count
            table.Rows.Add("host" & i.ToString("00"), i)
        Next
        Return table
    End Function

    Private Function NewViewer(ByVal isEval As Boolean, ByVal isShowGUI As Boolean) As Main
        Return New Main("Admin Report Kit", "7.4.1", "SELLETO", _folder, Path.Combine(_folder, "SELLETOErrorLog.Log"), isEval, "Evaluation copy", 10, isShowGUI, False, True, False)
    End Function

    ' Export joins folder and name with "\"; MONO_IOMAP (set by .ci/run) maps it to "/".
    Private Function ExportedLines(ByVal fileName As String) As String()
        Dim filePath As String = Path.Combine(_folder, fileName)
        If Not File.Exists(filePath) Then filePath = _folder & "\" & fileName
        Return File.ReadAllLines(filePath)
    End Function

    <Fact>
    Public Sub DataTableExportsToCsvAndHtmlWithHeadersAndRows()
        Dim viewer As Main = NewViewer(False, False)
        viewer.AddReportHeader("Report Name", "Disk Usage")
        viewer.AddReportHeader("Source", "WORKGROUP\localhost")
        Assert.True(viewer.CreateReportUsingDataTable(Hosts(3)))
        Assert.True(viewer.LoadReportViewer())

        Assert.True(viewer.Export(_folder, "Disk: Usage", "CSV", True))
        Dim csv As String() = ExportedLines("Disk_ Usage.csv")
        Assert.Equal(New String() {"""Report Name: Disk Usage""", """Source: WORKGROUP\localhost""", "", """Host Name"",""Size""", """host01"",""1""", """host02"",""2""", """host03"",""3"""}, csv)

        Assert.True(viewer.Export(_folder, "Disk Usage", "HTML", True))
        Dim html As String = String.Join(vbLf, ExportedLines("Disk Usage.html"))
        Assert.Contains("<p><b>Source: WORKGROUP\localhost</b></p>", html)
        Assert.Contains("<tr><th>Host Name</th><th>Size</th></tr>", html)
        Assert.Contains("<tr><td>host03</td><td>3</td></tr>", html)

        Assert.False(viewer.Export(_folder, "Disk Usage", "DOC", True))
    End Sub

    <Fact>
    Public Sub EvaluationCapTrimsTheExportedRows()
        Dim viewer As Main = NewViewer(True, False)
        Dim source As DataTable = Hosts(25)
        viewer.AddReportHeader("Report Name", "Hosts")
        Assert.True(viewer.CreateReportUsingDataTable(source))
        Assert.True(viewer.LoadReportViewer())
        Assert.True(viewer.Export(_folder, "Hosts", "CSV", True))

        Dim csv As String() = ExportedLines("Hosts.csv")
        Assert.Equal("""Evaluation copy""", csv(1))
        Assert.Equal("""Host Name"",""Size""", csv(3))
        Assert.Equal(10, csv.Length - 4)
        Assert.Equal("""host10"",""10""", csv(csv.Length - 1))
        Assert.Equal(25, source.Rows.Count)
    End Sub

    <Fact>
    Public Sub SortColumnOrdersTheExportedRows()
        Dim viewer As Main = NewViewer(False, False)
        Assert.True(viewer.AddTableColumnProperties("Size", 1, True, True, True, False))
        Assert.True(viewer.CreateReportUsingDataTable(Hosts(12)))
        Assert.True(viewer.LoadReportViewer())
        Assert.True(viewer.Export(_folder, "Sorted", "CSV", True))

        Dim csv As String() = ExportedLines("Sorted.csv")
        Assert.Equal("""host12"",""12""", csv(1))
        Assert.Equal("""host11"",""11""", csv(2))
        Assert.Equal("""host01"",""1""", csv(12))
    End Sub

    <Fact>
    Public Sub RecordsetReportExportsToAccessDatabase()
        Dim jet As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(_folder, "Source.mdb")
        CreateObject("ADOX.Catalog").Create(jet)
        Dim connection As Object = CreateObject("ADODB.Connection")
        connection.Open(jet)
        connection.Execute("CREATE TABLE tblHosts ([Host Name] TEXT(50), [Size] LONG)")
        connection.Execute("INSERT INTO tblHosts VALUES ('host01', 1)")
        connection.Execute("INSERT INTO tblHosts VALUES ('host02', 2)")
        Dim source As Object = CreateObject("ADODB.Recordset")
        source.Open("SELECT * FROM tblHosts", connection, 0, 1)

        Dim viewer As Main = NewViewer(False, False)
        Assert.True(viewer.CreateReportUsingRecordSet(source))
        Assert.True(viewer.LoadReportViewer())
        Assert.True(viewer.Export(_folder, "Hosts", "MDB", True, "tblExport"))
        source.Close()
        connection.Close()

        Dim exported As Object = CreateObject("ADODB.Connection")
        exported.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(_folder, "Hosts.mdb"))
        Dim rows As Object = exported.Execute("SELECT [Host Name], [Size] FROM tblExport ORDER BY [Host Name]")
        Assert.Equal("host01", CStr(rows.Fields("Host Name").Value))
        rows.MoveNext()
        Assert.Equal("2", CStr(rows.Fields("Size").Value))
        rows.MoveNext()
        Assert.True(CBool(rows.EOF))
        exported.Close()
    End Sub

End Class
