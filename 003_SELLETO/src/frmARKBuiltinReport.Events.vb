' Event handlers for a three-step report wizard form. Load calls Zap on four tables, detects
' printers, builds the report-category tree through LoadBRReports and hides every step frame.
' After that, option buttons, tree views and list views update counters and the hidden tvwSelected
' tree, and they enable or disable cmdOK and cmdCancel, which serve as the Back and Next buttons.
' Several handlers share state: blnIsFromKeyBoard (set by the tree key handlers and consumed by
' the node-click handlers), the counters iCriteria1Cnt, iCriteria2Cnt and iSelNodeCount, and the
' DC_NODE and SHARES_NODE children of tvwSelected. FormClosed deletes the Reports database file,
' and the Enumerator file if it exists.
Option Strict Off
Option Explicit On

Imports ARKManager70
Imports ArkDomainScanner70
Imports FenleVex
Imports System.Security.AccessControl
Imports Pelvera.Office.Application
Imports Pelvera.Office.Application.WindowsManagement
Imports Pelvera.DirectoryServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Partial Friend Class frmARKBuiltinReport
	Inherits System.Windows.Forms.Form

	Private Sub frmARKBuiltinReport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor

        ' All four Zap calls use the ARKMain.lst file resolved by CurrentPath, and they run before
        ' any tree, counter or data handler is set up.
        Zap("tblDomains", CurrentPath("ARKMain.lst", True), "")
        Zap("tblServers", CurrentPath("ARKMain.lst", True), "")

        Zap("tblADDomains", CurrentPath("ARKMain.lst", True), "")
        Zap("tblADServers", CurrentPath("ARKMain.lst", True), "")

        ' The flag is reset first because HasPrinter can only set it to True.
        mbHasPrinter = False
        HasPrinter()

        ' optDomServers_CheckedChanged later copies iDomainCtrCopy and iServerCtrCopy into these
        ' counters, and iSelNodeCount decides whether Next is allowed for the domain-tree option.
        iSelNodeCount = 0
        iServerCounter = 0
        iDomainCounter = 0

        iCurrentStep = 1
        iMaxSteps = 3

        mbRefresh = False

        tvwInput.Nodes.Clear()

        ' Any CheckedChanged this raises may enable cmdCancel, but the later assignment in this
        ' method disables it again, so Next always starts disabled.
        optDomServers0.Checked = True


        ' The data handler and the Reports database must be in place before LoadBRReports, which
        ' reads categories and titles through mMain.GObj_DataHandler.
        SetDataHandler(Me, "Reports")
        mMain.GObj_DataHandler.CheckDB("Reports")
        LoadBRReports()

        ' This requires LoadBRReports to have added at least one category node, because On Error
        ' Resume Next is not yet active here.
        tvwInput.SelectedNode = tvwInput.Nodes.Item(0)

        lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
        ' Places lblAction 10 twips to the right of lblInfo's right edge, working in twips and
        ' converting back to pixels. At 15 twips per pixel, Left 8 and Width 60 give 120 + 900 +
        ' 10 = 1030 twips, which is about 68.7 pixels and is stored as 69.
        lblAction.Left = (TwipsToPixelsX(PixelsToTwipsX(lblInfo.Left) + PixelsToTwipsX(lblInfo.Width) + 10))
        SetActionCaption()

        ' The two buttons are repurposed: cmdOK acts as Back and cmdCancel acts as Next, and the
        ' handlers below enable cmdCancel to allow moving forward.
        cmdOK.Text = "&Back"
        cmdCancel.Text = "&Next"

        cmdOK.Enabled = False
        cmdCancel.Enabled = False

        ' FormClosed deletes this database's file if it exists.
        mMain.GObj_DataHandler.CheckDB("Enumerator")

        txtStatus.Visible = False
        txtCurrentlyProcessedFolderName.Visible = False

        tvwUserListServers.HideSelection = False

        chkUser.CheckState = CheckState.Checked
        chkLocalGroup.CheckState = CheckState.Checked
        chkGlobalGroup.CheckState = CheckState.Checked

        '11.2.0.4
        InitializeFolderListView(lvwFolders)
        InitializeUsersListViews()

        ' tvwSelected collects the chosen server under DC_NODE and the chosen shares under
        ' SHARES_NODE, as the node-click handlers below show.
        InitHiddenHostTreeview(tvwSelected)

        cmdAddFolder.Enabled = False

        strPrevSelectedReport = "."

        'Hide the frames
        frServer.Visible = False
        ' Only the report tree is meant to be visible at step 1, so every step frame and the
        ' export, preview and refresh buttons start hidden.
        frUserListServerSelection.Visible = False
        frSelectAccounts.Visible = False
        frShareListServerSelection.Visible = False
        frFolders.Visible = False
        frCriteria.Visible = False
        frSettings.Visible = False
        FraDescription.Visible = False
        frStatus.Visible = False

        cmdExport.Visible = False
        cmdPreview.Visible = False
        cmdRefresh.Visible = False

        ' From here to the end of Load, errors are ignored, including any error from setting the
        ' grid's column count.
        On Error Resume Next
        Grd1.ColumnCount = 1

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets mbHasPrinter to True when InstalledPrinters yields at least one entry. It never sets
    ''' the flag to False, so the caller resets it first, as Load does. Any error leaves the flag
    ''' unchanged.
    ''' </summary>
    Public Sub HasPrinter()

        On Error Resume Next

        Dim item As Object
        Dim LocalPrinter As System.Drawing.Printing.PrinterSettings

        LocalPrinter = New Printing.PrinterSettings

        ' The loop does not exit early; each printer found writes the same True value.
        For Each item In LocalPrinter.InstalledPrinters
            mbHasPrinter = True
        Next

        LocalPrinter = Nothing

    End Sub
    Private Sub frmARKBuiltinReport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' If deleting the Reports database fails, the error is logged under "FormUnload", redraw is
        ' unlocked and the remaining cleanup is skipped.
        On Error GoTo ErrHandler

        Cursor.Current = Cursors.WaitCursor

        ' Hiding and repainting, then pumping messages, happens before LockWindowUpdate freezes
        ' redraw, so the window is already gone while the files are deleted.
        Me.Hide()
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        LockWindowUpdate(Me.Handle.ToInt32)

        Kill(mMain.GObj_DataHandler.DBName("Reports"))

        ' Once the Reports file is deleted, errors are ignored so that the remaining cleanup steps
        ' still run.
        On Error Resume Next

        ' Passing the ReadOnly, Hidden and System attributes lets Dir also find the file when it
        ' carries those attributes. A nonzero length converts to True under Option Strict Off.
        If Len(Dir(mMain.GObj_DataHandler.DBName("Enumerator"), FileAttribute.ReadOnly + FileAttribute.Hidden + FileAttribute.System)) Then
            Kill(mMain.GObj_DataHandler.DBName("Enumerator"))
        End If

        CleanUpCollection(colSharedFoldersInfo)

        System.Windows.Forms.Application.DoEvents()
        Cursor.Current = Cursors.Default

        ' Redraw is unlocked on the success path here and again in ErrHandler, so neither exit
        ' leaves the window locked.
        LockWindowUpdate(0)

        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, Me.Name, "FormUnload")
        LockWindowUpdate(0)

    End Sub
    ''' <summary>
    ''' This handler and Grd1_DblClick have no Handles clause and an empty body.
    ''' </summary>
    Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error Resume Next
    End Sub
    Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Builds a two-level tree: one node per category, with one child per report title.
    ''' GetReportTitles takes no argument, so the category is passed by setting GStr_Tab on the data
    ''' handler that oBR shares, and that assignment must come before the call.
    ''' </summary>
    Public Sub LoadBRReports()

        Dim i As Short
        Dim j As Short
        Dim oBR As Object

        Dim strCategory() As String
        Dim strReportKey As String
        Dim strRptName As String
        Dim strReports() As String

        Dim tnoCat As System.Windows.Forms.TreeNode
        Dim tnoReport As System.Windows.Forms.TreeNode

        oBR = New ARKManager70.Reports
        oBR.GObj_DataHandler = mMain.GObj_DataHandler

        strCategory = CopyArray(oBR.GetReportCategories())

        For i = 0 To UBound(strCategory)
            'add Report Category
            tnoCat = tvwInput.Nodes.Add("", strCategory(i), strCategory(i), strCategory(i))
            mMain.GObj_DataHandler.GStr_Tab = "Reports-" & strCategory(i)

            strReports = CopyArray(oBR.GetReportTitles())

            For j = 0 To UBound(strReports)
                ' 10.5.0.0:  trim rpt name & description are delimited by ';'. find and remove.
                strRptName = Mid(strReports(j), 1, InStr(strReports(j), ";") - 1)
                strReportKey = Mid(strReports(j), InStr(strReports(j), ";") + 1)
                tnoReport = tnoCat.Nodes.Add(strReportKey, strRptName, "Report", "Report")
                ' The node's Tag holds the report description, looked up by the same key.
                tnoReport.Tag = oBR.GetReportDescription(strReportKey)
            Next j
        Next i

        oBR = Nothing
        strReports = Nothing
        strCategory = Nothing
    End Sub

    ''' <summary>
    ''' The click only toggles direction. When Sorting is None, neither branch runs and Sort uses
    ''' whatever sorter is already set. Direction is a single setting for the whole list, so
    ''' clicking a different column sorts that column in the direction opposite to the previous one.
    ''' </summary>
    Private Sub lvwAccountsList_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwAccountsList.ColumnClick

        Dim clickedCol As ColumnHeader = Me.lvwAccountsList.Columns(eventArgs.Column)


        If Me.lvwAccountsList.Sorting = Windows.Forms.SortOrder.Ascending Then
            ' Reverse the current sort direction for this column.
            Me.lvwAccountsList.Sorting = Windows.Forms.SortOrder.Descending
            Me.lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, SortOrder.Descending)
        Else
            If Me.lvwAccountsList.Sorting = Windows.Forms.SortOrder.Descending Then
                Me.lvwAccountsList.Sorting = Windows.Forms.SortOrder.Ascending
                Me.lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, SortOrder.Ascending)
            End If
        End If
        ' Perform the sort with these new sort options.
        Me.lvwAccountsList.Sort()

    End Sub
    Private Sub lvwAccountsList_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwAccountsList.DoubleClick
        Call Me.cmdAddAccntToList_Click(cmdAddAccntToList, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Same toggle as lvwAccountsList, but with no explicit Sort call, so reordering depends on the
    ''' property assignments alone.
    ''' </summary>
    Private Sub lvwFolders_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwFolders.ColumnClick

        Dim clickedCol As ColumnHeader = Me.lvwFolders.Columns(eventArgs.Column)


        If Me.lvwFolders.Sorting = Windows.Forms.SortOrder.Ascending Then
            ' Reverse the current sort direction for this column.
            Me.lvwFolders.Sorting = Windows.Forms.SortOrder.Descending
            Me.lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, SortOrder.Descending)
        Else
            If Me.lvwFolders.Sorting = Windows.Forms.SortOrder.Descending Then
                Me.lvwFolders.Sorting = Windows.Forms.SortOrder.Ascending
                Me.lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, SortOrder.Ascending)
            End If
        End If
    End Sub
    Private Sub lvwFolders_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwFolders.DoubleClick
        ' Editing folder settings is offered only when the list has at least one item.
        If lvwFolders.Items.Count > 0 Then
            Call Me.cmdEditFolderSettings_Click(cmdEditFolderSettings, New System.EventArgs())
        End If
    End Sub
    Private Sub lvwFolders_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwFolders.ItemChecked
        'When an item is selected within the Listview, Enable the Next button
        Dim lvwItem As System.Windows.Forms.ListViewItem
        lvwItem = e.Item
        ' Rather than counting checks, Next is recomputed over the whole list each time any item's
        ' check state changes.
        cmdCancel.Enabled = IsAnySharedFolderSelectedInListview(lvwFolders)
    End Sub
    Private Sub lvwSelectedAccounts_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSelectedAccounts.ColumnClick
        Dim clickedCol As ColumnHeader = Me.lvwSelectedAccounts.Columns(eventArgs.Column)


        If Me.lvwSelectedAccounts.Sorting = Windows.Forms.SortOrder.Ascending Then
            ' Reverse the current sort direction for this column.
            Me.lvwSelectedAccounts.Sorting = Windows.Forms.SortOrder.Descending
            Me.lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, SortOrder.Descending)
        Else
            If Me.lvwSelectedAccounts.Sorting = Windows.Forms.SortOrder.Descending Then
                Me.lvwSelectedAccounts.Sorting = Windows.Forms.SortOrder.Ascending
                Me.lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, SortOrder.Ascending)
            End If
        End If
    End Sub
    ''' <summary>
    ''' While optDom0 is checked, its Tag records the chosen account type as text: "0", "1", or
    ''' "-1" for neither. optDom_CheckedChanged restores it.
    ''' </summary>
    Private Sub optAcctType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAcctType2.CheckedChanged, optAcctType1.CheckedChanged, optAcctType0.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = eventSender.TabIndex
            If optDom0.Checked Then
                ' The type is recorded only while optDom0 is checked, so choices made under the
                ' other domain option leave the saved value unchanged.
                optDom0.Tag = CStr(IIf(optAcctType0.Checked, 0, IIf(optAcctType1.Checked, 1, -1)))
            End If
        End If
    End Sub
    ''' <summary>
    ''' The option buttons are told apart by TabIndex. Index 58 restores the account type saved in
    ''' optDom0.Tag, for example "1" re-checks optAcctType1 and "" or "-1" clears both. Any other
    ''' index disables optAcctType0 and forces optAcctType1. The string Tag is compared with 0 and 1
    ''' numerically under Option Strict Off.
    ''' </summary>
    Private Sub optDom_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDom0.CheckedChanged, optDom1.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = eventSender.TabIndex

            optAcctType0.Enabled = (Index = 58)
            optAcctType1.Enabled = True

            If Index = 58 Then

                If optDom0.Tag = "" Or optDom0.Tag = "-1" Then
                    optAcctType0.Checked = False
                    optAcctType1.Checked = False
                Else
                    If optDom0.Tag = 0 Then
                        optAcctType0.Checked = True
                    End If
                    If optDom0.Tag = 1 Then
                        optAcctType1.Checked = True
                    End If
                End If
            Else
                optAcctType1.Checked = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' TabIndex 17 enables only the domain tree and 18 enables only the server-name box, while any
    ''' other index disables both. Next then depends on selected nodes for 17, on non-blank text for
    ''' 18, and otherwise stays enabled.
    ''' </summary>
    Private Sub optDomServers_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDomServers0.CheckedChanged, optDomServers2.CheckedChanged, optDomServers1.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = eventSender.TabIndex
            tvwDomServers.Enabled = (Index = 17)
            txtServerName.Enabled = (Index = 18)
            cmdCancel.Enabled = True

            If Index = 17 Then

                iDomainCounter = iDomainCtrCopy
                iServerCounter = iServerCtrCopy
                cmdCancel.Enabled = (iSelNodeCount > 0)

            ElseIf Index = 18 Then
                cmdCancel.Enabled = (Len(Trim(txtServerName.Text)) > 0)

            End If

        End If
    End Sub
    ''' <summary>
    ''' iCriteria2Cnt is shared with tvwCriteria2_AfterCheck. It moves by one per AfterCheck event,
    ''' so it matches the number of checked nodes only if each event reflects a real change in check
    ''' state.
    ''' </summary>
    Private Sub tvwAccounts_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwAccounts.AfterCheck
        With eventArgs.Node
            If .Checked Then
                iCriteria2Cnt = iCriteria2Cnt + 1
            Else
                iCriteria2Cnt = iCriteria2Cnt - 1
            End If
            cmdCancel.Enabled = (iCriteria2Cnt > 0)
        End With
    End Sub
    Private Sub tvwAccounts_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwAccounts.NodeMouseClick
        With eventArgs.Node
            ' Remove is enabled only for nodes whose Tag is non-blank. An empty Tag trims to ""
            ' and leaves the button disabled.
            cmdRemove.Enabled = (Len(Trim(.Tag)) > 0)
        End With

    End Sub
    Private Sub tvwCriteria1_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwCriteria1.AfterCheck
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        If Node.Checked Then
            iCriteria1Cnt = iCriteria1Cnt + 1
        Else
            iCriteria1Cnt = iCriteria1Cnt - 1
        End If

        ' The counter is updated before EnableNextButton runs, so that method sees the new count.
        EnableNextButton()
    End Sub
    Private Sub tvwCriteria2_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwCriteria2.AfterCheck
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        If Node.Checked Then
            iCriteria2Cnt = iCriteria2Cnt + 1
        Else
            iCriteria2Cnt = iCriteria2Cnt - 1
        End If

        EnableNextButton()

    End Sub
    Private Sub tvwDomServers_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwDomServers.AfterExpand
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        ' The domain is filled only when its first child has the "torch" image key. New computer
        ' nodes get the "unchecked" image, which is what
        ' tvwSharedFolderListServers_NodeClick-style toggling expects.
        If Node.FirstNode.ImageKey = "torch" Then

            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."

            FillTreeWithComputers(tvwDomServers, Node, False, "unchecked", "", True)

            System.Windows.Forms.Application.DoEvents()

            mdiARK.msg.Text = ""

        End If
    End Sub
    ''' <summary>
    ''' Key codes 35 to 40 are End, Home and the four arrows. Any of them sets blnIsFromKeyBoard,
    ''' and any other key clears it. A node-click handler that finds the flag set clears it and
    ''' ignores that click.
    ''' </summary>
    Private Sub TvwDomServers_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwDomServers.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Select Case KeyCode

            Case 35 To 40 'handles arrow keys, end, home
                blnIsFromKeyBoard = True
            Case Else
                blnIsFromKeyBoard = False
        End Select
    End Sub
    Private Sub TvwDomServers_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwDomServers.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter (13) or Space (32) acts as a click on the selected node. The flag is cleared first
        ' so the click handler does not return early, and the key is swallowed by replacing it
        ' with Chr(0) and marking it Handled.
        If KeyAscii = 13 Or KeyAscii = 32 Then
            KeyAscii = 0

            blnIsFromKeyBoard = False
            Call tvwDomServers_NodeClick(tvwDomServers, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwDomServers.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Collapsing a node also selects it and passes it to tvwInput_NodeClick as a click with no
    ''' mouse button.
    ''' </summary>
    Private Sub tvwInput_AfterCollapse(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwInput.AfterCollapse
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        tvwInput.SelectedNode = Node
        tvwInput_NodeClick(tvwInput, New System.Windows.Forms.TreeNodeMouseClickEventArgs(Node, System.Windows.Forms.MouseButtons.None, 0, 0, 0))

    End Sub

    Private Sub tvwUserListServers_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwUserListServers.AfterExpand
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        If Node.FirstNode.ImageKey = "torch" Then

            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."

            FillTreeWithComputers(tvwUserListServers, Node, False, "greencomputer", "", True)

            System.Windows.Forms.Application.DoEvents()

            mdiARK.msg.Text = ""

        End If
    End Sub
    Private Sub tvwUserListServers_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwUserListServers.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000


        ' Unlike the other two server trees, every key clears the flag here, so keyboard
        ' navigation never suppresses the next node click in this tree.
        blnIsFromKeyBoard = False
    End Sub
    Private Sub tvwUserListServers_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwUserListServers.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 32 Then
            KeyAscii = 0

            blnIsFromKeyBoard = False
            Call tvwUserListServers_NodeClick(tvwUserListServers, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwUserListServers.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Single selection: DC_NODE is emptied on each accepted click and then receives the clicked
    ''' node only if its image key is "greencomputer", using the key "DC" plus the node name.
    ''' Clicking a domain node therefore leaves DC_NODE empty and disables Next. Errors in this
    ''' handler are ignored.
    ''' </summary>
    Private Sub tvwUserListServers_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwUserListServers.NodeMouseClick
        With eventArgs.Node
            On Error Resume Next
            If blnIsFromKeyBoard Then
                blnIsFromKeyBoard = False
                Exit Sub
            End If

            Err.Clear()


            ClearChildNodes(tvwSelected, tvwSelected.Nodes.Item(DC_NODE))

            Err.Clear()

            If .ImageKey = "greencomputer" Then
                tvwSelected.Nodes(DC_NODE).Nodes.Add("DC" & .Name, .Name)
            End If

            cmdCancel.Enabled = (tvwSelected.Nodes.Item(DC_NODE).GetNodeCount(False) > 0)
        End With
    End Sub
    Private Sub tvwSharedFolderListServers_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwSharedFolderListServers.AfterExpand
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        If Node.FirstNode.ImageKey = "torch" Then
            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."
            FillTreeWithComputers(tvwSharedFolderListServers, Node, False, "unchecked", "", True)
            System.Windows.Forms.Application.DoEvents()
            mdiARK.msg.Text = ""
        End If
    End Sub
    Private Sub tvwSharedFolderListServers_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwSharedFolderListServers.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Select Case KeyCode
            Case 35 To 40 'handles arrow keys, end, home
                blnIsFromKeyBoard = True
            Case Else
                blnIsFromKeyBoard = False
        End Select
    End Sub
    Private Sub tvwSharedFolderListServers_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwSharedFolderListServers.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 32 Then
            KeyAscii = 0

            blnIsFromKeyBoard = False
            Call tvwSharedFolderListServers_NodeClick(tvwSharedFolderListServers, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwSharedFolderListServers.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Toggles a server's selection. Only nodes whose image key is "checked" or "unchecked"
    ''' respond; others, such as domain nodes, are ignored. A checked server is added under
    ''' SHARES_NODE with its Name as both key and text, and unchecking removes it by that key. Next
    ''' stays enabled while SHARES_NODE has any child.
    ''' </summary>
    Private Sub tvwSharedFolderListServers_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwSharedFolderListServers.NodeMouseClick

        With eventArgs.Node
            On Error Resume Next
            If blnIsFromKeyBoard Then
                blnIsFromKeyBoard = False
                Exit Sub
            End If

            If .ImageKey <> "unchecked" And .ImageKey <> "checked" Then
                Exit Sub
            End If

            .ImageKey = IIf(.ImageKey = "unchecked", "checked", "unchecked")
            .SelectedImageKey = .ImageKey

            If .ImageKey = "unchecked" Then
                tvwSelected.Nodes(SHARES_NODE).Nodes.RemoveByKey(.Name)
            Else
                If .ImageKey = "checked" Then
                    tvwSelected.Nodes(SHARES_NODE).Nodes.Add(.Name, .Name)
                End If
            End If

            cmdCancel.Enabled = (tvwSelected.Nodes.Item(SHARES_NODE).GetNodeCount(False) > 0)

        End With

    End Sub
End Class
