' Event handlers for the archive export form's option buttons and tree views keep the wizard's
' controls, selections and saved criteria in step with the user's clicks and keys. Mouse-down
' handlers set the shared blnIgnoreReportClick flag when the right button is pressed, and the
' domain and server tree handlers then skip their work. Checking nodes in tvwReports spreads the
' check to child and parent nodes, updates the iSelReportCtr count and refreshes cmdNext through
' EnableNextButton. SaveCriteriaSettingsForSelectedReports writes default or stored criteria for
' each top-level report node through one ADODB connection that it opens and closes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Pelvera.Office.Application.WindowsManagement
Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    Private Sub OptThe_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptThe.CheckedChanged
        ' Only the option button that became checked acts; the one being unchecked raises the same
        ' event and is ignored.
        If eventSender.Checked Then

            PrepareLabel()

            ' This choice uses the day and week combos, so the day-of-month spinner is turned off
            ' and the combos get the normal window background.
            UDMonthDay.Enabled = False
            cboday.Enabled = True
            cboday.BackColor = System.Drawing.SystemColors.Window
            cboWeek.Enabled = True
            cboWeek.BackColor = System.Drawing.SystemColors.Window

        End If
    End Sub

    Private Sub tvwCriteriaSettings_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwCriteriaSettings.DoubleClick
        ' The description is reset before the settings dialog opens, so a branch node that is
        ' double-clicked also shows "Not Applicable".
        If Not tvwCriteriaSettings.SelectedNode Is Nothing Then
            txtCriteriaDesc.Text = "Not Applicable"
            ' Only leaf nodes have criteria of their own, so the click is passed to the criteria
            ' button handler for leaves only.
            If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) = 0 Then
                cmdCriteriaSettings_Click(cmdCriteriaSettings, New System.EventArgs())
            End If
        End If
    End Sub

    Private Sub tvwCriteriaSettings_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwCriteriaSettings.MouseDown
        ' WinForms button flags are 0x100000 apart, so dividing maps them to the VB6 numbers:
        ' Right is &H200000 \ &H100000 = 2, which is RightButton.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        ' True only for a right press and false for any other button, so each new mouse-down
        ' clears the previous state. The flag is shared with the domain and server report trees.
        blnIgnoreReportClick = Button = VB6.MouseButtonConstants.RightButton
    End Sub

    Private Sub tvwCriteriaSettings_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwCriteriaSettings.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' The clicked node is made the selection first, so the leaf check below and any later
        ' reads of SelectedNode refer to it.
        tvwCriteriaSettings.SelectedNode = Node

        ' The criteria button is enabled only for nodes without children, matching the
        ' double-click rule.
        If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) = 0 Then
            cmdCriteriaSettings.Enabled = True
        Else
            cmdCriteriaSettings.Enabled = False
        End If

        Call LoadCriteriaForReportFromCollection(Node.Name, colExportSettings)

    End Sub

    ''' <summary>
    ''' With On Error Resume Next, a report name missing from colExportSettings makes the lookup
    ''' fail quietly, so the text stays "Not Applicable". The lookup reads the form's
    ''' colExportSettings; the caller passes that same collection.
    ''' </summary>
    Private Sub LoadCriteriaForReportFromCollection(ByRef strReportName As String, ByRef Collection As Collection)
        On Error Resume Next

        Dim strCriteriaDesc As String

        txtCriteriaDesc.Text = "Not Applicable"
        objReportSettings.Initialize()
        'Back up Previous Report Criteria in a buffer, so that it can be compared with user changes
        objReportSettings.ReportName = strReportName

        strCriteriaDesc = colExportSettings.Item(strReportName).CriteriaDesc

        ' A blank or whitespace-only description also leaves "Not Applicable" and keeps the
        ' CriteriaDesc that Initialize set.
        If Len(Trim(strCriteriaDesc)) > 0 Then
            txtCriteriaDesc.Text = strCriteriaDesc
            objReportSettings.CriteriaDesc = strCriteriaDesc
        End If


    End Sub

    Private Sub tvwDomainReports_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwDomainReports.DoubleClick
        ' A right-button double-click does not open the domain list.
        If blnIgnoreReportClick = True Then Exit Sub
        Call cmdDomainList_Click(cmdDomainList0, New System.EventArgs())
    End Sub

    Private Sub tvwDomainReports_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwDomainReports.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        blnIgnoreReportClick = Button = VB6.MouseButtonConstants.RightButton
    End Sub

    Private Sub tvwDomainReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwDomainReports.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        If blnIgnoreReportClick = True Then Exit Sub
        ' Standard reports are looked up by the node's caption and all other reports by its Name
        ' key.
        If blnIsStandardReport = True Then
            Call PrepareLoadSelectedHostsForReport(grdDomains, Node.Text, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeDomain)
        Else
            Call PrepareLoadSelectedHostsForReport(grdDomains, Node.Name, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeDomain)
        End If
    End Sub

    Private Sub tvwServerReports_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwServerReports.DoubleClick
        If blnIgnoreReportClick = True Then Exit Sub
        Call cmdDomainList_Click(cmdDomainList1, New System.EventArgs())
    End Sub

    Private Sub tvwServerReports_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwServerReports.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        blnIgnoreReportClick = Button = VB6.MouseButtonConstants.RightButton
    End Sub

    Private Sub tvwserverReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwServerReports.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        If blnIgnoreReportClick = True Then Exit Sub
        ' Same rule as the domain tree, but it fills grdServers with computer hosts.
        If blnIsStandardReport = True Then
            Call PrepareLoadSelectedHostsForReport(grdServers, Node.Text, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeComputer)
        Else
            Call PrepareLoadSelectedHostsForReport(grdServers, Node.Name, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeComputer)
        End If
    End Sub


    Private Sub tvwReports_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwReports.AfterCheck
        Dim lngCatId As BuiltinReportCategoryEnum

        lngCatId = GetCurrentReportCategoryID()

        ' Domain user resource reports use the built-in report selection test. Every other
        ' category only needs some node to be checked.
        If lngCatId = (BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS) Then
            cmdNext.Enabled = IsNodeSelectedInTree_BuiltinReports(tvwReports)
        Else
            cmdNext.Enabled = IsNodeSelectedInTree(tvwReports)
        End If
    End Sub

    Private Sub tvwReports_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwReports.BeforeExpand
    End Sub

    Private Sub tvwReports_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwReports.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Node As System.Windows.Forms.TreeNode
        Dim chk As Boolean
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Set below while this key is weighed; cleared again before the handler returns.
        blnIgnoreKeyBoardInput = False
        If Not tvwReports.SelectedNode Is Nothing Then
            ' Nodes whose ImageKey is "Report" are not toggled from the keyboard.
            If Not tvwReports.SelectedNode.ImageKey = "Report" Then
                blnIgnoreKeyBoardInput = IgnoreKeyboardInputForNodeSelection(KeyCode)
                If Not blnIgnoreKeyBoardInput Then
                    KeyCode = 0
                    Node = tvwReports.SelectedNode
                    ' The node's check is flipped first so that SetChildNodes and SetParentNode
                    ' work from the new state. It is flipped back afterwards, so only the children
                    ' and parents keep the change.
                    Node.Checked = CBool(IIf(Node.Checked, False, True))
                    If Node.GetNodeCount(False) = 0 Then
                        SetParentNode(Node)
                    Else
                        chk = Node.Checked
                        SetChildNodes(Node, chk)
                        If Not Node.Parent Is Nothing Then
                            SetParentNode(Node)
                        End If
                    End If
                    Node.Checked = CBool(IIf(Node.Checked, False, True))
                End If
            End If
        End If
        ' No NodeMouseClick follows a key, so the flag must not make the next mouse click exit.
        blnIgnoreKeyBoardInput = False
    End Sub

    Private Sub tvwReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwReports.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        Dim chk As Boolean
        Dim intCount As Short

        ' KeyDown clears the flag before it returns, so no key makes a node click skip.
        If blnIgnoreKeyBoardInput = True Then
            blnIgnoreKeyBoardInput = False
            Exit Sub
        End If

        blnReportSelChanged = True

        ' Report nodes are only focused and selected. Other nodes spread their check state and
        ' move the selected-report count.
        If Not Node.ImageKey = "Report" Then
            ' A leaf counts as one report. For example, checking a leaf raises iSelReportCtr from
            ' 2 to 3, and unchecking it lowers the count again.
            If Node.GetNodeCount(False) = 0 Then
                SetParentNode(Node)
                If Node.Checked Then
                    iSelReportCtr = CShort(iSelReportCtr + 1)
                Else
                    iSelReportCtr = CShort(iSelReportCtr - 1)
                End If
            Else
                chk = Node.Checked
                ' SetChildNodes returns how many children it set, and that number is used to move
                ' the counter. Checking a folder whose SetChildNodes returns 4 raises
                ' iSelReportCtr from 0 to 4.
                intCount = SetChildNodes(Node, chk)

                ' A top-level folder has no parent to update.
                If Not Node.Parent Is Nothing Then
                    SetParentNode(Node)
                End If

                If Node.Checked Then
                    iSelReportCtr = CShort(iSelReportCtr + intCount)
                Else
                    iSelReportCtr = CShort(iSelReportCtr - intCount)
                End If
            End If
        Else
            tvwReports.Focus()
            tvwReports.SelectedNode = Node
        End If
        ' The Next button is refreshed after every click, including clicks on report nodes.
        EnableNextButton()
    End Sub


    Private Sub EnableNextButton()
        Dim lngCatId As BuiltinReportCategoryEnum
        Dim intCurPage As Short

        ' iCurrentStep counts from 1, so step 1 is page 0. Steps above 7 leave cmdNext unchanged.
        intCurPage = CShort(iCurrentStep - 1)

        Select Case intCurPage
            Case 0
                ' For non-standard reports, Next starts disabled. Only the domain user resource
                ' category depends on the tree, the permissions category is always allowed, and
                ' any other category stays disabled.
                If blnIsStandardReport = False Then
                    lngCatId = GetCurrentReportCategoryID()
                    cmdNext.Enabled = False
                    If lngCatId = (BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS) Then
                        cmdNext.Enabled = IsNodeSelectedInTree_BuiltinReports(tvwReports)
                    ElseIf lngCatId = (BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS) Then
                        cmdNext.Enabled = True
                    End If
                Else
                    cmdNext.Enabled = IsNodeSelectedInTree(tvwReports)
                End If
            ' Pages 1 to 6 have no selection to check, so Next is always allowed there.
            Case 1, 2, 3, 4, 5, 6
                cmdNext.Enabled = True
        End Select
    End Sub


    Private Sub SaveCriteriaSettingsForSelectedReports(ByRef TreeView As System.Object)
        Dim strNodeName As String
        Dim Connection1 As Object = Nothing
        Dim strTempTableName As String
        Dim blnIsStdReport As Boolean
        Dim iCurNode As Short
        Dim iTotalNode As Short
        Dim lngReportId As Short
        Dim objReportsClass As Object
        Dim bytCriteria1 As Object
        Dim bytCriteria2 As Object
        Dim blnHasData1 As Boolean
        Dim blnIsDefaultCriteria As Boolean
        Dim blnIsCriteria2Required As Boolean
        Dim strSelectionCriteriaDesc As String
        Dim blnResult As Boolean

        Connection1 = CreateObject("ADODB.Connection")
        ' If the TempScheduleInfo database cannot be opened, nothing is saved and the method
        ' simply returns.
        blnResult = OpenConnection(Connection1, GObj_DataHandler.DBName("TempScheduleInfo"))

        If blnResult = True Then
            objReportsClass = New ARKManager70.Reports()
            objReportsClass.GObj_DataHandler = GObj_DataHandler

            ' Only top-level nodes are visited. An empty tree gives -1, so the loop does not run.
            iTotalNode = CShort(TreeView.Nodes.Count - 1)
            For iCurNode = 0 To iTotalNode
                strNodeName = TreeView.Nodes(iCurNode).Name
                ' The ID comes from the node key. For example, "Report150" gives 150, which is
                ' treated as a standard report. A key that is not numeric after removing "Report"
                ' makes CShort raise an error, because this method has no handler.
                lngReportId = CShort(Replace(strNodeName, "Report", ""))

                blnIsStdReport = False
                ' IDs 101 to 299 are standard. "Report100" is saved but not marked standard, and
                ' IDs of 300 or more are skipped.
                If lngReportId > 100 And lngReportId < 300 Then
                    blnIsStdReport = True
                End If
                If lngReportId < 300 Then
                    GObj_DataHandler.GStr_Tab = "Reports-" & strNodeName
                    strTempTableName = "Select * from tblCriteria1 where [ReportID] = " & Quotes(strNodeName)

                    ' The query matches on the full node name, not the numeric ID. When no stored
                    ' row exists, the criteria are treated as defaults.
                    blnHasData1 = HasData(strTempTableName, GObj_DataHandler.DBName("TempScheduleInfo"))
                    blnIsDefaultCriteria = Not (blnHasData1)

                    If Not (blnHasData1) Then
                        ' The defaults come from the Reports class. CopyArray gives this method
                        ' its own array.
                        bytCriteria1 = VB6.CopyArray(objReportsClass.GetCriteria1)
                    Else
                        GetCriteriaSettings(strNodeName, bytCriteria1, Nothing, "2")
                    End If

                    blnIsCriteria2Required = False

                    If CBool(objReportsClass.IsCriteria2Required(strNodeName)) = True Then
                        blnIsCriteria2Required = True
                        If blnHasData1 = False Then
                            bytCriteria2 = VB6.CopyArray(objReportsClass.GetCriteria2)
                            If blnIsStdReport = True Then
                                ' Only default second criteria for standard reports get ".." put
                                ' in front of their first element. Stored criteria are used as
                                ' they were loaded.
                                bytCriteria2(0) = ".." & bytCriteria2(0)
                            End If
                        Else
                            GetCriteriaSettings(strNodeName, Nothing, bytCriteria2, "1")
                        End If
                    End If

                    ' The second criteria are passed to SaveCriteriaSettingsInDB only when the
                    ' report requires them. Otherwise Nothing is saved in their place.
                    If blnIsCriteria2Required = False Then

                        strSelectionCriteriaDesc = objReportsClass.GetCriteriaDescription(strNodeName, bytCriteria1, bytCriteria2, blnIsDefaultCriteria)
                        Call SaveCriteriaSettingsInDB(Connection1, strNodeName, bytCriteria1, blnIsDefaultCriteria, strSelectionCriteriaDesc, Nothing, Nothing)
                    Else
                        strSelectionCriteriaDesc = objReportsClass.GetCriteriaDescription(strNodeName, bytCriteria1, bytCriteria2, blnIsDefaultCriteria)
                        Call SaveCriteriaSettingsInDB(Connection1, strNodeName, bytCriteria1, blnIsDefaultCriteria, strSelectionCriteriaDesc, bytCriteria2, Nothing)
                    End If
                End If
            Next

            ' The single connection is closed only after every node has been saved.
            Call CloseConnection(Connection1)

            objReportsClass = Nothing
            bytCriteria1 = Nothing
            bytCriteria2 = Nothing
        End If
    End Sub

End Class
