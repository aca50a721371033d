' Hosts the Policies view: a domain and computer tree, a tab strip, a results grid and a toolbar,
' with each event passed on to shared module routines such as NodeClicked, RefreshData, SearchData
' and ShowReportViewerEX. Load fills the tree with domains, selects the tab named by
' SelectedTabNameFromAP and runs the tab handler once so the grid matches the current node and
' tab. Expanding a domain node loads its computers, and the set is limited to the scan profile
' when ScanProfileName is set. Export, preview and email use ReportViewerSQLQuery and
' ReportDBName, which this form reads but never assigns. Any caller values must be set before the
' form loads.
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Friend Class frmPolicies
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Holds PannelRes.Left as read in Load. SetWidth gets this value again on every tab change, so
    ''' the splitter goes back to its starting position.
    ''' </summary>
    Public GSin_OldPannelPosition As Single
    ''' <summary>
    ''' Set to Now at the start of Load, then replaced with TreeLastRefreshed once the domains are
    ''' loaded.
    ''' </summary>
    Public GDt_TreeLastRefresh As Date

    ''' <summary>
    ''' Used only as the module label when toolbar errors are written to the log.
    ''' </summary>
    Const MODULE_NAME As String = "frmPolicies"
    ''' <summary>
    ''' Passed to FormActivate, SetDataHandler and SetTabSel, and returned by ResourceCategoryName.
    ''' </summary>
    Const RESOURCE_CATEGORY_NAME As String = "Policies"
    ''' <summary>
    ''' Nothing means no profile is applied. Tree expansion and "clearprofile" check it with
    ''' IsNothing, so an empty string still counts as a profile.
    ''' </summary>
    Private mstrScanProfileName As String

    ''' <summary>
    ''' Stays False until Load begins. Resize events raised before then skip ResizeWindow.
    ''' </summary>
    Private blnFormInitialized As Boolean

    ''' <summary>
    ''' Read only once, in Load, as a TabPages key. Setting it after the form has loaded has no
    ''' effect.
    ''' </summary>
    Public Property SelectedTabNameFromAP() As String
        Get
            SelectedTabNameFromAP = mstrSelectedTabNameFromAP
        End Get
        Set(ByVal Value As String)
            mstrSelectedTabNameFromAP = Value
        End Set
    End Property

    Private mstrReportHeaderName As String
    Public Property ReportHeaderName() As String
        Get
            ReportHeaderName = mstrReportHeaderName
        End Get
        Set(ByVal Value As String)
            mstrReportHeaderName = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed unchanged to ShowReportViewerEX and EmailReportViewerDataEX for export, preview and
    ''' email.
    ''' </summary>
    Private mstrReportViewerSQLQuery As String
    Public Property ReportViewerSQLQuery() As String
        Get
            ReportViewerSQLQuery = mstrReportViewerSQLQuery
        End Get
        Set(ByVal Value As String)
            mstrReportViewerSQLQuery = Value
        End Set
    End Property

    Private mstrReportDBName As String
    Public Property ReportDBName() As String
        Get
            ReportDBName = mstrReportDBName
        End Get
        Set(ByVal Value As String)
            mstrReportDBName = Value
        End Set
    End Property

    Private mstrSelectedTabNameFromAP As String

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
    ''' Dispatches the two profile menu items by their Name rather than by sender identity.
    ''' </summary>
    Private Sub tbrTools_ButtonMenuClick( _
                        ByVal eventSender As System.Object, _
                        ByVal eventArgs As System.EventArgs) _
                            Handles applyprofile.Click, _
                                    clearprofile.Click
        Dim lobjtsItem As ToolStripItem
        Dim lenumScanProfileDialogResult As mVariables.ScanProfileDialogResultEnum
        Dim lstrScanProfileData As String
        Dim lstrErrorMessage As String
        Dim lblnDialogReturnValue As Boolean

        ' Both handled items are ToolStripMenuItems, so this cast succeeds for them. The variable
        ' keeps the base ToolStripItem type.
        lobjtsItem = CType(eventSender, ToolStripMenuItem)
        lstrScanProfileData = ""
        lstrErrorMessage = ""

        Select Case lobjtsItem.Name

            Case "applyprofile"

                lblnDialogReturnValue = InvokeScanProfileMgr( _
                                            mVariables.ScanProfileDialogStyleEnum.spDialogStyleApplyCancel, _
                                            lenumScanProfileDialogResult, _
                                            Me.cboScanProfiles, _
                                            ScanProfileName, _
                                            lstrScanProfileData _
                                            )

                ' The tree is re-applied when the result is Apply or the call returned True. Only
                ' a non-Apply result together with False leaves the tree unchanged.
                If lenumScanProfileDialogResult = mVariables.ScanProfileDialogResultEnum.spDialogResultApply Or _
                    lblnDialogReturnValue = True Then

                    ' Repaints the form before the tree is rebuilt, so the area under the closed
                    ' dialog is redrawn.
                    Me.Refresh()
                    Call ApplyScanProfileToTree( _
                                Me, _
                                tvwEnterprise, _
                                ScanProfileName, _
                                lstrScanProfileData, _
                                lblnDialogReturnValue, _
                                lstrErrorMessage _
                                )
                End If

            Case "clearprofile"
                ' Clearing does nothing while no profile name is set. Otherwise the current name
                ' is passed with Nothing as its data and True as the flag.
                If Not IsNothing(Me.ScanProfileName) Then

                    Call ApplyScanProfileToTree( _
                                Me, _
                                tvwEnterprise, _
                                Me.ScanProfileName, _
                                Nothing, _
                                True, _
                                lstrErrorMessage _
                                )
                End If

        End Select

    End Sub

  
    Private Sub frmPolicies_Activated( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs) _
            Handles MyBase.Activated

        ' Runs on every activation, not only the first, so the shared state and the parent's tree
        ' menu follow whichever form is active.
        Call FormActivate(Me, RESOURCE_CATEGORY_NAME)
        mdiARK.MnuViewTree.Enabled = True

    End Sub

    Private Sub frmPolicies_KeyDown( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
        Handles MyBase.KeyDown
        ' Every key goes to RefreshData first; the refresh button sends Keys.F5 through the same
        ' routine.
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Integer division moves the modifier bits down. Ctrl+F is KeyData &H20046, and &H20046 \
        ' &H10000 = 2; Shift gives 1 and Alt gives 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Call RefreshData(KeyCode, mVariables.SourceControlEnum.SourceControlNothing)

        ' Enter triggers a search only while the find box has focus, using its trimmed text.
        If KeyCode = System.Windows.Forms.Keys.Enter And txtFind.Focused = True Then
            Call SearchData(txtFind.Text.Trim(), Grd1)
        End If

    End Sub

    Private Sub frmPolicies_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim BMPCaptionPic As System.Drawing.Bitmap

        ' Set first so that the explicit Resize call and the resizes caused by the Width and
        ' Height assignments below run ResizeWindow.
        blnFormInitialized = True
        GDt_TreeLastRefresh = Now

        Call InitializeDataGridView(Grd1)
        Call SetDataHandler(Me, RESOURCE_CATEGORY_NAME)

        GObj_DataHandler.CheckDB(".")

        BMPCaptionPic = CType(mdiARK.ImgToolBar.Images("policies"), System.Drawing.Bitmap)

        GSin_OldPannelPosition = PannelRes.Left
        ' InStr returns 0 when "T" is absent, so the marker is appended once. A Tag of "" becomes
        ' "T", and "T" is left unchanged.
        If InStr(Me.Tag, "T") = 0 Then
            Me.Tag = Me.Tag & "T"
        End If
        SetWidth(Me, GSin_OldPannelPosition)
        SetImages(Me, mdiARK.ImgPolicy)
        SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)

        ' Removes all grid columns, so the grid is empty until a node and tab fill it.
        Grd1.ColumnCount = 0

        Call FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)
        GDt_TreeLastRefresh = TreeLastRefreshed
        ' Expanding the first root raises AfterExpand, which may load that node's computers. The
        ' call requires the tree to have at least one root node.
        tvwEnterprise.Nodes.Item(0).Expand()

        If Not ISEmpty(mstrSelectedTabNameFromAP) Then
            tabMode.SelectedTab = tabMode.TabPages.Item(mstrSelectedTabNameFromAP)
        End If

        ' Called directly because keeping the default tab raises no SelectedIndexChanged. Without
        ' this call, SetTabSel and NodeClicked would not run on load.
        tabMode_ClickEvent(tabMode, New System.EventArgs())


        ' Shared count of open windows, incremented once per load.
        GI_ActiveWindows = GI_ActiveWindows + 1
        frmPolicies_Resize(Me, New System.EventArgs())

        If mdiARK.tmrAction.Enabled = True Then
            ' Width is the parent's width minus one sixth, widened while the action timer runs.
            ' For a width of 1000: 1000 - 166.67 = 833.33, stored as 833 in the integer property.
            ' The timer case then adds fraActionPane.Width - tbAction.Width - 3.
            Me.Width = Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6 + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
        Else
            Me.Width = Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6
        End If
        ' Height is two thirds of the parent's height. For example, 900 - 300 = 600.
        Me.Height = Me.Parent.DisplayRectangle.Height - Me.Parent.DisplayRectangle.Height / 3

    End Sub

    Private Sub frmPolicies_FormClosing( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) _
            Handles MyBase.FormClosing

        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' Closing is blocked while Processing is True. Otherwise the incoming Cancel value is
        ' kept, so another handler's cancel is not overridden.
        If Processing Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel

    End Sub

    Private Sub frmPolicies_Resize( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs) _
            Handles MyBase.Resize

        If blnFormInitialized = True Then
            ' LockWindowUpdate suppresses drawing of this window while ResizeWindow moves the
            ' controls. Passing 0 releases the lock afterwards.
            LockWindowUpdate(Me.Handle.ToInt32())
            Call ResizeWindow(Me)
            LockWindowUpdate(0)
        End If

    End Sub

    Private Sub frmPolicies_FormClosed( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) _
            Handles MyBase.FormClosed

        ' Runs after the close has completed, so it is never reached when FormClosing cancels.
        FormUnLoad()

    End Sub

    Private Sub Grd1_ClickEvent( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub Grd1_DblClick( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub Grd1_DragDrop( _
            ByRef Source As System.Windows.Forms.Control, _
            ByRef x As Single, _
            ByRef y As Single)

        ' Converts FraBack.Left from pixels to twips and adds the drop x to get the width passed
        ' to SetWidth.
        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)

    End Sub

    Private Sub tabMode_ClickEvent( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs) _
            Handles tabMode.SelectedIndexChanged

        ' Refreshes the tab selection, then restores the saved splitter width before the node
        ' content reloads.
        SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
        SetWidth(Me, GSin_OldPannelPosition)

        ' Without a selected node there is nothing to load for the new tab.
        If tvwEnterprise.SelectedNode IsNot Nothing Then _
            NodeClicked(Me, False, True)

    End Sub

    Private Sub tabMode_DragDrop( _
            ByRef Source As System.Windows.Forms.Control, _
            ByRef x As Single, _
            ByRef y As Single)

        SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)

    End Sub

    Private Sub tvwEnterprise_DragDrop( _
            ByRef Source As System.Windows.Forms.Control, _
            ByRef x As Single, _
            ByRef y As Single)

        SetWidth(Me, VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)

    End Sub

    Private Sub tvwEnterprise_MouseDown( _
            ByVal Sender As System.Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles tvwEnterprise.MouseDown

        ' Only a right-click opens a menu. SetMenuFor("Tv") prepares the shared context menu
        ' before it is attached and shown at the click point.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            With e
                tvwEnterprise.Focus()
                Call SetMenuFor("Tv", 0, 0)
                tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
                tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New System.Drawing.Point(.X, .Y))
            End With
        End If

    End Sub


    Private Sub tvwEnterprise_AfterExpand( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) _
            Handles tvwEnterprise.AfterExpand

        Dim Node As TreeNode = eventArgs.Node

        ' "net" nodes are skipped. Other nodes load computers only when their first child uses the
        ' "torch" image.
        If Node.ImageKey = "net" Then

        ElseIf Node.FirstNode.ImageKey = "torch" Then

            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."

            ' With no profile, every computer in the domain is listed. With a profile,
            ' LoadComputersForProfile chooses the entries.
            If IsNothing(ScanProfileName) Then
                FillTreeWithComputers(tvwEnterprise, _
                                            Node, _
                                            True, _
                                            "greencomputer", _
                                            "", _
                                            True)
            Else
                Call LoadComputersForProfile( _
                            Me.ScanProfileName, _
                            tvwEnterprise, _
                            Node, _
                            True, _
                            "greencomputer" _
                            )
            End If
            ' Processes pending messages so the tree changes are shown before the status text is
            ' cleared.
            System.Windows.Forms.Application.DoEvents()

            mdiARK.msg.Text = ""

        End If

    End Sub

    Private Sub tvwEnterprise_AfterCollapse( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) _
        Handles tvwEnterprise.AfterCollapse

        Dim Node As TreeNode = eventArgs.Node
        ' A collapse is handled as a click on the collapsed node, with no button and zero clicks,
        ' so selection and content follow it.
        Call tvwEnterprise_NodeClick(tvwEnterprise, _
                    New System.Windows.Forms.TreeNodeMouseClickEventArgs( _
                    Node, Windows.Forms.MouseButtons.None, 0, 0, 0))

    End Sub

    Private Sub tvwEnterprise_NodeClick( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) _
            Handles tvwEnterprise.NodeMouseClick

        Dim Node As TreeNode = eventArgs.Node

        ' A right-click does not select a node in a TreeView. Setting the selection here keeps
        ' SelectedNode equal to the clicked node, including for the synthetic calls from
        ' AfterCollapse and KeyDown.
        tvwEnterprise.SelectedNode = Node

        SetNodeSel(Node)
        NodeClicked(Me, False, True)

    End Sub

    Private Sub tbrTools_ButtonClick( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs) _
            Handles refreshex.Click, _
                                _tbrTools_Button2.Click, _
                                preview.Click, _
                                _tbrTools_Button4.Click, _
                                print.Click, _
                                _tbrTools_Button6.Click, _
                                export.Click, _
                                _tbrTools_Button8.Click, _
                                filter.Click, _
                                _tbrTools_Button10.Click, _
                                customize.Click, _
                                _tbrTools_Button12.Click, _
                                exportplus.Click, _
                                _tbrTools_Button14.Click, _
                                printplus.Click, _
                                _tbrTools_Button16.Click, _
                                favorites.Click, _
                                email.Click

        Dim setFocus As Boolean
        Dim lobjToolBarButton As ToolStripItem

        lobjToolBarButton = CType(eventSender, ToolStripItem)

        ' The handler is installed after the cast, so a failed cast is not routed to the log.
        On Error GoTo Error_Renamed

        Dim lobjTemp As Object
        Dim strDomainname As String = String.Empty
        Dim strServername As String = String.Empty

        Select Case lobjToolBarButton.Name

            Case "refreshex"
                ' Toolbar icons stay disabled during the refresh and are re-enabled afterwards,
                ' even when no focus target was found.
                Call DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, False)

                ' Either the tab strip or the tree must take focus first. When neither is both
                ' visible and enabled, RefreshData is skipped.
                If tabMode.Visible = True And tabMode.Enabled = True Then
                    tabMode.Focus()
                    setFocus = True
                ElseIf tvwEnterprise.Visible = True And tvwEnterprise.Enabled = True Then
                    tvwEnterprise.Focus()
                    setFocus = True
                End If

                If setFocus = True Then
                    Call RefreshData(Keys.F5, mVariables.SourceControlEnum.SourceControlNothing)
                End If

                Call DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)


            Case "export"
                ' Domain and server start empty and go through GetDomain_Host with the tree and
                ' current resource before the viewer opens its export dialog.
                Call GetDomain_Host(tvwEnterprise, _
                                    GObj_DataHandler.gstr_resource, _
                                    strDomainname, _
                                    strServername)

                Call ShowReportViewerEX( _
                            Me, _
                            ReportViewerSQLQuery, _
                            ReportDBName, _
                            mVariables.ReportViewerShowTypeEnum.ShowExportDialog, _
                            "", _
                            strDomainname, _
                            strServername _
                            )

            Case "preview"
                Call GetDomain_Host( _
                            tvwEnterprise, _
                            GObj_DataHandler.gstr_resource, strDomainname, strServername _
                            )

                ' Same inputs as export, but opens the report window instead.
                Call ShowReportViewerEX( _
                            Me, _
                            ReportViewerSQLQuery, _
                            ReportDBName, _
                            mVariables.ReportViewerShowTypeEnum.ShowReportViewWindow, _
                            "", _
                            strDomainname, _
                            strServername)

            Case "print"
                Exit Sub
            Case "filter"
                ' The filter form opens modally over this one, and the reference is set to Nothing
                ' once it closes.
                frmFilter.ShowDialog(Me)
                frmFilter = Nothing

            Case "customize"
                frmCustomView.ShowDialog()
                frmCustomView = Nothing

            Case "email"

                Call GetDomain_Host( _
                            tvwEnterprise, _
                            GObj_DataHandler.gstr_resource, _
                            strDomainname, _
                            strServername)

                ' Uses the same domain, server, query and database inputs as export and preview,
                ' with an empty string and False as the extra arguments.
                Call EmailReportViewerDataEX( _
                            Me, _
                            ReportViewerSQLQuery, _
                            ReportDBName, _
                            "", _
                            strDomainname, _
                            strServername, _
                            False _
                            )

        End Select

Exit_Renamed:
        lobjTemp = Nothing
        Exit Sub
Error_Renamed:
        ' The error is logged under this module and method. The icons are re-enabled when a
        ' refresh fails partway, then control resumes at the exit label.
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "tbrTools_ButtonClick")
        If lobjToolBarButton.Name = "refreshex" Then Call DisableToolBarIcons(GObj_DataHandler.gstr_resource, tbrTools, True)
        Resume Exit_Renamed

    End Sub


    Private Sub Grd1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        ' Runs for every cell painted and merges from column 0. It also stretches the last column
        ' to fill the grid, with a minimum width of 100.
        Call MergeSelectedRow(sender, 0, e)
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100
    End Sub

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Grd1.Focus()
            ' Uses the same shared context menu as the tree, prepared with "Grid" instead.
            Call SetMenuFor("Grid", 0, 0)
            Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Grd1.ContextMenuStrip.Show(Grd1, New System.Drawing.Point(e.X, e.Y))
            Grd1.ContextMenuStrip.Close()
        End If
    End Sub


    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        ' Only a plain Enter with no modifiers counts. It acts like a single left-click on the
        ' selected node.
        If e.KeyData = Keys.Enter Then
            Call tvwEnterprise_NodeClick(sender, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))

        End If
    End Sub

    Private Sub Grd1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grd1.CellContentClick

    End Sub

    Private Sub find_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles find.Click
        ' Same search as pressing Enter in the find box.
        Call SearchData(txtFind.Text.Trim(), Grd1)
    End Sub
End Class
