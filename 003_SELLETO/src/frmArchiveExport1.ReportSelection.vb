' Drives the report-selection steps of an export wizard form. It switches between the two report
' types, builds the domain and server report tree, pre-checks the reports listed in the schedule
' database, and tests whether any report in a tree is checked. For a chosen report it fills a
' one-column grid with the scheduled domains or servers from tblSchedules, or with an applied scan
' profile name, depending on GetReportHostInputOption. Each database read opens its own ADODB
' connection to the TempScheduleInfo database and closes it afterward. The grid loaders freeze
' painting with LockWindowUpdate and show a wait cursor until they finish.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form
#Region "frmArchiveExport"
#Region "Declarations"

#End Region

    ' When Report is Selected Enable Next Button
    Private Sub optReportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optReportType1.CheckedChanged, optReportType0.CheckedChanged
        ' eventSender is late bound, and the handler acts only for the button being checked, so
        ' the unchecking event of the other button changes nothing.
        If eventSender.Checked Then
            ' The two option buttons are told apart by TabIndex: 82 is optReportType0 (standard
            ' reports) and 84 is optReportType1.
            Dim Index As Short = eventSender.TabIndex
            Select Case Index
                Case 82
                    ' optReportType0.Tag holds the text of whichever type was last applied, for
                    ' both buttons. Rechecking the same type keeps the trees and the loaded flag;
                    ' only a real switch clears them.
                    If optReportType0.Tag <> optReportType0.Text Then
                        optReportType0.Tag = optReportType0.Text
                        blnIsStandardReport = (Index = 82)

                        tvwDomainReports.Nodes.Clear()
                        tvwServerReports.Nodes.Clear()

                        blnIsReportLoaded = False        'Set Report Loaded Flag False
                    End If
                Case 84
                    If optReportType0.Tag <> optReportType1.Text Then
                        optReportType0.Tag = optReportType1.Text
                        ' Index is 84 in this branch, so this always sets False.
                        blnIsStandardReport = (Index = 82)

                        tvwDomainReports.Nodes.Clear()
                        tvwServerReports.Nodes.Clear()

                        blnIsReportLoaded = False        'Set Report Loaded Flag False
                    End If
            End Select
            cmdNext.Enabled = True
            ' Standard reports give a six-step wizard and the other type a seven-step one.
            iMaxSteps = IIf(Index = 82, 6, 7)
        End If
    End Sub

    Private Sub LoadStandardReports()
        ' Clearing first keeps a reload from adding the two root nodes twice.
        tvwReports.Nodes.Clear()

        Dim TempNode As TreeNode
        TempNode = tvwReports.Nodes.Add(DOMAIN_REPORTS_NODE_KEY, "Domain Reports")
        ' The Boolean tells LoadCategoriesEx which root it fills: True for the domain root, False
        ' for the server root.
        Call LoadCategoriesEx(tvwReports, TempNode, True)
        TempNode = tvwReports.Nodes.Add(SERVER_REPORTS_NODE_KEY, "Server Reports")
        Call LoadCategoriesEx(tvwReports, TempNode, False)

        tvwReports.ExpandAll()
        tvwReports.Nodes.Item(0).EnsureVisible()

        ' Selecting the first root opens the tree scrolled to the top with a selection already in
        ' place.
        tvwReports.SelectedNode = tvwReports.Nodes.Item(0)

    End Sub

    Private Sub SelectReportsInTree(Optional ByRef strNodeImage As String = "unchecked")

        'To maintain backward compatibility the following code
        'will select those reports which are are fed in tblScheduledReports table

        On Error Resume Next

        Dim gConnScheduleOptions, rsScheduleOptions As Object
        Dim objNode As TreeNode

        'this will open a new connection and recordset and will select those whose data is to be set in the tool

        gConnScheduleOptions = CreateObject("ADODB.Connection")

        'open the connection by reading the dbname from the data handler
        If OpenConnection(gConnScheduleOptions, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            rsScheduleOptions = CreateObject("ADODB.Recordset")

            If OpenRecordSet(rsScheduleOptions, "Select * from tblScheduledReports", gConnScheduleOptions, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then

                While Not rsScheduleOptions.EOF

                    ' The reset matters. Find returns an empty array when no node has the key, and
                    ' indexing it raises an error. On Error Resume Next then skips the assignment,
                    ' so objNode stays Nothing and the miss is logged below.
                    objNode = Nothing
                    ' Find matches node keys (Name) at any depth, and only the first match is
                    ' used.
                    objNode = tvwReports.Nodes.Find(rsScheduleOptions("Report Name").Value, True)(0)

                    If objNode Is Nothing Then
                        Call WriteToLog(0, "Report not found in tree: " & rsScheduleOptions("Report Name").Value, MODULE_NAME, "SelectReportsInTree")
                    Else
                        objNode.Checked = True
                        ' Calls the tree's own click handler with a synthetic no-button click, so
                        ' each pre-checked report goes through the same processing as a user
                        ' click.
                        tvwReports_NodeClick(tvwReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(objNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
                    End If


                    rsScheduleOptions.MoveNext()
                End While

                'close the recordset and connection
                CloseRecordset(rsScheduleOptions)
            End If
            CloseConnection(gConnScheduleOptions)

        End If
    End Sub

    Private Function IsNodeSelectedInTree(ByRef TreeView As Object) As Boolean

        'this function checks at root level that whether any report is selected thro node in Tree

        Dim objNode As TreeNode

        ' Walks the root nodes in order and stops at the first checked node at any depth. An empty
        ' tree returns False.
        For Each objNode In TreeView.nodes
            If objNode.Checked Then
                IsNodeSelectedInTree = True
                Exit For
            Else
                'if node is selected do not serach its sub nodes
                'if not then search its subnodes
                Call SearchInSubNodes(objNode, IsNodeSelectedInTree)
                If IsNodeSelectedInTree = True Then
                    Exit For
                End If
            End If
        Next objNode

    End Function

    ''' <summary>
    ''' Searches depth-first and only ever sets the flag to True, never back to False. Callers must
    ''' pass False and stop once it turns True.
    ''' </summary>
    Private Sub SearchInSubNodes(ByVal SubNode As TreeNode, ByRef blnNodeSelected As Boolean)
        'this recursive function searches in subnodes to find that whether any report is selected thro node in tree or not
        Dim objNode As TreeNode
        If SubNode.Checked Then
            blnNodeSelected = True
        Else
            For Each objNode In SubNode.Nodes
                Call SearchInSubNodes(objNode, blnNodeSelected)
                If blnNodeSelected Then Exit For
            Next objNode
        End If
    End Sub

    ''' <summary>
    ''' Checks RootNode and its descendants at most two levels down. iLevel caps the depth: 0 checks
    ''' none, 1 checks children, 2 or more checks grandchildren. With iLevel 2 or more it also walks
    ''' the siblings after RootNode. For example, with iLevel 1 and an unchecked root whose second
    ''' child is checked, it returns True after the children loop and never visits siblings.
    ''' </summary>
    Private Function IsChildReportSelected(ByVal RootNode As TreeNode, Optional ByVal iLevel As Short = 3) As Boolean

        Dim tvwTempNode, tvwFirstChildNodeAtLevel1, tvwFirstChildNodeAtLevel2 As TreeNode

        tvwTempNode = RootNode

        If tvwTempNode.Checked Then Return True

        ' The function's own return value doubles as the loop's stop flag.
        While Not tvwTempNode Is Nothing And Not IsChildReportSelected

            If tvwTempNode.GetNodeCount(False) > 0 And iLevel >= 1 Then

                tvwFirstChildNodeAtLevel1 = tvwTempNode.FirstNode

                While Not tvwFirstChildNodeAtLevel1 Is Nothing And Not IsChildReportSelected

                    IsChildReportSelected = tvwFirstChildNodeAtLevel1.Checked

                    ' It descends into grandchildren only when the child is unchecked, has
                    ' children, and iLevel is at least 2.
                    If Not IsChildReportSelected And tvwFirstChildNodeAtLevel1.GetNodeCount(False) > 0 And iLevel >= 2 Then

                        tvwFirstChildNodeAtLevel2 = tvwFirstChildNodeAtLevel1.FirstNode

                        While Not tvwFirstChildNodeAtLevel2 Is Nothing And Not IsChildReportSelected

                            ' Stops at the first checked grandchild. If none is checked, the
                            ' result stays False and the next child is tried.
                            IsChildReportSelected = tvwFirstChildNodeAtLevel2.Checked

                            tvwFirstChildNodeAtLevel2 = tvwFirstChildNodeAtLevel2.NextNode

                        End While

                    Else

                        IsChildReportSelected = tvwFirstChildNodeAtLevel1.Checked

                    End If

                    tvwFirstChildNodeAtLevel1 = tvwFirstChildNodeAtLevel1.NextNode

                End While

            Else 'If tvwTempNode.GetNodeCount(False) > 0 And iLevel >= 1 Then

                ' Reached when the node has no children or iLevel is 0, so only the node's own
                ' Checked counts.
                IsChildReportSelected = tvwTempNode.Checked

            End If   'tvwTempNode.GetNodeCount(False) > 0 And iLevel >= 1

            ' With iLevel 0 or 1 only RootNode is examined. Higher levels move on through the
            ' following siblings until one yields True or the list ends.
            If iLevel >= 2 Then

                tvwTempNode = tvwTempNode.NextNode

            Else

                Exit While

            End If   'iLevel >= 2

        End While

    End Function

    Private Sub SetGridProperties(ByRef Grid As Object, ByRef blnForDomainReport As Boolean, Optional ByRef strColHeader As String = "")

        With Grid
            ' Dropping to zero removes every column left from an earlier report before one fresh
            ' column is added.
            .ColumnCount = 0

            .ColumnCount = 1

            ' An explicit header wins. Otherwise the flag picks the domain or server title.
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

        Dim ScanScope As Short
        Dim strDomainName, strSQL, strTableName As String
        Dim gConnScopes, rsScopes As Object

        Dim blnEmptytvwSelSearchReport As Boolean

        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' LockWindowUpdate freezes painting of the grid window until the matching
        ' LockWindowUpdate(False) at the end, so the rows appear all at once.
        LockWindowUpdate(Grid.Handle.ToInt32)
        SetGridProperties(Grid, True)

        gConnScopes = CreateObject("ADODB.Connection")

        ' The display name is mapped to the internal tab name, which is the STab key in
        ' tblSchedules.
        strTableName = GetInternalTabNameFromDisplayTabName(strReportName)
        strSQL = "Select * from tblSchedules where [STab] = " & Quotes(strTableName)

        If OpenConnection(gConnScopes, GObj_DataHandler.DBName("TempScheduleInfo")) Then

            rsScopes = CreateObject("ADODB.Recordset")

            'it will select those RECORDS whose tab name is selected
            If OpenRecordSet(rsScopes, strSQL, gConnScopes, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then


                ' The flag is set only when the recordset opens. If the connection or query fails
                ' it stays False and no placeholder row is added.
                blnEmptytvwSelSearchReport = rsScopes.EOF
                'one by one select the records in the tool,whose tab name is selected
                'and select the respective checkboxes in tool and accordingly the variables will be accepting the values
                While Not rsScopes.EOF

                    'Fill the value for Domain Report in case of Standard Reports
                    If blnStandardReport Then

                        'In case of standard report
                        strDomainName = rsScopes("Src Name").Value

                        ' Each domain of a standard report gets a scan-scope suffix: scope 0
                        ' appends SCAN_SCOPE_ALL and any other value appends
                        ' SCAN_SCOPE_RESTRICTED. For example, "CORP" with scope 0 becomes "CORP "
                        ' followed by SCAN_SCOPE_ALL.
                        ScanScope = GetDomainScanOption(strDomainName, strTableName, "", True)

                        ' Rows of the Domains-Trust tab keep the bare domain name.
                        If rsScopes("STab").Value <> "Domains-Trust" Then
                            strDomainName = strDomainName & " " & IIf(ScanScope = 0, SCAN_SCOPE_ALL, SCAN_SCOPE_RESTRICTED)
                        End If

                        ' The grid grows one row at a time, and the new last row receives the
                        ' value.
                        Grid.RowCount = Grid.RowCount + 1

                        Grid.Rows.Item(Grid.RowCount - 1).Cells(0).Value = strDomainName

                    Else
                        'In case of Non Standard Report
                        Grid.RowCount = Grid.RowCount + 1
                        Grid.Rows.Item(Grid.RowCount - 1).Cells(0).Value = rsScopes("Src Name").Value

                    End If

                    rsScopes.MoveNext()

                End While
                'close the recordset and connection
                CloseRecordset(rsScopes)

            End If

            CloseConnection(gConnScopes)
        End If

        ' An empty schedule result shows one placeholder row instead of an empty grid.
        If blnEmptytvwSelSearchReport = True Then
            Grid.RowCount = Grid.RowCount + 1

            Grid.Rows.Item(Grid.RowCount - 1).Cells(0).Value = "No Domain Selected"
        End If

        LockWindowUpdate(False)
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Chooses what the grid shows from GetReportHostInputOption. A result of 0 lists the domains
    ''' or servers scheduled for the tab, chosen by ReportHostType. A result of 1 shows the scan
    ''' profile name that the call returned. Any other value leaves the grid untouched.
    ''' </summary>
    Private Sub PrepareLoadSelectedHostsForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef ReportHostType As ReportHostTypeEnum)

        On Error GoTo ErrHandler

        Dim strInternalTabName, strProfileName As String
        Dim iIsGlobalSrcOptionApplied As Short
        Dim ProfileType As ScanProfileTypeEnum

        strInternalTabName = ""
        strProfileName = ""

        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LockWindowUpdate(Grid.Handle.ToInt32)

        strInternalTabName = GetInternalTabNameFromDisplayTabName(strReportName)
        ' strProfileName and ProfileType are filled ByRef by this call and are used only on the
        ' profile branch.
        iIsGlobalSrcOptionApplied = GetReportHostInputOption(strInternalTabName, "", True, strProfileName, ProfileType)

        If iIsGlobalSrcOptionApplied = 0 Then
            If ReportHostType = ReportHostTypeEnum.ReportHostTypeDomain Then
                LoadSelectedDomainsForReport(Grid, strInternalTabName, blnStandardReport)
            ElseIf ReportHostType = ReportHostTypeEnum.ReportHostTypeComputer Then
                LoadSelectedServersForReport(Grid, strInternalTabName, blnStandardReport)
            End If
        ElseIf iIsGlobalSrcOptionApplied = 1 Then
            LoadSelectedScanProfileForReport(Grid, strInternalTabName, blnStandardReport, strProfileName, ProfileType)
        End If

' Both normal flow and the error path pass here, so painting is unlocked and the cursor restored
' either way.
ExitHandler:
        LockWindowUpdate(False)
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Sub
ErrHandler:
        ' Errors are only logged and not raised to the caller.
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareLoadSelectedHostsForReport")
        Resume ExitHandler

    End Sub

    Private Sub LoadSelectedScanProfileForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum)

        Dim rsProfiles As Object = Nothing
        Dim gConnProfiles As Object = Nothing

        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LockWindowUpdate(Grid.Handle.ToInt32)

        ' Shows a single row holding the profile name under its own header, without any database
        ' read.
        SetGridProperties(Grid, False, "Applied Scan Profile")

        Grid.RowCount = Grid.RowCount + 1
        Grid.Rows.Item(Grid.RowCount - 1).Cells(0).Value = strProfileName

        LockWindowUpdate(0)
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub LoadSelectedServersForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean)

        Dim strSQL, strServerName As String
        Dim gConnServers, rsServers As Object
        Dim blnEmptytvwSelSearchReport As Boolean

        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LockWindowUpdate(Grid.Handle.ToInt32)

        SetGridProperties(Grid, False)

        gConnServers = CreateObject("ADODB.Connection")

        ' strReportName is used as the STab value directly. PrepareLoadSelectedHostsForReport
        ' already passes the internal tab name.
        strSQL = "Select * from tblSchedules where [STab] = " & Quotes(strReportName)
        If OpenConnection(gConnServers, GObj_DataHandler.DBName("TempScheduleInfo")) Then

            rsServers = CreateObject("ADODB.Recordset")

            'it will select those RECORDS whose tab name is selected
            If OpenRecordSet(rsServers, strSQL, gConnServers, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                blnEmptytvwSelSearchReport = rsServers.EOF
                'one by one select the records in the tool,whose tab name is selected
                'and select the respective checkboxes in tool and accordingly the variables will be accepting the values
                While Not rsServers.EOF

                    strServerName = rsServers("Src Name").Value

                    ' Mid from position 2 drops the first character of the stored source name, so
                    ' "XSRV01" shows as "SRV01".
                    strServerName = Mid(strServerName, 2)

                    Grid.RowCount = Grid.RowCount + 1

                    Grid.Rows.Item(Grid.RowCount - 1).Cells(0).Value = strServerName

                    rsServers.MoveNext()

                End While
                'close the recordset and connection
                CloseRecordset(rsServers)
            End If
            CloseConnection(gConnServers)
        End If

        ' As with domains, a placeholder row is added only when the query ran and returned no
        ' records.
        If blnEmptytvwSelSearchReport = True Then
            Grid.RowCount = Grid.RowCount + 1

            Grid.Rows.Item(Grid.RowCount - 1).Cells(0).Value = "No Server Selected"
        End If

        LockWindowUpdate(False)
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    Private Sub OptThe_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptThe.CheckedChanged

        ' Choosing this option swaps the day-of-month spinner for the day and week combo boxes and
        ' gives the combos the normal window background.
        If eventSender.Checked Then
            PrepareLabel()
            UDMonthDay.Enabled = False
            cboday.Enabled = True
            cboday.BackColor = System.Drawing.SystemColors.Window
            cboWeek.Enabled = True
            cboWeek.BackColor = System.Drawing.SystemColors.Window

        End If

    End Sub
    Private Sub tvwCriteriaSettings_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwCriteriaSettings.DoubleClick
        If tvwCriteriaSettings.SelectedNode Is Nothing Then Exit Sub

        ' The description resets on every double-click, before the leaf check.
        txtCriteriaDesc.Text = "Not Applicable"

        ' Only leaf nodes open the settings through the button handler. Double-clicking a parent
        ' only resets the description.
        If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) = 0 Then
            cmdCriteriaSettings_Click(cmdCriteriaSettings, New System.EventArgs())
        End If

    End Sub

    Private Sub tvwCriteriaSettings_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwCriteriaSettings.MouseDown
        ' Integer division maps WinForms flag values onto VB6 codes. MouseButtons.Left (&H100000)
        ' becomes 1 and Right (&H200000) becomes 2. Shift (&H10000) becomes 1 and Control
        ' (&H20000) becomes 2, so Shift plus Ctrl gives 3.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        ' blnIgnoreReportClick records whether the last press on this tree was the right button.
        If Button = VB6.MouseButtonConstants.RightButton Then
            blnIgnoreReportClick = True
        Else
            blnIgnoreReportClick = False
        End If
    End Sub
    Private Sub tvwCriteriaSettings_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwCriteriaSettings.NodeMouseClick
        Dim objNode As TreeNode

        objNode = eventArgs.Node
        ' Setting the selection explicitly makes SelectedNode the clicked node even if the click
        ' event fires before the selection moves.
        tvwCriteriaSettings.SelectedNode = objNode
        ' The settings button is enabled only for leaf nodes.
        If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) = 0 Then
            cmdCriteriaSettings.Enabled = True
        Else
            cmdCriteriaSettings.Enabled = False
        End If
        ' Criteria are looked up by the node key in colExportSettings.
        LoadCriteriaForReportFromCollection(objNode.Name, colExportSettings)
    End Sub

#End Region

End Class
