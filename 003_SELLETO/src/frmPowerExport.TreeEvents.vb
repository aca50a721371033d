' Handles the tree views of the power export form. The criteria tree shows a report's stored
' criteria description and opens criteria settings for single reports. The domain and server trees
' load the hosts chosen for a report into their grids. The reports tree keeps category and report
' check states, a selected-report counter and the Next button in step. MouseDown handlers set the
' shared blnIgnoreReportClick flag before the click and double-click events that read it, and
' KeyDown and NodeClick share blnIgnoreKeyBoardInput. SaveCriteriaSettingsForSelectedReports walks
' the top-level report nodes and writes each report's stored or default criteria to the temporary
' schedule database through one connection.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

#Region "Report Selection"

#Region "For Variable declaration"

#Region "Variable need to be accessed across Events"

#End Region

#End Region

#Region "Criteria Settings for Reports"

#Region "Event Procedure"

    ''' <summary>
    ''' The description box is reset to Not Applicable on any double-click, but the criteria
    ''' settings button handler is reached only for a node with no direct children, that is, a
    ''' single report rather than a group.
    ''' </summary>
    Private Sub tvwCriteriaSettings_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwCriteriaSettings.DoubleClick
        If Not tvwCriteriaSettings.SelectedNode Is Nothing Then
            txtCriteriaDesc.Text = "Not Applicable"
            If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) = 0 Then
                cmdCriteriaSettings_Click(cmdCriteriaSettings, New System.EventArgs())
            End If
        End If
    End Sub

    Private Sub tvwCriteriaSettings_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwCriteriaSettings.MouseDown
        ' This converts to VB6-style values: MouseButtons.Left (&H100000) becomes 1, Right
        ' (&H200000) becomes 2 and Middle (&H400000) becomes 4, so a right press matches
        ' RightButton. ModifierKeys divided by &H10000 gives 1 for Shift, 2 for Ctrl and 4 for
        ' Alt.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        ' A right press sets blnIgnoreReportClick and any other button clears it. The flag is
        ' shared with the domain and server trees, whose click and double-click handlers run after
        ' MouseDown and exit while it is set.
        blnIgnoreReportClick = Button = VB6.MouseButtonConstants.RightButton
    End Sub

    Private Sub tvwCriteriaSettings_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwCriteriaSettings.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        ' The clicked node becomes the selection so that the leaf test below and a later
        ' double-click both work on it.
        tvwCriteriaSettings.SelectedNode = Node

        'check for end report and make appropriate button enabled.
        If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) = 0 Then
            cmdCriteriaSettings.Enabled = True
        Else
            cmdCriteriaSettings.Enabled = False
        End If

        ' Node.Name is the key looked up in colExportSettings.
        LoadCriteriaForReportFromCollection(Node.Name, colExportSettings)
    End Sub

#End Region

#Region "Generic Procedures"

    '*****************************************************************************************
    'Purpose: to load the criteria settings for the specified report from the collection
    '*****************************************************************************************

    Private Sub LoadCriteriaForReportFromCollection(ByRef strReportName As String, ByRef Collection As Collection)
        ' A report missing from the collection raises an error at the Item lookup; Resume Next
        ' skips that line, strDesc stays empty and the box keeps Not Applicable.
        On Error Resume Next

        Dim strDesc As String
        txtCriteriaDesc.Text = "Not Applicable"
        objReportSettings.Initialize()
        objReportSettings.ReportName = strReportName
        strDesc = Collection.Item(strReportName).CriteriaDesc
        ' A blank or whitespace-only description counts as none, so CriteriaDesc is set on
        ' objReportSettings only for real text.
        If Len(Trim(strDesc)) > 0 Then
            txtCriteriaDesc.Text = strDesc
            objReportSettings.CriteriaDesc = strDesc
        End If
    End Sub
#End Region

#End Region

#Region "Domain Entry"

#Region "Event Procedure"

    Private Sub tvwDomainReports_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwDomainReports.DoubleClick
        If blnIgnoreReportClick Then
            Exit Sub
        End If
        ' The sender tells cmdDomainList_Click which list is meant: cmdDomainList0 here for
        ' domains, cmdDomainList1 from the server tree.
        cmdDomainList_Click(cmdDomainList0, New System.EventArgs())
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
        If blnIgnoreReportClick Then
            Exit Sub
        End If
        ' Standard reports are identified by the node's visible text and other reports by its Name
        ' key; either way the hosts load into grdDomains as domain hosts.
        If blnIsStandardReport Then
            PrepareLoadSelectedHostsForReport(grdDomains, Node.Text, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeDomain)
        Else
            PrepareLoadSelectedHostsForReport(grdDomains, Node.Name, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeDomain)
        End If
    End Sub

#End Region

#End Region


#Region "Server Entry"

#Region "Event Procedure"

    Private Sub tvwServerReports_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwServerReports.DoubleClick
        If blnIgnoreReportClick Then
            Exit Sub
        End If
        cmdDomainList_Click(cmdDomainList1, New System.EventArgs())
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
        If blnIgnoreReportClick Then
            Exit Sub
        End If
        ' As in the domain tree, Text or Name is chosen by report kind, but the hosts load into
        ' grdServers as computer hosts.
        If blnIsStandardReport Then
            PrepareLoadSelectedHostsForReport(grdServers, Node.Text, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeComputer)
        Else
            PrepareLoadSelectedHostsForReport(grdServers, Node.Name, blnIsStandardReport, ReportHostTypeEnum.ReportHostTypeComputer)
        End If
    End Sub

#End Region

#End Region


#Region "Selection of Report"

#Region "Event Procedure"

    Private Sub tvwReports_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwReports.AfterCheck
        ' AfterCheck fires for every check change, including those KeyDown makes from code, so
        ' Next follows each intermediate state. The domain user resource category uses the
        ' built-in tree test and every other category uses the general one.
        Select Case GetCurrentReportCategoryID()
            Case BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
                cmdNext.Enabled = IsNodeSelectedInTree_BuiltinReports(tvwReports)
            Case Else
                cmdNext.Enabled = IsNodeSelectedInTree(tvwReports)
        End Select

    End Sub

    Private Sub tvwReports_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwReports.BeforeExpand

    End Sub

    Private Sub tvwReports_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles tvwReports.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Node As System.Windows.Forms.TreeNode
        ' KeyData divided by 65536 drops the key code and leaves the modifier bits: 1 Shift, 2
        ' Ctrl, 4 Alt.
        Dim Shift As Short = eventArgs.KeyData \ 65536
        blnIgnoreKeyBoardInput = False
        If tvwReports.SelectedNode Is Nothing Then

        Else
            ' Only category-level nodes react; nodes whose ImageKey is Report are passed over.
            If tvwReports.SelectedNode.ImageKey <> "Report" Then
                ' Enter and Space flip the node here; any other key leaves the check states alone.
                blnIgnoreKeyBoardInput = IgnoreKeyboardInputForNodeSelection(KeyCode)
                If blnIgnoreKeyBoardInput = False Then
                    KeyCode = 0
                    Node = tvwReports.SelectedNode
                    ' The node's own check is flipped first so that SetParentNode and
                    ' SetChildNodes work from the new state, then flipped back below; each
                    ' assignment raises AfterCheck.
                    Node.Checked = IIf(Node.Checked, False, True)
                    ' A node without children only updates its ancestors. A group pushes the state
                    ' down to its children and, unless it is a root, up to its parent.
                    If Node.GetNodeCount(False) = 0 Then
                        SetParentNode(Node)
                    Else
                        SetChildNodes(Node, Node.Checked)
                        If Not Node.Parent Is Nothing Then
                            SetParentNode(Node)
                        End If
                    End If
                    Node.Checked = IIf(Node.Checked, False, True)
                End If
            End If
        End If
        ' No NodeMouseClick follows a key, so the flag must not make the next mouse click exit.
        blnIgnoreKeyBoardInput = False
    End Sub

    Private Sub tvwReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwReports.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        Dim nodeCount As Short
        Dim blnNodeChecked As Boolean
        ' The flag is consumed here, so it suppresses at most one click.
        If blnIgnoreKeyBoardInput Then
            blnIgnoreKeyBoardInput = False
            Exit Sub
        End If
        ' Any processed click marks the selection as changed, even one on a Report node that
        ' changes no check state.
        blnReportSelChanged = True
        If Node.ImageKey <> "Report" Then 'Category Level
            If Node.GetNodeCount(False) = 0 Then
                SetParentNode(Node)
                ' The counter moves by one in the direction of the node's current Checked state.
                If Node.Checked Then
                    iSelReportCtr = iSelReportCtr + 1
                Else
                    iSelReportCtr = iSelReportCtr - 1
                End If
            Else
                blnNodeChecked = Node.Checked
                ' SetChildNodes returns a count that moves iSelReportCtr as a block. For example,
                ' checking a category for which it returns 3 takes the counter from 2 to 5, and
                ' unchecking it takes it back to 2.
                nodeCount = SetChildNodes(Node, blnNodeChecked)
                If Not Node.Parent Is Nothing Then
                    SetParentNode(Node)
                End If
                If Node.Checked Then
                    iSelReportCtr = iSelReportCtr + nodeCount
                Else
                    iSelReportCtr = iSelReportCtr - nodeCount
                End If
            End If
        Else
            ' Report-level nodes are only focused and selected; their check state and the counter
            ' are left alone.
            tvwReports.Focus()
            tvwReports.SelectedNode = Node
        End If
        EnableNextButton()
    End Sub

#End Region

#Region "Generic Procedures"

    Private Sub EnableNextButton()
        ' iCurrentStep is one-based, so Case 0 is the first step. For non-standard reports Next
        ' starts disabled; the domain user resource category enables it through its tree test and
        ' the permissions category always enables it, while any other category keeps it off.
        ' Standard reports need a node selected.
        Select Case iCurrentStep - 1
            Case 0
                If Not blnIsStandardReport Then
                    cmdNext.Enabled = False
                    Select Case GetCurrentReportCategoryID()
                        Case BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
                            cmdNext.Enabled = IsNodeSelectedInTree_BuiltinReports(tvwReports)
                        Case BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS
                            cmdNext.Enabled = True
                    End Select
                Else
                    cmdNext.Enabled = IsNodeSelectedInTree(tvwReports)
                End If

            ' Steps 2 to 7 always allow Next; for example iCurrentStep 3 gives Case 2. Any other
            ' step leaves the button as it was.
            Case 1, 2, 3, 4, 5, 6
                cmdNext.Enabled = True
        End Select
    End Sub

    ''*****************************************************************************************
    ''Purpose: to save the criteria settings for selected reports
    ''*****************************************************************************************
    Private Sub SaveCriteriaSettingsForSelectedReports(ByRef TreeView As Object)
        Dim strCriteriaDesc As String
        Dim strReportName As String
        Dim arrCriteria1 As Object
        Dim arrCriteria2 As Object
        Dim dbNew As Object
        Dim intColor As Short
        Dim cmnTaskWiz As Object
        Dim iCtr As Short
        Dim lNotApplicable As Boolean
        Dim lCriteria2 As Boolean
        Dim lResultReqd As Boolean
        Dim strSQL As String

        Dim blnRunLevelCriteria As Boolean

        Dim strTempDB As String

        dbNew = CreateObject("ADODB.Connection")
        ' If the temporary schedule database cannot be opened, nothing is saved and the method
        ' returns before the Reports object is created.
        If Not OpenConnection(dbNew, GObj_DataHandler.DBName("TempScheduleInfo")) Then Exit Sub

        cmnTaskWiz = New ARKManager70.Reports
        cmnTaskWiz.GObj_DataHandler = GObj_DataHandler
        ' Only the root-level Nodes collection is walked; child nodes are not visited.
        For iCtr = 0 To TreeView.Nodes.Count - 1
            strReportName = TreeView.Nodes.Item(iCtr).Name
            ' The node name minus the word Report is converted to a number by late binding, so
            ' Report150 gives 150. A name that leaves non-numeric text raises a conversion error.
            intColor = Replace(strReportName, "Report", "")

            blnRunLevelCriteria = False
            ' Numbers 101 to 299 are run-level: Report150 qualifies, while Report50 and Report300
            ' do not.
            If intColor > 100 And intColor < 300 Then blnRunLevelCriteria = True

            ' Reports numbered 300 and above are skipped entirely.
            If intColor < 300 Then


                GObj_DataHandler.GStr_Tab = "Reports-" & strReportName
                ' Rows in tblCriteria1 for this ReportID mean criteria were already stored;
                ' lNotApplicable is true only when none exist.
                strSQL = "Select * from tblCriteria1 where [ReportID] = " & Quotes(strReportName)

                strTempDB = GObj_DataHandler.DBName("TempScheduleInfo")
                lResultReqd = (HasData(strSQL, strTempDB))
                lNotApplicable = Not lResultReqd

                If Not lResultReqd Then
                    ' Without stored rows, the first criteria set comes from the Reports object's
                    ' defaults and is copied into a local array.
                    arrCriteria1 = VB6.CopyArray(cmnTaskWiz.GetCriteria1)


                Else
                    Call GetCriteriaSettings(strReportName, arrCriteria1, , "2")
                End If


                lCriteria2 = False
                ' A second criteria set is built only when the report requires one. For run-level
                ' reports using defaults, its first element gets ".." prefixed.
                If cmnTaskWiz.IsCriteria2Required(strReportName) Then
                    lCriteria2 = True
                    If Not lResultReqd Then
                        arrCriteria2 = VB6.CopyArray(cmnTaskWiz.GetCriteria2)

                        If blnRunLevelCriteria Then
                            arrCriteria2(0) = ".." & arrCriteria2(0)
                        End If

                    Else
                        Call GetCriteriaSettings(strReportName, , arrCriteria2, "1")
                    End If
                End If

                ' Both branches build the description the same way; they differ only in whether
                ' arrCriteria2 is saved with the settings.
                If Not lCriteria2 Then

                    strCriteriaDesc = cmnTaskWiz.GetCriteriaDescription(strReportName, arrCriteria1, arrCriteria2, lNotApplicable)


                    SaveCriteriaSettingsInDB(dbNew, strReportName, arrCriteria1, lNotApplicable, strCriteriaDesc)
                Else


                    strCriteriaDesc = cmnTaskWiz.GetCriteriaDescription(strReportName, arrCriteria1, arrCriteria2, lNotApplicable)

                    SaveCriteriaSettingsInDB(dbNew, strReportName, arrCriteria1, lNotApplicable, strCriteriaDesc, arrCriteria2)
                End If

            End If

        Next iCtr
        ' The one connection serves every report and is closed only after the loop.
        Call CloseConnection(dbNew)

        cmnTaskWiz = Nothing
        arrCriteria1 = Nothing
        arrCriteria2 = Nothing
    End Sub
#End Region

#End Region

#End Region
End Class
