' Drives report creation, display, export and printing for a host application through a single
' Main object. The constructor configures an RdlGenerator and the thread culture. Callers then
' queue headers, column settings and chart settings, start a report from a DataTable, XML file,
' CSV file or ADO recordset, and call LoadReportViewer. That call loads the report definition
' stream and the processed table either into the frmMain viewer or into a headless LocalReport.
' Export and PrintReportData render whichever of those two reports matches IsShowGUI, so they rely
' on a report having been loaded first. Shared state sits in dtProcessed, msReportDefinition and
' the generator's lists; FinalCleanup releases all of it, after which calls that reach the
' generator fail and are logged.
Option Explicit On

Imports System.Xml
Imports System.IO
Imports System
Imports System.Threading
Imports System.Globalization
Imports Microsoft.Reporting.WinForms
Imports System.Data
Imports ADODB.OleDb
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Text

''' <summary>
''' Holds one RdlGenerator, one viewer form and the processed data for a report session. Public
''' members are the host's entry points. Friend members are shared with the readers, progress and
''' export dialogs, and exporter, each of which receives this instance as a parameter.
''' </summary>
Public Class Main


#Region "Declarations"

    'Main Module
    Private _myName As String = "Pelvera RVM - Main"
    ''' <summary>
    ''' Created by the field initializer, which runs before the constructor body, so the form exists
    ''' even when IsShowGUI is False. Its rvMain viewer holds the on-screen LocalReport that
    ''' ShowReport loads and that the export and print paths render while the GUI is shown.
    ''' </summary>
    Private _instFrmMain As New frmMain(Me)
    ''' <summary>
    ''' Replaced on every CreateReportUsing call that runs in GUI or interactive-export mode; each
    ''' instance is shown modally and receives this object so it can call back into the generation
    ''' methods.
    ''' </summary>
    Private _instProgressStatusDialog As ProgressStatusDialog
    ''' <summary>
    ''' Headless report built by ShowReport or ShowReportWithoutRefresh when IsShowGUI is False. It
    ''' stays Nothing until one of them runs, so a non-GUI export or print before a report is loaded
    ''' fails inside the render step and only the logged error shows it.
    ''' </summary>
    Private _localReport As LocalReport = Nothing
    Private _instRdlGenerator As RdlGenerator = Nothing
    ''' <summary>
    ''' Backing field for ErrLogFilePath; every WriteToLog call appends to this path.
    ''' </summary>
    Private _errLogFilePath As String = ""

    ''' <summary>
    ''' Working copy of the report data, named Properties wherever this class builds it. It is bound
    ''' to the report as its data source, replaced by a sorted copy in SortDataTable, checked by
    ''' Export and PrintReportData before they run, and read by the Exporter through this instance.
    ''' </summary>
    Friend dtProcessed As DataTable
    ''' <summary>
    ''' Source of the tables and columns that CreateChartDataParameters scans; if it is Nothing when
    ''' charts are enabled on the first GenerateRdl call, the loop throws and the chart lists stay
    ''' empty.
    ''' </summary>
    Friend dsReportDataSet As DataSet
    ''' <summary>
    ''' RDL stream used once: LoadReportViewer hands it to ShowReport and then disposes it and sets
    ''' it to Nothing, so loading the viewer again needs a fresh definition.
    ''' </summary>
    Friend msReportDefinition As MemoryStream

    'Exporter
    Private _exportDirectoryName As String = ""
    ''' <summary>
    ''' Sanitised in Export by CheckOrReplaceSpecialCharacters before it becomes part of
    ''' _exportFilePath.
    ''' </summary>
    Private _exportFileName As String = ""
    Private _exportFileFormatName As String = ""
    ''' <summary>
    ''' Full target path built by Export; ExportToPdf, ExportToXls and ExportToTiff write only to
    ''' this path, so they depend on Export having set it first.
    ''' </summary>
    Private _exportFilePath As String = ""
    Private _isScheduledRun As Boolean
    ''' <summary>
    ''' Passed only to the mdb export as the table to write into.
    ''' </summary>
    Private _tableName As String = ""

    'Print
    Private m_currentPageIndex As Integer
    ''' <summary>
    ''' One file stream per rendered page, added by CreateStream during Render; PrintReportData
    ''' closes every stream after printing and then sets the list to Nothing.
    ''' </summary>
    Private m_streams As IList(Of Stream)
    Private _printerName As String = ""
    Private _isLandscapeMode As Boolean = False
    ''' <summary>
    ''' Page size and margins, in inches as the deviceInfo string in PrintReportData appends "in" to
    ''' each value; SetExportPageSetupSettings and PrintReportData both overwrite these fields.
    ''' </summary>
    Private _pageWidth As Decimal
    Private _pageHeight As Decimal
    Private _paperSource As String = ""
    Private _pageLeftMargin As Decimal
    Private _pageRightMargin As Decimal
    Private _pageTopMargin As Decimal
    Private _pageBottomMargin As Decimal
    ''' <summary>
    ''' Folder for the per-page print files; when it is empty, CreateStream and PrintReportData fall
    ''' back to ..\.. relative to the process's current directory.
    ''' </summary>
    Private _printExportDirectoryName As String = ""
    Private _printExportFileName As String = ""
    Private _printExportFileFormat As String = ""
    Private _printExportFilePath As String = ""

