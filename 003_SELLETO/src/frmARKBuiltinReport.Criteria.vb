' Drives the criteria pages of a built-in report wizard. Clicking a report node in tvwInput sets
' the step count and the description, and LoadCriteria and LoadGroups then fill tree views from a
' late-bound Reports object and the Schedule database, keyed by that node's name. In
' tvwDomServers, the image keys "checked" and "unchecked" act as check boxes, and clicks on them
' update the shared counters iDomainCounter, iServerCounter and iSelNodeCount. IsValidAcctInput
' checks the account fields and the tvwAccounts list. Each of these handlers sets
' cmdCancel.Enabled, which gates moving on.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmARKBuiltinReport
	Inherits System.Windows.Forms.Form
	
	Private Sub tvwDomServers_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwDomServers.NodeMouseClick
		Dim shtDomCounter As Short
		Dim objNode As System.Windows.Forms.TreeNode = eventArgs.Node
		Dim strParentImage As String
		Dim blnCheck As Boolean

		' When the keyboard flag is set, this click is swallowed once and the flag is cleared, so
		' the node is not toggled a second time.
		If blnIsFromKeyBoard Then
			blnIsFromKeyBoard = False
			Exit Sub
		End If

		' Only nodes that show a check-box image take part; any other image key is ignored.
		If objNode.ImageKey <> "unchecked" And objNode.ImageKey <> "checked" Then
			Exit Sub
		End If

		objNode.ImageKey = VB.IIf(objNode.ImageKey = "unchecked", "checked", "unchecked")

		' The selected image follows the new key so the node keeps its check-box look while
		' selected.
		objNode.SelectedImageKey = objNode.ImageKey

		' A leaf with a parent is a server. The parent's key is saved before SetParentNode so that
		' any change it makes to the parent can be counted as one domain gained or lost.
		If objNode.GetNodeCount(False) = 0 And Not objNode.Parent Is Nothing Then
			strParentImage = objNode.Parent.ImageKey
			iServerCounter = iServerCounter + VB.IIf(objNode.ImageKey = "checked", 1, -1)
			SetParentNode(objNode)
			If strParentImage <> objNode.Parent.ImageKey Then
				' For example, if checking a server makes SetParentNode turn its domain "checked",
				' iServerCounter and iDomainCounter each rise by 1 and iSelNodeCount by 2. If the
				' parent's key is unchanged, shtDomCounter stays 0.
				shtDomCounter = VB.IIf(objNode.Parent.ImageKey = "unchecked", -1, 1)
				iDomainCounter = iDomainCounter + shtDomCounter
			End If
		Else
			iDomainCounter = iDomainCounter + VB.IIf(objNode.ImageKey = "checked", 1, -1)
			' For a domain or top-level node, the value SetChildNodes returns is signed by the new
			' state. If it returns 3 when a domain is checked, iDomainCounter rises by 1,
			' iServerCounter by 3 and iSelNodeCount by 4.
			shtDomCounter = VB.IIf(objNode.ImageKey = "checked", 1, -1) * SetChildNodes(objNode, objNode.ImageKey = "checked") 'True if we are checking a node
			iServerCounter = iServerCounter + shtDomCounter
		End If

		' shtDomCounter carries whichever secondary change happened, either the parent flip or the
		' child count, so iSelNodeCount counts the clicked node plus the nodes changed with it.
		iSelNodeCount = iSelNodeCount + VB.IIf(objNode.ImageKey = "checked", 1, -1) + shtDomCounter
		iDomainCtrCopy = iDomainCounter
		iServerCtrCopy = iServerCounter
		' Moving on is allowed only while at least one node is counted as selected.
		cmdCancel.Enabled = (iSelNodeCount > 0)
	End Sub
	
	
	Private Sub tvwDomServers_NodeClickOld(ByVal Node As System.Windows.Forms.TreeNode)
		Dim shtUpdateVal As Short 'Stores 1 or -1 depending on whether the image is changed from unchecked to checked or checked to unchecked
		Dim shtCounterUpdate As Short 'Used to update the iDomainCounter and iServerCounter variables
		Dim blnCheck As Boolean 'Used to store the image key before clicking. Used for updating SetChildNodes function
		Dim blnParentCheck As Boolean

		If blnIsFromKeyBoard Then
			
		Else
			If Node.ImageKey <> "unchecked" And Node.ImageKey <> "checked" Then
				Exit Sub
			End If
			
			If Node.ImageKey = "unchecked" Then
				shtCounterUpdate = 1
				Node.ImageKey = "checked"
			Else
				shtCounterUpdate = - 1
				Node.ImageKey = "unchecked"
			End If
			
			If (Node.GetNodeCount(False) = 0) And Not (Node.Parent Is Nothing) Then
				blnParentCheck = (Node.Parent.ImageKey = "checked")
				SetParentNode(Node)
			Else
				blnCheck = (Node.ImageKey = "checked")
				shtUpdateVal = SetChildNodes(Node, blnCheck) 'True if we are checking a node
			End If
			
			' In this variant, the counters change only while optDomServers1 is checked.
			If optDomServers1.Checked Then 'Between Next steps, no account list
				If Node.Parent Is Nothing Then 'Domain node
					iDomainCounter = iDomainCounter + shtCounterUpdate
					If Node.ImageKey = "checked" Then
						iServerCounter = iServerCounter + shtUpdateVal
					Else
						iServerCounter = iServerCounter - shtUpdateVal
					End If
				Else 'child node
					iServerCounter = iServerCounter + shtCounterUpdate
					' Unchecking a child subtracts 1 from iDomainCounter. Checking one adds 1 only
					' if its parent ended up "checked".
					iDomainCounter = iDomainCounter + IIf(Node.ImageKey = "unchecked", shtCounterUpdate, IIf(Node.Parent.ImageKey = "checked", 1, 0))
					shtUpdateVal = 1
				End If
			End If
			iDomainCtrCopy = iDomainCounter
			iServerCtrCopy = iServerCounter
			
			' The secondary count is added when checking and subtracted when unchecking. With
			' optDomServers1 set, unchecking a child gives -1 - 1, which lowers iSelNodeCount by
			' 2.
			If Node.ImageKey = "checked" Then
				iSelNodeCount = iSelNodeCount + shtCounterUpdate + shtUpdateVal
			Else
				iSelNodeCount = iSelNodeCount + shtCounterUpdate - shtUpdateVal
			End If
			
			Debug.Print("iSelNodeCount = " & CStr(iSelNodeCount) & " :  iCounterUpdate = " & CStr(shtCounterUpdate) & " :  iUpdateVal = " & CStr(shtUpdateVal))
			
			cmdCancel.Enabled = (iSelNodeCount > 0)
		End If
	End Sub
	
	Private Sub tvwInput_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwInput.DoubleClick
		' Double-clicking a report node runs the cmdCancel click handler directly, as if the
		' button had been pressed. Group nodes disable it and show a hint instead.
		If tvwInput.SelectedNode.ImageKey = "Report" Then
			lblDescription.Text = VB.Space(13) & tvwInput.SelectedNode.Text
			cmdCancel.Enabled = True
			cmdCancel_Click(cmdCancel, New System.EventArgs())
		Else
			lblDescription.Text = VB.Space(13) & tvwInput.SelectedNode.Text & vbCrLf & "        ......Select any of the child reports to proceed"
			cmdCancel.Enabled = False
		End If
	End Sub
	
	Private Sub tvwInput_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwInput.NodeMouseClick
		Dim shtRepCode As Short

		Dim objNode As System.Windows.Forms.TreeNode = eventArgs.Node
		tvwInput.SelectedNode = objNode
		txtTitle.Text = objNode.Text

		' blnIsFromNodeClick is True only when the clicked node's name differs from the last one
		' recorded.
		If strPrevSelectedReport <> tvwInput.SelectedNode.Name Then
			blnIsFromNodeClick = True
			strPrevSelectedReport = tvwInput.SelectedNode.Name
		Else
			blnIsFromNodeClick = False
		End If

		' Names take the form "ReportNNN", and with Option Strict Off the remaining digits convert
		' implicitly to Short. An empty name leaves the code at 0.
		If objNode.Name <> "" Then shtRepCode = VB.Replace(objNode.Name, "Report", "")

		' Report150 gives 4 steps, Report225 gives 5 and Report210 gives 3. Codes of exactly 100
		' or 200, and codes of 300 or more, fall through to 2 steps.
		If shtRepCode < 100 Then
			iMaxSteps = 3
		ElseIf shtRepCode > 100 And shtRepCode < 200 Then
			iMaxSteps = 4
		ElseIf shtRepCode > 200 And shtRepCode < 300 Then
			If shtRepCode > 220 Then
				iMaxSteps = 5
			Else
				iMaxSteps = 3
			End If
		Else
			iMaxSteps = 2
		End If

		lblInfo.Text = "Step " & CStr(iCurrentStep) & " of " & CStr(iMaxSteps)

		' Report nodes show their Tag as the description and allow moving on. Other nodes disable
		' the button and reset the caption.
		If objNode.ImageKey = "Report" Then
			lblDescription.Text = VB.Space(13) & objNode.Tag
			Text = "Built-in Reports - " & objNode.Text
			cmdCancel.Enabled = True
		Else
			lblDescription.Text = VB.Space(13) & objNode.Text & vbCrLf & "        ......Select any of the child reports to proceed"
			cmdCancel.Enabled = False
			Text = "Built-in Reports"
		End If
	End Sub
	
	Private Sub LoadCriteria()
		Dim arrCriteriaData() As String 'Used to store data from Criteria functions
		Dim shtIndex As Short
		Dim blnRequired As Boolean
		Dim objReport As Object
        Dim shtRepCode As Short
		Dim loopTo As Short
		Dim loopTo1 As Short

		tvwCriteria1.Nodes.Clear()
		tvwCriteria2.Nodes.Clear()

		objReport = New ARKManager70.Reports
		objReport.GObj_DataHandler = mMain.GObj_DataHandler
		' The data handler's tab is set to "Reports-" plus the node name before any Get call, so
		' the handler carries the selected report's key when the criteria are fetched.
		mMain.GObj_DataHandler.GStr_Tab = "Reports" & "-" & tvwInput.SelectedNode.Name
		arrCriteriaData = VB6.CopyArray(objReport.GetCriteria1)

		'Add data to Criteria1
		loopTo = CShort(UBound(arrCriteriaData))
		' Each returned string becomes one top-level node in the first criteria tree.
		For shtIndex = 0 To loopTo
			tvwCriteria1.Nodes.Add(arrCriteriaData(shtIndex))
		Next 
		Erase arrCriteriaData
		frCriteria1.Text = objReport.GetCriteria1Caption

		' The first entry starts out checked, so GetCriteria1 must return at least one item.
		tvwCriteria1.Nodes(0).Checked = True
        shtRepCode = VB.Replace(tvwInput.SelectedNode.Name, "Report", "")
        ' Reports with a code above 100 never use the second criteria list. The input frame is
        ' disabled and the method stops before Criteria2 is asked for.
        If shtRepCode > 100 Then
            EnableInputFrame(False)
            objReport = Nothing
            Exit Sub
        End If
        ' For the other reports, the Reports object decides whether a second list is needed. That
        ' answer also sets whether the input frame is enabled.
        blnRequired = objReport.IsCriteria2Required(tvwInput.SelectedNode.Name)

		EnableInputFrame(blnRequired)

		If blnRequired Then
			arrCriteriaData = VB6.CopyArray(objReport.GetCriteria2)
			'Add data to Criteria2
			loopTo1 = CShort(UBound(arrCriteriaData))

			For shtIndex = 0 To loopTo1
				tvwCriteria2.Nodes.Add(arrCriteriaData(shtIndex))
			Next 
            frCriteria2.Text = objReport.GetCriteria2Caption

            ' As with the first list, the first entry is pre-checked, which requires a non-empty
            ' Criteria2.
            tvwCriteria2.Nodes(0).Checked = True
		End If
		objReport = Nothing
	End Sub
	
	
	'The criteria here applies to all tabs except the account tab
	Private Function IsValidAcctInput(Optional ByVal blnCheckGrpList As Boolean = True, Optional ByVal blnShowMessages As Boolean = False) As Boolean
		Dim shtOptionSelect As Short
		Dim iErrNo As Integer
		Dim blnChecked, valSuccess As Boolean
		Dim iIndex As Short
		Dim sTempVar As String
		Dim fullAccountName As String
		valSuccess = False
		If blnCheckGrpList Then cmdCancel.Enabled = False

		'Validate Dom/Svr Name
		If optDom0.Checked Then
			shtOptionSelect = 0
		Else
			shtOptionSelect = 1
			If optDom1.Checked Then
			Else
				shtOptionSelect = 2
			End If
		End If

		If shtOptionSelect > 1 Then
			If blnShowMessages Then
				MsgBox("Please select either Domain or Server option", MsgBoxStyle.Exclamation, "SELLETO")
			End If
			Return valSuccess
		End If
		If Len(Trim(txtDomName.Text)) = 0 Then
			If blnShowMessages Then
				MsgBox(VB.IIf(optDom0.Checked, "Domain", "Server") & " name cannot be empty", MsgBoxStyle.Exclamation, "SELLETO")
				txtDomName.Focus()
			End If
			Return valSuccess
		End If
		' A backslash is refused because the domain and account are later joined as
		' "domain\account" for the duplicate check.
		If InStr(Trim(txtDomName.Text), "\") <> 0 Then
			If blnShowMessages Then
				MsgBox("Invalid '\' character in " & VB.IIf(optDom0.Checked, "Domain", "Server") & " name", MsgBoxStyle.Exclamation, "SELLETO")
				txtDomName.Focus()
			End If
			Return valSuccess
		End If
		'Account Name checks
		If Len(Trim(txtAcctName.Text)) = 0 Then
			If blnShowMessages Then
				MsgBox("Account name cannot be empty", MsgBoxStyle.Exclamation, "SELLETO")
				txtAcctName.Focus()
			End If
			Return valSuccess
		End If

		If InStr(Trim(txtAcctName.Text), "\") <> 0 Then
			If blnShowMessages Then
				MsgBox("Invalid '\' character in account name", MsgBoxStyle.Exclamation, "SELLETO")
				txtAcctName.Focus()
			End If
			Return valSuccess
		End If

		'Account Type Validations
		If optAcctType0.Checked Then
			shtOptionSelect = 0
		Else
			shtOptionSelect = 1
			If optAcctType1.Checked Then
			Else
				shtOptionSelect = 2
				If optAcctType2.Checked Then
				Else
					shtOptionSelect = 3
				End If
			End If
		End If
		If shtOptionSelect > 2 Then
			If blnShowMessages Then
				MsgBox("Please select an account type", MsgBoxStyle.Exclamation, "SELLETO")
			End If
			Return valSuccess
		End If

		If Not blnCheckGrpList Then 'Avoid account duplication here. List check happens later
			' Nodes are looked up by their lower-cased key. Under Resume Next, a missing key makes
			' the .Text access raise an error, so an Err.Number of 0 means the account is already
			' listed. Both the bare name and "domain\account" are checked.
			On Error Resume Next
			Err.Clear()
			sTempVar = tvwAccounts.Nodes(Trim(LCase(txtAcctName.Text))).Text
			If Err.Number = 0 Then
				If blnShowMessages Then
					MsgBox("The specified account name already exists in the list", MsgBoxStyle.Exclamation, "SELLETO")
				End If
				Return valSuccess
			End If
			Err.Clear()
            fullAccountName = Trim(txtDomName.Text) & "\" & Trim(txtAcctName.Text)
            sTempVar = tvwAccounts.Nodes(LCase(fullAccountName)).Text
            If Err.Number = 0 Then
				If blnShowMessages Then
					MsgBox("The specified account name already exists in the list", MsgBoxStyle.Exclamation, "SELLETO")
				End If
				Return valSuccess
			End If
		End If
        ' Normal error handling is restored before the list scan.
        On Error GoTo 0

        If blnCheckGrpList Then
            ' The loop exits early on the first checked node. If none is checked, iIndex ends
            ' equal to Count (3 for three nodes) and validation fails.
            For iIndex = 0 To tvwAccounts.Nodes.Count - 1
                If tvwAccounts.Nodes.Item(iIndex).Checked Then Exit For
            Next
            If iIndex >= tvwAccounts.Nodes.Count Then Return valSuccess
        End If
        valSuccess = True
        Return valSuccess
    End Function

    Private Sub LoadGroups()
        Dim arrCriteriaData() As String 'Used to store data from Criteria functions
        Dim indx As Short
        Dim rsData As Object = Nothing
        Dim cnData As Object = Nothing
        Dim objReport As Object
        Dim objNode As System.Windows.Forms.TreeNode
        tvwAccounts.Nodes.Clear()
        objReport = New ARKManager70.Reports
        objReport.GObj_DataHandler = mMain.GObj_DataHandler

        mMain.GObj_DataHandler.GStr_Tab = "Reports" & "-" & tvwInput.SelectedNode.Name
        arrCriteriaData = VB6.CopyArray(objReport.GetCriteria2)
        'Add data to Criteria2
        For indx = 0 To UBound(arrCriteriaData)
            ' Keys are the lower-cased text, which makes the duplicate lookups in IsValidAcctInput
            ' case-insensitive. Built-in entries get an empty Tag to set them apart from custom
            ' rows.
            objNode = tvwAccounts.Nodes.Add(LCase(arrCriteriaData(indx)), arrCriteriaData(indx))
            objNode.Tag = ""
        Next
        Erase arrCriteriaData
        cnData = CreateObject("ADODB.Connection")

        rsData = CreateObject("ADODB.Recordset")
        Call mGlob.OpenConnection(cnData, mMain.GObj_DataHandler.DBName("Schedule"))
        rsData.CursorLocation = CursorLocationEnum.adUseClient
        ' This loads the custom entries saved for the selected report that have no TaskName. The
        ' report ID is quoted through mGlob.Quotes.
        Call mGlob.OpenRecordSet(rsData, "Select * from tbltCustomList where " & "[ReportID] = " & mGlob.Quotes(tvwInput.SelectedNode.Name) & " and  [TaskName] is null", cnData, mGlob.CursorTypeEnum.adOpenDynamic, mGlob.LockTypeEnum.adLockPessimistic)
        Do While Not rsData.EOF
            ' Each custom row adds a node keyed the same lower-cased way, with NodeTag kept in the
            ' node's Tag.
            tvwAccounts.Nodes.Add(LCase(rsData("NodeText").Value), rsData("NodeText").Value).Tag = rsData("NodeTag").Value
            rsData.MoveNext()
        Loop
        ' The recordset is closed before its connection.
        Call mGlob.CloseRecordset(rsData, True)
        Call mGlob.CloseConnection(cnData)
        ' Pre-checking the first node lets the list check in IsValidAcctInput pass by default.
        ' This needs at least one node to exist.
        tvwAccounts.Nodes(0).Checked = True
        objReport = Nothing
    End Sub
	
	Private Sub EnableNextButton()
		cmdCancel.Enabled = iCriteria1Cnt > 0
        ' When the second criteria tree is visible, both lists must have at least one checked
        ' entry.
        If tvwCriteria2.Visible Then cmdCancel.Enabled = (iCriteria1Cnt > 0) And iCriteria2Cnt > 0
    End Sub
End Class
