' Runs a multi-step report-task wizard. The Next handler first checks the inputs of the current
' step: host assignment, account and shared-folder choices, export and e-mail options, and the
' task name and run-as password. Only when every check passes does it advance iCurrentStep and
' hand off to a frame-switching routine picked by report kind. ToggleFramesForBuitinReport hides
' every frame and shows the one for the new step. It also recomputes iMaxSteps from which report
' groups are checked. When Next already reads "&Finish", it saves the schedule, task record and
' export settings and closes the form. Form-level flags such as blnSaveExportOptions and
' blnCheckTaskInfo carry state from one click's frame setup to the next click's validation.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmArchiveExport
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Any failed check below leaves through Exit Sub before the increment further down, so the
    ''' wizard stays on the current step and the user can correct the input.
    ''' </summary>
    Private Sub cmdnext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        ' ************************************************************************************************
        ' * Procedure:	cmdnext_Click
        ' * Description:  NEXT button click event
        ' * Parameters:	None
        ' * Returns:	    None
        ' ************************************************************************************************

        Dim tvwReport As TreeView = Nothing
        Dim strReportTypeText As String = ""
        Dim blnContinue As Boolean
        Dim strSenderAddress As String
        Dim msbox As System.Windows.Forms.DialogResult
        ' When Next has been relabelled "OK", the normal wizard captions and the Back button are
        ' restored before validation runs.
        If cmdNext.Text = "OK" Then
            cmdNext.Text = "&Next>"
            cmdBack.Visible = True
            cmdClose.Text = "C&lose"
        End If

        ' On step 2 the tree and the noun for the message come from the active report group.
        ' Domain is tested before server, so domain wins if both flags are set.
        If iCurrentStep = 2 Then
            If blnDomainReportSelected Then
                tvwReport = tvwDomainReports
                strReportTypeText = "Domain"
            ElseIf blnServerReportSelected Then
                tvwReport = tvwServerReports
                strReportTypeText = "Server"
            ElseIf blnPermisionsReportSelected Then
                If optSelectScanProfile.Checked Then
                    ' tvwReports.SelectedNode must not be Nothing here, because its Name is read
                    ' directly. A failed profile check stops the advance.
                    If ValidateProfileAndStoreServers(tvwReports.SelectedNode.Name) = False Then
                        Exit Sub
                    End If
                End If
                If blnUsersListSelectionReportSelected Then
                    If IsHostAssignedForPermissionsReports(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups") = False Then
                        MsgBox("Select a server to proceed.", MsgBoxStyle.Exclamation, "SELLETO")
                        Exit Sub
                    End If
                End If

            End If

            ' When any report in the tree has no host, the grid is reloaded for the currently
            ' selected report node before the warning. The user then sees the selection that is
            ' still missing.
            If blnDomainReportSelected Or blnServerReportSelected Then
                If IsHostAssignedForAllReports(tvwReport, blnIsStandardReport) = False Then
                    If blnDomainReportSelected Then
                        LoadSelectedDomainsForReport(grdDomains, tvwReport.SelectedNode.Name, blnIsStandardReport)
                    ElseIf blnServerReportSelected Then
                        LoadSelectedServersForReport(grdServers, tvwReport.SelectedNode.Name, blnIsStandardReport)
                    ElseIf blnPermisionsReportSelected Then

                    End If
                    ' For example, strReportTypeText "Domain" produces "Select Domains for each
                    ' report."
                    MsgBox("Select " & strReportTypeText & "s for each report.", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Sub
                End If
            End If

        ElseIf iCurrentStep = 3 Then
            ' With both groups checked, domains were handled on step 2, so step 3 checks the
            ' server tree.
            If blnDomainReportSelected And blnServerReportSelected Then
                If IsHostAssignedForAllReports(tvwServerReports, blnIsStandardReport) = False Then
                    LoadSelectedServersForReport(grdServers, tvwServerReports.SelectedNode.Name, blnIsStandardReport)
                    MsgBox("Select Servers for each report", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Sub
                End If
            End If
            If blnPermisionsReportSelected Then
                If blnUsersListSelectionReportSelected Then
                    ' A user-list permissions report cannot advance with an empty account list.
                    If lvwSelectedAccounts.Items.Count = 0 Then
                        MsgBox("Select at least one user/group account.", MsgBoxStyle.Exclamation, "SELLETO")
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' If focus is still in txtFolderPath and it holds non-blank text, Next acts as Add. The
        ' typed folder is added through cmdAddFolder_Click and the click stops there without
        ' advancing.
        If blnCheckSharedFolderSelection Then
            blnContinue = True
            If Not Me.ActiveControl Is Nothing Then
                If LCase(Me.ActiveControl.Name) = "txtfolderpath" Then
                    If Not Len(Trim(txtFolderPath.Text)) = 0 Then
                        cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
                        blnContinue = False
                        Exit Sub
                    End If
                End If
            End If
            If blnContinue = True Then
                ' Otherwise at least one shared folder must be checked in lvwFolders.
                If IsAnySharedFolderSelectedInListview(lvwFolders) = False Then
                    MsgBox("Select at least one shared folder.", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Sub
                End If
            End If
        End If

        If blnSaveExportOptions = True Then
            ' At least one of Export, Print or E-mail must be checked. If all three are unchecked,
            ' the click stops.
            If ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And chkemail.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                MsgBox("Please select Export", MsgBoxStyle.Exclamation, "SELLETO")
                Exit Sub
            End If
            ' The e-mail checks run only on steps 3 to 6, the range in which the export frame is
            ' shown.
            If iCurrentStep >= 3 And iCurrentStep <= 6 Then
                If chkemail.CheckState = System.Windows.Forms.CheckState.Checked Then
                    If txttoaddress.Text = "" Then
                        mGlob.ShowTip(ToolTip1, "Enter a value for To address.", txttoaddress, "E-mail Feature", ToolTipIcon.Info)
                        mGlob.ShowTip(ToolTip1, "Enter a value for To address.", txttoaddress, "E-mail Feature", ToolTipIcon.Info)
                        Exit Sub
                    End If

                    strSenderAddress = String.Empty

                    ' GetFromAddress_Check decides whether the To address is acceptable. When it
                    ' returns False, the click stops.
                    If GetFromAddress_Check(txttoaddress, strSenderAddress) = False Then
                        Exit Sub
                    End If
                    ' In Create mode, when the dialog fields and the global values are all blank,
                    ' previous settings are loaded into the dialog's text boxes. Otherwise, if
                    ' either dialog field is blank, both are copied from mGlob, replacing a
                    ' non-blank one too.
                    If gTaskSettings.Mode = "Create" Then
                        If objadditonalsettings.txtSmtpServer.Text = "" And objadditonalsettings.txtfromaddress.Text = "" And mGlob.strmailserver = "" And mGlob.strfromaddress = "" Then
                            GetPreviousSettings(objadditonalsettings.txtSmtpServer.Text, objadditonalsettings.txtfromaddress.Text)
                        Else
                            If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then
                                objadditonalsettings.txtSmtpServer.Text = mGlob.strmailserver
                                objadditonalsettings.txtfromaddress.Text = mGlob.strfromaddress
                            End If
                        End If
                    End If
                    ' If the server or sender is still blank, the additional-settings dialog opens
                    ' prefilled with the trimmed To address.
                    If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then
                        objadditonalsettings.txtToaddress.Text = txttoaddress.Text.Trim
                        msbox = New System.Windows.Forms.DialogResult
                        msbox = objadditonalsettings.ShowDialog()
                        ' OK copies the body, subject, sender and server into mGlob for later
                        ' sends. Cancel lowers iCurrentStep by one, so the normal increment
                        ' further down cancels it out and the same step is shown again. For
                        ' example, 4 becomes 3, then 4 again.
                        If msbox = Windows.Forms.DialogResult.OK Then
                            mGlob.strmailbody = objadditonalsettings.rchmailbody.Text
                            mGlob.strmailsubject = objadditonalsettings.txtmailsubject.Text
                            mGlob.strfromaddress = objadditonalsettings.txtfromaddress.Text
                            mGlob.strmailserver = objadditonalsettings.txtSmtpServer.Text
                        ElseIf msbox = Windows.Forms.DialogResult.Cancel Then
                            iCurrentStep = iCurrentStep - 1
                        End If
                    End If
                End If
            End If
            ' Export options are saved whatever the dialog outcome was.
            SaveExportOptions(objExportSettings)
            If iCurrentStep >= 3 And iCurrentStep <= 6 Then
                ' The print warning is shown at most once, because the flag is set before the
                ' question. Answering No leaves before the normal increment, so an earlier Cancel
                ' decrement is undone here. Without this, Cancel followed by No would drop back a
                ' step.
                If Not blnPrintOptionAlertShown Then
                    If ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked Then
                        blnPrintOptionAlertShown = True
                        If MsgBox("Selecting the Print option will send all pages of the reports directly to the printer using default print settings." & vbCrLf & vbCrLf & "Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SELLETO") = vbNo Then
                            If msbox = Windows.Forms.DialogResult.Cancel Then iCurrentStep = iCurrentStep + 1
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        'validate task info
        If blnCheckTaskInfo = True Then
            ' Task validation runs only when the schedule frame has set blnCheckTaskInfo.
            If IsValidTask(Trim(TxtTaskName.Text), gTaskSettings.Mode) = False Then
                Exit Sub
            End If

            ' A password of "." is treated as not yet entered. With a run-as account, the
            ' set-password handler is opened and the click stops if the value is still "."
            ' afterwards. Without a run-as account, the password is cleared to an empty string.
            If objScheduleInfo.m_strPassword = "." Then
                If Not (txtRunas.Text = "") Then
                    cmdSetpassword_Click(cmdSetpassword, New System.EventArgs())
                    If objScheduleInfo.m_strPassword = "." Then
                        Exit Sub
                    End If
                Else
                    objScheduleInfo.m_strPassword = ""
                End If
            End If
        End If

        ' The increment is capped at iMaxSteps. On the last step the number stays the same, and
        ' the frame routine sees the "&Finish" caption and saves.
        If iCurrentStep < iMaxSteps Then iCurrentStep = iCurrentStep + 1

        ' For example "Step 3 of 6".
        lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps

        If iCurrentStep > 1 Then cmdBack.Enabled = True

        If blnIsStandardReport Then
            ' *************************************
            ' 3. Step 2 selection screen for standard reports
            ' *************************************
            tvwReports.ImageList = Nothing
            tvwReports.CheckBoxes = True
            ToggleFramesForStandardReport()
        Else
            ' The non-standard route is picked by report category. Only the domain-user-resource
            ' category reaches ToggleFramesForBuitinReport, which holds the save path.
            Select Case GetCurrentReportCategoryID
                Case BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS

                    ' *************************************
                    ' 2. Step 2 selection screen for Custom reports
                    ' *************************************
                    tvwReports.ImageList = Nothing
                    tvwReports.CheckBoxes = True
                    ToggleFramesForBuitinReport()
                Case BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS

                    ' *************************************
                    ' 4. Step 2 selection screen for Permissions report
                    ' *************************************
                    tvwReports.ImageList = ImgListTvw
                    tvwReports.CheckBoxes = False
                    ToggleFramesForPermissionsBuiltinReport()
                ' Any other category returns to category selection. Item 1 of the combobox is
                ' chosen for the domain-user-resource category, and item 2 for everything else.
                Case Else
                    ' *************************************
                    ' 1. Step 1 selection for builtin options
                    ' *************************************
                    lblInfo.Text = STEP_SELECT_REPORT_CATEGORY

                    If gTaskSettings.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                        cboReportCategory.SelectedItem = cboReportCategory.Items.Item(1)
                    Else
                        cboReportCategory.SelectedItem = cboReportCategory.Items.Item(2)
                    End If
            End Select
        End If
    End Sub
    Private Sub ToggleFramesForBuitinReport()
        ' ************************************************************************************************
        ' * Procedure:	ToggleFramesForBuitinReport
        ' * Description:  For Selection from Reports tab of reports made using report builder
        ' * Parameters:	None
        ' * Returns:	    None
        ' ************************************************************************************************

        Dim blnStandardTask As Boolean
        Dim iRetVal As Boolean
        Dim iTmpIdx As Short
        Dim rNode As TreeNode = Nothing
        Dim tvwReport As TreeView = Nothing
        Dim lngRetVal As IntPtr
        ' The wait cursor is shown only for the save path, which can take a while.
        If cmdNext.Text = "&Finish" Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        End If
        ' This is cleared on every frame change, so task-name and password checks run only on the
        ' click that leaves a schedule frame; the three schedule branches set it back to True.
        blnCheckTaskInfo = False
        ' Redraw of the form is locked while frames are swapped, and released with
        ' LockWindowUpdate(0) on both ways out.
        lngRetVal = Me.Handle
        LockWindowUpdate(lngRetVal.ToInt32)
        SetActionCaption()
        SetDescription()
        ' Hide the frames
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
        ' The save runs in a fixed order: schedule details, the task record in Create mode,
        ' temp-table cleanup, export settings per selected tree, flag resets and
        ' MoveDataForTaskEx.
        If cmdNext.Text = "&Finish" Then
            fraSummary.Visible = True

            gTaskSettings.IsDirty = True
            gTaskSettings.TaskName = Trim(TxtTaskName.Text)
            objScheduleInfo.m_strTaskName = Trim(TxtTaskName.Text)
            ' For example, iUserInputRepIdx of -1 gives False, and 0 or more gives True.
            gTaskSettings.HasCustomData = (iUserInputRepIdx >= 0)
            objScheduleInfo.m_strTaskParameters = Trim(TxtTaskName.Text)
            mdiARK.msg.Text = "Saving task details..."

            iRetVal = SaveScheduleDetails(gTaskSettings.Mode)
            ' TaskError is the negation of the schedule save result. The remaining save steps
            ' still run when that save fails, but only success shows a message.
            gTaskSettings.TaskError = Not iRetVal

            If gTaskSettings.Mode = "Create" Then
                SaveTaskInDB(Trim(TxtTaskName.Text),
                 blnIsStandardReport)
            End If

            If Not gTaskSettings.Mode = "Create" Then
                ' When editing, the task name is passed to the cleanup. In Create mode an empty
                ' name is passed instead.
                CleanUpTempTables(cboReports,
                 blnIsStandardReport,
                 Trim(TxtTaskName.Text),
                 gTaskSettings.HasCustomData)
            Else
                CleanUpTempTables(cboReports,
                 blnIsStandardReport,
                 "",
                 gTaskSettings.HasCustomData)
            End If

            If blnDomainReportSelected Then
                SaveExportSettingsForSelectedReports(tvwDomainReports, blnIsStandardReport, False)
            End If

            If blnServerReportSelected Then
                SaveExportSettingsForSelectedReports(tvwServerReports, blnIsStandardReport, False)
            End If
            blnStandardTask = IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, True, False)

            gTaskSettings.HasReportRequiringSharesListSelection = False
            gTaskSettings.HasReportRequiringUsersListSelection = False

            MoveDataForTaskEx("Source", gTaskSettings)
            mdiARK.msg.Text = ""

            If iRetVal Then
                If gTaskSettings.Mode = "Create" Then
                    MsgBox("Task created successfully.", MsgBoxStyle.Information, "SELLETO")
                Else
                    MsgBox(Quotes(Trim(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information, "SELLETO")
                End If
            End If

            LockWindowUpdate(0)
            ' This is set before Me.Close, so it is already True while the form closes.
            blnFinishClicked = True
            Me.Close()

            Exit Sub
        End If

        Select Case iCurrentStep
            Case 1
                ' The report tree is filled only once, with every report unchecked. Back is
                ' disabled on the first step.
                If blnIsReportLoaded = False Then
                    SelectReportsInTree("unchecked")
                    blnIsReportLoaded = True
                    EnableNextButton()
                End If

                cmdBack.Enabled = False
                fraReports.Visible = True
                fraReports.BringToFront()

            Case 2
                ' The category combobox is locked once the user moves past step 1.
                cboReportCategory.Enabled = False
                cboReportCategory.BackColor = System.Drawing.SystemColors.Control
                blnPermisionsReportSelected = False
                ' Which groups are selected is worked out again only when the report selection
                ' changed since the last time.
                If blnReportSelChanged = True Then
                    ' Load report combobox
                    FillComboWithReports()

                    If strSelectedBuiltinReportName = DOMAIN_REPORTS_NODE_KEY Then
                        blnDomainReportSelected = IsChildReportSelected(tvwReports.Nodes.Item(DOMAIN_REPORTS_NODE_KEY).FirstNode, 3)
                    Else
                        blnDomainReportSelected = False
                    End If

                    blnServerReportSelected = False
                    ' rNode stays Nothing when the domain key is selected, so the loop is skipped
                    ' and blnServerReportSelected stays False. Within this block at most one of
                    ' the two flags ends up True.
                    If strSelectedBuiltinReportName <> DOMAIN_REPORTS_NODE_KEY Then
                        rNode = tvwReports.Nodes.Item(0)
                    End If

                    ' The loop walks the root nodes and stops at the first root with a selected
                    ' child.
                    Do While Not rNode Is Nothing And blnServerReportSelected = False
                        blnServerReportSelected = IsChildReportSelected(rNode, 3)

                        rNode = rNode.NextNode
                    Loop

                    If blnDomainReportSelected = True Then
                        EnumerateSelectedDomainReports(False)
                        SaveCriteriaSettingsForSelectedReports(tvwDomainReports)
                    End If
                    If blnServerReportSelected = True Then
                        EnumerateSelectedServerReports(False)
                        SaveCriteriaSettingsForSelectedReports(tvwServerReports)
                    End If

                End If

                ' Both groups give 7 steps, one group gives 6, and none gives 0.
                iMaxSteps = 0
                If blnDomainReportSelected And blnServerReportSelected Then
                    iMaxSteps = 7
                ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                    iMaxSteps = 6
                End If

                lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
                SetActionCaption()
                SetDescription()
                ' lblAction is placed 10 twips to the right of lblInfo's right edge. The positions
                ' are converted to twips, added, and converted back to pixels.
                lblAction.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10)

                If blnDomainReportSelected Then
                    fraDomainReport.Visible = True
                    tvwDomainReports.Focus()
                    tvwReport = tvwDomainReports
                    iTmpIdx = 0
                ElseIf blnServerReportSelected Then
                    fraServerReport.Visible = True
                    tvwServerReports.Focus()
                    tvwReport = tvwServerReports
                    iTmpIdx = 1
                End If

                If blnReportSelChanged Then
                    If blnDomainReportSelected Or blnServerReportSelected Then
                        ' When any report lacks a host, the grid is preloaded for the selected
                        ' node, as the Next handler does on step 2.
                        If IsHostAssignedForAllReports(tvwReport, blnIsStandardReport) = False Then
                            If blnDomainReportSelected Then
                                LoadSelectedDomainsForReport(grdDomains, tvwReport.SelectedNode.Name, blnIsStandardReport)
                            ElseIf blnServerReportSelected Then
                                LoadSelectedServersForReport(grdServers, tvwReport.SelectedNode.Name, blnIsStandardReport)
                            End If
                        End If
                    End If

                    ' Clearing the flag keeps Back and Next from recomputing the selection until
                    ' the report tree changes again.
                    If blnReportSelChanged Then blnReportSelChanged = False
                End If


            ' With one group, step 3 shows criteria. With both groups, step 3 selects servers and
            ' criteria moves to step 4.
            Case 3
                LoadSelectedReportsToReportSettingsTree(tvwCriteriaSettings)
                If blnDomainReportSelected And blnServerReportSelected Then
                    fraServerReport.Visible = True
                    tvwServerReports.Focus()
                    tvwReport = tvwServerReports
                    iTmpIdx = 1

                    ' The server grid is reloaded only when the server report selection changed,
                    ' and the flag is then cleared.
                    If blnServerReportSelChanged Then
                        If IsHostAssignedForAllReports(tvwReport, blnIsStandardReport) = False Then
                            LoadSelectedServersForReport(grdServers, tvwServerReports.SelectedNode.Name, blnIsStandardReport)
                        End If
                        blnServerReportSelChanged = False
                    End If
                Else
                    If blnDomainReportSelected Or blnServerReportSelected Then
                        fraCriteria.Visible = True
                        tvwCriteriaSettings.Focus()
                    End If
                End If

            ' Step layout with both groups: 4 criteria, 5 export, 6 schedule, 7 summary. With one
            ' group: 4 export, 5 schedule, 6 summary. For permissions, the user-list variant uses
            ' steps 4, 6, 7 and 8.
            Case 4
                If blnDomainReportSelected And blnServerReportSelected Then
                    fraCriteria.Visible = True
                    tvwCriteriaSettings.Focus()
                Else
                    If blnDomainReportSelected Or blnServerReportSelected Then
                        LoadExportOptions(objExportSettings)
                        fraExportSettings.Visible = True
                        ' Setting this makes the next Next click run the export and e-mail checks
                        ' and SaveExportOptions.
                        blnSaveExportOptions = True
                        ChkExport.Focus()
                    ElseIf blnPermisionsReportSelected Then
                        If blnUsersListSelectionReportSelected Then
                            fraServerSelForShareList.Visible = True
                        ElseIf blnShareListSelectionReportSelected Then
                            fraExportSettings.Visible = True
                        End If
                    End If
                End If

            Case 5
                If blnDomainReportSelected And blnServerReportSelected Then
                    LoadExportOptions(objExportSettings)
                    fraExportSettings.Visible = True
                    blnSaveExportOptions = True
                    ChkExport.Focus()
                Else
                    If blnDomainReportSelected Or blnServerReportSelected Then
                        ' Create a new, default schedule
                        If cboScheduleTask.SelectedIndex = -1 Then
                            objScheduleInfo = New ScheduleInfo

                            If gTaskSettings.Mode = "Create" Then
                                SetDefaultSchedule(objScheduleInfo)
                            Else
                                LoadTaskDetails(Trim(TxtTaskName.Text),
                                objScheduleInfo)
                            End If

                            PrepareLabel()
                        End If

                        fraScheduleSettings.Visible = True
                        blnCheckTaskInfo = True
                        TxtTaskName.Focus()

                    End If
                End If

            Case 6
                If blnDomainReportSelected And blnServerReportSelected Then
                    ' Create a new, default schedule
                    If cboScheduleTask.SelectedIndex = -1 Then
                        objScheduleInfo = New ScheduleInfo

                        If gTaskSettings.Mode = "Create" Then
                            SetDefaultSchedule(objScheduleInfo)
                        Else
                            LoadTaskDetails(Trim(TxtTaskName.Text),
                            objScheduleInfo)
                        End If

                        PrepareLabel()
                    End If

                    fraScheduleSettings.Visible = True
                    blnCheckTaskInfo = True
                    TxtTaskName.Focus()
                Else
                    If blnDomainReportSelected Or blnServerReportSelected Then
                        ' The summary text is written each time the summary frame is shown, so it
                        ' reflects the latest choices.
                        WriteSummaryReport()
                        fraSummary.Visible = True
                        txtSchedule.Focus()
                    ElseIf blnPermisionsReportSelected Then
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
                End If

            Case 7
                If blnDomainReportSelected Or blnServerReportSelected Then
                    WriteSummaryReport()
                    fraSummary.Visible = True
                    txtSchedule.Focus()
                ElseIf blnPermisionsReportSelected Then
                    If blnUsersListSelectionReportSelected Then
                        ' Create a new, default schedule
                        If cboScheduleTask.SelectedIndex = -1 Then
                            objScheduleInfo = New ScheduleInfo

                            If gTaskSettings.Mode = "Create" Then
                                SetDefaultSchedule(objScheduleInfo)
                            Else
                                LoadTaskDetails(Trim(TxtTaskName.Text),
                                objScheduleInfo)
                            End If

                            PrepareLabel()
                        End If

                        fraScheduleSettings.Visible = True
                        blnCheckTaskInfo = True
                        TxtTaskName.Focus()
                    End If
                End If

            Case 8

                ' Step 8 is reached only by the user-list permissions route.
                If blnPermisionsReportSelected Then
                    If blnUsersListSelectionReportSelected Then
                        WriteSummaryReport()
                        fraSummary.Visible = True
                        txtSchedule.Focus()
                    End If
                End If

            Case Else

        End Select

        ' On the last step Next becomes "&Finish". The next click keeps the same step and takes
        ' the save path at the top of this routine.
        If iCurrentStep = iMaxSteps Then
            cmdNext.Text = "&Finish"
            blnFinishClicked = False
        End If

        ' The cursor is reset and redraw is unlocked on every path that does not finish.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        LockWindowUpdate(0)
    End Sub
End Class