#End Region

    ''' <summary>
    ''' Path that WriteToLog appends to. Because WriteToLog rethrows when it cannot open the file, a
    ''' path that cannot be written makes every logged error surface as an exception in the caller's
    ''' catch block.
    ''' </summary>
    Public Property ErrLogFilePath() As String
        Get
            Return _errLogFilePath
        End Get
        Set(ByVal value As String)
            _errLogFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Same object as _instRdlGenerator; it returns Nothing after FinalCleanup, and members that go
    ''' through it then throw.
    ''' </summary>
    Friend ReadOnly Property ReportGenerator() As RdlGenerator
        Get
            Return _instRdlGenerator
        End Get
    End Property

    ''' <summary>
    ''' Configures a new RdlGenerator from the host's settings, forces the thread culture and
    ''' empties the header and column lists. isShowGUI picks the viewer form over the headless
    ''' LocalReport, and isInteractiveExport adds progress and result dialogs even without the GUI.
    ''' isShowSettingsDialog controls the report-settings toolbar button, and isChartEnabled turns
    ''' on chart expression building in GenerateRdl. Failures are logged, not thrown, so the object
    ''' may come back partly configured.
    ''' </summary>
    Public Sub New(ByVal applicationName As String, ByVal applicationVersion As String, ByVal applicationShortName As String, ByVal applicationDirectoryPath As String, ByVal errorLogFilePath As String, ByVal isEvalVersion As Boolean, ByVal evalMessage As String, ByVal evalRecordCounts As Integer, Optional ByVal isShowGUI As Boolean = True, Optional ByVal isInteractiveExport As Boolean = False, Optional ByVal isShowSettingsDialog As Boolean = True, Optional ByVal isChartEnabled As Boolean = False)

        Try
            _instRdlGenerator = New RdlGenerator(Me)
            If Not _instRdlGenerator Is Nothing Then

                ErrLogFilePath = errorLogFilePath

                ' IsFirstRun lets GenerateRdl build the chart expression lists only once.
                ' IsSingleInstanceMultipleReports starts False so AddReportHeader appends instead
                ' of clearing.
                _instRdlGenerator.IsFirstRun = True
                _instRdlGenerator.IsSingleInstanceMultipleReports = False

                _instRdlGenerator.ApplicationName = applicationName
                ' The version gains a "v" prefix, so "2.1" is stored as "v2.1".
                _instRdlGenerator.ApplicationVersion = "v" & applicationVersion
                _instRdlGenerator.ApplicationShortName = applicationShortName
                _instRdlGenerator.ApplicationDirectoryPath = applicationDirectoryPath

                _instRdlGenerator.IsEval = isEvalVersion
                _instRdlGenerator.EvalMessage = evalMessage
                _instRdlGenerator.IsExportViaExportDialog = isInteractiveExport
                _instRdlGenerator.MaxEvalRecordCounts = evalRecordCounts
                _instRdlGenerator.IsChartEnabled = isChartEnabled

                _instRdlGenerator.IsShowGUI = isShowGUI
                _instRdlGenerator.IsShowReportSettings = isShowSettingsDialog

                ' Captured once here; later reports from the same instance keep this time rather
                ' than the time they are generated.
                _instRdlGenerator.CurrentDateTime = Now
                ' ComponentName is the short name and serves as the caption of the success and
                ' failure message boxes in Export.
                _instRdlGenerator.ComponentName = _instRdlGenerator.ApplicationShortName

                ' Runs before any data is read, so values parsed or formatted afterwards on this
                ' thread, including the page sizes concatenated into the print deviceInfo, use the
                ' culture installed here.
                ModifyCultureSettings()

                ' Headers and column lists are emptied, so the session starts with none, whatever
                ' the generator holds after construction.
                If Not ReportGenerator.lstReportHeaders Is Nothing AndAlso ReportGenerator.lstReportHeaders.Count <> 0 Then
                    ReportGenerator.lstReportHeaders.Clear()
                End If

                ClearTableProperties()

            Else
                WriteToLog(_myName, "New", Err.Number.ToString, "Unable to initialize the RdlGenerator module")
            End If
        Catch ex As Exception
            WriteToLog(_myName, "New", Err.Number.ToString, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Queues one set of general chart settings under the chart name. An empty chartName adds
    ''' nothing and returns False. Names are not checked for duplicates, so calling twice for one
    ''' chart queues two entries.
    ''' </summary>
    Public Function SetChartGeneralProperties(ByVal chartName As String, ByVal chartTitle As String, ByVal chartTypeName As String, Optional ByVal chartSubTypeName As String = "", Optional ByVal chartPaletteTypeName As String = "") As Boolean
        Try
            SetChartGeneralProperties = False
            If Not chartName = "" Then
                ReportGenerator.lstChartGeneralProperties.Add(New ReportSettings.ChartGeneralProperties(chartName, chartTitle, chartTypeName, chartSubTypeName, chartPaletteTypeName))
                SetChartGeneralProperties = True
            End If
        Catch ex As Exception
            SetChartGeneralProperties = False
            ' Errors raise a message box even when IsShowGUI is False, so an unattended run can
            ' stop here until someone dismisses it; the same holds for the other chart setters.
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Queues a value-axis field for a chart; both chartName and fieldName are required, otherwise
    ''' the method returns False. UpdateUserSpecificChartDataValueProperties turns these entries
    ''' into expressions only on GenerateRdl's first run, so they must be added before the first
    ''' report definition is generated.
    ''' </summary>
    Public Function AddChartValueAxisProperties(ByVal chartName As String, ByVal fieldName As String, Optional ByVal labelName As String = "", Optional ByVal explicitFunctionName As String = "") As Boolean
        Try
            AddChartValueAxisProperties = False
            If Not chartName = "" AndAlso Not fieldName = "" Then
                ReportGenerator.lstUserSpecificChartDataValueProperties.Add(New ReportSettings.UserSpecificChartDataValueProperties(chartName, fieldName, labelName, explicitFunctionName))
                AddChartValueAxisProperties = True
            End If
        Catch ex As Exception
            AddChartValueAxisProperties = False
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Queues a category grouping for a chart. chartName and groupOnfieldName are required, while
    ''' groupName may be empty. On GenerateRdl's first run,
    ''' UpdateUserSpecificChartCategoryExpressions matches groupOnfieldName and groupLabelName to
    ''' data columns without regard to case and wraps them in the explicit function names when these
    ''' are given.
    ''' </summary>
    Public Function AddChartCategoryAxisProperties(ByVal chartName As String, ByVal groupName As String, ByVal groupOnfieldName As String, Optional ByVal groupLabelName As String = "", Optional ByVal fieldExplicitFunctionName As String = "", Optional ByVal labelExplicitFunctionName As String = "") As Boolean
        Try
            AddChartCategoryAxisProperties = False
            If Not chartName = "" AndAlso Not groupOnfieldName = "" Then
                ReportGenerator.lstUserSpecificChartCategoryProperties.Add(New ReportSettings.UserSpecificChartCategoryProperties(chartName, groupName, groupOnfieldName, groupLabelName, fieldExplicitFunctionName, labelExplicitFunctionName))
                AddChartCategoryAxisProperties = True
            End If
        Catch ex As Exception
            AddChartCategoryAxisProperties = False
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Queues legend settings for a chart; an empty chartName returns False and adds nothing, while
    ''' empty layout and position names are passed through as they are.
    ''' </summary>
    Public Function SetChartLegendProperties(ByVal chartName As String, ByVal isShowLegend As Boolean, Optional ByVal legendLayoutName As String = "", Optional ByVal legendPositionName As String = "") As Boolean
        Try
            SetChartLegendProperties = False
            If Not chartName = "" Then
                ReportGenerator.lstChartLegendProperties.Add(New ReportSettings.ChartLegendProperties(chartName, isShowLegend, legendLayoutName, legendPositionName))
                SetChartLegendProperties = True
            End If
        Catch ex As Exception
            SetChartLegendProperties = False
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records which chart is active. An empty name keeps the previous ActiveChartName but still
    ''' returns True, so False means only that an exception occurred.
    ''' </summary>
    Public Function SetActiveChart(ByVal chartName As String) As Boolean
        Try
            SetActiveChart = False
            If Not chartName = "" Then
                ReportGenerator.ActiveChartName = chartName
            End If
            SetActiveChart = True
        Catch ex As Exception
            SetActiveChart = False
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Installs a CustomCultureInfo based on en-US on the current thread whenever that thread's
    ''' culture is not already en-US. Only the calling thread changes, so work on other threads
    ''' keeps their own culture.
    ''' </summary>
    Public Function ModifyCultureSettings() As Boolean
        Try
            ModifyCultureSettings = False

            ' The comparison ignores case, so "en-us" counts as a match, while any other culture
            ' such as "de-DE" triggers the change.
            If String.Compare(Thread.CurrentThread.CurrentCulture.Name.ToString, "en-Us", True) <> 0 Then

                If Not SetCulture(New CustomCultureInfo(Me, "en-US", "modified")) Then
                    WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, "", "Error Info: Unable to change the number decimal separator of the current threads culture ( " & Thread.CurrentThread.CurrentCulture.Name.ToString & " ) ")
                End If

            End If

            ' Returns True even when SetCulture reported failure; only an exception in this method
            ' yields False.
            ModifyCultureSettings = True
        Catch ex As Exception
            ModifyCultureSettings = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds a report from a DataTable. In GUI or interactive-export mode the work runs under a
    ''' modal ProgressStatusDialog, which is given this method's name and the table in its last
    ''' argument. Otherwise GenereateReportDefinitionUsingDataTable runs directly. True means only
    ''' that the work was started without an exception, not that a definition was produced.
    ''' </summary>
    Public Function CreateReportUsingDataTable(ByVal sourceDataTable As DataTable) As Boolean
        Try
            CreateReportUsingDataTable = False

            If Not _instRdlGenerator Is Nothing Then
                ' Or evaluates both flags; either one routes the call through the progress dialog.
                If (_instRdlGenerator.IsShowGUI = True) Or (_instRdlGenerator.IsExportViaExportDialog = True) Then
                    _instProgressStatusDialog = New ProgressStatusDialog(Me, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, Nothing, "", sourceDataTable)
                    _instProgressStatusDialog.ShowDialog()
                    ' Set once the dialog closes, whatever the generation inside it reported.
                    CreateReportUsingDataTable = True
                Else
                    ' The Boolean result is ignored, so a failed generation still returns True;
                    ' the failure is only visible in the log.
                    GenereateReportDefinitionUsingDataTable(sourceDataTable)
                    CreateReportUsingDataTable = True
                End If
            Else
                CreateReportUsingDataTable = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "_instRdlGenerator object is nothing.")
            End If
        Catch ex As Exception
            CreateReportUsingDataTable = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same flow as CreateReportUsingDataTable, with the XML path passed to the dialog in the
    ''' string slot and the table slot left Nothing.
    ''' </summary>
    Public Function CreateReportUsingXmlFile(ByVal sourceXMLFilePath As String) As Boolean
        Try
            CreateReportUsingXmlFile = False

            If Not _instRdlGenerator Is Nothing Then
                If (_instRdlGenerator.IsShowGUI = True) Or (_instRdlGenerator.IsExportViaExportDialog = True) Then
                    _instProgressStatusDialog = New ProgressStatusDialog(Me, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, Nothing, sourceXMLFilePath, Nothing)
                    _instProgressStatusDialog.ShowDialog()
                    CreateReportUsingXmlFile = True
                Else
                    GenereateReportDefinitionUsingXmlFile(sourceXMLFilePath)
                    CreateReportUsingXmlFile = True
                End If
            Else
                CreateReportUsingXmlFile = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "_instRdlGenerator object is nothing.")
            End If
        Catch ex As Exception
            CreateReportUsingXmlFile = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same flow as CreateReportUsingXmlFile, with the CSV path in the string slot of the dialog.
    ''' </summary>
    Public Function CreateReportUsingCsvFile(ByVal sourceCSVFilePath As String) As Boolean
        Try
            CreateReportUsingCsvFile = False

            If Not _instRdlGenerator Is Nothing Then
                If (_instRdlGenerator.IsShowGUI = True) Or (_instRdlGenerator.IsExportViaExportDialog = True) Then
                    _instProgressStatusDialog = New ProgressStatusDialog(Me, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, Nothing, sourceCSVFilePath, Nothing)
                    _instProgressStatusDialog.ShowDialog()
                    CreateReportUsingCsvFile = True
                Else
                    GenereateReportDefinitionUsingCsvFile(sourceCSVFilePath)
                    CreateReportUsingCsvFile = True
                End If
            Else
                CreateReportUsingCsvFile = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "_instRdlGenerator object is nothing.")
            End If
        Catch ex As Exception
            CreateReportUsingCsvFile = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same flow for an ADO recordset, passed as Object in the dialog's first data slot and handed
    ''' unchanged to OleDbDataAdapter.Fill in GenereateReportDefinitionUsingRecordSet.
    ''' </summary>
    Public Function CreateReportUsingRecordSet(ByVal sourceRecordSet As Object) As Boolean
        Try
            CreateReportUsingRecordSet = False

            If Not _instRdlGenerator Is Nothing Then
                If _instRdlGenerator.IsShowGUI = True Or _instRdlGenerator.IsExportViaExportDialog = True Then
                    _instProgressStatusDialog = New ProgressStatusDialog(Me, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, sourceRecordSet, "", Nothing)
                    _instProgressStatusDialog.ShowDialog()
                    CreateReportUsingRecordSet = True
                Else
                    GenereateReportDefinitionUsingRecordSet(sourceRecordSet)
                    CreateReportUsingRecordSet = True
                End If
            Else
                CreateReportUsingRecordSet = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "_instRdlGenerator object is nothing.")
            End If
        Catch ex As Exception
            CreateReportUsingRecordSet = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Loads the pending report definition and dtProcessed into the viewer or the headless report
    ''' through ShowReport. It returns the outcome of the null check and the call, ignoring
    ''' ShowReport's own Boolean. The stream is always released afterwards.
    ''' </summary>
    Public Function LoadReportViewer() As Boolean
        Try

            Try
                If Not msReportDefinition Is Nothing Then
                    ShowReport(msReportDefinition, dtProcessed)
                    LoadReportViewer = True
                Else
                    LoadReportViewer = False
                    WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "Report definition was not created successfully!")
                End If
            Catch ex As Exception
                LoadReportViewer = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
            End Try
        Finally
            ' Runs even when ShowReport throws, so the definition cannot be loaded twice; a second
            ' call without a new definition logs an error and returns False.
            If Not msReportDefinition Is Nothing Then
                msReportDefinition.Dispose()
                msReportDefinition = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Adds a name and value pair to the report header list, up to ten entries. When a report was
    ''' already generated from this instance, the first header added afterwards clears the old list,
    ''' so headers for the next report do not mix with those of the last one.
    ''' </summary>
    Public Sub AddReportHeader(ByVal headerName As String, ByVal headerValue As String)

        Try
            ' The generation methods set IsSingleInstanceMultipleReports True once a definition is
            ' built; clearing it here makes the reset happen once per new report.
            If _instRdlGenerator.IsSingleInstanceMultipleReports Then
                If Not ReportGenerator.lstReportHeaders Is Nothing AndAlso ReportGenerator.lstReportHeaders.Count <> 0 Then
                    ReportGenerator.lstReportHeaders.Clear()
                End If
                _instRdlGenerator.IsSingleInstanceMultipleReports = False
            End If

            ' Count <= 9 allows adding until the list holds ten headers; an eleventh call is
            ' dropped without any log entry.
            If ReportGenerator.lstReportHeaders.Count <= 9 Then
                ReportGenerator.lstReportHeaders.Add(New ReportSettings.ReportHeaders(headerName, headerValue))
            End If
        Catch ex As Exception
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Describes one table column by appending one value to each of six parallel generator lists.
    ''' Position i in every list belongs to the same column, so the order of calls sets the column
    ''' order. ClearTableProperties empties all six lists together.
    ''' </summary>
    Public Function AddTableColumnProperties(ByVal columnName As String, ByVal columnWidth As Double, Optional ByVal isHideRepeatedValues As Boolean = True, Optional ByVal isMergeCells As Boolean = True, Optional ByVal isSortOnThisColumn As Boolean = False, Optional ByVal isSortByAscendingOrder As Boolean = True) As Boolean
        Try
            AddTableColumnProperties = False

            _instRdlGenerator.lstColumnName.Add(columnName)
            _instRdlGenerator.lstColumnWidth.Add(columnWidth)
            _instRdlGenerator.lstHideRepeatedCells.Add(isHideRepeatedValues)
            _instRdlGenerator.lstMergeCells.Add(isMergeCells)
            _instRdlGenerator.lstSortOnThisColumn.Add(isSortOnThisColumn)
            _instRdlGenerator.lstSortByAscendingOrder.Add(isSortByAscendingOrder)

            AddTableColumnProperties = True
        Catch ex As Exception
            AddTableColumnProperties = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores page size, paper name and margins for export and copies them into the generator as
    ''' Doubles. Defaults are 8.5 by 11 with 0.25 margins, in inches as the print deviceInfo uses
    ''' them. PrintReportData later overwrites the same fields with its own arguments.
    ''' </summary>
    Public Sub SetExportPageSetupSettings(ByVal isLandscapeMode As Boolean, Optional ByVal pageWidth As Decimal = 8.5D, Optional ByVal pageHeight As Decimal = 11D, Optional ByVal paperSource As String = "", Optional ByVal pageLeftMargin As Decimal = 0.25D, Optional ByVal pageRightMargin As Decimal = 0.25D, Optional ByVal pageTopMargin As Decimal = 0.25D, Optional ByVal pageBottomMargin As Decimal = 0.25D)

        _isLandscapeMode = isLandscapeMode
        _pageWidth = pageWidth
        _pageHeight = pageHeight
        _paperSource = paperSource
        _pageLeftMargin = pageLeftMargin
        _pageRightMargin = pageRightMargin
        _pageTopMargin = pageTopMargin
        _pageBottomMargin = pageBottomMargin

        ' The copy into the generator is skipped when it is Nothing, for example after
        ' FinalCleanup; the local fields are still updated.
        If Not _instRdlGenerator Is Nothing Then
            _instRdlGenerator.PageMarginBottom = Convert.ToDouble(_pageBottomMargin)
            _instRdlGenerator.PageMarginTop = Convert.ToDouble(_pageTopMargin)
            _instRdlGenerator.PageMarginLeft = Convert.ToDouble(_pageLeftMargin)
            _instRdlGenerator.PageMarginRight = Convert.ToDouble(_pageRightMargin)
            _instRdlGenerator.PaperSizeHeight = Convert.ToDouble(_pageHeight)
            _instRdlGenerator.PaperSizeWidth = Convert.ToDouble(_pageWidth)
            _instRdlGenerator.PaperName = _paperSource
            _instRdlGenerator.IsLandscapeMode = _isLandscapeMode
        End If

    End Sub

    ''' <summary>
    ''' Writes dtProcessed or the loaded report to exportDirectoryName\exportFileName.format. csv,
    ''' html and mdb go through the Exporter after SortDataTable applies the chosen sort column.
    ''' pdf, xls and tiff render the loaded report. Any other format returns False without writing.
    ''' tableName is used only for mdb.
    ''' </summary>
    Public Function Export(ByVal exportDirectoryName As String, ByVal exportFileName As String, ByVal exportFileFormat As String, Optional ByVal isScheduledRun As Boolean = False, Optional ByVal tableName As String = "") As Boolean

        _exportDirectoryName = exportDirectoryName
        _exportFileName = exportFileName
        ' Characters not allowed in file names are swapped for underscores before the path is
        ' built, so "Q1/Q2: Sales" becomes "Q1_Q2_ Sales".
        CheckOrReplaceSpecialCharacters(_exportFileName, True)
        ' Lower-casing lets "PDF" or "Csv" match the Select Case branches below.
        _exportFileFormatName = LCase(exportFileFormat)
        _isScheduledRun = isScheduledRun
        _tableName = tableName

        Dim bValidEntry As Boolean = False

        Try
            Export = False

            ' Refreshes ReportGenerator.ReportName from a "Report Name" header; its result is not
            ' checked.
            GetReportName()

            ' Only an IOException from directory creation ends the export here; other exceptions,
            ' such as access denied, reach the outer catch and also return False.
            Try
                If Not System.IO.Directory.Exists(_exportDirectoryName) Then
                    System.IO.Directory.CreateDirectory(_exportDirectoryName)
                End If
            Catch ex As IOException
                Export = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
                Exit Function
            End Try

            ' For example "C:\Out", "Sales" and "pdf" give "C:\Out\Sales.pdf".
            _exportFilePath = _exportDirectoryName & "\" & _exportFileName & "." & _exportFileFormatName
            If Not dtProcessed Is Nothing Then

                ' IsDataCollected is only ever raised here, never cleared, so an empty table
                ' leaves whatever an earlier run set.
                If ReportGenerator.TotalRowsCountInDataTable >= 1 Then
                    _instRdlGenerator.IsDataCollected = True
                End If
                ReportGenerator.TotalRecordCount = ReportGenerator.TotalRowsCountInDataTable

                Select Case _exportFileFormatName
                    Case "csv", "html", "mdb"
                        ' For the data-file formats, a failed sort leaves bValidEntry False, so
                        ' nothing is written and the method returns False.
                        If SortDataTable() Then
                            bValidEntry = True

                        End If
                    ' These formats render the report itself and do not depend on the row order of
                    ' dtProcessed.
                    Case "pdf", "xls", "tiff"
                        bValidEntry = True
                End Select

                If bValidEntry Then

                    If Not dtProcessed Is Nothing Then

                        If Not _exportFileFormatName = "" Then

                            Dim instExporter As Exporter = Nothing

                            ' An existing file is removed first, so a failed export does not leave
                            ' an older file under the same name.
                            If FileIO.FileSystem.FileExists(_exportFilePath) Then
                                FileIO.FileSystem.DeleteFile(_exportFilePath)
                            End If

                            instExporter = New Exporter

                            If Not instExporter Is Nothing Then
                                Export = False
                                Select Case _exportFileFormatName

                                    Case "csv"
                                        If instExporter.ExportAsCsv(_exportFilePath, Me) Then
                                            Export = True
                                        Else
                                            Export = False
                                        End If
                                    Case "html"
                                        If instExporter.ExportAsHtml(_exportFilePath, Me) Then
                                            Export = True
                                        Else
                                            Export = False
                                        End If
                                    Case "mdb"
                                        If instExporter.ExportAsMdb(_exportFilePath, _tableName, Me) Then
                                            Export = True
                                        Else
                                            Export = False
                                        End If
                                    Case "pdf"
                                        If ExportToPdf() Then
                                            Export = True
                                        Else
                                            Export = False
                                        End If
                                    Case "xls"
                                        If ExportToXls() Then
                                            Export = True
                                        Else
                                            Export = False
                                        End If
                                    Case "tiff"
                                        If ExportToTiff() Then
                                            Export = True
                                        Else
                                            Export = False
                                        End If
                                End Select

                                ' Result boxes appear only in interactive-export mode, so
                                ' scheduled and silent runs must read the return value or the log.
                                If _instRdlGenerator.IsExportViaExportDialog = True Then
                                    If Export = True Then
                                        MessageBox.Show("Report exported successfully.", _instRdlGenerator.ComponentName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Else
                                        MessageBox.Show("Failed to export the report.", _instRdlGenerator.ComponentName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                End If

                                If Not instExporter Is Nothing Then
                                    instExporter = Nothing
                                End If
                            End If
                        End If
                    End If
                Else
                    Export = False
                End If
            Else
                ' No processed table exists yet, which means no report was created or it was
                ' released by FinalCleanup.
                Export = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "The data table may not be created or unable to use the exported data table.")
            End If
        Catch ex As Exception
            Export = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Opens the ExportOptions dialog modally and disposes it when it closes. True means only that
    ''' the dialog was shown; what the user chose there is not reported back.
    ''' </summary>
    Public Function ShowExportDialog() As Boolean
        Dim instExportOptions As ExportOptions = Nothing
        Try
            ShowExportDialog = False

            If Not _instRdlGenerator Is Nothing Then
                instExportOptions = New ExportOptions(Me)
                instExportOptions.ShowDialog()
                ShowExportDialog = True
            Else
                ShowExportDialog = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "_instRdlGenerator object is nothing.")
            End If
        Catch ex As Exception
            ShowExportDialog = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        Finally
            If Not instExportOptions Is Nothing Then
                instExportOptions.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Appends one tab-separated line: time, object name, function name, error number and message.
    ''' Because failures are rethrown, a bad log path makes the catch blocks that call it throw as
    ''' well.
    ''' </summary>
    Public Function WriteToLog(ByVal objectName As String, ByVal functionName As String, ByVal errorNumber As String, ByVal errorMessage As String) As Boolean
        Try
            WriteToLog = False

            Using sw As StreamWriter = File.AppendText(ErrLogFilePath)
                ' LSet pads or truncates to a fixed width, so the 19-character timestamp gets one
                ' trailing space and names longer than 40 characters are cut to 40.
                sw.Write(LSet(Format(Now, "MM/dd/yyyy HH:mm:ss"), 20) & vbTab)
                sw.Write(LSet(objectName, 40) & vbTab)
                sw.Write(LSet(functionName, 40) & vbTab)
                sw.WriteLine(errorNumber & vbTab & errorMessage)
                sw.Close()
                WriteToLog = True
            End Using
        Catch ex As Exception
            WriteToLog = False
            ' The original exception is kept as the inner exception so callers can see why the log
            ' could not be written.
            Throw New Exception(ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the viewer's page temp files, those matching ReportPageTempFile-*, from every folder
    ''' under the user's local application data IsolatedStorage folder. A missing IsolatedStorage
    ''' folder or a locked file raises an exception that stops the loop, and the method then logs
    ''' and returns False.
    ''' </summary>
    Public Function CleanupReportViewerTempFiles() As Boolean

        Dim sTempFilePath As String
        Dim sTempDirectoryPath As String
        Dim mySpecialFolder As Environment.SpecialFolder

        Try

            mySpecialFolder = System.Environment.SpecialFolder.LocalApplicationData
            sTempDirectoryPath = Nothing

            sTempDirectoryPath = System.Environment.GetFolderPath(mySpecialFolder)

            If sTempDirectoryPath <> "" Then

                ' Adds the separator only when missing, so "...\Local" and "...\Local\" both lead
                ' to "...\Local\IsolatedStorage".
                If Not sTempDirectoryPath.EndsWith("\") Then
                    sTempDirectoryPath = sTempDirectoryPath & "\"
                End If

                sTempDirectoryPath = sTempDirectoryPath & "IsolatedStorage"

                ' SearchOption.AllDirectories also reaches files in nested store folders.
                For Each sTempFilePath In Directory.GetFiles(sTempDirectoryPath, "ReportPageTempFile-*", SearchOption.AllDirectories)
                    File.Delete(sTempFilePath)
                Next

                CleanupReportViewerTempFiles = True
                Exit Function
            End If
        Catch ex As Exception
            CleanupReportViewerTempFiles = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Renders the loaded report as one EMF image per page, writes each page to a file, prints the
    ''' pages on printerName, then deletes the page files. Page settings given here replace those
    ''' from SetExportPageSetupSettings. It returns True only when at least one page was rendered
    ''' and every rendered page went through PrintPage.
    ''' </summary>
    Public Function PrintReportData(ByVal printerName As String, ByVal printExportDirectoryName As String, ByVal printExportFileName As String, ByVal printExportFileFormat As String, Optional ByVal isScheduledRun As Boolean = False, Optional ByVal isLandscapeMode As Boolean = False, Optional ByVal pageWidth As Decimal = 8.5D, Optional ByVal pageHeight As Decimal = 11D, Optional ByVal paperSource As String = "", Optional ByVal pageLeftMargin As Decimal = 0.25D, Optional ByVal pageRightMargin As Decimal = 0.25D, Optional ByVal pageTopMargin As Decimal = 0.25D, Optional ByVal pageBottomMargin As Decimal = 0.25D) As Boolean

        Dim pageIndex As Integer
        Dim deviceInfo As String
        Dim bValidEntry As Boolean

        _printerName = printerName
        _printExportDirectoryName = printExportDirectoryName
        ' The "print-" prefix keeps print page files apart from Export output of the same name;
        ' CreateStream appends the page number to this name.
        _printExportFileName = "print-" & printExportFileName
        ' Fixed to tiff whatever printExportFileFormat holds; the value only supplies the
        ' extension of the page files.
        _printExportFileFormat = "tiff"
        If _printExportDirectoryName = "" Then
            _printExportFilePath = "..\..\" & _printExportFileName & "." & _printExportFileFormat
        Else
            _printExportFilePath = _printExportDirectoryName & "\" & _printExportFileName & "." & _printExportFileFormat
        End If
        _isScheduledRun = isScheduledRun
        _isLandscapeMode = isLandscapeMode
        _pageWidth = pageWidth
        _pageHeight = pageHeight
        _paperSource = paperSource
        _pageLeftMargin = pageLeftMargin
        _pageRightMargin = pageRightMargin
        _pageTopMargin = pageTopMargin
        _pageBottomMargin = pageBottomMargin

        ' Only the default letter values are swapped: with landscape and defaults the page becomes
        ' 11 by 8.5, while a custom size such as 14 by 8.5 is kept unchanged.
        If _isLandscapeMode Then
            If Convert.ToDouble(_pageWidth) = 8.5 Then
                _pageWidth = 11
            End If
            If _pageHeight = 11 Then
                _pageHeight = 8.5D
            End If
        End If

        PrintReportData = False

        Try

            bValidEntry = False

            ' Refreshes ReportGenerator.ReportName from the headers; the result is not checked.
            GetReportName()

            Try
                ' bValidEntry becomes True here only when the folder had to be created; when the
                ' data table exists this value is replaced by the page check after printing.
                If Not _printExportDirectoryName = "" AndAlso Not System.IO.Directory.Exists(_printExportDirectoryName) Then
                    System.IO.Directory.CreateDirectory(_printExportDirectoryName)
                    bValidEntry = True
                End If
            Catch ex As IOException
                bValidEntry = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
            End Try

            If Not dtProcessed Is Nothing Then

                If ReportGenerator.TotalRowsCountInDataTable >= 1 Then
                    _instRdlGenerator.IsDataCollected = True
                End If
                ReportGenerator.TotalRecordCount = ReportGenerator.TotalRowsCountInDataTable

                ' The Decimal fields are turned into text with the thread's current culture, so
                ' landscape defaults give "<PageWidth>11in</PageWidth>"; EMF output makes each
                ' page a metafile that PrintPage can draw.
                deviceInfo = "<DeviceInfo>" & _
                "  <OutputFormat>EMF</OutputFormat>" & _
                "  <PageWidth>" & _pageWidth & "in</PageWidth>" & _
                "  <PageHeight>" & _pageHeight & "in</PageHeight>" & _
                "  <MarginTop>" & _pageTopMargin & "in</MarginTop>" & _
                "  <MarginLeft>" & _pageLeftMargin & "in</MarginLeft>" & _
                "  <MarginRight>" & _pageRightMargin & "in</MarginRight>" & _
                "  <MarginBottom>" & _pageBottomMargin & "in</MarginBottom>" & _
                "</DeviceInfo>"

                Dim warnings() As Warning = Nothing

                Try
                    m_streams = New List(Of Stream)()
                    ' Render calls CreateStream once per page, and each call opens a file and adds
                    ' it to m_streams. This uses the viewer's report when IsShowGUI is True,
                    ' otherwise the standalone _localReport from ShowReport.
                    If _instRdlGenerator.IsShowGUI Then
                        _instFrmMain.rvMain.LocalReport.Render("Image", deviceInfo, New CreateStreamCallback(AddressOf CreateStream), warnings)
                    Else
                        _localReport.Render("Image", deviceInfo, New CreateStreamCallback(AddressOf CreateStream), warnings)
                    End If
                    ' setting the position of each stream item in the list to zero.
                    Dim stream As Stream
                    For Each stream In m_streams
                        stream.Position = 0
                    Next

                Catch ex As Exception
                    ' Render failures carry their causes as inner exceptions; each message in the
                    ' chain is logged.
                    Dim exception As Exception

                    exception = ex

                    While Not exception Is Nothing
                        WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name & " - Render exception handler", Err.Number.ToString, exception.Message)
                        exception = exception.InnerException
                    End While
                End Try

                Try
                    ' PrintPage advances this index, so it must start at zero before every print
                    ' run.
                    m_currentPageIndex = 0
                    Print()
                    ' For three rendered pages the index reaches 3 and the result is True; if the
                    ' printer is invalid or a page throws in PrintPage, the index stays short and
                    ' the result is False.
                    bValidEntry = (m_streams.Count > 0 AndAlso m_currentPageIndex = m_streams.Count)

                    If Not m_streams Is Nothing Then

                        ' Each page file is closed and then deleted, so the files exist only while
                        ' printing; a file that fails to delete with an IOException is logged and
                        ' left in place.
                        For Each nextStream As Stream In m_streams
                            nextStream.Close()

                            Dim streamDirectoryName As String = ""
                            Dim printExportFilePath As String = ""

                            If _printExportDirectoryName = "" Then
                                streamDirectoryName = "..\.."
                            Else
                                streamDirectoryName = _printExportDirectoryName
                            End If

                            ' Rebuilt with the same folder, name and counter from zero that
                            ' CreateStream used, so page n's file is print-<name>n.tiff.
                            printExportFilePath = streamDirectoryName & "\" & _printExportFileName & pageIndex & "." & _printExportFileFormat
                            Try
                                If FileIO.FileSystem.FileExists(printExportFilePath) Then
                                    FileIO.FileSystem.DeleteFile(printExportFilePath)
                                End If
                            Catch ex As IOException
                                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
                            End Try
                            pageIndex += 1
                        Next
                        ' Dropping the list frees the closed streams; the next print creates a new
                        ' list before rendering.
                        m_streams = Nothing
                    End If
                Catch ex As Exception
                    WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name & " - Print exception handler", Err.Number.ToString, ex.Message)
                End Try
            Else
                bValidEntry = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "The data table may not be created or unable to use the exported data table.")
            End If
        Catch ex As Exception
            bValidEntry = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

        ' The result reflects the page check, or False when no processed table was present or an
        ' exception reached the outer catch.
        Return bValidEntry
    End Function

    ''' <summary>
    ''' Releases the processed data, definition stream, viewer, form, headless report and every
    ''' generator list, then drops the generator. After this, methods that reach the generator or
    ''' the form throw and log, so the instance cannot start another report.
    ''' </summary>
    Friend Function FinalCleanup() As Boolean
        FinalCleanup = False

        Try
            If Not dtProcessed Is Nothing Then
                dtProcessed.Dispose()
                dtProcessed = Nothing
            End If
            If Not dsReportDataSet Is Nothing Then
                dsReportDataSet.Dispose()
                dsReportDataSet = Nothing
            End If
            If Not msReportDefinition Is Nothing Then
                msReportDefinition.Dispose()
                msReportDefinition = Nothing
            End If
            ' The viewer control is disposed before its form, and the field is cleared so later
            ' code can test it for Nothing.
            If Not _instFrmMain.rvMain Is Nothing Then
                _instFrmMain.rvMain.Dispose()
                _instFrmMain.rvMain = Nothing
            End If
            If Not _instFrmMain Is Nothing Then
                _instFrmMain.Dispose()
                _instFrmMain = Nothing
            End If
            If Not _localReport Is Nothing Then
                _localReport.Dispose()
                _localReport = Nothing
            End If
            ' Lists are set to Nothing instead of cleared, so any further call that adds to them
            ' throws.
            If Not _instRdlGenerator.lstTableInitialProperties Is Nothing Then
                _instRdlGenerator.lstTableInitialProperties = Nothing
            End If
            If Not _instRdlGenerator.lstTableFinalProperties Is Nothing Then
                _instRdlGenerator.lstTableFinalProperties = Nothing
            End If
            If Not _instRdlGenerator.lstTableProperties Is Nothing Then
                _instRdlGenerator.lstTableProperties = Nothing
            End If
            If Not _instRdlGenerator.lstChartDataParameters Is Nothing Then
                _instRdlGenerator.lstChartDataParameters = Nothing
            End If
            If Not _instRdlGenerator.lstChartCategoryProperties Is Nothing Then
                _instRdlGenerator.lstChartCategoryProperties = Nothing
            End If
            If Not _instRdlGenerator.lstChartCategoryDataParameters Is Nothing Then
                _instRdlGenerator.lstChartCategoryDataParameters = Nothing
            End If
            If Not _instRdlGenerator.lstChartDataLabelProperties Is Nothing Then
                _instRdlGenerator.lstChartDataLabelProperties = Nothing
            End If
            If Not _instRdlGenerator.lstChartDataValueProperties Is Nothing Then
                _instRdlGenerator.lstChartDataValueProperties = Nothing
            End If
            If Not _instRdlGenerator.lstChartGeneralProperties Is Nothing Then
                _instRdlGenerator.lstChartGeneralProperties = Nothing
            End If
            If Not _instRdlGenerator.lstChartLegendProperties Is Nothing Then
                _instRdlGenerator.lstChartLegendProperties = Nothing
            End If
            If Not _instRdlGenerator.lstUserSpecificChartCategoryProperties Is Nothing Then
                _instRdlGenerator.lstUserSpecificChartCategoryProperties = Nothing
            End If
            If Not _instRdlGenerator.lstUserSpecificChartDataValueProperties Is Nothing Then
                _instRdlGenerator.lstUserSpecificChartDataValueProperties = Nothing
            End If
            If Not _instRdlGenerator.lstUserSpecificChartDataValueProperties Is Nothing Then
                _instRdlGenerator.lstUserSpecificChartDataValueProperties = Nothing
            End If
            ' Done last because every check above reads lists through this reference.
            If Not _instRdlGenerator Is Nothing Then
                _instRdlGenerator = Nothing
            End If
            FinalCleanup = True
        Catch ex As Exception
            FinalCleanup = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Empties the six parallel column lists filled by AddTableColumnProperties so the next
    ''' report's columns start from index zero. Lists that are Nothing or already empty are skipped.
    ''' It returns True unless clearing throws.
    ''' </summary>
    Friend Function ClearTableProperties() As Boolean

        Try
            ClearTableProperties = False

            If Not _instRdlGenerator.lstColumnName Is Nothing AndAlso _instRdlGenerator.lstColumnName.Count <> 0 Then
                _instRdlGenerator.lstColumnName.Clear()
            End If

            If Not _instRdlGenerator.lstColumnWidth Is Nothing AndAlso _instRdlGenerator.lstColumnWidth.Count <> 0 Then
                _instRdlGenerator.lstColumnWidth.Clear()
            End If

            If Not _instRdlGenerator.lstHideRepeatedCells Is Nothing AndAlso _instRdlGenerator.lstHideRepeatedCells.Count <> 0 Then
                _instRdlGenerator.lstHideRepeatedCells.Clear()
            End If

            If Not _instRdlGenerator.lstMergeCells Is Nothing AndAlso _instRdlGenerator.lstMergeCells.Count <> 0 Then
                _instRdlGenerator.lstMergeCells.Clear()
            End If

            If Not _instRdlGenerator.lstSortByAscendingOrder Is Nothing AndAlso _instRdlGenerator.lstSortByAscendingOrder.Count <> 0 Then
                _instRdlGenerator.lstSortByAscendingOrder.Clear()
            End If

            If Not _instRdlGenerator.lstSortOnThisColumn Is Nothing AndAlso _instRdlGenerator.lstSortOnThisColumn.Count <> 0 Then
                _instRdlGenerator.lstSortOnThisColumn.Clear()
            End If

            ClearTableProperties = True
        Catch ex As Exception
            ClearTableProperties = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the table properties on the generator and has it write an RDL document into a new
    ''' MemoryStream rewound for reading. On the first call with charts enabled it first builds the
    ''' chart data, value and category expression lists. On an exception the stream is returned as
    ''' it stands, which can be Nothing.
    ''' </summary>
    Friend Function GenerateRdl(ByVal lstTableProperties As List(Of ReportSettings.TableProperties)) As MemoryStream

        Dim msReportDefinition As MemoryStream = Nothing

        Try
            _instRdlGenerator.lstTableProperties = lstTableProperties
            ' And evaluates both sides; the chart lists are built once per instance, and chart
            ' settings added after the first generation are not turned into expressions.
            If ReportGenerator.IsFirstRun And ReportGenerator.IsChartEnabled Then
                CreateChartDataParameters()
                UpdateUserSpecificChartDataValueProperties()
                UpdateUserSpecificChartCategoryExpressions()
                ReportGenerator.IsFirstRun = False
            End If
            'Generating a RDL file
            If Not msReportDefinition Is Nothing Then
                msReportDefinition.Dispose()
            End If

            ' A fresh stream per call means each caller owns the stream it receives.
            msReportDefinition = New MemoryStream()

            ' Rewinding only after a successful WriteXml means a failed write returns the stream
            ' positioned at its end.
            If _instRdlGenerator.WriteXml(msReportDefinition) Then
                msReportDefinition.Position = 0
            End If
        Catch ex As Exception
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

        Return msReportDefinition

    End Function

    ''' <summary>
    ''' In evaluation mode, removes rows past MaxEvalRecordCounts from dtSource in place and stores
    ''' a copy in dtProcessed. It also records the row and column counts the report uses. The
    ''' caller's table is modified, because a DataTable is passed by reference even when declared
    ''' ByVal.
    ''' </summary>
    Friend Function CreateDataTableForEvalVersion(ByVal dtSource As DataTable) As DataTable

        Dim i As Integer, iTotal As Integer

        Try
            iTotal = dtSource.Rows.Count
            ' Outside evaluation mode, or when the table is within the limit, every row is kept
            ' and TotalRecordCount equals the row count.
            If _instRdlGenerator.IsEval Then
                If dtSource.Rows.Count > _instRdlGenerator.MaxEvalRecordCounts Then
                    ReportGenerator.TotalRecordCount = _instRdlGenerator.MaxEvalRecordCounts

                    ' With 12 rows and a limit of 10, rows 12 and 11 are deleted; at i = 10 the
                    ' 10-row table is copied into dtProcessed and one more row is deleted, so
                    ' dtSource ends with 9 rows.
                    For i = iTotal To ReportGenerator.TotalRecordCount Step -1
                        If ReportGenerator.TotalRecordCount = iTotal Then
                            Try
                                dtProcessed.Clear()
                            Catch ex As DataException

                            End Try
                            ' The copy is taken when the remaining count equals the limit; the
                            ' earlier Clear of dtProcessed ignores a DataException when the old
                            ' table cannot be cleared.
                            dtProcessed = dtSource.Copy
                            dtProcessed.TableName = "Properties"
                        End If
                        ' Deleting Rows(i - 1) removes the last remaining row, and AcceptChanges
                        ' drops it from Rows straight away so the next index still points to the
                        ' new last row.
                        dtSource.Rows(i - 1).Delete()
                        dtSource.AcceptChanges()
                        iTotal -= 1
                    Next

                Else
                    ReportGenerator.TotalRecordCount = dtSource.Rows.Count
                End If
            Else
                ReportGenerator.TotalRecordCount = dtSource.Rows.Count
            End If

            ' These counts are read later by Export and PrintReportData to set TotalRecordCount
            ' and IsDataCollected.
            ReportGenerator.TotalRowsCountInDataTable = dtSource.Rows.Count
            ReportGenerator.TotalColumnsCountInDataTable = dtSource.Columns.Count

        Catch ex As Exception
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

        Return dtSource
    End Function

    ''' <summary>
    ''' Loads a report definition and data table either into the viewer, which renders straight away
    ''' and shows the form, or into a new headless LocalReport. A missing stream or table is logged
    ''' and returns False. Toolbar visibility for report settings follows IsShowReportSettings.
    ''' </summary>
    Friend Function ShowReport(ByVal msReportDefinition As MemoryStream, ByVal dtProcessed As DataTable) As Boolean
        Try
            ShowReport = False

            If Not msReportDefinition Is Nothing And Not dtProcessed Is Nothing Then
                If _instRdlGenerator.IsShowGUI Then
                    ' Cancelling any rendering still in progress and resetting the viewer drops
                    ' the previous definition and data sources, so DataSources.Add does not pile
                    ' up sources from earlier reports.
                    _instFrmMain.rvMain.CancelRendering(0)
                    _instFrmMain.rvMain.Reset()
                    _instFrmMain.rvMain.LocalReport.LoadReportDefinition(msReportDefinition)
                    ' The data source name must match the dataset name the generator writes into
                    ' the RDL, or the report finds no data.
                    _instFrmMain.rvMain.LocalReport.DataSources.Add(New ReportDataSource(_instRdlGenerator.DatasetName, dtProcessed))
                    ' RefreshReport starts rendering, which is what ShowReportWithoutRefresh
                    ' leaves out.
                    _instFrmMain.rvMain.RefreshReport()

                    'Show/hide report setting option
                    If _instRdlGenerator.IsShowReportSettings Then
                        _instFrmMain.tsMainbtnReportSettings.Enabled = True
                        _instFrmMain.tsMainbtnReportSettings.Visible = True
                        _instFrmMain.tsMainSepReportSettings.Visible = True
                    Else
                        _instFrmMain.tsMainbtnReportSettings.Enabled = False
                        _instFrmMain.tsMainbtnReportSettings.Visible = False
                        _instFrmMain.tsMainSepReportSettings.Visible = False
                    End If

                    ' IsShowGUI is always True inside this branch, so the form is made visible.
                    _instFrmMain.Visible = _instRdlGenerator.IsShowGUI
                    _instFrmMain.Text = _instRdlGenerator.ApplicationShortName & " Report Viewer"
                    _instFrmMain.Show()
                    ShowReport = True
                Else
                    ' A new LocalReport is created on each call and replaces the previous
                    ' reference held in _localReport.
                    _localReport = New Microsoft.Reporting.WinForms.LocalReport
                    _localReport.LoadReportDefinition(msReportDefinition)
                    _localReport.DataSources.Add(New ReportDataSource(_instRdlGenerator.DatasetName, dtProcessed))
                    ShowReport = True
                End If
            Else
                ShowReport = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "Report definition or data table is not available.")
            End If
        Catch ex As Exception
            ShowReport = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same loading as ShowReport without RefreshReport, so the viewer holds the new definition and
    ''' data but does not render until something refreshes it. In the headless branch there is no
    ''' difference apart from an extra trace line in the log.
    ''' </summary>
    Friend Function ShowReportWithoutRefresh(ByVal msReportDefinition As MemoryStream, ByVal dtProcessed As DataTable) As Boolean
        Try

            If Not msReportDefinition Is Nothing And Not dtProcessed Is Nothing Then

                If _instRdlGenerator.IsShowGUI Then
                    _instFrmMain.rvMain.CancelRendering(0)
                    _instFrmMain.rvMain.Reset()
                    _instFrmMain.rvMain.LocalReport.LoadReportDefinition(msReportDefinition)
                    _instFrmMain.rvMain.LocalReport.DataSources.Add(New ReportDataSource(_instRdlGenerator.DatasetName, dtProcessed))


                    'Show/hide report setting option
                    If _instRdlGenerator.IsShowReportSettings Then
                        _instFrmMain.tsMainbtnReportSettings.Enabled = True
                        _instFrmMain.tsMainbtnReportSettings.Visible = True
                        _instFrmMain.tsMainSepReportSettings.Visible = True
                    Else
                        _instFrmMain.tsMainbtnReportSettings.Enabled = False
                        _instFrmMain.tsMainbtnReportSettings.Visible = False
                        _instFrmMain.tsMainSepReportSettings.Visible = False
                    End If

                    _instFrmMain.Visible = _instRdlGenerator.IsShowGUI
                    _instFrmMain.Text = _instRdlGenerator.ApplicationShortName & " Report Viewer"
                    _instFrmMain.Show()
                    ShowReportWithoutRefresh = True
                Else
                    ' Written on every headless call, so the log holds trace lines as well as
                    ' errors.
                    WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "SRWR else")

                    _localReport = New Microsoft.Reporting.WinForms.LocalReport
                    _localReport.LoadReportDefinition(msReportDefinition)
                    _localReport.DataSources.Add(New ReportDataSource(_instRdlGenerator.DatasetName, dtProcessed))
                    ShowReportWithoutRefresh = True
                End If
            Else
                ShowReportWithoutRefresh = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "Report definition or data table is not available.")
            End If
        Catch ex As Exception
            ShowReportWithoutRefresh = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Renders the loaded report, viewer or headless by IsShowGUI, as PDF bytes and writes them to
    ''' _exportFilePath. A render failure is logged with every inner message joined, and because the
    ''' bytes stay Nothing the function returns its default False.
    ''' </summary>
    Friend Function ExportToPdf() As Boolean

        Dim bytes As Byte()
        Dim warnings() As Warning = Nothing
        Dim streamIds() As String = Nothing
        Dim mimeType As String = Nothing
        Dim encoding As String = Nothing
        Dim filenameExtension As String = Nothing

        bytes = Nothing
        Dim errorDescription As String = ""
        Dim errorSource As String = ""

        Try

            Try
                If _instRdlGenerator.IsShowGUI Then
                    ' Passing Nothing as device info uses the renderer's default PDF settings;
                    ' page size and margins come from the loaded definition.
                    bytes = _instFrmMain.rvMain.LocalReport.Render("Pdf", Nothing, mimeType,
                       encoding, filenameExtension, streamIds, warnings)
                Else
                    bytes = _localReport.Render("Pdf", Nothing, mimeType,
                       encoding, filenameExtension, streamIds, warnings)
                End If
            Catch ex As Exception
                ExportToPdf = False
                errorDescription = ""
                errorSource = ""
                ' Messages are joined with spaces through the inner-exception chain, so "A"
                ' wrapping "B" logs as "A B", and the logged source is that of the innermost
                ' exception.
                errorDescription = ex.Message
                errorSource = ex.Source
                Dim exception As Exception

                exception = ex.InnerException

                While Not exception Is Nothing
                    errorDescription = errorDescription & " " & exception.Message
                    errorSource = exception.Source
                    exception = exception.InnerException
                End While
                WriteToLog("Pelvera RVM - " & errorSource, System.Reflection.MethodBase.GetCurrentMethod.Name & " - Render local report", Err.Number.ToString, errorDescription)
            End Try

            ' Nothing is written when rendering failed, so an earlier file at the path, already
            ' deleted by Export, is not recreated.
            If bytes Is Nothing = False Then
                If FileIO.FileSystem.FileExists(_exportFilePath) Then
                    FileIO.FileSystem.DeleteFile(_exportFilePath)
                End If
                ' FileMode.Create truncates any existing file, so the delete above only matters
                ' when that file cannot be overwritten in place.
                Dim stream As New FileStream(_exportFilePath, FileMode.Create)
                stream.Write(bytes, 0, bytes.Length)
                stream.Close()
                ExportToPdf = True
            End If
        Catch ex As Exception
            ExportToPdf = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Same flow as ExportToPdf using the report viewer's Excel renderer, which produces the xls
    ''' workbook format.
    ''' </summary>
    Friend Function ExportToXls() As Boolean

        Dim bytes As Byte()
        Dim warnings() As Warning = Nothing
        Dim streamIds() As String = Nothing
        Dim mimeType As String = Nothing
        Dim encoding As String = Nothing
        Dim filenameExtension As String = Nothing

        bytes = Nothing
        Dim errorDescription As String = ""
        Dim errorSource As String = ""

        Try
            ExportToXls = False

            Try
                If _instRdlGenerator.IsShowGUI Then
                    bytes = _instFrmMain.rvMain.LocalReport.Render("Excel", Nothing, mimeType, encoding, filenameExtension, streamIds, warnings)
                Else
                    bytes = _localReport.Render("Excel", Nothing, mimeType, encoding, filenameExtension, streamIds, warnings)
                End If
            Catch ex As Exception
                ExportToXls = False
                errorDescription = ""
                errorSource = ""
                errorDescription = ex.Message
                errorSource = ex.Source
                ' errorDescription is reset to the outer message before the inner messages are
                ' appended.
                errorDescription = ex.Message
                Dim exception As Exception

                exception = ex.InnerException

                While Not exception Is Nothing
                    errorDescription = errorDescription & " " & exception.Message
                    errorSource = exception.Source
                    exception = exception.InnerException
                End While
                WriteToLog("Pelvera RVM - " & errorSource, System.Reflection.MethodBase.GetCurrentMethod.Name & " - Render local report", Err.Number.ToString, errorDescription)
            End Try

            If bytes Is Nothing = False Then
                If FileIO.FileSystem.FileExists(_exportFilePath) Then
                    FileIO.FileSystem.DeleteFile(_exportFilePath)
                End If
                Dim stream As New FileStream(_exportFilePath, FileMode.Create)
                stream.Write(bytes, 0, bytes.Length)
                stream.Close()
                ExportToXls = True
            End If

        Catch ex As Exception
            ExportToXls = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Same flow as ExportToPdf using the Image renderer; with no device info the renderer's
    ''' default image format, TIFF, is produced as one multi-page file.
    ''' </summary>
    Friend Function ExportToTiff() As Boolean

        Dim bytes As Byte()
        Dim warnings() As Warning = Nothing
        Dim streamIds() As String = Nothing
        Dim mimeType As String = Nothing
        Dim encoding As String = Nothing
        Dim filenameExtension As String = Nothing

        bytes = Nothing
        Dim errorDescription As String = ""
        Dim errorSource As String = ""

        Try

            Try
                If _instRdlGenerator.IsShowGUI Then
                    bytes = _instFrmMain.rvMain.LocalReport.Render("Image", Nothing, mimeType, encoding, filenameExtension, streamIds, warnings)
                Else
                    bytes = _localReport.Render("Image", Nothing, mimeType, encoding, filenameExtension, streamIds, warnings)
                End If
            Catch ex As Exception
                ExportToTiff = False
                errorDescription = ""
                errorSource = ""
                errorDescription = ex.Message
                errorSource = ex.Source
                errorDescription = ex.Message
                Dim exception As Exception

                exception = ex.InnerException

                While Not exception Is Nothing
                    errorDescription = errorDescription & " " & exception.Message
                    errorSource = exception.Source
                    exception = exception.InnerException
                End While
                WriteToLog("Pelvera RVM - " & errorSource, System.Reflection.MethodBase.GetCurrentMethod.Name & " - Render local report", Err.Number.ToString, errorDescription)
            End Try

            If bytes Is Nothing = False Then
                If FileIO.FileSystem.FileExists(_exportFilePath) Then
                    FileIO.FileSystem.DeleteFile(_exportFilePath)
                End If
                Dim stream As New FileStream(_exportFilePath, FileMode.Create)
                stream.Write(bytes, 0, bytes.Length)
                stream.Close()
                ExportToTiff = True
            End If
        Catch ex As Exception
            ExportToTiff = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
#Region "Create Report Definition"
    '*****************************************************************CSV file format**************************************************************
    Friend Function GenereateReportDefinitionUsingCsvFile(ByVal sourceCsvFilePath As String) As Boolean
        Try
            GenereateReportDefinitionUsingCsvFile = False
            ' The CSV reader receives this instance and works through its Friend members; its
            ' result is not checked here.
            CsvDataReader.ReadCsvFile(sourceCsvFilePath, Me)
            ' Flagging that a report was built makes the next AddReportHeader call start a new
            ' header list.
            _instRdlGenerator.IsSingleInstanceMultipleReports = True
            GenereateReportDefinitionUsingCsvFile = True
        Catch ex As Exception
            GenereateReportDefinitionUsingCsvFile = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    '*****************************************************************Xml file format**************************************************************
    Friend Function GenereateReportDefinitionUsingXmlFile(ByVal sourceXmlFilePath As String) As Boolean
        Try
            GenereateReportDefinitionUsingXmlFile = False
            ' The XML reader receives this instance as well; any exception it throws ends here, is
            ' logged and returns False.
            XmlDataReader.ProcessXmlFile(sourceXmlFilePath, Me)
            _instRdlGenerator.IsSingleInstanceMultipleReports = True
            GenereateReportDefinitionUsingXmlFile = True
        Catch ex As Exception
            GenereateReportDefinitionUsingXmlFile = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    '****************************************************************DataTable file format**********************************************************
    Friend Function GenereateReportDefinitionUsingDataTable(ByVal sourceDataTable As DataTable) As Boolean
        ' Copies the caller's table into dtProcessed, named Properties, before passing the
        ' original to DataTableReader. Later sorting and row deletion therefore act on the copy
        ' held here. A Nothing table is logged and returns False.
        Try
            GenereateReportDefinitionUsingDataTable = False
            If Not sourceDataTable Is Nothing Then
                dtProcessed = sourceDataTable.Copy()
                dtProcessed.TableName = "Properties"
                DataTableReader.ReadDataTable(sourceDataTable, Me)
                _instRdlGenerator.IsSingleInstanceMultipleReports = True
                GenereateReportDefinitionUsingDataTable = True
            Else
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, " - sourceDataTable nothing")
            End If
        Catch ex As Exception
            GenereateReportDefinitionUsingDataTable = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    '****************************************************************Record Set file format**********************************************************
    Friend Function GenereateReportDefinitionUsingRecordSet(ByVal sourceRecordSet As Object) As Boolean
        ' Fills dtProcessed from an ADO recordset through the OleDbDataAdapter overload that
        ' accepts one, then reads it with DataTableReader. The adapter is disposed in Finally
        ' whether or not the fill succeeds.
        Dim dtAdapter As OleDbDataAdapter = Nothing
        Try
            GenereateReportDefinitionUsingRecordSet = False

            dtAdapter = New OleDbDataAdapter

            If Not dtAdapter Is Nothing Then

                dtProcessed = New DataTable("Properties")

                dtAdapter.Fill(dtProcessed, sourceRecordSet)

                If Not sourceRecordSet Is Nothing Then
                    ' Setting the parameter to Nothing affects only this method's copy of the
                    ' reference; the caller's recordset variable is unchanged.
                    sourceRecordSet = Nothing
                End If
                If Not dtProcessed Is Nothing Then
                    DataTableReader.ReadDataTable(dtProcessed, Me)
                    ReportGenerator.IsSingleInstanceMultipleReports = True
                End If
                GenereateReportDefinitionUsingRecordSet = True
            Else
                GenereateReportDefinitionUsingRecordSet = False
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "Unable to use the dataAdapter - OleDBDataAdapter is nothing")
            End If
        Catch ex As Exception
            GenereateReportDefinitionUsingRecordSet = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        Finally
            If Not dtAdapter Is Nothing Then
                dtAdapter.Dispose()
                dtAdapter = Nothing
            End If
            If Not sourceRecordSet Is Nothing Then
                sourceRecordSet = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies the value of the header named "Report Name", matched without regard to case, into
    ''' ReportGenerator.ReportName. With no such header the old name stays, and the method returns
    ''' True unless an exception occurs.
    ''' </summary>
    Friend Function GetReportName() As Boolean
        Dim i As Integer

        Try
            GetReportName = True

            If ReportGenerator.lstReportHeaders.Count <> 0 Then

                For i = 0 To ReportGenerator.lstReportHeaders.Count - 1
                    ' The loop does not stop at a match, so with two "Report Name" headers the
                    ' later one wins.
                    If String.Compare(ReportGenerator.lstReportHeaders(i).HeaderName, "Report Name", True) = 0 Then
                        ReportGenerator.ReportName = ReportGenerator.lstReportHeaders(i).HeaderValue.ToString
                        GetReportName = True
                    End If
                Next
            End If
        Catch ex As Exception
            GetReportName = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function
