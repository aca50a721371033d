' Hosts a child window of the mdiARK parent that shows a domain and computer tree beside a results
' grid and tabs. Selecting a tree node, changing tabs, collapsing a node or pressing Enter on the
' tree ends in NodeClicked, which works from the selected node and the current tab. Expanding a
' domain fills in its computers, either all of them or only those of the current scan profile.
' Toolbar items are dispatched by item Name into refresh, export, preview, filter and customize
' actions, and profile menu items apply or clear a scan profile on the tree. Callers set the
' public properties before the form loads, because Load reads SelectedTabNameFromAP and later
' handlers read ScanProfileName and the report settings.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Friend Class frmRasInfo
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Splitter position captured from PannelRes.Left during Load; tab changes pass it to SetWidth
    ''' to restore the panel layout.
    ''' </summary>
    Public GSin_OldPannelPosition As Single
    ''' <summary>
    ''' Set to Now at the start of Load and then replaced by TreeLastRefreshed once the tree has
    ''' been filled.
    ''' </summary>
    Public GDt_TreeLastRefresh As Date
    ''' <summary>
    ''' Key passed to FormActivate, SetDataHandler and SetTabSel, and exposed through
    ''' ResourceCategoryName.
    ''' </summary>
    Const RESOURCE_CATEGORY_NAME As String = "RASInfos"
    Dim mstrScanProfileName As String
    ''' <summary>
    ''' Set at the start of Load, so Resize events raised before Load skip ResizeWindow, while the
    ''' Width and Height assignments at the end of Load do reach it.
    ''' </summary>
    Dim blnFormInitialized As Boolean 'Flag which indicate whether form_load is done or not.
    Dim mstrReportHeaderName As String
    Dim mstrReportViewerSQLQuery As String
    Dim mstrReportDBName As String
    ''' <summary>
    ''' Name of the tab page to open first; Load reads it once, so it must be set before the form is
    ''' shown.
    ''' </summary>
    Private mstrSelectedTabNameFromAP As String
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
    ''' Handles the apply and clear profile menu items by their Name. The cast to ToolStripMenuItem
    ''' assumes the sender is one of these menu items.
    ''' </summary>
    Private Sub tbrTools_ButtonMenuClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles applyprofile.Click, clearprofile.Click

        Dim eventSenderToolStripMenuItem As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripMenuItem)

        Dim lngScanProfileDialogResult As mVariables.ScanProfileDialogResultEnum
        Dim strProfileName As String
        Dim strServerName As String
        Dim bolSpLoaded As Boolean
        strProfileName = ""
        strServerName = ""

        Select Case eventSenderToolStripMenuItem.Name

            Case "applyprofile"
                'LoadScanProfile

                bolSpLoaded = InvokeScanProfileMgr(mVariables.ScanProfileDialogStyleEnum.spDialogStyleApplyCancel, lngScanProfileDialogResult, cboScanProfiles, ScanProfileName, strProfileName)
                ' The tree is rebuilt if the dialog returned Apply or if InvokeScanProfileMgr
                ' reports a loaded profile. Because Or evaluates both sides, a profile can be
                ' reapplied without Apply being pressed.
                If lngScanProfileDialogResult = mVariables.ScanProfileDialogResultEnum.spDialogResultApply Or bolSpLoaded = True Then
                    ' Repaints the form before ApplyScanProfileToTree runs, so the closed dialog's
                    ' area is drawn again first.
                    Me.Refresh()

                    ApplyScanProfileToTree(Me, tvwEnterprise, ScanProfileName, strProfileName, bolSpLoaded, strServerName)
                End If

            Case "clearprofile"
                'LoadScanProfile
                If Not IsNothing(ScanProfileName) Then
                    ' Passes Nothing as the profile name together with True. This runs only when
                    ' ScanProfileName is not Nothing, so an empty string still reaches this call.
                    ApplyScanProfileToTree(Me, tvwEnterprise, ScanProfileName, Nothing, True, strServerName)
                End If

        End Select

    End Sub
#Region "Form Control Events"
    Private Sub frmUser_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        FormActivate(Me, RESOURCE_CATEGORY_NAME)
        ' Each activation turns the parent's View Tree menu item back on for this window.
        mdiARK.MnuViewTree.Enabled = True
    End Sub

    Private Sub frmUser_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Every key pressed on the form goes to RefreshData as its key code with no source
        ' control. The F5 toolbar path uses this same routine.
        RefreshData((KeyCode), SourceControlEnum.SourceControlNothing)
    End Sub

    Private Sub frmUser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Dim CarrImage As Bitmap

        blnFormInitialized = True
        GDt_TreeLastRefresh = Now
        InitializeDataGridView(Grd1)
        SetDataHandler(Me, RESOURCE_CATEGORY_NAME)
        ' The data handler is chosen by SetDataHandler on the line above, so CheckDB must run
        ' after it.
        GObj_DataHandler.CheckDB(".")

        CarrImage = mdiARK.ImgToolBar.Images.Item("rasinfo")
        GSin_OldPannelPosition = PannelRes.Left
        ' Appends the "T" marker to Tag only if it is missing, so reloading never doubles it.
        If InStr(Tag, "T") = 0 Then
            Tag = Tag & "T"
        End If
        SetWidth(Me, GSin_OldPannelPosition)
        SetImages(Me, mdiARK.iml16by16BMP)
        SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)

        ' Clears all grid columns before the first tab and node selection fill the grid.
        Grd1.ColumnCount = 0

        FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)

        GDt_TreeLastRefresh = TreeLastRefreshed
        If Not mGlob.ISEmpty(mstrSelectedTabNameFromAP) Then
            tabMode.SelectedTab = tabMode.TabPages(mstrSelectedTabNameFromAP)
        End If
        ' Called directly because assigning SelectedTab may not raise SelectedIndexChanged, for
        ' example when the wanted tab is already selected. This makes sure the tab-specific setup
        ' always runs once.
        tabMode_ClickEvent(tabMode, New System.EventArgs())

        ' Counts open child windows.
        GI_ActiveWindows = GI_ActiveWindows + 1
        If mdiARK.tmrAction.Enabled Then
            ' Sizes the form from the parent's client area, e.g. a width of 1200 gives 1200 - 200
            ' = 1000. When the action timer is enabled the action pane width is added and the
            ' tbAction width and 3 are taken off.
            Width = Parent.DisplayRectangle.Width - (Parent.DisplayRectangle.Width / 6) + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
        Else
            Width = Parent.DisplayRectangle.Width - (Parent.DisplayRectangle.Width / 6)
        End If
        ' For example, a client height of 900 gives 900 - 300 = 600. Fractional results are
        ' rounded on conversion to Integer.
        Height = Parent.DisplayRectangle.Height - (Parent.DisplayRectangle.Height / 3)
    End Sub

    Private Sub frmUser_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Closing is refused while Processing is true; otherwise the incoming Cancel value is
        ' kept.
        If Processing Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmUser_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FormUnLoad()
    End Sub

    Private Sub frmUser_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        If blnFormInitialized Then
            ResizeWindow(Me)
        End If
    End Sub

#End Region

    Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Converts the grid frame's pixel Left to twips and adds the drop x offset to reposition the
    ''' splitter. The panel is then sent behind the other controls.
    ''' </summary>
    Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
        PannelRes.SendToBack()
    End Sub

    ''' <summary>
    ''' Runs on tab change and once from Load. It reapplies the stored panel width and refreshes
    ''' results only if a tree node is already selected.
    ''' </summary>
    Private Sub tabMode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabMode.SelectedIndexChanged
        SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
        SetWidth(Me, GSin_OldPannelPosition)
        If Not tvwEnterprise.SelectedNode Is Nothing Then
            NodeClicked(Me, False, True)
        End If
    End Sub

    Private Sub tabMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
        PannelRes.SendToBack()
    End Sub

    Private Sub tvwEnterprise_AfterCollapse(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterCollapse
        ' Routes a collapse through the node click handler with a synthetic event, so the
        ' collapsed node becomes selected and the results refresh.
        tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(eventArgs.Node, Windows.Forms.MouseButtons.None, 0, 0, 0))
    End Sub

    Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)

        SetWidth(Me, VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)
        PannelRes.SendToBack()

    End Sub

    Private Sub tvwEnterprise_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown

        ' SetMenuFor prepares the shared parent context menu for the tree before it is attached
        ' and shown at the click point.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            tvwEnterprise.Focus()
            SetMenuFor("Tv", 0, 0)
            tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
            tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New Point(e.X, e.Y))
        End If


    End Sub

    Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' Network nodes are skipped. Otherwise a first child with the "torch" image marks a domain
        ' whose computers have not been loaded yet, so a domain that is already filled is not
        ' searched again.
        If Node.ImageKey = "net" Then
        ElseIf Node.FirstNode.ImageKey = "torch" Then
            ' Searching
            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."
            'Getting server for current domain
            If ISEmpty(ScanProfileName) Then
                ' With no scan profile, all computers of the domain are listed; with a profile,
                ' LoadComputersForProfile fills the node instead.
                FillTreeWithComputers(tvwEnterprise, Node, True, "greencomputer", "", True)
            Else
                LoadComputersForProfile(ScanProfileName, tvwEnterprise, Node, True, "greencomputer")
            End If
            ' Processes pending messages so the status text and new nodes paint before the message
            ' is cleared.
            System.Windows.Forms.Application.DoEvents()
            mdiARK.msg.Text = ""
        End If

    End Sub

    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' Selects the node before NodeClicked runs, so that routine works on the clicked node.
        tvwEnterprise.SelectedNode = Node
        SetNodeSel(Node)
        NodeClicked(Me, False, True)
    End Sub

    Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _tbrTools_Button8.Click, export.Click, _tbrTools_Button10.Click, filter.Click, _tbrTools_Button6.Click, preview.Click, _tbrTools_Button2.Click, print.Click, _tbrTools_Button4.Click, favorites.Click, _tbrTools_Button16.Click, printplus.Click, _tbrTools_Button12.Click, customize.Click, _tbrTools_Button14.Click, exportplus.Click, refreshex.Click

        Dim eventSenderToolStripButton As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)

        On Error GoTo ErrHandler
        Dim P_strServerName As Object
        Dim strServerName As String = String.Empty
        Dim strDomainName As String = String.Empty
        Dim blnActivateFlag As Boolean
        ' Actions are chosen by the ToolStrip item's Name. Any runtime error is logged with
        ' WriteToLog and control resumes at ExitHandler.
        Select Case eventSenderToolStripButton.Name
            Case "refreshex"
                ' Refresh first moves focus to the tabs or, failing that, the tree. It sends F5
                ' only when one of them is visible and enabled.
                If tabMode.Visible And tabMode.Enabled Then
                    tabMode.Focus()
                    blnActivateFlag = True
                ElseIf tvwEnterprise.Visible And tvwEnterprise.Enabled Then
                    tvwEnterprise.Focus()
                    blnActivateFlag = True
                End If
                If blnActivateFlag Then
                    RefreshData(System.Windows.Forms.Keys.F5, SourceControlEnum.SourceControlNothing)
                End If
            Case "export" 'Export Record
                ' The domain and server variables given to GetDomain_Host are then passed, with
                ' the report query and database name properties, to the report viewer in export
                ' mode.
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomainName, strServerName)
                'UPGRADE_WARNING: Couldn't resolve default property of object GObj_DataHandler.gstr_resource. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ShowReportViewerEX(Me, mstrReportViewerSQLQuery, mstrReportDBName, ReportViewerShowTypeEnum.ShowExportDialog, "", strDomainName, strServerName)
            Case "preview"
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomainName, strServerName)
                'UPGRADE_WARNING: Couldn't resolve default property of object GObj_DataHandler.gstr_resource. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ShowReportViewerEX(Me, mstrReportViewerSQLQuery, mstrReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, "", strDomainName, strServerName)
            Case "print"
            Case "filter"
                'UPGRADE_WARNING: Form method frmFilter.Show has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                frmFilter.ShowDialog(Me)
                'UPGRADE_NOTE: Object frmFilter may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                frmFilter = Nothing
            ' After the modal dialog the default instance is set to Nothing, so the next access
            ' creates a fresh form, as with frmFilter above.
            Case "customize"
                frmCustomView.ShowDialog()
                'UPGRADE_NOTE: Object frmCustomView may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                frmCustomView = Nothing
        End Select
ExitHandler:
        P_strServerName = Nothing
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, "frmRASInfo", "tbrTools_ButtonClick")
        Resume ExitHandler
    End Sub

    Private Sub Grd1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting

        ' Column 0 is merged on every cell paint. The group members tab also merges the
        ' Description column when IsFieldPresentInGrid finds it, where -1 means the column is
        ' absent.
        MergeSelectedRow(sender, 0, e)
        'Now, read the value of last fixed column(Colm 1)
        If sender.ColumnCount > 1 Then
            '2. CASE -2 If In Group, ListInGroup..... i.e 04, 05 scenarios
            'UPGRADE_WARNING: Couldn't resolve default property of object sender.ColumnCount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

            'UPGRADE_WARNING: Couldn't resolve default property of object GObj_DataHandler.gstr_resource. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If GObj_DataHandler.gstr_resource <> "Reports" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object GObj_DataHandler.GStr_Tab. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If GObj_DataHandler.GStr_Tab = "RASInfo-Group-Members" Then
                    Dim sColumnIndex As Short
                    sColumnIndex = IsFieldPresentInGrid(Grd1, "[" & "Description" & "]")
                    If sColumnIndex <> -1 Then
                        MergeSelectedRow(sender, sColumnIndex, e)
                    End If
                End If
            ElseIf sender.ColumnCount >= 1 Then
                'Nothing to merge
            End If
        End If
        ' On each paint the last column is set to fill the remaining grid width, with at least 100
        ' pixels.
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100
    End Sub

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown

        ' Uses the same shared parent context menu as the tree, prepared for "Grid".
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Grd1.Focus()
            SetMenuFor("Grid", 0, 0)
            Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Grd1.ContextMenuStrip.Show(Grd1, New Point(e.X, e.Y))
            Grd1.ContextMenuStrip.Close()
        End If
    End Sub

  Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
    If e.KeyData = Keys.Enter Then
      ' Enter acts like a left click on the current selection, reusing the node click path.
      tvwEnterprise_NodeClick(sender, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
    End If

  End Sub
End Class
