' The form shows the report nodes of a source tree in a checked list and copies the checked ones
' into a second tree. On its first activation it walks the source tree: it takes the children of
' each top-level node, or the top-level nodes themselves when the first root has no children. It
' then checks the entries whose text matches nodes already in the target tree. Each entry's item
' data is its position in that walk, which GetListedSourceNode maps back to a node. OK rebuilds
' the target tree from the checked entries, and Cancel leaves it unchanged.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmApplyTo
#Region "Class level variables"
	''' <summary>
	''' Activated fires each time the form regains focus, so this flag keeps the list from being
	''' refilled, which would drop the user's checks.
	''' </summary>
	Dim blnFormActivated As Boolean
	Public gSourceTree As Object
	Public gApplyToReportsTree As Object
#End Region

#Region "Form events and methods"
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdClearAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearAll.Click
		Call SetSelected(lstReports, False)
		If lstReports.Items.Count > 0 Then
			lstReports.SelectedIndex = 0
		End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' The target is cleared before rebuilding, so OK with nothing checked leaves it empty.
		Call gApplyToReportsTree.Nodes.Clear()
		If lstReports.CheckedIndices.Count <> 0 Then
			Call LoadTreeWithSelectedReports(gApplyToReportsTree)
		End If
		Me.Close()
	End Sub
	
	Private Sub LoadTreeWithSelectedReports(ByRef ApplyToReportsTree As Object)
		Dim intItemCount As Short
		
		Dim strSourceNodeName As String
		For intItemCount = 0 To lstReports.Items.Count - 1
			If lstReports.GetItemChecked(intItemCount) Then
				' The new node's key is the source node's Name, and its text is the list entry.
				strSourceNodeName = GetListedSourceNode(VB6.GetItemData(lstReports, intItemCount)).Name
				Call ApplyToReportsTree.Nodes.Add(strSourceNodeName, lstReports.Items(intItemCount).ToString)
			End If
		Next 
	End Sub
	
	''' <summary>
	''' Repeats the walk in Activated, counting the ordinal down. For example, with roots A (a1, a2)
	''' and B (b1), ordinal 2 passes a1 and a2 and returns b1. An ordinal past the end returns
	''' Nothing.
	''' </summary>
	Private Function GetListedSourceNode(ByVal intOrdinal As Integer) As System.Windows.Forms.TreeNode
		Dim rootNode As System.Windows.Forms.TreeNode = gSourceTree.Nodes(0)
		Dim tNode As System.Windows.Forms.TreeNode
		If rootNode.GetNodeCount(False) = 0 Then Return gSourceTree.Nodes(intOrdinal)
		Do While Not rootNode Is Nothing
			tNode = rootNode.FirstNode
			Do While Not tNode Is Nothing
				If intOrdinal = 0 Then Return tNode
				intOrdinal = intOrdinal - 1
				tNode = tNode.NextNode
			Loop
			rootNode = rootNode.NextNode
		Loop
		Return Nothing
	End Function
	
	Private Sub cmdSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectAll.Click
		Call SetSelected(lstReports, True)
		If lstReports.Items.Count > 0 Then
			lstReports.SelectedIndex = 0
		End If
	End Sub
	
	Private Sub frmApplyTo_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		Dim TreeNode As System.Windows.Forms.TreeNode
		
		If blnFormActivated Then Exit Sub
		
		blnFormActivated = True
		lstReports.Items.Clear()
		
		If gSourceTree.Nodes(0).GetNodeCount(False) > 0 Then
			TreeNode = gSourceTree.Nodes(0)
			Do While Not TreeNode Is Nothing
				Call LoadAllReportsToListFromTree(TreeNode.FirstNode)
				TreeNode = TreeNode.NextNode
			Loop 
		Else
			Call LoadAllReportsToListFromTree(gSourceTree.Nodes(0))
		End If
		Call LoadSelectedReportsToList(gApplyToReportsTree)
	End Sub
	
	Private Sub frmApplyTo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		blnFormActivated = False
	End Sub
	
	Private Sub LoadSelectedReportsToList(ByRef ApplyToReportsTree As Object)
		Dim intIndex1, intIndex2 As Short
		For intIndex1 = 0 To ApplyToReportsTree.Nodes.Count - 1
			For intIndex2 = 0 To lstReports.Items.Count - 1
				' Only the first entry with matching text is checked, so duplicate report names
				' leave later ones unchecked.
				If ApplyToReportsTree.Nodes(intIndex1).Text = CStr(lstReports.Items(intIndex2).ToString) Then
					lstReports.SetItemChecked(intIndex2, True)
					Exit For
				End If
			Next 
		Next 
	End Sub
	
	Private Sub LoadAllReportsToListFromTree(ByVal SourceNode As Object)
		Dim tNode As System.Windows.Forms.TreeNode
		Dim intIndex As Integer
		tNode = SourceNode
		Do While Not tNode Is Nothing
			' Items are only appended after the Clear, so Count - 1 is the index just added, and
			' positions continue across groups.
			intIndex = lstReports.Items.Add(tNode.Text)
			' Item data holds the node's position in the order the source tree was walked.
			VB6.SetItemData(lstReports, intIndex, lstReports.Items.Count - 1)
			tNode = tNode.NextNode
		Loop 
	End Sub
#End Region
End Class
