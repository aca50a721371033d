' Helpers for report screens that share no state and can be called in any order. One saves a
' report's "hide identical permissions" choice as a Y/N row in an ADO database table. Others map a
' report ID to the kind of object it covers, set toolbar images and enable or disable the hosting
' form's report buttons from the grid's row and column counts, and translate tab names between
' internal codes and display captions. The rest prompt for a text file of UNC folder paths and
' return fixed month and weekday name arrays.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports Pelvera.Office.Application
Imports Pelvera.Office.Word
Imports Pelvera.Office.Excel
Imports Pelvera.Office.Excel.Constants
Imports Pelvera.Office.Visio
Imports Pelvera.Office.Visio.Constants
Imports System.IO
Imports Pelvera.Office
Imports Pelvera.Office.Constants
Imports Pelvera.Office.Word.Constants
Imports System.Threading.Thread

Partial Module mGlob
	Public Sub SaveFolderPermBuiltinReportLevelOptions(ByVal strDBFullPath As String, ByVal strReportID As String, ByRef blnHideIdenticalPermissions As Boolean)
		On Error GoTo ErrHandler
		Dim cn As Object = Nothing
		Dim rs As Object = Nothing

		' Both arguments must be non-blank, otherwise nothing is written. Zap is called with this
		' report's filter before the new row is added.
		If Not ISEmpty(strDBFullPath) And Not ISEmpty(strReportID) Then

			'Zap the database table tblFolderPermReportLevelOptions
			Call Zap("[tblFolderPermReportLevelOptions]", strDBFullPath, "[ReportID] = " & Quotes(strReportID))

			cn = CreateObject("ADODB.Connection")
			If OpenConnection(cn, strDBFullPath) Then
				rs = CreateObject("ADODB.Recordset")

				' The WHERE 1=2 filter returns no rows, so the recordset carries only the table's
				' columns, ready for AddNew.
				If OpenRecordSet(rs, "SELECT * FROM [tblFolderPermReportLevelOptions] WHERE 1=2", cn, mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockOptimistic) Then

					Dim strHideIdenticalPermissions As String
					' The flag is stored as text, "Y" for True and "N" for False, rather than as a
					' boolean column.
					strHideIdenticalPermissions = IIf(blnHideIdenticalPermissions, "Y", "N")

					'Add record into table
					rs.AddNew()
					rs("ReportID").Value = strReportID
					rs("Hide Identical Permissions").Value = strHideIdenticalPermissions
					rs.Update()

					Call CloseRecordset(rs, True)
				End If

				Call CloseConnection(cn)
			End If

		End If

' Both a normal finish and any logged error end here, so any recordset or connection that was
' created is closed before leaving.
ErrHandler_Exit:
		If IsNothing(rs) = False Then Call CloseRecordset(rs, True)
		If IsNothing(cn) = False Then Call CloseConnection(cn)
		Exit Sub
ErrHandler:
		WriteToLog(Err.Number, Err.Description, "mGlob", "SaveFolderPermBuiltinReportLevelOptions")
		Resume ErrHandler_Exit
	End Sub

	Public Function GetPermReportObjectTypeForID(ByVal strReportID As Object) As mVariables.ObjectTypeEnum
		Dim intRet As mVariables.ObjectTypeEnum

		' A blank ID skips the Select, so intRet keeps its default value of zero. For example,
		' "Report212" gives ObjectTypeFiles, "Report211" gives ObjectTypeFolders and "Report999"
		' gives ObjectTypeUnknown.
		If ISEmpty(Trim(strReportID)) = False Then

			Select Case strReportID
				Case "Report212", "Report223", "Report215", "Report225"
					intRet = mVariables.ObjectTypeEnum.ObjectTypeFiles

				Case "Report211", "Report222", "Report213", "Report214", "Report224"
					intRet = mVariables.ObjectTypeEnum.ObjectTypeFolders

				Case Else
					intRet = mVariables.ObjectTypeEnum.ObjectTypeUnknown
			End Select

		End If

		GetPermReportObjectTypeForID = intRet
	End Function

	Public Sub SetToolBarButtonsImage(ByRef objToolBar As System.Windows.Forms.ToolStrip, ByRef objImageList As Object)
		' Any failure on one item, such as a Tag with no matching key in the image list, is
		' ignored and the loop moves on.
		On Error Resume Next
		Dim intCount As Short

		objToolBar.ImageList = objImageList
		With objToolBar.Items
			For intCount = 0 To .Count - 1
				'Assign proper buttons images for buttons which have a tag
				If .Item(intCount).Tag <> "" Then
					.Item(intCount).ImageKey = .Item(intCount).Tag
				End If
			Next intCount
		End With
	End Sub

	Public Sub InvalidateReportToolBar(ByVal strResourceName As String, ByRef objToolBar As System.Windows.Forms.ToolStrip, ByRef blnDisableButtons As Boolean, ByRef objReportGrid As Object)
		On Error GoTo ErrHandler
		Dim blnData_Available As Boolean

		' Rows decide the data-dependent buttons, while columns alone are enough for refresh,
		' customize and filter.
		If objReportGrid.RowCount >= 1 Then
			blnData_Available = True
		Else
			blnData_Available = False
		End If

		If blnDisableButtons Then
			' The buttons are reached late-bound by name on the form that owns the toolbar, so
			' that form must expose members with exactly these names. A missing one raises an
			' error, and the remaining assignments are skipped after logging.
			CObj(objToolBar.FindForm).RefreshEx.Enabled = False
			CObj(objToolBar.FindForm).export.Enabled = False
			CObj(objToolBar.FindForm).preview.Enabled = False
			CObj(objToolBar.FindForm).print.Enabled = False
			CObj(objToolBar.FindForm).customize.Enabled = False
			CObj(objToolBar.FindForm).filter.Enabled = False
			CObj(objToolBar.FindForm).email.Enabled = False

			'Disable Find stuff for all reports
			CObj(objToolBar.FindForm).lblfind.Enabled = False
			CObj(objToolBar.FindForm).txtfind.Enabled = False
			CObj(objToolBar.FindForm).find.Enabled = False
		Else
			'data is available like empty datasheet
			CObj(objToolBar.FindForm).RefreshEx.Enabled = (objReportGrid.ColumnCount > 0)
			CObj(objToolBar.FindForm).export.Enabled = blnData_Available
			CObj(objToolBar.FindForm).preview.Enabled = blnData_Available
			CObj(objToolBar.FindForm).print.Enabled = blnData_Available
			CObj(objToolBar.FindForm).customize.Enabled = (objReportGrid.ColumnCount > 0)
			CObj(objToolBar.FindForm).filter.Enabled = (objReportGrid.ColumnCount > 0)
			CObj(objToolBar.FindForm).email.Enabled = blnData_Available

			'Enable Find stuff
			CObj(objToolBar.FindForm).lblfind.Enabled = blnData_Available
			CObj(objToolBar.FindForm).txtfind.Enabled = blnData_Available
			CObj(objToolBar.FindForm).find.Enabled = blnData_Available
		End If

		Exit Sub
