' Handles the export form's events: editing report criteria, choosing hosts, users or shares,
' picking schedule months and a password, listing printers and the first activation. Several
' handlers pass shared form-level state (objReportSettings, objScheduleInfo or a new ReportInfo)
' to a modal dialog and then refresh the form from the result, often by calling a tree's NodeClick
' handler directly. Report IDs come from report or node names with the word Report removed, and ID
' ranges decide which save or selection path runs. Combo filling walks the reports tree
' recursively and records which entry needs user input.
Option Strict Off
Option Explicit On
Imports System.DirectoryServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

#Region " Variables "
#End Region
#Region " Methods "

    ''' <summary>
    ''' Lets the user edit criteria for the report in objReportSettings in a modal dialog, and saves
    ''' them to the TempScheduleInfo database only if the dialog marked the settings dirty.
    ''' </summary>
    Private Sub cmdCriteriaSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCriteriaSettings.Click
        Dim blnDate As Boolean
        Dim iRepID As Short
        Dim cnn As Object = Nothing
        Dim objReports As Object
        Dim sReportName As String
        Dim strSelCriteria1Arr() As String
        Dim strSelCriteria2Arr() As String
        Dim strColumnsArr() As String
        Dim strCriteria2Description As String
        ' A selected node that has child nodes is a group, not a report, so nothing happens. With
        ' no selection the method still goes on, using objReportSettings.
        If Not tvwCriteriaSettings.SelectedNode Is Nothing Then
            If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) > 0 Then
                Exit Sub
            End If
        End If
        ' The report name must be Report followed by a number, or CShort throws. For example,
        ' Report250 gives 250, which is above 200, so the user gets a warning and no dialog opens.
        iRepID = CShort(Replace(objReportSettings.ReportName, "Report", ""))
        If iRepID > 200 Then
            MsgBox("Criteria settings do not apply to this report", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        frmCriteria.gReportSettings = objReportSettings
        frmCriteria.ShowDialog()
        ' Assigning Nothing to a My.Forms entry disposes the default instance, so the next use
        ' creates a fresh form.
        My.Forms.frmCriteria = Nothing

        If objReportSettings.IsDirty Then
            cnn = CreateObject("ADODB.Connection")
            ' If the connection cannot be opened, the edited settings are not saved and the tree
            ' is not refreshed.
            If Not OpenConnection(cnn, GObj_DataHandler.DBName("TempScheduleInfo")) Then Exit Sub
            sReportName = objReportSettings.ReportName
            objReports = New ARKManager70.Reports
            objReports.GObj_DataHandler = GObj_DataHandler
            GObj_DataHandler.GStr_Tab = "Reports-" & sReportName
            ' When the report needs a second criterion, Criteria2 is split and saved as well;
            ' otherwise only the pipe-separated Criteria1 values and their description are stored.
            If objReports.IsCriteria2Required(sReportName) Then
                blnDate = True
            Else
                blnDate = False
            End If
            strSelCriteria1Arr = Split(objReportSettings.Criteria1, "|")
            If Not blnDate Then
                strCriteria2Description = objReports.GetCriteriaDescription(sReportName, strSelCriteria1Arr, , False)
                SaveCriteriaSettingsInDB(cnn, sReportName, strSelCriteria1Arr, False, strCriteria2Description, Nothing, Nothing)
            Else
                strSelCriteria2Arr = Split(objReportSettings.Criteria2, "|")
                strCriteria2Description = objReports.GetCriteriaDescription(sReportName, strSelCriteria1Arr, strSelCriteria2Arr, False)
                iRepID = CShort(Replace(sReportName, "Report", ""))
                ' The ID range chooses what is saved. For example, Report45 saves both criteria
                ' lists, while Report150 also saves the comma-separated CustomGroupsList as the
                ' column list.
                If iRepID < 100 Then
                    SaveCriteriaSettingsInDB(cnn, sReportName, strSelCriteria1Arr, False, strCriteria2Description, strSelCriteria2Arr, Nothing)
                ElseIf iRepID > 100 And iRepID < 300 Then
                    strColumnsArr = Split(objReportSettings.CustomGroupsList, ",")
                    SaveCriteriaSettingsInDB(cnn, sReportName, strSelCriteria1Arr, False, strCriteria2Description, strSelCriteria2Arr, strColumnsArr)
                End If
            End If
            strSelCriteria1Arr = Nothing
            strSelCriteria2Arr = Nothing
            strColumnsArr = Nothing
            CloseConnection(cnn)
            objReports = Nothing
            ' Calling the tree's NodeClick handler with a synthetic event reloads the criteria
            ' display for the selected node, so the saved values are shown.
            tvwCriteriaSettings_NodeClick(tvwCriteriaSettings, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwCriteriaSettings.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        End If
    End Sub

    ''' <summary>
    ''' iUserInputRepIdx is reset to -1 first, so it stays -1 when no checked report in the 101–299
    ''' range is found.
    ''' </summary>
    Private Sub FillComboWithReports()
        Dim oTreeNode As System.Windows.Forms.TreeNode
        iUserInputRepIdx = -1
        cboReports.Items.Clear()
        For Each oTreeNode In tvwReports.Nodes
            AddCheckedReportsToCombo(oTreeNode)
        Next
    End Sub

    ''' <summary>
    ''' Visits one node and then all of its children, depth first. Each visited node has its colours
    ''' reset, and only checked leaf nodes are added to the combo, under their Name.
    ''' </summary>
    Private Sub AddCheckedReportsToCombo(ByRef treeNode As System.Windows.Forms.TreeNode)
        Dim iIdx As Integer
        Dim iReportIdx As Short
        Dim childTreeNode As System.Windows.Forms.TreeNode
        treeNode.BackColor = System.Drawing.SystemColors.Window
        treeNode.ForeColor = System.Drawing.SystemColors.WindowText
        If treeNode.GetNodeCount(False) = 0 And treeNode.Checked Then
            iIdx = cboReports.Items.Add(treeNode.Name)
            ' For non-standard reports, the node name is parsed as an ID. For example, Report120
            ' parses to 120, so iUserInputRepIdx is set to that item's combo index; if several
            ' nodes match, the last one visited wins.
            If Not blnIsStandardReport Then
                iReportIdx = CShort(Replace(treeNode.Name, "Report", ""))
                If iReportIdx > 100 And iReportIdx < 300 Then iUserInputRepIdx = CShort(iIdx)
            End If
        End If
        For Each childTreeNode In treeNode.Nodes
            AddCheckedReportsToCombo(childTreeNode)
        Next
    End Sub

    ''' <summary>
    ''' All four host-selection buttons share this handler. The clicked button's TabIndex picks the
    ''' mode: 7 means domain reports, 53 means user and group selection on tvwReports, 65 means
    ''' shares on tvwReports, and any other value means server reports.
    ''' </summary>
    Private Sub cmdDomainList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDomainList2.Click, cmdDomainList3.Click, cmdDomainList0.Click, cmdDomainList1.Click
        Dim blnAllowUserSel As Boolean
        Dim blnIsSharesReport As Boolean
        Dim iObjectIndex As Short = CShort(eventSender.TabIndex)
        Dim oTreeView As Object
        Dim sReportName As String = ""
        Dim sReportID As String = ""
        Dim oReportInfo As New ReportInfo
        blnIsDomainReport = (iObjectIndex = 7)
        blnAllowUserSel = (iObjectIndex = 53)
        blnIsSharesReport = (iObjectIndex = 65)
        If blnIsDomainReport Then
            oTreeView = tvwDomainReports
        Else
            If blnAllowUserSel Then
                oTreeView = tvwReports
            ElseIf blnIsSharesReport Then
                oTreeView = tvwReports
            Else
                oTreeView = tvwServerReports
            End If
        End If
        ' Without a selected node, the report name and ID are passed to the dialog as empty
        ' strings.
        If oTreeView.SelectedNode IsNot Nothing Then
            sReportName = oTreeView.SelectedNode.Text & "|" & oTreeView.SelectedNode.Name
            sReportID = oTreeView.SelectedNode.Name
        End If
        oReportInfo.IsStandardReport = blnIsStandardReport
        If blnIsDomainReport Then
            oReportInfo.ReportsTreeview = tvwDomainReports
            oReportInfo.IsDomainReport = blnIsDomainReport
            oReportInfo.ReportName = sReportName
            oReportInfo.ReportID = sReportID
            If blnIsStandardReport Then
                oReportInfo.LoadOnlyDomain = False
            Else
                ' For a non-standard domain report, LoadOnlyDomain is set only on wizard step 2
                ' with a domain report selected; otherwise ReportInfo keeps its default.
                If iCurrentStep = 2 And blnDomainReportSelected Then
                    oReportInfo.LoadOnlyDomain = True
                End If
            End If
        Else
            oReportInfo.IsDomainReport = blnIsDomainReport
            oReportInfo.ReportName = sReportName
            oReportInfo.ReportID = sReportID
            oReportInfo.LoadOnlyDomain = False
            If blnAllowUserSel Then
                oReportInfo.AllowDomainSelection = False
                ' User and group selection is limited to one server and has no domain selection;
                ' the server-report path below uses -1 for MaximumServerSelection.
                oReportInfo.MaximumServerSelection = 1
                oReportInfo.EnableApplyToOption = False
                oReportInfo.EnumObjectType = "Reports-Enumeration-UserGroups"
                oReportInfo.IsPermissionsReport = True
                oReportInfo.HostSelectionDescriptionType = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection
                oReportInfo.ReportsTreeview = oTreeView
            ElseIf blnIsSharesReport Then
                oReportInfo.EnumObjectType = "Reports-Enumeration-Shares"
                oReportInfo.EnableApplyToOption = False
                oReportInfo.IsPermissionsReport = True
                oReportInfo.HostSelectionDescriptionType = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
                oReportInfo.ReportsTreeview = oTreeView
            Else
                oReportInfo.ReportsTreeview = tvwServerReports
                oReportInfo.AllowDomainSelection = True
                oReportInfo.MaximumServerSelection = -1
            End If
        End If
        frmEnterprise.gobjReportInfo = oReportInfo
        frmEnterprise.ShowDialog()
        My.Forms.frmEnterprise = Nothing
        oReportInfo = Nothing
        ' After the dialog closes, each mode refreshes its own view: the domain and server trees
        ' re-run their NodeClick handlers, the user mode reloads the server name box, and the
        ' shares mode reloads the folder list.
        If blnIsDomainReport Then
            If Not tvwDomainReports.SelectedNode Is Nothing Then
                tvwDomainReports_NodeClick(tvwDomainReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwDomainReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        ElseIf blnAllowUserSel Then
            If oTreeView.SelectedNode IsNot Nothing Then
                LoadSelectedServersForObjectEnum(txtUsersListServerName, oTreeView.SelectedNode.Name, "Reports-Enumeration-UserGroups")
            End If
        ElseIf blnIsSharesReport Then
            If tvwReports.SelectedNode IsNot Nothing Then
                Me.Refresh()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' Shares are collected again only when the selected hosts have changed since the
                ' last enumeration. The list view is reloaded from the Enumerator database either
                ' way.
                If HostSelChangedForObjectEnumeration(tvwReports.SelectedNode.Name, "Reports-Enumeration-Shares", GObj_DataHandler.DBName("Enumerator")) Then
                    CollectShares(tvwReports.SelectedNode.Name)
                End If
                LoadSharesToListView(lvwFolders, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"), colSharedFoldersInfo)
                EnableFolderOptionsButtions()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        Else
            If Not tvwServerReports.SelectedNode Is Nothing Then
                tvwserverReports_NodeClick(tvwServerReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwServerReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        End If

    End Sub

    ''' <summary>
    ''' The month dialog edits objScheduleInfo directly, and the schedule description label is then
    ''' rebuilt from it. This default form instance is not disposed afterwards.
    ''' </summary>
    Private Sub cmdMonths_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMonths.Click
        frmMonths.m_TaskMonthsSel = objScheduleInfo
        frmMonths.ShowDialog()
        PrepareLabel()
    End Sub

    Private Sub cmdSetpassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetpassword.Click

        ' Assign the task settings object to the form.
        frmPassword.m_TaskPWD = objScheduleInfo
        With frmPassword
            ' Positions are converted to twips, summed, and converted back to pixels, so the
            ' dialog opens just below lblScheduledTask inside fraScheduleSettings.
            .Top = TwipsToPixelsY(PixelsToTwipsY(Me.Top) + (PixelsToTwipsY(Me.ClientRectangle.Height) - PixelsToTwipsY(fraScheduleSettings.Height)) + (PixelsToTwipsY(lblScheduledTask.Top) + PixelsToTwipsY(lblScheduledTask.Height)) + 15)
            .Left = TwipsToPixelsX(PixelsToTwipsX(Me.Left) + PixelsToTwipsX(fraScheduleSettings.Left) + PixelsToTwipsX(lblScheduledTask.Left) + 30)
            .ShowDialog()
        End With
        My.Forms.frmPassword = Nothing
        Me.Refresh()
    End Sub

    Private Sub DtpOnce_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DtpOnce.ValueChanged
        PrepareLabel()
    End Sub

    Private Sub dtpStartTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        PrepareLabel()
    End Sub

    Private Sub LoadPrinters()

        ' On Error Resume Next skips any failure while the printers are enumerated, so the method
        ' can leave the list partly filled and does not raise.
        On Error Resume Next
        Dim sPrinterName As Object

        'clear the list box
        cboPrinters.Items.Clear()

        For Each sPrinterName In System.Drawing.Printing.PrinterSettings.InstalledPrinters

            'add the printer to the dropdown
            cboPrinters.Items.Add(sPrinterName)

        Next

        'select the first printer in the list
        If cboPrinters.Items.Count <> 0 Then
            cboPrinters.SelectedIndex = 0
        Else
            ' With no installed printers, the print option and the printer list are disabled and
            ' greyed out.
            ChkPrint.Enabled = False
            ChkPrint.BackColor = System.Drawing.SystemColors.Control
            cboPrinters.Enabled = False
            cboPrinters.BackColor = System.Drawing.SystemColors.Control
            lblPrinter.Enabled = False
        End If

        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count >= 1 Then
            ' strDefaultPrinter holds the first entry of InstalledPrinters, which is the same
            ' printer the combo selects.
            strDefaultPrinter = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(0)
        End If

    End Sub

    Private Sub frmArchiveExport_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' blnFormActivated makes sure only the first activation refreshes the form; later
        ' activations return at once.
        If blnFormActivated Then Exit Sub
        blnFormActivated = True
        Me.Refresh()
    End Sub

#End Region
End Class
