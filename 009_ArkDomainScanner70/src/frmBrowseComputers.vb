' Lets the user tick domains and computers in a tree, then writes the picks back as uppercase
' "DOMAIN\COMPUTER" entries into a list box owned by the caller. The caller sets ProfileObject and
' SourceComputerListBox before showing the form, usually with AppPath and ErrorLogFileName as
' well, because Load and Activated use them. On first activation the profile's domains are listed,
' each with a placeholder child. The list box's current entries are then copied into the hidden
' tvwHiddenSource tree, so their computers can be loaded and ticked again in tvwEnterprise. The
' tick state lives only in each node's ImageKey, either "checked" or "unchecked".
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmBrowseComputers
    Inherits System.Windows.Forms.Form
    Private mobjScanProfile As ScanProfile
    Private mstrAppPath As String
    Private mstrErrorLogFileName As String
    Private mlstSourceComputerList As ListBox
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Keeps Activated from rebuilding the trees each time the form regains focus.
    ''' </summary>
    Private mblnFormActivated As Boolean
    ''' <summary>
    ''' Set by KeyDown when a key must not toggle a node; the next NodeMouseClick then only clears
    ''' it instead of toggling.
    ''' </summary>
    Private mblnIgnoreKeyBoardInput As Boolean
    Private Const MODULE_NAME As String = "frmBrowseComputers"
    Private mobjUtil As Utility
    Public WriteOnly Property ProfileObject() As ScanProfile
        Set(ByVal Value As ScanProfile)
            mobjScanProfile = Value
        End Set
    End Property
    Public Property ProfileName() As String
        Get
            ProfileName = mstrScanProfileName
        End Get
        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property
    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
        End Set
    End Property
    ''' <summary>
    ''' The caller's list box: read on first activation to restore earlier picks, then cleared and
    ''' refilled by OK.
    ''' </summary>
    Public WriteOnly Property SourceComputerListBox() As ListBox
        Set(ByVal Value As ListBox)
            mlstSourceComputerList = Value
        End Set
    End Property
    Public Property ErrorLogFileName() As String
        Get
            ErrorLogFileName = mstrErrorLogFileName
        End Get
        Set(ByVal Value As String)
            mstrErrorLogFileName = Value
        End Set
    End Property
    ''' <summary>
    ''' Joins strFileName to AppPath, or to the install-state ProgramData value when AppPath is
    ''' blank, and adds a backslash only if the folder lacks one; "D:\Scan" and "D:\Scan\" both give
    ''' "D:\Scan\Hosts.lst".
    ''' </summary>
    Private Function CurrentPath(ByRef strFileName As String) As String
        Dim strTempPath As String
        Dim strPath As String
        strTempPath = AppPath
        If ISEmpty(Trim(strTempPath)) = True Then
            strPath = RetrieveDataFromInstallState("ProgramData") & IIf(Microsoft.VisualBasic.Right(RetrieveDataFromInstallState("ProgramData"), 1) = "\", "", "\") & strFileName
        Else
            strPath = strTempPath & IIf(Microsoft.VisualBasic.Right(strTempPath, 1) = "\", "", "\") & strFileName
        End If
        CurrentPath = strPath
    End Function
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the caller's list from the tree and closes; Cancel closes without touching the
    ''' list.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim lNode As System.Windows.Forms.TreeNode
        Dim lstrComputerListFile As String
        If tvwEnterprise.Nodes.Count > 0 Then
            Call mlstSourceComputerList.Items.Clear()
            lNode = tvwEnterprise.Nodes.Item(0).FirstNode
            Do Until lNode Is Nothing
                If lNode.ImageKey = "checked" Then
                    If lNode.GetNodeCount(False) > 0 Then
                        ' A torch-keyed first child means this domain's computers were never
                        ' loaded, so a ticked but unexpanded domain is loaded now and all its
                        ' children are ticked; otherwise it would add no entries.
                        If lNode.FirstNode.ImageKey = "torch" Then
                            lstrComputerListFile = CurrentPath("Hosts.lst")
                            LoadComputersToTree(lstrComputerListFile, lNode, mobjUtil, tvwEnterprise, mstrErrorLogFileName)
                            Call SetChildNodeImage(lNode, True)
                        End If
                    End If
                End If
                ' Runs for every domain, ticked or not, because a partly ticked domain is
                ' unchecked yet still has ticked computers.
                Call EnumerateDomainNode(lNode)
                lNode = lNode.NextNode()
            Loop
            If mlstSourceComputerList.Items.Count > 0 Then
                mlstSourceComputerList.SelectedIndex = 0
            End If
        End If
        Me.Close()
    End Sub
    Private Sub EnumerateDomainNode(ByRef domainNode As Windows.Forms.TreeNode)
        Dim lNode As Windows.Forms.TreeNode
        lNode = domainNode.FirstNode
        Do Until lNode Is Nothing
            If lNode.ImageKey = "checked" Then
                ' Built from the node texts, so domain CORP and computer pc1 give "CORP\PC1".
                Call mlstSourceComputerList.Items.Add(UCase(domainNode.Text + "\" + lNode.Text))
            End If
            lNode = lNode.NextNode()
        Loop
    End Sub
    ''' <summary>
    ''' Counts only direct children keyed "checked"; a Nothing parent gives 0.
    ''' </summary>
    Private Function GetChildrenSelectedCount(ByRef ParentNode As Windows.Forms.TreeNode) As Short
        Dim lngSelectedCount As Integer
        Dim lNode As Windows.Forms.TreeNode
        lngSelectedCount = 0
        If Not (ParentNode Is Nothing) Then
            lNode = ParentNode.FirstNode()
            Do Until lNode Is Nothing
                If lNode.ImageKey = "checked" Then
                    lngSelectedCount = lngSelectedCount + 1
                End If
                lNode = lNode.NextNode()
            Loop
        End If
        GetChildrenSelectedCount = lngSelectedCount
    End Function
    ''' <summary>
    ''' Derives the parent's tick again after one child changes. With 3 children and 2 of them
    ''' ticked, the parent becomes unchecked.
    ''' </summary>
    Private Sub SetParentNodeImage(ByRef ChildNode As Windows.Forms.TreeNode)
        Dim lngSelectedCount As Integer, lngTotalCount As Integer
        Dim lParentNode As Windows.Forms.TreeNode
        lParentNode = ChildNode.Parent
        If Not (lParentNode Is Nothing) Then
            lngSelectedCount = GetChildrenSelectedCount(lParentNode)
            lngTotalCount = lParentNode.GetNodeCount(False)
            If lngSelectedCount = lngTotalCount Then ' All child nodes selected
                lParentNode.ImageKey = "checked"
                lParentNode.SelectedImageKey = "checked"
            Else
                lParentNode.ImageKey = "unchecked"
                lParentNode.SelectedImageKey = "unchecked"
            End If
        End If
    End Sub
    Private Sub SetChildNodeImage(ByRef ParentNode As Windows.Forms.TreeNode, ByVal blnChecked As Boolean)
        Dim lNode As Windows.Forms.TreeNode
        If Not (ParentNode Is Nothing) Then
            lNode = ParentNode.FirstNode()
            ' Only children that already carry a tick key are changed, so a torch placeholder
            ' keeps its image, which AfterExpand and OK use to detect unloaded domains.
            If lNode.ImageKey = "checked" Or lNode.ImageKey = "unchecked" Then
                Do Until lNode Is Nothing
                    If blnChecked = True Then
                        lNode.ImageKey = "checked"
                        lNode.SelectedImageKey = "checked"
                    Else
                        lNode.ImageKey = "unchecked"
                        lNode.SelectedImageKey = "unchecked"
                    End If
                    lNode = lNode.NextNode()
                Loop
            End If
        End If
    End Sub
    ''' <summary>
    ''' The order matters: the domains must exist in tvwEnterprise, and the hidden tree must be
    ''' filled from the list box, before EnumerateSelectedDomainNodes can pair them.
    ''' </summary>
    Private Sub frmBrowseComputers_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        If mblnFormActivated = False Then
            mblnFormActivated = True
            Call LoadDomainsToTree(tvwEnterprise)
            Call TransferSelectedServers(mlstSourceComputerList, tvwHiddenSource)
            Call EnumerateSelectedDomainNodes()
        End If
    End Sub
    ''' <summary>
    ''' mobjUtil receives the form's paths and profile, and its DeleteRecords is called on
    ''' tblServers at the Hosts.lst path before any computers are loaded through it.
    ''' </summary>
    Private Sub frmBrowseComputers_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim lstrSelectedServersRecordset As Object = Nothing
        mblnIgnoreKeyBoardInput = False
        mblnFormActivated = False
        tvwEnterprise.ImageList = img16by16
        tvwHiddenSource.ImageList = img16by16
        mobjUtil = New Utility
        With mobjUtil
            .AppPath = AppPath
            .ErrorLogFileName = ErrorLogFileName
            .ProfileObject = mobjScanProfile
            Call .DeleteRecords("tblServers", CurrentPath("Hosts.lst"), "")
        End With
    End Sub
    Private Sub frmBrowseComputers_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mobjUtil = Nothing
    End Sub
    Public Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim nodDomainNode As System.Windows.Forms.TreeNode
        Dim lstrComputerListFile As String

        nodDomainNode = eventArgs.Node
        tvwEnterprise.SelectedNode = nodDomainNode
        If nodDomainNode.GetNodeCount(False) > 0 Then
            ' The load runs only while the first child is the torch placeholder. Pending messages
            ' are processed first, and window redraw is locked during the load and the new
            ' ticking, then released with 0.
            If nodDomainNode.FirstNode.ImageKey = "torch" Then
                System.Windows.Forms.Application.DoEvents()
                LockWindowUpdate(Me.Handle.ToInt32)
                lstrComputerListFile = CurrentPath("Hosts.lst")
                LoadComputersToTree(lstrComputerListFile, nodDomainNode, mobjUtil, tvwEnterprise, mstrErrorLogFileName)
                SelectComputerTreeNodes(nodDomainNode)
                LockWindowUpdate(0)
            End If
        End If
    End Sub
    Private Sub tvwEnterprise_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData keeps the modifier flags above the low 16 bits, so integer division by &H10000
        ' leaves just those flags; Ctrl+A is &H20041, which gives 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        mblnIgnoreKeyBoardInput = False
        If tvwEnterprise.SelectedNode Is Nothing Then Exit Sub
        ' A key that is not ignored sends a synthetic click to the selected node, which toggles it
        ' like a mouse click. An ignored key leaves the flag True, and that swallows the next
        ' NodeMouseClick.
        mblnIgnoreKeyBoardInput = IgnoreKeyboardInputForNodeSelection(KeyCode)
        If mblnIgnoreKeyBoardInput = False Then
            KeyCode = 0
            Call tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, MouseButtons.None, 0, 0, 0))
        End If
    End Sub
    ''' <summary>
    ''' Toggles between checked and unchecked and leaves other keys, such as net or torch, as they
    ''' are. A leaf then updates its parent, while a node with children pushes its new state down to
    ''' them.
    ''' </summary>
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim nodNode As System.Windows.Forms.TreeNode
        nodNode = eventArgs.Node
        If mblnIgnoreKeyBoardInput = False Then
            If nodNode.ImageKey = "unchecked" Then
                nodNode.ImageKey = "checked"
                nodNode.SelectedImageKey = "checked"
            ElseIf nodNode.ImageKey = "checked" Then
                nodNode.ImageKey = "unchecked"
                nodNode.SelectedImageKey = "unchecked"
            End If
            If nodNode.GetNodeCount(False) = 0 Then
                SetParentNodeImage(nodNode)
            ElseIf nodNode.ImageKey = "checked" Then
                SetChildNodeImage(nodNode, True)
            ElseIf nodNode.ImageKey = "unchecked" Then
                SetChildNodeImage(nodNode, False)
            End If
        Else
            mblnIgnoreKeyBoardInput = False
        End If
    End Sub
    ''' <summary>
    ''' Finds this domain by key in the hidden tree. For each child there, the node with the same
    ''' key in tvwEnterprise gets a synthetic click; because clicks toggle, each match flips state
    ''' once.
    ''' </summary>
    Private Sub SelectComputerTreeNodes(ByRef domainNode As System.Windows.Forms.TreeNode)
        Dim lTvwEnterpriseSelected As System.Windows.Forms.TreeNode = Nothing
        Dim lTvwHiddenSourceSelected As System.Windows.Forms.TreeNode
        Dim lChildNode As System.Windows.Forms.TreeNode = Nothing
        Dim lParentNode As System.Windows.Forms.TreeNode = Nothing

        lTvwHiddenSourceSelected = Nothing
        GetTreeNode(domainNode.Name(), tvwHiddenSource, lTvwHiddenSourceSelected)
        If lTvwHiddenSourceSelected Is Nothing Then
            Exit Sub
        End If
        If lTvwHiddenSourceSelected.GetNodeCount(False) <= 0 Then
            Exit Sub
        End If
        lChildNode = lTvwHiddenSourceSelected.FirstNode
        Do Until lChildNode Is Nothing
            GetTreeNode(lChildNode.Name(), tvwEnterprise, lTvwEnterpriseSelected)
            If Not (lTvwEnterpriseSelected Is Nothing) Then
                tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(lTvwEnterpriseSelected, MouseButtons.None, 0, 0, 0))
            End If
            lChildNode = lChildNode.NextNode()
        Loop
    End Sub
    ''' <summary>
    ''' Copies the list entries into the hidden tree as Enterprise, then domain, then computer,
    ''' splitting each entry at its first backslash. For "Corp\pc1" the position is 5, the domain
    ''' node keyed "corp" with text "CORP" is created once, and the computer node is keyed
    ''' "corp\pc1" with text "PC1".
    ''' </summary>
    Private Sub TransferSelectedServers(ByRef lstSelectedServers As ListBox, ByRef tvwHiddenSource As System.Windows.Forms.TreeView)
        On Error GoTo ErrHandler
        Dim lenterpriseNode As System.Windows.Forms.TreeNode = Nothing
        Dim lServerNode As System.Windows.Forms.TreeNode = Nothing
        Dim i As Integer
        Dim lngSelectedCount As Integer
        Dim lintPos As Short
        If lstSelectedServers.Items.Count > 0 Then
            lngSelectedCount = lstSelectedServers.Items.Count - 1
            lenterpriseNode = tvwHiddenSource.Nodes.Add("Enterprise")
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Dim lstrServer As String
            Dim lstrDomain As String
            Dim lstrComputer As String
            Dim lNode As System.Windows.Forms.TreeNode = Nothing
            For i = 0 To lngSelectedCount
                lstrServer = GetItemString(lstSelectedServers, i)
                lintPos = InStr(lstrServer, "\")
                lstrDomain = Mid(lstrServer, 1, lintPos - 1)
                lstrComputer = Mid(lstrServer, lintPos + 1)
                GetTreeNode(LCase(lstrDomain), tvwHiddenSource, lServerNode)
                If lServerNode Is Nothing Then
                    lServerNode = lenterpriseNode.Nodes.Add(LCase(lstrDomain), UCase(lstrDomain))
                End If
                If Not (lServerNode Is Nothing) Then
                    lNode = tvwHiddenSource.Nodes.Find(lServerNode.Name, True)(0).Nodes.Add(LCase(lstrServer), UCase(lstrComputer))
                End If
            Next
        End If
ExitHere:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
' The error is logged only when a log file name is set, and Resume ExitHere restores the cursor;
' entries after the failing one are not copied.
ErrHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "TransferSelectedServers", Nothing)
        End If
        Resume ExitHere
    End Sub
    Private Sub LoadDomainsToTree(ByRef tvwEnterprise As System.Windows.Forms.TreeView)
        On Error GoTo ErrHandler
        Dim lstrDomains As Object = Nothing
        Dim lintCount As Object = Nothing
        Dim lintIndex As Integer
        Dim lintUBound As Integer
        Dim lenterpriseNode As System.Windows.Forms.TreeNode = Nothing
        Dim lstrDomain As String
        Dim lnodChild As System.Windows.Forms.TreeNode = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LockWindowUpdate(Me.Handle.ToInt32)
        tvwEnterprise.Nodes.Clear()
        tvwEnterprise.ImageList = img16by16
        lenterpriseNode = tvwEnterprise.Nodes.Add("", "Enterprise", "net", "net")
        ' GetDomains fills the array and the count through its ByRef arguments, so a count of 3
        ' reads indexes 0 to 2.
        If mobjScanProfile.GetDomains(lstrDomains, lintCount) = True Then
            With Me
                If Not (IsNothing(lstrDomains)) Then
                    lintUBound = lintCount - 1
                    For lintIndex = 0 To lintUBound
                        lstrDomain = lstrDomains(lintIndex)
                        ' Lowercase keys match the domain keys that TransferSelectedServers gives
                        ' the hidden tree, which lets GetTreeNode pair the two trees.
                        lnodChild = lenterpriseNode.Nodes.Add(LCase(lstrDomain), UCase(lstrDomain), "unchecked", "unchecked")
                        ' The placeholder makes the domain expandable and marks its computers as
                        ' not yet loaded.
                        lnodChild.Nodes.Add("", "Searching for Computers...", "torch", "torch")
                    Next
                    tvwEnterprise.Nodes(0).Expand()
                    tvwEnterprise.Nodes(0).ForeColor = System.Drawing.SystemColors.Highlight
                End If
            End With
        End If