ErrHandler:
		WriteToLog(Err.Number, Err.Description, "mGlob", "InvalidateReportToolBar")
	End Sub

	Public Sub DisableToolBarIcons(ByVal strResourceName As String, ByRef objToolBar As System.Windows.Forms.ToolStrip, ByVal blnDataAvailable As Boolean)
		On Error GoTo ErrHandler

		' Every button gets the same flag, with no check of the grid.
		CObj(objToolBar.FindForm).RefreshEx.Enabled = blnDataAvailable
		CObj(objToolBar.FindForm).export.Enabled = blnDataAvailable
		CObj(objToolBar.FindForm).preview.Enabled = blnDataAvailable
		CObj(objToolBar.FindForm).print.Enabled = blnDataAvailable
		CObj(objToolBar.FindForm).customize.Enabled = blnDataAvailable
		CObj(objToolBar.FindForm).filter.Enabled = blnDataAvailable
		CObj(objToolBar.FindForm).email.Enabled = blnDataAvailable
		' The toolbar is checked for an item keyed "favorites" before the form member is touched,
		' so forms without that button do not raise a late-bound error.
		If objToolBar.Items.ContainsKey("favorites") Then CObj(objToolBar.FindForm).favorites.Enabled = blnDataAvailable

		Exit Sub
ErrHandler:
		WriteToLog(Err.Number, Err.Description, "mGlob", "DisableToolBarIcons")
	End Sub

	Public Function GetDisplayTabNameFromInternalTabName(ByVal strTabName As String) As String
		On Error GoTo ErrHandler
		Dim strRet As String
		Dim intPos As Short
		Dim strReportCode As String
		Dim strReportInstance As String

		strRet = strTabName
		If ISEmpty(Trim((strTabName))) = False Then
			' The split is at the first hyphen only, so the instance part may itself contain
			' hyphens. A name with no hyphen, or with an unrecognised prefix, comes back
			' unchanged.
			intPos = InStr(strTabName, "-")
			If intPos Then
				' For example, "Registrys-PC01" splits into "Registrys" and "PC01" and becomes
				' "Registry-PC01". A leading hyphen gives an empty code, which falls to Case Else.
				strReportCode = Mid(strTabName, 1, intPos - 1)
				strReportInstance = Mid(strTabName, intPos + 1)
				Select Case strReportCode
					Case "SystemInfos"
						strRet = "System Info-" & strReportInstance
					Case "Registrys"
						strRet = "Registry-" & strReportInstance
					Case "NetworkConfigurations"
						strRet = "Network Configuration-" & strReportInstance
					Case "OSInfos"
						strRet = "Operating System & Hot Fixes-" & strReportInstance
					Case "PrinterInfos"
						strRet = "Printer Info-" & strReportInstance
					Case "HardwareInfos"
						strRet = "Hardware Info-" & strReportInstance
					Case "IEConfigurations"
						strRet = "Internet Explorer Configuration-" & strReportInstance
					Case "DisplayConfigurations"
						strRet = "Display Configuration-" & strReportInstance
					Case "ComputerStatusInfos"
						strRet = "Current Status-" & strReportInstance
					Case "EnvironmentInfos"
						strRet = "Environment Info-" & strReportInstance
					Case "Users"
						strRet = "Users and Groups-" & strReportInstance
					Case "Resources"
						strRet = "Shares and Resources-" & strReportInstance
					Case Else
						strRet = strTabName
				End Select
			End If

		End If

