' Maintains the list of shared-folder UNC paths for an archive export and builds the summary grid
' shown before the export runs. Folders enter the lvwFolders ListView either one at a time from
' the text box or in bulk from the shares stored for a report's hosts. Each ListView item and its
' SharedFolderInfo object in colSharedFoldersInfo share one key, the lower-cased folder path, so
' the two must be added and edited together. The ListView columns after the path hold the
' include-subfolders flag and the level text ("All", a number or "Not Applicable"), which the edit
' handler parses back. CollectShares separately passes a report's host names to the ARKManager70
' Enumerator.
Option Strict Off
Option Explicit On
Imports ARKManager70
Partial Friend Class frmArchiveExport

	Inherits System.Windows.Forms.Form

#Region "MatrixReport Designer items"
#End Region
#Region "Summary Report Designer items"
#End Region

#Region "MatrixReport Designs"

	''' <summary>
	''' Trims the path, validates it, rejects duplicates and, when not running as the full version,
	''' requires that the host's domain be resolved before adding the folder with its domain\group
	''' mapping.
	''' </summary>
	Private Sub cmdAddFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddFolder.Click

		On Error GoTo ErrHandler

		Dim strFolderPath As String
		Dim strComputerName As String
		Dim strErrMsg As String
		Dim objSharedFolderItem As Object
		Dim strDomainName As String
		Dim strGroup As String

		Dim strFolderMapping As String

		strFolderPath = ""
		strComputerName = ""
		strDomainName = ""
		strGroup = ""
		objSharedFolderItem = Nothing
		strErrMsg = ""

		strFolderPath = Trim(txtFolderPath.Text)
		' Drops one trailing backslash so "\\srv\share\" and "\\srv\share" become the same entry
		' and the same key.
		If Strings.Right(strFolderPath, 1) = "\" Then strFolderPath = Mid(strFolderPath, 1, Len(strFolderPath) - 1)

		'Validating the UNC path specified
		If Not IsValidUNCPath(strFolderPath) Then
			MsgBox("The share/folder UNC path is incorrect.", MsgBoxStyle.Exclamation, "SELLETO")
			Exit Sub
		End If

		'Check the folder duplication in listview
		If ListItemPresent(lvwFolders, strFolderPath) Then
			MsgBox("The specified share/folder UNC path already exists in the list.", MsgBoxStyle.Exclamation, "SELLETO")
			Exit Sub
		End If

		' This gate applies only when GB_FullVersion is False. If the computer name cannot be
		' taken from the path, no domain check is made and the folder is still added below.
		If Not GB_FullVersion Then

			If GetComputerNameFromUncPath(strFolderPath, strComputerName) Then
				If GetComputerDomainName(strComputerName, vbNullString, vbNullString, True, Me.Handle.ToInt32, strDomainName, strGroup, objSharedFolderItem) Then

					If ISEmpty(strDomainName) Then
						MsgBox("Unable to determine the domain to which the computer belongs.", MsgBoxStyle.Exclamation, "SELLETO")
						Exit Sub
					End If
				Else
					strErrMsg = "An unknown error occurred."
					If Not (IsNothing(objSharedFolderItem)) Then
						' When the lookup fails and returns its item object, element 1 supplies
						' the error text shown instead of the generic message.
						strErrMsg = objSharedFolderItem(1)
						objSharedFolderItem = Nothing
					End If

					MsgBox("Unable to determine domain name to which the computer belongs." & vbNewLine & vbNewLine & "The following error occurred connecting to " & Trim(strComputerName) & ":" & _
						vbNewLine & strErrMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "SELLETO")
					Exit Sub
				End If

			End If

		End If

		' The lookup runs again for every version and its results are ignored; it only fills
		' strDomainName and strGroup for the mapping text.
		Call GetComputerNameFromUncPath(strFolderPath, strComputerName)
		Call GetComputerDomainName(strComputerName, vbNullString, vbNullString, True, Me.Handle.ToInt32, strDomainName, strGroup, objSharedFolderItem)

		If Not ISEmpty(strDomainName) And Not ISEmpty(strGroup) Then
			strFolderMapping = String.Empty
			' With domain "dom" and group "grp" the mapping becomes "Ddom\grp". If either part is
			' empty the folder is added with an empty mapping.
			strFolderMapping = "D" & strDomainName & "\" & strGroup
			AddSharedFolderToListview(lvwFolders, strFolderPath, colSharedFoldersInfo, strFolderMapping)
		Else
			AddSharedFolderToListview(lvwFolders, strFolderPath, colSharedFoldersInfo, "")
		End If

		'Select the new item added
		lvwFolders.Items(LCase(strFolderPath)).Checked = True

		Call EnableFolderOptionsButtions()
		txtFolderPath.Text = Nothing

		If Not (IsNothing(objSharedFolderItem)) Then
			objSharedFolderItem = Nothing
		End If

		Exit Sub
' Any runtime error is logged and the handler ends, leaving the text box unchanged.
ErrHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdAddFolder_Click")
	End Sub
	''' <summary>
	''' Adds one folder to the ListView and the collection under the lower-cased path key. The text
	''' is kept as given and the mapping string becomes the item's image key. An existing key is
	''' left untouched.
	''' </summary>
	Private Sub AddSharedFolderToListview(ByRef objSharedFolderListview As ListView, ByRef strFolderPath As String, ByRef colFolderInfo As Collection, ByVal strDomainName As String)
		' Errors are suppressed so a failed lookup or add does not stop a bulk load from the
		' database.
		On Error Resume Next
		Dim blnIncludeSubFoldersOption As Boolean
		Dim iFolderLevel As Short
		Dim objSharedFolderListItem As ListViewItem
		Dim objSharedFolderInfoObject As SharedFolderInfo

		' Without the collection, nothing is added to the ListView either, keeping the two in
		' step.
		If colFolderInfo Is Nothing Then Exit Sub

		If Not objSharedFolderListview Is Nothing Then
			Err.Clear()
			objSharedFolderListItem = Nothing
			' ListView key lookup ignores case, so this finds items stored under the lower-cased
			' key and Nothing means the folder is new.
			objSharedFolderListItem = objSharedFolderListview.Items(strFolderPath)
			If objSharedFolderListItem Is Nothing Then
				objSharedFolderListItem = objSharedFolderListview.Items.Add(LCase(strFolderPath), strFolderPath, strDomainName) 'Add new item
				Err.Clear()

				objSharedFolderInfoObject = New SharedFolderInfo
				objSharedFolderInfoObject.SharedFolderName = strFolderPath
				' The flag and level shown come from a fresh SharedFolderInfo's defaults, so the
				' row matches the object stored in the collection.
				blnIncludeSubFoldersOption = objSharedFolderInfoObject.IncludeSubFolders
				iFolderLevel = objSharedFolderInfoObject.SubFolderLevel
				Call colFolderInfo.Add(objSharedFolderInfoObject, LCase(strFolderPath))
				objSharedFolderInfoObject = Nothing

				' A new item holds only itself as sub-item 0, so the Insert branches normally run.
				' Column 1 receives the Boolean as text ("True"/"False").
				If objSharedFolderListItem.SubItems.Count > 1 Then
					objSharedFolderListItem.SubItems.Item(1).Text = blnIncludeSubFoldersOption
				Else
					'If the sub-items (like IncludeSubFolders option, folder level) aren't listed, then 
					'add it to the list
					objSharedFolderListItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, blnIncludeSubFoldersOption))
				End If
				' Level 0 is displayed as "All". Any other level is shown as its number, e.g. 2
				' shows "2".
				If iFolderLevel = 0 Then
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = "All"
					Else
						'If the sub-items (like IncludeSubFolders option, folder level) aren't listed, then 
						'add it to the list
						objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "All"))
					End If
				Else
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = iFolderLevel
					Else
						'If the sub-items (like IncludeSubFolders option, folder level) aren't listed, then 
						'add it to the list
						objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, iFolderLevel))
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Folder-related controls are enabled only while the list has at least one item. This is
	''' called after items are added.
	''' </summary>
	Private Sub EnableFolderOptionsButtions()
		cmdEditFolderSettings.Enabled = (lvwFolders.Items.Count > 0)
		chkSelectAllFolders.Enabled = (lvwFolders.Items.Count > 0)
		chkHideIdenticalPermissions.Enabled = (lvwFolders.Items.Count > 0)
		lblHideIdenticalPerm.Enabled = (lvwFolders.Items.Count > 0)
	End Sub
	''' <summary>
	''' Unchecks every folder item through ModifyListItemCheckState.
	''' </summary>
	Private Sub cmdClearAllFolders_Click()
		Call ModifyListItemCheckState(lvwFolders, False)
	End Sub
	''' <summary>
	''' Rebuilds a SharedFolderInfo from the first selected row's display text and opens the options
	''' dialog modally. It passes the shared collection and ListView so the dialog has both objects
	''' the folder lives in.
	''' </summary>
	Private Sub cmdEditFolderSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditFolderSettings.Click
		If lvwFolders.SelectedItems.Count > 0 Then
			Dim objSharedFolderInfo As SharedFolderInfo = New SharedFolderInfo
			objSharedFolderInfo.SharedFolderName = lvwFolders.SelectedItems.Item(0).Text
			' With Option Strict Off, the "True"/"False" column text converts back to a Boolean.
			objSharedFolderInfo.IncludeSubFolders = lvwFolders.SelectedItems.Item(0).SubItems.Item(1).Text
			' "All" and "Not Applicable" both map back to level 0. Other text, e.g. "3", is
			' converted implicitly to the numeric level.
			If lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text = "All" Or lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text = "Not Applicable" Then
				objSharedFolderInfo.SubFolderLevel = 0
			ElseIf Not IsNothing(Trim(lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text)) Then
				objSharedFolderInfo.SubFolderLevel = lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text
			End If

			objSharedFolderInfo.SharedFoldersListCollection = colSharedFoldersInfo
			objSharedFolderInfo.SourceSharedFoldersListview = lvwFolders
			frmFolderOptions.gSharedFolderInfo = objSharedFolderInfo
			frmFolderOptions.ShowDialog()
			' Clearing the default form instance makes the next edit create a fresh dialog.
			frmFolderOptions = Nothing
			objSharedFolderInfo = Nothing
		End If
	End Sub
	''' <summary>
	''' Writes folder options into both the list row and the matching SharedFolderInfo, which is
	''' updated in place inside the collection. Include plus level above 0 shows the number. Include
	''' plus level 0 shows "All". No include shows "Not Applicable" and leaves the stored level as
	''' it was. A negative level with include changes neither the level column nor the stored level.
	''' </summary>
	Private Sub SetFolderOptionsToSharedFolderInListview(ByRef objSharedFolderListItem As ListViewItem, ByRef strSharedFolderName As String, ByRef blnIncludeSubFoldersOption As Boolean, ByRef iFolderLevel As Short, ByRef colFolderInfo As Collection)
		Dim objSharedFolderInfo As SharedFolderInfo

		If Not objSharedFolderListItem Is Nothing Then
			' The collection lookup uses the lower-cased name. A missing key raises an error, and
			' there is no handler here.
			objSharedFolderInfo = colFolderInfo.Item(LCase(strSharedFolderName))
			If objSharedFolderListItem.SubItems.Count > 1 Then
				objSharedFolderListItem.SubItems.Item(1).Text = blnIncludeSubFoldersOption
			Else
				'If the sub-items (like IncludeSubFolders option, folder level) aren't listed, then 
				'add it to the list
				objSharedFolderListItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, blnIncludeSubFoldersOption))
			End If

			If blnIncludeSubFoldersOption Then
				If iFolderLevel > 0 Then
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = iFolderLevel
					Else
						'If the sub-items (like IncludeSubFolders option, folder level) aren't listed, then 
						'add it to the list
						objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, iFolderLevel))
					End If
					objSharedFolderInfo.SubFolderLevel = iFolderLevel
				ElseIf iFolderLevel = 0 Then
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = "All"
					Else
						'If the sub-items (like IncludeSubFolders option, folder level) aren't listed, then 
						'add it to the list
						objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "All"))
					End If
					objSharedFolderInfo.SubFolderLevel = 0
				End If
			ElseIf Not blnIncludeSubFoldersOption Then
				If objSharedFolderListItem.SubItems.Count > 2 Then
					objSharedFolderListItem.SubItems.Item(2).Text = "Not Applicable"
				Else
					'If the sub-items (like IncludeSubFolders option, folder level) aren't listed, then 
					'add it to the list
					objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
				End If
			End If
			' The include flag is stored for every branch, after the level columns are updated.
			objSharedFolderInfo.IncludeSubFolders = blnIncludeSubFoldersOption
		End If
	End Sub
