' Shows a dialog where the user ticks report criteria and stores the choices in gReportSettings.
' On load, LoadCriteria fills the treeviews from the reports data object (and, for custom reports,
' from tbltCustomList), then LoadCriteriaSettings ticks the previously saved items. OK runs
' IsCriteriaSelectionValid, then PrepareSelectedCriteriaList writes pipe-delimited strings back
' and sets IsDirty; Cancel clears IsDirty. The number in the report name picks the second
' treeview: below 100 uses tvwCriteria2, 101 to 299 uses tvwAccounts, anything else uses neither.
' gReportSettings must be assigned before the form loads.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmCriteria
	Inherits System.Windows.Forms.Form
	
	'~ Settings class for the criteria form.
	Public gReportSettings As ReportSettings
	
	''' <summary>
	''' Rebuilds every criteria treeview for the report. The handler's table link is set to
	''' "Reports-" plus the id before any Get call, because the data object reads through that
	''' handler.
	''' </summary>
	Private Sub LoadCriteria(ByRef strReportID As String)
		
		Dim strCriteria() As String
		Dim strNodeText As String
		Dim objObject As Object
		Dim blnShow As Boolean
		Dim i As Short
		Dim objConnection As Object
		Dim objRecordset As Object
		Dim lngCount As Integer
		Dim objTreeView As System.Windows.Forms.TreeView
		Dim objNode As System.Windows.Forms.TreeNode
		Dim blnTV2 As Boolean
		Dim sngCode As Short
		
		objConnection = Nothing
		objRecordset = Nothing
		objNode = Nothing
		objTreeView = Nothing
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		'~ Reset treeview:
		tvwCriteria1.Nodes.Clear()
		
		'~ Create instance of data object.
		objObject = New ARKManager70.Reports
		
		With objObject
			.GObj_DataHandler = GObj_DataHandler
			
			'~ Change table linkage...
			GObj_DataHandler.GStr_tab = "Reports-" & strReportID
			
			'~ Load criteria 1.
			txtReportName.Text = .GetReportName(gReportSettings.ReportName)
			strCriteria = VB6.CopyArray(.GetCriteria1)
			For i = 0 To UBound(strCriteria)
				' Node keys are the lowercased text, so every later lookup by key
				' (LoadCriteriaSettings, cmdRemove) must lowercase too.
				tvwCriteria1.Nodes.Add(VB.LCase(strCriteria(i)), strCriteria(i))
			Next i
			Erase strCriteria
			lblCriteria1.Text = .GetCriteria1Caption()
			
			'~ Check if criteria 2 settings are needed.
			blnShow = .IsCriteria2Required(strReportID)
			' For example, "Report150" gives 150 and selects the custom accounts frame; a
			' remainder that is not numeric makes CShort throw.
			sngCode = CShort(Replace(strReportID, "Report", ""))
			
			' Exactly 100, or 300 and above, falls to the Else branch and hides both frames, even
			' when criteria 2 is required.
			If sngCode < 100 Then
				Call ShowCustomCriteriaFrame(False)
				Call ShowCriteriaFrame(blnShow)
			ElseIf sngCode > 100 And sngCode < 300 Then
				Call ShowCriteriaFrame(False)
				Call ShowCustomCriteriaFrame(True)
			Else
				Call ShowCriteriaFrame(False)
				Call ShowCustomCriteriaFrame(False)
			End If
			
			blnTV2 = False
			If sngCode < 100 Then
				objTreeView = tvwCriteria2
			ElseIf sngCode > 100 And sngCode < 300 Then
				objTreeView = tvwAccounts
				blnTV2 = True
			End If
			
			If Not objTreeView Is Nothing Then objTreeView.Nodes.Clear()
			
			'~ Load criteria 2.
			If blnShow = True Then
				strCriteria = VB6.CopyArray(.GetCriteria2)
				For i = 0 To UBound(strCriteria)
					strNodeText = VB.LCase(CStr(strCriteria(i)))
					' With no treeview chosen, criteria 2 items are read but not shown.
					If Not objTreeView Is Nothing Then objTreeView.Nodes.Add(strNodeText, strCriteria(i))
				Next i
				fraCriteria2.Text = .GetCriteria2Caption()
				lblCriteria2.Text = .GetCriteria2Caption()
			End If
			
			'~ Also check if are reports (with criteria 2 enabled).
			If blnTV2 = True Then
				'~ Also load item tags along with the items.
				objConnection = CreateObject("ADODB.Connection")
				objRecordset = CreateObject("ADODB.Recordset")
				If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
					' Custom rows are added after the criteria 2 items and carry a NodeTag; the
					' tag is what marks a node as user-defined for cmdRemove and
					' PrepareSelectedCriteriaList.
					If OpenRecordSet(objRecordset, "Select * from tbltCustomList where ReportID = " & Quotes(strReportID), objConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) = True Then
						Do While Not objRecordset.EOF()
							strNodeText = VB.LCase(objRecordset("NodeText").value)
							' Rows with an empty NodeText are skipped, so no blank node is added.
							If ISEmpty(objRecordset("NodeText").value) = False Then
								objNode = objTreeView.Nodes.Add(strNodeText, objRecordset("NodeText").value)
								objNode.Tag = objRecordset("NodeTag").value
							End If
							objRecordset.MoveNext()
						Loop
						Call CloseRecordset(objRecordset)
					End If
					Call CloseConnection(objConnection)
				End If
			End If
			
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Both frame helpers set lblCriteria2, so the one called second decides its visibility;
	''' LoadCriteria orders the calls so the label follows the frame being shown.
	''' </summary>
	Private Sub ShowCustomCriteriaFrame(ByVal blnShow As Boolean)
		
		fraGroupsList.Visible = blnShow
		tvwAccounts.Visible = blnShow
		lblCriteria2.Visible = blnShow
		
	End Sub
	
	Private Sub ShowCriteriaFrame(ByVal blnShow As Boolean)
		
		fraCriteria2.Visible = blnShow
		tvwCriteria2.Visible = blnShow
		lblCriteria2.Visible = blnShow
		
	End Sub
	
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		
		' The group dialog gets the accounts tree itself, so it can add nodes to it directly.
		frmGroupInfo.gAcctNamesTree = Me.tvwAccounts
		frmGroupInfo.ShowDialog()
		frmGroupInfo = Nothing
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		gReportSettings.IsDirty = False
		Me.Close()
	End Sub
	
	''' <summary>
	''' Turns the ticked nodes into the strings saved on gReportSettings, using the same
	''' report-number ranges as LoadCriteria to find the second tree.
	''' </summary>
	Private Sub PrepareSelectedCriteriaList(ByRef strReportID As String)
		
		Dim strCriteria1 As String
		Dim strCriteria2 As String
		Dim strCustomItemList As String
		Dim strNodeTag As String
		Dim sngCode As Short
		Dim blnTV2 As Boolean
		Dim objTreeView As System.Windows.Forms.TreeView
		
		'~ Set treeview object.
		sngCode = CShort(Replace(strReportID, "Report", ""))
		
		If sngCode < 100 Then
			objTreeView = tvwCriteria2
		ElseIf sngCode > 100 And sngCode < 300 Then
			objTreeView = tvwAccounts
			blnTV2 = True
		End If
		
		'~ Save criteria 1:
		Dim i As Short
		strCriteria1 = ""
		For i = 0 To tvwCriteria1.Nodes.Count - 1
			If tvwCriteria1.Nodes(i).Checked = True Then
				strCriteria1 = strCriteria1 & tvwCriteria1.Nodes(i).Text & "|"
			End If
		Next i
		' Drops the trailing pipe; this runs only after validation, which requires at least one
		' ticked criteria 1 item.
		strCriteria1 = VB.Left(strCriteria1, (Len(strCriteria1) - 1))
		gReportSettings.Criteria1 = strCriteria1
		strCriteria2 = ""
		strCustomItemList = ""
		
		If Not objTreeView Is Nothing Then
		For i = 0 To objTreeView.Nodes.Count - 1
			strNodeTag = objTreeView.Nodes(i).Tag
			If blnTV2 = True And strNodeTag <> "" Then
				' Every tagged node is listed, ticked or not, as "text|tag" joined by commas;
				' nodes A (tag T1) and B (tag T2) give "A|T1,B|T2".
				strCustomItemList = strCustomItemList & objTreeView.Nodes(i).Text & "|" & strNodeTag & ","
			End If
			
			If objTreeView.Nodes(i).Checked = True Then
				' A ticked untagged node is saved as ".." plus its text, a tagged one as tag plus
				' text; for example, an untagged "Sales" becomes "..Sales".
				If blnTV2 = True Then
					'~ Also check tags if any.
					strCriteria2 = strCriteria2 & IIf(strNodeTag = "", ".." & objTreeView.Nodes(i).Text, strNodeTag & objTreeView.Nodes(i).Text) & "|"
				Else
					'~ Just save normally if w/o tags (criteria 2 not a TV?).
					strCriteria2 = strCriteria2 & objTreeView.Nodes(i).Text & "|"
				End If
				
			End If
		Next i
		End If
		
		' CustomGroupsList and Criteria2 are overwritten only when something was collected;
		' otherwise the earlier values stay.
		If ISEmpty(strCustomItemList) = False Then
			strCustomItemList = VB.Left(strCustomItemList, (Len(strCustomItemList) - 1))
			gReportSettings.CustomGroupsList = strCustomItemList
		End If
		
		If ISEmpty(strCriteria2) = False Then
			strCriteria2 = VB.Left(strCriteria2, (Len(strCriteria2) - 1))
			gReportSettings.Criteria2 = strCriteria2
		End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' Validation comes first so that nothing is saved and the dialog stays open when a
		' required tree has no selection.
		If IsCriteriaSelectionValid(gReportSettings.ReportName) = False Then
			Exit Sub
		End If
		
		Call PrepareSelectedCriteriaList(gReportSettings.ReportName)
		gReportSettings.IsDirty = True
		Me.Close()
		
	End Sub
	
	Private Function IsCriteriaSelectionValid(ByRef strReportID As String) As Boolean
		
		Dim blnReturn As Boolean
		Dim sngCode As Short
		Dim blnTV2 As Boolean
		Dim objTreeView As System.Windows.Forms.TreeView
		Dim i As Short
		Dim j As Short
		
		Dim smCount1 As Short
		
		'~ Check if there's at least one item is selected in the criteria 1 treeview.
		smCount1 = 0
		' The loop stops at the first ticked node, so each count is only 0 or 1 and acts as a
		' flag.
		For i = 0 To tvwCriteria1.Nodes.Count - 1
			If tvwCriteria1.Nodes(i).Checked = True Then
				smCount1 = smCount1 + 1
				Exit For
			End If
		Next i
		
		sngCode = CShort(Replace(strReportID, "Report", ""))
		
		If sngCode < 100 Then
			objTreeView = tvwCriteria2
		ElseIf sngCode > 100 And sngCode < 300 Then
			objTreeView = tvwAccounts
			
		End If
		
		'~ Check if tv-2 has selection...
		Dim smCount2 As Short
		Dim x As Short
		
		If Not objTreeView Is Nothing Then
		For i = 0 To objTreeView.Nodes.Count - 1
			If objTreeView.Nodes(i).Checked = True Then
				smCount2 = smCount2 + 1
				Exit For
			End If
		Next i
		End If
		
		'~ TV1 is empty...
		blnReturn = smCount1 > 0
		If blnReturn = False Then
			' Left with Len minus 1 drops the label's last character; for example, a caption of
			' "Branch:" would be shown as "Branch".
			MsgBox("The selected criteria is invalid for " & VB.Left(lblCriteria1.Text, Len(lblCriteria1.Text) - 1), MsgBoxStyle.Exclamation, "SELLETO")
		Else
			'~ TV1 has selection...check if TV2 has been enabled.
			If blnReturn = True Then
				If Not objTreeView Is Nothing Then
					' The second tree is required only when it is visible, which LoadCriteria set
					' from IsCriteria2Required and the report range.
					If objTreeView.Visible = True Then
						'~ Check if TV-2 has selection.
						blnReturn = smCount1 > 0 And smCount2 > 0
						If blnReturn = False Then
							MsgBox("The selected criteria is invalid for " & VB.Left(lblCriteria2.Text, Len(lblCriteria2.Text) - 1), MsgBoxStyle.Exclamation, "SELLETO")
						End If
					End If
				End If
			End If
		End If
		
		IsCriteriaSelectionValid = blnReturn
		
	End Function
	
	''' <summary>
	''' Only tagged (custom) nodes can be removed. The next sibling, or else the previous one, is
	''' remembered for reselection, and matching rows are deleted from both tables by report id and
	''' lowercased node name.
	''' </summary>
	Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
		
		Dim strItem As String
		Dim strReportID As String
		Dim strKey As String
		
		If tvwAccounts.SelectedNode Is Nothing Then
			Exit Sub
		End If
		
		If tvwAccounts.SelectedNode.Tag = "" Then
			Exit Sub
		End If
		
		strItem = tvwAccounts.SelectedNode.Name
		
		If tvwAccounts.Nodes(strItem).NextNode Is Nothing Then
			If tvwAccounts.Nodes(strItem).PrevNode Is Nothing Then
				strKey = ""
			Else
				strKey = tvwAccounts.Nodes(strItem).PrevNode.Name
			End If
		Else
			strKey = tvwAccounts.Nodes(strItem).NextNode.Name
		End If
		
		tvwAccounts.Nodes.RemoveByKey(strItem)
		strReportID = gReportSettings.ReportName
		
		Call Zap("tbltCustomList", mMain.GObj_DataHandler.DBName("TempScheduleInfo"), "ReportID = " & Quotes(strReportID) & " and lcase(NodeText) = " & Quotes(strItem))
		Call Zap("tblCriteria2", mMain.GObj_DataHandler.DBName("TempScheduleInfo"), "ReportID = " & Quotes(strReportID) & " and lcase(Criteria2) = " & Quotes(strItem))
		tvwAccounts.SelectedNode = tvwAccounts.Nodes(strKey)
		
	End Sub
	
	''' <summary>
	''' LoadCriteria must run first so that the nodes exist for LoadCriteriaSettings to tick.
	''' </summary>
	Private Sub frmCriteria_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		LoadCriteria(gReportSettings.ReportName)
		LoadCriteriaSettings(gReportSettings.ReportName)
	End Sub
	
	Private Sub LoadCriteriaSettings(ByRef strReportID As String)
		
		' With Resume Next, a saved item that has no matching node is skipped instead of stopping
		' the load.
		On Error Resume Next
		
		Dim objObject As Object
		Dim blnShow As Boolean
		Dim i As Short
		Dim objTreeView As System.Windows.Forms.TreeView
		Dim strNodeText As String
		Dim strCriteria1 As Object
		Dim strCriteria2 As Object
		Dim blnTV2 As Boolean
		Dim sngCode As Short
		
		objTreeView = Nothing
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		objObject = Nothing
		objObject = New ARKManager70.Reports
		
		With objObject
			.GObj_DataHandler = GObj_DataHandler
			GObj_DataHandler.GStr_tab = "Reports-" & strReportID
			
			'~ Check if criteria 2 settings are needed.
			blnShow = .IsCriteria2Required(strReportID)
			If blnShow = True Then
				Call GetCriteriaSettings(strReportID, strCriteria1, strCriteria2)
			Else
				Call GetCriteriaSettings(strReportID, strCriteria1, vbNullString, "2")
			End If
			objObject = Nothing
			
			'~ Mark items to be checked for criteria 1.
			For i = 0 To UBound(strCriteria1)
				tvwCriteria1.Nodes(LCase(Trim(strCriteria1(i)))).Checked = True
			Next
			
			If blnShow = True Then
				'~ Prepare for criteria 2.
				blnTV2 = False
				sngCode = CShort(Replace(strReportID, "Report", ""))
				
				If sngCode < 100 Then
					objTreeView = tvwCriteria2
				ElseIf sngCode > 100 And sngCode < 300 Then
					objTreeView = tvwAccounts
					blnTV2 = True
				End If
				
				'~ Mark items to be checked for criteria 2.
				For i = 0 To UBound(strCriteria2)
					If blnTV2 = False Then
						strNodeText = VB.LCase(strCriteria2(i))
					Else
						' Drops the first two characters, matching the ".." prefix that
						' PrepareSelectedCriteriaList writes for untagged nodes.
						strNodeText = VB.LCase(Mid(CStr(strCriteria2(i)), 3))
					End If
					
					objTreeView.Nodes(strNodeText).Checked = True
				Next i
			End If
			
		End With
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
End Class
