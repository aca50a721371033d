' A child window of the main application shell for the "Domains" resource category, with a tree of
' domains, a tab strip that chooses the view, and a grid that shows the data. Load prepares the
' grid, registers this form with the shared data handler, fills the tree and then runs the tab
' handler so the first view is drawn. Each later activation registers the form again, and refills
' the tree only when the shared tree timestamp has moved. Tree clicks, tab changes, toolbar
' buttons and keys all pass into mGlob routines, which receive this form as an argument. The
' report properties are only read here, never assigned, so callers must set them before export,
' preview or email.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class frmDomains
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to PannelRes.Left during Load, and handed to SetWidth on load and on every tab change.
    ''' The drag handlers do not update it, so the next tab change restores the load-time position.
    ''' </summary>
    Public GSin_OldPannelPosition As Single

    ''' <summary>
    ''' Holds the mGlob.TreeLastRefreshed value the tree was last filled from. Activated compares
    ''' the two so it refills the tree only when they differ.
    ''' </summary>
    Public GDt_TreeLastRefresh As Date

    ''' <summary>
    ''' Backing field for IsCancelled. No code in this form assigns it.
    ''' </summary>
    Dim DialogCancelled As Boolean
    Dim iScanOption As Short

    Property ScanProfileName() As String
        Get
            ScanProfileName = mstrScanProfileName
        End Get
        Set(ByVal value As String)
            mstrScanProfileName = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the constant "Domains", the same key this form passes to SetDataHandler and
    ''' SetTabSel.
    ''' </summary>
    ReadOnly Property ResourceCategoryName() As String
        Get
            ResourceCategoryName = RESOURCE_CATEGORY_NAME
        End Get
    End Property

    ''' <summary>
    ''' Resize can fire while the form is still being built. Until Load sets this flag, ResizeWindow
    ''' is skipped.
    ''' </summary>
    Private blnIsFormInitialized As Boolean
    Private Const RESOURCE_CATEGORY_NAME As String = "Domains"
    Private mstrScanProfileName As String
    Private mstrReportHeaderName As String


    Property IsCancelled() As Boolean
        Get
            IsCancelled = DialogCancelled
        End Get
        Set(ByVal Value As Boolean)
            DialogCancelled = Value
        End Set
    End Property

    Property ScanOption() As Short
        Get
            ScanOption = iScanOption
        End Get
        Set(ByVal Value As Short)
            iScanOption = Value
        End Set
    End Property

    Property ReportHeaderName() As String
        Get
            ReportHeaderName = mstrReportHeaderName
        End Get
        Set(ByVal Value As String)
            mstrReportHeaderName = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed unchanged, together with ReportDBName, to ShowReportViewerEX and
    ''' EmailReportViewerDataEX.
    ''' </summary>
    Property ReportViewerSQLQuery() As String
        Get
            ReportViewerSQLQuery = mstrReportViewerSQLQuery
        End Get
        Set(ByVal Value As String)
            mstrReportViewerSQLQuery = Value
        End Set
    End Property

    Property ReportDBName() As String
        Get
            ReportDBName = mstrReportDBName
        End Get
        Set(ByVal Value As String)
            mstrReportDBName = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only once, in Load. It must be set before the form loads and must name a key in
    ''' tabMode.TabPages.
    ''' </summary>
    Property SelectedTabNameFromAP() As String
        Get
            SelectedTabNameFromAP = mstrSelectedTabNameFromAP
        End Get
        Set(ByVal Value As String)
            mstrSelectedTabNameFromAP = Value
        End Set
    End Property

    Private mstrReportViewerSQLQuery As String
	Private mstrReportDBName As String
    Private mstrSelectedTabNameFromAP As String

	Private Sub frmDomains_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		'don't refresh tree if date is the same
		
		If GDt_TreeLastRefresh <> mGlob.TreeLastRefreshed Then
			' The tree fill, the timestamp copy and the NodeClicked call happen together, so the
			' grid follows the rebuilt tree and the next activation skips the refill.
			Call mGlob.FillTreeWithDomains(tvwEnterprise, True, True, "computers", False)
			GDt_TreeLastRefresh = mGlob.TreeLastRefreshed
			Call mGlob.NodeClicked(Me, True, True)
			
		End If
		
		' Runs on every activation, not only after a refill, so shared toolbar and menu actions
		' are pointed back at this window whenever it regains focus.
		Call mGlob.SetDataHandler(Me, RESOURCE_CATEGORY_NAME)
		Call mGlob.SetStatus()
        mdiARK.MnuViewTree.Enabled = True
		
	End Sub
	
	Private Sub frmDomains_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.F5 Then
            ' F5 refreshes the current view, with no source control given.
            Call mGlob.RefreshData(KeyCode, mVariables.SourceControlEnum.SourceControlNothing)
		End If
		' Enter starts a search only while the find box has focus. Enter elsewhere on the form is
		' ignored here.
		If KeyCode = System.Windows.Forms.Keys.Enter And txtFind.Focused = True Then
			Call mGlob.SearchData(txtFind.Text.Trim, Grd1)
		End If
	End Sub
	
    Private Sub frmDomains_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        blnIsFormInitialized = True
        ' A placeholder value that the tree fill below replaces with the shared timestamp.
        GDt_TreeLastRefresh = Now

        'domains
        Call mGlob.InitializeDataGridView(Grd1)
        Call mGlob.SetDataHandler(Me, RESOURCE_CATEGORY_NAME)
        mMain.GObj_DataHandler.CheckDB(".")
        Dim BmpDomains As Bitmap
        BmpDomains = mdiARK.ImgToolBar.Images.Item("domains")

        GSin_OldPannelPosition = PannelRes.Left

        ' Adds "T" to Tag only if it is not already there. For example, "" becomes "T", while "T"
        ' stays unchanged when the form is loaded again.
        If InStr(Tag, "T") = 0 Then Tag = Tag & "T" 'top

        Call mGlob.SetWidth(Me, GSin_OldPannelPosition)

        Call mGlob.SetImages(Me, mdiARK.iml16by16BMP)
        Call mGlob.SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)
		
		' Starts the grid with no columns before the first tab view is loaded.
		Grd1.ColumnCount = 0
		
		Call mGlob.FillTreeWithDomains(tvwEnterprise, True, True, "computers", False)
        GDt_TreeLastRefresh = mGlob.TreeLastRefreshed

        If Not mGlob.ISEmpty(mstrSelectedTabNameFromAP) Then
            tabMode.SelectedTab = tabMode.TabPages.Item(mstrSelectedTabNameFromAP)
        End If

        ' Setting SelectedTab to the page that is already selected raises no SelectedIndexChanged,
        ' so the handler is called directly to make sure the first view loads. When the
        ' preselection did change the tab, the handler runs twice.
        Call tabMode_SelectedIndexChanged(tabMode, New System.EventArgs())
        ' Counts this window among the open ones in the shared counter.
        GI_ActiveWindows = GI_ActiveWindows + 1

        If (mdiARK.tmrAction.Enabled) Then
            ' Width is the parent width less a sixth, widened by the action pane and narrowed by
            ' the action tab and 3 more when tmrAction is enabled. With parent 1200, pane 200 and
            ' tab 30, that gives 1200 - 200 + 200 - 30 - 3 = 1167, or 1000 without the pane.
            Width = (Parent.DisplayRectangle.Width - (Parent.DisplayRectangle.Width / 6) + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3)
        Else
            Width = (Parent.DisplayRectangle.Width - (Parent.DisplayRectangle.Width / 6))
        End If

        ' Height is two thirds of the parent, so a parent of 900 gives 600.
        Height = (Parent.DisplayRectangle.Height - (Parent.DisplayRectangle.Height / 3))

    End Sub
	
	Private Sub frmDomains_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		
		' While mGlob.Processing is True, closing is refused for every close reason.
		If mGlob.Processing Then 'Processing Mutex
			Cancel = True
		End If
		
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub frmDomains_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		If blnIsFormInitialized Then
			Call mGlob.ResizeWindow(Me)
		End If
	End Sub
	
	Private Sub frmDomains_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
		Call mGlob.FormUnLoad()
		
	End Sub
	
	Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
	End Sub
	
	Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
	End Sub
	
	Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)

        ' The new splitter position is FraBack's left edge, converted from pixels to twips, plus
        ' the drop offset x.
        Call mGlob.SetWidth(Me, Compatibility.VB6.PixelsToTwipsX(FraBack.Left) + x)
		
	End Sub
	
	Private Sub tabMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMode.SelectedIndexChanged
		
		Call mGlob.ReleaseCapture()
		' SetTabSel loads the chosen tab for this category. The saved panel width is then
		' restored.
		Call mGlob.SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
		
		Call mGlob.SetWidth(Me, GSin_OldPannelPosition)
		' The selected node is reloaded only when one exists, so with no selection the grid stays
		' as SetTabSel left it.
		If tvwEnterprise.SelectedNode Is Nothing = False Then
			Call mGlob.NodeClicked(Me, False, False)
			
		End If
		
	End Sub
	
	Private Sub tabMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)

        Call mGlob.SetWidth(Me, Compatibility.VB6.PixelsToTwipsX(FraBack.Left) + x)
		
	End Sub

    Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)

        Call mGlob.SetWidth(Me, Compatibility.VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)

    End Sub

    Private Sub tvwEnterprise_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown
        ' MouseButtons values are bit flags. Dividing by &H100000 gives 1 for Left (&H100000), 2
        ' for Right (&H200000) and 4 for Middle (&H400000).
        Dim Button As Short = e.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000

        If Button = 2 Then ' Right
            Call tvwEnterprise.Focus()
            ' The menu items are prepared for the tree before the shared mnuContextMenu is
            ' attached to this control and shown at the click point.
            Call mGlob.SetMenuFor("Tv", 0, 0)
            Me.tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
            Me.tvwEnterprise.ContextMenuStrip.Show(Me.tvwEnterprise, New System.Drawing.Point(e.X, e.Y))
        End If
       
    End Sub

    ''' <summary>
    ''' NodeMouseClick is raised for any mouse button, so a right-click on a node also selects it
    ''' and reloads the grid.
    ''' </summary>
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' Sets the selection explicitly so that NodeClicked works on the clicked node rather than
        ' on the one selected before the click.
        tvwEnterprise.SelectedNode = Node

        Call mGlob.SetNodeSel(Node)
        Call mGlob.NodeClicked(Me, False, False)

    End Sub
	
	''' <summary>
	''' A single handler serves every toolbar item and dispatches on its Name. Separators and items
	''' with names not listed below do nothing.
	''' </summary>
	Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles refreshex.Click, export.Click, preview.Click, print.Click, customize.Click, filter.Click, email.Click, ToolStripButton1.Click, ToolStripButton2.Click, _tbrTools_Button6.Click, _tbrTools_Button8.Click, _tbrTools_Button10.Click, _tbrTools_Button2.Click, _tbrTools_Button4.Click, ToolStripSeparator2.Click, ToolStripSeparator3.Click, ToolStripSeparator4.Click
        Dim ToolItem As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)
        On Error GoTo Error_Renamed
        Dim bLastView As Boolean
        Dim Node As Object
        Dim strDomain As String
        Dim strComputer As String
        ' These are filled by GetDomain_Host from the tree selection before a report call. They
        ' start empty so that nothing is left from an earlier value.
        strDomain = String.Empty
        strComputer = String.Empty

        Select Case ToolItem.Name
            Case "refreshex" 'refresh
                ' Toolbar icons stay disabled while the refresh runs. Both the normal path and the
                ' error path enable them again.
                Call mGlob.DisableToolBarIcons(mMain.GObj_DataHandler.gstr_resource, tbrTools, False)
                ' Focus moves to the tab strip or the tree so that RefreshData repeats that last
                ' view. If neither is both visible and enabled, no refresh takes place.
                If tabMode.Visible = True And tabMode.Enabled = True Then
                    Call tabMode.Focus()
                    bLastView = True 'set the flag
                Else
                    If tvwEnterprise.Visible = True And tvwEnterprise.Enabled = True Then
                        Call tvwEnterprise.Focus()
                        bLastView = True 'set the flag
                    End If
                    
                End If
                If bLastView Then
                    'REFRESH with last view set
                    Call mGlob.RefreshData(System.Windows.Forms.Keys.F5, mVariables.SourceControlEnum.SourceControlNothing)
                End If
                Call mGlob.DisableToolBarIcons(mMain.GObj_DataHandler.gstr_resource, tbrTools, True)


            Case "export"
                Call mGlob.GetDomain_Host(tvwEnterprise, mMain.GObj_DataHandler.gstr_resource, strDomain, strComputer)
                Call mGlob.ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, mVariables.ReportViewerShowTypeEnum.ShowExportDialog, "", strDomain, strComputer)

            Case "preview"
                Call mGlob.GetDomain_Host(tvwEnterprise, mMain.GObj_DataHandler.gstr_resource, strDomain, strComputer)
                Call mGlob.ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, mVariables.ReportViewerShowTypeEnum.ShowReportViewWindow, "", strDomain, strComputer) 'preview

            Case "print" 'print

            Case "filter" 'filter
                Dim dlgFilter As New frmFilter
                dlgFilter.ShowDialog(Me)
                dlgFilter = Nothing

            Case "customize"
                ' frmCustomView is the default form instance. Assigning Nothing after the modal
                ' dialog makes the next use create a fresh instance.
                frmCustomView.ShowDialog()
                frmCustomView = Nothing

            Case "email"
                Call mGlob.GetDomain_Host(tvwEnterprise, mMain.GObj_DataHandler.gstr_resource, strDomain, strComputer)
                Call mGlob.EmailReportViewerDataEX(Me, ReportViewerSQLQuery, ReportDBName, "", strDomain, strComputer, False)

        End Select
Exit_Renamed:
        Node = Nothing
        Exit Sub
Error_Renamed:
        ' Logs the error number and description with this form and method name, then leaves
        ' through Exit_Renamed.
        Call mMain.WriteToLog(Err.Number, Err.Description, "frmDomains", "tbrTools_ButtonClick")
        If ToolItem.Name = "refreshex" Then
            Call mGlob.DisableToolBarIcons(mMain.GObj_DataHandler.gstr_resource, tbrTools, True)
        End If
        Resume Exit_Renamed
    End Sub

	
	Private Sub Grd1_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
		' Column 0 is always merged across selected rows. Columns 1 and 2 are merged only on the
		' "Domains-Shares" tab and only when the resource is not "Reports", so a 3-column Shares
		' grid merges columns 0, 1 and 2.
		Call mGlob.MergeSelectedRow(sender, 0, e)
		
        If sender.ColumnCount > 1 Then
            If mMain.GObj_DataHandler.gstr_resource <> "Reports" Then
                If sender.ColumnCount > 1 Then
                    If mMain.GObj_DataHandler.GStr_Tab = "Domains-Shares" Then
                        Call mGlob.MergeSelectedRow(sender, 1, e)
                    End If
                End If
                If sender.ColumnCount > 2 Then
                    If mMain.GObj_DataHandler.GStr_Tab = "Domains-Shares" Then
                        Call mGlob.MergeSelectedRow(sender, 2, e)
                    End If
                End If
            End If
        End If

        ' Runs on every cell paint. The last column takes up the remaining width and never shrinks
        ' below 100.
        Me.Grd1.Columns(Me.Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Grd1.Columns(Me.Grd1.Columns.Count - 1).MinimumWidth = 100
	End Sub
	
	Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
		If e.Button = Windows.Forms.MouseButtons.Right Then
			Call Grd1.Focus()
            ' The menu items are prepared for the grid before the shared context menu is attached
            ' to it.
            Call mGlob.SetMenuFor("Grid", 0, 0)
            Me.Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Me.Grd1.ContextMenuStrip.Show(Me.Grd1, New System.Drawing.Point(e.X, e.Y))
            Me.Grd1.ContextMenuStrip.Close()
		End If
	End Sub
	
	Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
		If e.KeyData = Keys.Enter Then
			' Enter acts as a left-click on the selected node, so moving through the tree by
			' keyboard loads the grid the same way a mouse click does.
			Call tvwEnterprise_NodeClick(sender, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
		End If
	End Sub
	
	Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
		' The same trimmed-text search that Enter triggers in the find box.
		Call mGlob.SearchData(txtFind.Text.Trim, Grd1)
	End Sub
End Class