#End Region

#Region "Chart Properties"

    ''' <summary>
    ''' Builds two lists from each data column that also appears in lstTableInitialProperties. The
    ''' first holds aggregate value expressions: Sum for the listed numeric types and Count for
    ''' every other type, Int64 included. The second holds plain field expressions for categories.
    ''' Each entry carries a form that uses the generic Field&lt;index&gt; name and a form that uses
    ''' the column name.
    ''' </summary>
    Private Function CreateChartDataParameters() As Boolean

        Dim columnName As String
        Dim columnIndex As Integer
        Dim dataType As String

        Dim dTable As DataTable = Nothing
        Dim dColumn As DataColumn = Nothing

        Dim internalExpression As String = ""
        Dim externalExpression As String = ""
        Dim category As String = ""
        Dim label As String = ""

        columnIndex = 0
        columnName = ""
        dataType = ""

        Try
            CreateChartDataParameters = False

            ' Both lists are rebuilt from scratch, so earlier entries never remain.
            ReportGenerator.lstChartDataParameters.Clear()
            ReportGenerator.lstChartCategoryDataParameters.Clear()

            For Each dTable In dsReportDataSet.Tables
                For Each dColumn In dTable.Columns

                    For Each objTableProperties As ReportSettings.TableProperties In ReportGenerator.lstTableInitialProperties
                        columnIndex = 0
                        columnName = ""
                        dataType = ""
                        internalExpression = ""
                        externalExpression = ""
                        ' Matching is by column name without regard to case; a column that appears
                        ' in several tables, or twice in the properties, adds one entry per match.
                        If String.Compare(objTableProperties.ColumnName.ToString, dColumn.ToString, True) = 0 Then
                            columnIndex = objTableProperties.ColumnIndex
                            columnName = dColumn.ColumnName.ToString
                            dataType = LCase(dColumn.DataType.ToString)
                            ' A Decimal column "Amount" at index 3 gives
                            ' "=Sum(Fields!Field3.Value)" and "=Sum(Fields!Amount.Value)"; a
                            ' String column gets the same shapes with Count.
                            Select Case dataType
                                Case "system.int32", "system.int16", "system.byte", "system.decimal", "system.double", "system.single"
                                    internalExpression = "=Sum(Fields!Field" & columnIndex & ".Value)"
                                    externalExpression = "=Sum(Fields!" & columnName & ".Value)"
                                Case "system.byte[]", "system.string", "system.datetime", "system.boolean", "system.guid", "system.uniqueidentifier"
                                    internalExpression = "=Count(Fields!Field" & columnIndex & ".Value)"
                                    externalExpression = "=Count(Fields!" & columnName & ".Value)"
                                Case Else
                                    internalExpression = "=Count(Fields!Field" & columnIndex & ".Value)"
                                    externalExpression = "=Count(Fields!" & columnName & ".Value)"
                            End Select
                            ReportGenerator.lstChartDataParameters.Add(New ReportSettings.ChartDataParameters(columnIndex, columnName, dataType, internalExpression, externalExpression))

                            category = ""
                            label = ""

                            ' Category entries use the raw field value, such as
                            ' "=Fields!Field3.Value" and "=Fields!Amount.Value", in the argument
                            ' positions that hold the internal and external expressions in the
                            ' value list.
                            category = "=Fields!Field" & columnIndex & ".Value"
                            label = "=Fields!" & columnName & ".Value"
                            ReportGenerator.lstChartCategoryDataParameters.Add(New ReportSettings.ChartDataParameters(columnIndex, columnName, dataType, category, label))
                        End If
                    Next
                Next
            Next
            CreateChartDataParameters = True
        Catch ex As Exception
            CreateChartDataParameters = False
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Turns each queued value-axis setting into a ChartDataValueProperties entry for every data
    ''' parameter whose column matches its field name. Without an explicit function the Sum or Count
    ''' expressions from CreateChartDataParameters are reused; with one they are rebuilt around that
    ''' function. A field that matches no column adds nothing.
    ''' </summary>
    Private Function UpdateUserSpecificChartDataValueProperties() As Boolean

        Dim objUserSpecificChartDataValueProperties As New ReportSettings.UserSpecificChartDataValueProperties
        Dim objChartDataParameters As New ReportSettings.ChartDataParameters

        Dim i As Integer, k As Integer

        Dim chartName As String = ""
        Dim fieldName As String = ""
        Dim labelName As String = ""

        Dim internalExpression As String = ""
        Dim externalExpression As String = ""
        Dim explicitFunctionName As String = ""
        Dim columnIndex As Integer
        Dim columnName As String = ""

        Try
            UpdateUserSpecificChartDataValueProperties = False

            ' The output list is rebuilt on each call, so it mirrors the current queued settings
            ' and data parameters.
            ReportGenerator.lstChartDataValueProperties.Clear()

            For i = 0 To ReportGenerator.lstUserSpecificChartDataValueProperties.Count - 1
                For k = 0 To ReportGenerator.lstChartDataParameters.Count - 1
                    objUserSpecificChartDataValueProperties = ReportGenerator.lstUserSpecificChartDataValueProperties(i)
                    objChartDataParameters = ReportGenerator.lstChartDataParameters(k)
                    If Not objUserSpecificChartDataValueProperties.FieldName.ToString = "" Then
                        chartName = ""
                        labelName = ""
                        externalExpression = ""
                        internalExpression = ""
                        fieldName = ""
                        chartName = objUserSpecificChartDataValueProperties.ChartName
                        fieldName = objUserSpecificChartDataValueProperties.FieldName
                        labelName = objUserSpecificChartDataValueProperties.LabelName
                        ' With explicit function "Avg" and column "Amount" at index 3, the
                        ' expressions are "=Avg(Fields!Field3.Value)" and
                        ' "=Avg(Fields!Amount.Value)".
                        If objUserSpecificChartDataValueProperties.ExplicitFunctionName = "" Then
                            If String.Compare(objChartDataParameters.ColumnName, fieldName, True) = 0 Then
                                externalExpression = objChartDataParameters.ExternalExpression.ToString
                                internalExpression = objChartDataParameters.InternalExpression.ToString
                                ReportGenerator.lstChartDataValueProperties.Add(New ReportSettings.ChartDataValueProperties(chartName, labelName, externalExpression, internalExpression))
                            End If
                        Else
                            If String.Compare(objChartDataParameters.ColumnName, fieldName, True) = 0 Then
                                explicitFunctionName = objUserSpecificChartDataValueProperties.ExplicitFunctionName
                                columnIndex = objChartDataParameters.ColumnIndex
                                columnName = objChartDataParameters.ColumnName.ToString
                                internalExpression = "=" & explicitFunctionName & "(Fields!Field" & columnIndex & ".Value)"
                                externalExpression = "=" & explicitFunctionName & "(Fields!" & columnName & ".Value)"
                                ReportGenerator.lstChartDataValueProperties.Add(New ReportSettings.ChartDataValueProperties(chartName, labelName, externalExpression, internalExpression))
                            End If
                        End If
                    End If
                Next
            Next
            UpdateUserSpecificChartDataValueProperties = True
        Catch ex As Exception
            UpdateUserSpecificChartDataValueProperties = False
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' For each queued category setting, resolves the group field and, when named, the group label
    ''' to expressions built from the category data parameters. Default expressions are used unless
    ''' an explicit function wraps the field. A setting that names both field and label, or both
    ''' functions, adds an entry only after both parts resolve; otherwise it adds one as soon as the
    ''' field resolves. Results are appended to lstChartCategoryProperties.
    ''' </summary>
    Private Function UpdateUserSpecificChartCategoryExpressions() As Boolean

        Dim objUserSpecificChartCategoryProperties As New ReportSettings.UserSpecificChartCategoryProperties
        Dim objChartDataParameters As New ReportSettings.ChartDataParameters

        Dim i As Integer, k As Integer

        Dim columnIndex As Integer
        Dim columnName As String
        Dim groupExternalExpressionOnField As String
        Dim groupExternalExpressionOnLabel As String
        Dim groupInternalExpressionOnField As String
        Dim groupInternalExpressionOnLabel As String
        Dim skipExternalOnFieldExpression As Boolean
        Dim skipExternalOnLabelExpression As Boolean
        Dim skipInternalOnFieldExpression As Boolean
        Dim skipInternalOnLabelExpression As Boolean
        Dim skipExternalExecution As Boolean
        Dim skipInternalExecution As Boolean
        Dim skipFinalExecution As Boolean

        Dim chartName As String = ""
        Dim groupName As String = ""
        Dim fieldExplicitFunctionName As String
        Dim labelExplicitFunctionName As String

        Dim groupOnFieldName As String = ""
        Dim groupLabelName As String = ""

        groupExternalExpressionOnLabel = ""
        groupInternalExpressionOnField = ""
        groupInternalExpressionOnLabel = ""
        groupExternalExpressionOnField = ""
        columnName = ""
        fieldExplicitFunctionName = ""
        labelExplicitFunctionName = ""
        skipExternalOnFieldExpression = False
        skipExternalOnLabelExpression = False
        skipInternalOnFieldExpression = False
        skipInternalOnLabelExpression = False
        skipExternalExecution = False
        skipInternalExecution = False
        skipFinalExecution = False

        Try
            UpdateUserSpecificChartCategoryExpressions = False

            ' Resolution flags and expressions are reset per setting, but kept across the column
            ' loop, so a field found at one column and a label found at a later one still combine
            ' into a single entry.
            For i = 0 To ReportGenerator.lstUserSpecificChartCategoryProperties.Count - 1
                skipExternalOnFieldExpression = False
                skipExternalOnLabelExpression = False
                skipInternalOnFieldExpression = False
                skipInternalOnLabelExpression = False
                groupExternalExpressionOnField = ""
                groupExternalExpressionOnLabel = ""
                groupInternalExpressionOnField = ""
                groupInternalExpressionOnLabel = ""
                For k = 0 To ReportGenerator.lstChartCategoryDataParameters.Count - 1
                    objUserSpecificChartCategoryProperties = ReportGenerator.lstUserSpecificChartCategoryProperties(i)
                    objChartDataParameters = ReportGenerator.lstChartCategoryDataParameters(k)

                    chartName = ""
                    groupName = ""
                    groupOnFieldName = ""
                    groupLabelName = ""
                    fieldExplicitFunctionName = ""
                    labelExplicitFunctionName = ""

                    chartName = objUserSpecificChartCategoryProperties.ChartName
                    groupName = objUserSpecificChartCategoryProperties.GroupName
                    groupOnFieldName = objUserSpecificChartCategoryProperties.GroupOnFieldName
                    groupLabelName = objUserSpecificChartCategoryProperties.GroupLabelName
                    fieldExplicitFunctionName = objUserSpecificChartCategoryProperties.FieldExplicitFunctionName
                    labelExplicitFunctionName = objUserSpecificChartCategoryProperties.LabelExplicitFunctionName

                    ' Naming both a group field and a group label means the entry waits until both
                    ' are found.
                    If Not groupOnFieldName = "" And Not groupLabelName = "" Then
                        skipExternalExecution = True
                    Else
                        skipExternalExecution = False
                    End If

                    ' Naming both explicit functions likewise requires both parts before the entry
                    ' is added.
                    If Not fieldExplicitFunctionName = "" And Not labelExplicitFunctionName = "" Then
                        skipInternalExecution = True
                    Else
                        skipInternalExecution = False
                    End If

                    ' An explicit function for the field, for example "Year" on column "OrderDate"
                    ' at index 5, gives "=Year(Fields!Field5.Value)" and
                    ' "=Year(Fields!OrderDate.Value)"; the label is handled the same way with its
                    ' own function.
                    If Not fieldExplicitFunctionName = "" Or Not labelExplicitFunctionName = "" Then
                        If fieldExplicitFunctionName <> "" Then
                            If String.Compare(objChartDataParameters.ColumnName, groupOnFieldName, True) = 0 Then
                                columnIndex = objChartDataParameters.ColumnIndex
                                columnName = objChartDataParameters.ColumnName.ToString
                                groupInternalExpressionOnField = "=" & fieldExplicitFunctionName & "(Fields!Field" & columnIndex & ".Value)"
                                groupExternalExpressionOnField = "=" & fieldExplicitFunctionName & "(Fields!" & columnName & ".Value)"
                                skipInternalOnFieldExpression = True
                            End If
                        End If
                        If labelExplicitFunctionName <> "" Then
                            If String.Compare(objChartDataParameters.ColumnName, groupLabelName, True) = 0 Then
                                columnIndex = objChartDataParameters.ColumnIndex
                                columnName = objChartDataParameters.ColumnName.ToString
                                groupInternalExpressionOnLabel = "=" & labelExplicitFunctionName & "(Fields!Field" & columnIndex & ".Value)"
                                groupExternalExpressionOnLabel = "=" & labelExplicitFunctionName & "(Fields!" & columnName & ".Value)"
                                skipInternalOnLabelExpression = True
                            End If
                        End If
                    End If

                    ' Parts that were not resolved through an explicit function fall back to the
                    ' column's plain field expressions from the category parameters.
                    If Not groupOnFieldName = "" And Not skipInternalOnFieldExpression Then
                        If String.Compare(objChartDataParameters.ColumnName, groupOnFieldName, True) = 0 Then
                            groupExternalExpressionOnField = objChartDataParameters.ExternalExpression.ToString
                            groupInternalExpressionOnField = objChartDataParameters.InternalExpression.ToString
                            skipExternalOnFieldExpression = True
                        End If
                    End If

                    If Not groupLabelName = "" And Not skipInternalOnLabelExpression Then
                        If String.Compare(objChartDataParameters.ColumnName, groupLabelName, True) = 0 Then
                            groupExternalExpressionOnLabel = objChartDataParameters.ExternalExpression.ToString
                            groupInternalExpressionOnLabel = objChartDataParameters.InternalExpression.ToString
                            skipExternalOnLabelExpression = True
                        End If
                    End If

                    ' Only the field is required when neither pair is fully named, so a label that
                    ' is named but missing from the columns is then left empty.
                    If skipExternalExecution = True Or skipInternalExecution = True Then
                        If (skipExternalOnFieldExpression = True Or skipInternalOnFieldExpression = True) And (skipExternalOnLabelExpression = True Or skipInternalOnLabelExpression = True) Then
                            ReportGenerator.lstChartCategoryProperties.Add(New ReportSettings.ChartCategoryProperties(chartName, groupName, groupExternalExpressionOnField, groupExternalExpressionOnLabel, groupInternalExpressionOnField, groupInternalExpressionOnLabel))
                            skipFinalExecution = True
                        End If
                    Else
                        If (skipExternalOnFieldExpression = True Or skipInternalOnFieldExpression = True) Then
                            ReportGenerator.lstChartCategoryProperties.Add(New ReportSettings.ChartCategoryProperties(chartName, groupName, groupExternalExpressionOnField, groupExternalExpressionOnLabel, groupInternalExpressionOnField, groupInternalExpressionOnLabel))
                            skipFinalExecution = True
                        End If
                    End If

                    ' Clearing after an add stops a later column in the same loop from adding the
                    ' same entry again.
                    If skipFinalExecution Then
                        skipExternalOnFieldExpression = False
                        skipExternalOnLabelExpression = False
                        skipExternalExecution = False
                        skipInternalExecution = False
                        skipInternalOnFieldExpression = False
                        skipInternalOnLabelExpression = False
                        skipFinalExecution = False
                        groupExternalExpressionOnField = ""
                        groupExternalExpressionOnLabel = ""
                        groupInternalExpressionOnField = ""
                        groupInternalExpressionOnLabel = ""
                    End If
                Next
            Next

            UpdateUserSpecificChartCategoryExpressions = True
        Catch ex As Exception
            UpdateUserSpecificChartCategoryExpressions = False
            MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

