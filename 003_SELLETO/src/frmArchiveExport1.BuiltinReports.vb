' Builds the built-in permissions-report steps of the export wizard on this form. It fills the
' report category combo and the report tree from a reports object that shares GObj_DataHandler. It
' sets the step caption and description from iCurrentStep and from which of the two report flows
' is selected. It reloads folders and hosts saved for a report from the TempScheduleInfo database
' into the wizard's controls. Each loader opens its own ADO connection, reads forward-only and
' read-only, and closes what it opened.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmArchiveExport1
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Restores the folders saved in tblSharedFoldersList for strReportID. Each one is added to or
	''' updated in both objListView and colFolderInfo, so that the list and the collection stay
	''' keyed on the same folder, and is then checked. Errors are suppressed, so an unexpected
	''' failure skips that step rather than aborting the load.
	''' </summary>
	Private Sub LoadSelectedFoldersForReport(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef colFolderInfo As Microsoft.VisualBasic.Collection)
		'To load previously set set folders to the Listview
		On Error Resume Next
		
		Dim blnIncludeSubfolders As Boolean
		Dim iSubfoldersLevel As Short
		Dim objConnection As Object = Nothing, objRecordset As Object = Nothing
		Dim strFolderPath As String, strSQL As String
		Dim FolderItem As System.Windows.Forms.ListViewItem
		Dim objFInfo As SharedFolderInfo
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' LockWindowUpdate stops the list from repainting while many rows are added; passing 0 at
		' the end turns painting back on.
		LockWindowUpdate(objListView.Handle.ToInt32)
		objConnection = CreateObject("ADODB.Connection")
		
		strSQL = "Select * from [tblSharedFoldersList] where [ReportID] = " & Quotes(strReportID)
		
		If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objRecordset = CreateObject("ADODB.Recordset")
			If OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				Dim blnEOF As Boolean = objRecordset.EOF
				Do Until objRecordset.EOF
					strFolderPath = objRecordset("Folder Path").Value
					Err.Clear()
					' A Collection lookup on a missing key raises an error, so Err.Number
					' separates folders already known from new ones. Err is cleared just before,
					' so an earlier suppressed error is not mistaken for a miss.
					objFInfo = colFolderInfo.Item(LCase(strFolderPath))
					If Err.Number = 0 Then
						objFInfo.IncludeSubFolders = objRecordset("Include subFolders").Value
						objFInfo.SubFolderLevel = objRecordset("Folder Level").Value
						' For a known folder, the saved options are copied into its info object,
						' and SetFolderOptionsToSharedFolderInListview redraws the list row found
						' by its lowercased key.
						SetFolderOptionsToSharedFolderInListview(objListView.Items.Item(LCase(strFolderPath)), strFolderPath, objRecordset("Include subfolders").Value, objRecordset("Folder Level").Value, colFolderInfo)
					Else
						objFInfo = New SharedFolderInfo
						' The item key is the lowercased path, so later lookups by LCase(path)
						' find it whatever the stored casing; the row still shows the path as
						' stored.
						FolderItem = objListView.Items.Add(LCase(strFolderPath), strFolderPath, "")
						blnIncludeSubfolders = objRecordset("Include subFolders").Value
						objFInfo.IncludeSubFolders = blnIncludeSubfolders
						iSubfoldersLevel = objRecordset("Folder Level").Value
						objFInfo.SharedFolderName = objRecordset("Folder Path").Value
						' Column 1 shows the flag as CStr of a Boolean, that is "True" or "False".
						' The sub-item is inserted only when the row does not yet have that
						' column.
						If FolderItem.SubItems.Count > 1 Then
							FolderItem.SubItems.Item(1).Text = CStr(blnIncludeSubfolders)
						Else
							FolderItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, CStr(blnIncludeSubfolders)))
						End If
						If blnIncludeSubfolders Then
							' Column 2 shows the depth. For example, include=True with level 2
							' shows "2", and level 0 shows "All". include=False shows "Not
							' Applicable". A negative level with include=True sets neither column
							' 2 nor SubFolderLevel.
							If iSubfoldersLevel > 0 Then
								If FolderItem.SubItems.Count > 2 Then
									FolderItem.SubItems.Item(2).Text = CStr(iSubfoldersLevel)
								Else
									FolderItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, CStr(iSubfoldersLevel)))
								End If
								objFInfo.SubFolderLevel = iSubfoldersLevel
								
							ElseIf iSubfoldersLevel = 0 Then 
								If FolderItem.SubItems.Count > 2 Then
									FolderItem.SubItems.Item(2).Text = "All"
								Else
									FolderItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "All"))
								End If
								objFInfo.SubFolderLevel = 0
							End If
						Else
							If FolderItem.SubItems.Count > 2 Then
								FolderItem.SubItems.Item(2).Text = "Not Applicable"
							Else
								FolderItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
							End If
						End If
                        ' The collection key is the path as stored, while lookups use LCase. This
                        ' still matches because VB Collection keys compare without regard to case.
                        colFolderInfo.Add(objFInfo, objFInfo.SharedFolderName)
					End If
					' Err is cleared so that the check below runs for both new and known folders.
					Err.Clear()
					objListView.Items.Item(LCase(strFolderPath)).Checked = True
					objRecordset.MoveNext()
				Loop 
				Dim blnErr As Boolean = True
				CloseRecordset(objRecordset, blnErr)
			End If
			CloseConnection(objConnection)
		End If
		LockWindowUpdate(0)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Rebuilds cboReportCategory with a placeholder at index 0 whose item data is 0, followed by
	''' one item per category. The ItemData of each item is the category ID.
	''' </summary>
	Private Sub FillComboWithReportCategories(Optional ByVal iCurrentReportCategory As Short = 0)

		Dim iCatID, i As Short
		Dim vReportCategories(), strCatName As String
		Dim objActiveReport As Object = New ARKManager70.Reports
		objActiveReport.GObj_DataHandler = GObj_DataHandler

		cboReportCategory.Items.Clear()
		cboReportCategory.Items.Add(New Compatibility.VB6.ListBoxItem("-- Select a report category --", 0))

        vReportCategories = VB6.CopyArray(objActiveReport.GetDisplayNameOfReportCategories())

		For i = 0 To UBound(vReportCategories)
			' Each entry is split at its first ";", giving the name before it and the ID after it.
			' For example, "Permissions;5" becomes the text "Permissions" with data 5.
			strCatName = Mid(vReportCategories(i), 1, InStr(vReportCategories(i), ";") - 1)
			iCatID = CShort(Mid(vReportCategories(i), InStr(vReportCategories(i), ";") + 1))
			cboReportCategory.Items.Add(New Compatibility.VB6.ListBoxItem(strCatName, iCatID))
		Next i
		' iCurrentReportCategory is used as a list position, not as a category ID. The default 0
		' selects the placeholder.
		If cboReportCategory.Items.Count > 0 Then cboReportCategory.SelectedIndex = iCurrentReportCategory
		objActiveReport = Nothing

		Erase vReportCategories
	End Sub
	
	
	''' <summary>
	''' Fills tvwReports with report titles. With blnWithRootNode, each report name becomes an
	''' expanded parent node holding its titles. Without it, the titles are added flat at the top
	''' level and the tree's line settings are left as they were.
	''' </summary>
	Private Sub LoadBuiltinReportsEx(ByRef iCategoryId As Short, Optional ByVal blnWithRootNode As Boolean = True, Optional ByVal strNodeImage As String = "unchecked")

		Dim iCurrReport, j As Short
		Dim vBuiltinReportsList() As String = Nothing
		Dim ParentNode As System.Windows.Forms.TreeNode = Nothing, newNode As System.Windows.Forms.TreeNode = Nothing
		Dim strReportID, strReportName As String
		Dim vFields() As String = Nothing
		tvwReports.Nodes.Clear()
		
		Select Case blnWithRootNode
			Case True
				tvwReports.ShowRootLines = True
				tvwReports.ShowLines = True
				tvwReports.ShowPlusMinus = True
                tvwReports.Indent = 20
			
			Case Else

		End Select

        Dim objActiveReport As Object = New ARKManager70.Reports
		objActiveReport.GObj_DataHandler = GObj_DataHandler


		' Only the permissions category asks the reports object for several names. Any other
		' category uses a single name, taken from strSelectedBuiltinReportName when that is set
		' and otherwise from GetBuiltinReportTitleFromName.
		If iCategoryId = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
			vBuiltinReportsList = objActiveReport.GetReportCategoryNamesForID(iCategoryId)
		Else
			
			If Not ISEmpty(strSelectedBuiltinReportName) Then
				ReDim vBuiltinReportsList(0)
				vBuiltinReportsList(0) = strSelectedBuiltinReportName
			Else
				ReDim vBuiltinReportsList(0)
				vBuiltinReportsList(0) = GetBuiltinReportTitleFromName()
			End If
		End If

		For iCurrReport = 0 To UBound(vBuiltinReportsList)
			If blnWithRootNode Then
				ParentNode = tvwReports.Nodes.Add(vBuiltinReportsList(iCurrReport), vBuiltinReportsList(iCurrReport), strNodeImage, strNodeImage)
			End If
			' GStr_Tab is set to the current name before GetReportTitles is called on the reports
			' object, which shares this data handler.
			GObj_DataHandler.GStr_Tab = "Reports-" & vBuiltinReportsList(iCurrReport)
            SelectedBuiltinReportName = vBuiltinReportsList(0)
            vFields = VB6.CopyArray(objActiveReport.GetReportTitles())

			For j = 0 To UBound(vFields)
				' Each title entry is "ID;Name". The node key is the name part and the visible
				' text is the ID part.
				strReportID = Mid(vFields(j), 1, InStr(vFields(j), ";") - 1)
				strReportName = Mid(vFields(j), InStr(vFields(j), ";") + 1)
				If blnWithRootNode Then
					If strNodeImage <> "unchecked" Then
						newNode = ParentNode.Nodes.Add(strReportName, strReportID, strNodeImage, strNodeImage)
					Else
						newNode = ParentNode.Nodes.Add(strReportName, strReportID, strNodeImage, strNodeImage)
					End If
					
				Else
					newNode = tvwReports.Nodes.Add(strReportName, strReportID, strNodeImage, strNodeImage)
				End If
				' The node Tag holds the report description, looked up by the name part.
				newNode.Tag = objActiveReport.GetReportDescription(strReportName)
			Next j
			If Not ParentNode Is Nothing Then
				ParentNode.Expand()
			End If
		Next iCurrReport
		If tvwReports.Nodes.Count > 0 Then
			tvwReports.Nodes.Item(0).EnsureVisible()
			tvwReports.Refresh()
			If iCategoryId = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
				tvwReports.SelectedNode = tvwReports.Nodes.Item(0)
				' Setting SelectedNode does not raise the mouse-click event. The click handler is
				' therefore called directly, with MouseButtons.None, so that the first node's
				' selection logic runs.
				tvwReports_NodeClick(tvwReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwReports.SelectedNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
			End If
		End If
		objActiveReport = Nothing
        vFields = Nothing : vBuiltinReportsList = Nothing

	End Sub
	
	''' <summary>
	''' Returns the ItemData of the selected combo item. It returns 0 when the combo is empty, when
	''' nothing is selected, or when the placeholder is selected.
	''' </summary>
	Private Function GetCurrentReportCategoryID() As BuiltinReportCategoryEnum
		
		GetCurrentReportCategoryID = 0
		If cboReportCategory.Items.Count > 0 Then
			If cboReportCategory.SelectedIndex >= 0 Then
				GetCurrentReportCategoryID = Compatibility.VB6.GetItemData(cboReportCategory, cboReportCategory.SelectedIndex)
			End If
		End If
	End Function
	
	Private Sub SetActionCaptionForPermissionsBuiltinReport()
		' The two flows use different step orders. The users-list flow goes 2 server, 3 accounts,
		' 4 folders, 5 export options, 6 schedule, 7 summary. The share-list flow goes 2 folders,
		' 3 export options, 4 schedule, 5 summary. Where neither flag matches a step, the caption
		' keeps its previous text.
		Select Case iCurrentStep
			Case 0
				lblAction.Text = vbNullString
				lblDescription.Text = vbNullString
				lblInfo.Text = STEP_SELECT_REPORTTYPE
			Case 1
				lblAction.Text = STEP_SELECT_REPORT
			Case 2
				If blnUsersListSelectionReportSelected Then
					lblAction.Text = STEP_SELECT_SERVER
				ElseIf blnShareListSelectionReportSelected Then 
					lblAction.Text = STEP_SELECT_FOLDERS
				End If
			Case 3
				If blnUsersListSelectionReportSelected Then
					lblAction.Text = STEP_SELECT_ACCOUNTS
				ElseIf blnShareListSelectionReportSelected Then 
					lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
				End If
			Case 4
				If blnUsersListSelectionReportSelected Then
					lblAction.Text = STEP_SELECT_FOLDERS
				ElseIf blnShareListSelectionReportSelected Then 
					lblAction.Text = STEP_SPECIFY_SCHEDULE
				End If
			Case 5
				If blnUsersListSelectionReportSelected Then
					lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
				ElseIf blnShareListSelectionReportSelected Then 
					lblAction.Text = STEP_TASK_SUMMARY
				End If
			Case 6
				If blnUsersListSelectionReportSelected Then
					lblAction.Text = STEP_SPECIFY_SCHEDULE
				End If
			Case 7
				If blnUsersListSelectionReportSelected Then
					lblAction.Text = STEP_TASK_SUMMARY
				End If
		End Select
		' This places lblAction 10 twips to the right of lblInfo's right edge. For example, at 96
		' DPI (15 twips per pixel), Left 12 and Width 100 give 1680 + 10 = 1690 twips, which is
		' about 112.7 pixels.
		lblAction.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10)
	End Sub
	
	''' <summary>
	''' Follows the same step-to-flow mapping as the action caption. Step 0 is not handled here
	''' because the caption routine already clears the description at that step.
	''' </summary>
	Private Sub SetDescriptionForPermissionsBuiltinReport()
		Select Case iCurrentStep
			' Step 1 text depends on whether the task is being created or edited; any Mode other
			' than "Create" gets the edit text.
			Case 1
				If gTaskSettings.Mode = "Create" Then
					lblDescription.Text = DESC_SELECT_PERMISSION_REPORT & Space(1) & DESC_SELECT_ONE_REPORT
				Else
					lblDescription.Text = DESC_EDIT_PERMISSIONS_REPORT_TASK
				End If
			Case 2
				If blnUsersListSelectionReportSelected Then
					lblDescription.Text = DESC_SELECT_SERVER_FOR_USER_LIST
				ElseIf blnShareListSelectionReportSelected Then 
					lblDescription.Text = DESC_SELECT_FOLDERS
				End If
			Case 3
				If blnUsersListSelectionReportSelected Then
					lblDescription.Text = DESC_SELECT_ACCOUNTS
				ElseIf blnShareListSelectionReportSelected Then 
					lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
				End If
			Case 4
				If blnUsersListSelectionReportSelected Then
					lblDescription.Text = DESC_SELECT_FOLDERS
				ElseIf blnShareListSelectionReportSelected Then 
					lblDescription.Text = DESC_SPECIFY_SCHEDULE
				End If
			Case 5
				If blnUsersListSelectionReportSelected Then
					lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
				ElseIf blnShareListSelectionReportSelected Then 
					lblDescription.Text = DESC_TASK_SUMMARY
				End If
			Case 6
				If blnUsersListSelectionReportSelected Then
					lblDescription.Text = DESC_SPECIFY_SCHEDULE
				End If
			Case 7
				If blnUsersListSelectionReportSelected Then
					lblDescription.Text = DESC_TASK_SUMMARY
				End If
		End Select
	End Sub
	
	''' <summary>
	''' Reads the hosts saved for this report and object type into objTextBox. The text is cleared
	''' first, so it stays empty when no rows match or the database cannot be opened.
	''' </summary>
	Private Sub LoadSelectedServersForObjectEnum(ByRef objTextBox As Object, ByRef strReportName As String, ByRef strEnumObjectType As String)
		Dim objConnection As Object = Nothing, objRecordset As Object = Nothing
		Dim strSQL As String, strHostName As String
		Dim iPos As Short
		Dim blnEof As Boolean
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		LockWindowUpdate(objTextBox.Handle.ToInt32())
		objConnection = CreateObject("ADODB.Connection")
		strSQL = "Select * from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " And [Enum Object Type] = " & Quotes(strEnumObjectType)
		objTextBox.Text = ""
		If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objRecordset = CreateObject("ADODB.Recordset")
			If OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				blnEof = objRecordset.EOF
				Do Until objRecordset.EOF()
					strHostName = objRecordset("Host Name").Value
					' Everything up to and including the first backslash is dropped, so
					' "DOMAIN\HOST" becomes "HOST". A name without a backslash is kept whole.
					iPos = InStr(strHostName, "\")
					If iPos <> 0 Then
						strHostName = Mid(strHostName, iPos + 1)
					End If
					' Each row's name replaces the box text, so after the loop the box holds the
					' host from the last row read.
					objTextBox.Text = strHostName
					objRecordset.MoveNext()
				Loop 
				CloseRecordset(objRecordset, True)
			End If
			CloseConnection(objConnection)
		End If
		LockWindowUpdate(0)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Counts the saved hosts for this report and object type. The result is False only when the
	''' count query runs and returns 0.
	''' </summary>
	Private Function IsHostAssignedForPermissionsReports(ByRef strReportName As String, ByRef strEnumObjectType As String) As Boolean
		Dim objConnection As Object = Nothing, objRecordset As Object = Nothing
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		' The result starts as True, so a connection that fails to open leaves it True.
		IsHostAssignedForPermissionsReports = True
        objConnection = CreateObject("ADODB.Connection")
        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRecordset = CreateObject("ADODB.Recordset")
            ' Execute returns its own recordset, which replaces the one just created.
            objRecordset = objConnection.Execute("Select count(*) as FldCount from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " And [Enum Object Type] = " & Quotes(strEnumObjectType))
            ' A nonzero State means the recordset is open, so FldCount is read only when the query
            ' actually produced results.
            If objRecordset.state Then
                If objRecordset("FldCount").Value = 0 Then
                    IsHostAssignedForPermissionsReports = False
                End If
            End If
            CloseConnection(objConnection)
        End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Function
End Class
