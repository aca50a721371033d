' Drives the Next/Finish button of a multi-step report-export wizard form, checking the current
' step's input before moving on and then choosing which frame to show. cmdnext_Click checks the
' step flags left by the previous pass (blnSaveExportOptions, blnCheckTaskInfo, and others),
' increments iCurrentStep, and hands off to a category-specific frame toggler.
' ToggleFramesForBuitinReport handles the domain/user/resource category and maps iCurrentStep - 1
' to a frame. When the caption reads "&Finish", it saves the schedule, the task and its export
' settings, then closes the form. The two routines share form-level state: iCurrentStep and
' iMaxSteps, the report-selection flags, objScheduleInfo, objExportSettings and gTaskSettings.
Imports Microsoft.VisualBasic.Compatibility
Imports ARKConnectionManager
Imports Pelvera.Office.Application.WindowsManagement


Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

#Region "Form Level Declarations"

#End Region

#Region "cmdNExt Event"

    Private Sub cmdnext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        ' Stays Nothing unless the step-2 domain or server branch assigns it, and it is only read
        ' inside the matching domain-or-server check below.
        Dim objTree As System.Windows.Forms.TreeView = Nothing
        Dim strSelectedReportCatg As String
        strSelectedReportCatg = ""

        ' An "OK" caption on cmdNext means the form is not in wizard mode, so the Next/Back/Close
        ' captions are restored before any step logic runs.
        If cmdNext.Text = "OK" Then
            cmdNext.Text = "&Next>"
            cmdBack.Visible = True
            cmdClose.Text = "C&lose"
        End If

        ' Step-2 checks: every report in the active domain or server tree must have hosts
        ' assigned. For user-list permission reports, the selected report node must have a server.
        If iCurrentStep = 2 Then
            If blnDomainReportSelected Then
                objTree = tvwDomainReports
                strSelectedReportCatg = "Domain"
            ElseIf blnServerReportSelected Then
                objTree = tvwServerReports
                strSelectedReportCatg = "Server"
            ElseIf blnPermisionsReportSelected Then
                If blnUsersListSelectionReportSelected Then
                    If Not (IsHostAssignedForPermissionsReports(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups")) Then
                        MsgBox("Select a server to proceed.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                        Exit Sub
                    End If
                End If
            End If
            If blnDomainReportSelected Or blnServerReportSelected Then
                ' When a report lacks hosts, the grid is reloaded for the currently selected tree
                ' node so the user can pick hosts there, and the click ends without advancing.
                If Not IsHostAssignedForAllReports(objTree, blnIsStandardReport) Then
                    If blnDomainReportSelected Then
                        LoadSelectedDomainsForReport(grdDomains, objTree.SelectedNode.Name, blnIsStandardReport)
                    ElseIf blnServerReportSelected Then
                        LoadSelectedServersForReport(grdServers, objTree.SelectedNode.Name, blnIsStandardReport)
                    ElseIf blnPermisionsReportSelected Then
                        ' Do nothing.
                    End If
                    MsgBox("Select " + strSelectedReportCatg + "s" + " for each report.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                    Exit Sub
                End If
            End If
        End If

        ' At step 3 the server tree is only on screen when both domain and server reports are
        ' chosen, so only that combination is rechecked here. The user-list path instead requires
        ' at least one account in lvwSelectedAccounts.
        If iCurrentStep = 3 Then
            If blnDomainReportSelected And blnServerReportSelected Then
                If Not IsHostAssignedForAllReports(tvwServerReports, blnIsStandardReport) Then
                    LoadSelectedServersForReport(grdServers, tvwServerReports.SelectedNode.Name, blnIsStandardReport)
                    MsgBox("Select Servers for each report", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                    Exit Sub
                End If
            End If
            If blnPermisionsReportSelected Then
                If blnUsersListSelectionReportSelected Then
                    If lvwSelectedAccounts.Items.Count = 0 Then
                        MsgBox("Select at least one user/group account.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                        Exit Sub
                    End If
                End If
            End If
        End If

        '    Now for Permission reports ... folders list
        If blnCheckSharedFolderSelection Then
            Dim blnIfSelect As Boolean = True
            ' If focus is in the folder-path box and it holds text, Next acts as Add Folder and
            ' the wizard stays on this step.
            If Not Me.ActiveControl Is Nothing Then
                If LCase(Me.ActiveControl.Name) = "txtfolderpath" Then
                    If Len(Trim(txtFolderPath.Text)) <> 0 Then
                        cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
                        blnIfSelect = False
                        Exit Sub
                    End If
                End If
            End If

            If blnIfSelect = True Then
                If Not IsAnySharedFolderSelectedInListview(lvwFolders) Then
                    MsgBox("Select at least one shared folder.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                    Exit Sub
                End If
            End If
        End If

        ' blnSaveExportOptions is set only by the pass that showed the export frame. The click
        ' after that must have Export or Print checked, and then SaveExportOptions writes the
        ' choices into objExportSettings.
        If blnSaveExportOptions Then
            If (ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked) And (ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
                MsgBox("Please select Export or Print", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                Exit Sub
            End If
            SaveExportOptions(objExportSettings)

            ' The print warning appears only on steps 3 to 6. Its flag is set before the prompt,
            ' so it is shown at most once per form instance, whichever answer is given.
            If (iCurrentStep >= 3) And (iCurrentStep <= 6) Then
                If Not blnPrintOptionAlertShown Then

                    If ChkPrint.CheckState = CheckState.Checked Then
                        blnPrintOptionAlertShown = True
                        ' Answering No keeps the wizard on this
                        ' step, but the export options have already been saved by then.
                        If (MsgBox("Selecting the Print option will send all pages of the reports directly to the printer using default print settings." & vbNewLine & vbNewLine & "Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SELLETO") = vbNo) Then
                            ' No -> Exit
                            Exit Sub
                        End If
                    End If
                End If

            End If
        End If

        ''Steps to validate the task name and prepare the schedule in case of finish.
        If blnCheckTaskInfo Then
            If Not (IsValidTask(Trim$(TxtTaskName.Text), gTaskSettings.Mode)) Then
                Exit Sub
            Else
                ' A password of "." triggers a prompt. With a run-as account, the set-password
                ' dialog opens and the click stops if the value is still "." afterwards. With no
                ' run-as account, the password is cleared to empty.
                If (objScheduleInfo.m_strPassword = ".") Then
                    If txtRunas.Text <> "" Then

                        cmdSetpassword_Click(cmdSetpassword, New System.EventArgs())
                        If (objScheduleInfo.m_strPassword = ".") Then
                            Exit Sub
                        End If
                    Else
                        objScheduleInfo.m_strPassword = ""
                    End If
                End If
            End If
        End If
        ' The counter stops at iMaxSteps, so on the last step (caption "&Finish") a click leaves
        ' iCurrentStep unchanged and the toggler takes its Finish branch.
        If iCurrentStep < iMaxSteps Then
            iCurrentStep = iCurrentStep + 1
        End If
        lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
        If iCurrentStep > 1 Then
            cmdBack.Enabled = True
        End If
        ' Standard reports and the domain/user/resource category use a check-box tree with no
        ' images. The permissions category uses the image list and no check boxes. Any other
        ' category resets the info label and preselects combo item 1 or 2 from the scheduled
        ' category.
        If blnIsStandardReport Then
            tvwReports.ImageList = Nothing
            tvwReports.CheckBoxes = True
            ToggleFramesForStandardReport()
        Else
            Dim eCurrentReportCategory As BuiltinReportCategoryEnum = GetCurrentReportCategoryID()
            If eCurrentReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                tvwReports.ImageList = Nothing
                tvwReports.CheckBoxes = True
                ToggleFramesForBuitinReport()
            ElseIf eCurrentReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
                tvwReports.ImageList = ImgListTvw
                tvwReports.CheckBoxes = False
                ToggleFramesForPermissionsBuiltinReport()

            Else
                lblInfo.Text = STEP_SELECT_REPORT_CATEGORY
                If (gTaskSettings.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS) Then
                    cboReportCategory.SelectedItem = cboReportCategory.Items(1)
                Else
                    cboReportCategory.SelectedItem = cboReportCategory.Items(2)
                End If
            End If
        End If
    End Sub

#End Region

#Region "Funcion to toggle frames ....Multi report type"

    '''<summary> Toggles the wizard frames for the built-in report category each time Next is clicked,
    ''' and saves the task when Finish is clicked.
    ''' </summary>
    Private Sub ToggleFramesForBuitinReport()
        ' intStep and blnIsSingleReport are assigned below but not read anywhere in this routine.
        Dim intStep As Short
        Dim objTree As System.Windows.Forms.TreeView = Nothing
        Dim intFormHandle As System.IntPtr
        Dim blnReturnValue As Boolean

        ' The wait cursor is set only for the Finish pass, since saving the task is the slow path.
        ' The step branch resets the cursor to Default at its end.
        If cmdNext.Text = "&Finish" Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        End If

        ' Both validation flags are cleared on every pass, so only a step that shows the export or
        ' schedule frame re-arms the matching check for the next click.
        blnCheckTaskInfo = False
        blnSaveExportOptions = False
        ' LockWindowUpdate with the form handle stops repainting while frames are swapped. Each
        ' branch below releases it with LockWindowUpdate(0).
        intFormHandle = Me.Handle
        LockWindowUpdate(intFormHandle.ToInt32())

        SetActionCaption()
        SetDescription()
        'Hide all frames and show only the one required as per cmdnext click in each step.
        fraReportType.Visible = False
        fraReports.Visible = False
        fraDomainReport.Visible = False
        fraServerReport.Visible = False
        fraExportSettings.Visible = False
        fraCriteria.Visible = False
        fraServerSelForUserList.Visible = False
        fraUserListSelection.Visible = False
        fraServerSelForShareList.Visible = False
        fraScheduleSettings.Visible = False
        fraSummary.Visible = False

        If cmdNext.Text = "&Finish" Then
            fraSummary.Visible = True
            'Create Task
            gTaskSettings.IsDirty = True
            gTaskSettings.TaskName = Trim$(TxtTaskName.Text)
            objScheduleInfo.m_strTaskName = Trim$(TxtTaskName.Text)
            ' iUserInputRepIdx of -1 or less marks the task as having no custom data. Zero or more
            ' marks it as having custom data.
            gTaskSettings.HasCustomData = (iUserInputRepIdx >= 0) ' Use this variable to decide if the task has custom data
            objScheduleInfo.m_strTaskParameters = Trim$(TxtTaskName.Text) ' This parameter requires the Task Name always!!!

            mdiARK.msg.Text = "Saving task details..."
            ' The schedule save result alone decides TaskError and the success message. The
            ' database save, temp-table cleanup and export-setting saves below still run when it
            ' fails.
            blnReturnValue = SaveScheduleDetails(gTaskSettings.Mode)
            gTaskSettings.TaskError = Not blnReturnValue

            If gTaskSettings.Mode = "Create" Then
                SaveTaskInDB(Trim$(TxtTaskName.Text), blnIsStandardReport)
            End If
            ' In edit mode the task name is passed so cleanup targets that task's temp data. In
            ' create mode an empty name is passed.
            If gTaskSettings.Mode <> "Create" Then
                CleanUpTempTables(cboReports, blnIsStandardReport, Trim$(TxtTaskName.Text), gTaskSettings.HasCustomData)
            Else
                CleanUpTempTables(cboReports, blnIsStandardReport, "", gTaskSettings.HasCustomData)
            End If

            If blnDomainReportSelected Then
                SaveExportSettingsForSelectedReports(tvwDomainReports, blnIsStandardReport, False)
            End If
            If blnServerReportSelected Then
                SaveExportSettingsForSelectedReports(tvwServerReports, blnIsStandardReport, False)
            End If
            Dim blnIsSingleReport As Boolean
            blnIsSingleReport = IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, True, False)
            ' Both list-selection flags are cleared before MoveDataForTaskEx copies the task data
            ' for "Source", because this category uses neither shares nor users list selection.
            gTaskSettings.HasReportRequiringSharesListSelection = False
            gTaskSettings.HasReportRequiringUsersListSelection = False
            MoveDataForTaskEx("Source", gTaskSettings)

            mdiARK.msg.Text = ""
            If blnReturnValue Then
                If gTaskSettings.Mode = "Create" Then
                    MsgBox("Task created successfully.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
                Else
                    MsgBox("" & Quotes(Trim$(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
                End If
            End If
            LockWindowUpdate(0)
            ' blnFinishClicked is set before Close so the close handling can tell a completed
            ' Finish from a cancel.
            blnFinishClicked = True
            Me.Close()
        Else
            ' iCurrentStep -> Provides the current step for cmdnext!!!
            '    Now decide what to show next.
            Select Case iCurrentStep - 1
                Case 0

                    ' The report tree is populated only once per form instance; later visits to
                    ' the first step reuse it.
                    If Not blnIsReportLoaded Then
                        SelectReportsInTree("unchecked")
                        blnIsReportLoaded = True
                        EnableNextButton()
                    End If
                    cmdBack.Enabled = False
                    fraReports.Visible = True
                    fraReports.BringToFront()
                Case 1
                    ' Leaving the first step locks the category combo. The permissions flag is
                    ' cleared because this toggler only drives domain and server reports.
                    cboReportCategory.Enabled = False
                    cboReportCategory.BackColor = SystemColors.Control
                    blnPermisionsReportSelected = False
                    ' Report enumeration is redone only when the selection changed, so going Back
                    ' and Next without changes keeps the hosts and criteria already set.
                    If blnReportSelChanged Then
                        FillComboWithReports()

                        If strSelectedBuiltinReportName = DOMAIN_REPORTS_NODE_KEY Then
                            blnDomainReportSelected = IsChildReportSelected(tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY).FirstNode, 3)
                        Else
                            blnDomainReportSelected = False
                        End If
                        blnServerReportSelected = False

                        Dim nodReportSel As System.Windows.Forms.TreeNode = Nothing

                        ' When the domain node was chosen, nodReportSel stays Nothing and the loop
                        ' is skipped, leaving blnServerReportSelected False. Otherwise top-level
                        ' nodes are scanned from the first one until a node reports a selected
                        ' child at depth 3.
                        If strSelectedBuiltinReportName <> DOMAIN_REPORTS_NODE_KEY Then
                            nodReportSel = tvwReports.Nodes(0)
                        End If
                        While (Not (nodReportSel Is Nothing)) And (blnServerReportSelected = False)
                            blnServerReportSelected = IsChildReportSelected(nodReportSel, 3)
                            nodReportSel = nodReportSel.NextNode
                        End While

                        If blnDomainReportSelected Then
                            EnumerateSelectedDomainReports(False)
                            SaveCriteriaSettingsForSelectedReports(tvwDomainReports)
                        End If
                        If blnServerReportSelected Then
                            EnumerateSelectedServerReports(False)
                            SaveCriteriaSettingsForSelectedReports(tvwServerReports)
                        End If
                    End If
                    ' The step count comes from the selection. For example, domain reports only
                    ' gives 6 steps and both kinds gives 7. Neither gives 0, which also stops
                    ' cmdnext_Click from advancing further.
                    iMaxSteps = 0
                    If blnDomainReportSelected And blnServerReportSelected Then
                        iMaxSteps = 7
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        iMaxSteps = 6
                    End If
                    lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
                    SetActionCaption()
                    SetDescription()
                    ' The left edge of lblAction is placed 10 twips past the right edge of
                    ' lblInfo. At 15 twips per pixel, lblInfo at Left 8 and Width 100 gives 1620 +
                    ' 10 = 1630 twips, which is 108.67 pixels and rounds to 109.
                    lblAction.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10))

                    If blnDomainReportSelected Then
                        fraDomainReport.Visible = True
                        tvwDomainReports.Focus()
                        objTree = tvwDomainReports
                        intStep = 0
                    ElseIf blnServerReportSelected Then
                        fraServerReport.Visible = True
                        tvwServerReports.Focus()
                        objTree = tvwServerReports
                        intStep = 1
                    End If

                    ' After a selection change, the host grid is preloaded for the selected node
                    ' of the visible tree when any report still lacks hosts.
                    If blnReportSelChanged Then
                        If blnDomainReportSelected Or blnServerReportSelected Then
                            If Not IsHostAssignedForAllReports(objTree, blnIsStandardReport) Then
                                If blnDomainReportSelected Then
                                    LoadSelectedDomainsForReport(grdDomains, objTree.SelectedNode.Name, blnIsStandardReport)
                                ElseIf blnServerReportSelected Then
                                    LoadSelectedServersForReport(grdServers, objTree.SelectedNode.Name, blnIsStandardReport)
                                End If
                            End If
                        End If
                    End If
                    ' The flag is cleared so the next pass through this step skips enumeration
                    ' unless the selection changes again.
                    If blnReportSelChanged Then blnReportSelChanged = False
                Case 2
                    ' The criteria tree is rebuilt from the current selection every time this step
                    ' is entered. It then shows either at this step or the next, depending on
                    ' whether both kinds of report are selected.
                    LoadSelectedReportsToReportSettingsTree(tvwCriteriaSettings)
                    If blnDomainReportSelected And blnServerReportSelected Then  '-> We have both domain and server reports!!!
                        fraServerReport.Visible = True
                        tvwServerReports.Focus()
                        objTree = tvwServerReports
                        intStep = 1
                        ' The server host grid is reloaded only if the server report selection
                        ' changed since it was last shown.
                        If blnServerReportSelChanged Then
                            If Not IsHostAssignedForAllReports(objTree, blnIsStandardReport) Then
                                LoadSelectedServersForReport(grdServers, tvwServerReports.SelectedNode.Name, blnIsStandardReport)
                            End If
                            blnServerReportSelChanged = False
                        End If
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        fraCriteria.Visible = True
                        tvwCriteriaSettings.Focus()
                    End If
                Case 3
                    If blnDomainReportSelected And blnServerReportSelected Then '-> We have both domain and server reports!!!
                        fraCriteria.Visible = True
                        tvwCriteriaSettings.Focus()
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        ' The export frame is filled from objExportSettings and arms
                        ' blnSaveExportOptions, so the next click validates and saves these
                        ' options.
                        LoadExportOptions(objExportSettings)
                        fraExportSettings.Visible = True
                        blnSaveExportOptions = True
                        ChkExport.Focus()
                    ElseIf blnPermisionsReportSelected Then
                        If blnUsersListSelectionReportSelected Then
                            fraServerSelForShareList.Visible = True
                        ElseIf blnShareListSelectionReportSelected Then
                            fraExportSettings.Visible = True
                        End If
                    End If
                Case 4
                    If blnDomainReportSelected And blnServerReportSelected Then
                        LoadExportOptions(objExportSettings)
                        fraExportSettings.Visible = True
                        blnSaveExportOptions = True
                        ChkExport.Focus()
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        ' A new ScheduleInfo is built only when no existing schedule is picked in
                        ' cboScheduleTask (index -1). It gets defaults in create mode and is
                        ' loaded by task name otherwise. PrepareLabel then shows it.
                        If cboScheduleTask.SelectedIndex = -1 Then
                            objScheduleInfo = New ScheduleInfo
                            'Prepare Schedule Info here
                            If gTaskSettings.Mode = "Create" Then
                                SetDefaultSchedule(objScheduleInfo)
                            Else
                                LoadTaskDetails(Trim$(TxtTaskName.Text), objScheduleInfo)
                            End If
                            PrepareLabel()
                        End If

                        ' Showing the schedule frame arms blnCheckTaskInfo, so the next click
                        ' validates the task name and password.
                        fraScheduleSettings.Visible = True
                        blnCheckTaskInfo = True
                        TxtTaskName.Focus()
                    End If
                Case 5
                    If blnDomainReportSelected And blnServerReportSelected Then
                        If cboScheduleTask.SelectedIndex = -1 Then

                            objScheduleInfo = New ScheduleInfo
                            'Prepare Schedule Info here
                            If gTaskSettings.Mode = "Create" Then
                                SetDefaultSchedule(objScheduleInfo)
                            Else
                                LoadTaskDetails(Trim$(TxtTaskName.Text), objScheduleInfo)
                            End If
                            PrepareLabel()

                        End If
                        fraScheduleSettings.Visible = True
                        blnCheckTaskInfo = True
                        TxtTaskName.Focus()
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        ' The summary is the last step of the single-kind path. WriteSummaryReport
                        ' fills it before the frame is shown.
                        WriteSummaryReport()
                        fraSummary.Visible = True
                        txtSchedule.Focus()
                    ElseIf blnPermisionsReportSelected Then ' Last report here is permission report !!!
                        If blnUsersListSelectionReportSelected Then
                            fraExportSettings.Visible = True
                            ChkExport.Focus()
                            blnSaveExportOptions = True
                        ElseIf blnShareListSelectionReportSelected Then
                            WriteSummaryReport()
                            fraSummary.Visible = True
                            txtSchedule.Focus()
                        End If
                    End If
                ' Step 7 is the summary for the path with both domain and server reports. The
                ' permissions branches here follow the same schedule-then-summary order.
                Case 6
                    If blnDomainReportSelected Or blnServerReportSelected Then
                        WriteSummaryReport()
                        fraSummary.Visible = True
                        txtSchedule.Focus()
                    ElseIf blnPermisionsReportSelected Then
                        If blnUsersListSelectionReportSelected Then
                            If cboScheduleTask.SelectedIndex = -1 Then
                                objScheduleInfo = New ScheduleInfo
                                'Prepare Schedule Info here
                                If gTaskSettings.Mode = "Create" Then
                                    SetDefaultSchedule(objScheduleInfo)
                                Else
                                    LoadTaskDetails(Trim$(TxtTaskName.Text), objScheduleInfo)
                                End If
                                PrepareLabel()
                            End If
                            fraScheduleSettings.Visible = True
                            blnCheckTaskInfo = True
                            TxtTaskName.Focus()
                        End If
                    End If
                Case 7
                    If blnPermisionsReportSelected Then
                        If (blnUsersListSelectionReportSelected) Then
                            WriteSummaryReport()
                            fraSummary.Visible = True
                            txtSchedule.Focus()
                        End If
                    End If
            End Select
            ' Reaching the last step changes the caption to "&Finish", so the next click runs the
            ' save branch at the top of this routine.
            If iCurrentStep = iMaxSteps Then
                cmdNext.Text = "&Finish"
                blnFinishClicked = False
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            LockWindowUpdate(0)
        End If
    End Sub

#End Region

End Class
