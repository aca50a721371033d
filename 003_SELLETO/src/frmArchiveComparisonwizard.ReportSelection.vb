' Drives the wizard's "by reports" step. A tree holds archive nodes with checkable report
' subnodes. The texts of the checked reports become rows in dgServerSelByreports, and the combo's
' choice of domain or server reports decides which reference and compared columns are added next
' to them. Clicking one of those cells fills the shared objProgressDlg with the candidate names
' for that row's report and pre-checks the current values. It then shows the dialog modally and
' writes the chosen names back as CRLF-terminated lines. Cells not yet chosen hold the "Add" +
' CRLF placeholder, and IsServerSelected_ForAllReports checks that none of these remain.
Imports Microsoft.Win32
Imports System.Collections.Generic
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Soap.SoapFormatter
Imports System.DirectoryServices
Imports System.Net.Mail
Imports arkmgr = ARKManager70.ARKManager
Imports System.xml.XPath
Imports System.Data.SqlClient
Imports Pelvera.Office.Application.Control
Imports System.Web.Mail
Imports System.Web.UI
Imports Microsoft.Office.Interop.Excel
Imports WINUSERMGRLib
Imports Microsoft.VisualBasic
Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

#Region "report selection"
    ''' <summary>
    ''' Split with a limit of 2 cuts only at the first hyphen, so "Security-Users-Local" gives
    ''' "Security" and the rest stays in tokens(1). An empty name or one without a hyphen is
    ''' returned whole. On an exception the message box is shown and Rootname keeps the value the
    ''' caller passed in.
    ''' </summary>
    Public Sub GetRootCategory(ByVal ReportName As String, ByRef Rootname As String)
        Try
            If (ReportName <> "") And (ReportName.Contains("-")) Then
                Dim tokens() As String = Split(ReportName, "-", 2)
                Rootname = tokens(0)
            Else
                Rootname = ReportName
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetRootCategory_For_StandardReports")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same first-hyphen split as GetRootCategory, so "Domain-Trusts" gives "Domain".
    ''' Errors show the same message box caption as the standard version.
    ''' </summary>
    Public Sub GetRootCategory_ForDomainReports(ByVal ReportName As String, ByRef Rootname As String)
        Try
            If (ReportName <> "") And (ReportName.Contains("-")) Then
                Dim tokens() As String = Split(ReportName, "-", 2)
                Rootname = tokens(0)
            Else
                Rootname = ReportName
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetRootCategory_For_StandardReports")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same first-hyphen split for server report names. A name with no hyphen comes back
    ''' unchanged.
    ''' </summary>
    Public Sub GetRootCategory_ForServerReports(ByVal ReportName As String, ByRef Rootname As String)
        Try
            If (ReportName <> "") And (ReportName.Contains("-")) Then
                Dim tokens() As String = Split(ReportName, "-", 2)
                Rootname = tokens(0)
            Else
                Rootname = ReportName
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetRootCategory_For_StandardReports")
        End Try
    End Sub
    ''' <summary>
    ''' Cuts at the first "(" and keeps any space before it, so "Disk usage (C:)" gives "Disk usage
    ''' " with a trailing space. A name without "(" is returned whole.
    ''' </summary>
    Public Sub GetKey_FromServerReports(ByVal ReportName As String, ByRef Rootname As String)
        Try
            If (ReportName <> "") And (ReportName.Contains("(")) Then
                Dim tokens() As String = Split(ReportName, "(", 2)
                Rootname = tokens(0)
            Else
                Rootname = ReportName
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetRootCategory_For_StandardReports")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the report tree for the new combo choice and wipes both rows and columns. The next
    ''' AddItemsToGridView call then recreates ReportName plus the domain or server columns that
    ''' match the new selection.
    ''' </summary>
    Private Sub ComboBox_ReportSelction_Byreports_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboRepSelByreports.SelectedValueChanged
        InitializeForReports(trvRepSelByreports)
        dgServerSelByreports.Rows.Clear()
        dgServerSelByreports.Columns.Clear()
    End Sub
    ''' <summary>
    ''' Next is enabled only while some root node or one of its direct children is checked.
    ''' </summary>
    Private Sub TreeView_ReportSelection_Byreports_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvRepSelByreports.AfterCheck
        cmdNext.Enabled = IsNodeSelected(trvRepSelByreports)
    End Sub
    ''' <summary>
    ''' Only archive nodes react here; their Name is "ArchiveNamesSubNodes" followed by their own
    ''' Text. The shared IsUserInput flag is set to True before the node's current Checked state is
    ''' pushed down to its children.
    ''' </summary>
    Private Sub TreeView_ReportSelection_Byreports_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvRepSelByreports.NodeMouseClick
        If e.Node.Name = "ArchiveNamesSubNodes" + e.Node.Text Then
            IsUserInput = True
            If e.Node.Checked = True Then
                CheckChildNodes_ReportSelection(trvRepSelByreports, True, e.Node)
            ElseIf e.Node.Checked = False Then
                CheckChildNodes_ReportSelection(trvRepSelByreports, False, e.Node)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks each root node and then its direct children through SearchSubnodes, stopping at the
    ''' first checked one. Deeper levels are not inspected. If an exception is caught, the function
    ''' falls through and returns the default False.
    ''' </summary>
    Private Function IsNodeSelected(ByVal TreeViewTocheck As TreeView) As Boolean
        Try
            Dim isCheckedItem As Boolean = False
            For Each node As TreeNode In TreeViewTocheck.Nodes
                If node.Checked = True Then
                    isCheckedItem = True
                    Exit For
                End If
                If SearchSubnodes(node) = True Then
                    isCheckedItem = True
                    Exit For
                End If
            Next
            Return isCheckedItem
        Catch ex As Exception
            MessageBox.Show(ex.Message, "IsNodeSelected")
        End Try
    End Function
    ''' <summary>
    ''' Looks one level down only and does not recurse into grandchildren.
    ''' </summary>
    Private Function SearchSubnodes(ByVal subnodes As TreeNode) As Boolean
        Try
            Dim isCheckedItem As Boolean = False
            For Each node As TreeNode In subnodes.Nodes
                If node.Checked = True Then
                    isCheckedItem = True
                    Exit For
                End If
            Next
            Return isCheckedItem
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SearchSubnodes")
        End Try

    End Function

    ''' <summary>
    ''' Closing the tool strip hides the second pane of the split container instead of disposing
    ''' anything.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripButton.Click
        SpCon5ServerSelByreports.Panel2Collapsed = True
    End Sub
   
    ''' <summary>
    ''' Starts from an empty list on every call. For each root node it looks up the root keyed
    ''' "ArchiveNamesSubNodes" + Text, so root Names must follow that pattern. If the key is not
    ''' found, Nodes(key) returns Nothing and the resulting exception is reported in the message
    ''' box. A report checked under two archives is added to the list only once.
    ''' </summary>
    Public Sub LoadSelectedreportsinTreeview(ByVal trvReference As TreeView, ByRef selectedreports As List(Of String))
        Try
            selectedreports.Clear()
            For Each Node As TreeNode In trvReference.Nodes
                For Each subnode As TreeNode In trvReference.Nodes("ArchiveNamesSubNodes" & Node.Text).Nodes
                    If subnode.Checked = True Then
                        If (selectedreports.Contains(subnode.Text) = False) Then
                            selectedreports.Add(subnode.Text)
                        End If
                    End If
                Next
            Next
            'Add the selected server reports in datagrid view
            AddItemsToGridView(selectedreports, dgServerSelByreports)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadSelectedreportsinGridView")
        End Try
    End Sub
    ''' <summary>
    ''' Works directly on dgServerSelByreports. The order is: ensure the ReportName column, add rows
    ''' for new reports, drop rows no longer in the list, add the two extra columns, then fill
    ''' placeholders. When the list is empty the whole block is skipped, so existing rows are left
    ''' as they are.
    ''' </summary>
    Public Sub AddItemsToGridView(ByVal itemlist As List(Of String), ByVal gridview As DataGridView)
        Try
            If dgServerSelByreports.Columns.Contains("ReportName") = False Then
                dgServerSelByreports.Columns.Add("ReportName", "Report Name")
            End If
            If itemlist.Count > 0 Then
                For Each str As String In itemlist
                    ' Each new row carries only the report name. Its other cells start empty and
                    ' receive the placeholder in AdjustDataGridViewSizing.
                    Dim row As String() = New String() {str}
                    If isItemPresentInGridView(str) = False Then
                        dgServerSelByreports.Rows.Add(row)
                    End If
                    row = Nothing
                Next

                'removing unwanted reports which are deselected
                RemoveUnwnatedReports_GridView(itemlist)
                'create columns
                If CboRepSelByreports.SelectedItem = "Domain reports" Then
                    If dgServerSelByreports.Columns.Contains("Refdomain") = False Then
                        AddTextBoxcolumn("Reference domain", "Refdomain", 1)
                    End If
                    If dgServerSelByreports.Columns.Contains("Compdomain") = False Then
                        AddTextBoxcolumn("Compared domain(s)", "Compdomain", 2)
                    End If
                ElseIf CboRepSelByreports.SelectedItem = "Server reports" Then
                    If dgServerSelByreports.Columns.Contains("Refserver") = False Then
                        AddTextBoxcolumn("Reference Server", "Refserver", 1)
                    End If
                    If dgServerSelByreports.Columns.Contains("Compserver") = False Then
                        AddTextBoxcolumn("Compared Servers", "Compserver", 2)
                    End If
                End If
                ' Runs after the columns exist, because it reads the cells by the column names
                ' created just above.
                AdjustDataGridViewSizing()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "AddItemsToGridView")
        End Try
    End Sub
    ''' <summary>
    ''' Linear scan over the grid rows comparing the ReportName cell to the item. If an exception is
    ''' caught, the default False is returned.
    ''' </summary>
    Public Function isItemPresentInGridView(ByVal item As String) As Boolean
        Try
            Dim isPresent As Boolean = False
            For Each object1 As DataGridViewRow In dgServerSelByreports.Rows
                If object1.Cells("ReportName").Value = item Then
                    isPresent = True
                    Exit For
                End If
            Next
            Return isPresent
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Walks from the last row to the first, so removing a row does not shift the indexes of rows
    ''' still to be visited. For example, with rows A, B and C and a list holding only A and C,
    ''' index 1 (B) is removed and index 0 is still A.
    ''' </summary>
    Public Function RemoveUnwnatedReports_GridView(ByVal itemlist As List(Of String)) As Boolean
        For index As Integer = dgServerSelByreports.Rows.Count - 1 To 0 Step -1
            Dim object1 As DataGridViewRow = dgServerSelByreports.Rows(index)
            If ISItemPresent_InList(object1.Cells("ReportName").Value, itemlist) = False Then
                dgServerSelByreports.Rows.Remove(object1)
            End If
        Next
    End Function
    ''' <summary>
    ''' Starts at True and becomes False at the first row whose reference or compared cell still
    ''' holds the placeholder. An empty grid therefore yields True. Any combo choice other than
    ''' "Domain reports" checks the server columns. A caught exception leaves result at whatever
    ''' value it had when the exception was thrown.
    ''' </summary>
    Public Function IsServerSelected_ForAllReports() As Boolean
        Dim result As Boolean = True
        Try
            For row As Integer = 0 To dgServerSelByreports.Rows.Count - 1
                If CboRepSelByreports.SelectedItem = "Domain reports" Then
                    ' The match must be exact, with "Add" followed by CRLF, which is the string
                    ' AdjustDataGridViewSizing writes.
                    If dgServerSelByreports.Rows(row).Cells("Refdomain").Value = "Add" & vbCrLf Then
                        result = False
                        Exit For
                    ElseIf dgServerSelByreports.Rows(row).Cells("Compdomain").Value = "Add" & vbCrLf Then
                        result = False
                        Exit For
                    End If
                Else
                    If dgServerSelByreports.Rows(row).Cells("Refserver").Value = "Add" & vbCrLf Then
                        result = False
                        Exit For
                    ElseIf dgServerSelByreports.Rows(row).Cells("Compserver").Value = "Add" & vbCrLf Then
                        result = False
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' A freshly added cell holds Nothing, which VB's late-bound = treats as equal to "", so it
    ''' receives the placeholder. Cells already chosen are left alone. The trailing CRLF keeps the
    ''' placeholder in the same one-name-per-line format that the click handler writes.
    ''' </summary>
    Private Sub AdjustDataGridViewSizing()
        dgServerSelByreports.Columns("ReportName").Width = 200
        For Each object1 As DataGridViewRow In dgServerSelByreports.Rows
            If CboRepSelByreports.SelectedItem = "Domain reports" Then
                If object1.Cells("Refdomain").Value = "" Then
                    object1.Cells("Refdomain").Value = "Add" & vbCrLf
                End If
                If object1.Cells("Compdomain").Value = "" Then
                    object1.Cells("Compdomain").Value = "Add" & vbCrLf
                End If
            ElseIf CboRepSelByreports.SelectedItem = "Server reports" Then
                If object1.Cells("Refserver").Value = "" Then
                    object1.Cells("Refserver").Value = "Add" & vbCrLf
                End If
                If object1.Cells("Compserver").Value = "" Then
                    object1.Cells("Compserver").Value = "Add" & vbCrLf
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inserting at a given index keeps the reference column before the compared one whatever order
    ''' calls arrive in. The Contains check tests this newly created column object, while callers
    ''' guard by column name.
    ''' </summary>
    Private Sub AddTextBoxcolumn(ByVal header As String, ByVal name As String, ByVal index As Integer)
        Dim col As New DataGridViewTextBoxColumn
        With col
            .HeaderText = header
            .Name = name
        End With
        If dgServerSelByreports.Columns.Contains(col) = False Then
            dgServerSelByreports.Columns.Insert(index, col)
        End If
    End Sub
    ''' <summary>
    ''' UseColumnTextForLinkValue makes every cell in the column show the same text link. Visited
    ''' links are tracked and drawn without an underline.
    ''' </summary>
    Private Sub AddLinkColumn(ByVal name As String, ByVal text As String)
        Dim col As New DataGridViewLinkColumn
        With col
            .HeaderText = name
            .ActiveLinkColor = Color.White
            .LinkBehavior = LinkBehavior.NeverUnderline
            .LinkColor = Color.Blue
            .TrackVisitedState = True
            .UseColumnTextForLinkValue = True
            .Text = text
            .Name = name
        End With
        dgServerSelByreports.Columns.Add(col)
    End Sub
    ''' <summary>
    ''' Header clicks are excluded because their row or column index is -1. All four branches reuse
    ''' the single objProgressDlg, so its reference mode, button visibility, title and pre-checked
    ''' items are reset on every click before it is shown.
    ''' </summary>
    Private Sub DataGridView_ServerSelection_byreports_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgServerSelByreports.CellClick
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            If dgServerSelByreports.Columns(e.ColumnIndex).Name = "Refserver" Then
                'reference server
                Dim ServerName_ReportName As New Dictionary(Of String, String)
                GetServersForSelectedReport(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, ServerName_ReportName)
                ' Reference mode with Select All and Clear All hidden is used where only one name
                ' is kept.
                objProgressDlg.IsReference = True
                objProgressDlg.AddNodesFromdictionary(ServerName_ReportName)
                'Disable SelectAll button when it loads for reference selection
                objProgressDlg.CmdSelectAll.Visible = False
                objProgressDlg.cmdClearAll.Visible = False
                objProgressDlg.Text = "Select reference server"
                ' Skips pre-checking when the cell still holds the placeholder, since there is no
                ' earlier choice to restore.
                If (dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "Add" & vbCrLf) Then
                    CheckPreviousItemsReference(dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, objProgressDlg)
                End If
                objProgressDlg.ShowDialog()
                If objProgressDlg.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' Only the first checked item is kept, with a trailing CRLF so the cell
                    ' matches the line format used everywhere else.
                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = objProgressDlg.chklstServer.CheckedItems(0).ToString & vbCrLf
                    dgServerSelByreports.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            ElseIf dgServerSelByreports.Columns(e.ColumnIndex).Name = "Compserver" Then
                Dim ServerName_ReportName As New Dictionary(Of String, String)
                GetServersForSelectedReport(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, ServerName_ReportName)
                objProgressDlg.IsReference = False
                objProgressDlg.AddNodesFromdictionary(ServerName_ReportName)
                objProgressDlg.CmdSelectAll.Visible = True
                objProgressDlg.cmdClearAll.Visible = True
                objProgressDlg.Text = "Select compared server(s)"
                If (dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "Add" & vbCrLf) Then
                    Dim Previoueitems As New List(Of String)
                    Dim ConcatenatedStr As String = String.Empty
                    ConcatenatedStr = dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    ' Splits the stored value on CRLF. The trailing CRLF produces an empty last
                    ' token, which is dropped, so "SRV1" CRLF "SRV2" CRLF gives a list of two
                    ' names.
                    Dim tokens As String() = Split(ConcatenatedStr, vbCrLf)
                    For i As Integer = 0 To tokens.Length - 1
                        If (tokens(i) <> "") Then
                            Previoueitems.Add(tokens(i))
                        End If
                    Next
                    CheckPreviousItems_Compared(Previoueitems, objProgressDlg)
                End If
                objProgressDlg.ShowDialog()
                If objProgressDlg.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim coloumvalues As New StringBuilder
                    ' The cell is cleared and then each checked name is appended with CRLF. For
                    ' example, picking A and B yields "A" CRLF "B" CRLF, which the split above can
                    ' read back.
                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                    For Each servername As String In objProgressDlg.chklstServer.CheckedItems
                        dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & servername & vbCrLf
                    Next
                End If
            ElseIf dgServerSelByreports.Columns(e.ColumnIndex).Name = "Refdomain" Then
                Dim Domainslist As New List(Of String)
                ' The candidate domains come as a plain list, unlike the server branches, which
                ' pass a dictionary to AddNodesFromdictionary.
                GetDomians_ForSelectedReport(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, Domainslist)
                objProgressDlg.IsReference = True
                objProgressDlg.AddNodes(Domainslist)
                'Disable SelectAll button when it loads for reference selection
                objProgressDlg.CmdSelectAll.Visible = False
                objProgressDlg.cmdClearAll.Visible = False
                objProgressDlg.Text = "Select reference domain"
                If (dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "Add" & vbCrLf) Then
                    CheckPreviousItemsReference(dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, objProgressDlg)
                End If
                objProgressDlg.ShowDialog()
                If objProgressDlg.DialogResult = Windows.Forms.DialogResult.OK Then
                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = objProgressDlg.chklstServer.CheckedItems(0).ToString & vbCrLf
                    dgServerSelByreports.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            ElseIf dgServerSelByreports.Columns(e.ColumnIndex).Name = "Compdomain" Then
                Dim Domainslist As New List(Of String)
                GetDomians_ForSelectedReport(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, Domainslist)
                objProgressDlg.IsReference = False
                objProgressDlg.AddNodes(Domainslist)
                objProgressDlg.CmdSelectAll.Visible = True
                objProgressDlg.cmdClearAll.Visible = True
                objProgressDlg.Text = "Select compared domain(s)"
                If (dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "Add" & vbCrLf) Then
                    Dim Previoueitems As New List(Of String)
                    Dim ConcatenatedStr As String = String.Empty
                    ConcatenatedStr = dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    Dim tokens As String() = Split(ConcatenatedStr, vbCrLf)
                    For i As Integer = 0 To tokens.Length - 1
                        If (tokens(i) <> "") Then
                            Previoueitems.Add(tokens(i))
                        End If
                    Next
                    CheckPreviousItems_Compared(Previoueitems, objProgressDlg)
                End If

                objProgressDlg.ShowDialog()
                If objProgressDlg.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim coloumvalues As New StringBuilder
                    ' Compared domains are rebuilt the same way as compared servers, one
                    ' CRLF-terminated name per line.
                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                    For Each servername As String In objProgressDlg.chklstServer.CheckedItems
                        dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & servername & vbCrLf
                    Next
                End If
            End If
        End If
        ' Runs after every click inside the grid, including clicks on ReportName cells. It clears
        ' the settings tree and rebuilds it for both servers and domains from the current grid
        ' values.
        trvSerSettingsByreports.Nodes.Clear()
        UpdateTreeview()
        UpdateTreeview_Domains()
    End Sub
#End Region
End Class
