' Hosts the Users view: an enterprise tree of domains and computers beside a grid, with tabs
' choosing what the grid shows. Load sets up the grid and data handler, fills the tree with
' domains, selects a tab and sizes the form to its parent. Tree clicks, tab changes, keys and
' toolbar buttons all lead into shared helpers such as NodeClicked, RefreshData and the report
' viewer routines. Those helpers see the current tab and resource through GObj_DataHandler. The
' scan profile name kept on the form limits which computers are loaded when a domain node is
' expanded.
#Region "Imports"
Imports Microsoft.VisualBasic
Imports System
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

Friend Class frmUser
	Inherits System.Windows.Forms.Form
	#Region "Variables"

	#Region "Public Variables"
	''' <summary>
	''' Panel position read from PannelRes.Left at load; SetWidth is called with it again on every
	''' tab change to restore the layout.
	''' </summary>
	Public GSin_OldPannelPosition As Single
	Public GDt_TreeLastRefresh As Date
	''' <summary>
	''' Set at the start of Load, so Resize only calls ResizeWindow once loading has begun,
	''' including for the width and height set at the end of Load.
	''' </summary>
	Private blnFormInitialized As Boolean
	#End Region

	#Region "Private Variables or Resources"
    ''' <summary>
    ''' Category key passed to FormActivate, SetDataHandler and SetTabSel so the shared helpers
    ''' treat this form as the Users resource.
    ''' </summary>
    Private Const RESOURCE_CATEGORY_NAME As String = "Users"
	Private mstrScanProfileName As String
	#End Region

    #Region "Private Properties"
    ''' <summary>
    ''' Backing fields for the report properties; export, preview and email pass the query and
    ''' database name to the report routines.
    ''' </summary>
    Private mstrReportHeaderName As String
    Private mstrReportViewerSQLQuery As String
    Private mstrReportDBName As String
    ''' <summary>
    ''' Tab to preselect on load; it must be set before the form loads to have any effect.
    ''' </summary>
    Private mstrSelectedTabNameFromAP As String
    #End Region

    #End Region

	#Region "Properties"

    Public Property SelectedTabNameFromAP() As String
        Get
            SelectedTabNameFromAP = Me.mstrSelectedTabNameFromAP
        End Get
        Set(ByVal Value As String)
            Me.mstrSelectedTabNameFromAP = Value
        End Set
    End Property

    Public Property ReportHeaderName() As String
		Set(ByVal Value As String)
			mstrReportHeaderName = Value
		End Set
		Get
			ReportHeaderName = mstrReportHeaderName
		End Get
	End Property

	Public Property ReportViewerSQLQuery() As String
		Set(ByVal Value As String)
			mstrReportViewerSQLQuery = Value
		End Set
		Get
			ReportViewerSQLQuery = mstrReportViewerSQLQuery
		End Get
	End Property

	Public Property ReportDBName() As String
		Set(ByVal Value As String)
			mstrReportDBName = Value
		End Set
		Get
			ReportDBName = mstrReportDBName
		End Get
	End Property

	Public Property ScanProfileName() As String
		Get
			Return (mstrScanProfileName)
		End Get
		Set(ByVal Value As String)
			mstrScanProfileName = Value
		End Set
	End Property

	Public ReadOnly Property ResourceCategoryName() As String
		Get
			Return (RESOURCE_CATEGORY_NAME)
		End Get
	End Property
	#End Region

	#Region "Events"
	''' <summary>
	''' Both profile menu items end in ApplyScanProfileToTree; apply first asks the profile manager
	''' for a profile, while clear passes Nothing as the new profile.
	''' </summary>
	Private Sub tbrTools_ButtonMenuClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles applyprofile.Click, clearprofile.Click
		Dim mnuToolEvent As System.Windows.Forms.ToolStripMenuItem = CType(eventSender, System.Windows.Forms.ToolStripMenuItem)
        Dim objWinSectionData As Object
        Dim objTreeView As System.Windows.Forms.TreeView
        Dim pblnRetVal As Boolean
        Dim peDialogResult As mVariables.ScanProfileDialogResultEnum
		Dim pstrProfileName As String = ""
		Dim pstrErrorDescription As String = ""

		Select Case mnuToolEvent.Name
			Case "applyprofile"
				pblnRetVal = InvokeScanProfileMgr(mVariables.ScanProfileDialogStyleEnum.spDialogStyleApplyCancel, peDialogResult, cboScanProfiles, Me.ScanProfileName, pstrProfileName)

				' Or evaluates both sides, so the tree is updated when the dialog returned Apply
				' or when the manager call itself returned True.
				If peDialogResult = mVariables.ScanProfileDialogResultEnum.spDialogResultApply Or pblnRetVal Then
                    Me.Refresh()
                    objWinSectionData = Me
                    objTreeView = tvwEnterprise
                    mGlob.ApplyScanProfileToTree(objWinSectionData, objTreeView, Me.ScanProfileName, pstrProfileName, pblnRetVal, pstrErrorDescription)
                    ' Writes the tree reference handed back by the helper into the form's field.
                    tvwEnterprise = objTreeView
                End If
            Case "clearprofile"
                ' Clearing is only attempted once a profile name has been set on this form.
                If Not IsNothing(Me.ScanProfileName) Then
                    objWinSectionData = Me
                    objTreeView = tvwEnterprise
                    mGlob.ApplyScanProfileToTree(objWinSectionData, objTreeView, Me.ScanProfileName, Nothing, True, pstrErrorDescription)
                    tvwEnterprise = objTreeView
                End If
        End Select

	End Sub
	
	''' <summary>
	''' Each activation re-registers the form with the shared code under its category and enables
	''' the View Tree menu.
	''' </summary>
	Private Sub frmUser_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        mGlob.FormActivate(Me, RESOURCE_CATEGORY_NAME)
		mdiARK.MnuViewTree.Enabled = True
	End Sub

	Private Sub frmUser_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' Integer division by &H10000 drops the key code and keeps the modifier bits, e.g.
		' Shift+Enter (&H10000 + 13) gives 1.
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		' Every key is passed to RefreshData first; Enter then also runs a search, but only while
		' the find box has focus.
		RefreshData(KeyCode, SourceControlEnum.SourceControlNothing)

		Select Case KeyCode
			Case System.Windows.Forms.Keys.Enter
				If txtFind.Focused Then
					SearchData(txtFind.Text.Trim, Grd1)
				End If
		End Select

	End Sub

	Private Sub frmUser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Set before any sizing below so that Resize events raised during load reach ResizeWindow.
		blnFormInitialized = True
		GDt_TreeLastRefresh = Now
		Dim objBMP As System.Drawing.Bitmap
        InitializeDataGridView(Grd1)
		SetDataHandler(Me, RESOURCE_CATEGORY_NAME)
        GObj_DataHandler.CheckDB(".")
        objBMP = CType(mdiARK.ImgToolBar.Images.Item("users"), System.Drawing.Bitmap)
        With Me
            GSin_OldPannelPosition = .PannelRes.Left
        End With

		' InStr returns 0 when "T" is absent, so the marker is added once: "" becomes "T", while
		' "xT" stays as it is.
		If InStr(CStr(Me.Tag), "T") = 0 Then
			Me.Tag = Me.Tag & "T"
		End If
		SetWidth(Me, GSin_OldPannelPosition)
		SetImages(Me, mdiARK.iml16by16BMP)
		SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)
		Grd1.ColumnCount = 0
        FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)
        ' The load-time timestamp is replaced by the time the tree fill reports.
        GDt_TreeLastRefresh = TreeLastRefreshed
        If Not ISEmpty(mstrSelectedTabNameFromAP) Then
            tabMode.SelectedTab = tabMode.TabPages(mstrSelectedTabNameFromAP)
        End If
        ' Called directly so that tab setup and node refresh run even when the preselected tab
        ' leaves the index unchanged.
        tabMode_ClickEvent(tabMode, New System.EventArgs())
		GI_ActiveWindows = GI_ActiveWindows + 1
		If mdiARK.tmrAction.Enabled Then
            ' With the action timer on, the form takes five sixths of the parent width plus the
            ' action pane minus the tab strip and 3; e.g. parent 1200, pane 250, strip 30 gives
            ' 1000 + 250 - 30 - 3 = 1217.
            Me.Width = (Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6)) + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
		Else
			Me.Width = Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6)
        End If
        ' The height is two thirds of the parent, e.g. 900 - 300 = 600.
        Me.Height = Me.Parent.DisplayRectangle.Height - (Me.Parent.DisplayRectangle.Height / 3)
	End Sub

	Private Sub frmUser_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		' Closing is refused while Processing is True, so work in progress is not cut off.
		If Processing Then
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub

	Private Sub frmUser_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		If blnFormInitialized Then
			ResizeWindow(Me)
		End If
	End Sub

	Private Sub frmUser_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		FormUnLoad()
	End Sub

	Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

	Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

	Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
		' The new width is FraBack's left edge in twips plus the drop offset, e.g. 100 pixels at
		' 15 twips per pixel plus x = 200 gives 1700.
		SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
		PannelRes.SendToBack()
	End Sub

	''' <summary>
	''' A tab change re-applies the tab's settings and panel width, then reloads the grid for the
	''' selected node, if one exists.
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
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        ' A collapse is handled as a click on the collapsed node, with no button and zero clicks,
        ' so the grid follows it.
        tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(Node, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
	End Sub

	Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
		SetWidth(Me, VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)
		PannelRes.SendToBack()
	End Sub

	Private Sub tvwEnterprise_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                ' Focus comes first so the shared menu, set up for the tree ("Tv"), acts on this
                ' control; it opens at the cursor.
                tvwEnterprise.Focus()
                mGlob.SetMenuFor("Tv", 0, 0)
                tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
                tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New Point(e.X, e.Y))
        End Select
    End Sub
	Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

		' Network nodes are ignored; computers are loaded only when the first child carries the
		' "torch" image.
		If Node.ImageKey = "net" Then
