' Handles the control events of a wizard form that sets up an archive-export task. Picking a
' report category fills the report tree and step captions. Check boxes enable or disable the
' export-path and printer controls, list-view column clicks reverse the sort order, and schedule
' choices show the matching panel and refresh the schedule text through PrepareLabel.
' SaveExportOptions and LoadExportOptions copy export choices between the controls and a
' ReportSettings object, and the saved format is always "Archive". Closing asks for confirmation
' unless blnFinishClicked is set, and the answer depends on the shared iCurrentStep and iMaxSteps
' fields.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Backs strSelectedBuiltinReportName; when category 1 is loaded, a non-empty value is used as
    ''' the key of the tree node to preselect.
    ''' </summary>
    Public Property SelectedBuiltinReportName() As String
        Get
            SelectedBuiltinReportName = strSelectedBuiltinReportName
        End Get
        Set(ByVal Value As String)
            strSelectedBuiltinReportName = Value
        End Set
    End Property

    Private Sub SetSummaryGridProperties()
        With grdSummary
            ' Resetting the count to zero first throws away any existing columns, so a repeat call
            ' gives exactly five fresh columns with these headers rather than keeping old ones.
            .ColumnCount = 0
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ColumnCount = 5
            .Columns(0).HeaderText = "Report Name"
            .Columns(1).HeaderText = "Servers/Domains"
            .Columns(2).HeaderText = "Export As"
            ' vbCrLf splits this header text over two lines.
            .Columns(3).HeaderText = "Export Folder" & vbCrLf & "(Export Path\Task Name)"
            .Columns(4).HeaderText = "Printer"
        End With
    End Sub

    Private Sub cboday_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboday.SelectedIndexChanged
        ' Day and week changes go to PrepareLabel, the same routine the schedule-type list, the
        ' day check boxes and the Advanced dialog call, so all schedule controls refresh through
        ' one place.
        PrepareLabel()
    End Sub

    Private Sub cboWeek_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWeek.SelectedIndexChanged
        PrepareLabel()
    End Sub

    Private Sub cboReportCategory_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReportCategory.SelectedIndexChanged
        Dim intListItemData As Short
        Dim objNode As System.Windows.Forms.TreeNode
        Dim lngRet As IntPtr

        lblAction.Text = ""
        lblDescription.Text = ""
        lblInfo.Text = ""
        ' The item data of the chosen entry picks the branch: 1 loads specific reports, 2 loads
        ' category permission reports, any other value resets the tree and step text.
        intListItemData = CShort(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(cboReportCategory, cboReportCategory.SelectedIndex))
        'Check if the selected item is specific reports
        If intListItemData = 1 Then
            lblInfo.Text = "Step " & CStr(iCurrentStep) & " of " & CStr(iMaxSteps)
            SetActionCaption()
            SetDescription()

            ' Category 1 passes True and "unchecked" to the loader, while category 2 below passes
            ' False and "Report".
            LoadBuiltinReportsEx(intListItemData, True, "unchecked")
            If Not ISEmpty(SelectedBuiltinReportName) Then
                ' Find searches every level of the tree, and taking element 0 requires that the
                ' stored name matches at least one node key; an empty result array has no element
                ' 0.
                objNode = tvwReports.Nodes.Find(SelectedBuiltinReportName, True)(0)
                tvwReports.SelectedNode = objNode
            End If
            ' Category 1 hides the highlight when the tree loses focus; category 2 keeps it
            ' visible, since cmdShowAccounts reads tvwReports.SelectedNode while focus is
            ' elsewhere.
            tvwReports.HideSelection = True
        ElseIf intListItemData = 2 Then         'Category Permissions reports
            lblInfo.Text = "Step " & CStr(iCurrentStep) & " of " & CStr(iMaxSteps)
            SetActionCaptionForPermissionsBuiltinReport()
            SetDescriptionForPermissionsBuiltinReport()
            LoadBuiltinReportsEx(intListItemData, False, "Report")
            tvwReports.HideSelection = False
        Else
            'Does not perform any action.
            '(No sub step will be displayed for reports that do not perform any action in the next step)
            lblAction.Text = vbNullString
            lblDescription.Text = DESC_SELECT_REPORT_CATEGORY
            lblInfo.Text = STEP_SELECT_REPORT_CATEGORY
            'Disable the next button
            cmdNext.Enabled = False
            'Freeze the screen to stop the flicker.
            lngRet = tvwReports.Handle()
            ' Painting of the tree is suspended by handle until LockWindowUpdate(0) below releases
            ' it; skipping the release would leave the window frozen.
            LockWindowUpdate(lngRet.ToInt32())
            'Clear 
            tvwReports.Nodes.Clear()
            tvwReports.Nodes.Add("No report category selected")
            LockWindowUpdate(0)
        End If
        ' Back is disabled after every category change, and EnableNextButton runs last on every
        ' path, so any Next state it sets replaces the disable in the reset branch.
        cmdBack.Enabled = False
        EnableNextButton()
    End Sub

    Private Sub ChkExport_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkExport.CheckStateChanged
        Dim blnIsEnabled As Boolean
        blnIsEnabled = (ChkExport.CheckState = System.Windows.Forms.CheckState.Checked)
        lblExportPath.Enabled = blnIsEnabled
        lblExportType.Enabled = blnIsEnabled
        CmdBrowse.Enabled = blnIsEnabled
        txtExportPath.Enabled = blnIsEnabled
        ' IIf picks the Window colour when enabled and the Control colour when disabled, giving
        ' the text box a greyed background that matches its state.
        txtExportPath.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(IIf(blnIsEnabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control))))
        OptExportType0.Enabled = blnIsEnabled
    End Sub

    Private Sub ChkPrint_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkPrint.CheckStateChanged
        ' The flag lets other code change ChkPrint without touching the printer controls; it is
        ' used up by one event, so it must only be set just before a change that really alters the
        ' state, or it would swallow the next user click.
        If blnIsPrintCheckAutomatic Then
            blnIsPrintCheckAutomatic = False
            Exit Sub
        End If
        Dim blnIsEnabled As Boolean
        blnIsEnabled = (ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked)
        lblPrinter.Enabled = blnIsEnabled
        cboPrinters.Enabled = blnIsEnabled
        cboPrinters.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(IIf(blnIsEnabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control))))
    End Sub

    Private Sub chkSelectAllFolders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSelectAllFolders.CheckStateChanged
        ' Every folder item follows the select-all box, checked or unchecked.
        ModifyListItemCheckState(lvwFolders, chkSelectAllFolders.CheckState = System.Windows.Forms.CheckState.Checked)
    End Sub

    Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBrowse.Click
        On Error Resume Next
        Dim strSelectedFolder As String
        ' Under On Error Resume Next a failing dialog leaves the string empty, so the export path
        ' stays as it was.
        strSelectedFolder = ActivateDlg(Me.Handle.ToInt32)
        If strSelectedFolder <> vbNullString Then
            txtExportPath.Text = strSelectedFolder
        End If
    End Sub

    Private Sub cmdSelectAllFolders_Click()
        ModifyListItemCheckState(lvwFolders, True)
    End Sub

    Private Sub cmdShowAccounts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowAccounts.Click
        ' At least one of the three account types must be ticked before accounts are listed.
        If chkUser.CheckState = System.Windows.Forms.CheckState.Unchecked And chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked And chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            MsgBox("Select an account type", MsgBoxStyle.Exclamation, "SELLETO")
        Else
            ' The selected tree node's Name is the key for the lookup, so a report must be
            ' selected; the first result is then selected so a following add has a target.
            LoadAvailableAccountsToListView(lvwAccountsList, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"))
            If lvwAccountsList.Items.Count > 0 Then
                lvwAccountsList.Items(0).Selected = True
            End If
        End If
    End Sub

    Private Sub frmArchiveExport1_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is copied to a local and written back at the end, so only a No answer stops the
        ' close; under On Error Resume Next the write-back still runs if an earlier line fails.
        Dim bCancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        On Error Resume Next
        Dim blnIsToolExit As Boolean = False
        Dim intAns As MsgBoxResult = MsgBoxResult.Yes
        Dim strPrompt As String
        If Not blnFinishClicked Then
            strPrompt = "Are you sure you want to close the Archive Export Wizard?"
            ' Steps 2 to iMaxSteps always ask. Step 1 asks unless the mode is Create and
            ' tvwDomainReports is empty; for example, Create mode at step 1 with no domain reports
            ' closes without a prompt. Any other step closes silently.
            If iCurrentStep >= 2 And iCurrentStep <= iMaxSteps Then
                blnIsToolExit = True
            ElseIf iCurrentStep = 1 Then
                blnIsToolExit = True
                If gTaskSettings.Mode = "Create" Then
                    If tvwDomainReports.Nodes.Count = 0 Then
                        blnIsToolExit = False
                    End If
                End If
            End If
            If blnIsToolExit Then
                intAns = MsgBox(strPrompt, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "SELLETO")
                If intAns = MsgBoxResult.Yes Then
                    ' Agreeing to close clears the task's dirty flag.
                    gTaskSettings.IsDirty = False
                Else
                    bCancel = True
                End If
            End If
        End If
        eventArgs.Cancel = bCancel
    End Sub

    Private Sub lblHideIdenticalPerm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblHideIdenticalPerm.Click
        ' Clicking the label toggles the box; any state other than Checked, including
        ' Indeterminate, becomes Checked.
        If chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Sub

    Private Sub lvwAccountsList_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwAccountsList.ColumnClick
        Dim clickedCol As System.Windows.Forms.ColumnHeader : clickedCol = lvwAccountsList.Columns(eventArgs.Column)
        ' Determine whether the list is already sorted
        If lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If
    End Sub

    Private Sub lvwAccountsList_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwAccountsList.DoubleClick
        ' A double-click reuses the add handler, passing the add button as sender.
        cmdAddAccntToList_Click(cmdAddAccntToList, New System.EventArgs())
    End Sub

    Private Sub lvwFolders_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwFolders.ColumnClick
        ' Same ascending/descending toggle as the accounts list, applied to the folders list.
        Dim clickedCol As System.Windows.Forms.ColumnHeader : clickedCol = lvwFolders.Columns(eventArgs.Column)
        ' Determine whether the list is already sorted
        If lvwFolders.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwFolders.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwFolders.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwFolders.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If
    End Sub

    Private Sub lvwSelectedAccounts_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSelectedAccounts.ColumnClick
        ' Same toggle again, for the selected-accounts list.
        Dim clickedCol As System.Windows.Forms.ColumnHeader : clickedCol = lvwSelectedAccounts.Columns(eventArgs.Column)
        ' Determine whether the list is already sorted
        If lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If
    End Sub
    Private Sub OptExportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptExportType0.CheckedChanged
        ' eventSender is late-bound under Option Strict Off; the event also fires for the button
        ' losing its check, and that case is ignored.
        If Not eventSender.Checked Then
            Exit Sub
        End If
        ' The button's TabIndex picks the format, for example 22 gives "PDF"; an index outside 20
        ' to 25 leaves strExportFormat unchanged.
        Select Case CShort(eventSender.TabIndex)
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
    End Sub
    Private Sub SaveExportOptions(ByRef objReportSettings As ReportSettings)
        objReportSettings.ExportReport = (ChkExport.CheckState = System.Windows.Forms.CheckState.Checked)
        objReportSettings.PrintReport = (ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked)
        objReportSettings.ExportPath = txtExportPath.Text
        ' The format is forced to "Archive" before saving, whatever button was chosen.
        strExportFormat = "Archive"
        objReportSettings.ExportFormat = strExportFormat
        ' The printer name is the text of the current entry in cboPrinters.
        objReportSettings.PrinterName = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(cboPrinters, cboPrinters.SelectedIndex)
    End Sub
    Private Sub LoadExportOptions(ByRef objReportSettings As ReportSettings)
        ' This local hides the form-level strExportFormat, so loading does not change the field
        ' that SaveExportOptions and the option handler use.
        Dim strExportFormat As String
        ' Setting these check states raises their CheckStateChanged handlers, which enable or
        ' disable the export and printer controls, unless blnIsPrintCheckAutomatic is set for the
        ' print box.
        ChkExport.CheckState = CInt(IIf(objReportSettings.ExportReport, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
        ChkPrint.CheckState = CInt(IIf(objReportSettings.PrintReport, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
        txtExportPath.Text = objReportSettings.ExportPath
        strExportFormat = objReportSettings.ExportFormat
        ' Only "Archive" selects a button; any other stored format leaves the buttons as they are.
        Select Case strExportFormat
            Case "Archive"
                OptExportType0.Checked = True
        End Select
    End Sub
    Private Sub cboScheduleTask_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboScheduleTask.SelectedIndexChanged
        ' Indexes 0 to 3 show panels 0 to 3, index 6 shows panel 4, and indexes 4 and 5 show no
        ' panel.
        FrmScheduleInfo0.Visible = cboScheduleTask.SelectedIndex = 0
        FrmScheduleInfo1.Visible = cboScheduleTask.SelectedIndex = 1
        FrmScheduleInfo2.Visible = cboScheduleTask.SelectedIndex = 2
        FrmScheduleInfo3.Visible = cboScheduleTask.SelectedIndex = 3
        FrmScheduleInfo4.Visible = cboScheduleTask.SelectedIndex = 6

        ' Indexes 0 to 3 allow a start time and advanced settings; 4 to 6 disable both; any other
        ' index leaves them unchanged.
        Select Case cboScheduleTask.SelectedIndex()
            Case 0, 1, 2, 3
                dtpStartTime.Enabled = True
                cmdAdvanced.Enabled = True
            Case 4, 5, 6
                dtpStartTime.Enabled = False
                cmdAdvanced.Enabled = False
        End Select
        PrepareLabel()
    End Sub

    Private Sub chkday_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkday0.CheckStateChanged, chkday1.CheckStateChanged, chkday2.CheckStateChanged, chkday3.CheckStateChanged, chkday4.CheckStateChanged, chkday5.CheckStateChanged, chkday6.CheckStateChanged
        ' The guard stops the label from being rebuilt while the day check boxes are set during
        ' form setup, before blnFormInitialized is true.
        If blnFormInitialized Then
            PrepareLabel()
        End If
    End Sub

    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvanced.Click
        ' objScheduleInfo is handed to the modal dialog, and PrepareLabel runs after it closes so
        ' the schedule text reflects the dialog's result.
        frmAdvanced.m_AdvTaskInfo = objScheduleInfo
        frmAdvanced.ShowDialog()
        frmAdvanced = Nothing
        PrepareLabel()
    End Sub

End Class
