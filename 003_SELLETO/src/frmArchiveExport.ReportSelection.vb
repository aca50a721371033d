' Backs the report-selection steps of the archive export wizard: option-button handlers enable the
' right schedule controls and pick the wizard length, a tree is filled with domain and server
' report categories, and reports already in the schedule database are checked in it. Helper
' searches tell whether any report is checked, either anywhere in a tree or within a fixed number
' of levels under a node. For a chosen report, a one-column grid is rebuilt with its domains, its
' servers or its applied scan profile. PrepareLoadSelectedHostsForReport picks which of those grid
' loaders runs.
Imports VB = Microsoft.VisualBasic
Imports System.DirectoryServices
Imports System.Drawing.Color
Imports Pelvera.Win32.WinAudit.GroupPolicyAuditWrapper
Imports Microsoft.Win32
Imports ARKExcelManager
Imports System.Data.OleDb
Imports AD = ARKDomainScanner70
Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only after the form is initialized and only for the option becoming checked, since
    ''' CheckedChanged also fires on uncheck. It calls PrepareLabel, disables and greys both combo
    ''' boxes, and leaves only the month-day up-down usable.
    ''' </summary>
    Private Sub OptDay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDay.CheckedChanged
        If Me.blnFormInitialized Then
            If eventSender.Checked Then
                PrepareLabel()

                Me.cboday.Enabled = False
                Me.cboday.BackColor = System.Drawing.SystemColors.Control

                Me.cboWeek.Enabled = False
                Me.cboWeek.BackColor = System.Drawing.SystemColors.Control

                Me.UDMonthDay.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both report-type options share this handler and are told apart by TabIndex, 82 or 84. The
    ''' Tag of optReportType0 holds the text of the last type chosen, for either option. Choosing
    ''' the same type again keeps the loaded trees, while switching clears both trees and
    ''' blnIsReportLoaded so the reports load again.
    ''' </summary>
    Private Sub optReportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optReportType1.CheckedChanged, optReportType0.CheckedChanged
        Dim intIndex As Short

        If (eventSender.Checked) Then
            intIndex = eventSender.TabIndex

            Select Case intIndex
                Case 82
                    If Me.optReportType0.Tag <> Me.optReportType0.Text Then
                        Me.optReportType0.Tag = Me.optReportType0.Text
                        Me.blnIsStandardReport = (intIndex = 82)

                        Me.tvwDomainReports.Nodes.Clear()
                        Me.tvwServerReports.Nodes.Clear()
                        Me.blnIsReportLoaded = False
                    End If
                Case 84
                    If Me.optReportType0.Tag <> Me.optReportType1.Text Then
                        'first time we load the builtin reports
                        Me.optReportType0.Tag = Me.optReportType1.Text
                        ' intIndex is 84 in this branch, so this always sets False.
                        Me.blnIsStandardReport = (intIndex = 82)

                        Me.tvwDomainReports.Nodes.Clear()
                        Me.tvwServerReports.Nodes.Clear()
                        Me.blnIsReportLoaded = False
                    End If
            End Select

            Me.cmdNext.Enabled = True

            ' TabIndex 82 gives 6 wizard steps; any other value gives 7, and Next is enabled
            ' either way.
            Me.iMaxSteps = IIf(intIndex = 82, 6, 7)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds tvwReports from scratch with two keyed roots. LoadCategoriesEx fills the domain
    ''' root when passed True and the server root when passed False.
    ''' </summary>
    Private Sub LoadStandardReports()
        Me.tvwReports.Nodes.Clear()

        Dim Parent As TreeNode = Me.tvwReports.Nodes.Add(DOMAIN_REPORTS_NODE_KEY, "Domain Reports")
        mGlob.LoadCategoriesEx(Me.tvwReports, Parent, True)

        'Now add the server reports

        Parent = Me.tvwReports.Nodes.Add(SERVER_REPORTS_NODE_KEY, "Server Reports")
        mGlob.LoadCategoriesEx(Me.tvwReports, Parent, False)

        Me.tvwReports.ExpandAll()

        ' Scrolls to the first root and selects it, so the expanded tree opens at the top.
        Me.tvwReports.Nodes.Item(0).EnsureVisible()
        Me.tvwReports.SelectedNode = Me.tvwReports.Nodes.Item(0)

    End Sub

    ''' <summary>
    ''' Checks every tree node whose key matches a Report Name in tblScheduledReports and replays a
    ''' click on it. Errors are skipped rather than raised.
    ''' </summary>
    Private Sub SelectReportsInTree(Optional ByRef strNodeImage As String = "unchecked")
        On Error Resume Next

        Dim rs As Object = Nothing, cn As Object = Nothing
        Dim SelectedNode As TreeNode

        cn = CreateObject("ADODB.Connection")

        If OpenConnection(cn, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) Then
            rs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(rs, "Select * from tblScheduledReports", cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                Do While Not rs.EOF
                    ' The reset is required. When no node key matches, Find returns an empty array
                    ' and indexing it raises an error that Resume Next skips, so the assignment
                    ' never happens. Without the reset, the previous row's node would be checked
                    ' again.
                    SelectedNode = Nothing
                    ' Find compares node keys (Name), not text, searches all levels, and takes the
                    ' first match.
                    SelectedNode = Me.tvwReports.Nodes.Find(rs.Fields("Report Name").Value, True)(0)
                    If SelectedNode Is Nothing Then
                        WriteToLog(0, "Scheduled report not found in tree: " & rs.Fields("Report Name").Value, MODULE_NAME, "SelectReportsInTree")
                    Else
                        SelectedNode.Checked = True

                        ' Calls the click handler directly with a synthetic event, so a restored
                        ' selection gets the same side effects as a user click.
                        Me.tvwReports_NodeClick(Me.tvwReports, New TreeNodeMouseClickEventArgs(SelectedNode, MouseButtons.None, 0, 0, 0))
                    End If

                    rs.MoveNext()
                Loop
                CloseRecordset(rs, True)
            End If
            CloseConnection(cn)
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any checked node is found at any depth. Nodes that
    ''' IsRootNode_Builtin treats as roots, judged by their text, are ignored even if checked, but
    ''' their descendants are still searched. An empty tree returns False.
    ''' </summary>
    Private Function IsNodeSelectedInTree_BuiltinReports(ByRef TreeView As TreeView) As Boolean
        Dim Node As TreeNode

        IsNodeSelectedInTree_BuiltinReports = False

        For Each Node In TreeView.Nodes
            If Not IsRootNode_Builtin(Node.Text) Then
                If Node.Checked Then
                    IsNodeSelectedInTree_BuiltinReports = True
                    Exit For
                End If
            End If
            ' The helper re-tests this node and then descends through all its children.
            Call SearchInSubNodes_BuiltinReports(Node, IsNodeSelectedInTree_BuiltinReports)
            If IsNodeSelectedInTree_BuiltinReports = True Then Exit For
        Next Node
    End Function

    ''' <summary>
    ''' Same search as the built-in variant, but IsRootNode decides which nodes are roots.
    ''' </summary>
    Private Function IsNodeSelectedInTree(ByRef TreeView As TreeView) As Boolean
        Dim Node As TreeNode

        IsNodeSelectedInTree = False
        For Each Node In TreeView.Nodes
            If Not IsRootNode(Node.Text) Then
                If Node.Checked Then
                    IsNodeSelectedInTree = True
                    Exit For
                End If
            End If
            Call SearchInSubNodes(Node, IsNodeSelectedInTree)
            If IsNodeSelectedInTree Then Exit For
        Next Node
    End Function

    ''' <summary>
    ''' Depth-first. It only ever sets the ByRef flag to True and never clears it, so the caller
    ''' must start with False. Descent stops once the flag is set.
    ''' </summary>
    Private Sub SearchInSubNodes(ByVal SubNode As TreeNode, ByRef blnNodeSelected As Boolean)
        Dim Node As TreeNode

        If Not IsRootNode(SubNode.Text) Then
            If SubNode.Checked Then
                blnNodeSelected = True
                Exit Sub
            End If
        End If

        For Each Node In SubNode.Nodes
            SearchInSubNodes(Node, blnNodeSelected)
            If blnNodeSelected Then Exit For
        Next Node
    End Sub

    ''' <summary>
    ''' Same depth-first search as SearchInSubNodes, with root nodes recognised by
    ''' IsRootNode_Builtin.
    ''' </summary>
    Private Sub SearchInSubNodes_BuiltinReports(ByVal SubNode As TreeNode, ByRef blnNodeSelected As Boolean)
        Dim Node As TreeNode

        If Not IsRootNode_Builtin(SubNode.Text) Then
            If SubNode.Checked Then
                blnNodeSelected = True
                Exit Sub
            End If
        End If

        For Each Node In SubNode.Nodes
            SearchInSubNodes_BuiltinReports(Node, blnNodeSelected)
            If blnNodeSelected Then Exit For
        Next Node
    End Sub

    ''' <summary>
    ''' iLevel bounds the search. With 0, only RootNode.Checked counts. With 1, RootNode and its
    ''' direct children are checked. With 2 or more, RootNode and each following sibling are
    ''' examined, plus their children and grandchildren; grandchildren are only looked at under an
    ''' unchecked child.
    ''' </summary>
    Private Function IsChildReportSelected(ByVal RootNode As TreeNode, Optional ByVal iLevel As Short = 3) As Boolean
        Dim HostNode As TreeNode
        Dim ChildNode As TreeNode

        HostNode = RootNode

        If HostNode.Checked Then
            IsChildReportSelected = True
            Exit Function
        End If

        ' Example with iLevel 1: RootNode unchecked, children A unchecked and B checked. A has no
        ' children at this level, so the result is False; B then sets True, the inner loop ends,
        ' and the outer loop exits.
        Do While Not (HostNode Is Nothing) And (Not IsChildReportSelected)
            'should we check child nodes for this?
            If HostNode.GetNodeCount(False) > 0 And iLevel >= 1 Then
                ChildNode = HostNode.FirstNode
                Do While Not (ChildNode Is Nothing) And Not IsChildReportSelected
                    If Not ChildNode.Checked And ChildNode.GetNodeCount(False) > 0 And iLevel >= 2 Then
                        Dim ReportNode As TreeNode = ChildNode.FirstNode

                        Do While Not (ReportNode Is Nothing) And Not IsChildReportSelected
                            IsChildReportSelected = ReportNode.Checked
                            ReportNode = ReportNode.NextNode
                        Loop
                    Else
                        IsChildReportSelected = ChildNode.Checked
                    End If
                    ChildNode = ChildNode.NextNode
                Loop
            Else
                ' A host with no children, or iLevel 0, yields that host's own Checked value.
                IsChildReportSelected = HostNode.Checked
            End If
            If iLevel >= 2 Then
                HostNode = HostNode.NextNode
            Else
                Exit Do
            End If
        Loop
    End Function

    ''' <summary>
    ''' Setting ColumnCount to 0 and then 1 discards earlier columns and rows, so every loader
    ''' starts from one empty column. A non-empty strColHeader overrides the domain/server default
    ''' header.
    ''' </summary>
    Private Sub SetGridProperties(ByRef Grid As Object, ByRef blnForDomainReport As Boolean, Optional ByRef strColHeader As String = "")
        With Grid
            .ColumnCount = 0
            .ColumnCount = 1
            If ISEmpty(strColHeader) Then
                If blnForDomainReport Then
                    .Columns(0).HeaderText = "Domain Name"
                Else
                    .Columns(0).HeaderText = "Server Name"
                End If
            Else
                .Columns(0).HeaderText = strColHeader
            End If
        End With
    End Sub

    Private Sub LoadSelectedDomainsForReport(ByRef Grid As DataGridView, ByRef strReportName As String, ByRef blnStandardReport As Boolean)
        Dim strDomainName As String
        Dim cn As Object = Nothing, rs As Object = Nothing
        Dim strQuery As String, strTabName As String
        Dim blnNoDomainSelected As Boolean

        Dim iScanOption As Short

        Cursor.Current = Cursors.WaitCursor
        ' Suspends repainting of the grid while rows are added; LockWindowUpdate(0) at the end
        ' releases it.
        LockWindowUpdate(Grid.Handle.ToInt32)

        SetGridProperties(Grid, True) 'setproperties for this report

        cn = CreateObject("ADODB.Connection")
        ' The display name is mapped to the internal tab name that tblSchedules stores in STab.
        strTabName = mGlob.GetInternalTabNameFromDisplayTabName(strReportName)
        strQuery = "Select * from tblSchedules where [STab] = " & Quotes(strTabName)

        If OpenConnection(cn, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) Then
            rs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(rs, strQuery, cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                ' EOF right after opening means the report has no scheduled sources, which
                ' triggers the placeholder row below. If the recordset fails to open, the flag
                ' stays False and no placeholder is added.
                blnNoDomainSelected = rs.EOF

                Do While Not rs.EOF
                    If blnStandardReport Then
                        strDomainName = rs.Fields("Src Name").Value
                        iScanOption = GetDomainScanOption(strDomainName, strTabName, "", True)
                        If rs.Fields("STab").Value <> "Domains-Trust" Then
                            ' Every standard-report row except Domains-Trust gets a scope suffix.
                            ' For example, "CORP" with scan option 0 becomes "CORP " &
                            ' SCAN_SCOPE_ALL, and any other option gives SCAN_SCOPE_RESTRICTED.
                            strDomainName = strDomainName & " " & IIf(iScanOption = 0, SCAN_SCOPE_ALL, SCAN_SCOPE_RESTRICTED)
                        End If
                        ' Rows are appended by growing RowCount by one and then writing into the
                        ' new last row.
                        Grid.RowCount = Grid.RowCount + 1

                        Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strDomainName
                    Else
                        Grid.RowCount = Grid.RowCount + 1
                        Grid.Rows(Grid.RowCount - 1).Cells(0).Value = rs.Fields("Src Name").Value
                    End If

                    rs.MoveNext()
                Loop
                CloseRecordset(rs, True)
            End If

            CloseConnection(cn)
        End If

        If blnNoDomainSelected Then
            Grid.RowCount = Grid.RowCount + 1
            Grid.Rows(Grid.RowCount - 1).Cells(0).Value = "No Domain Selected"
        End If

        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks GetReportHostInputOption how the report's hosts were chosen. Result 0 loads domains or
    ''' servers according to ReportHostType; result 1 loads the scan profile. Any other result
    ''' leaves the grid unchanged. The profile name and type obtained by that call are passed on to
    ''' the profile loader.
    ''' </summary>
    Private Sub PrepareLoadSelectedHostsForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef ReportHostType As ReportHostTypeEnum)
        Dim strTabName As String = ""
        Dim iRC As Short
        Dim strProfileName As String = ""
        Dim ProfileType As ScanProfileTypeEnum

        On Error GoTo Err_Handler

        Cursor.Current = Cursors.WaitCursor

        LockWindowUpdate(Grid.Handle.ToInt32)

        strTabName = mGlob.GetInternalTabNameFromDisplayTabName(strReportName)
        iRC = mGlob.GetReportHostInputOption(strTabName, "", True, strProfileName, ProfileType)

        If iRC = 0 Then
            If ReportHostType = ReportHostTypeEnum.ReportHostTypeDomain Then
                LoadSelectedDomainsForReport(Grid, strTabName, blnStandardReport)
            ElseIf ReportHostType = ReportHostTypeEnum.ReportHostTypeComputer Then
                LoadSelectedServersForReport(Grid, strTabName, blnStandardReport)
            End If
        ElseIf iRC = 1 Then 'Scan Profile
            LoadSelectedScanProfileForReport(Grid, strTabName, blnStandardReport, strProfileName, ProfileType)
        End If