#End Region

#Region "Shares listing"

	'********************************************************************************************
	'*  Procedure      :   CollectShares()
	'*  Purpose        :   Collect all processed shares for the processed servers list in 
	'*                     temporary DB using the enumeration method
	'*
	'*  Arguments      :   strReportID - Report for which processed 
	'*                     servers list obtained
	'*
	'*  Returns        : 	Nothing
	'*
	'********************************************************************************************
	Private Sub CollectShares(ByRef strReportID As String)
		Dim intCount As Short
		Dim objGetShares As Object
		Dim strPhysicalName As String
		Dim objADOConnection As Object
		Dim objADORecordset As Object
		Dim strShareArray() As String
		Dim blnterminate As Boolean

		Dim strSharePath As String

		Dim objDictionaryTemp As Dictionary(Of String, String)

		objGetShares = Nothing
		objADOConnection = Nothing
		objADORecordset = Nothing
		strShareArray = Nothing
		objDictionaryTemp = New Dictionary(Of String, String)

		'Initialize the adodb connection
		objADOConnection = CreateObject("ADODB.Connection")

		blnterminate = True
		' If the connection or recordset fails to open, blnterminate stays True.
		If OpenConnection(objADOConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objADORecordset = CreateObject("ADODB.Recordset")
			' A client-side cursor reports a real RecordCount, which sizes
			' strShareArray below.
			objADORecordset.CursorLocation = CursorLocationEnum.adUseClient

			' Reads only the rows for this report that are marked for share enumeration.
			If OpenRecordSet(objADORecordset, "Select * from " & "[tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes("Reports-Enumeration-Shares"), objADOConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				' With no matching rows, blnterminate becomes True, so neither the enumerator nor
				' the array is created and the final call is skipped.
				blnterminate = objADORecordset.EOF

				If Not blnterminate Then

					' The data handler's resource and tab are set before the enumerator is given
					' the handler.
					GObj_DataHandler.gstr_resource = "Reports"
					GObj_DataHandler.GStr_Tab = "Reports-Enumeration-Shares"

					'Create Object for accessing Eumulator to enumerate the shares.
					objGetShares = New ARKManager70.Enumerator
					objGetShares.GObj_DataHandler = GObj_DataHandler
					GObj_DataHandler.CheckDB("Enumerator")

					' The array is sized from RecordCount, which depends on the client-side cursor
					' set above.
					ReDim strShareArray(objADORecordset.recordcount - 1)

				End If

				intCount = -1
				Do While Not objADORecordset.EOF

					strSharePath = String.Empty
					strPhysicalName = objADORecordset.Fields("Host Name").Value

					strSharePath = strPhysicalName

					'Check if shares pertains to other machine
					If InStr(strPhysicalName, "\") <> 0 Then
						' A host stored as "dom\srv01" keeps only the part after the first
						' backslash, "srv01".
						strPhysicalName = Mid(strPhysicalName, InStr(strPhysicalName, "\") + 1)
					End If

					intCount = intCount + 1
					strShareArray(intCount) = strPhysicalName
					' The dictionary maps the stored host value to the short name. Dictionary.Add
					' throws on a repeated key, and no error handling is active in this method.
					objDictionaryTemp.Add(strSharePath, strPhysicalName)

					objADORecordset.MoveNext()
				Loop

				Call CloseRecordset(objADORecordset, True)
			End If


			Call CloseConnection(objADOConnection)

		End If

		If Not blnterminate Then
			' The enumerator is called only when rows existed, receiving the full-to-short name
			' map with False as its second argument.
			objGetShares.CollectFolderWithDictionary(objDictionaryTemp, False)
		End If
		objGetShares = Nothing

		strShareArray = Nothing

	End Sub
	''' <summary>
	''' Loads every share recorded in tblShares for the report's hosts into lvwFolders through
	''' AddSharedFolderToListview. Paths are lower-cased, and the DomainName field is passed as the
	''' mapping.
	''' </summary>
	Private Sub LoadSharesToListView(ByRef objListView As ListView, ByRef strReportID As String, ByRef strDBPath As String, ByRef colFolderInfo As Collection)
		On Error Resume Next

		Dim objADOConnection As Object
		Dim objADORecordset As Object

		Dim strServersListString As String

		objADOConnection = Nothing
		objADORecordset = Nothing
		strServersListString = Nothing

		strServersListString = PrepareSelectedServersListForShareEnum(strReportID)

		' An empty host list skips the query, since "in " with nothing after it is not valid SQL.
		If Not ISEmpty(strServersListString) Then
			objADOConnection = CreateObject("ADODB.Connection")
			If OpenConnection(objADOConnection, strDBPath) Then
				objADORecordset = CreateObject("ADODB.Recordset")

				If OpenRecordSet(objADORecordset, "Select * from [tblShares] where [ServerName]" & " in " & strServersListString, objADOConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
					Do While Not objADORecordset.EOF
						' Repeated share paths are skipped by AddSharedFolderToListview's key
						' check.
						AddSharedFolderToListview(lvwFolders, LCase(objADORecordset.Fields("Share Path").value), colFolderInfo, objADORecordset.fields("DomainName").value)
						objADORecordset.MoveNext()
					Loop
					Call CloseRecordset(objADORecordset, True)
				End If
				Call CloseConnection(objADOConnection)
			End If
		End If

		'Check whether any items in list view
		If lvwFolders.Items.Count > 0 Then
			' Selecting the first item lets the edit-settings handler work without a manual
			' selection.
			lvwFolders.Items.Item(0).Selected = True
		End If
	End Sub
	''' <summary>
	''' Builds the SQL IN list of the report's hosts as UNC server names. Hosts "dom\srv1" and
	''' "srv2" give a parenthesised, comma-separated list of Quotes("\\srv1") and Quotes("\\srv2").
	''' With no hosts, the result is an empty string.
	''' </summary>
	Private Function PrepareSelectedServersListForShareEnum(ByRef strReportID As String) As String
		Dim strServersListString As String
		Dim strMachineName As String
		Dim objADOConnection As Object
		Dim objADORecordset As Object

		strServersListString = ""

		objADOConnection = Nothing
		objADORecordset = Nothing

		objADOConnection = CreateObject("ADODB.Connection")
		If OpenConnection(objADOConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objADORecordset = CreateObject("ADODB.Recordset")
			' Unlike CollectShares, this query does not filter on Enum Object Type, so every host
			' row of the report is included.
			If OpenRecordSet(objADORecordset, "Select * from " & "[tblHostsListForObjectEnum] where [Report Name]" & _
				" = " & Quotes(strReportID), objADOConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then

				Do While Not objADORecordset.EOF
					strMachineName = objADORecordset.Fields("Host Name").Value

					If InStr(strMachineName, "\") <> 0 Then
						strMachineName = Mid(strMachineName, InStr(strMachineName, "\") + 1)
					End If

					strServersListString = strServersListString & Quotes("\\" & strMachineName) & ","
					objADORecordset.MoveNext()
				Loop
				Call CloseRecordset(objADORecordset, True)
			End If
			Call CloseConnection(objADOConnection)
		End If

		If Len(strServersListString) <> 0 Then
			' Removes the trailing comma left by the loop before wrapping the list in parentheses.
			strServersListString = "(" & Strings.Left(strServersListString, Len(strServersListString) - 1) & ")"
		End If
		PrepareSelectedServersListForShareEnum = strServersListString

	End Function

#End Region


#Region "Summary Report "

	''' <summary>
	''' Resets and rebuilds the summary columns. The user-list layout has an extra accounts column
	''' at index 1, which shifts the later columns right by one. With neither flag set, the grid is
	''' left with no columns.
	''' </summary>
	Private Sub SetSummaryGridPropertiesForPermissionsReport()
		With grdSummary
			.ColumnCount = 0
			.DefaultCellStyle.WrapMode = DataGridViewTriState.True

			If blnUsersListSelectionReportSelected Then
				.ColumnCount = 7
				.Columns.Item(0).HeaderText = "Report Name"
				.Columns.Item(1).HeaderText = "User/Group" & vbNewLine & "Accounts"
				.Columns.Item(2).HeaderText = "Shared Folders"
				.Columns.Item(3).HeaderText = "Export As"
				.Columns.Item(4).HeaderText = "Export Folder" & vbNewLine & "(Export Path\Task Name)"
				.Columns.Item(5).HeaderText = "Printer"
				.Columns.Item(6).HeaderText = "E-mail"
			ElseIf blnShareListSelectionReportSelected Then
				.ColumnCount = 6
				.Columns.Item(0).HeaderText = "Report Name"
				.Columns.Item(1).HeaderText = "Shared Folders"
				.Columns.Item(2).HeaderText = "Export As"
				.Columns.Item(3).HeaderText = "Export Folder" & vbNewLine & "(Export Path\Task Name)"
				.Columns.Item(4).HeaderText = "Printer"
				.Columns.Item(5).HeaderText = "E-mail"

			End If

		End With
	End Sub
	''' <summary>
	''' Appends one summary row for the report node, using iIncControlAdmin as the column offset (1
	''' for the user-list layout, 0 for the share-list layout).
	''' </summary>
	Private Sub LoadSummaryReportGridForPermissionsReport(ByRef Grid As DataGridView, ByRef ReportNode As TreeNode)
		Dim iIncControlAdmin As Short

		Dim sngTotalReportWidth As Single
		Dim strExportReportPath As String

		SetSummaryGridPropertiesForPermissionsReport()

		' Ensures exactly one backslash joins the export path and task name, e.g. "C:\Out" and
		' "Task1" give "C:\Out\Task1" whether or not the path ends in "\".
		If Strings.Right(objExportSettings.ExportPath, 1) <> "\" Then
			strExportReportPath = objExportSettings.ExportPath & "\" & Trim(TxtTaskName.Text)
		Else
			strExportReportPath = objExportSettings.ExportPath & Trim(TxtTaskName.Text)
		End If

		sngTotalReportWidth = 0

		Grid.RowCount = Grid.RowCount + 1

		lblCaption.Height = 15
		lblCaption.Width = Grid.Columns.Item(0).Width
		lblCaption.Text = ReportNode.Text

		Grid.Rows(Grid.RowCount - 1).Cells(0).Value = ReportNode.Text
		' Column 1 is styled as a blue underlined link. In the user-list layout it is the accounts
		' column, and column 2 is the folders column.
		Grid.Rows(Grid.RowCount - 1).Cells(1).Value = "Click here to view"
		Grid.Rows(Grid.RowCount - 1).Cells(1).Style.ForeColor = System.Drawing.Color.Blue
		Grid.Rows(Grid.RowCount - 1).Cells(1).Style.Font = New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont, FontStyle.Underline)


		If blnUsersListSelectionReportSelected Then
			Grid.Rows(Grid.RowCount - 1).Cells(2).Value = "Click here to view"
			Grid.Rows(Grid.RowCount - 1).Cells(2).Style.ForeColor = System.Drawing.Color.Blue
			Grid.Rows(Grid.RowCount - 1).Cells(2).Style.Font = New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont, FontStyle.Underline)
			iIncControlAdmin = 1

		ElseIf blnShareListSelectionReportSelected Then
			iIncControlAdmin = 0
		End If

		If objExportSettings.ExportReport Then

			lblCaption.Height = 15
			lblCaption.Width = Grid.Columns.Item(3 + iIncControlAdmin).Width
			lblCaption.Text = strExportReportPath

			' Format and path go to columns 2 and 3 in the share-list layout and to columns 3 and
			' 4 in the user-list layout.
			Grid.Rows(Grid.RowCount - 1).Cells(2 + iIncControlAdmin).Value = objExportSettings.ExportFormat
			Grid.Rows(Grid.RowCount - 1).Cells(3 + iIncControlAdmin).Value = strExportReportPath
		End If
		If objExportSettings.PrintReport Then

			lblCaption.Height = 15
			lblCaption.Width = Grid.Columns.Item(4 + iIncControlAdmin).Width
			lblCaption.Text = objExportSettings.PrinterName

			Grid.Rows(Grid.RowCount - 1).Cells(4 + iIncControlAdmin).Value = objExportSettings.PrinterName
		End If

		' The e-mail column is the last one, 6 for the user-list layout and 5 otherwise, matching
		' 5 plus the offset.
		If objExportSettings.EmailReport Then
			lblCaption.Height = 15
			lblCaption.Width = Grid.Columns.Item(4).Width

			If blnUsersListSelectionReportSelected Then
				Grid.Rows(Grid.RowCount - 1).Cells(6).Value = objExportSettings.SentAddress
			Else
				Grid.Rows(Grid.RowCount - 1).Cells(5).Value = objExportSettings.SentAddress
			End If
		End If
		' The row tag is the node name with every "Report" removed, e.g. "Report12" gives "12".
		Grid.Rows(Grid.RowCount - 1).Tag = Replace(ReportNode.Name, "Report", "")
	End Sub
#End Region

End Class
