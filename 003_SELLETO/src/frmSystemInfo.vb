' Shows system-information reports for one resource category in an MDI child form: it builds a set
' of tabs for the category, fills a tree with domains and their computers, and shows data for the
' chosen tab and node in a grid. The caller must set ResourceCategoryName, and optionally
' SelectedTabNameFromAP, before the form loads, because Load uses them to build the tabs, pick the
' shared GObj_DataHandler and preselect a tab. Tab changes, node clicks and Enter in the tree all
' end in NodeClicked, and keys go through RefreshData. Toolbar buttons pass ReportViewerSQLQuery,
' ReportDBName and the domain and host read from the tree to the report viewer, export and email
' helpers. The form shares global state with module code: mdiARK, GObj_DataHandler,
' GI_ActiveWindows and the Processing flag, which blocks closing.
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmSystemInfo
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Taken from PannelRes.Left during Load and passed to SetWidth on load and on every tab
    ''' change, so the panel split returns to its first position.
    ''' </summary>
    Public GSin_OldPannelPosition As Single
	''' <summary>
	''' Set to Now early in Load, then overwritten with TreeLastRefreshed once the tree has been
	''' filled.
	''' </summary>
	Public GDt_TreeLastRefresh As Date
    ''' <summary>
    ''' Trimmed text of the last selected tab. Load starts it at "." so the first real tab always
    ''' counts as a change.
    ''' </summary>
    Private PrevTab As String
    Private strResourceCategoryName As String
    Dim iScanOption As Short
    Dim DialogCancelled As Boolean
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Set at the start of Load so that Resize events raised before then do not run ResizeWindow on
    ''' a half-built form.
    ''' </summary>
    Private blnFormInitialized As Boolean
    Private mstrReportHeaderName As String
    Private mstrReportViewerSQLQuery As String
    Private mstrReportDBName As String
    Private mstrSelectedTabNameFromAP As String

    ''' <summary>
    ''' Must match a tab key, which is the lowercased label built in
    ''' AddTabsForSystemInfoResourceCategory, for example "hot fixes" rather than "Hot Fixes".
    ''' </summary>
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

    Public Property ScanOption() As Short
        Get
            ScanOption = iScanOption
        End Get
        Set(ByVal Value As Short)
            iScanOption = Value
        End Set
    End Property

    Public Property IsCancelled() As Boolean
        Get
            IsCancelled = DialogCancelled
        End Get
        Set(ByVal Value As Boolean)
            DialogCancelled = Value
        End Set
    End Property

    ''' <summary>
    ''' Read in Load to choose the tab set and the data handler. A name not listed in
    ''' AddTabsForSystemInfoResourceCategory leaves the form with no tabs.
    ''' </summary>
    Public Property ResourceCategoryName() As String
        Get
            ResourceCategoryName = strResourceCategoryName
        End Get

        Set(ByVal Value As String)
            strResourceCategoryName = Value
        End Set
    End Property
	
	Private Sub frmSystemInfo_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		
		' Hands the category to shared code on each activation, then enables the parent's tree
		' menu item for this window.
		FormActivate(Me, strResourceCategoryName)
		
		mdiARK.MnuViewTree.Enabled = True
		
		
	End Sub
	
	Private Sub frmSystemInfo_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		' Every key goes to RefreshData first. Enter (13) in txtFind also searches the grid for
		' the trimmed text.
		RefreshData(KeyCode, SourceControlEnum.SourceControlNothing)
		If (KeyCode = 13) And txtFind.Focused Then
            SearchData(txtFind.Text.Trim, Grd1)
        End If
	End Sub
	
	Private Sub frmSystemInfo_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		blnFormInitialized = True
		
		' Removes designer tabs. The category's tabs are added further down, after the banner is
		' laid out.
		tabMode.TabPages.Clear()
		'Set sub resource container tab properties
		
		fraBanner.Height = VB6.TwipsToPixelsY(300)

		lblBanner.Text = "Note: All System Info reports require WMI to be installed and enabled. Click here for more information..."
		lblBanner.Height = VB6.TwipsToPixelsY(225)
		lblBanner.AutoSize = True
		' The underline, hand cursor and blue colour make the label look like a link;
		' lblBanner_Click opens the help topic.
		lblBanner.Font = VB6.FontChangeUnderline(lblBanner.Font, True)
		lblBanner.Cursor = System.Windows.Forms.Cursors.Hand
		lblBanner.ForeColor = System.Drawing.Color.Blue
        InitializeDataGridView(Grd1)
        fraBanner.BringToFront()

        ' Must run before the preselection below, because that lookup uses the keys created here.
        Call AddTabsForSystemInfoResourceCategory(ResourceCategoryName, tabMode)

        PrevTab = "."
		
		GDt_TreeLastRefresh = Now
		
		' SetDataHandler prepares GObj_DataHandler for this category, and only then can CheckDB be
		' called on it.
		SetDataHandler(Me, strResourceCategoryName)
		Call GObj_DataHandler.CheckDB(strResourceCategoryName)
		Dim ImgToolBarBitmap As System.Drawing.Bitmap
		ImgToolBarBitmap = mdiARK.ImgToolBar.Images("resources")
		GSin_OldPannelPosition = PannelRes.Left
		' InStr returns 0 when "T" is missing, so the marker is added once and never doubled.
		If InStr(Me.Tag, "T") = 0 Then Me.Tag = Me.Tag & "T" ' so we will not turn on modality of my window
		SetWidth(Me, GSin_OldPannelPosition)
		SetImages(Me, mdiARK.iml16by16BMP)
		SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)
        ' Clears any grid columns so the first data load builds its own.
        Grd1.ColumnCount = 0
        FillTreeWithDomains(tvwEnterprise, True, True, "computers", False)
        GDt_TreeLastRefresh = TreeLastRefreshed  'Gets the Last referesh date and time form mGlob
        ' Selecting the tab by key raises SelectedIndexChanged, which runs tabMode_ClickEvent.
        If Not (ISEmpty(mstrSelectedTabNameFromAP)) Then
            Me.tabMode.SelectedTab = Me.tabMode.TabPages(mstrSelectedTabNameFromAP)
        End If
        ' Calls the tab handler directly so data loads even when the selection did not change and
        ' no event fired.
        If tabMode.TabPages.Count > 0 Then
            Call tabMode_ClickEvent(tabMode, New System.EventArgs())
        End If
        ' Global count of open windows, raised once per load.
        GI_ActiveWindows = GI_ActiveWindows + 1
        If mdiARK.tmrAction.Enabled Then
            ' Width is five sixths of the parent's client width, e.g. 1200 gives 1000. While the
            ' action timer runs it widens by the action pane width, minus the tab strip width and
            ' 3 more pixels. This needs Parent to be set, as it is for an MDI child.
            Me.Width = (Me.Parent.DisplayRectangle.Width) - ((Me.Parent.DisplayRectangle.Width) / 6) + (mdiARK.fraActionPane.Width) - (mdiARK.tbAction.Width) - 3
        Else
            Me.Width = (Me.Parent.DisplayRectangle.Width) - ((Me.Parent.DisplayRectangle.Width) / 6)
        End If
        ' Height is two thirds of the parent's client height, e.g. 900 gives 600.
        Me.Height = (Me.Parent.DisplayRectangle.Height) - ((Me.Parent.DisplayRectangle.Height) / 3)
    End Sub

    Private Sub frmSystemInfo_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' While the global Processing flag is set, closing is cancelled; otherwise the incoming
        ' Cancel value is kept.
        If Processing Then Cancel = True
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmSystemInfo_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If blnFormInitialized = True Then
            ResizeWindow(Me)
        End If
    End Sub

    Private Sub frmSystemInfo_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
        FormUnLoad()
    End Sub

    Private Sub Grd1_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub Grd1_DblClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        ' New width is FraBack's left edge in twips plus the drop's x offset.
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
    End Sub

    Private Sub lblBanner_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblBanner.Click

        ' hh.exe opens the compiled help file in the program folder, and the part after "::" names
        ' the topic and anchor inside it.
        Process.Start("hh.exe", ProgramFilePath("", False) & "\SELLETO7.chm::/HowdoI/StandardReports/About_System_Info_Reports.html#Prerequisites")

    End Sub

    Private Sub tabMode_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles tabMode.SelectedIndexChanged

        ' Clearing or rebuilding the tabs can raise this event with no tab selected, so that case
        ' returns early.
        If tabMode.SelectedTab Is Nothing Then
            Exit Sub
        End If
        ReleaseCapture()
        SetTabSel(Me, ResourceCategoryName, False)
        ' tabSub is hidden only when the trimmed tab text really changes. Re-selecting the same
        ' tab leaves it alone.
        If PrevTab <> Trim(tabMode.SelectedTab.Text) Then
            PrevTab = Trim(tabMode.SelectedTab.Text)
            tabSub.Visible = False
        End If

        SetWidth(Me, GSin_OldPannelPosition)
        ' Data is reloaded for the new tab only when a tree node is selected.
        If Not tvwEnterprise.SelectedNode Is Nothing Then
            NodeClicked(Me, False, False)
        End If
        Exit Sub
    End Sub

    Private Sub tabMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
    End Sub

    Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)
    End Sub

    Private Sub tvwEnterprise_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            tvwEnterprise.Focus()
            ' Sets the shared parent context menu up for the tree ("Tv") before attaching it and
            ' showing it at the click point.
            SetMenuFor("Tv", 0, 0)
            tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
            tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New System.Drawing.Point(e.X, e.Y))

        End If
    End Sub

    Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim oNode As System.Windows.Forms.TreeNode
        oNode = eventArgs.Node

        ' Nodes with the "net" image are never filled with computers.
        If oNode.ImageKey = "net" Then Exit Sub
        ' A first child with the "torch" image marks a domain whose computers are not loaded yet,
        ' so they are fetched on this first expansion.
        If oNode.FirstNode.ImageKey = "torch" Then
            mdiARK.msg.Text = "Searching servers in '" & oNode.Text & "' domain..."
            FillTreeWithComputers(tvwEnterprise, oNode, True, "greencomputer", "", True)
            ' DoEvents lets the status text and new nodes repaint before the message is cleared.
            System.Windows.Forms.Application.DoEvents()
            mdiARK.msg.Text = ""
        End If
    End Sub

    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode
        Node = eventArgs.Node

        ' Selects the clicked node explicitly, right clicks included, so that NodeClicked reads
        ' the node that was clicked.
        tvwEnterprise.SelectedNode = Node
        SetNodeSel(Node)
        NodeClicked(Me, False, False)

    End Sub
	
	Public Sub SetCaption()
		Dim Cap As String
		
		' With no tab selected, the first tab is chosen, so at least one tab must exist. Tab text
		' carries a leading space, which Trim removes.
		If tabMode.SelectedTab Is Nothing Then
			tabMode.SelectedTab = tabMode.TabPages.Item(0)
		End If
		Cap = Trim(tabMode.SelectedTab.Text)
		Text = "SystemInfo - " & Cap
		' With a node selected the host is added, e.g. "SystemInfo - Hot Fixes (host)".
		' SetDomain_Host must run first so gstr_host is current.
		If Not tvwEnterprise.SelectedNode Is Nothing Then
            SetDomain_Host(tvwEnterprise, strResourceCategoryName)
            Text = Text & " (" & GObj_DataHandler.gstr_host & ")"
        End If
		
	End Sub

    Private Sub tbrTools_ButtonClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles refreshex.Click, preview.Click, export.Click, filter.Click, customize.Click, exportplus.Click, printplus.Click, favorites.Click, print.Click, _tbrTools_Button2.Click _
                                     , _tbrTools_Button4.Click, _tbrTools_Button6.Click, _tbrTools_Button8.Click, _tbrTools_Button10.Click, _tbrTools_Button12.Click, _tbrTools_Button14.Click, _tbrTools_Button16.Click, email.Click

        Dim FocusSet As Boolean
        ' Dispatch is by item name. Names with no branch below, and "print", do nothing.
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        On Error GoTo ErrorHandler
        Dim objTemp As Object
        Dim REP_sDomain As String = String.Empty
        Dim REP_sHost As String = String.Empty
        Select Case Button.Name
            Case "refreshex"
                ' The toolbar is disabled during the refresh and enabled again after it. The error
                ' handler enables it as well, so a failure does not leave it off.
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, False)
                ' Focus goes to the tabs, or failing that the tree, so that RefreshData acts on
                ' that control. If neither is visible and enabled, nothing is refreshed.
                If tabMode.Visible = True And tabMode.Enabled = True Then
                    tabMode.Focus()
                    FocusSet = True

                ElseIf tvwEnterprise.Visible = True And tvwEnterprise.Enabled = True Then
                    tvwEnterprise.Focus()
                    FocusSet = True

                End If
                If FocusSet = True Then
                    ' 116 is the key code of F5, so this refresh runs the same path as pressing
                    ' F5.
                    RefreshData(116, SourceControlEnum.SourceControlNothing)
                End If
                DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)

            Case "export"
                ' Domain and host are read from the tree into the locals by reference, then passed
                ' to the viewer with the stored query and database name.
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, REP_sDomain, REP_sHost)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowExportDialog, "", REP_sDomain, REP_sHost)

            Case "preview"
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, REP_sDomain, REP_sHost)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, "", REP_sDomain, REP_sHost)
            Case "print"
            Case "filter"
                frmFilter.ShowDialog((Me))
                ' Clearing the default instance makes the next use of frmFilter build a new form.
                frmFilter = Nothing
            Case "customize"
                frmCustomView.ShowDialog()
            Case "email"
                GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, REP_sDomain, REP_sHost)
                EmailReportViewerDataEX(Me, ReportViewerSQLQuery, ReportDBName, "", REP_sDomain, REP_sHost, False)
        End Select