'        'Do nothing
		ElseIf Node.FirstNode.ImageKey = "torch" Then
			mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."
			' Without a profile every computer in the domain is listed; otherwise only those in
			' the profile are listed.
			If ISEmpty(Me.ScanProfileName) Then
                FillTreeWithComputers(tvwEnterprise, Node, True, "greencomputer", "", True)
            Else
                LoadComputersForProfile(Me.ScanProfileName, tvwEnterprise, Node, True, "greencomputer")
            End If
			'UPGRADE_NOTE: DoEvents was upgraded to System.Windows.Forms.Application.DoEvents(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A2614BC0-06C6-475C-A0B8-DE0A5669B88B"'
			System.Windows.Forms.Application.DoEvents()
			mdiARK.msg.Text = ""
		End If
	End Sub

    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' Selection is set explicitly so that SetNodeSel and NodeClicked see the clicked node as
        ' selected.
        tvwEnterprise.SelectedNode = Node
        SetNodeSel(Node)
        NodeClicked(Me, False, True)
	End Sub

	Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles refreshex.Click, _tbrTools_Button2.Click, preview.Click, _tbrTools_Button4.Click, print.Click, _tbrTools_Button6.Click, export.Click, _tbrTools_Button8.Click, filter.Click, _tbrTools_Button10.Click, customize.Click, _tbrTools_Button12.Click, exportplus.Click, _tbrTools_Button14.Click, printplus.Click, _tbrTools_Button16.Click, favorites.Click, email.Click
		Dim ButtonEvent As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)
        Dim pblnRefreshNodes As Boolean
        Dim pstrDomainName As String = String.Empty
		Dim pstrHostName As String = String.Empty

		On Error GoTo ErrorHandler
		Select Case ButtonEvent.Name
			Case "refreshex"
                ' Toolbar icons are disabled during refresh and re-enabled afterwards; the error
                ' handler also re-enables them for this button.
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, False)
                If tabMode.Visible And tabMode.Enabled Then
                    tabMode.Focus()
                    pblnRefreshNodes = True
                ElseIf tvwEnterprise.Visible And tvwEnterprise.Enabled Then
                    tvwEnterprise.Focus()
                    pblnRefreshNodes = True
                End If
                If pblnRefreshNodes Then
                    ' Passes a fixed key code to RefreshData, the same routine the form's KeyDown
                    ' handler calls; it is skipped when neither the tabs nor the tree can take
                    ' focus.
                    RefreshData(116, SourceControlEnum.SourceControlNothing)
                End If
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
            Case "export"
                ' Domain and host are read from the tree selection and passed to the report viewer
                ' as context.
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, pstrDomainName, pstrHostName)
                ShowReportViewerEX(Me, Me.ReportViewerSQLQuery, Me.ReportDBName, _
                 mVariables.ReportViewerShowTypeEnum.ShowExportDialog, "", pstrDomainName, pstrHostName)
            Case "preview"
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, pstrDomainName, pstrHostName)
                ShowReportViewerEX(Me, Me.ReportViewerSQLQuery, Me.ReportDBName, _
                mVariables.ReportViewerShowTypeEnum.ShowReportViewWindow, "", pstrDomainName, pstrHostName)
            Case "print"
            Case "filter"
                frmFilter.ShowDialog(Me)
                ' Clearing the default instance after the modal dialog closes means the next click
                ' creates a fresh form.
                frmFilter = Nothing
            Case "customize"
                frmCustomView.ShowDialog()
                frmCustomView = Nothing
            Case "email"
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, pstrDomainName, pstrHostName)
                Call EmailReportViewerDataEX(Me, Me.ReportViewerSQLQuery, Me.ReportDBName, "", pstrDomainName, pstrHostName, False)
        End Select
