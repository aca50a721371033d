Option Strict Off
Option Explicit On
''' <summary>
''' The result of an archive comparison (Archive Manager > Compare). An archive is a folder of
''' exported reports, one CSV file each. For the report picked in ReportsTreeView, the rows of the
''' reference archive (txtReferencearchive.Tag) are matched with those of the compared archive
''' picked in Comparedarchives ("Compare all" for each) by the report's key columns from
''' tblPrimaryKeyList in Archive.src; rows found in one only are "Added" or "Removed", rows whose
''' other values differ are "Changed". ExportDetails writes the same results as CSV files to
''' CompareParmater.Exportpath instead.
''' </summary>
Public Class frmComparison
    Inherits System.Windows.Forms.Form

    Private Const MODULE_NAME As String = "SELLETO-frmComparison"
    Private Const COMPARE_ALL As String = "Compare all"

    ''' <summary>
    ''' Maps each entry shown in Comparedarchives to its archive folder.
    ''' </summary>
    Public Itemdictionary As New Dictionary(Of String, String)
    Private mobjCompareParmater As ComparisonInputs
    Private mobjReportCompareParameters As List(Of ComparisonInputs)

    Public Property CompareParmater() As ComparisonInputs
        Get
            CompareParmater = mobjCompareParmater
        End Get
        Set(ByVal Value As ComparisonInputs)
            mobjCompareParmater = Value
        End Set
    End Property

    ''' <summary>
    ''' One comparison per report. The first one is also the window's CompareParmater.
    ''' </summary>
    Public Property ReportCompareParameters() As List(Of ComparisonInputs)
        Get
            ReportCompareParameters = mobjReportCompareParameters
        End Get
        Set(ByVal Value As List(Of ComparisonInputs))
            mobjReportCompareParameters = Value
            If Value IsNot Nothing AndAlso Value.Count > 0 Then mobjCompareParmater = Value(0)
        End Set
    End Property

    Private Sub ReportsTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ReportsTreeView.AfterSelect
        ShowComparison()
    End Sub

    Private Sub Comparedarchives_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Comparedarchives.SelectedIndexChanged
        ShowComparison()
    End Sub

    ''' <summary>
    ''' Shows the differences for the selected report node (a node without children) and the
    ''' selected compared archive.
    ''' </summary>
    Private Sub ShowComparison()
        Dim strArchive As String = String.Empty
        Try
            Grd1.DataSource = Nothing
            If ReportsTreeView.SelectedNode Is Nothing OrElse ReportsTreeView.SelectedNode.Nodes.Count > 0 Then Exit Sub
            If Comparedarchives.SelectedItem Is Nothing Then Exit Sub
            If Not Itemdictionary.TryGetValue(CStr(Comparedarchives.SelectedItem), strArchive) Then Exit Sub
            Grd1.DataSource = CompareReport(ReportsTreeView.SelectedNode.Text, CStr(txtReferencearchive.Tag), ArchivesFor(strArchive))
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowComparison")
        End Try
    End Sub

    Private Function ArchivesFor(ByVal strArchive As String) As List(Of String)
        If strArchive = COMPARE_ALL Then Return mobjCompareParmater.CompareArchive
        Return New List(Of String)(New String() {strArchive})
    End Function

    ''' <summary>
    ''' Writes, for every report of every comparison, the differences with all compared archives
    ''' to "report.csv" in the comparison's export folder.
    ''' </summary>
    Public Sub ExportDetails()
        Dim colInputs As New List(Of ComparisonInputs)
        Dim intFiles As Integer
        Try
            If mobjReportCompareParameters IsNot Nothing Then
                colInputs.AddRange(mobjReportCompareParameters)
            ElseIf mobjCompareParmater IsNot Nothing Then
                colInputs.Add(mobjCompareParmater)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            For Each objInputs As ComparisonInputs In colInputs
                System.IO.Directory.CreateDirectory(objInputs.Exportpath)
                For Each strReport As String In objInputs.Absolutereports
                    WriteCSV(CompareReport(strReport, objInputs.ReferenceArchive, objInputs.CompareArchive), System.IO.Path.Combine(objInputs.Exportpath, strReport & ".csv"))
                    intFiles = intFiles + 1
                Next
            Next
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox(intFiles & " comparison result(s) exported.", MsgBoxStyle.Information, "Archive comparison")
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ExportDetails")
            MsgBox("The comparison results could not be exported." & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Archive comparison")
        End Try
    End Sub

    ''' <summary>
    ''' The differences of one report between the reference archive and each compared archive:
    ''' columns Status and Archive, then the report's own columns.
    ''' </summary>
    Public Function CompareReport(ByVal strReport As String, ByVal strReferenceArchive As String, ByVal colComparedArchives As List(Of String)) As DataTable
        Dim objResult As New DataTable(strReport)
        Dim colReference As List(Of String()) = ReadCSV(System.IO.Path.Combine(strReferenceArchive, strReport & ".csv"))
        Dim strHeader() As String = colReference(0)
        Dim intKeys() As Integer = GetKeyColumns(strReport, strHeader)
        Dim dicReference As Dictionary(Of String, String()) = IndexRows(colReference, intKeys)

        objResult.Columns.Add("Status")
        objResult.Columns.Add("Archive")
        For Each strColumn As String In strHeader
            ' A repeated heading gets a number so the table accepts it.
            objResult.Columns.Add(IIf(objResult.Columns.Contains(strColumn), strColumn & objResult.Columns.Count, strColumn))
        Next

        For Each strArchive As String In colComparedArchives
            Dim strArchiveName As String = GetArchiveFormatDetails(strArchive)
            Dim dicCompared As Dictionary(Of String, String()) = IndexRows(ReadCSV(System.IO.Path.Combine(strArchive, strReport & ".csv")), intKeys)
            For Each objPair As KeyValuePair(Of String, String()) In dicReference
                Dim strCompared() As String = Nothing
                If Not dicCompared.TryGetValue(objPair.Key, strCompared) Then
                    AddResultRow(objResult, "Removed", strArchiveName, objPair.Value)
                ElseIf String.Join(vbTab, strCompared) <> String.Join(vbTab, objPair.Value) Then
                    AddResultRow(objResult, "Changed", strArchiveName, strCompared)
                End If
            Next
            For Each objPair As KeyValuePair(Of String, String()) In dicCompared
                If Not dicReference.ContainsKey(objPair.Key) Then AddResultRow(objResult, "Added", strArchiveName, objPair.Value)
            Next
        Next
        Return objResult
    End Function

    Private Sub AddResultRow(ByVal objResult As DataTable, ByVal strStatus As String, ByVal strArchive As String, ByVal strFields() As String)
        Dim objRow As DataRow = objResult.NewRow()
        objRow(0) = strStatus
        objRow(1) = strArchive
        For i As Integer = 0 To Math.Min(strFields.Length, objResult.Columns.Count - 2) - 1
            objRow(i + 2) = strFields(i)
        Next
        objResult.Rows.Add(objRow)
    End Sub

    ''' <summary>
    ''' The rows after the heading line, keyed by their key column values (the whole row when the
    ''' report has no keys). A later row with the same key replaces an earlier one.
    ''' </summary>
    Private Function IndexRows(ByVal colRows As List(Of String()), ByVal intKeys() As Integer) As Dictionary(Of String, String())
        Dim dicRows As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 1 To colRows.Count - 1
            Dim strKey As String
            If intKeys.Length = 0 Then
                strKey = String.Join(vbTab, colRows(i))
            Else
                Dim strParts(intKeys.Length - 1) As String
                For k As Integer = 0 To intKeys.Length - 1
                    If intKeys(k) < colRows(i).Length Then strParts(k) = colRows(i)(intKeys(k))
                Next
                strKey = String.Join(vbTab, strParts)
            End If
            dicRows(strKey) = colRows(i)
        Next
        Return dicRows
    End Function

    ''' <summary>
    ''' Positions of the report's key columns (Key1 to Key10 of its tblPrimaryKeyList row) in the
    ''' heading. The row is the one whose Report Name is the file name, or ends it ("SERVER-" or
    ''' other prefixes). Keys missing from the heading are left out.
    ''' </summary>
    Private Function GetKeyColumns(ByVal strReport As String, ByVal strHeader() As String) As Integer()
        Dim colKeys As New List(Of Integer)
        Dim cnDB As Object = Nothing
        Dim rsKeys As Object = Nothing
        Dim strName As String
        Try
            GObj_DataHandler.CheckDB("Archive")
            cnDB = CreateObject("ADODB.Connection")
            rsKeys = CreateObject("ADODB.Recordset")
            If OpenConnection(cnDB, GObj_DataHandler.DBName("Archive")) Then
                If OpenRecordSet(rsKeys, "Select * from [tblPrimaryKeyList]", cnDB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    Do While Not rsKeys.EOF
                        strName = CStr(rsKeys("Report Name").Value & "")
                        If strName <> "" And (String.Equals(strReport, strName, StringComparison.OrdinalIgnoreCase) Or strReport.EndsWith("-" & strName, StringComparison.OrdinalIgnoreCase)) Then
                            For k As Integer = 1 To 10
                                Dim intIndex As Integer = Array.IndexOf(strHeader, CStr(rsKeys("Key" & k).Value & ""))
                                If intIndex >= 0 Then colKeys.Add(intIndex)
                            Next
                            Exit Do
                        End If
                        rsKeys.MoveNext()
                    Loop
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetKeyColumns")
        Finally
            CloseRecordset(rsKeys)
            CloseConnection(cnDB)
        End Try
        Return colKeys.ToArray()
    End Function

    ''' <summary>
    ''' All lines of a CSV file as fields. A missing file gives one empty heading line and no rows.
    ''' </summary>
    Private Function ReadCSV(ByVal strFile As String) As List(Of String())
        Dim colRows As New List(Of String())
        If System.IO.File.Exists(strFile) Then
            Using objParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(strFile)
                objParser.SetDelimiters(",")
                objParser.HasFieldsEnclosedInQuotes = True
                Do While Not objParser.EndOfData
                    colRows.Add(objParser.ReadFields())
                Loop
            End Using
        End If
        If colRows.Count = 0 Then colRows.Add(New String() {})
        Return colRows
    End Function

    Private Sub WriteCSV(ByVal objTable As DataTable, ByVal strFile As String)
        Using objWriter As New System.IO.StreamWriter(strFile, False, System.Text.Encoding.UTF8)
            Dim strFields As New List(Of String)
            For Each objColumn As DataColumn In objTable.Columns
                strFields.Add(CSVField(objColumn.ColumnName))
            Next
            objWriter.WriteLine(String.Join(",", strFields.ToArray()))
            For Each objRow As DataRow In objTable.Rows
                strFields.Clear()
                For Each objValue As Object In objRow.ItemArray
                    strFields.Add(CSVField(CStr(objValue & "")))
                Next
                objWriter.WriteLine(String.Join(",", strFields.ToArray()))
            Next
        End Using
    End Sub

    Private Function CSVField(ByVal strValue As String) As String
        Return """" & strValue.Replace("""", """""") & """"
    End Function
End Class
