' Shows an MDI child window for the "Resources" category, with a domain and computer tree beside a
' grid whose Folders and Files tabs pick what is listed. Load prepares the grid, the data handler
' and the domain tree, then runs the tab-change handler once so that the current tab and selected
' node feed the grid through SetTabSel and NodeClicked. Expanding a domain node loads its
' computers, either from the domain or from the scan profile held in ScanProfileName, which the
' profile menu items apply and clear. Toolbar buttons pass the stored report query, the database
' name and the domain and host of the tree selection to the report viewer, export and email
' helpers. Refresh disables the toolbar icons around a RefreshData call. The public properties
' store options for other code to set and read.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Friend Class frmResources
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The form is made a child of mdiARK here, before Load runs, because Load sizes the window
    ''' against Me.Parent.DisplayRectangle, and that parent only exists once MdiParent is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.MdiParent = mdiARK

    End Sub

#End Region

#Region "Arguments"


    'Information List[What] e.g. files , folders
    Private m_iListWhat As Short

    ''' <summary>
    ''' Backing store for Enumerate. It is only stored here and never read inside this form.
    ''' </summary>
    Private m_blnEnumerate As Boolean
    ''' <summary>
    ''' Holds the shares for ListOfShares as one string, exactly as the caller set it.
    ''' </summary>
    Private m_strShares As String

    Private m_strListOption As String

    'Hides identical Permissions
    Private m_blnHideIndenticalPermissions As Boolean
    ''' <summary>
    ''' Backing store for SubFolderLevel. It starts at 0 until a caller sets it.
    ''' </summary>
    Private m_iSubFolderLevel As Short
    ''' <summary>
    ''' Backing store for IsCancelled. It starts False, so the dialog counts as not cancelled until
    ''' a caller says otherwise.
    ''' </summary>
    Private DialogCancelled As Boolean
    ''' <summary>
    ''' The same "Resources" key goes to FormActivate, SetDataHandler, SetTabSel and
    ''' ResourceCategoryName, so every shared routine sees this form under one category.
    ''' </summary>
    Private Const RESOURCE_CATEGORY_NAME = "Resources"