Exit_Here:

        LockWindowUpdate(0)

        Cursor.Current = Cursors.Default

        Exit Sub

' Errors are logged, and execution resumes at Exit_Here so the redraw lock and the cursor are
' still restored.
Err_Handler:

        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareLoadSelectedHostsForReport")
        Resume Exit_Here
    End Sub

    ''' <summary>
    ''' Reads no database. It resets the grid to a single "Applied Scan Profile" column with one row
    ''' holding strProfileName.
    ''' </summary>
    Private Sub LoadSelectedScanProfileForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum)
        Dim cn As Object = Nothing, rs As Object = Nothing

        Cursor.Current = Cursors.WaitCursor
        LockWindowUpdate(Grid.Handle.ToInt32)

        SetGridProperties(Grid, False, "Applied Scan Profile") 'setproperties for this report
        Grid.RowCount = Grid.RowCount + 1

        Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strProfileName

        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the servers scheduled for the tab name passed in, using it as given in the STab filter
    ''' without mapping it first.
    ''' </summary>
    Private Sub LoadSelectedServersForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean)
        Dim strDomainName As String
        Dim cn As Object = Nothing, rs As Object = Nothing
        Dim strQuery As String
        Dim blnNoDomainSelected As Boolean

        Cursor.Current = Cursors.WaitCursor
        LockWindowUpdate(Grid.Handle.ToInt32)

        SetGridProperties(Grid, False) 'setproperties for this report

        cn = CreateObject("ADODB.Connection")
        strQuery = "Select * from tblSchedules where [STab] = " & Quotes(strReportName)

        If OpenConnection(cn, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) Then
            rs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(rs, strQuery, cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                blnNoDomainSelected = rs.EOF

                Do While Not rs.EOF

                    strDomainName = rs.Fields("Src Name").Value
                    ' Drops the first character of Src Name, so "ABC" is shown as "BC".
                    strDomainName = Mid(strDomainName, 2)
                    Grid.RowCount = Grid.RowCount + 1

                    Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strDomainName
                    rs.MoveNext()
                Loop
                CloseRecordset(rs, True)
            End If
            CloseConnection(cn)
        End If

        ' An empty schedule result shows a single "No Server Selected" row instead of a blank
        ' grid.
        If blnNoDomainSelected Then
            Grid.RowCount = Grid.RowCount + 1
            Grid.Rows(Grid.RowCount - 1).Cells(0).Value = "No Server Selected"
        End If

        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub
End Class
