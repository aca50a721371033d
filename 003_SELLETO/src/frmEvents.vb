' Drives an events view built around a tree of domains and computers (tvwEnterprise), a data grid
' (Grd1) and a set of mode tabs. Load prepares the data handler, grid and domain tree. Expanding a
' domain fills in its computers, either all of them or only those in the active scan profile. Node
' clicks, the Enter key and tab changes all pass the current selection to the shared NodeClicked
' helper. Toolbar buttons refresh the data or hand the report query and database name, set by
' callers through properties, to report viewer, export and email helpers.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmEvents
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Taken from PannelRes.Left during Load. SetWidth reapplies it on every tab change, so
	''' switching tabs restores the panel split captured at load.
	''' </summary>
	Public GSin_OldPannelPosition As Single
    ''' <summary>
    ''' Set to Now at load, then overwritten with TreeLastRefreshed once the domain tree has been
    ''' filled.
    ''' </summary>
    Public GDt_TreeLastRefresh As Date
    Private Const MODULE_NAME As String = "frmEvents"
    Private Const RESOURCE_CATEGORY_NAME As String = "Events"
    ''' <summary>
    ''' Stays Nothing until a profile is applied. Tree expansion and the clear-profile branch both
    ''' test it for Nothing.
    ''' </summary>
    Private mstrScanProfileName As String

    ''' <summary>
    ''' Set as the first step of Load. Resize checks it so ResizeWindow does not run on resize
    ''' events raised before Load.
    ''' </summary>
    Dim blnFormInitialized As Boolean
    Dim mstrReportHeaderName As String
    Dim mstrReportViewerSQLQuery As String
    Dim mstrReportDBName As String
    ''' <summary>
    ''' Name of a tab page to select at the end of Load. When it is empty, tabMode keeps its default
    ''' tab.
    ''' </summary>
    Dim mstrSelectedTabNameFromAP As String

    Public Property SelectedTabNameFromAP() As String
        Get
            Return mstrSelectedTabNameFromAP
        End Get
        Set(ByVal Value As String)
            mstrSelectedTabNameFromAP = Value
        End Set
    End Property

    Public Property ReportHeaderName() As String
        Get
            Return mstrReportHeaderName
        End Get
        Set(ByVal Value As String)
            mstrReportHeaderName = Value
        End Set
    End Property


    ''' <summary>
    ''' Read by the export, preview and email buttons. This form never assigns it or ReportDBName
    ''' itself, so they hold whatever a caller set.
    ''' </summary>
    Public Property ReportViewerSQLQuery() As String
        Get
            Return mstrReportViewerSQLQuery
        End Get
        Set(ByVal Value As String)
            mstrReportViewerSQLQuery = Value
        End Set
    End Property


    Public Property ReportDBName() As String
        Get
            Return mstrReportDBName
        End Get
        Set(ByVal Value As String)
            mstrReportDBName = Value
        End Set
    End Property

    Public Property ScanProfileName() As String
        Get
            Return mstrScanProfileName
        End Get
        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property


    Public ReadOnly Property ResourceCategoryName() As String
        Get
            Return RESOURCE_CATEGORY_NAME
        End Get
    End Property

    ''' <summary>
    ''' Serves both profile menu items, branching on the item's Name.
    ''' </summary>
    Private Sub tbrTools_ButtonMenuClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles applyprofile.Click, clearprofile.Click
        Dim Button As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripMenuItem)
        Dim lngScanProfileDialogResult As ScanProfileDialogResultEnum
        Dim strComputerNameField As String = ""
        Dim strNote As String = ""
        Dim blnProfileAppliedSuccess As Boolean

        Select Case Button.Name
            Case "applyprofile"
                blnProfileAppliedSuccess = InvokeScanProfileMgr(ScanProfileDialogStyleEnum.spDialogStyleApplyCancel, lngScanProfileDialogResult, cboScanProfiles, ScanProfileName, strComputerNameField)
                ' Or evaluates both sides, so the tree is reworked if the dialog returned Apply or
                ' if InvokeScanProfileMgr returned True.
                If lngScanProfileDialogResult = ScanProfileDialogResultEnum.spDialogResultApply Or blnProfileAppliedSuccess Then
                    ' Repaints the form before the tree is reworked.
                    Me.Refresh()
                    ApplyScanProfileToTree(Me, tvwEnterprise, ScanProfileName, strComputerNameField, blnProfileAppliedSuccess, strNote)
                End If
            Case "clearprofile"
                ' Clearing runs only when a profile name is set. It passes Nothing as the computer
                ' name field and True as the success flag.
                If Not IsNothing(ScanProfileName) Then
                    Call ApplyScanProfileToTree(Me, tvwEnterprise, ScanProfileName, Nothing, True, strNote)
                End If
        End Select
    End Sub

    Private Sub frmEvents_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        FormActivate(Me, RESOURCE_CATEGORY_NAME)
        ' Enables the parent's View Tree menu item each time this form becomes active.
        mdiARK.MnuViewTree.Enabled = True
    End Sub

    Private Sub frmEvents_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' The modifier flags sit above the key code in KeyData, so integer division by &H10000
        ' gives Shift = 1, Control = 2 and Alt = 4. For example, Ctrl+F (&H20046) gives 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Every key is offered to RefreshData first. Enter (13) while txtFind has focus also runs
        ' the same trimmed-text search as the find button.
        RefreshData(KeyCode, SourceControlEnum.SourceControlNothing)
        If KeyCode = 13 And txtFind.Focused Then
            SearchData(txtFind.Text.Trim, Grd1)
        End If
    End Sub

    Private Sub frmEvents_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        blnFormInitialized = True
        GDt_TreeLastRefresh = Now
        SetDataHandler(Me, RESOURCE_CATEGORY_NAME)
        ' The data handler must be set before CheckDB and the grid and tree setup that follow.
        GObj_DataHandler.CheckDB(".")
        InitializeDataGridView(Grd1)

        Dim GImg_Pic As System.Drawing.Bitmap

        GImg_Pic = mdiARK.ImgToolBar.Images("events")

        GSin_OldPannelPosition = PannelRes.Left

        ' InStr returns 0 when "T" is absent, so the marker is appended to Tag only once.
        If InStr(Me.Tag, "T") = 0 Then
            Me.Tag = Me.Tag & "T"
        End If
        SetWidth(Me, GSin_OldPannelPosition)
        SetImages(Me, mdiARK.ImgEvent)
        SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)
        ' The grid starts with no columns.
        Grd1.ColumnCount = 0
        FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)
        GDt_TreeLastRefresh = TreeLastRefreshed
        ' Called directly so the tab setup and node handling run once at load, before any tab
        ' change is raised.
        tabMode_ClickEvent(tabMode, New System.EventArgs())

        If Not ISEmpty(mstrSelectedTabNameFromAP) Then
            ' Selecting a different page raises SelectedIndexChanged, which reruns the tab handler
            ' for that page.
            tabMode.SelectedTab = tabMode.TabPages(mstrSelectedTabNameFromAP)
        End If

        GI_ActiveWindows = GI_ActiveWindows + 1
        If mdiARK.tmrAction.Enabled Then
            ' Width is five sixths of the parent's display area, plus the action pane width less
            ' tbAction's width and 3 while tmrAction is enabled. For example, a parent 1200 wide
            ' gives 1200 - 200 = 1000 before the pane adjustment.
            Me.Width = Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6 + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
        Else
            Me.Width = Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6
        End If
        ' Height is two thirds of the parent's display height, so a 900 high area gives 900 - 300
        ' = 600.
        Me.Height = Me.Parent.DisplayRectangle.Height - Me.Parent.DisplayRectangle.Height / 3
    End Sub

    Private Sub frmEvents_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Closing is vetoed for every close reason while the global Processing flag is set.
        If Processing Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmEvents_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        If blnFormInitialized = True Then
            ResizeWindow(Me)
        End If
    End Sub

    Private Sub frmEvents_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Cleanup after close is left to FormUnLoad.
        Call FormUnLoad()
    End Sub

    Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        ' SetWidth works in twips, so FraBack's pixel Left is converted before the drop offset x
        ' is added.
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
    End Sub


	Private Sub tabMode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabMode.SelectedIndexChanged
        ' Each tab change updates tab state, restores the load-time panel split and, if a node is
        ' selected, reruns the node handling for the new tab.
        Call SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
        Call SetWidth(Me, GSin_OldPannelPosition)
        If tvwEnterprise.SelectedNode Is Nothing = False Then NodeClicked(Me, False, True)
    End Sub

	Private Sub tabMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
		SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
	End Sub

	Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
		SetWidth(Me, VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)
	End Sub

    Private Sub tvwEnterprise_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown
        Dim KeyCode As Short
        Dim Shift As Short = CShort(ModifierKeys \ &H10000)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            tvwEnterprise.Focus()
            ' The parent owns a single shared context menu. It is configured for the tree,
            ' assigned to this control and shown at the click point.
            SetMenuFor("Tv", 0, 0)
            tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
            tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New Point(e.X, e.Y))
        End If

    End Sub

    Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        ' Nodes with image "net" are skipped. A node whose first child has image "torch" is
        ' treated as not yet loaded; any other expansion does nothing.
        If Node.ImageKey = "net" Then Exit Sub
        If Node.FirstNode.ImageKey = "torch" Then
            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."
            ' With no profile, every computer in the domain is loaded. Otherwise only those in the
            ' named profile are loaded, both with the "greencomputer" image.
            If IsNothing(ScanProfileName) Then
                FillTreeWithComputers(tvwEnterprise, Node, True, "greencomputer", "", True)
            Else
                Call LoadComputersForProfile(ScanProfileName, tvwEnterprise, Node, True, "greencomputer")
            End If
            ' Lets the status text and tree repaint before the message is cleared.
            System.Windows.Forms.Application.DoEvents()
            mdiARK.msg.Text = ""
        End If
    End Sub


    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        ' NodeMouseClick can fire before the TreeView updates SelectedNode, so it is set here for
        ' NodeClicked to see the clicked node.
        tvwEnterprise.SelectedNode = Node
        SetNodeSel(Node)
        NodeClicked(Me, False, True)
    End Sub

    ''' <summary>
    ''' Every toolbar button is routed here. Names that match no case, such as the numbered
    ''' _tbrTools_Button items, do nothing.
    ''' </summary>
    Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles refreshex.Click, _tbrTools_Button2.Click, preview.Click, _tbrTools_Button4.Click, print.Click, _tbrTools_Button6.Click, export.Click, _tbrTools_Button8.Click, filter.Click, _tbrTools_Button10.Click, customize.Click, _tbrTools_Button12.Click, exportplus.Click, _tbrTools_Button14.Click, printplus.Click, _tbrTools_Button16.Click, favorites.Click, email.Click
        Dim Button As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)
        ' Any error is logged with the module and method name, then the handler exits through
        ' ExitHandler.
        On Error GoTo ErrHandler
        Dim objTemp As Object
        Dim strComputerNameField As String = String.Empty
        Dim strDomainNameField As String = String.Empty
        Dim blnFocused As Boolean

        Select Case Button.Name
            Case "refreshex"
                ' The toolbar is disabled while refreshing. F5 reaches RefreshData only if tabMode
                ' or the tree can take focus, but the toolbar is re-enabled either way.
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, False)
                If tabMode.Visible And tabMode.Enabled Then
                    tabMode.Focus()
                    blnFocused = True
                ElseIf tvwEnterprise.Visible And tvwEnterprise.Enabled Then
                    tvwEnterprise.Focus()
                    blnFocused = True
                End If
                If blnFocused = True Then RefreshData(System.Windows.Forms.Keys.F5, SourceControlEnum.SourceControlNothing)
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
            Case "export"
                ' Fills the computer and domain name fields from the tree selection. Export,
                ' preview and email all pass these fields along with the query and database name.
                Call GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strComputerNameField, strDomainNameField)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowExportDialog, "", strComputerNameField, strDomainNameField)
            Case "preview"
                Call GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strComputerNameField, strDomainNameField)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, "", strComputerNameField, strDomainNameField)
            Case "print"
            Case "filter"
                frmFilter.ShowDialog(Me)
                ' Clearing the default instance makes the next use of frmFilter create a new form.
                frmFilter = Nothing
            Case "customize"
                frmCustomView.ShowDialog()
                frmCustomView = Nothing
            Case "email"
                Call GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strComputerNameField, strDomainNameField)
                EmailReportViewerDataEX(Me, ReportViewerSQLQuery, ReportDBName, "", strComputerNameField, strDomainNameField, False)
        End Select
ExitHandler:
        objTemp = Nothing
        Exit Sub

ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "tbrTools_ButtonClick")
        ' The normal re-enable step is skipped when an error jumps here, so a failed refresh
        ' re-enables the toolbar here instead.
        If Button.Name = "refreshex" Then DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
        Resume ExitHandler
    End Sub

    Private Sub Grd1_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        ' Each painted cell goes to MergeSelectedRow with column index 0. The last column is then
        ' set to fill the remaining width, at no less than 100 pixels.
        MergeSelectedRow(CType(sender, System.Windows.Forms.DataGridView), 0, e)
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100
    End Sub

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Grd1.Focus()
            ' Right-click configures the shared parent context menu for the grid and shows it at
            ' the click point.
            SetMenuFor("Grid", 0, 0)
            Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Grd1.ContextMenuStrip.Show(Grd1, New Point(e.X, e.Y))
            Grd1.ContextMenuStrip.Close()
        End If
    End Sub

    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        If e.KeyData = Keys.Return Then
            ' Enter replays a single left click on the selected node, so the keyboard follows the
            ' same selection path as the mouse.
            tvwEnterprise_NodeClick(sender, New TreeNodeMouseClickEventArgs(Me.tvwEnterprise.SelectedNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
        End If
    End Sub

    Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
        SearchData(txtFind.Text.Trim, Grd1)
    End Sub


End Class