#End Region
    'Form's Old Divider Position
    Public GSin_OldPannelPosition As Single

    'Form's Tree Last Refresh Time
    Public GDt_TreeLastRefresh As Date

    ''' <summary>
    ''' Nothing means that no scan profile is active. Tree expansion tests this to choose between a
    ''' plain domain fill and a profile-based fill, and "clearprofile" does nothing while it is
    ''' Nothing.
    ''' </summary>
    Private mstrScanProfileName As String

    ''' <summary>
    ''' Starts False so that ResizeWindow is skipped for Resize events raised before Load. Load sets
    ''' it first, so its own Width and Height changes do reach ResizeWindow.
    ''' </summary>
    Private blnFormInitialized As Boolean

    ''' <summary>
    ''' Together with the two fields below, this holds the report settings that export, preview and
    ''' email hand to the report helpers.
    ''' </summary>
    Private mstrReportHeaderName As String
    Private mstrReportViewerSQLQuery As String
    Private mstrReportDBName As String
    ''' <summary>
    ''' Must be set before the form loads. When it is not empty, Load uses it as the key to select a
    ''' tab page.
    ''' </summary>
    Private mstrSelectedTabNameFromAP As String

#Region "Form Properties"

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
    Public Property ListOfShares() As String
        Get
            ListOfShares = m_strShares
        End Get
        Set(ByVal Value As String)
            m_strShares = Value
        End Set
    End Property

    'Specifies whether Directories / Files to be Listed [In Case of Folder View}


    Public Property ListOption() As String
        Get
            'Dir / File Names
            'Full Path Name
            'All Attributes
            ListOption = m_strListOption
        End Get

        Set(ByVal Value As String)
            m_strListOption = Value
        End Set
    End Property

    'Specifies the type of Information to be Listed
    'Shares / Files / Folders in a FolderView Mode
    'Folders / Files in Folder View mode
    Public ReadOnly Property ListWhat() As Short
        Get
            ' Recomputed on each read from the trimmed tab text. For example, a tab caption of "
            ' Files " gives ListWhatFiles. If no tab is selected, or the caption is neither
            ' "Folders" nor "Files", the last cached value is returned, which is 0 before the
            ' first match.
            If Not tabMode.SelectedTab Is Nothing Then
                Select Case Trim(tabMode.SelectedTab.Text)
                    Case "Folders"
                        m_iListWhat = mVariables.enuListWhat.ListWhatFolders
                    Case "Files"
                        m_iListWhat = mVariables.enuListWhat.ListWhatFiles
                End Select
            End If
            ListWhat = m_iListWhat
        End Get
    End Property

    'Indicates Whether the Directories to be Enumerated or not.
    Public Property Enumerate() As Boolean
        Get
            Enumerate = m_blnEnumerate
        End Get
        Set(ByVal Value As Boolean)
            'Capture the Value Specified in Names Dialog
            m_blnEnumerate = Value

        End Set
    End Property


    'Indicates whether the Dialog is Cancelled
    Public Property IsCancelled() As Boolean
        Get
            IsCancelled = DialogCancelled
        End Get
        Set(ByVal Value As Boolean)
            'Capture the Value Specified in the Dialog
            DialogCancelled = Value
        End Set
    End Property


    'Specifies The Sub Folder Level to be Scanned
    'e.g. 0 , 1 , 2 , 3
    Public Property SubFolderLevel() As Short
        Get
            SubFolderLevel = m_iSubFolderLevel
        End Get
        Set(ByVal Value As Short)
            'Capture the Value specified in the Names Dialog
            m_iSubFolderLevel = Value
        End Set
    End Property

    'Indicates Whether the Indentical Permissions are to be Show or Not
    '[Avoid Repeatition of the Inherited ACEs at each Level]
    Public Property HideIdenticalPermissions() As Boolean
        Get
            HideIdenticalPermissions = m_blnHideIndenticalPermissions
        End Get
        Set(ByVal Value As Boolean)
            m_blnHideIndenticalPermissions = Value
        End Set
    End Property

#End Region

#Region "Local Functions"

    ''' <summary>
    ''' Handles both scan profile menu items. Each one ends in ApplyScanProfileToTree on the
    ''' enterprise tree, and strAdditionalInfo starts empty for both.
    ''' </summary>
    Private Sub tbrTools_ButtonMenuClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles applyprofile.Click, clearprofile.Click
        Dim toolitem As ToolStripItem = CType(eventSender, ToolStripMenuItem)
        Dim eProfileDialogResult As mVariables.ScanProfileDialogResultEnum

        Dim strComputers As String = ""
        Dim strAdditionalInfo As String = ""

        Select Case toolitem.Name
            Case "applyprofile"
                Dim blnProfileApplied As Boolean

                blnProfileApplied = InvokeScanProfileMgr(mVariables.ScanProfileDialogStyleEnum.spDialogStyleApplyCancel, eProfileDialogResult, cboScanProfiles, Me.ScanProfileName, strComputers)

                ' The tree is updated if either the dialog result is Apply or the manager returned
                ' True. Me.Refresh repaints the form after the dialog closes and before the tree
                ' is rebuilt.
                If eProfileDialogResult = mVariables.ScanProfileDialogResultEnum.spDialogResultApply Or blnProfileApplied Then
                    Me.Refresh()
                    ApplyScanProfileToTree(Me, tvwEnterprise, Me.ScanProfileName, strComputers, blnProfileApplied, strAdditionalInfo)
                End If
            Case "clearprofile"
                If Not IsNothing(Me.ScanProfileName) Then
                    ' Clearing passes Nothing in place of the computer list and True for the
                    ' applied flag, together with the current profile name.
                    ApplyScanProfileToTree(Me, tvwEnterprise, Me.ScanProfileName, Nothing, True, strAdditionalInfo)
                End If

        End Select
    End Sub

#End Region

#Region "Form Events"

    Private Sub frmResources_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' The shared activation routine runs with this form's category, then the parent's View
        ' Tree menu is enabled for this window.
        Call FormActivate(Me, RESOURCE_CATEGORY_NAME)
        mdiARK.MnuViewTree.Enabled = True
    End Sub

    Private Sub frmResources_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Every key press goes to RefreshData with its key code. Only Enter (code 13) while
        ' txtFind has focus also runs a grid search, using the trimmed text.
        Call RefreshData(KeyCode, mVariables.SourceControlEnum.SourceControlNothing)
        If KeyCode = 13 And txtFind.Focused Then
            SearchData(txtFind.Text.Trim, Grd1)
        End If

    End Sub

    Private Sub frmResources_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Each failing step here is skipped and the next one runs, so a missing image key or a
        ' failed database check does not stop the tree from filling.
        On Error Resume Next
        ' Set before anything else so that the Resize events raised by the Width and Height
        ' changes at the end of Load are passed to ResizeWindow.
        blnFormInitialized = True
        Dim objIKImage As Bitmap
        ' This time is provisional. It is overwritten with TreeLastRefreshed once the domain tree
        ' has been filled.
        GDt_TreeLastRefresh = Now

        Call InitializeDataGridView(Grd1)

        Call SetDataHandler(Me, RESOURCE_CATEGORY_NAME)

        GObj_DataHandler.CheckDB(".")


        objIKImage = mdiARK.ImgToolBar.Images("resources")

        ' The panel's left edge is kept as the divider position. SetWidth uses it here and again
        ' on every tab change to restore the layout.
        GSin_OldPannelPosition = PannelRes.Left

        ' Appends "T" only when Tag holds no "T" yet, so the tag never gains a second one.
        If InStr(Me.Tag, "T") = 0 Then Me.Tag = Me.Tag & "T"

        Call SetWidth(Me, GSin_OldPannelPosition)
        Call SetImages(Me, mdiARK.iml16by16BMP)
        Call SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)

        'Physical Information
        Grd1.ColumnCount = 0

        Call FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)
        GDt_TreeLastRefresh = TreeLastRefreshed

        ' The tab handler is called directly so that tab selection and node loading run once even
        ' if SelectedIndexChanged never fires. Selecting a named tab afterwards raises it again
        ' when the tab differs.
        tabMode_ClickEvent(tabMode, New EventArgs())
        If Not ISEmpty(mstrSelectedTabNameFromAP) Then
            tabMode.SelectedTab = tabMode.TabPages(mstrSelectedTabNameFromAP)
        End If

        ' Counts this window in the global count of open windows.
        GI_ActiveWindows = GI_ActiveWindows + 1

        ' Width is the parent client width less one sixth. For example, 1200 − 200 = 1000. When
        ' tmrAction is enabled, the action pane width minus the tbAction width minus 3 is added to
        ' that.
        If (mdiARK.tmrAction.Enabled = True) Then
            'to accomodate Report Viewer in Action Pane 6/8/2007
            Me.Width = Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6 + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
        Else
            Me.Width = Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6
        End If

        ' Height is the parent client height less one third. For example, 900 − 300 gives 600.
        Me.Height = Me.Parent.DisplayRectangle.Height - Me.Parent.DisplayRectangle.Height / 3

    End Sub

    Private Sub frmResources_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' While the global Processing flag is True the close is cancelled, so the form stays open
        ' until that work ends.
        If Processing = True Then
            eventArgs.Cancel = True
        End If

    End Sub

    Private Sub frmResources_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If blnFormInitialized Then
            ResizeWindow(Me)
        End If
    End Sub

    Private Sub frmResources_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Runs FormUnLoad once the form has closed, since cancelled closes never reach FormClosed.
        FormUnLoad()
    End Sub

    Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error Resume Next
        If Not (GObj_DataHandler.GStr_Tab = "Resources-Folders" Or GObj_DataHandler.GStr_Tab = "Resources-Files") Then
            Exit Sub
        End If

    End Sub

    Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error Resume Next

    End Sub

    ''' <summary>
    ''' SetWidth receives FraBack's left edge converted from pixels to twips, plus the drop offset
    ''' x.
    ''' </summary>
    Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
    End Sub

    Private Sub tabMode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabMode.SelectedIndexChanged
        ' Any failing call below is skipped, so a failed SetTabSel still lets the width be
        ' restored and the node be reloaded.
        On Error Resume Next
        ReleaseCapture()
        SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
        SetWidth(Me, GSin_OldPannelPosition)
        ' Grid contents are reloaded only when a tree node is selected. With no selection the grid
        ' is left as it is.
        If Not tvwEnterprise.SelectedNode Is Nothing Then NodeClicked(Me, False, False)
    End Sub

    Private Sub tabMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
    End Sub

    Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
        ' Same as the other drop handlers, but it measures from the tree's left edge instead of
        ' FraBack's.
        SetWidth(Me, VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)
    End Sub

    Private Sub tvwEnterprise_MouseDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown

        ' On a right click the tree takes focus, SetMenuFor sets up the menu for "Tv", and the
        ' shared mdiARK context menu is attached and shown at the click point relative to the
        ' tree.
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            tvwEnterprise.Focus()
            SetMenuFor("Tv", 0, 0)
            tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
            tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim Node As TreeNode = eventArgs.Node
        ' Nodes with the "net" image are never filled here.
        If Node.ImageKey = "net" Then Exit Sub

        ' Computers are loaded only when the first child node has the "torch" image key. The
        ' status bar shows the domain while loading, and the profile is used whenever
        ' ScanProfileName is set.
        If Node.FirstNode.ImageKey = "torch" Then
            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."
            If IsNothing(ScanProfileName) Then
                Call FillTreeWithComputers(tvwEnterprise, Node, True, "greencomputer", "", True)
            Else
                Call LoadComputersForProfile(ScanProfileName, tvwEnterprise, Node, True, "greencomputer")
            End If
            ' Pending window messages are processed before the status text is cleared, so queued
            ' repaints are handled first.
            Application.DoEvents()
            mdiARK.msg.Text = ""
        End If

    End Sub

    Private Sub tvwEnterprise_AfterCollapse(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterCollapse
        Dim Node As TreeNode = eventArgs.Node
        ' A collapse is handled like a click on the collapsed node, passing MouseButtons.None, so
        ' the node becomes selected and the grid reloads for it.
        tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(Node, System.Windows.Forms.MouseButtons.None, 0, 0, 0))

    End Sub
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim NodeNew As TreeNode = eventArgs.Node
        ' Selection is set here because this handler is also called from AfterCollapse and from
        ' the Enter key, where no mouse click has selected the node.
        tvwEnterprise.SelectedNode = NodeNew
        SetNodeSel(NodeNew)
        NodeClicked(Me, False, False)
    End Sub

    Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles email.Click, customize.Click, export.Click, filter.Click, preview.Click, refreshex.Click, _tbrTools_Button12.Click, _tbrTools_Button2.Click, _tbrTools_Button4.Click, _tbrTools_Button6.Click, _tbrTools_Button8.Click, _tbrTools_Button16.Click, _tbrTools_Button14.Click, _tbrTools_Button10.Click, print.Click, printplus.Click, exportplus.Click, favorites.Click
        Dim Cancel As Boolean
        Dim Toolitem As ToolStripItem
        Toolitem = CType(eventSender, ToolStripItem)
        ' Errors jump to ErrHandler, which logs them. For refresh it also enables the toolbar
        ' again, so a failure in the middle of refreshing does not leave the icons disabled.
        On Error GoTo ErrHandler
        Dim strDomain As String = String.Empty
        Dim strComputer As String = String.Empty
        With Toolitem
            Select Case .Name
                Case "refreshex"


                    ' Icons are disabled for the length of the refresh and enabled again
                    ' afterwards, both here and in ErrHandler.
                    DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, False)

                    ' Focus moves to the tab control, or failing that to the tree. RefreshData
                    ' runs only if one of them is visible and enabled.
                    If (tabMode.Visible And tabMode.Enabled) Then
                        tabMode.Focus()
                        Cancel = True
                    ElseIf tvwEnterprise.Visible And tvwEnterprise.Enabled Then
                        tvwEnterprise.Focus()
                        Cancel = True
                    End If
                    ' RefreshData receives key codes from the KeyDown handler, so 116, the code of
                    ' Keys.F5, makes this button act like pressing that key.
                    If Cancel = True Then RefreshData(116, mVariables.SourceControlEnum.SourceControlNothing)

                    DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
                Case "export"
                    ' strDomain and strComputer start empty and are passed to GetDomain_Host
                    ' before the report call, which then receives them with the stored query and
                    ' database name.
                    GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomain, strComputer)
                    ShowReportViewerEX(Me, Me.ReportViewerSQLQuery, Me.ReportDBName, mVariables.ReportViewerShowTypeEnum.ShowExportDialog, "", strDomain, strComputer)
                Case "preview"
                    GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomain, strComputer)
                    ShowReportViewerEX(Me, Me.ReportViewerSQLQuery, Me.ReportDBName, mVariables.ReportViewerShowTypeEnum.ShowReportViewWindow, "", strDomain, strComputer)

                Case "print"

                Case "filter"
                    ' The filter dialog is shown modally with this form as owner. The default
                    ' instance is then released so that the next use builds a new dialog.
                    frmFilter.ShowDialog(Me)
                    frmFilter = Nothing
                Case "customize"
                    frmCustomView.ShowDialog()
                    frmCustomView = Nothing
                Case "email"
                    GetDomain_Host(tvwEnterprise, GObj_DataHandler.gstr_resource, strDomain, strComputer)
                    EmailReportViewerDataEX(Me, Me.ReportViewerSQLQuery, Me.ReportDBName, "", strDomain, strComputer, False)
                Case Else

            End Select
        End With

        Exit Sub
ErrHandler:
        ' Errors are logged with the form and procedure names, a failed refresh enables the toolbar
        ' again, then the handler exits.
        WriteToLog(Err.Number, Err.Description, "frmResources", "tbrTools_ButtonClick")
        If Toolitem.Name = "refreshex" Then DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
        ' Resume clears the error and jumps to ExitSub, so the handler ends normally.
        Resume ExitSub

ExitSub:
    End Sub


    Private Sub Grd1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        ' Column 0 is merged on every paint. Column 1 is merged as well only when the grid has
        ' more than one column, the resource is not "Reports", and the tab is Folders, Files or
        ' Shares.
        MergeSelectedRow(sender, 0, e)

        If sender.ColumnCount > 1 Then
            If GObj_DataHandler.gstr_resource <> "Reports" Then
                If sender.ColumnCount > 1 Then
                    If GObj_DataHandler.GStr_Tab = "Resources-Folders" Or _
                    GObj_DataHandler.GStr_Tab = "Resources-Files" Or GObj_DataHandler.GStr_Tab = "Resources-Shares" Then

                        MergeSelectedRow(sender, 1, e)

                    End If
                End If
            Else
                If sender.ColumnCount >= 1 Then
                End If

            End If
        End If

        ' The last column is set to fill the remaining width, with at least 100 pixels, on every
        ' cell paint.
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100

    End Sub
    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            Grd1.Focus()
            ' The shared context menu is set up for "Grid" here, as the tree handler does for
            ' "Tv", before it is attached to the grid and shown at the click point.
            SetMenuFor("Grid", 0, 0)
            Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Grd1.ContextMenuStrip.Show(Grd1, New Point(e.X, e.Y))
            Grd1.ContextMenuStrip.Close()
        End If

    End Sub

    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter on the tree is handled as a single left click on the selected node.
            tvwEnterprise_NodeClick(sender, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
        End If
    End Sub

    Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
        ' Runs the same grid search as pressing Enter in txtFind, using the trimmed text.
        SearchData(txtFind.Text.Trim, Grd1)
    End Sub

#End Region

End Class
