' Option pages of an export wizard form, covering output format, e-mail delivery, schedule, report
' criteria and account selection. ReportSettings objects are filled from the controls by
' SaveExportOptions and pushed back into them by LoadExportOptions. The form-level value
' strExportFormat carries the chosen format between the option buttons and SaveExportOptions.
' Criteria edits are made in a modal dialog, written to the schedule database, and then
' redisplayed through the criteria tree's node-click handler. Checked report nodes are gathered
' into a combo box by walking the report tree recursively.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBrowse.Click
        ' Any error in the dialog call is ignored, so a failure leaves the export path as it was.
        On Error Resume Next
        Dim strTemp As String
        strTemp = ActivateDlg(CInt(Me.Handle.ToInt32))
        ' An empty result leaves the current path in place.
        If strTemp <> "" Then
            Me.txtExportPath.Text = strTemp
        End If
    End Sub

    Private Sub cmdSelectAllFolders_Click()
        ModifyListItemCheckState(lvwFolders, True)
    End Sub

    Private Sub cmdShowAccounts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowAccounts.Click
        ' At least one account type is needed before loading.
        If chkUser.CheckState = System.Windows.Forms.CheckState.Unchecked And chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked And chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            MsgBox("Select an account type", MsgBoxStyle.Exclamation, "SELLETO")
        Else
            ' The selected report node's Name is the report key for the lookup, so a node in
            ' tvwReports has to be selected before this runs.
            LoadAvailableAccountsToListView(Me.lvwAccountsList, Me.tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"))
            ' Selecting the first row gives later actions on the list a current item.
            If lvwAccountsList.Items.Count > 0 Then lvwAccountsList.Items(0).Selected = True
        End If
    End Sub

    Private Sub frmArchiveExport_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim blnIsClosing As Boolean
        ' Cancel is copied out here and written back at the end, so every branch below decides
        ' only through this local.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim intResponse As MsgBoxResult
        Dim strMessage As String
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        On Error Resume Next
        blnIsClosing = False
        intResponse = MsgBoxResult.Yes
        ' Once Finish has been clicked the form closes with no prompt.
        If Not blnFinishClicked Then
            strMessage = "Are you sure you want to close the Power Export Wizard?"
            ' Steps 2 through iMaxSteps always ask. Step 1 asks too, except in Create mode while
            ' tvwDomainReports is still empty, when nothing has been entered yet. Any other step
            ' value closes silently.
            If iCurrentStep >= 2 And iCurrentStep <= iMaxSteps Then
                blnIsClosing = True
            ElseIf iCurrentStep = 1 Then
                blnIsClosing = True
                If gTaskSettings.Mode = "Create" Then
                    If tvwDomainReports.Nodes.Count = 0 Then
                        blnIsClosing = False
                    End If
                End If
            End If
            If blnIsClosing = True Then
                ' DefaultButton2 makes No the default, so pressing Enter keeps the wizard open.
                intResponse = MsgBox(strMessage, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SELLETO")
                If intResponse = MsgBoxResult.Yes Then
                    ' Confirming the close drops the pending changes by clearing the dirty flag.
                    gTaskSettings.IsDirty = False
                Else
                    Cancel = True
                End If
            End If
        End If
        eventArgs.Cancel = Cancel
    End Sub


    ''' <summary>
    ''' Lets a click on the label toggle the check box, the way a check box caption would.
    ''' </summary>
    Private Sub lblHideIdenticalPerm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblHideIdenticalPerm.Click
        If chkHideIdenticalPermissions.CheckState = CheckState.Checked Then
            chkHideIdenticalPermissions.CheckState = CheckState.Unchecked
        Else
            chkHideIdenticalPermissions.CheckState = CheckState.Checked
        End If
    End Sub


    Private Sub lvwAccountsList_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwAccountsList.ColumnClick
        Dim lvwColumn As System.Windows.Forms.ColumnHeader
        lvwColumn = lvwAccountsList.Columns.Item(eventArgs.Column)
        ' Each click flips the order and installs a comparer on the clicked column. A list whose
        ' Sorting is None matches neither branch, so clicking does nothing until a sort order has
        ' been set.
        If lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If
    End Sub


    Private Sub lvwAccountsList_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwAccountsList.DoubleClick
        ' A double-click does the same as the Add button.
        cmdAddAccntToList_Click(cmdAddAccntToList, New System.EventArgs())
    End Sub


    Private Sub lvwFolders_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwFolders.ColumnClick
        Dim lvwColumn As System.Windows.Forms.ColumnHeader
        lvwColumn = lvwFolders.Columns.Item(eventArgs.Column)
        If lvwFolders.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwFolders.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwFolders.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwFolders.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If
    End Sub


    Private Sub lvwSelectedAccounts_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSelectedAccounts.ColumnClick
        Dim lvwColumn As System.Windows.Forms.ColumnHeader
        lvwColumn = lvwSelectedAccounts.Columns.Item(eventArgs.Column)
        If lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If
    End Sub

    ''' <summary>
    ''' All six option buttons share this handler, which picks the format by TabIndex (20 to 25 map
    ''' to Archive, CSV, PDF, MDB, XLS, TIFF). Changing a button's tab order in the designer
    ''' therefore changes the format it selects.
    ''' </summary>
    Private Sub OptExportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptExportType0.CheckedChanged, OptExportType5.CheckedChanged, OptExportType4.CheckedChanged, OptExportType1.CheckedChanged, OptExportType2.CheckedChanged, OptExportType3.CheckedChanged
        Dim iTabIndex As Short
        ' CheckedChanged also fires on the button being cleared, so only the newly checked one
        ' updates the format.
        If eventSender.Checked Then
            iTabIndex = eventSender.TabIndex
            Select Case iTabIndex
                Case 20
                    strExportFormat = "Archive"
                Case 21
                    strExportFormat = "CSV"
                Case 22
                    strExportFormat = "PDF"
                Case 23
                    strExportFormat = "MDB"
                Case 24
                    strExportFormat = "XLS"
                Case 25
                    strExportFormat = "TIFF"
            End Select
        End If
    End Sub


    Private Sub SaveExportOptions(ByRef objReportSettings As ReportSettings)
        objReportSettings.ExportReport = (Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Checked)
        objReportSettings.PrintReport = (Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked)
        objReportSettings.ExportPath = Me.txtExportPath.Text.Trim
        objReportSettings.ExportFormat = strExportFormat
        ' The printer comes from the combo's selected index, not its typed text.
        objReportSettings.PrinterName = VB6.GetItemString(Me.cboPrinters, Me.cboPrinters.SelectedIndex)
        objReportSettings.ExportPath = Me.txtExportPath.Text.Trim
        ' Once copied, the format goes back to "Archive", so the next report starts from Archive
        ' unless an option button sets it again.
        strExportFormat = "Archive"
        objReportSettings.EmailReport = (Me.chkemail.CheckState = System.Windows.Forms.CheckState.Checked)
        objReportSettings.SentAddress = Me.txttoaddress.Text.Trim
        objReportSettings.DisplayName = Me.txttoaddress.Text.Trim
        objReportSettings.EmailFormat = Me.cbofileformat.Text
        ' The SMTP server and sender address come from GetPreviousSettings, not from this form's
        ' controls.
        GetPreviousSettings(objReportSettings.SMTPServer, objReportSettings.FromAddress)
        objReportSettings.MailBody = strmailbody
        objReportSettings.MailSubject = strmailsubject
        ' The compress check box is copied as a plain Boolean into ISZIP.
        If chkcompress.Checked = True Then
            objReportSettings.ISZIP = True
        Else
            objReportSettings.ISZIP = False
        End If
    End Sub


    Private Sub LoadExportOptions(ByRef objReportSettings As ReportSettings)
        ChkExport.CheckState = IIf(objReportSettings.ExportReport = True, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        ChkPrint.CheckState = IIf(objReportSettings.PrintReport = True, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        chkemail.CheckState = IIf(objReportSettings.EmailReport = True, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        ' E-mail fields, including those on the additional settings form, are restored only when
        ' e-mail delivery is on. Otherwise they keep whatever they already hold.
        If chkemail.CheckState = System.Windows.Forms.CheckState.Checked Then
            txttoaddress.Text = objReportSettings.DisplayName
            cbofileformat.SelectedItem = objReportSettings.EmailFormat
            chkcompress.CheckState = IIf(objReportSettings.ISZIP = True, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
            objadditonalsettings.txtSmtpServer.Text = objReportSettings.SMTPServer
            objadditonalsettings.txtfromaddress.Text = objReportSettings.FromAddress
            objadditonalsettings.txtmailsubject.Text = objReportSettings.MailSubject
            ' The extra form gets the trimmed recipient from this form, so both show the same
            ' address.
            objadditonalsettings.txtToaddress.Text = Me.txttoaddress.Text.Trim
            objadditonalsettings.rchmailbody.Text = objReportSettings.MailBody
        End If
        txtExportPath.Text = objReportSettings.ExportPath
        ' Only "Archive" selects an option button here. Any other stored format leaves the buttons
        ' as they are.
        Select Case objReportSettings.ExportFormat
            Case "Archive"
                OptExportType0.Checked = True
        End Select
    End Sub

    Private Sub cboScheduleTask_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboScheduleTask.SelectedIndexChanged
        ' Each frame is visible only for its own combo index: indexes 0 to 3 show frames 0 to 3,
        ' and index 6 shows frame 4. For index 4 or 5 every frame is hidden.
        Me.FrmScheduleInfo0.Visible = Me.cboScheduleTask.SelectedIndex = 0
        Me.FrmScheduleInfo1.Visible = Me.cboScheduleTask.SelectedIndex = 1
        Me.FrmScheduleInfo2.Visible = Me.cboScheduleTask.SelectedIndex = 2
        Me.FrmScheduleInfo3.Visible = Me.cboScheduleTask.SelectedIndex = 3
        Me.FrmScheduleInfo4.Visible = Me.cboScheduleTask.SelectedIndex = 6

        ' For example, index 6 shows FrmScheduleInfo4 but disables the start time and Advanced
        ' button, which stay enabled only for 0 to 3.
        Select Case Me.cboScheduleTask.SelectedIndex
            Case 0, 1, 2, 3
                Me.dtpStartTime.Enabled = True
                Me.cmdAdvanced.Enabled = True
            Case 4, 5, 6
                Me.dtpStartTime.Enabled = False
                Me.cmdAdvanced.Enabled = False
        End Select
        ' The schedule summary label is rebuilt after every change of schedule type.
        PrepareLabel()
    End Sub

    Private Sub chkday_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkday1.CheckStateChanged, chkday2.CheckStateChanged, chkday3.CheckStateChanged, chkday4.CheckStateChanged, chkday5.CheckStateChanged, chkday6.CheckStateChanged, chkday0.CheckStateChanged
        ' The guard skips the summary rebuild while the day boxes are being set during form setup.
        If blnFormInitialized = True Then
            PrepareLabel()
        End If
    End Sub

    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvanced.Click
        ' The advanced dialog is given this form's schedule info. Releasing the default instance
        ' afterwards means the next click opens a fresh dialog.
        frmAdvanced.m_AdvTaskInfo = Me.objScheduleInfo
        frmAdvanced.ShowDialog()
        frmAdvanced = Nothing
        ' The summary is refreshed in case the advanced settings changed.
        PrepareLabel()
    End Sub

    Private Sub cmdCriteriaSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCriteriaSettings.Click
        Dim oScheduleInfo As Object = Nothing
        Dim arrReportsInClassifiedAndDatabases As Boolean
        Dim strReportName As String
        Dim CacheReportID As Object
        Dim iReportID As Short
        Dim strFriendlyName As String
        Dim arrCriteria1, arrCriteria2 As String()
        Dim arrCustomGroups As String()

        ' A selected node with children is a group, not a report, so criteria are not opened for
        ' it.
        If Not Me.tvwCriteriaSettings.SelectedNode Is Nothing AndAlso Me.tvwCriteriaSettings.SelectedNode.GetNodeCount(False) > 0 Then Exit Sub

        ' The numeric ID is the report name with "Report" removed, for example "Report150" gives
        ' 150. IDs above 200 have no criteria.
        iReportID = CShort(VB.Replace(Me.objReportSettings.ReportName, "Report", ""))

        If iReportID > 200 Then
            MsgBox("Criteria settings do not apply to this report", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If

        frmCriteria.gReportSettings = Me.objReportSettings

        frmCriteria.ShowDialog()
        frmCriteria = Nothing

        ' IsDirty is read after the modal dialog closes, so it reflects any edit made there, and
        ' nothing is saved if the dialog made no change.
        If Me.objReportSettings.IsDirty Then
            oScheduleInfo = CreateObject("ADODB.Connection")
            If OpenConnection(oScheduleInfo, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
                strReportName = Me.objReportSettings.ReportName
                CacheReportID = New ARKManager70.Reports
                CacheReportID.GObj_DataHandler = GObj_DataHandler
                ' GStr_Tab is set to "Reports-" plus the report name before the Reports object is
                ' queried.
                GObj_DataHandler.GStr_Tab = "Reports" & "-" & strReportName
                arrReportsInClassifiedAndDatabases = CacheReportID.IsCriteria2Required(strReportName)
                ' Stored criteria are "|"-separated strings, and custom groups are ","-separated.
                arrCriteria1 = Split(Me.objReportSettings.Criteria1, "|")
                ' Reports that need no second criterion save only the first. The others choose by
                ' ID: below 100 saves both criteria, and from 101 up adds the custom group list
                ' (IDs above 200 were already turned away).
                If arrReportsInClassifiedAndDatabases = False Then
                    strFriendlyName = CacheReportID.GetCriteriaDescription(strReportName, arrCriteria1, , False)
                    SaveCriteriaSettingsInDB(oScheduleInfo, strReportName, arrCriteria1, False, strFriendlyName)
                Else
                    arrCriteria2 = Split(Me.objReportSettings.Criteria2, "|")
                    strFriendlyName = CacheReportID.GetCriteriaDescription(strReportName, arrCriteria1, arrCriteria2, False)

                    iReportID = CShort(Replace(strReportName, "Report", ""))
                    If iReportID < 100 Then
                        SaveCriteriaSettingsInDB(oScheduleInfo, strReportName, arrCriteria1, False, strFriendlyName, arrCriteria2)
                    ElseIf iReportID > 100 And iReportID < 300 Then
                        arrCustomGroups = Split(Me.objReportSettings.CustomGroupsList, ",")
                        SaveCriteriaSettingsInDB(oScheduleInfo, strReportName, arrCriteria1, False, strFriendlyName, arrCriteria2, arrCustomGroups)
                    End If
                End If
                arrCriteria1 = Nothing
                arrCriteria2 = Nothing
                arrCustomGroups = Nothing
                ' The connection is closed before the tree is refreshed.
                CloseConnection(oScheduleInfo)
                CacheReportID = Nothing
                ' Calling the node-click handler with a synthetic event redraws the criteria shown
                ' for the current node from the saved values.
                tvwCriteriaSettings_NodeClick(tvwCriteriaSettings, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwCriteriaSettings.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        End If
    End Sub
    Private Sub FillComboWithReports()
        Dim c As System.Windows.Forms.TreeNode
        ' -1 marks that no report in the 101 to 299 range has been placed in the combo.
        iUserInputRepIdx = -1
        cboReports.Items.Clear()
        ' Each root node starts a depth-first walk, so the combo keeps the tree's top-down order.
        For Each c In Me.tvwReports.Nodes
            AddCheckedReportsToCombo(c)
        Next
    End Sub

    Private Sub AddCheckedReportsToCombo(ByRef treeNode As System.Windows.Forms.TreeNode)
        Dim iTemp As Short
        Dim iIndex As Integer
        Dim objNode As System.Windows.Forms.TreeNode
        ' Every visited node gets its colours reset, which clears any highlight left from earlier.
        treeNode.BackColor = System.Drawing.SystemColors.Window
        treeNode.ForeColor = System.Drawing.SystemColors.WindowText
        ' Only checked leaf nodes are reports. Checked group nodes add nothing themselves.
        If treeNode.GetNodeCount(False) = 0 And treeNode.Checked = True Then
            iIndex = cboReports.Items.Add(treeNode.Name)
            If blnIsStandardReport = False Then
                ' Applies to non-standard reports only. For example, a checked "Report150" records
                ' its combo index. If several qualify, the last one found wins.
                iTemp = CShort(VB.Replace(treeNode.Name, "Report", ""))
                If iTemp > 100 And iTemp < 300 Then iUserInputRepIdx = CShort(iIndex)
            End If
        End If
        ' Recursion covers every level of children under this node.
        For Each objNode In treeNode.Nodes
            AddCheckedReportsToCombo(objNode)
        Next
    End Sub
End Class
