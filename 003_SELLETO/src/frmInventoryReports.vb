' Shows inventory report data in the grid Grd1, driven by the enterprise tree tvwEnterprise and
' the tabs in tabMode. Load fills the tree, records the shared refresh time and calls the tab
' handler directly so the first grid load runs; Activated refills the tree and reloads the grid
' only when that shared time has moved on. One handler serves every toolbar button and popup menu
' item, dispatching on the item's Name, and export and email read the report date, header,
' database name and query that callers set through the public properties. StatusTable is shown or
' hidden after most actions, following whether the grid has rows, and closing is refused while the
' shared Processing flag is set.
Option Strict Off
Option Explicit On

Imports SELLETOCommon
Imports SELLETOCommon.ADConnectionManager
Imports SELLETOCommon.mGlob
Imports WelraTor.AMGlobals
Imports AdminConsole

Imports System.ComponentModel

Public Class frmInventoryReports

#Region " Global variables set "

    ''' <summary>
    ''' Form identifier passed to WriteToLog from every catch block in this class.
    ''' </summary>
    Private Const CStr_Form As String = "frmInventoryReports"

    Public GSin_OldPannelPosition As Single

    ''' <summary>
    ''' Time of the last tree fill this form has seen; Activated compares it with TreeLastRefreshed
    ''' so the tree is refilled only when it was refreshed after this form last filled it.
    ''' </summary>
    Public GDt_TreeLastRefresh As Date
#End Region

    ''' <summary>
    ''' Backing fields for the public properties below; export and email read the report date,
    ''' header, query and database name from them.
    ''' </summary>
    Private _ReportStatus As String
    Private _IsCancelled As Boolean
    Private _ScanOption As Short
    Private _ScanProfileName As String
    Private _ReportDate As String
    Private _ReportHeaderName As String
    Private _ReportViewerSQLQuery As String
    Private _ReportDBName As String
    Private _ResourceCategoryName As String
    Private _SelectedTabNameFromAP As String
    Private BooFormLoad As Boolean

    ''' <summary>
    ''' Flags exposed through the DC, Servers and Computers properties.
    ''' </summary>
    Dim _DC As Boolean
    Dim _Servers As Boolean
    Dim _Computers As Boolean

    Public Property ReportStatus As String
        Get
            Return _ReportStatus
        End Get
        Set(ByVal value As String)
            _ReportStatus = value
        End Set
    End Property
    Public Property ReportDate As String
        Get
            Return _ReportDate
        End Get
        Set(ByVal value As String)
            _ReportDate = value
        End Set
    End Property
    Public Property ReportHeaderName As String
        Get
            Return _ReportHeaderName
        End Get
        Set(ByVal value As String)
            _ReportHeaderName = value
        End Set
    End Property
    Public Property SelectedTabNameFromAP As String
        Get
            Return _SelectedTabNameFromAP
        End Get
        Set(ByVal value As String)
            _SelectedTabNameFromAP = value
        End Set
    End Property
    Public Property IsCancelled As Boolean
        Get
            Return _IsCancelled
        End Get
        Set(ByVal value As Boolean)
            _IsCancelled = value
        End Set
    End Property

    Public Property ScanOption As Short
        Get
            Return _ScanOption
        End Get
        Set(ByVal value As Short)
            _ScanOption = value
        End Set
    End Property

    Public Property ScanProfileName As String
        Get
            Return _ScanProfileName
        End Get
        Set(ByVal value As String)
            _ScanProfileName = value
        End Set
    End Property
    Public Property DC As Boolean
        Get
            Return _DC
        End Get
        Set(ByVal value As Boolean)
            _DC = value
        End Set
    End Property
    Public Property Servers As Boolean
        Get
            Return _Servers
        End Get
        Set(ByVal value As Boolean)
            _Servers = value
        End Set
    End Property
    Public Property Computers As Boolean
        Get
            Return _Computers
        End Get
        Set(ByVal value As Boolean)
            _Computers = value
        End Set
    End Property
    Public Property ReportViewerSQLQuery As String
        Get
            Return _ReportViewerSQLQuery
        End Get
        Set(ByVal value As String)
            _ReportViewerSQLQuery = value
        End Set
    End Property
    Public Property ReportDBName As String
        Get
            Return _ReportDBName
        End Get
        Set(ByVal value As String)
            _ReportDBName = value
        End Set
    End Property
    Public Property ResourceCategoryName As String
        Get
            Return _ResourceCategoryName
        End Get
        Set(ByVal value As String)
            _ResourceCategoryName = value
        End Set
    End Property
    Private Sub frmInventoryReports_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' A refill happens only when the stored time differs, e.g. when another window refreshed
        ' the tree after this form loaded; NodeClicked is then rerun with its True flags to reload
        ' the grid for the current node.
        If GDt_TreeLastRefresh <> TreeLastRefreshed Then
            FillTreeWithDomains(tvwEnterprise, True, True, "computers", False)
            GDt_TreeLastRefresh = TreeLastRefreshed
            NodeClicked(Me, True, ReportDate, ReportStatus, True)
        End If
        ' Runs on every activation, not just after a refill, so the data handler, status and tree
        ' menu item follow this form whenever it becomes active.
        SetDataHandler(Me, "Inventory Summary")
        SetStatus()
        mdiARK.MnuViewTree.Enabled = True
    End Sub

    Private Sub frmInventoryReports_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FormUnLoad()
    End Sub

    Private Sub frmInventoryReports_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = e.Cancel
        Dim UnloadMode As CloseReason = e.CloseReason

        ' Closing is cancelled while Processing is set; otherwise e.Cancel keeps the value it
        ' arrived with.
        If Processing Then Cancel = True

        e.Cancel = Cancel
    End Sub

    Private Sub frmInventoryReports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = e.KeyCode
        ' Modifier keys sit in the high word of KeyData, so Shift (&H10000) gives 1, Control
        ' (&H20000) gives 2 and both together give 3.
        Dim shift As Short = (e.KeyData \ &H10000)

        ' F5 refreshes with no source control named; Enter searches only when the find box has
        ' focus.
        If KeyCode = VK_F5 Then
            Call RefreshData(KeyCode, RefreshSources.RefreshSource.SourceControlNothing)
        End If
        If KeyCode = VK_Return And txtFind.Focused Then
            Call SearchData(txtFind.Text.Trim, Grd1)
        End If
    End Sub

    Private Sub frmInventoryReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Temp_Picture As Bitmap
        Dim ex As Exception
        Try

            BooFormLoad = True
            GDt_TreeLastRefresh = Now
            lblBanner.Text = "Generated on:"
            StatusLabel.Text = "Status:"
            FilterLabel.Text = "Filter:"
            InitializeDataGridView(Grd1, False)
            SetDataHandler(Me, "Inventory Summary")
            ' Back end 0 and back end 1 run different schema checks; any other value skips both.
            If ADConnectionManager.BackEndDatabase = 0 Then
                GObj_DataHandler.CheckDb(".")
            ElseIf ADConnectionManager.BackEndDatabase = 1 Then
                GObj_DataHandler.CheckSQLDBTables(".")
                GObj_DataHandler.CheckSQLDBTables(".")
            End If
            Temp_Picture = mdiARK.ImgToolBar.Images.Item("inventoryreports")
            GSin_OldPannelPosition = PannelRes.Left
            ' InStr returns 0 when "T" is absent, so the marker is appended only once even if Load
            ' runs again.
            If InStr(Tag, "T") = 0 Then
                Tag = Tag & "T"
            End If
            SetImages(Me, mdiARK.iml16by16BMP)
            SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)
            ' The old columns are cleared before the tree fill and the tab handler load new data.
            Grd1.ColumnCount = 0

            FillTreeWithDomains(tvwEnterprise, True, True, "computers", False)
            GDt_TreeLastRefresh = TreeLastRefreshed
            ' The tab name must match a key in TabPages; an empty name leaves the current tab
            ' selected.
            If Not ISEmpty(SelectedTabNameFromAP) Then
                tabMode.SelectedTab = tabMode.TabPages(SelectedTabNameFromAP)
            End If
            ' Called directly because leaving the tab unchanged raises no SelectedIndexChanged,
            ' and the first grid load would not happen.
            If tabMode.TabPages.Count > 0 Then tabMode_SelectedIndexChanged(tabMode, New EventArgs())

            GI_ActiveWindows = GI_ActiveWindows + 1

            If mdiARK.tmrAction.Enabled Then
                ' The width is five sixths of the parent area, widened by the action pane when its
                ' timer runs, e.g. parent 1200 gives 1000, and with a 250 pane and a 20 tab it
                ' gives 1000 + 250 - 20 - 3 = 1227. Without a Parent this throws, and the catch
                ' skips every later step.
                Me.Width = Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6) + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
            Else
                Me.Width = Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6)
            End If

            ' The height is two thirds of the parent area, e.g. 900 gives 600.
            Me.Height = Me.Parent.DisplayRectangle.Height - (Me.Parent.DisplayRectangle.Height / 3)

            ' With no node selected, the status strip is hidden and the steps below still run.
            If tvwEnterprise.SelectedNode IsNot Nothing AndAlso (tvwEnterprise.SelectedNode.ImageKey = "computers" Or _
               tvwEnterprise.SelectedNode.ImageKey = "domainerror") Then
                StatusTable.Visible = True
            Else
                StatusTable.Visible = False
            End If
            Me.Refresh()

            ' The add-domain button and its strip appear only in enumeration mode 1, the same mode
            ' AddDomainButton_Click checks.
            If ADConnectionManager.EnumerationMode = 1 Then
                AddDomainButton.Visible = True
                StripPanel.Visible = True
            Else
                AddDomainButton.Visible = False
                StripPanel.Visible = False

            End If
        Catch ex

            ' Err holds the caught exception's number and description, so the log gets them
            ' without reading ex.
            WriteToLog(Err.Number, Err.Description, CStr_Form, "frmInventoryReports_Load")
        End Try


    End Sub

    Private Sub tvwEnterprise_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        ' Right clicks are ignored, so opening a menu neither changes the selection nor reloads
        ' the grid.
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        ' The selection is set explicitly so NodeClicked works on the clicked node and not on the
        ' one selected before.
        tvwEnterprise.SelectedNode = e.Node
        SetNodeSel(e.Node)
        NodeClicked(Me, False, ReportDate, ReportStatus, False)
        ' The status strip shows only when the node load produced rows.
        If Grd1.Rows.Count > 0 Then
            StatusTable.Visible = True
        Else
            StatusTable.Visible = False
        End If

        Cursor.Current = Cursors.Default

    End Sub
    Private Sub tabMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMode.SelectedIndexChanged
        Cursor.Current = Cursors.WaitCursor

        ReleaseCapture()
        SetTabSel(Me, "Inventory Summary", False)
        ' With no selected node there is nothing to load, so only the tab selection is applied.
        If tvwEnterprise.SelectedNode IsNot Nothing Then NodeClicked(Me, False, ReportDate, ReportStatus, False)
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub tbrTools_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuRefreshDomain.Click, mnuRefreshData.Click, MnuPopupRefresh.Click, MnuPopupRefreshDomain.Click, _
        preview.Click, ToolStripButton2.Click, print.Click, _
        export.Click, MnuPopupExport.Click, _
        email.Click, _
        _tbrTools_Button8.Click, filter.Click, MnuPopupFilter.Click, _
        customize.Click, MnuPopupCustomize.Click, _
        refreshex.Click, _
        _tbrTools_Button6.Click, _tbrTools_Button10.Click, ToolStripButton1.Click, ToolStripSeparator4.Click, ToolStripSeparator2.Click, ToolStripSeparator3.Click

        ' Every wired control is a ToolStripItem and Option Strict Off allows the implicit cast; a
        ' toolbar button and its popup twin share a branch because both names are listed in one
        ' Case.
        Dim ToolBarButtonClicked As ToolStripItem = sender

        Dim Ex As Exception
        Dim StrDomainName As String = String.Empty
        Dim StrServerName As String = String.Empty
        Try
            Select Case ToolBarButtonClicked.Name
                Case Me.mnuRefreshDomain.Name, MnuPopupRefreshDomain.Name
                    ' Refresh with the tree as source, then enable the toolbar icons for the
                    ' current resource only when the grid has rows.
                    RefreshData(VK_F5, RefreshSources.RefreshSource.SourceControlTreeView)
                    DisableToolBarIcons(GObj_DataHandler.GStr_Resource, tbrTools, IIf(Grd1.Rows.Count > 0, True, False))
                    If Grd1.Rows.Count > 0 Then
                        StatusTable.Visible = True
                    Else
                        StatusTable.Visible = False
                    End If
                Case Me.mnuRefreshData.Name, MnuPopupRefresh.Name
                    RefreshData(VK_F5, RefreshSources.RefreshSource.SourceControlNothing)
                    DisableToolBarIcons(GObj_DataHandler.GStr_Resource, tbrTools, IIf(Grd1.Rows.Count > 0, True, False))
                Case Me.export.Name, Me.MnuPopupExport.Name
                    Dim ExportInfoObj As New ExportSettingsInfo
                    ' GetDomainHost gets the two empty strings, which are then used as the
                    ' export's domain and server names.
                    GetDomainHost(tvwEnterprise, GObj_DataHandler.GStr_Resource, StrDomainName, StrServerName)
                    With ExportInfoObj
                        .Grd = Grd1
                        .ParentForm = Me
                        .DomainName = StrDomainName
                        .ServerName = StrServerName
                        .ReportGenerateDate = ReportDate
                        .ApplicationDirectoryPath = CurrentPath("", True)
                        .ReportName = Trim(ReportHeaderName)

                        ExportReportUsingReportServices(ExportInfoObj, ReportDBName, ReportViewerSQLQuery)
                    End With
                    ' A new settings object is built for each export, so no values carry over
                    ' between exports.
                    ExportInfoObj = Nothing
                Case Me.preview.Name, "MnuPopupPreview"
                Case Me.print.Name
                Case Me.filter.Name, Me.MnuPopupFilter.Name
                    Dim FilterObj As New FilterDialog
                    ' The filter dialog is modal, so it is disposed only after the user closes it.
                    FilterObj.ShowDialog(Me)
                    FilterObj.Dispose()
                    FilterObj = Nothing
                Case Me.customize.Name, Me.MnuPopupCustomize.Name
                    frmCustomView.ShowDialog()
                    ' Assigning Nothing to the default form instance means the next customize
                    ' action builds a fresh form.
                    frmCustomView = Nothing
                Case Me.email.Name
                    GetDomainHost(tvwEnterprise, GObj_DataHandler.GStr_Resource, StrDomainName, StrServerName)
                    ' Email uses the same query, database, date and domain/server lookup as
                    ' export, so both describe the same data.
                    EmailReportViewerDataEXUpdated(Grd1, Me, ReportViewerSQLQuery, ReportDBName, "", StrDomainName, StrServerName, False, False, ReportDate)

            End Select


        Catch Ex
            WriteToLog(Err.Number, Err.Description, CStr_Form, "tbrTools_ButtonClick")
        End Try
    End Sub
    Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
        ' The same search as pressing Enter in the find box.
        SearchData(txtFind.Text.Trim, Grd1)
    End Sub

    Private Sub Grd1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grd1.CellClick
        Try
            ' Clicking clears any selection, as do CellFormatting and CellPainting, so the grid
            ' never keeps a highlighted cell.
            Grd1.ClearSelection()
        Catch ex As Exception
            WriteToLog(Err.Number, ex.Message, CStr_Form, "Grd1_CellClick")
        End Try
    End Sub

    Private Sub Grd1_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles Grd1.CellFormatting
        Grd1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Runs for every painted cell, so the strip visibility, last-column sizing and sort-mode
    ''' settings are reapplied on each repaint.
    ''' </summary>
    Private Sub Grd1_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        If Grd1.Rows.Count > 0 Then
            StatusTable.Visible = True
        Else
            StatusTable.Visible = False
        End If
        MergeSelectedRow(sender, 0, e)
        ' The last column fills the remaining width but never shrinks below 100 pixels.
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100
        ' On the first tab every column after column 0 is made unsortable; other tabs keep their
        ' sort modes.
        If e.ColumnIndex > 0 And tabMode.SelectedIndex = 0 Then Grd1.Columns(e.ColumnIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Grd1.ClearSelection()
    End Sub

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        If e.Button = MouseButtons.Right Then
            Grd1.Focus()
            ' The menu items are configured for the "Grid" type before the menu is attached and
            ' shown at the click point.
            SetContextMenuFor("Grid", 0, 0)
            Grd1.ContextMenuStrip = GridContextMenu
            Me.Grd1.ContextMenuStrip.Show(Grd1, New System.Drawing.Point(e.X, e.Y))
            Me.Grd1.ContextMenuStrip.Close()
        End If


    End Sub

    ''' <summary>
    ''' Sets which popup items are visible and enabled for a menu type: "Grid" shows refresh,
    ''' customize, filter and export and hides refresh-domain; "Main" hides refresh and its
    ''' separator; any other type shows refresh and refresh-domain but hides the grid items.
    ''' </summary>
    Public Sub SetContextMenuFor(ByVal AStr_Type As String, Optional ByVal x As Single = 0, _
                                 Optional ByVal Y As Single = 0)
        ' When SelectedNode is Nothing, the failing statement is skipped, so MnuPopupRefresh keeps
        ' its previous Enabled value and the rest still runs.
        On Error Resume Next

        Dim BooRowExists, BooColumnExists As Boolean

        ' Customize and filter need at least one column; export needs at least one row.
        BooRowExists = (Grd1.RowCount >= 1)
        BooColumnExists = (Grd1.ColumnCount > 0)

        MnuPopupRefresh.Visible = Not ISEqual(AStr_Type, "Main")
        ' Refresh is enabled only when the selected node's image key is "computers".
        MnuPopupRefresh.Enabled = IIf(ISEqual(tvwEnterprise.SelectedNode.ImageKey, "computers"), True, False)

        MnuPopupSep1.Visible = Not ISEqual(AStr_Type, "Main")


        MnuPopupCustomize.Visible = ISEqual(AStr_Type, "Grid")
        MnuPopupCustomize.Enabled = BooColumnExists
        MnuPopupFilter.Visible = ISEqual(AStr_Type, "Grid")
        MnuPopupFilter.Enabled = BooColumnExists


        MnuPopupSep3.Visible = ISEqual(AStr_Type, "Grid")

        MnuPopupExport.Visible = ISEqual(AStr_Type, "Grid")
        MnuPopupExport.Enabled = BooRowExists

        MnuPopupSep4.Visible = ISEqual(AStr_Type, "Grid")

        MnuPopupRefreshDomain.Visible = Not ISEqual(AStr_Type, "Grid")
        MnuPopupRefreshDomain.Enabled = Not ISEqual(AStr_Type, "Grid")

        PopupSeparator6.Visible = Not ISEqual(AStr_Type, "Grid")

    End Sub

    Private Sub AddDomainButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddDomainButton.Click

        Try
            ' Binding options are requested only in enumeration mode 1; in any other mode only the
            ' message is shown and no refresh runs.
            If ADConnectionManager.EnumerationMode = 1 Then
                ADConnectionManager.GetBindingOptions("", False, Nothing)
                RefreshData(VK_F5, RefreshSources.RefreshSource.SourceControlTreeView)
            Else
                MessageBox.Show("This option is applicable for enumerating computers in a domain using Active Directory Services.", SELLETOCommon.mGlob.PRODUCT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            If Grd1.Rows.Count > 0 Then
                StatusTable.Visible = True
            Else
                StatusTable.Visible = False
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, CStr_Form, "cmdAddDomain_Click")
        End Try
    End Sub

    Private Sub MnuPopupPowerExport_Click(sender As Object, e As EventArgs) Handles MnuPopupPowerExport.Click
        ' The schedule form is shown modally with no setup from this form.
        frmSchedule.ShowDialog()
    End Sub
End Class