ExitProc:
		ButtonEvent = Nothing
		Exit Sub
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, "frmRASInfo", "tbrTools_ButtonClick")
        If ButtonEvent.Name = "refreshex" Then DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
		Resume ExitProc
    End Sub

    Private Sub Grd1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        Dim intCol As Short
        ' Column 0 is always merged; on the group members tab the Description column is also
        ' merged when present (-1 means not found).
        MergeSelectedRow(sender, 0, e)
        If sender.ColumnCount > 1 Then
            If GObj_DataHandler.gstr_resource <> "Reports" Then
                If GObj_DataHandler.GStr_Tab = "Users-Group-Members" Then
                    intCol = mGlob.IsFieldPresentInGrid(Grd1, "[Description]")
                    If (intCol <> -1) Then
                        MergeSelectedRow(sender, intCol, e)
                    End If
                End If
            Else
                If sender.ColumnCount >= 1 Then

                End If
            End If
        End If
        ' The last column fills the leftover width but keeps at least 100 pixels.
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100
    End Sub
    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                ' Like the tree, the grid takes focus and the shared menu is set up for "Grid"
                ' before it is shown.
                Grd1.Focus()
                mGlob.SetMenuFor("Grid", 0, 0)
                Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
                Grd1.ContextMenuStrip.Show(Grd1, New Point(e.X, e.Y))
                Grd1.ContextMenuStrip.Close()
        End Select
    End Sub

    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        If (e.KeyData = Keys.Enter) Then
            ' Enter on the tree is treated as a single left click on the selected node.
            tvwEnterprise_NodeClick(sender, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
        End If
    End Sub

    ''' <summary>
    ''' The find button runs the same search as pressing Enter in the find box.
    ''' </summary>
    Private Sub find_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles find.Click
        SearchData(txtFind.Text.Trim, Grd1)
    End Sub
#End Region

End Class
