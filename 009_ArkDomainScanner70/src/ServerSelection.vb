' Drives a wizard page where the user picks what to scan: either single computers in a domain tree
' (tvwEnterprise) or a saved scan profile from cboScanprofiles. On first activation the tree is
' filled with domains, each holding a torch placeholder child, and expanding a domain replaces
' that placeholder with host names read from the Hosts.lst database through mobjUtil. Each check
' change goes through tvwEnterprise_NodeClick, which pushes checks down with SetChildNodes and up
' with SetParentNode while keeping the domain, server and selection counters in step. Save writes
' the chosen servers, keyed by tree path, or the profile's computer list into the shared
' UserProfileInfo object. In edit mode LoadContents and SelectServers replay that saved selection
' into the tree.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class ServerSelection

    Implements Pelvera.Office.Application.UI.IWizardViewTransition

    ''' <summary>
    ''' Set on the first Activate so the domain tree and profile list are built only once;
    ''' CheckProfile does nothing until it is True.
    ''' </summary>
    Private mblnFormActivated As Boolean
    Private Const MODULE_NAME As String = "ServerSelectionView"
    Private mstrScanProfileName As String
    ''' <summary>
    ''' One-shot flag: KeyDown sets it from IgnoreKeyboardInputForNodeSelection, and while it is
    ''' True the next tvwEnterprise_NodeClick call only clears it instead of updating counters.
    ''' </summary>
    Private mblnIgnoreKeyBoardInput As Boolean

    Private mlstSourceComputerList As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Created in LoadContents; GetComputersInDomainEX and EnumerateSelectedDomainNodes use it, so
    ''' domain expansion must not happen before LoadContents has run.
    ''' </summary>
    Private mobjUtil As Utility
    ''' <summary>
    ''' Running tallies kept by tvwEnterprise_NodeClick for checked domains, checked servers and all
    ''' checked nodes; the Copy fields keep the values from the latest click before they are clamped
    ''' at zero.
    ''' </summary>
    Private iSelNodeCount, iDomainCounter, iDomainCtrCopy, iServerCounter, iServerCtrCopy As Short
    Dim objUserProfInfoObject As UserProfileInfo
    ''' <summary>
    ''' True only while FillTreeWithComputersEX is enumerating a domain's computers.
    ''' </summary>
    Private Processing As Boolean

#Region "Views' Navigation and Overrides"
    ''' <summary>
    ''' The page offers Cancel and Next to the wizard; Back and Finish are reported as unavailable.
    ''' </summary>
    Public ReadOnly Property SupportsBack() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsBack
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SupportsCancel() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsCancel
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property SupportsFinish() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsFinish
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SupportsNext() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsNext
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property ValidateOnBack() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.ValidateOnBack
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The profile object is assigned before InitializeComponent, so it is already set if a handler
    ''' that reads UserProfInfoObject runs while controls are being set up.
    ''' </summary>
    Public Sub New(ByVal viewName As String, ByVal objUserInfo As UserProfileInfo)
        MyBase.New(viewName)
        UserProfInfoObject() = objUserInfo

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Shared state for the page: mode, paths and log file are read from this object, and Save
    ''' writes the selection back into it.
    ''' </summary>
    Public Property UserProfInfoObject() As UserProfileInfo
        Get
            Return objUserProfInfoObject
        End Get
        Set(ByVal value As UserProfileInfo)
            objUserProfInfoObject = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the given tree with one top-level node per domain returned by the user profile's
    ''' GetDomains; each node is keyed by the lower-case name, shows the upper-case name and gets a
    ''' torch placeholder child so it can be expanded before its computers exist.
    ''' </summary>
    Private Sub LoadDomainsToTree(ByRef tvwEnterprise As TreeView)

        On Error GoTo ErrorHandler
        Dim lngDomainCount As Integer
        Dim i As Integer
        Dim colDomainList As Object
        Dim lngCount As Object
        Dim strDomainName As String
        Dim nodX As TreeNode

        colDomainList = Nothing
        lngCount = Nothing
        nodX = Nothing
        Cursor.Current = Cursors.WaitCursor
        ' Redraw is frozen while nodes are added; ExitHandler releases it on both the normal and
        ' the error path, so any new exit from this method must pass through ExitHandler.
        LockWindowUpdate(Me.Handle.ToInt32)
        tvwEnterprise.Nodes.Clear()

        If UserProfInfoObject.mobjUserProfile.GetDomains(colDomainList, lngCount) Then
            If Not IsNothing(colDomainList) Then
                ' GetDomains returns a count and the list is read from index 0, so a count of 3
                ' reads indices 0 to 2.
                lngDomainCount = lngCount - 1
                For i = 0 To lngDomainCount
                    strDomainName = colDomainList(i)
                    nodX = tvwEnterprise.Nodes.Add(LCase(strDomainName), UCase(strDomainName), "unchecked", "unchecked")
                    nodX.Nodes.Add("", "Searching for Computers...", "torch", "torch")
                Next
            End If
        End If

ExitHandler:
        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
        If Not IsNothing(colDomainList) Then colDomainList = Nothing
        Exit Sub

