''' <summary>
''' Holds the settings, headers and column layout that Main collects, and writes the report
''' definition (RDLC) from them: a page header with the application line and the report headers,
''' and a table with one column per processed data column.
''' </summary>
Friend Class RdlGenerator

    Private Const RdlNamespace As String = "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition"
    Private _main As Main

    Public ApplicationName As String = ""
    Public ApplicationVersion As String = ""
    Public ApplicationShortName As String = ""
    Public ApplicationDirectoryPath As String = ""
    Public ComponentName As String = ""
    Public CurrentDateTime As Date
    Public DatasetName As String = "Properties"
    Public ReportName As String = ""
    Public ActiveChartName As String = ""

    Public IsEval As Boolean
    Public EvalMessage As String = ""
    Public MaxEvalRecordCounts As Integer
    Public IsShowGUI As Boolean
    Public IsShowReportSettings As Boolean
    Public IsExportViaExportDialog As Boolean
    Public IsChartEnabled As Boolean
    Public IsFirstRun As Boolean
    Public IsSingleInstanceMultipleReports As Boolean
    Public IsDataCollected As Boolean

    Public IsLandscapeMode As Boolean
    Public PaperName As String = ""
    Public PaperSizeWidth As Double = 8.5
    Public PaperSizeHeight As Double = 11
    Public PageMarginLeft As Double = 0.25
    Public PageMarginRight As Double = 0.25
    Public PageMarginTop As Double = 0.25
    Public PageMarginBottom As Double = 0.25

    Public TotalRecordCount As Integer
    Public TotalRowsCountInDataTable As Integer
    Public TotalColumnsCountInDataTable As Integer

    Public lstReportHeaders As New List(Of ReportSettings.ReportHeaders)
    Public lstColumnName As New List(Of String)
    Public lstColumnWidth As New List(Of Double)
    Public lstHideRepeatedCells As New List(Of Boolean)
    Public lstMergeCells As New List(Of Boolean)
    Public lstSortOnThisColumn As New List(Of Boolean)
    Public lstSortByAscendingOrder As New List(Of Boolean)
    Public lstSelectedColumnNames As New List(Of String)
    Public lstTableInitialProperties As New List(Of ReportSettings.TableProperties)
    Public lstTableFinalProperties As New List(Of ReportSettings.TableProperties)
    Public lstTableProperties As New List(Of ReportSettings.TableProperties)
    Public lstChartDataParameters As New List(Of ReportSettings.ChartDataParameters)
    Public lstChartCategoryDataParameters As New List(Of ReportSettings.ChartDataParameters)
    Public lstChartCategoryProperties As New List(Of ReportSettings.ChartCategoryProperties)
    Public lstChartDataValueProperties As New List(Of ReportSettings.ChartDataValueProperties)
    Public lstChartDataLabelProperties As New List(Of ReportSettings.ChartDataValueProperties)
    Public lstChartGeneralProperties As New List(Of ReportSettings.ChartGeneralProperties)
    Public lstChartLegendProperties As New List(Of ReportSettings.ChartLegendProperties)
    Public lstUserSpecificChartDataValueProperties As New List(Of ReportSettings.UserSpecificChartDataValueProperties)
    Public lstUserSpecificChartCategoryProperties As New List(Of ReportSettings.UserSpecificChartCategoryProperties)

    Public Sub New(ByVal main As Main)
        _main = main
    End Sub

    ''' <summary>
    ''' Writes the definition of the columns in lstTableProperties into the stream and leaves the
    ''' stream open.
    ''' </summary>
    Public Function WriteXml(ByVal stream As Stream) As Boolean
        Dim settings As New XmlWriterSettings
        Dim pageWidth As Double = PaperSizeWidth
        Dim pageHeight As Double = PaperSizeHeight
        Dim i As Integer

        Try
            WriteXml = False
            If IsLandscapeMode And pageWidth < pageHeight Then
                pageWidth = PaperSizeHeight
                pageHeight = PaperSizeWidth
            End If
            settings.Indent = True
            settings.CloseOutput = False

            Using writer As XmlWriter = XmlWriter.Create(stream, settings)
                writer.WriteStartElement("Report", RdlNamespace)

                writer.WriteStartElement("DataSources")
                writer.WriteStartElement("DataSource")
                writer.WriteAttributeString("Name", "DummyDataSource")
                writer.WriteStartElement("ConnectionProperties")
                writer.WriteElementString("DataProvider", "SQL")
                writer.WriteElementString("ConnectString", "")
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()

                ' Fields are named by position, as the chart expressions (Fields!FieldN) name them.
                writer.WriteStartElement("DataSets")
                writer.WriteStartElement("DataSet")
                writer.WriteAttributeString("Name", DatasetName)
                writer.WriteStartElement("Fields")
                For Each column As ReportSettings.TableProperties In lstTableProperties
                    writer.WriteStartElement("Field")
                    writer.WriteAttributeString("Name", "Field" & column.ColumnIndex)
                    writer.WriteElementString("DataField", column.ColumnName)
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
                writer.WriteStartElement("Query")
                writer.WriteElementString("DataSourceName", "DummyDataSource")
                writer.WriteElementString("CommandText", "")
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()

                ' Page header: application line, then one line per report header, then the
                ' evaluation message.
                Dim headerLines As New List(Of String)
                headerLines.Add(ApplicationName & " " & ApplicationVersion & "  " & Format(CurrentDateTime, "MM/dd/yyyy HH:mm:ss"))
                For Each header As ReportSettings.ReportHeaders In lstReportHeaders
                    headerLines.Add(header.HeaderName & ": " & header.HeaderValue)
                Next
                If IsEval Then
                    headerLines.Add(EvalMessage)
                End If
                writer.WriteStartElement("PageHeader")
                writer.WriteElementString("Height", Inches(0.25 * headerLines.Count))
                writer.WriteElementString("PrintOnFirstPage", "true")
                writer.WriteElementString("PrintOnLastPage", "true")
                writer.WriteStartElement("ReportItems")
                For i = 0 To headerLines.Count - 1
                    WriteTextbox(writer, "txtHeader" & i, headerLines(i), False, 0.25 * i)
                Next
                writer.WriteEndElement()
                writer.WriteEndElement()

                writer.WriteStartElement("Body")
                writer.WriteStartElement("ReportItems")
                writer.WriteStartElement("Table")
                writer.WriteAttributeString("Name", "tblReport")
                writer.WriteElementString("DataSetName", DatasetName)
                writer.WriteElementString("NoRows", "No data available.")
                writer.WriteStartElement("TableColumns")
                For Each column As ReportSettings.TableProperties In lstTableProperties
                    writer.WriteStartElement("TableColumn")
                    writer.WriteElementString("Width", Inches(column.ColumnWidth))
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
                WriteTableRow(writer, "Header", True)
                WriteTableRow(writer, "Details", False)
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteElementString("Height", Inches(0.5))
                writer.WriteEndElement()

                Dim bodyWidth As Double = 0
                For Each column As ReportSettings.TableProperties In lstTableProperties
                    bodyWidth += column.ColumnWidth
                Next
                writer.WriteElementString("Width", Inches(Math.Max(bodyWidth, pageWidth - PageMarginLeft - PageMarginRight)))
                writer.WriteElementString("PageWidth", Inches(pageWidth))
                writer.WriteElementString("PageHeight", Inches(pageHeight))
                writer.WriteElementString("LeftMargin", Inches(PageMarginLeft))
                writer.WriteElementString("RightMargin", Inches(PageMarginRight))
                writer.WriteElementString("TopMargin", Inches(PageMarginTop))
                writer.WriteElementString("BottomMargin", Inches(PageMarginBottom))
                writer.WriteEndElement()
            End Using
            WriteXml = True
        Catch ex As Exception
            WriteXml = False
            _main.WriteToLog("Pelvera RVM - RdlGenerator", System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The column titles (header) or the field values (details) of the table, one cell per column.
    ''' </summary>
    Private Sub WriteTableRow(ByVal writer As XmlWriter, ByVal sectionName As String, ByVal isHeader As Boolean)
        writer.WriteStartElement(sectionName)
        writer.WriteStartElement("TableRows")
        writer.WriteStartElement("TableRow")
        writer.WriteElementString("Height", Inches(0.25))
        writer.WriteStartElement("TableCells")
        For Each column As ReportSettings.TableProperties In lstTableProperties
            writer.WriteStartElement("TableCell")
            writer.WriteStartElement("ReportItems")
            If isHeader Then
                WriteTextbox(writer, "txtColumn" & column.ColumnIndex, column.ColumnName, False, -1)
            Else
                WriteTextbox(writer, "txtField" & column.ColumnIndex, "=Fields!Field" & column.ColumnIndex & ".Value", column.IsHideRepeatedValues, -1)
            End If
            writer.WriteEndElement()
            writer.WriteEndElement()
        Next
        writer.WriteEndElement()
        writer.WriteEndElement()
        writer.WriteEndElement()
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' A textbox; top is its place in inches, or below zero inside a table cell.
    ''' </summary>
    Private Sub WriteTextbox(ByVal writer As XmlWriter, ByVal name As String, ByVal value As String, ByVal isHideDuplicates As Boolean, ByVal top As Double)
        writer.WriteStartElement("Textbox")
        writer.WriteAttributeString("Name", name)
        If top >= 0 Then
            writer.WriteElementString("Top", Inches(top))
            writer.WriteElementString("Height", Inches(0.25))
        End If
        writer.WriteElementString("Value", value)
        If isHideDuplicates Then
            writer.WriteElementString("HideDuplicates", DatasetName)
        End If
        writer.WriteElementString("CanGrow", "true")
        writer.WriteEndElement()
    End Sub

    Private Function Inches(ByVal value As Double) As String
        Return value.ToString("0.###", Globalization.CultureInfo.InvariantCulture) & "in"
    End Function

End Class