' Errors are logged with the form and method names, then execution resumes here, so the user sees
' no error dialog.
ExitHandler:
        objTemp = Nothing
        Exit Sub
ErrorHandler:
        Call WriteToLog(Err.Number, Err.Description, "frmSystemInfo", "tbrTools_ButtonClick")
        If Button.Name = "refreshex" Then DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
        Resume ExitHandler
    End Sub

    Private Sub AddTabsForSystemInfoResourceCategory(ByVal strResourceName As String, ByRef objTabControl As System.Windows.Forms.TabControl)
        On Error GoTo ErrorHandler
        ' An empty name or a missing control leaves the tab control untouched. An unknown name
        ' clears it and adds nothing.
        If Not ISEmpty(strResourceName) And Not objTabControl Is Nothing Then
            objTabControl.TabPages.Clear()
            Select Case strResourceName
                Case "NetworkConfigurations"
                    ' Each key and Tag is the lowercased label, and the shown text has a leading
                    ' space, e.g. key "ip configuration" with text " IP Configuration". The Tag
                    ' indexes follow the order in which tabs are added.
                    Call objTabControl.TabPages.Add(LCase("IP Configuration"), Space(1) & "IP Configuration")
                    objTabControl.TabPages(0).Tag = LCase("IP Configuration")
                    Call objTabControl.TabPages.Add(LCase("Login Profiles"), Space(1) & "Login Profiles")
                    objTabControl.TabPages(1).Tag = LCase("Login Profiles")
                    Call objTabControl.TabPages.Add(LCase("Network Adapters"), Space(1) & "Network Adapters")
                    objTabControl.TabPages(2).Tag = LCase("Network Adapters")
                    Call objTabControl.TabPages.Add(LCase("Network Protocols"), Space(1) & "Network Protocols")
                    objTabControl.TabPages(3).Tag = LCase("Network Protocols")

                Case "OSInfos"
                    Call objTabControl.TabPages.Add(LCase("Operating System Configuration"), Space(1) & "Operating System Configuration")
                    objTabControl.TabPages(0).Tag = LCase("Operating System Configuration")
                    Call objTabControl.TabPages.Add(LCase("Hot Fixes"), Space(1) & "Hot Fixes")
                    objTabControl.TabPages(1).Tag = LCase("Hot Fixes")

                Case "PrinterInfos"

                    Call objTabControl.TabPages.Add(LCase("Printers"), Space(1) & "Printers")
                    objTabControl.TabPages(0).Tag = LCase("Printers")

                Case "HardwareInfos"
                    Call objTabControl.TabPages.Add(LCase("Summary"), Space(1) & "Summary")
                    objTabControl.TabPages(0).Tag = LCase("Summary")
                    Call objTabControl.TabPages.Add(LCase("BIOS Info"), Space(1) & "BIOS Info")
                    objTabControl.TabPages(1).Tag = LCase("BIOS Info")
                    Call objTabControl.TabPages.Add(LCase("Processors"), Space(1) & "Processors")
                    objTabControl.TabPages(2).Tag = LCase("Processors")
                    Call objTabControl.TabPages.Add(LCase("Physical Memory"), Space(1) & "Physical Memory")
                    objTabControl.TabPages(3).Tag = LCase("Physical Memory")
                    Call objTabControl.TabPages.Add(LCase("Disk Drives"), Space(1) & "Disk Drives")
                    objTabControl.TabPages(4).Tag = LCase("Disk Drives")
                Case "IEConfigurations"
                    Call objTabControl.TabPages.Add(LCase("Summary"), Space(1) & "Summary")
                    objTabControl.TabPages(0).Tag = LCase("Summary")
                Case "DisplayConfigurations"
                    Call objTabControl.TabPages.Add(LCase("Monitor Info"), Space(1) & "Monitor Info")
                    objTabControl.TabPages(0).Tag = LCase("Monitor Info")
                    Call objTabControl.TabPages.Add(LCase("Video Adapter Info"), Space(1) & "Video Adapter Info")
                    objTabControl.TabPages(1).Tag = LCase("Video Adapter Info")
                Case "ComputerStatusInfos"
                    Call objTabControl.TabPages.Add(LCase("Summary"), Space(1) & "Summary")
                    objTabControl.TabPages(0).Tag = LCase("Summary")
                Case "EnvironmentInfos"
                    Call objTabControl.TabPages.Add(LCase("Summary"), Space(1) & "Summary")
                    objTabControl.TabPages(0).Tag = LCase("Summary")

            End Select
        End If
        Exit Sub
ErrorHandler:
        Call WriteToLog(Err.Number, Err.Description, "frmSystemInfo", "AddTabsForSystemInfoResourceCategory")
    End Sub

    Private Sub Grd1_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        ' Runs on every cell paint. The last column is also set to fill the remaining width, and
        ' never to be narrower than 100 pixels.
        Call MergeSelectedRow(sender, 0, e)
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100
    End Sub

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Grd1.Focus()
            ' Sets the shared parent context menu up for the grid ("Grid") before attaching it and
            ' showing it at the click point.
            SetMenuFor("Grid", 0, 0)
            Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Grd1.ContextMenuStrip.Show(Grd1, New System.Drawing.Point(e.X, e.Y))
            Grd1.ContextMenuStrip.Close()
        End If
    End Sub

    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter replays a left click on the selected node at 0,0, so keyboard choice loads
            ' data just as a mouse click does.
            tvwEnterprise_NodeClick(sender, New TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
        End If
    End Sub

    Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
        ' Runs the same search as pressing Enter in txtFind.
        SearchData(txtFind.Text.Trim, Grd1)
    End Sub
End Class
