' Manages the list of shared-folder UNC paths for a permissions report, and the matching summary
' grid row. A typed path is trimmed and validated. When GB_FullVersion is False, the path's server
' must also resolve to a domain. The path is then stored twice under the same lowercase key: once
' as a listview row, with subitem 1 holding the include-subfolders flag and subitem 2 holding the
' level text, and once as a SharedFolderInfo in a Collection. The edit dialog gets both containers
' so it can write changes back. Host rows in the temp schedule database drive both share
' enumeration and the loading of stored shares into the list.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO


Partial Friend Class frmArchiveExport1
	Inherits System.Windows.Forms.Form
	
	'Permission Report Variables Begin
	'Permission Report Variables End
	
	Private Sub cmdAddFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddFolder.Click
		' Any runtime error jumps to ErrHandl, which only logs the error number and description
		' under MODULE_NAME; the user sees no message in that case.
		On Error GoTo ErrHandl
		Dim strFolderPath As String
		Dim strServerName As String
		Dim strDomainName As String
		Dim strServerIP As String
		Dim lngResultCode As Object
		Dim strError As String
		
		strFolderPath = ""
		strServerName = ""
		strServerIP = ""
		strDomainName = ""
		lngResultCode = Nothing
		strError = ""
		
		' Removing one trailing backslash makes "\\srv\share\" and "\\srv\share" the same entry,
		' so the duplicate check and the stored key both use that form.
		strFolderPath = Trim(txtFolderPath.Text)
		If Strings.Right(strFolderPath, 1) = "\" Then
			strFolderPath = Mid(strFolderPath, 1, Len(strFolderPath) - 1)
		End If
		
		'Validate the Folder Path Specified
		If IsValidUNCPath(strFolderPath) = False Then
			MsgBox("The share/folder UNC path is incorrect.", MsgBoxStyle.Exclamation, "SELLETO")
			Exit Sub
		End If
		
		If ListItemPresent(lvwFolders, strFolderPath) = True Then
			MsgBox("The specified share/folder UNC path already exists in the list.", MsgBoxStyle.Exclamation, "SELLETO")
			Exit Sub
		End If
		
		' The domain check runs only outside the full version. If GetComputerNameFromUncPath
		' returns False, the check is skipped and the path is still added.
		If GB_FullVersion = False Then
			'Check if the share belongs to the Domain
			If GetComputerNameFromUncPath(strFolderPath, strServerName) Then
				If GetComputerDomainName(strServerName, Nothing, Nothing, True, Me.Handle.ToInt32, strDomainName, strServerIP, lngResultCode) Then
					' A successful call still stops the add when it leaves strDomainName empty.
					If ISEmpty(strDomainName) = True Then
						MsgBox("Unable to determine the domain to which the computer belongs.", MsgBoxStyle.Exclamation, "SELLETO")
						Exit Sub
					End If
				Else
					strError = "An unknown error occurred."
					' On failure, lngResultCode is used as an array when set, and its element 1
					' becomes the message text; otherwise the generic text stays.
					If IsNothing(lngResultCode) = False Then
						strError = lngResultCode(1)
						lngResultCode = Nothing
					End If
					MsgBox("Unable to determine domain name to which the computer belongs." & vbNewLine & vbNewLine & "The following error occurred connecting to " & Trim(strServerName) & ":" & vbNewLine & strError, MsgBoxStyle.Exclamation, "SELLETO")
					Exit Sub
				End If
			End If
		End If
		
		'Add the FolderPath to the list of folders
		Call AddSharedFolderToListview(lvwFolders, strFolderPath, colSharedFoldersInfo)
		' Looked up by the lowercase key that AddSharedFolderToListview gives new items, so
		' mixed-case input still finds the row. Newly added folders start checked.
		lvwFolders.Items.Item(LCase(strFolderPath)).Checked = True
		
		'Enable/Disable the Folder Options Buttons
		Call EnableFolderOptionsButtions()
		txtFolderPath.Text = vbNullString
		If IsNothing(lngResultCode) = False Then
			lngResultCode = Nothing
		End If
		Exit Sub
