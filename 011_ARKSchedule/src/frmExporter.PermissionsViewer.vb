' Turns a permissions grid into a DataTable and passes that table to a report viewer, which
' exports the report, records it in the history and can also print it.
' SavePermissionDataInTableForReportViwer gets the grid's header texts from
' PrepareCommaSeparatedColumnsListFromGrid, makes them the table's columns and copies each cell by
' position. ShowReportViewerForPermissionReports builds the report from such a table. Errors are
' written to the error log file and returned as False, not thrown.
Option Strict Off
Option Explicit On
Imports ARKManager.Main.clsMain
Imports ARKBase.clsModule
Imports Pelvera.ReportViewer.Manager
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32
Imports System.Data.SqlClient


Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form
	Private Enum BuiltinReportCategoryEnum
		BuiltinReportCategory_Unknown
		BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
		BuiltinReportCategory_PERMISSIONS_REPORTS
	End Enum
	Enum FENNODEXEvalType
		FENNODEXEvalTypeExpired
		FennodexEvalTypeEval
		FennodexEvalTypeFull
		FennodexEvalTypeFullFeature
		FennodexEvalTypeCorporate
	End Enum
	Public Function ISCustomExport(ByVal reportname As String) As Boolean

		Try

			Select Case reportname

				Case "List of permiss"

			End Select

		Catch ex As Exception
			' Any error is logged under the "Schedule" tag and not raised to the caller.
			Call WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "ISCustomExport", "")
		End Try

	End Function

	''' <summary>
	''' Adds one column per grid header, in grid order, to ResultTable, then adds one row per grid
	''' row. It returns False if the grid has no columns or an exception is caught. If ResultTable
	''' already has a column of the same name, Columns.Add throws, and the result is False.
	''' </summary>
	Public Function SavePermissionDataInTableForReportViwer(ByVal objGrid As DataGridView, ByRef ResultTable As DataTable) As Boolean

        Dim ColumnIndex As Integer

        Dim RowIndex As Integer = 0
        Dim RowCount As Integer = 0
        Dim strMenuArray

        Dim strColumnsList As String

        SavePermissionDataInTableForReportViwer = False
        Try
            ' True asks for headers without brackets, so the headers "User" and "Right" give
            ' "User,Right" and two columns with those names. A header that contains a comma is
            ' split into two columns, which moves later cells under the wrong names.
            strColumnsList = PrepareCommaSeparatedColumnsListFromGrid(objGrid, True)

            ' A grid with no columns returns vbNullString (Nothing), so nothing is added and the
            ' result stays False.
            If strColumnsList IsNot Nothing Then
                strMenuArray = strColumnsList.Split(",")

                For Each strText As String In strMenuArray
                    ResultTable.Columns.Add(strText)
                Next

                For RowIndex = 0 To objGrid.RowCount - 1

                    Err.Clear()
                    Dim dtRow As DataRow = ResultTable.NewRow()

                    For ColumnIndex = 0 To objGrid.ColumnCount - 1

                        ' Cells are stored by index, so table column N must match grid column N.
                        ' This holds when ResultTable started with no columns.
                        dtRow(ColumnIndex) = objGrid.Rows(RowIndex).Cells(ColumnIndex).Value()

                    Next

                    ResultTable.Rows.Add(dtRow)
                    If Err.Number Then
                        SavePermissionDataInTableForReportViwer = False
                        Call WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "frmBuiltinReport", "SaveInsightDataInTableForReportViwer", "")
                        Exit For
                    End If

                Next


                SavePermissionDataInTableForReportViwer = True
            End If

        Catch
            Call WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "frmExporter", "SavePermissionDataInTableForReportViewer", "")
            SavePermissionDataInTableForReportViwer = False
        End Try

	End Function

	''' <summary>
	''' Joins every column's header text with commas. When blnIncludeSetBrace is False, each header
	''' is wrapped, e.g. "[User],[Right]"; when True, the headers are plain, e.g. "User,Right". A
	''' grid with no columns gives vbNullString.
	''' </summary>
	Private Function PrepareCommaSeparatedColumnsListFromGrid(ByRef GrdData As DataGridView, Optional ByVal blnIncludeSetBrace As Boolean = False) As String
        Dim Columncount As Short
		Dim strReturnValue As String
		Dim strColumnsList As String

		strReturnValue = vbNullString
		strColumnsList = vbNullString
		If GrdData.ColumnCount > 0 Then
			
			If Not blnIncludeSetBrace Then
				strColumnsList = strColumnsList & "[" & GrdData.Columns(0).HeaderText & "]"

                For Columncount = 1 To (GrdData.ColumnCount - 1)
                    strColumnsList = strColumnsList & ",[" & GrdData.Columns(Columncount).HeaderText & "]"
                Next Columncount
				
			Else
				strColumnsList = strColumnsList & GrdData.Columns(0).HeaderText
                For Columncount = 1 To (GrdData.ColumnCount - 1)
                    strColumnsList = strColumnsList & "," & GrdData.Columns(Columncount).HeaderText
                Next Columncount
				
			End If
			
			
		End If
		strReturnValue = strColumnsList
		Return strReturnValue
		
	End Function

	''' <summary>
	''' Creates a viewer, adds header rows, builds the report from dtResultTable, loads the viewer,
	''' exports, writes history and prints if asked. It returns True only once Export has been
	''' reached. The viewer reference is cleared in Finally whatever the outcome.
	''' </summary>
	Private Function ShowReportViewerForPermissionReports(ByVal strReportTitle As String, ByVal dtResultTable As DataTable, ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal strDomainORServerName As String, ByVal strPrintOption As String, ByVal strPrinterName As String, Optional ByVal reportname As String = "") As Boolean

		Dim blnExportStarted As Boolean
		Dim blnInsightEnabledLocal As Boolean
		Dim objPelveraReportViewer As Pelvera.ReportViewer.Manager.Main
		Dim blnInitializeReportViewer As Boolean

		Dim strFilterSettings As String

		strFilterSettings = ""

		ShowReportViewerForPermissionReports = False

		blnExportStarted = False
		blnInitializeReportViewer = False
		blnInsightEnabledLocal = False

		Try
			CheckEval()

			' The flag passed to the viewer is the inverse of gblnFullVersion as it stands after
			' CheckEval().
			If gblnFullVersion = True Then
				blnInsightEnabledLocal = False
			Else
				blnInsightEnabledLocal = True
			End If

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			blnExportStarted = True

			If (blnExportStarted = True) Then

				Err.Clear()
				blnInitializeReportViewer = True
				If (blnInitializeReportViewer = True) Then

					objPelveraReportViewer = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", "7.4.1", "SELLETO", System.Windows.Forms.Application.StartupPath, ApplicationPath("SELLETOErrorLog.Log"), blnInsightEnabledLocal, "", 10, False, False, True, False)

					' Archive exports get no header rows. The Source header is added only when a
					' domain or server name was given.
					If strExportFormat <> "Archive" Then
						objPelveraReportViewer.AddReportHeader("Report Name", strReportTitle)

						If ISEmpty(strDomainORServerName) = False Then
							objPelveraReportViewer.AddReportHeader("Source", strDomainORServerName)
						End If
					End If

					' Runs after the headers are added, so the "Report Name" header keeps the
					' original text. Only the title passed to Export and to the history is
					' changed, e.g. "Perms: A/B" becomes "Perms- A-B".
					strReportTitle = strReportTitle.Replace(":", "-")
					strReportTitle = strReportTitle.Replace("/", "-")
					strReportTitle = strReportTitle.Replace("=", "-")

					If objPelveraReportViewer.CreateReportUsingDataTable(dtResultTable) = True Then

						If objPelveraReportViewer.LoadReportViewer() = True Then
							objPelveraReportViewer.Export(strTimeStampFolderPath, strReportTitle, strExportFormat, True, "")
							ShowReportViewerForPermissionReports = True
							' The export is recorded in the history, as ShowReportViewerEX does.
							MaintainHistoryInMDB(strReportTitle, strTimeStampFolderPath, strReportTitle, mstr_SrcTaskType, GetArchive_FormatDetails(strTimeStampFolderPath), strDomainORServerName)
						End If

						' Printing is tried whenever the report was created, even if
						' LoadReportViewer failed, and it does not change the return value.
						If strPrintOption = "Y" Then

							objPelveraReportViewer.PrintReportData(strPrinterName, strFilterSettings, strReportTitle, strExportFormat, True, False, 8.5D, 11D, "", 0.25D, 0.25D, 0.25D, 0.25D)
						End If

					End If

				End If
			End If

		Catch
			' Any exception is logged and reported as False.
			Call WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "ShowReportViewer", "")
			ShowReportViewerForPermissionReports = False
		Finally
			objPelveraReportViewer = Nothing
			
		End Try
	End Function

End Class