#End Region

#Region "Support Functions"

    ''' <summary>
    ''' Sets both the formatting culture and the UI culture of the current thread, and logs an
    ''' informational line on success, so the error log also records this change.
    ''' </summary>
    Private Function SetCulture(ByVal cultureInfo As CultureInfo) As Boolean

        Try
            SetCulture = False

            Thread.CurrentThread.CurrentCulture = cultureInfo
            Thread.CurrentThread.CurrentUICulture = cultureInfo

            SetCulture = True
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, "", "Info: Number decimal separator of the current threads culture has been changed.")
        Catch ex As Exception
            SetCulture = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes the generator's current report definition to a fixed .rdlc file path, deleting any
    ''' previous file first. The file stream is disposed in Finally whether or not WriteXml
    ''' succeeds.
    ''' </summary>
    Private Function WriteMemoryStreamToXml(ByVal _instRdlGenerator As Object) As Boolean

        Dim sxmlSaveName As String
        Dim s As System.IO.Stream = Nothing

        sxmlSaveName = "E:\Visual Studio 2005\Projects\XMLDesigner\ExpMemStrm.Rdlc"

        Try
            WriteMemoryStreamToXml = False
            System.IO.File.Delete(sxmlSaveName)
            s = System.IO.File.OpenWrite(sxmlSaveName)
            ReportGenerator.WriteXml(s)
            WriteMemoryStreamToXml = True

        Catch ex As Exception
            WriteMemoryStreamToXml = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        Finally
            If Not s Is Nothing Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Opens a non-modal window with a grid docked to fill it and bound to dtSource, titled with
    ''' formText. The form is not disposed here; it stays open until the user closes it.
    ''' </summary>
    Private Function DisplayDataTableInGridView(ByVal dtSource As DataTable, Optional ByVal formText As String = "") As Boolean

        Dim dataFrm As Form = Nothing
        Dim viewGrid As DataGridView = Nothing

        Try
            DisplayDataTableInGridView = False

            dataFrm = New Form
            dataFrm.Text = formText
            dataFrm.WindowState = FormWindowState.Normal

            viewGrid = New DataGridView
            viewGrid.Dock = DockStyle.Fill
            viewGrid.DataSource = dtSource

            viewGrid.Parent = dataFrm
            dataFrm.Show()
            DisplayDataTableInGridView = True
        Catch ex As Exception
            DisplayDataTableInGridView = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes dtSource as XML to destFilePath in UTF-16, preceded by an XML declaration, by placing
    ''' it in a new DataSet. The file stream is created before the Try, so a path that cannot be
    ''' opened throws to the caller instead of being logged.
    ''' </summary>
    Private Function WriteDataTableToXml(ByVal dtSource As DataTable, Optional ByVal destFilePath As String = "C:\Customers.xml") As Boolean

        Dim xmlDS As DataSet = Nothing
        Dim file As New FileStream(destFilePath, FileMode.Create)

        Dim writer As New XmlTextWriter(file, Encoding.Unicode)

        Try
            WriteDataTableToXml = False

            writer.WriteProcessingInstruction("xml", "version='1.0'")
            xmlDS = New DataSet()

            ' A DataTable can belong to only one DataSet, so a table already inside another set
            ' throws here and the method returns False.
            xmlDS.Tables.Add(dtSource)

            xmlDS.WriteXml(writer)
            WriteDataTableToXml = True
        Catch ex As Exception
            WriteDataTableToXml = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        Finally
            writer.Close()
            file.Close()
            If Not xmlDS Is Nothing Then xmlDS.Dispose()
            If Not file Is Nothing Then file.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reorders dtProcessed by the column flagged for sorting. It uses the first flagged column in
    ''' lstTableInitialProperties when no columns were selected, otherwise the last flagged column
    ''' in lstTableFinalProperties. With no flagged column the table stays unchanged and the method
    ''' returns True; an exception returns False.
    ''' </summary>
    Private Function SortDataTable() As Boolean

        Dim j As Integer
        Dim columnName As String = Nothing
        Dim orderDirection As Boolean
        Dim dvSort As DataView
        Dim sortOrder As String = Nothing
        Dim sortOrderDirection As String = Nothing
        Dim dtSort As DataTable = Nothing

        Try
            SortDataTable = True

            dvSort = New DataView(dtProcessed)

            j = 0

            ' The initial-properties loop stops at the first flagged column, while the
            ' final-properties loop runs to the end, so there the last flagged column wins.
            If ReportGenerator.lstSelectedColumnNames.Count < 1 Then
                For Each objTableProperties As ReportSettings.TableProperties In ReportGenerator.lstTableInitialProperties
                    If ReportGenerator.lstTableInitialProperties(j).IsSortOnThisColumn Then
                        columnName = ReportGenerator.lstTableInitialProperties(j).ColumnName.ToString
                        orderDirection = ReportGenerator.lstTableInitialProperties(j).IsSortByAscendingOrder
                        Exit For
                    End If
                    j += 1
                Next
            Else
                dtSort = New DataTable("Properties")
                For Each objTableProperties As ReportSettings.TableProperties In ReportGenerator.lstTableFinalProperties
                    If ReportGenerator.lstTableFinalProperties(j).IsSortOnThisColumn Then
                        columnName = ReportGenerator.lstTableFinalProperties(j).ColumnName.ToString
                        orderDirection = ReportGenerator.lstTableFinalProperties(j).IsSortByAscendingOrder
                    End If
                    j += 1
                Next
            End If
            If Not columnName = "" Then
                SortDataTable = False
                If orderDirection Then
                    sortOrderDirection = "ASC"
                Else
                    sortOrderDirection = "DESC"
                End If
                ' Brackets allow names with spaces: a descending sort on "Order Date" gives
                ' "[Order Date] DESC".
                sortOrder = "[" & columnName & "] " & sortOrderDirection
                dvSort.Sort = sortOrder
                ' ToTable produces a new table in view order, which replaces dtProcessed as a
                ' copy, so the exporters see the sorted rows.
                dtSort = dvSort.ToTable
                Try
                    dtProcessed.Clear()
                Catch ex As DataException

                End Try
                dtProcessed = dtSort.Copy
                Try
                    dtSort.Clear()
                    dtSort.Dispose()
                    dvSort.Dispose()
                Catch ex As DataException

                Finally
                    If Not dtSort Is Nothing Then
                        dtSort = Nothing
                    End If
                End Try
                SortDataTable = True
            End If

            If Not dvSort Is Nothing Then
                dvSort = Nothing
            End If

        Catch ex As Exception
            SortDataTable = False
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Render callback that opens one file per page and keeps the stream in m_streams. The
    ''' renderer's suggested name is ignored. Files go to the print folder, or to ..\.. when it is
    ''' empty, and are numbered by the list count before adding, so pages are numbered from 0. On
    ''' failure it logs and returns Nothing.
    ''' </summary>
    Private Function CreateStream(ByVal fileName As String, ByVal fileNameExtension As String, ByVal encoding As Encoding, ByVal mimeType As String, ByVal willSeek As Boolean) As Stream

        Dim stream As Stream = Nothing

        Try

            fileName = ""
            If _printExportDirectoryName = "" Then
                fileName = "..\.."
            Else
                fileName = _printExportDirectoryName
            End If
            ' With an empty folder and name "print-Sales", the first page is
            ' "..\..\print-Sales0.tiff" and the second "..\..\print-Sales1.tiff".
            fileName = fileName & "\" & _printExportFileName & m_streams.Count & "." & _printExportFileFormat
            stream = New FileStream(fileName, FileMode.Create)
            m_streams.Add(stream)
        Catch ex As Exception
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
            stream = Nothing
        End Try

        Return stream
    End Function

    ''' <summary>
    ''' PrintPage handler that draws the metafile for the current page stretched over the full page
    ''' bounds and moves to the next page. An exception is logged, HasMorePages keeps its default of
    ''' False, and printing stops with the index short of the page count.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)

        Try
            Using pageImage As New Metafile(m_streams(m_currentPageIndex))
                ev.Graphics.DrawImage(pageImage, ev.PageBounds)
            End Using
            m_currentPageIndex = m_currentPageIndex + 1
            ' With three streams, pages are requested while the index is 1 and 2 and stop after it
            ' reaches 3.
            ev.HasMorePages = (m_currentPageIndex < m_streams.Count)
        Catch ex As Exception
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the rendered page streams to the printer named in _printerName, with orientation taken
    ''' from _isLandscapeMode. An empty stream list or an unknown printer is logged and nothing
    ''' prints, which leaves m_currentPageIndex at zero for PrintReportData's check.
    ''' </summary>
    Private Sub Print()

        Try
            If (m_streams Is Nothing = True) Or (m_streams.Count = 0) Then
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "Empty stream during print")
                Return
            End If

            Dim printDoc As New PrintDocument()
            printDoc.PrinterSettings.PrinterName = _printerName
            printDoc.DefaultPageSettings.Landscape = _isLandscapeMode

            ' IsValid is False when no installed printer has the given name, so nothing is sent in
            ' that case.
            If printDoc.PrinterSettings.IsValid Then
                AddHandler printDoc.PrintPage, AddressOf PrintPage
                printDoc.Print()
            Else
                WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, "Can't find printer: " + _printerName)
            End If
        Catch ex As Exception
            WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks inputValue for any of ten characters that are not allowed in file names and, when
    ''' replace is True, changes each occurrence to an underscore through the ByRef parameter.
    ''' Errors are logged together with the value being checked.
    ''' </summary>
    Private Function CheckOrReplaceSpecialCharacters(ByRef inputValue As String, ByVal replace As Boolean) As Boolean
        Dim stringList() As String = New String() {"/", "\", ":", "*", "?", """", ",", "<", ">", "|"}
        Dim i As Integer = 0
        Dim havingSplCharsflag As Boolean

        Try
            For i = 0 To UBound(stringList)
                If inputValue.Contains(stringList(i)) Then
                    havingSplCharsflag = True
                    Exit For
                Else
                    havingSplCharsflag = False
                End If
            Next
            If replace Then
                ' Each character is replaced in turn across the whole string, so "a<b>c" becomes
                ' "a_b_c".
                For i = 0 To UBound(stringList)
                    If inputValue.Contains(stringList(i)) Then
                        inputValue = inputValue.Replace(stringList(i), "_")
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(_myName, "CheckOrReplaceSpecialCharacters()", Err.Number.ToString, ex.Message & "-" & inputValue)
        End Try
    End Function

#End Region

End Class