' Reached on success and after an error, so the redraw lock and the wait cursor are released on
' both paths.
ExitHere:
        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If Not IsNothing(lstrDomains) Then
            lstrDomains = Nothing
        End If
        Exit Sub
ErrHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadDomainsToTree", Nothing)
        End If
        Resume ExitHere
    End Sub
    ''' <summary>
    ''' lDestinationNode walks the hidden tree's domain nodes, and lHiddenSourceNode receives the
    ''' tvwEnterprise node with the same key. That domain's computers are then loaded and its
    ''' earlier picks ticked again.
    ''' </summary>
    Private Sub EnumerateSelectedDomainNodes()
        Dim lHiddenSourceNode As System.Windows.Forms.TreeNode
        Dim lDestinationNode As System.Windows.Forms.TreeNode = Nothing
        lHiddenSourceNode = Nothing
        If tvwHiddenSource.Nodes.Count > 0 Then
            lDestinationNode = tvwHiddenSource.Nodes.Item(0).FirstNode
            Do Until lDestinationNode Is Nothing
                GetTreeNode(lDestinationNode.Name, tvwEnterprise, lHiddenSourceNode)
                If Not (lHiddenSourceNode Is Nothing) Then
                    Call LoadComputersToTree(CurrentPath("Hosts.lst"), lHiddenSourceNode, mobjUtil, tvwEnterprise, mstrErrorLogFileName)
                    Call SelectComputerTreeNodes(lHiddenSourceNode)
                End If
                lDestinationNode = lDestinationNode.NextNode
            Loop
        End If
    End Sub
End Class