ErrorHandler:
        ' The error is logged only when a log file name is set; execution then resumes at
        ' ExitHandler to restore redraw and the cursor.
        If Not ISEmpty(UserProfInfoObject.ErrorLogFileName) Then WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadDomainsToTree", Nothing)
        Resume ExitHandler

    End Sub

    ''' <summary>
    ''' Mirrors selections held in tvwHiddenSource: for each domain under its first root node, the
    ''' same-named tvwEnterprise domain gets its computers loaded from Hosts.lst and then has those
    ''' computers selected to match.
    ''' </summary>
    Private Sub EnumerateSelectedDomainNodes()

        Dim nodSourceNode As TreeNode
        Dim nodTargetNode As TreeNode
        nodTargetNode = Nothing
        nodSourceNode = Nothing

        If tvwHiddenSource.Nodes.Count > 0 Then
            nodTargetNode = tvwHiddenSource.Nodes.Item(0).FirstNode
            Do While Not (nodTargetNode Is Nothing)
                ' GetTreeNode matches by Name, so a domain is found only when both trees use the
                ' same node name for it.
                GetTreeNode(nodTargetNode.Name, tvwEnterprise, nodSourceNode)
                If Not (nodSourceNode Is Nothing) Then
                    LoadComputersToTree((CurrentPath("Hosts.lst")), nodSourceNode, mobjUtil, tvwEnterprise, UserProfInfoObject.ErrorLogFileName)
                    SelectComputerTreeNodes(nodSourceNode)
                End If
                nodTargetNode = nodTargetNode.NextNode
            Loop
        End If
    End Sub

    ''' <summary>
    ''' For each child of the matching domain in tvwHiddenSource, the node with the same name in
    ''' tvwEnterprise is run through tvwEnterprise_NodeClick as a no-button click, so counters and
    ''' parent check states update just as for a real click.
    ''' </summary>
    Private Sub SelectComputerTreeNodes(ByRef domainNode As TreeNode)
        Dim nodChildNode As TreeNode = Nothing
        Dim nodTargetNode As TreeNode
        Dim nodChildTargetNode As TreeNode = Nothing

        nodTargetNode = Nothing

        GetTreeNode(domainNode.Name, tvwHiddenSource, nodChildNode)
        If Not nodChildNode Is Nothing Then

            ' Only try to select the subnodes if they have a value. If not simply return.
            If nodChildNode.GetNodeCount(False) > 0 Then
                nodTargetNode = nodChildNode.FirstNode
                Do While Not (nodTargetNode Is Nothing)
                    GetTreeNode(nodTargetNode.Name, tvwEnterprise, nodChildTargetNode)
                    If Not (nodChildTargetNode Is Nothing) Then
                        ' NodeClick never toggles Checked itself; it applies the counting and
                        ' cascade logic to the node's current Checked value.
                        tvwEnterprise_NodeClick(tvwEnterprise, New TreeNodeMouseClickEventArgs(nodChildTargetNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
                    End If
                    nodTargetNode = nodTargetNode.NextNode
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lazy loading: a domain whose first child is still the torch placeholder gets its computers
    ''' on first expansion, while the root (image "net") and already loaded domains are left alone.
    ''' </summary>
    Public Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim Cancel As Boolean = True
        Dim cNode As TreeNode = eventArgs.Node

        If cNode.ImageKey = "net" Then
            Exit Sub
        ElseIf cNode.FirstNode.ImageKey = "torch" Then
            ' The caption shows progress during the lookup, and DoEvents lets it repaint before it
            ' is cleared again.
            Me.Text = "Searching servers in '" & cNode.Text & "' domain..."
            If Cancel Then
                ' Cancel is set True above, so this branch runs and computers are added with the
                ' "unchecked" image and unchecked.
                FillTreeWithComputersEX(tvwEnterprise, cNode, False, "unchecked", "", True)
            Else
                FillTreeWithComputersEX(tvwEnterprise, cNode, True, "greencomputer", "", True)
            End If

            Application.DoEvents()
            Me.Text = ""
            ' A domain that was checked before its computers existed has its check toggled (a
            ' checked domain becomes unchecked) and the change is pushed through
            ' tvwEnterprise_NodeClick. The ignore flag is cleared first so that call is not
            ' swallowed, and the domain counter then drops by one.
            If cNode.Checked Then
                If cNode.Checked Or cNode.Checked = False Then
                    mblnIgnoreKeyBoardInput = False
                    cNode.Checked = IIf(cNode.Checked, False, True)
                    tvwEnterprise_NodeClick(tvwEnterprise, New TreeNodeMouseClickEventArgs(cNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
                End If
            End If
        End If

    End Sub


    Public Sub ManualExpand(ByVal Node As TreeNode)
        LockWindowUpdate(Me.Handle.ToInt32)

        LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' When IgnoreKeyboardInputForNodeSelection returns False for the key, the selected node is run
    ''' through tvwEnterprise_NodeClick as a no-button click; when it returns True the flag stays
    ''' set and the next NodeClick call only clears it.
    ''' </summary>
    Private Sub tvwEnterprise_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        mblnIgnoreKeyBoardInput = False
        If Not tvwEnterprise.SelectedNode Is Nothing Then
            mblnIgnoreKeyBoardInput = IgnoreKeyboardInputForNodeSelection(KeyCode)
            If Not (mblnIgnoreKeyBoardInput) Then
                KeyCode = 0
                tvwEnterprise_NodeClick(tvwEnterprise, New TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the counters and cascaded check states in step with a node's current Checked value. A
    ''' childless node with a parent is treated as a computer, and anything else is treated as a
    ''' domain. iChange is a local, so it starts at 0 on each call.
    ''' </summary>
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As TreeNode = eventArgs.Node
        Dim iChange As Short
        Dim check As CheckState
        If mblnIgnoreKeyBoardInput Then
            mblnIgnoreKeyBoardInput = False
        Else
            If Node.GetNodeCount(False) = 0 And (Not Node.Parent Is Nothing) Then
                'Individual child node
                'Check whether its parent is already checked or not
                check = CInt(Node.Parent.Checked)
                iServerCounter = iServerCounter + (IIf(Node.Checked, 1, -1))
                SetParentNode(Node)
                ' Example: a domain has two computers and one is checked; checking the other adds
                ' 1 to iServerCounter, SetParentNode checks the domain, so iChange is 1 and
                ' iDomainCounter rises by 1.
                If (check <> CInt(Node.Parent.Checked)) Then
                    iChange = IIf(Node.Parent.Checked, 1, -1)
                    iDomainCounter = iDomainCounter + iChange
                End If
            Else
                ' Check whether the domain is already checked or not
                iDomainCounter = iDomainCounter + (IIf(Node.Checked, 1, -1))
                ' SetChildNodes returns how many descendants actually changed, signed here by the
                ' new state: checking a domain with 3 unchecked computers gives iChange = 3, and
                ' unchecking it later gives -3.
                iChange = IIf(Node.Checked, 1, -1) * SetChildNodes(Node, Node.Checked)
                iServerCounter = iServerCounter + iChange
            End If

            ' The copies are taken before clamping, so they can hold negative values.
            iDomainCtrCopy = iDomainCounter
            iServerCtrCopy = iServerCounter

            ' Counters are clamped at zero, and a negative tally also resets iSelNodeCount before
            ' it is recalculated below.
            If iDomainCounter < 0 Then
                iDomainCounter = 0
                iSelNodeCount = 0
            End If
            If iServerCounter < 0 Then
                iServerCounter = 0
                iSelNodeCount = 0
            End If
            ' Adds the clicked node plus the cascaded change: checking that 3-computer domain adds
            ' 1 + 3 = 4, while checking a computer adds 1, or 2 when it also checks its domain.
            iSelNodeCount = iSelNodeCount + (IIf(Node.Checked, 1, -1)) + iChange
            If iSelNodeCount < 0 Then iSelNodeCount = 0

        End If
    End Sub

    Private Sub tvwEnterprise_NodeClick_back(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs)

        Dim iTemp As Short
        Dim nodX As TreeNode = eventArgs.Node

        On Error Resume Next

        If mblnIgnoreKeyBoardInput Then Exit Sub


        tvwEnterprise.SelectedNode = nodX


        If nodX.ImageKey <> "unchecked" And nodX.ImageKey <> "checked" Then
            If nodX.ImageKey = "greencomputer" Then
                iSelNodeCount = 1
            Else
                iSelNodeCount = iSelNodeCount - 1
            End If
        Else

            If nodX.GetNodeCount(False) = 0 Then
                SetParentNode(nodX)
                If nodX.Checked Then
                    iSelNodeCount = iSelNodeCount + 1
                Else
                    iSelNodeCount = iSelNodeCount - 1
                End If
            Else

                iTemp = SetChildNodes(nodX, nodX.Checked)
                If Not nodX.Parent Is Nothing Then
                    SetParentNode(nodX)
                End If
                If nodX.Checked Then
                    iSelNodeCount = iSelNodeCount + iTemp
                Else
                    iSelNodeCount = iSelNodeCount - iTemp
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forces Checked to blnCheck on the node's children and grandchildren, counting only the nodes
    ''' whose value actually changes; deeper levels are set by the recursive call. Example: a domain
    ''' with computers A checked and B, C unchecked, with blnCheck True, returns 2. The return
    ''' variable starts at 0.
    ''' </summary>
    Public Function SetChildNodes(ByRef ANode As TreeNode, ByRef blnCheck As Boolean) As Short
        Dim snode As TreeNode
        Dim hsnode As TreeNode
        hsnode = ANode.FirstNode
        Do While Not (hsnode Is Nothing)
            Dim IsChecked As Boolean
            If hsnode.GetNodeCount(False) > 0 Then
                ' Check the top level node first
                IsChecked = hsnode.Checked
                If IsChecked Or Not IsChecked Then
                    ' The old state is compared with the target before assigning, so nodes already
                    ' in the requested state are set again but not counted.
                    If (hsnode.Checked <> CBool(IIf(blnCheck, True, False))) Then SetChildNodes = SetChildNodes + 1
                    hsnode.Checked = CBool((IIf(blnCheck, True, False)))
                End If
                snode = hsnode.FirstNode
                Do While Not (snode Is Nothing)
                    ' Check subsequent nodes until end
                    IsChecked = snode.Checked
                    If IsChecked Or Not IsChecked Then
                        If (snode.Checked <> CBool(IIf(blnCheck, True, False))) Then SetChildNodes = SetChildNodes + 1
                        snode.Checked = CBool((IIf(blnCheck, True, False)))
                    End If
                    ' If we find a node with children then go to next level
                    If snode.GetNodeCount(False) > 0 Then
                        SetChildNodes(snode, CBool(IIf(blnCheck, True, False)))
                    Else
                        IsChecked = snode.Checked
                        If IsChecked Or Not IsChecked Then
                            If (snode.Checked <> CBool(IIf(blnCheck, True, False))) Then SetChildNodes = SetChildNodes + 1
                            snode.Checked = CBool((IIf(blnCheck, True, False)))
                        End If
                    End If
                    snode = snode.NextNode
                Loop
            Else
                ' If the child node is not rootlevel node then check
                IsChecked = hsnode.Checked
                If IsChecked Or Not IsChecked Then
                    If (hsnode.Checked <> CBool(IIf(blnCheck, True, False))) Then SetChildNodes = SetChildNodes + 1
                    hsnode.Checked = CBool((IIf(blnCheck, True, False)))
                End If
            End If
            hsnode = hsnode.NextNode
        Loop
    End Function

    ''' <summary>
    ''' Walks from the node's parent up to the top, checking each ancestor only when all of its
    ''' direct children are checked and unchecking it otherwise; a top-level node returns at once.
    ''' Example: a domain with 3 computers, 2 of them checked, ends unchecked, and any root above it
    ''' is then re-evaluated the same way.
    ''' </summary>
    Public Sub SetParentNode(ByRef ANode As TreeNode)
        Dim pnode As TreeNode

        If ANode.Parent Is Nothing Then Exit Sub

        If ANode.Checked And (Not ANode.Checked) Then Exit Sub

        pnode = ANode.Parent

        Do While Not (pnode Is Nothing)
            If pnode.GetNodeCount(False) = GetChildSelCount(pnode) Then
                pnode.Checked = True
            Else
                pnode.Checked = False
            End If
            pnode = pnode.Parent
        Loop
    End Sub


    ''' <summary>
    ''' Counts checked direct children. Do...Loop While runs the body before testing, so the node
    ''' must have at least one child; SetParentNode only calls it on a node reached as a parent,
    ''' which has one.
    ''' </summary>
    Public Function GetChildSelCount(ByRef ANode As TreeNode) As Short
        Dim hsnode As TreeNode

        hsnode = ANode.FirstNode
        Do
            If hsnode.Checked Then GetChildSelCount = GetChildSelCount + 1
            hsnode = hsnode.NextNode
        Loop While Not (hsnode Is Nothing)
    End Function


    ''' <summary>
    ''' Image-based variant of the check cascade: sets every child to the "checked" or "unchecked"
    ''' image, but only when the first child already uses one of those two images, so placeholder
    ''' and error children are left alone.
    ''' </summary>
    Private Sub SetChildNodeImage(ByRef ParentNode As TreeNode, ByVal blnChecked As Boolean)

        Dim nodX As TreeNode
        If Not ParentNode Is Nothing Then
            nodX = ParentNode.FirstNode
            If nodX.ImageKey = "checked" Or nodX.ImageKey = "unchecked" Then
                Do While Not nodX Is Nothing
                    If blnChecked Then
                        nodX.ImageKey = "checked"
                        nodX.SelectedImageKey = "checked"
                    Else
                        nodX.ImageKey = "unchecked"
                        nodX.SelectedImageKey = "unchecked"
                    End If
                    nodX = nodX.NextNode
                Loop
            End If
        End If
    End Sub

    Public Property ProfileName() As String
        Get
            ProfileName = mstrScanProfileName
        End Get
        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a full path to a file in the application folder, adding a backslash only when
    ''' missing: an AppPath of C:\Scan or C:\Scan\ with "Hosts.lst" both give C:\Scan\Hosts.lst.
    ''' </summary>
    Private Function CurrentPath(ByRef strFileName As String) As String

        Dim strScanPath As String

        strScanPath = UserProfInfoObject.AppPath
        If Not ISEmpty(Trim(strScanPath)) Then
            CurrentPath = strScanPath & IIf(Strings.Right(strScanPath, 1) <> "\", "\", "") & strFileName
        Else
            ' When AppPath is blank, the ProgramData entry from the install state is used as the
            ' folder instead.
            CurrentPath = RetrieveDataFromInstallState("ProgramData") & IIf(Strings.Right(RetrieveDataFromInstallState("ProgramData"), 1) <> "\", "\", "") & strFileName
        End If

    End Function

    ''' <summary>
    ''' Image-based counterpart of SetParentNode for one level: the parent gets the "checked" image
    ''' only when GetChildrenSelectedCount equals its number of direct children.
    ''' </summary>
    Private Sub SetParentNodeImage(ByRef ChildNode As TreeNode)

        Dim ParentSelectionCount As Integer
        Dim nodParentNode As TreeNode
        Dim ParentCount As Integer

        nodParentNode = ChildNode.Parent

        If Not nodParentNode Is Nothing Then
            ParentSelectionCount = GetChildrenSelectedCount(nodParentNode)
            ParentCount = nodParentNode.GetNodeCount(False)

            If ParentSelectionCount = ParentCount Then
                nodParentNode.ImageKey = "checked"
                nodParentNode.SelectedImageKey = "checked"
            Else
                nodParentNode.ImageKey = "unchecked"
                nodParentNode.SelectedImageKey = "unchecked"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Counts direct children whose ImageKey is "checked"; a Nothing parent or one without children
    ''' gives 0.
    ''' </summary>
    Private Function GetChildrenSelectedCount(ByRef ParentNode As TreeNode) As Short

        Dim i As Integer
        Dim nodChildNode As TreeNode

        i = 0
        If Not ParentNode Is Nothing Then

            nodChildNode = ParentNode.FirstNode
            Do While Not (nodChildNode Is Nothing)

                If nodChildNode.ImageKey = "checked" Then
                    i = i + 1
                End If
                nodChildNode = nodChildNode.NextNode

            Loop

        End If

        GetChildrenSelectedCount = i

    End Function


    ''' <summary>
    ''' On first activation the tree is filled with top-level domains (no root, "unchecked" image, a
    ''' placeholder under each) and only then is LoadContents run, because in edit mode LoadContents
    ''' may call SelectServers, which expands domains that must already be in the tree.
    ''' </summary>
    Public Overrides Sub Activate()

        If Not (mblnFormActivated) Then
            mblnFormActivated = True
            FillTreeWithDomainsEX(tvwEnterprise, False, False, "unchecked", False)
            LoadContents()
        End If
        MyBase.Activate()
        ' CheckProfile runs on every activation, so the saved profile is reselected each time the
        ' page is shown.
        CheckProfile()
    End Sub

    ''' <summary>
    ''' In edit mode with a scan profile chosen, selects the combo entry that exactly matches the
    ''' saved profile name; when none matches, the user is told in a message box and the miss is
    ''' logged.
    ''' </summary>
    Public Sub CheckProfile()
        Dim intProfileIndex As Integer

        If mblnFormActivated Then
            If UserProfInfoObject.OperationMode = UserProfileInfo.Modes.Edit Then
                If UserProfInfoObject.ScanProfileMode = UserProfileInfo.ProfileType.ScanProfile Then
                    If optSelectProfile.Checked = True Then
                        If cboScanprofiles.Items.Count > 0 Then
                            intProfileIndex = cboScanprofiles.FindStringExact(UserProfInfoObject.SelectedScanProfileName.ToString)
                            If intProfileIndex >= 0 Then
                                cboScanprofiles.SelectedIndex = intProfileIndex
                            Else
                                MessageBox.Show("The Profile" & Space(1) & "'" & UserProfInfoObject.SelectedScanProfileName & "' was not found.", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, "The Profile" & Space(1) & "'" & UserProfInfoObject.SelectedScanProfileName & "' was not found.", MODULE_NAME, "Load", String.Empty)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares the page: configures a new Utility from the profile object, clears stale server
    ''' records, loads saved scan profiles into the combo, and in edit mode restores either the
    ''' saved servers or the saved profile.
    ''' </summary>
    Public Sub LoadContents()
        Dim varProfiledata As Object = Nothing

        mblnIgnoreKeyBoardInput = False
        mobjUtil = New Utility
        mobjUtil.AppPath = UserProfInfoObject.AppPath
        mobjUtil.ErrorLogFileName = UserProfInfoObject.ErrorLogFileName
        mobjUtil.UserProfileObject = UserProfInfoObject.mobjUserProfile
        ' Dir is given the hidden, read-only and system attributes so the file is found even with
        ' those set; a zero-length result means it is absent. When present, its tblServers records
        ' are deleted through mobjUtil before any domain asks for its computers.
        If Len(Dir(CurrentPath("Hosts.lst"), FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System)) <> 0 Then
            mobjUtil.DeleteRecords("tblServers", CurrentPath("Hosts.lst"), "")
        End If
        LoadSavedProfiles(cboScanprofiles, UserProfInfoObject.ErrorLogFileName, UserProfInfoObject.AppPath)

        If UserProfInfoObject.OperationMode = UserProfileInfo.Modes.Edit Then

            If UserProfInfoObject.ScanProfileMode = UserProfileInfo.ProfileType.Server Then
                ' Server mode replays the saved server keys into the tree through SelectServers,
                ' which expands each domain it needs.
                SelectServers()

            ElseIf UserProfInfoObject.ScanProfileMode = UserProfileInfo.ProfileType.ScanProfile Then
                ' Scan-profile mode with a saved name switches to the profile option and selects
                ' the exact matching entry; a missing name is logged and shown as a balloon tip on
                ' the combo rather than a message box.
                If String.IsNullOrEmpty(UserProfInfoObject.SelectedScanProfileName) = False Then
                    optSelectProfile.Checked = True
                    If cboScanprofiles.Items.Count > 0 Then
                        Dim intProfileIndex As Integer
                        intProfileIndex = cboScanprofiles.FindStringExact(UserProfInfoObject.SelectedScanProfileName.ToString)
                        If intProfileIndex >= 0 Then
                            cboScanprofiles.SelectedIndex = intProfileIndex
                        Else
                            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, _
                            "The Profile" & Space(1) & "'" & UserProfInfoObject.SelectedScanProfileName & "'was not found.", MODULE_NAME, "Load", String.Empty)
                            ShowBaloonTooltip(ToolTip1, "The Profile" & Space(1) & "'" & UserProfInfoObject.SelectedScanProfileName & "'was not found.", cboScanprofiles, "SELLETO", ToolTipIcon.Warning)
                            ShowBaloonTooltip(ToolTip1, "The Profile" & Space(1) & "'" & UserProfInfoObject.SelectedScanProfileName & "'was not found.", cboScanprofiles, "SELLETO", ToolTipIcon.Warning)
                        End If
                    End If
                Else

                End If

            End If

        End If

    End Sub

    Public Overrides Sub Load()
        MyBase.Load()


    End Sub

    ''' <summary>
    ''' Servers mode passes only when a node below the top level is checked, and then saves; profile
    ''' mode passes only when an entry other than the placeholder is chosen. When neither option is
    ''' set or an exception is logged, the function returns the Boolean default, False. Finally
    ''' marks the page dirty on every path.
    ''' </summary>
    Public Overrides Function Validate() As Boolean

        Try
            If optServers.Checked Then
                If IsNodeSelectedInTree(tvwEnterprise) Then
                    Save()
                    If ToolTip1.Active Then
                        ToolTip1.Hide(Me)
                    End If
                    Return True
                Else

                    MessageBox.Show("Select a domain/server", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            ElseIf optSelectProfile.Checked Then
                If cboScanprofiles.SelectedItem.ToString() <> "--Select a Profile--" Then
                    If ToolTip1.Active Then
                        ToolTip1.Hide(Me)
                    End If
                    Return True
                Else
                    ShowBaloonTooltip(ToolTip1, "Select a valid scan profile.", cboScanprofiles, "SELLETO", ToolTipIcon.Info)
                    ShowBaloonTooltip(ToolTip1, "Select a valid scan profile.", cboScanprofiles, "SELLETO", ToolTipIcon.Info)
                    Return False
                End If
            Else

            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "Validate", String.Empty)
        Finally
            IsDirty = True
        End Try
    End Function

    ''' <summary>
    ''' Only checked nodes that have a parent count, so a checked top-level domain alone does not
    ''' pass; the search stops at the first checked lower node. The untyped parameter is late-bound
    ''' under Option Strict Off.
    ''' </summary>
    Private Function IsNodeSelectedInTree(ByRef TreeView) As Boolean

        Dim blnNodeSelected As Boolean = False
        For Each cNode As TreeNode In TreeView.nodes
            If cNode.Checked And cNode.Parent IsNot Nothing Then
                blnNodeSelected = True
                Exit For
            Else
                SearchInSubNodes(cNode, blnNodeSelected)
                If blnNodeSelected Then
                    Exit For
                End If
            End If
        Next cNode
        Return blnNodeSelected
    End Function

    ''' <summary>
    ''' Depth-first search that reports through the ByRef flag; each loop stops as soon as the flag
    ''' is set.
    ''' </summary>
    Private Sub SearchInSubNodes(ByVal SubNode As TreeNode, ByRef blnNodeSelected As Boolean)
        If SubNode.Checked And SubNode.Parent IsNot Nothing Then
            blnNodeSelected = True
        Else
            For Each mSubNode As TreeNode In SubNode.Nodes
                SearchInSubNodes(mSubNode, blnNodeSelected)
                If blnNodeSelected Then
                    Exit For
                End If
            Next mSubNode
        End If
    End Sub

    ''' <summary>
    ''' Opens the scan profile dialog in create-new mode, seeded with the text of the selected
    ''' profile; nothing happens when no entry is selected.
    ''' </summary>
    Private Sub cmdNewProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewProfile.Click
        Dim strScanProfile As String = String.Empty
        Dim strNewProfileName As String = String.Empty

        Try
            If cboScanprofiles.Items.Count > 0 Then
                If cboScanprofiles.SelectedIndex >= 0 Then
                    strScanProfile = GetItemString(cboScanprofiles, cboScanprofiles.SelectedIndex)
                    InvokeScanProfileDialog(cboScanprofiles, strScanProfile, ScanProfile.ScanProfileCreationDispositionEnum.spDispositionCreateNew, strNewProfileName, UserProfInfoObject.AppPath, UserProfInfoObject.ErrorLogFileName, 1)
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CmdNewprofile_Click_1", String.Empty)
        End Try

    End Sub

    Private Sub cmdEditProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditProfile.Click
        Dim strScanProfile As String = String.Empty
        Dim strSourceProfileName As String = String.Empty

        Try
            If cboScanprofiles.Items.Count > 0 Then
                If cboScanprofiles.SelectedIndex >= 0 Then
                    ' Entries whose item data is -1 are not opened for editing.
                    If GetItemData(cboScanprofiles, cboScanprofiles.SelectedIndex) <> -1 Then
                        strScanProfile = GetItemString(cboScanprofiles, cboScanprofiles.SelectedIndex)
                        InvokeScanProfileDialog(cboScanprofiles, strScanProfile, ScanProfile.ScanProfileCreationDispositionEnum.spDispositionEditExisting, strSourceProfileName, UserProfInfoObject.AppPath, UserProfInfoObject.ErrorLogFileName, 1)
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "cmdEditProfile_Click", String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Edit stays disabled while the placeholder entry is selected; in create mode every change is
    ''' saved into the profile object at once.
    ''' </summary>
    Private Sub cboScanprofiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScanprofiles.SelectedIndexChanged
        Try
            If cboScanprofiles.Items.Count > 0 Then
                If cboScanprofiles.SelectedItem.ToString() = "--Select a Profile--" Then
                    cmdEditProfile.Enabled = False
                Else
                    cmdEditProfile.Enabled = True
                End If
            End If
            If UserProfInfoObject.OperationMode = UserProfileInfo.Modes.Create Then
                Save()
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "cboScanprofiles_SelectedIndexChanged", String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' Handles both option buttons: the combo handler is rerun, then the profile controls and the
    ''' tree are enabled according to which option is checked. On Error Resume Next skips any
    ''' failing step and the rest still runs.
    ''' </summary>
    Private Sub optSelectProfile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSelectProfile.CheckedChanged, optServers.CheckedChanged

        On Error Resume Next

        If cboScanprofiles.Items.Count > 0 Then
            cboScanprofiles_SelectedIndexChanged(sender, e)
        End If
        cboScanprofiles.Enabled = optSelectProfile.Checked
        ' This overrides the Edit button state set by the combo handler above.
        cmdEditProfile.Enabled = optSelectProfile.Checked
        cmdNewProfile.Enabled = optSelectProfile.Checked
        tvwEnterprise.Enabled = optServers.Checked

        If UserProfInfoObject.OperationMode = UserProfileInfo.Modes.Create Then
            Save()
        End If

    End Sub

#End Region

#Region "Get Selected Servers"

    ''' <summary>
    ''' Reads two levels, each top-level node and its direct children, and adds every checked child
    ''' keyed by its full tree path, with the text after the first backslash as the value. Example:
    ''' domain CORP with computer SRV01 gives key "CORP\SRV01" and value "SRV01".
    ''' </summary>
    Public Sub GetSelectedServers(ByVal Serverlist As Dictionary(Of String, String))
        Dim strComputerName As String
        Dim arrCompName() As String = Nothing
        Dim ndFirstNode, ndParentNode As TreeNode

        Try
            For Each ndFirstNode In tvwEnterprise.Nodes
                For Each ndParentNode In ndFirstNode.Nodes
                    If (ndParentNode.Checked) Then
                        Dim ComputerpathinForest As String = String.Empty
                        strComputerName = ndParentNode.FullPath
                        ComputerpathinForest = ndParentNode.FullPath
                        ' InStr returns 0 when there is no backslash, which compares equal to
                        ' False under Option Strict Off, so the whole path is kept.
                        If InStr(strComputerName, "\") <> False Then
                            strComputerName = Mid(strComputerName, InStr(strComputerName, "\") + 1)
                        End If
                        ' Dictionary.Add throws on a duplicate key; the Catch logs it and no
                        ' further nodes are added.
                        Serverlist.Add(ComputerpathinForest, strComputerName)
                    End If
                Next ndParentNode
            Next ndFirstNode
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSelectedServers", String.Empty)
        End Try

    End Sub


#End Region

    ''' <summary>
    ''' Leaving the page runs Validate, which in servers mode saves the selection; its result is not
    ''' used here.
    ''' </summary>
    Public Overrides Sub Deactivate()
        Try
            Validate()
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSelectedServers", String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' Servers mode stores the checked computers, clears the profile name and sets Server mode.
    ''' Profile mode loads the chosen profile's computers through GetComputerListView unless the
    ''' placeholder is selected, then stores the profile name and ScanProfile mode.
    ''' </summary>
    Public Overrides Sub Save()
        If optServers.Checked = True Then
            Dim SelectedServerList As New Dictionary(Of String, String)
            Call GetSelectedServers(SelectedServerList)
            UserProfInfoObject.SelectedServers = SelectedServerList
            UserProfInfoObject.SelectedScanProfileName = If(optServers.Checked = True, String.Empty, cboScanprofiles.SelectedItem.ToString())
            UserProfInfoObject.ScanProfileMode = IIf(optServers.Checked = True, UserProfileInfo.ProfileType.Server, UserProfileInfo.ProfileType.ScanProfile)
        Else
            Dim lstSelectedScanprofileComputers As New Dictionary(Of String, String)
            If cboScanprofiles.SelectedItem.ToString() <> "--Select a Profile--" Then
                Call GetComputerListView(cboScanprofiles.SelectedItem.ToString(), lstSelectedScanprofileComputers, UserProfInfoObject.AppPath, UserProfInfoObject.ErrorLogFileName)
            End If
            UserProfInfoObject.SelectedServers = lstSelectedScanprofileComputers
            UserProfInfoObject.SelectedScanProfileName = IIf(optServers.Checked = True, String.Empty, cboScanprofiles.SelectedItem.ToString())
            UserProfInfoObject.ScanProfileMode = IIf(optServers.Checked = True, UserProfileInfo.ProfileType.Server, UserProfileInfo.ProfileType.ScanProfile)

        End If
    End Sub

    ''' <summary>
    ''' Scans the top-level nodes from the first for one whose Text equals strDomain. Expanding
    ''' raises AfterExpand, which loads the domain's computers on first expansion. The select-only
    ''' path forces Checked to False then True, so it ends checked, and runs it through NodeClick.
    ''' bExit stays True until a match is found.
    ''' </summary>
    Private Sub ExpandDomainNode(ByRef strDomain As String, Optional ByRef blnOnlySelectTheNode As Boolean = False)
        Dim bExit As Boolean
        Dim nodParentNode As TreeNode
        nodParentNode = tvwEnterprise.Nodes.Item(0)
        bExit = True
        Do While bExit And Not (nodParentNode Is Nothing)
            If nodParentNode.Text = strDomain Then
                If Not (blnOnlySelectTheNode) Then
                    nodParentNode.Expand()
                Else
                    nodParentNode.Checked = False
                    nodParentNode.Checked = True
                    tvwEnterprise_NodeClick(tvwEnterprise, New TreeNodeMouseClickEventArgs(nodParentNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
                End If
                bExit = False
            End If
            nodParentNode = nodParentNode.NextNode
        Loop
    End Sub

#Region "Tree related code"

    ''' <summary>
    ''' Each saved key is a "DOMAIN\HOST" path as built by GetSelectedServers and is replayed into
    ''' the tree.
    ''' </summary>
    Public Sub SelectServers()
        Try
            If Not tvwEnterprise Is Nothing Then
                For Each strComputerDNPath As String In UserProfInfoObject.SelectedServers.Keys
                    SelectServersInTreeForReport(tvwEnterprise, strComputerDNPath)
                Next
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "SelectServers", String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the tree and refills it with domains, optionally under a bold root node; Activate
    ''' passes ABWithRoot False, so domains become top-level nodes.
    ''' </summary>
    Public Sub FillTreeWithDomainsEX(ByRef ATTreeView As TreeView, ByRef ABOnlyDomains As Boolean, _
        Optional ByRef ABWithRoot As Boolean = True, _
        Optional ByRef AStr_SelPict As String = "computers", _
        Optional ByRef AB_Forced As Boolean = False)

        Dim bool_res As Boolean
        Dim NodeRoot As TreeNode = Nothing

        Cursor.Current = Cursors.WaitCursor
        ATTreeView.Refresh()
        LockWindowUpdate(ATTreeView.FindForm().Handle.ToInt32())

        bool_res = True
        ATTreeView.Nodes.Clear()

        If ABWithRoot Then
            If AddRootTreeNode(ATTreeView, "", NodeRoot, "net") Then
                ' The root is relabelled "Enterprise" only when the tree sits on a form named
                ' frmChooseComputers.
                If ATTreeView.FindForm().Name = "frmChooseComputers" Then
                    NodeRoot.Text = "Enterprise"
                End If
                NodeRoot.ForeColor = SystemColors.Highlight
                NodeRoot.NodeFont = New Font(DefaultFont, FontStyle.Bold)
                NodeRoot.Text = NodeRoot.Text & String.Empty
            End If
        End If

        GetDomainsEX(ATTreeView, ABOnlyDomains, ABWithRoot, AStr_SelPict, AB_Forced)

        If ABWithRoot Then
            If Not NodeRoot Is Nothing Then
                NodeRoot.Expand()
                ATTreeView.SelectedNode = NodeRoot
            End If
        End If
        bool_res = False
        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Adds a root node whose label maps known resource names case-insensitively, for example
    ''' "Registrys" becomes "Enterprise - REGISTRY", while other names are upper-cased. Returns True
    ''' only when a node was added, and False after a logged error.
    ''' </summary>
    Public Function AddRootTreeNode(ByRef objTreeview As TreeView, ByVal strInternalResourceName As String, ByRef RootNodeReference As TreeNode, Optional ByVal strNodeImage As Object = "net") As Boolean

        On Error GoTo ErrorHandler
        RootNodeReference = Nothing
        Dim bool_res As Boolean = False

        If Not objTreeview Is Nothing And Not ISEmpty(Trim$(strInternalResourceName)) Then
            If UCase(strInternalResourceName) = UCase("SystemInfos") Then
                RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("SystemInfo"), strNodeImage, strNodeImage)
            ElseIf UCase(strInternalResourceName) = UCase("Registrys") Then
                RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Registry"), strNodeImage, strNodeImage)
            ElseIf UCase(strInternalResourceName) = UCase("Users") Then
                RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Users and Groups"), strNodeImage, strNodeImage)
            ElseIf UCase(strInternalResourceName) = UCase("Resources") Then
                RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Shares and Resources"), strNodeImage, strNodeImage)
            Else
                RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase(strInternalResourceName), strNodeImage, strNodeImage)
            End If
            bool_res = True
        End If

ExitHandler:
        AddRootTreeNode = bool_res
        Exit Function

ErrorHandler:
        WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "AddRootTreeNode", String.Empty)
        bool_res = False
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Adds a node per domain from GetDomains, under Nodes(0) when ABWithRoot is set (so the root
    ''' must already exist), otherwise at the top level. Unless ABOnlyDomains is set, each gets a
    ''' torch placeholder child and is named "D" plus its text only on frmChooseComputers; with
    ''' ABOnlyDomains the name equals the text. Always returns True.
    ''' </summary>
    Private Function GetDomainsEX(ByRef ATree As TreeView, ByRef ABOnlyDomains As Boolean, ByRef ABWithRoot As Boolean, ByRef AStr_SelPict As String, ByRef ABForced As Boolean) As Boolean
        Dim strDomainName As String = String.Empty
        Dim bool_res As Boolean
        Dim lngDomainCount, i As Integer
        Dim Node As TreeNode
        Dim strBuff As String = String.Empty
        Dim var_domainlist As Object = Nothing
        Dim lngCount As Object = Nothing

        bool_res = True

        If (UserProfInfoObject.mobjUserProfile.GetDomains(var_domainlist, lngCount)) Then
            If Not IsNothing(var_domainlist) Then
                lngDomainCount = lngCount - 1
                For i = 0 To lngDomainCount
                    strBuff = var_domainlist(i)
                    If (ABWithRoot) Then
                        Node = ATree.Nodes(0).Nodes.Add("", strBuff, AStr_SelPict, AStr_SelPict)
                    Else
                        Node = ATree.Nodes.Add("", strBuff, AStr_SelPict, AStr_SelPict)
                    End If
                    If Not (ABOnlyDomains) Then
                        Node.Nodes.Add("", "Searching computers...", "torch", "torch")
                        If ATree.FindForm().Name = "frmChooseComputers" Then
                            Node.Name = "D" & Node.Text
                        End If
                    Else
                        Node.Name = Node.Text
                    End If
                Next i
            End If
        End If
        Return bool_res
    End Function

    ''' <summary>
    ''' Wraps the computer lookup with a wait cursor, frozen redraw and the Processing flag, and
    ''' re-enables the owning form afterwards.
    ''' </summary>
    Public Sub FillTreeWithComputersEX(ByRef ATTreeView As TreeView, ByRef ANodeDomain As TreeNode, Optional ByRef ABWithSelectedPicture As Boolean = True, _
            Optional ByRef AStr_SelPict As String = "greencomputer", Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True)

        Cursor.Current = Cursors.WaitCursor
        ATTreeView.Refresh()
        LockWindowUpdate(ATTreeView.FindForm().Handle.ToInt32())

        Processing = True
        GetComputersInDomainEX(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
        ATTreeView.FindForm().Enabled = True
        Processing = False
        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks mobjUtil to fill Hosts.lst with the domain's computers, then reads that domain's host
    ''' names with a forward-only, read-only recordset and adds them either under the domain node or
    ''' as the whole tree.
    ''' </summary>
    Private Function GetComputersInDomainEX(ByRef ATree As TreeView, ByRef ANodeDomain As TreeNode, ByRef ABWithSelectedPicture As Boolean, ByRef AStr_SelPict As String, Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True) As Boolean

        On Error GoTo ErrorHandler

        Dim bool_res As Boolean
        Dim oDataBaseObj As Object = Nothing
        Dim strDomainName As String
        Dim lngNbComputers As Short
        Dim oRecordSet As Object = Nothing
        Dim NodeX As TreeNode

        ' The domain name comes from the node's text when a domain node is used, otherwise from
        ' AStr_DomainName.
        If ABWithRoot And Not ANodeDomain Is Nothing Then
            strDomainName = ANodeDomain.Text
        Else
            strDomainName = AStr_DomainName
        End If

        bool_res = True

        If (mobjUtil.GetComputerListForUserProfile(CurrentPath("Hosts.lst"), strDomainName)) Then
            If (mobjUtil.OpenConnection(oDataBaseObj, CurrentPath("Hosts.lst"))) Then
                If (mobjUtil.OpenRecordSet(oRecordSet, "SELECT [Host Name] FROM [tblServers] WHERE [Domain Name]=" & Quotes(strDomainName), oDataBaseObj, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer)) Then
                    lngNbComputers = 0
                    If ABWithRoot And Not (ANodeDomain Is Nothing) Then
                        ' With no rows, the placeholder becomes an error entry and the domain
                        ' shows the "domainerror" image.
                        If (oRecordSet.EOF) Then
                            ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
                            ANodeDomain.ImageKey = "domainerror"
                            ANodeDomain.FirstNode.ImageKey = "computererror"
                            ANodeDomain.FirstNode.SelectedImageKey = "computererror"
                        Else
                            ' The placeholder is removed first; each host node is named "D" +
                            ' domain + "\" + host, so domain CORP and host SRV01 give
                            ' "DCORP\SRV01", which SelectServersInTreeForReport searches for.
                            ANodeDomain.Nodes(0).Remove()
                            Do While Not (oRecordSet.EOF)
                                NodeX = ANodeDomain.Nodes.Add("D" & ANodeDomain.Text & "\" & oRecordSet("Host Name").value, oRecordSet("Host Name").value, AStr_SelPict, AStr_SelPict)
                                ' A host is checked only when the picture key is "checked";
                                ' AfterExpand passes "unchecked".
                                NodeX.Checked = AStr_SelPict = "checked"
                                If ABWithSelectedPicture Then NodeX.SelectedImageKey = "greencomputersel"
                                lngNbComputers = lngNbComputers + 1
                                oRecordSet.MoveNext()
                            Loop
                        End If
                    Else
                        ' Without a domain node, the whole tree is replaced by the host list at
                        ' the top level.
                        ATree.Nodes.Clear()
                        If (oRecordSet.EOF) Then
                            ATree.Nodes.Add("", "No Servers/Workstations found", "domainerror")
                        Else
                            Do While Not (oRecordSet.EOF)
                                NodeX = ATree.Nodes.Add("D" & strDomainName & "\" & oRecordSet("Host Name").Value, oRecordSet("Host Name").Value, AStr_SelPict, AStr_SelPict)
                                NodeX.Checked = AStr_SelPict = "checked"
                                If ABWithSelectedPicture Then NodeX.SelectedImageKey = "greencomputersel"
                                oRecordSet.MoveNext()
                            Loop
                        End If
                    End If
                End If
            End If
        End If

ExitHandler:
        ' Runs on both success and error: a leftover placeholder is removed, and the recordset and
        ' connection are closed.
        If ABWithRoot And Not ANodeDomain Is Nothing Then
            If ANodeDomain.Nodes(0).Text = "Searching computers..." And ANodeDomain.Nodes(0).ImageKey = "torch" Then
                ANodeDomain.Nodes(0).Remove()
            End If
        End If
        mobjUtil.CloseRecordset(oRecordSet)
        mobjUtil.CloseConnection(oDataBaseObj)
        GetComputersInDomainEX = bool_res

        Exit Function

ErrorHandler:

        WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "Server Selection", "GetComputersInDomainex", String.Empty)
        bool_res = False
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' For a "DOMAIN\HOST" key, expands the domain so its computers load, then finds the node named
    ''' "D" plus the key, flips its Checked and runs it through NodeClick so the counters and parent
    ''' state update. On Error Resume Next skips a statement that fails, such as when the host is
    ''' not found.
    ''' </summary>
    Private Sub SelectServersInTreeForReport(ByRef TreeView As Object, ByRef strDomainName As String)

        On Error Resume Next

        Dim NodeX As TreeNode
        NodeX = Nothing
        Cursor.Current = Cursors.WaitCursor
        LockWindowUpdate(Me.Handle.ToInt32())
        mblnIgnoreKeyBoardInput = False
        If Not NodeX Is Nothing Then
            NodeX.ImageKey = "unchecked"
            NodeX.SelectedImageKey = "unchecked"
        Else
            ' Takes the text before the first backslash as the domain, so "CORP\SRV01" gives
            ' "CORP".
            ExpandDomainNode(Mid(strDomainName, 1, InStr(strDomainName, "\") - 1))
        End If
        ' Nodes.Find searches all levels, because host nodes sit below their domain.
        tvwEnterprise.Nodes.Find(Trim("D" & strDomainName), True)(0).Checked = IIf(tvwEnterprise.Nodes.Find(Trim("D" & strDomainName), True)(0).Checked = True, False, True)
        tvwEnterprise_NodeClick(tvwEnterprise, New TreeNodeMouseClickEventArgs(tvwEnterprise.Nodes.Find(Trim("D" & strDomainName), True)(0), Windows.Forms.MouseButtons.None, 0, 0, 0))

        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub

#End Region

End Class