ErrHandler_Exit:
		GetDisplayTabNameFromInternalTabName = strRet
		Exit Function

' On any error the original name is returned, so callers always get a usable string.
ErrHandler:
		WriteToLog(Err.Number, Err.Description, "mGlob", "GetDisplayTabNameFromInternalTabName")
		strRet = strTabName
		Resume ErrHandler_Exit
	End Function

	Public Function GetInternalTabNameFromDisplayTabName(ByVal strTabName As String) As String
		On Error GoTo ErrHandler
		Dim strRet As String
		Dim intPos As Short
		Dim strReportCode As String
		Dim strReportInstance As String

		strRet = strTabName
		If ISEmpty(Trim((strTabName))) = False Then
			intPos = InStr(strTabName, "-")
			If intPos Then
				strReportCode = Mid(strTabName, 1, intPos - 1)
				strReportInstance = Mid(strTabName, intPos + 1)
				' These cases reverse those in GetDisplayTabNameFromInternalTabName, except that
				' "Users and Groups" and "Shares and Resources" have no case here. Those names
				' therefore come back unchanged, not as "Users-" or "Resources-".
				Select Case strReportCode
					Case "System Info"
						strRet = "SystemInfos-" & strReportInstance
					Case "Registry"
						strRet = "Registrys-" & strReportInstance
					Case "Network Configuration"
						strRet = "NetworkConfigurations-" & strReportInstance
					Case "Operating System & Hot Fixes"
						strRet = "OSInfos-" & strReportInstance
					Case "Printer Info"
						strRet = "PrinterInfos-" & strReportInstance
					Case "Hardware Info"
						strRet = "HardwareInfos-" & strReportInstance
					Case "Internet Explorer Configuration"
						strRet = "IEConfigurations-" & strReportInstance
					Case "Display Configuration"
						strRet = "DisplayConfigurations-" & strReportInstance
					Case "Current Status"
						strRet = "ComputerStatusInfos-" & strReportInstance
					Case "Environment Info"
						strRet = "EnvironmentInfos-" & strReportInstance
					Case Else
						strRet = strTabName
				End Select
			End If
		End If

ErrHandler_Exit:
		GetInternalTabNameFromDisplayTabName = strRet
		Exit Function

ErrHandler:
		WriteToLog(Err.Number, Err.Description, "mGlob", "GetInternalTabNameFromDisplayTabName")
		strRet = strTabName
		Resume ErrHandler_Exit
	End Function

	Public Function GetFolderUNCPathListFileName(ByRef dlgCommon As Object) As String
		'Returns Text file for opening UNC name of folders
		Dim strRet As String

		strRet = ""

		' With no dialog object, an empty string is returned.
		If Not dlgCommon Is Nothing Then 'common dialog box opens always in the default directory
			' FileName is cleared first, so if the dialog closes without a selection the trimmed
			' result is an empty string rather than a previous choice.
			dlgCommon.FileName = Nothing
			dlgCommon.DialogTitle = "Select text file to import UNC paths to Folders"
			dlgCommon.Filter = "Text Documents (*.txt)|*.txt"
			dlgCommon.ShowOpen()
			strRet = Trim(dlgCommon.FileName)
		End If

		GetFolderUNCPathListFileName = strRet
	End Function

	Public Function GetMonthNames() As Object
		' The array is zero-based, so index 0 is January and index 11 is December. Callers that
		' hold a month number from 1 to 12 must subtract one.
		Dim mnths(11) As String
		mnths(0) = "January"
		mnths(1) = "February"
		mnths(2) = "March"
		mnths(3) = "April"
		mnths(4) = "May"
		mnths(5) = "June"
		mnths(6) = "July"
		mnths(7) = "August"
		mnths(8) = "September"
		mnths(9) = "October"
		mnths(10) = "November"
		mnths(11) = "December"
		' The names are returned as an Object holding a copy of the local array.
		GetMonthNames = VB6.CopyArray(mnths)
	End Function

	Public Function GetWeekDayNames() As Object
		' Index 0 is Monday and index 6 is Sunday. This differs from the Sunday-first numbering
		' that VB's Weekday uses by default, so a Weekday result needs converting before it is
		' used as an index.
		Dim wkdays(6) As String
		wkdays(0) = "Monday"
		wkdays(1) = "Tuesday"
		wkdays(2) = "Wednesday"
		wkdays(3) = "Thursday"
		wkdays(4) = "Friday"
		wkdays(5) = "Saturday"
		wkdays(6) = "Sunday"
		GetWeekDayNames = VB6.CopyArray(wkdays)
	End Function
End Module
