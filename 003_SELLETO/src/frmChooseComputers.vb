' Lets the user check domains or servers in the tvwEnterprise tree and keeps a mirror of the
' choices in tvSel, keyed by node name or by "D" plus the text. The caller sets the public fields
' before the form loads, and GStr_SrcFrmName picks how the tree is filled and where the choices
' go. Clicking, Space or Enter toggles a node between the "unchecked" and "checked" image keys and
' adds or removes its tvSel entry. Expanding a domain that still holds a "torch" placeholder loads
' its computers and re-marks the ones tvSel already lists. OK writes the selection back to the
' frmSelectHosts list.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class frmChooseComputers
	Inherits System.Windows.Forms.Form

	Public gstrTaskName As String
	Public GStr_SrcFrmName As String
	Public GStr_DomLst As String
	Public GStrDomainName As String
	Public GBUnloadNow As Boolean

	''' <summary>
	''' Set by arrow keys; makes the next NodeClick call that no mouse button made do nothing.
	''' </summary>
	Dim mbFromKeyBoard As Boolean
	''' <summary>
	''' Counts checked servers only when the source is frmComparison0, and MAX_SERVERS caps it.
	''' </summary>
	Dim mSrvCount As Short

	Const MAX_SERVERS As Short = 5

	Private Sub cbnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnCancel.Click
		Me.Close()
	End Sub

	Private Sub cbnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnOK.Click
		On Error Resume Next
		Dim i As Integer
		Dim lstItems As Object
		lstItems = Nothing
		' Only a frmSelectHosts source gets a write-back, and every other source simply closes.
		Select Case GStr_SrcFrmName
			Case "frmSelectHosts"
				If GStr_SrcFrmName = "frmSelectHosts" Then lstItems = frmSelectHosts.lstFavourites

				lstItems.Items.Clear()
				For i = 0 To tvSel.Nodes.Count - 1
					' Keeps the text after the first backslash, so key "DDOM\HOST1" becomes
					' "HOST1".
					lstItems.Items.Add(Mid(tvSel.Nodes(i).Name, InStr(tvSel.Nodes(i).Name, "\") + 1))
				Next i
		End Select
		Me.Close()
	End Sub
	
	Private Sub frmChooseComputers_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		Dim FromArr() As String
		Dim i As Short
		Dim lstItems As Object
		lstItems = Nothing
		Select Case GStr_SrcFrmName
			Case "frmSchedule"
				mGlob.FillTreeWithDomains(tvwEnterprise, False, True, "unchecked", False)
				Me.Text = "Select Domains/Servers for " & mGlob.Quotes(gstrTaskName)
				If GStr_DomLst <> "" Then
					' "DOM1,DOM2\HOST" gives keys "DDOM1" and "DDOM2\HOST", and only DOM1, the
					' entry with no backslash, is checked in the tree.
					FromArr = Split(GStr_DomLst, ",")
					For i = 0 To UBound(FromArr)
						tvSel.Nodes.Add("D" & FromArr(i), "")
						If InStr(FromArr(i), "\") = 0 Then tvwEnterprise.Nodes("D" & FromArr(i)).ImageKey = "checked"
					Next i
				End If
				Erase FromArr
			Case "frmSelectHosts"
				tvwEnterprise.ShowRootLines = True
				tvwEnterprise.ShowLines = True
				tvwEnterprise.ShowPlusMinus = True
				mGlob.FillTreeWithComputers(tvwEnterprise, Nothing, False, "unchecked", GStrDomainName, False)
				Me.Text = "Select Servers for " & mGlob.Quotes(GStrDomainName)
				If GStr_SrcFrmName = "frmSelectHosts" Then lstItems = frmSelectHosts.lstFavourites
				
				' Seeds tvSel with keys of the form "D" plus domain plus "\" plus host, the same
				' shape that OK later trims back to the host.
				For i = 0 To lstItems.Items.Count - 1
					tvSel.Nodes.Add("D" & GStrDomainName & "\" & lstItems.Items(i), "")
				Next i
				Call GatherSelected()
		End Select
		' Expanding the first root raises AfterExpand, which fills any placeholder children.
		tvwEnterprise.Nodes(0).Expand()
	End Sub
	
	
	Public Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
		Dim ANode As System.Windows.Forms.TreeNode = eventArgs.Node
		If ANode.ImageKey = "net" Then Exit Sub
		' A "torch" first child is a placeholder, which means this domain's computers have not
		' been loaded yet.
		If ANode.FirstNode.ImageKey = "torch" Then
			mdiARK.msg.Text = "Searching servers in '" & ANode.Text & "' domain..."
			' For frmComparison1 the computers get the "greencomputer" image, which NodeClick does
			' not toggle.
			If GStr_SrcFrmName = "frmComparison1" Then
				mGlob.FillTreeWithComputers(tvwEnterprise, ANode, False, "greencomputer", "", True)
			Else
				mGlob.FillTreeWithComputers(tvwEnterprise, ANode, False, "unchecked", "", True)
			End If
			' Re-marks the stored selections only if the fill replaced the placeholder.
			If ANode.FirstNode.ImageKey <> "torch" Then GatherSelected(ANode)
			' Lets pending window messages run before the status text is cleared.
			System.Windows.Forms.Application.DoEvents()
			mdiARK.msg.Text = ""
		End If
	End Sub
	
	Private Sub tvwEnterprise_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Select Case KeyCode
			' Arrow keys change the tree's selection, and the flag lets NodeClick ignore the call
			' that follows with no button.
			Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.Left
				mbFromKeyBoard = True
			Case Else
				mbFromKeyBoard = False
		End Select
	End Sub
	
	Private Sub tvwEnterprise_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwEnterprise.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 32 Or KeyAscii = 13 Then
			KeyAscii = 0
			mbFromKeyBoard = False
			' Clears the flag first so that the simulated click with no button really toggles the
			' node.
			tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
		End If
		
		' Setting the key to zero marks the event handled, so Space and Enter are not passed on.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
		Dim ANode As System.Windows.Forms.TreeNode = eventArgs.Node
		
		On Error Resume Next
		If mbFromKeyBoard = True Then
			mbFromKeyBoard = False
			If eventArgs.Button = System.Windows.Forms.MouseButtons.None Then Exit Sub
		End If
		If ANode.ImageKey = "unchecked" Then
			If GStr_SrcFrmName = "frmComparison0" Then
				' A sixth check is refused, and the node stays unchecked.
				If mSrvCount >= MAX_SERVERS Then
					MsgBox("Not More than " & MAX_SERVERS & " servers can be compared.", MsgBoxStyle.Information, "SELLETO")
					Exit Sub
				End If
				mSrvCount = mSrvCount + 1
			End If
			ANode.ImageKey = "checked"
			ANode.SelectedImageKey = "checked"
			' A node with no Name is keyed "D" plus its text, and the removal below rebuilds the
			' same key to find it.
			If ANode.Name = "" Then
				tvSel.Nodes.Add("D" & ANode.Text, ANode.Text)
			Else
				tvSel.Nodes.Add(ANode.Name, ANode.Name)
			End If
		ElseIf ANode.ImageKey = "checked" Then 
			ANode.ImageKey = "unchecked"
			ANode.SelectedImageKey = "unchecked"
			If GStr_SrcFrmName = "frmComparison0" Then mSrvCount = mSrvCount - 1
			tvSel.Nodes.RemoveAt(tvSel.Nodes.Item(IIf(ANode.Name <> "", ANode.Name, "D" & ANode.Text)).Index)
		End If
	End Sub
	
	' to gather already selected items for comparison
	Private Sub GatherSelected(Optional ByRef ANode As System.Windows.Forms.TreeNode = Nothing)
		On Error Resume Next
		If tvSel.Nodes.Count = 0 Then Exit Sub
		Dim tnCurNode As System.Windows.Forms.TreeNode
		tnCurNode = tvSel.Nodes.Item(0)
		Do
			' Matches every stored key that contains the domain text and a backslash, then checks
			' the tree node with the same key at any depth; only ImageKey is set, not
			' SelectedImageKey.
			If InStr(tnCurNode.Name, ANode.Text & "\") Then
				tvwEnterprise.Nodes.Find(tnCurNode.Name, True)(0).ImageKey = "checked"
			End If
			tnCurNode = tnCurNode.NextNode
		Loop Until (tnCurNode Is Nothing)
	End Sub
End Class
