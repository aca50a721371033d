' Restores and displays a permissions-report export wizard's saved choices. Late-bound ADO reads
' the "TempScheduleInfo" database: shared folders with their subfolder options go into a list view
' and a caller-supplied collection, and host names go into a text box. The Reports object supplies
' the report category combo and the report tree. The step captions and descriptions depend on the
' form's iCurrentStep and on which of the two report kinds is flagged, users-list or share-list.
' Those routines read that shared state, so set it before calling them.
Imports System.Runtime.InteropServices
Imports System.IO
Imports ARKManager70
Imports FenleVex
Imports Microsoft.Win32
Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form
	
	Private Sub LoadSelectedFoldersForReport(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef colFolderInfo As Collection)
		' Every failing statement is skipped and execution continues. The collection lookup below
		' relies on this: Err.Number tells a folder already in colFolderInfo apart from a missing
		' key.
		On Error Resume Next
		
		Dim blnIncludeSubFolders As Boolean
		Dim sngSubFolderLevel As Short
		Dim objADOCon As Object = Nothing
		Dim objADORs As Object = Nothing
		Dim objListItem As System.Windows.Forms.ListViewItem
		Dim strSQL As String
		Dim strSharedFolderPath As String
		Dim objSharedFolder As SharedFolderInfo
		
		Dim llng As IntPtr = objListView.Handle
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' Repainting of the list view is suspended while rows are added or updated, and released
		' by the call with 0 at the end, so the view redraws once.
		Call LockWindowUpdate(llng.ToInt32)

		objADOCon = CreateObject("ADODB.Connection")
		strSQL = "Select * from [tblSharedFoldersList] where [ReportID] = " & Quotes(strReportID)
		If OpenConnection(objADOCon, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objADORs = CreateObject("ADODB.Recordset")
			If OpenRecordSet(objADORs, strSQL, objADOCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				Dim AtEOF As Boolean = objADORs.EOF
				While (Not objADORs.EOF)
					strSharedFolderPath = objADORs.Fields("Folder Path").Value
					' Clearing here makes Err.Number at the check below reflect only the
					' collection lookup, not an earlier skipped error.
					Err.Clear()
					'If the SharedFolders collection has already been set then it will have a folder corresponding to the current strSharedFolderPath
					objSharedFolder = colFolderInfo(LCase(strSharedFolderPath))
					' The folder is already known, so only its subfolder options are refreshed.
					' The list view row is found by the same lowercase path key.
					If (Err.Number = 0) Then
						objSharedFolder.IncludeSubFolders = objADORs.Fields("Include subFolders").Value
						objSharedFolder.SubFolderLevel = objADORs.Fields("Folder Level").Value
						
						'Add the subfolder options to the Items at currentNode
						SetFolderOptionsToSharedFolderInListview(objListView.Items.Item(LCase(strSharedFolderPath)), strSharedFolderPath, objADORs.Fields("Include subfolders").Value, objADORs.Fields("Folder Level").Value, colFolderInfo)
					Else
						' The folder is new. Its list item is keyed by the lowercase path but
						' shows the path as stored, so later lookups ignore case.
						objSharedFolder = New SharedFolderInfo
						objListItem = objListView.Items.Add(LCase(strSharedFolderPath), strSharedFolderPath, "")
						blnIncludeSubFolders = objADORs.Fields("Include subFolders").Value
						objSharedFolder.IncludeSubFolders = blnIncludeSubFolders
						sngSubFolderLevel = objADORs.Fields("Folder Level").Value
						objSharedFolder.SharedFolderName = objADORs.Fields("Folder Path").Value
						' An item created with text alone holds just one subitem (its own text),
						' so a new row takes the Insert branch. The check lets the code reuse a
						' column that already exists.
						If objListItem.SubItems.Count > 1 Then
							objListItem.SubItems(1).Text = blnIncludeSubFolders
						Else
							objListItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, blnIncludeSubFolders))
						End If
						
						' The level column shows the level number when it is positive and "All"
						' for 0. It shows "Not Applicable" when subfolders are excluded. Example:
						' include True with level 3 shows "3", include True with level 0 shows
						' "All", include False shows "Not Applicable". A negative level with
						' include True matches neither branch, so column 2 and SubFolderLevel stay
						' unset.
						If blnIncludeSubFolders = True Then
							If sngSubFolderLevel > 0 Then
								If objListItem.SubItems.Count > 2 Then
									objListItem.SubItems(2).Text = sngSubFolderLevel
								Else
									objListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, sngSubFolderLevel))
								End If
								objSharedFolder.SubFolderLevel = sngSubFolderLevel
							ElseIf sngSubFolderLevel = 0 Then 
								If objListItem.SubItems.Count > 2 Then
									objListItem.SubItems(2).Text = "All"
								Else
									objListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "All"))
								End If
								objSharedFolder.SubFolderLevel = 0
							End If
						Else
							If objListItem.SubItems.Count > 2 Then
								objListItem.SubItems(2).Text = "Not Applicable"
							Else
								objListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
							End If
						End If
						
						' The new entry is keyed by folder name. A key already present makes Add
						' raise an error, which the error handler skips.
						colFolderInfo.Add(objSharedFolder, objSharedFolder.SharedFolderName)
					End If
					' Any error from this row is cleared so it cannot be mistaken for a failed
					' lookup on the next row.
					Err.Clear()
					
					' Every folder returned for the report ends up checked, whether it was just
					' added or already listed.
					objListView.Items.Item(LCase(strSharedFolderPath)).Checked = True
					
					objADORs.MoveNext()
				End While
				CloseRecordset(objADORs, True)
			End If
			CloseConnection(objADOCon)
		End If
		Call LockWindowUpdate(0)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub

    ''' <summary>
    ''' Each entry from the Reports object has the form "name;id" and is split at the first
    ''' semicolon into the combo text and its item data. Example: "Permissions;2" shows
    ''' "Permissions" with data 2. A placeholder with data 0 comes first, so iCurrentReportCategory
    ''' is a combo index and the default 0 selects the placeholder.
    ''' </summary>
    Private Sub FillComboWithReportCategories(Optional ByVal iCurrentReportCategory As Short = 0)
        Dim objReport As Object
        Dim strReportCatName As String
        Dim IReportCatID As Short
        Dim ilistindex As Short
        Dim strReportCategories() As String
		
		objReport = New ARKManager70.Reports
		objReport.GObj_DataHandler = GObj_DataHandler
		cboReportCategory.Items.Clear()
		cboReportCategory.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem("-- Select a report category --", 0))
        strReportCategories = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(objReport.GetDisplayNameOfReportCategories())
		For ilistindex = 0 To UBound(strReportCategories)
			strReportCatName = Mid(strReportCategories(ilistindex), 1, InStr(strReportCategories(ilistindex), ";") - 1)
			IReportCatID = Mid(strReportCategories(ilistindex), InStr(strReportCategories(ilistindex), ";") + 1)
			cboReportCategory.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(strReportCatName, CInt(IReportCatID)))
		Next ilistindex
		If cboReportCategory.Items.Count > 0 Then
			cboReportCategory.SelectedIndex = iCurrentReportCategory
		End If
		objReport = Nothing
		Erase strReportCategories
		
	End Sub

    ''' <summary>
    ''' Rebuilds tvwReports. Category 2 lists every report category name returned for that ID. Any
    ''' other category shows a single entry: strSelectedBuiltinReportName if set, otherwise the
    ''' title from GetBuiltinReportTitleFromName. With blnWithRootNode each name becomes a parent
    ''' node; without it, reports are added at the top level.
    ''' </summary>
    Private Sub LoadBuiltinReportsEx(ByRef iCategoryId As Short, Optional ByVal blnWithRootNode As Boolean = True, Optional ByVal strNodeImage As String = "unchecked")
        Dim objReport As Object
        Dim strReportName As String
        Dim strReportTitle As String
        Dim node As System.Windows.Forms.TreeNode = Nothing
        Dim node1 As System.Windows.Forms.TreeNode = Nothing
        Dim strReportCatNames() As String = Nothing
        Dim ilistindex As Short
        Dim strBuiltinReports() As String = Nothing

        tvwReports.Nodes.Clear()

        If blnWithRootNode = True Then
            tvwReports.ShowRootLines = True
            tvwReports.ShowLines = True
            tvwReports.ShowPlusMinus = True
            tvwReports.Indent = 20
        Else
        End If
        objReport = New ARKManager70.Reports
        objReport.GObj_DataHandler = GObj_DataHandler
        If iCategoryId = 2 Then
            strBuiltinReports = objReport.GetReportCategoryNamesForID(iCategoryId)
        Else
            If Not ISEmpty(strSelectedBuiltinReportName) Then
                strBuiltinReports = New String() {strSelectedBuiltinReportName}
            Else
                strBuiltinReports = New String() {GetBuiltinReportTitleFromName()}
            End If
        End If
        For ilistindex = 0 To UBound(strBuiltinReports)
            If blnWithRootNode = True Then
                node = tvwReports.Nodes.Add(strBuiltinReports(ilistindex), strBuiltinReports(ilistindex), strNodeImage, strNodeImage)
            End If
            ' The shared data handler's tab is set to "Reports-<name>" for this entry before its
            ' report titles are fetched.
            GObj_DataHandler.GStr_Tab = "Reports-" & strBuiltinReports(ilistindex)
            ' Always takes the first entry, so after the loop the selected name is
            ' strBuiltinReports(0) whatever the count.
            SelectedBuiltinReportName = strBuiltinReports(0)
            strReportCatNames = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(objReport.GetReportTitles())
            For itempindex As Short = 0 To UBound(strReportCatNames)
                ' Each title entry has the form "title;name". The title is the node text and the
                ' name is the node key, which is also used to look up the description.
                strReportTitle = Mid(strReportCatNames(itempindex), 1, InStr(strReportCatNames(itempindex), ";") - 1)
                strReportName = Mid(strReportCatNames(itempindex), InStr(strReportCatNames(itempindex), ";") + 1)
                If blnWithRootNode = True Then
                    If Not strNodeImage = "unchecked" Then
                        node1 = node.Nodes.Add(strReportName, strReportTitle, strNodeImage, strNodeImage)
                    Else
                        node1 = node.Nodes.Add(strReportName, strReportTitle, strNodeImage, strNodeImage)
                    End If
                Else
                    node1 = tvwReports.Nodes.Add(strReportName, strReportTitle, strNodeImage, strNodeImage)
                End If
                ' The node's Tag carries the report description for use when the node is clicked.
                node1.Tag = objReport.GetReportDescription(strReportName)
            Next itempindex
            ' Without a root node, node stays Nothing and nothing is expanded.
            If Not node Is Nothing Then node.Expand()
        Next ilistindex
        If tvwReports.Nodes.Count > 0 Then
            tvwReports.Nodes.Item(0).EnsureVisible()
            tvwReports.Refresh()
            ' For category 2 the first node is selected and the click handler runs directly, with
            ' no mouse button and zero coordinates, so the same selection logic runs as for a user
            ' click.
            If iCategoryId = 2 Then
                tvwReports.SelectedNode = tvwReports.Nodes(0)
                tvwReports_NodeClick(tvwReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        End If
        objReport = Nothing
        Erase strReportCatNames
        Erase strBuiltinReports
    End Sub

	''' <summary>
	''' Returns the item data of the selected combo entry, i.e. the category ID stored by
	''' FillComboWithReportCategories. With nothing selected, the function returns its default value
	''' 0, the same as the placeholder.
	''' </summary>
	Private Function GetCurrentReportCategoryID() As BuiltinReportCategoryEnum
		If cboReportCategory.Items.Count > 0 Then
			If cboReportCategory.SelectedIndex >= 0 Then
				GetCurrentReportCategoryID = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(cboReportCategory, cboReportCategory.SelectedIndex)
			End If
		End If
	End Function

    ''' <summary>
    ''' The two report kinds follow different step orders. Users-list: 2 server, 3 accounts, 4
    ''' folders, 5 export options, 6 schedule, 7 summary. Share-list: 2 folders, 3 export options, 4
    ''' schedule, 5 summary. Step 0 clears the labels. If neither flag is set at a later step,
    ''' lblAction keeps its previous text.
    ''' </summary>
    Private Sub SetActionCaptionForPermissionsBuiltinReport()
        If iCurrentStep = 0 Then
            lblAction.Text = vbNullString
            lblDescription.Text = vbNullString
            lblInfo.Text = STEP_SELECT_REPORTTYPE
        ElseIf iCurrentStep = 1 Then
            lblAction.Text = STEP_SELECT_REPORT
        ElseIf iCurrentStep = 2 Then
            If blnUsersListSelectionReportSelected = True Then
                lblAction.Text = STEP_SELECT_SERVER
            ElseIf blnShareListSelectionReportSelected = True Then
                lblAction.Text = STEP_SELECT_FOLDERS
            End If
        ElseIf iCurrentStep = 3 Then
            If blnUsersListSelectionReportSelected = True Then
                lblAction.Text = STEP_SELECT_ACCOUNTS
            ElseIf blnShareListSelectionReportSelected = True Then
                lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
            End If
        ElseIf iCurrentStep = 4 Then
            If blnUsersListSelectionReportSelected = True Then
                lblAction.Text = STEP_SELECT_FOLDERS
            ElseIf blnShareListSelectionReportSelected = True Then
                lblAction.Text = STEP_SPECIFY_SCHEDULE
            End If
        ElseIf iCurrentStep = 5 Then
            If blnUsersListSelectionReportSelected = True Then
                lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
            ElseIf blnShareListSelectionReportSelected = True Then
                lblAction.Text = STEP_TASK_SUMMARY
            End If
        ElseIf iCurrentStep = 6 Then
            If blnUsersListSelectionReportSelected = True Then
                lblAction.Text = STEP_SPECIFY_SCHEDULE
            End If
        ElseIf iCurrentStep = 7 Then
            If blnUsersListSelectionReportSelected = True Then
                lblAction.Text = STEP_TASK_SUMMARY
            End If
        End If
        ' Places lblAction 10 twips past lblInfo's right edge by converting to twips and back.
        ' Example at 15 twips per pixel: Left 12 and Width 100 give 1680 + 10 = 1690 twips, about
        ' 112.7 pixels.
        lblAction.Left = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(lblInfo.Left) + Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(lblInfo.Width) + 10)
    End Sub

	''' <summary>
	''' Follows the same step order as SetActionCaptionForPermissionsBuiltinReport. Step 1 text
	''' depends on whether the task is being created or edited, and step 0 has no branch because the
	''' caption routine already clears the description there.
	''' </summary>
	Private Sub SetDescriptionForPermissionsBuiltinReport()
		If iCurrentStep = 1 Then
			If gTaskSettings.Mode = "Create" Then
				lblDescription.Text = DESC_SELECT_PERMISSION_REPORT & Space(1) & DESC_SELECT_ONE_REPORT
			Else
				lblDescription.Text = DESC_EDIT_PERMISSIONS_REPORT_TASK
			End If
			
		ElseIf iCurrentStep = 2 Then 
			If blnUsersListSelectionReportSelected = True Then
				lblDescription.Text = DESC_SELECT_SERVER_FOR_USER_LIST
			ElseIf blnShareListSelectionReportSelected = True Then 
				lblDescription.Text = DESC_SELECT_FOLDERS
			End If
		ElseIf iCurrentStep = 3 Then 
			If blnUsersListSelectionReportSelected = True Then
				lblDescription.Text = DESC_SELECT_ACCOUNTS
			ElseIf blnShareListSelectionReportSelected = True Then 
				lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
			End If
			
		ElseIf iCurrentStep = 4 Then 
			If blnUsersListSelectionReportSelected = True Then
				lblDescription.Text = DESC_SELECT_FOLDERS
			ElseIf blnShareListSelectionReportSelected = True Then 
				lblDescription.Text = DESC_SPECIFY_SCHEDULE
			End If
			
		ElseIf iCurrentStep = 5 Then 
			If blnUsersListSelectionReportSelected = True Then
				lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
			ElseIf blnShareListSelectionReportSelected = True Then 
				lblDescription.Text = DESC_TASK_SUMMARY
			End If
			
		ElseIf iCurrentStep = 6 Then 
			If blnUsersListSelectionReportSelected = True Then
				lblDescription.Text = DESC_SPECIFY_SCHEDULE
			End If
			
		ElseIf iCurrentStep = 7 Then 
			If blnUsersListSelectionReportSelected = True Then
				lblDescription.Text = DESC_TASK_SUMMARY
			End If
			
		End If
	End Sub
	
    ''' <summary>
    ''' The text box is cleared first, so with no matching rows it stays empty.
    ''' </summary>
    Private Sub LoadSelectedServersForObjectEnum(ByRef objTextBox As Object, ByRef strReportName As String, ByRef strEnumObjectType As String)
        Dim strSQL As String
        Dim strServerName As String
        Dim objADOCon As Object = Nothing
        Dim objADORs As Object = Nothing
        Dim strDisplayString As String = String.Empty
        Dim inxDelimiter As Short

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call LockWindowUpdate(objTextBox.Handle.ToInt32())
        objADOCon = CreateObject("ADODB.Connection")
        strSQL = "Select * from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " And [Enum Object Type] = " & Quotes(strEnumObjectType)
        objTextBox.Text = ""
        If OpenConnection(objADOCon, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objADORs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objADORs, strSQL, objADOCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                Dim AtEOF As Boolean = objADORs.EOF
                While (Not objADORs.EOF)
                    strServerName = objADORs.Fields("Host Name").Value
                    inxDelimiter = InStr(strServerName, "\")
                    ' A nonzero position counts as True, and everything up to and including the
                    ' first backslash is dropped. Example: "DOMAIN\SRV01" becomes "SRV01".
                    If inxDelimiter Then strServerName = Mid(strServerName, inxDelimiter + 1)

                    ' Each row overwrites the text, so after the loop the box holds only the last
                    ' host returned.
                    objTextBox.Text = strServerName
                    objADORs.MoveNext()
                End While
                CloseRecordset(objADORs, True)
            End If
            CloseConnection(objADOCon)
        End If
        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Starts as True and becomes False only when the count query runs and returns 0. If the
    ''' connection fails to open, the result stays True.
    ''' </summary>
    Private Function IsHostAssignedForPermissionsReports(ByRef strReportName As String, ByRef strEnumObjectType As String) As Boolean
        Dim objADOCon As Object = Nothing
        Dim objADORs As Object = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        IsHostAssignedForPermissionsReports = True
        objADOCon = CreateObject("ADODB.Connection")
        If OpenConnection(objADOCon, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objADORs = CreateObject("ADODB.Recordset")
            objADORs = objADOCon.Execute("Select count(*) as FldCount from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " And [Enum Object Type] = " & Quotes(strEnumObjectType))
            ' A nonzero state means the recordset from Execute is open, so the count field is read
            ' only from an open result.
            If objADORs.state Then
                If objADORs.Fields("FldCount").Value = 0 Then
                    IsHostAssignedForPermissionsReports = False
                End If
            End If
            CloseConnection(objADOCon)
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Function

End Class