ErrHandl: 
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdAddFolder_Click")
	End Sub
	''' <summary>
	''' On Error Resume Next lets lookup or Collection.Add failures, such as a duplicate key, pass
	''' silently, so the caller gets no error. The new row and the collection entry share the key
	''' LCase(path), which SetFolderOptionsToSharedFolderInListview relies on to find the
	''' SharedFolderInfo again.
	''' </summary>
	Private Sub AddSharedFolderToListview(ByRef objSharedFolderListview As ListView, ByRef strFolderPath As String, ByRef colFolderInfo As Collection)
		On Error Resume Next
		Dim objSharedFolderListItem As ListViewItem
		Dim blnIncludeSubFolders As Boolean
		Dim objShareInfo As SharedFolderInfo
		Dim iFolderLevel As Short
		
		If colFolderInfo Is Nothing Then Exit Sub
		If Not objSharedFolderListview Is Nothing Then
			Err.Clear()
			' The listview's key indexer returns Nothing for an unknown key. In that case a new
			' row is built; an existing row is left untouched.
			objSharedFolderListItem = objSharedFolderListview.Items.Item(strFolderPath)
			If objSharedFolderListItem Is Nothing Then
				objSharedFolderListItem = objSharedFolderListview.Items.Add(LCase(strFolderPath), strFolderPath, "")
				Err.Clear()
				objShareInfo = New SharedFolderInfo
				objShareInfo.SharedFolderName = strFolderPath
				' The SharedFolderInfo defaults are read before the object is released, so the
				' listview shows the same values the collection holds.
				blnIncludeSubFolders = objShareInfo.IncludeSubFolders
				iFolderLevel = objShareInfo.SubFolderLevel
				'add the share path and its properties to the folder info collection
				colFolderInfo.Add(objShareInfo, LCase(strFolderPath))
				objShareInfo = Nothing
				'Add folder properties to the listview
				If objSharedFolderListItem.SubItems.Count > 1 Then
					objSharedFolderListItem.SubItems.Item(1).Text = CStr(blnIncludeSubFolders)
				Else
					objSharedFolderListItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, CStr(blnIncludeSubFolders)))
				End If
				' Level 0 is shown as "All", meaning no depth limit; any other level is shown as
				' its number.
				If iFolderLevel = 0 Then
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = "All"
					Else
						objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "All"))
					End If
				Else
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = CStr(iFolderLevel)
					Else
						objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, CStr(iFolderLevel)))
					End If
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Each control is enabled only while the list has at least one row, so this must be called
	''' after rows are added or removed.
	''' </summary>
	Private Sub EnableFolderOptionsButtions()
		'Enable the following options if the are items in the list view
		cmdEditFolderSettings.Enabled = lvwFolders.Items.Count > 0
		chkSelectAllFolders.Enabled = lvwFolders.Items.Count > 0
		chkHideIdenticalPermissions.Enabled = lvwFolders.Items.Count > 0
		lblHideIdenticalPerm.Enabled = lvwFolders.Items.Count > 0
	End Sub
	
	Private Sub cmdClearAllFolders_Click()
		ModifyListItemCheckState(lvwFolders, False)
	End Sub
	Private Sub cmdEditFolderSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditFolderSettings.Click
		Dim objSharedFolderProperties As SharedFolderInfo
		' Only the first selected row is edited. Subitem 1 is parsed with CBool, which works
		' because it was written with CStr of a Boolean ("True"/"False").
		If lvwFolders.SelectedItems.Count > 0 Then
			objSharedFolderProperties = New SharedFolderInfo
			objSharedFolderProperties.SharedFolderName = lvwFolders.SelectedItems.Item(0).Text
			objSharedFolderProperties.IncludeSubFolders = CBool(lvwFolders.SelectedItems.Item(0).SubItems.Item(1).Text)
			' Both "All" and "Not Applicable" map back to level 0; other text is converted with
			' CShort, so "3" gives 3.
			If (lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text = "All") Or (lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text = "Not Applicable") Then
				objSharedFolderProperties.SubFolderLevel = 0
			ElseIf Not IsNothing(Trim(lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text)) Then 
				objSharedFolderProperties.SubFolderLevel = CShort(lvwFolders.SelectedItems.Item(0).SubItems.Item(2).Text)
			End If
			' The dialog receives the shared collection and the listview itself, so its changes
			' reach both stores rather than a copy.
			objSharedFolderProperties.SharedFoldersListCollection = colSharedFoldersInfo
			objSharedFolderProperties.SourceSharedFoldersListview = lvwFolders
			frmFolderOptions.gSharedFolderInfo = objSharedFolderProperties
			frmFolderOptions.ShowDialog()
			' Setting the default instance to Nothing after the modal dialog closes makes the next
			' edit start from a fresh form.
			frmFolderOptions = Nothing
			objSharedFolderProperties = Nothing
		End If
	End Sub
	''' <summary>
	''' Applies edited options to both the row and the SharedFolderInfo found by the lowercase name.
	''' There is no error handler, so a name missing from the collection raises an error to the
	''' caller.
	''' </summary>
	Private Sub SetFolderOptionsToSharedFolderInListview(ByRef objSharedFolderListItem As ListViewItem, ByRef strSharedFolderName As String, ByRef blnIncludeSubFoldersOption As Boolean, ByRef iFolderLevel As Short, ByRef colFolderInfo As Collection)
		Dim objShareInfo As SharedFolderInfo
		
		If Not objSharedFolderListItem Is Nothing Then
			objShareInfo = colFolderInfo.Item(LCase(strSharedFolderName))
			'Add folder properties to the listview
			If objSharedFolderListItem.SubItems.Count > 1 Then
				objSharedFolderListItem.SubItems.Item(1).Text = CStr(blnIncludeSubFoldersOption)
			Else
				objSharedFolderListItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, CStr(blnIncludeSubFoldersOption)))
			End If
			' Include=True with level 4 shows "4", and level 0 shows "All"; a negative level
			' changes neither the column nor SubFolderLevel. Include=False shows "Not Applicable"
			' and keeps the stored SubFolderLevel. IncludeSubFolders is written in every case.
			If blnIncludeSubFoldersOption = True Then
				If iFolderLevel > 0 Then
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = CStr(iFolderLevel)
					Else
						objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, CStr(iFolderLevel)))
					End If
					objShareInfo.SubFolderLevel = iFolderLevel
				ElseIf iFolderLevel = 0 Then 
					If objSharedFolderListItem.SubItems.Count > 2 Then
						objSharedFolderListItem.SubItems.Item(2).Text = "All"
					Else
						objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "All"))
					End If
					objShareInfo.SubFolderLevel = 0
				End If
			ElseIf blnIncludeSubFoldersOption = False Then 
				If objSharedFolderListItem.SubItems.Count > 2 Then
					objSharedFolderListItem.SubItems.Item(2).Text = "Not Applicable"
				Else
					objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
				End If
			End If
			objShareInfo.IncludeSubFolders = blnIncludeSubFoldersOption
		End If
	End Sub
	
	''' <summary>
	''' Reads only the share-enumeration host rows for the report, strips any domain prefix, and
	''' passes the names as one array to the enumerator's Collect. The data handler's resource and
	''' tab are set before the Enumerator is created and given the handler.
	''' </summary>
	Private Sub CollectShares(ByRef strReportID As String)
		Dim blnEOF As Boolean
		Dim objEnum As Object
		Dim strHostName As String
		Dim cusTempScheduleCnn As Object
		Dim objRs As Object
		Dim ServerNames() As String
		Dim j As Short
		
		objEnum = Nothing
		ServerNames = Nothing
		cusTempScheduleCnn = Nothing
		objRs = Nothing
		
		cusTempScheduleCnn = CreateObject("ADODB.Connection")
		If OpenConnection(cusTempScheduleCnn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objRs = CreateObject("ADODB.Recordset")
			' A client-side cursor makes RecordCount return the real row count,
			' which the ReDim below needs. A server-side forward-only cursor can report -1.
			objRs.CursorLocation = CursorLocationEnum.adUseClient
			If OpenRecordSet(objRs, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes("Reports-Enumeration-Shares"), cusTempScheduleCnn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				blnEOF = objRs.EOF
				If Not blnEOF Then
					GObj_DataHandler.gstr_resource = "Reports"
					GObj_DataHandler.GStr_Tab = "Reports-Enumeration-Shares"
					objEnum = New ARKManager70.Enumerator
					objEnum.GObj_DataHandler = GObj_DataHandler
					GObj_DataHandler.CheckDB("Enumerator")
					' With 3 rows, the array holds indexes 0 to 2. j starts at -1 and is
					' incremented before each store, so rows fill 0, 1, 2.
					ReDim ServerNames(CInt(objRs.recordcount - 1))
				End If
				
				j = -1
				Do While Not objRs.EOF
					strHostName = objRs.Fields("Host Name").Value
					
					' InStr gives the position of the first backslash, and any non-zero value
					' counts as True. For example, "CORP\srv01" becomes "srv01".
					If InStr(strHostName, "\") Then
						strHostName = Mid(strHostName, InStr(strHostName, "\") + 1)
					End If
					j = j + 1
					ServerNames(j) = strHostName
					objRs.MoveNext()
				Loop 
				
				CloseRecordset(objRs, True)
			End If
			CloseConnection(cusTempScheduleCnn)
		End If
		
		' blnEOF also stays False when the connection or recordset fails to open. In that case
		' objEnum is still Nothing, and the second test prevents the call.
		If blnEOF = False AndAlso Not objEnum Is Nothing Then
			objEnum.Collect(ServerNames, False)
		End If
		
		objEnum = Nothing
		ServerNames = Nothing
		
	End Sub
	''' <summary>
	''' Errors are ignored throughout. Each Share Path is lowercased and added to lvwFolders, and
	''' duplicates are dropped by AddSharedFolderToListview. The first row is then selected, even if
	''' nothing new was loaded.
	''' </summary>
	Private Sub LoadSharesToListView(ByRef objListView As ListView, ByRef strReportID As String, ByRef strDBPath As String, ByRef colFolderInfo As Collection)
		On Error Resume Next
		Dim objRsFolderPath As Object
		Dim objCnnFolderPath As Object
		Dim strScheduledServerNames As String
		
		objRsFolderPath = Nothing
		objCnnFolderPath = Nothing
		strScheduledServerNames = PrepareSelectedServersListForShareEnum(strReportID)
		' An empty server list means no host rows exist for the report, so tblShares is not
		' queried.
		If ISEmpty(strScheduledServerNames) = False Then
			objCnnFolderPath = CreateObject("ADODB.Connection")
			If OpenConnection(objCnnFolderPath, strDBPath) Then
				objRsFolderPath = CreateObject("ADODB.Recordset")
				If OpenRecordSet(objRsFolderPath, "Select * from [tblShares] where [ServerName] in " & strScheduledServerNames, objCnnFolderPath, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
					Do While objRsFolderPath.EOF = False
						Call AddSharedFolderToListview(lvwFolders, LCase(objRsFolderPath.Fields("Share Path").Value), colFolderInfo)
						objRsFolderPath.MoveNext()
					Loop 
					CloseRecordset(objRsFolderPath, True)
				End If
				CloseConnection(objCnnFolderPath)
			End If
		End If
		If lvwFolders.Items.Count > 0 Then lvwFolders.Items.Item(0).Selected = True
	End Sub
	''' <summary>
	''' Unlike CollectShares, this reads every host row for the report, whatever its Enum Object
	''' Type. Hosts "CORP\srv01" and "srv02" give "(" + Quotes("\\srv01") + "," + Quotes("\\srv02")
	''' + ")". With no rows, it returns an empty string.
	''' </summary>
	Private Function PrepareSelectedServersListForShareEnum(ByRef strReportID As String) As String
		Dim strServerNames As String
		Dim objRsFolderPathServerNames As Object
		Dim objCnnFolderPathServerNames As Object
		Dim strHostName As String
		
		strServerNames = ""
		objRsFolderPathServerNames = Nothing
		objCnnFolderPathServerNames = Nothing
		objCnnFolderPathServerNames = CreateObject("ADODB.Connection")
		If OpenConnection(objCnnFolderPathServerNames, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objRsFolderPathServerNames = CreateObject("ADODB.Recordset")
			If OpenRecordSet(objRsFolderPathServerNames, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID), objCnnFolderPathServerNames, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				Do While objRsFolderPathServerNames.EOF = False
					strHostName = objRsFolderPathServerNames.Fields("Host Name").Value
					If InStr(strHostName, "\") <> 0 Then
						strHostName = Mid(strHostName, InStr(strHostName, "\") + 1)
					End If
					strServerNames = strServerNames & Quotes("\\" & strHostName) & ","
					objRsFolderPathServerNames.MoveNext()
				Loop 
				CloseRecordset(objRsFolderPathServerNames, True)
			End If
			CloseConnection(objCnnFolderPathServerNames)
		End If
		If Len(strServerNames) <> 0 Then
			' Drops the trailing comma left by the loop before wrapping the list in parentheses
			' for the IN clause.
			strServerNames = "(" & Strings.Left(strServerNames, Len(strServerNames) - 1) & ")"
		End If
		PrepareSelectedServersListForShareEnum = strServerNames
	End Function
	
	Private Sub SetSummaryGridPropertiesForPermissionsReport()
		With grdSummary
			' Clearing the columns when the layout changes lets a second call switch between the
			' two layouts. If neither flag is set, the grid has no columns.
			If Not ((blnUsersListSelectionReportSelected AndAlso .ColumnCount = 6) OrElse (Not blnUsersListSelectionReportSelected AndAlso blnShareListSelectionReportSelected AndAlso .ColumnCount = 5)) Then .ColumnCount = 0
			' Lets long cell values, such as export paths, wrap within their column.
			.DefaultCellStyle.WrapMode = DataGridViewTriState.True
			If blnUsersListSelectionReportSelected = True Then
				.ColumnCount = 6
				.Columns.Item(0).HeaderText = "Report Name"
				.Columns.Item(1).HeaderText = "User/Group" & vbNewLine & "Accounts"
				.Columns.Item(2).HeaderText = "Shared Folders"
				.Columns.Item(3).HeaderText = "Export As"
				.Columns.Item(4).HeaderText = "Export Folder" & vbNewLine & "(Export Path\Task Name)"
				.Columns.Item(5).HeaderText = "Printer"
			ElseIf blnShareListSelectionReportSelected = True Then 
				.ColumnCount = 5
				.Columns.Item(0).HeaderText = "Report Name"
				.Columns.Item(1).HeaderText = "Shared Folders"
				.Columns.Item(2).HeaderText = "Export As"
				.Columns.Item(3).HeaderText = "Export Folder" & vbNewLine & "(Export Path\Task Name)"
				.Columns.Item(4).HeaderText = "Printer"
			End If
		End With
	End Sub
	''' <summary>
	''' Appends one row per call. intIncrement shifts the later columns right by one in the users
	''' layout, which has the extra User/Group column. Export format, folder and printer land in
	''' columns 3, 4 and 5 in that layout, and in 2, 3 and 4 in the share layout.
	''' </summary>
	Private Sub LoadSummaryReportGridForPermissionsReport(ByRef Grid As DataGridView, ByRef ReportNode As TreeNode)
		Call SetSummaryGridPropertiesForPermissionsReport()
		Dim intIncrement As Short
		Dim sngColWidth As Single
		Dim strExportPath As String
		
		' Joins the export path and task name with exactly one backslash: both "C:\Out" and
		' "C:\Out\" with task "T" give "C:\Out\T".
		If (Strings.Right(objExportSettings.ExportPath, 1) <> "\") Then
			strExportPath = objExportSettings.ExportPath & "\" & Trim(TxtTaskName.Text)
		Else
			strExportPath = objExportSettings.ExportPath & Trim(TxtTaskName.Text)
		End If
		
		sngColWidth = 0
		
		Grid.RowCount = Grid.RowCount + 1
		
		lblCaption.Height = 15
		lblCaption.Width = Grid.Columns(0).Width
		lblCaption.Text = ReportNode.Text
		
		Grid.Rows(Grid.RowCount - 1).Cells(0).Value = ReportNode.Text
		' Cell 1 is styled as a link: the accounts column in the users layout and the shared
		' folders column in the share layout. In the users layout, cell 2 is styled the same way
		' below.
		Grid.Rows(Grid.RowCount - 1).Cells(1).Value = "Click here to view"
		Grid.Rows(Grid.RowCount - 1).Cells(1).Style.ForeColor = Color.Blue
		Grid.Rows(Grid.RowCount - 1).Cells(1).Style.Font = New Font(Control.DefaultFont, FontStyle.Underline)
		
		If blnUsersListSelectionReportSelected = True Then
			Grid.Rows(Grid.RowCount - 1).Cells(2).Value = "Click here to view"
			Grid.Rows(Grid.RowCount - 1).Cells(2).Style.ForeColor = Color.Blue
			Grid.Rows(Grid.RowCount - 1).Cells(2).Style.Font = New Font(Control.DefaultFont, FontStyle.Underline)
			intIncrement = 1
		ElseIf blnShareListSelectionReportSelected = True Then 
			intIncrement = 0
		End If
		
		Grid.Rows.Item(Grid.RowCount - 1).Cells(2 + intIncrement).Value = objExportSettings.ExportFormat
		
		' The export folder and printer cells are filled only when those outputs are switched on,
		' so otherwise they stay empty.
		If (objExportSettings.ExportReport = True) Then
			lblCaption.Height = 15
			lblCaption.Width = Grid.Columns(3 + intIncrement).Width
			lblCaption.Text = strExportPath
			Grid.Rows.Item(Grid.RowCount - 1).Cells(3 + intIncrement).Value = strExportPath
		End If
		
		If (objExportSettings.PrintReport = True) Then
			lblCaption.Height = 15
			lblCaption.Width = Grid.Columns(4 + intIncrement).Width
			lblCaption.Text = objExportSettings.PrinterName
			Grid.Rows.Item(Grid.RowCount - 1).Cells(4 + intIncrement).Value = objExportSettings.PrinterName
		End If
		
		' Replace removes every "Report" from the node name, so a node named "Report12" tags the
		' row with "12".
		Grid.Rows(Grid.RowCount - 1).Tag = Replace(ReportNode.Name, "Report", "")
	End Sub
	
End Class
