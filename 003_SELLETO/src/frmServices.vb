' Drives a window that shows a tree of domains and computers beside a data grid and a tab strip,
' with a toolbar for refreshing, filtering, customizing and report export, preview and e-mail.
' Load fills the tree with domains and runs the tab handler once. If SelectedTabNameFromAP has
' been set before the form is shown, Load then selects that tab. Computer nodes are filled only
' when a domain is first expanded, either plainly or through the current scan profile. Mouse
' clicks, collapses and the Enter key on the tree all go through tvwEnterprise_NodeClick into
' NodeClicked. Report actions read the domain and host from the tree and pass them, with
' ReportViewerSQLQuery and ReportDBName, to the report helpers.
Option Strict Off
Option Explicit On
Friend Class frmServices
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' GSin_OldPannelPosition is taken from PannelRes.Left during Load and passed to SetWidth again
    ''' on every tab change. GDt_TreeLastRefresh is set to Now first and then replaced by
    ''' TreeLastRefreshed once the domain fill is done.
    ''' </summary>
    Public GSin_OldPannelPosition As Single, GDt_TreeLastRefresh As Date
    Private Const RESOURCE_CATEGORY_NAME As String = "Services"
    ''' <summary>
    ''' When this holds Nothing, expanding a domain fills computers without a profile and "clear
    ''' profile" does nothing. Any other value routes both through the profile helpers.
    ''' </summary>
    Dim mstrScanProfileName As String
    ''' <summary>
    ''' Set at the very start of Load, so Resize events raised before Load skip ResizeWindow.
    ''' </summary>
    Dim blnFormInitialized As Boolean

    Dim mstrReportHeaderName As String
    Dim mstrReportViewerSQLQuery As String
    Dim mstrReportDBName As String
    ''' <summary>
    ''' Read only once, in Load, as a key into tabMode.TabPages, so it must be assigned before the
    ''' form is shown to have any effect.
    ''' </summary>
    Dim mstrSelectedTabNameFromAP As String


    Public Property SelectedTabNameFromAP() As String
        Get
            SelectedTabNameFromAP = mstrSelectedTabNameFromAP
        End Get
        Set(ByVal Value As String)
            mstrSelectedTabNameFromAP = Value
        End Set
    End Property


    Public Property ReportHeaderName() As String
        Get
            ReportHeaderName = mstrReportHeaderName
        End Get
        Set(ByVal Value As String)
            mstrReportHeaderName = Value
        End Set
    End Property
    Public Property ReportViewerSQLQuery() As String
        Get
            ReportViewerSQLQuery = mstrReportViewerSQLQuery
        End Get
        Set(ByVal Value As String)
            mstrReportViewerSQLQuery = Value
        End Set
    End Property

    Public Property ReportDBName() As String
        Get
            ReportDBName = mstrReportDBName
        End Get
        Set(ByVal Value As String)
            mstrReportDBName = Value
        End Set
    End Property

    Public Property ScanProfileName() As String
        Get
            ScanProfileName = mstrScanProfileName
        End Get
        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property
    Public ReadOnly Property ResourceCategoryName() As String
        Get
            ResourceCategoryName = RESOURCE_CATEGORY_NAME
        End Get
    End Property
    ''' <summary>
    ''' Both menu items share this handler and are told apart by their Tag text, not by their names.
    ''' </summary>
    Private Sub tbrTools_ButtonMenuClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles applyprofile.Click, clearprofile.Click
        Dim blnProfileApplied As Boolean
        Dim Button As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripMenuItem)
        Dim ScanProfileDialogResult As ScanProfileDialogResultEnum
        Dim strSelectedScanProfileName As String = ""
        Dim strMsg As String = ""
        Select Case Button.Tag
            Case "apply profile"
                blnProfileApplied = InvokeScanProfileMgr(ScanProfileDialogStyleEnum.spDialogStyleApplyCancel, ScanProfileDialogResult, cboScanProfiles, ScanProfileName, strSelectedScanProfileName)
                ' The non-short-circuit Or reapplies the tree when the dialog returned Apply or
                ' when the helper reported the profile as applied.
                If ScanProfileDialogResult = ScanProfileDialogResultEnum.spDialogResultApply Or blnProfileApplied Then
                    Refresh()
                    ApplyScanProfileToTree(Me, tvwEnterprise, ScanProfileName, strSelectedScanProfileName, blnProfileApplied, strMsg)
                End If
            Case "clear profile"
                ' Clearing passes Nothing as the selected profile and True as the applied flag,
                ' and only runs when a profile name is set.
                If Not IsNothing(ScanProfileName) Then
                    ApplyScanProfileToTree(Me, tvwEnterprise, ScanProfileName, Nothing, True, strMsg)
                End If
        End Select
    End Sub
    Private Sub frmServices_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        FormActivate(Me, RESOURCE_CATEGORY_NAME)
        mdiARK.MnuViewTree.Enabled = True
    End Sub
    Private Sub frmServices_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 shifts the modifier bits down, so Shift gives 1, Control 2
        ' and Alt 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        RefreshData(KeyCode, mVariables.SourceControlEnum.SourceControlNothing)

        ' Key code 13 is Enter. It searches the grid only while the find box has focus, after
        ' RefreshData has already seen the key.
        If KeyCode = 13 And txtFind.Focused = True Then
            SearchData(txtFind.Text.Trim, Grd1)
        End If

    End Sub
    Private Sub frmServices_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ImgRefresh As System.Drawing.Bitmap

        blnFormInitialized = True
        GDt_TreeLastRefresh = Now
        InitializeDataGridView(Grd1)

        SetDataHandler(Me, RESOURCE_CATEGORY_NAME)
        ' SetDataHandler runs first because GObj_DataHandler is used directly on the next line.
        GObj_DataHandler.CheckDB(".")

        ImgRefresh = mdiARK.ImgToolBar.Images.Item("services")
        GSin_OldPannelPosition = PannelRes.Left
        ' "T" is appended at most once. An empty Tag becomes "T", while a Tag such as "AT" is left
        ' unchanged because InStr finds the letter.
        If InStr(CStr(Me.Tag), "T") = 0 Then
            Me.Tag = Me.Tag & "T"
        End If

        SetWidth(Me, GSin_OldPannelPosition)
        SetImages(Me, mdiARK.iml16by16BMP)
        SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)

        ' Clears any designer columns so the grid starts empty before tree and tab handling fill
        ' it.
        Grd1.ColumnCount = 0

        FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)
        GDt_TreeLastRefresh = TreeLastRefreshed
        ' Called directly because no SelectedIndexChanged has fired yet. Setting SelectedTab below
        ' to a different tab raises the event and runs the handler again.
        tabMode_ClickEvent(tabMode, New System.EventArgs())

        If Not ISEmpty(mstrSelectedTabNameFromAP) Then
            tabMode.SelectedTab = tabMode.TabPages.Item(mstrSelectedTabNameFromAP)
        End If

        GI_ActiveWindows = GI_ActiveWindows + 1
        If mdiARK.tmrAction.Enabled Then
            ' The width is five-sixths of the parent's client width. When the action timer is
            ' enabled, it also gains the action pane width minus the action toolbar width and 3.
            ' For example, a 1200 width with a 300 pane and a 40 toolbar gives 1200 - 200 + 300 -
            ' 40 - 3 = 1257.
            Me.Width = Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6) + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
        Else
            Me.Width = Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6)
        End If

        ' set the height of this window to be two-thirds of it's parent
        ' window height
        Me.Height = Me.Parent.DisplayRectangle.Height - (Me.Parent.DisplayRectangle.Height / 3)
    End Sub
    Private Sub frmServices_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Starting from the incoming Cancel value keeps a cancel already requested elsewhere. The
        ' global Processing flag can only add a cancel, never remove one.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        If Processing Then Cancel = True
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub frmServices_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        If blnFormInitialized = True Then
            ResizeWindow((Me))
        End If
    End Sub
    Private Sub frmServices_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FormUnLoad()
    End Sub
    Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub
    Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub
    Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        ' FraBack.Left is converted from pixels to twips and the drop offset x is added to give
        ' the new panel width.
        SetWidth(Me, Compatibility.VB6.PixelsToTwipsX(FraBack.Left) + x)
    End Sub
    Private Sub tabMode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabMode.SelectedIndexChanged

        SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
        SetWidth(Me, GSin_OldPannelPosition)
        ' NodeClicked is skipped when nothing is selected in the tree.
        If Not tvwEnterprise.SelectedNode Is Nothing Then NodeClicked(Me, False, True)

    End Sub
    Private Sub tabMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, Compatibility.VB6.PixelsToTwipsX(FraBack.Left) + x)
    End Sub
    Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, Compatibility.VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)
    End Sub
    Private Sub tvwEnterprise_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            tvwEnterprise.Focus()
            SetMenuFor("Tv", 0, 0)
            tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
            tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub
	Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' Nodes with the "net" image are never populated here. Other nodes whose first child
        ' carries the "torch" image still hold their placeholder and are filled now.
        If Node.ImageKey = "net" Then
            'Do Nothing
        ElseIf Node.FirstNode.ImageKey = "torch" Then
            'First Child is a place holder for dummy search
            'This node is not expanded before
            'Check if the treenode visible expand and  then start expaning
            'i.e. This treenode has to populate
            'First remove those place holder nodes

            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."

            ' Without a scan profile every computer of the domain is loaded; with one, only those
            ' the profile helper returns.
            If IsNothing(ScanProfileName) Then
                FillTreeWithComputers(tvwEnterprise, Node, True, "greencomputer", "", True)
            Else
                LoadComputersForProfile(ScanProfileName, tvwEnterprise, Node, True, "greencomputer")
            End If

            ' Lets the status text repaint and pending messages run before the status text is
            ' cleared.
            System.Windows.Forms.Application.DoEvents()
            mdiARK.msg.Text = ""

        End If
	End Sub
    Private Sub tvwEnterprise_AfterCollapse(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterCollapse
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        ' A synthetic click with no button makes a collapse select the collapsed node and refresh
        ' the views, just as clicking it would.
        tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(Node, Windows.Forms.MouseButtons.None, 0, 0, 0))

    End Sub
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        tvwEnterprise.SelectedNode = Node
        SetNodeSel(Node)
        NodeClicked(Me, False, True)

    End Sub
    Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _tbrTools_Button16.Click, _tbrTools_Button14.Click, _tbrTools_Button12.Click, _tbrTools_Button10.Click, _tbrTools_Button8.Click, _tbrTools_Button6.Click, _tbrTools_Button4.Click, _tbrTools_Button2.Click, refreshex.Click, preview.Click, print.Click, export.Click, filter.Click, customize.Click, exportplus.Click, printplus.Click, favorites.Click, email.Click
        Dim blnSetFocus As Boolean
        Dim Button As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)
        ' Any runtime error jumps to ErrHandler, which logs it and resumes at Cleanup.
        On Error GoTo ErrHandler
        Dim ctlDomain As Object
        Dim strDomain As String = String.Empty
        Dim strHost As String = String.Empty

        ' Buttons are matched by Name, so the numbered _tbrTools_Button items fall through the
        ' Select without doing anything.
        Select Case Button.Name
            Case "refreshex"
                ' Toolbar icons are disabled for the length of the refresh and re-enabled either
                ' after it or in ErrHandler if it fails.
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, False)
                ' Focus is moved to the tab strip, or else to the tree, before refreshing. If
                ' neither can take focus, no refresh runs.
                If (tabMode.Visible And tabMode.Enabled) Then
                    tabMode.Focus()
                    blnSetFocus = True
                ElseIf (tvwEnterprise.Visible And tvwEnterprise.Enabled) Then
                    tvwEnterprise.Focus()
                    blnSetFocus = True
                End If
                If (blnSetFocus = True) Then
                    ' 116 equals Keys.F5, the same code a key press passes to RefreshData through
                    ' the form's KeyDown handler.
                    RefreshData(116, mVariables.SourceControlEnum.SourceControlNothing)
                End If
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)

            Case "export"
                ' Export, preview and e-mail each resolve the domain and host from the current
                ' tree selection just before calling the report helper.
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomain, strHost)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowExportDialog, "", strDomain, strHost)
            Case "preview"
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomain, strHost)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, "", strDomain, strHost)
            Case "print"
                Exit Sub
            Case "filter"
                frmFilter.ShowDialog(Me)
                frmFilter = Nothing

            Case "customize"
                frmCustomView.ShowDialog()

            Case "email"
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomain, strHost)
                EmailReportViewerDataEX(Me, ReportViewerSQLQuery, ReportDBName, "", strDomain, strHost, False)
        End Select
Cleanup:
        ctlDomain = Nothing
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, "frmServices", "tbrTools_ButtonClick")
        ' Only the refresh path disabled the icons, so only that path re-enables them after an
        ' error.
        If Button.Name = "refreshex" Then DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
        Resume Cleanup
    End Sub
    Private Sub Grd1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        ' Runs for every painted cell, so the last column is set to fill the remaining width, with
        ' at least 100 pixels, whatever columns the grid currently holds.
        MergeSelectedRow(sender, 0, e)
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100
    End Sub

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Grd1.Focus()
            ' The shared context menu from mdiARK is set up for the grid and attached to it before
            ' it is shown at the click point.
            SetMenuFor("Grid", 0, 0)
            Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Grd1.ContextMenuStrip.Show(Grd1, New System.Drawing.Point(e.X, e.Y))
            Grd1.ContextMenuStrip.Close()

        End If
    End Sub

    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        ' KeyData includes modifier bits, so only a plain Enter, without Shift, Control or Alt,
        ' matches.
        If e.KeyData = Keys.Enter Then
            ' Builds a single left click on the selected node so Enter acts like clicking it.
            tvwEnterprise_NodeClick(sender, New TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
        End If
    End Sub

    Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
        ' Uses the same trimmed search as pressing Enter in the find box.
        SearchData(txtFind.Text.Trim, Grd1)
    End Sub
End Class
