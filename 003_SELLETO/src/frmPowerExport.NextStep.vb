' Drives the forward navigation of the report-scheduling wizard. The Next handler checks the
' current step, saves export and mail settings and checks task details. It then advances
' iCurrentStep up to iMaxSteps and passes control to a frame toggler chosen by report kind.
' ToggleFramesForBuitinReport hides every frame and shows the one for the new step through Select
' Case on iCurrentStep - 1, so case k-1 draws step k. With both domain and server reports the
' steps are reports, domains, servers, criteria, export, schedule and summary (7); with one kind
' the second host step drops out (6). Flags such as blnSaveExportOptions and blnCheckTaskInfo are
' set when a frame is shown and decide what the next click checks, and a click on Finish saves the
' task and closes the form.
Option Strict Off
Option Explicit On

Imports SELLETO.mGlob
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient

Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Each check that fails exits before the step is advanced, so the user stays on the same step.
    ''' The step moves forward and the toggler runs only after every check passes.
    ''' </summary>
    Private Sub cmdnext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        Dim iResult As MsgBoxResult
        ' Keeps its default value unless the mail settings dialog is shown. The print check below
        ' reads it to tell whether that dialog was cancelled.
        Dim result As New DialogResult
        Dim tvwSelectedTree As System.Windows.Forms.TreeView = Nothing
        Dim strHostType As String = ""


        ' When the button reads OK, the wizard captions are put back and Back is shown before the
        ' click goes on.
        If cmdNext.Text = "OK" Then
            cmdNext.Text = "&Next>"
            cmdBack.Visible = True
            cmdClose.Text = "C&lose"
        End If

        ' iCurrentStep still holds the step being left. For domain or server reports, step 2 is
        ' the host-selection step.
        If iCurrentStep = 2 Then
            ' Picks the tree whose reports need hosts. strHostType feeds the warning text:
            ' "Domain" gives "Select Domains for each report."
            If blnDomainReportSelected Then
                tvwSelectedTree = tvwDomainReports
                strHostType = "Domain"
            ElseIf blnServerReportSelected Then
                tvwSelectedTree = tvwServerReports
                strHostType = "Server"
            ElseIf blnPermisionsReportSelected Then
                ' Permissions reports check their own inputs here, keyed by the name of the node
                ' selected in tvwReports.
                If optSelectScanProfile.Checked Then
                    If ValidateProfileAndStoreServers(tvwReports.SelectedNode.Name) = False Then
                        Exit Sub
                    End If
                End If
                If optProfUserGroup.Checked Then
                    If Me.cboSavedAccProfile.Items.Count > 0 Then
                        ' The placeholder entry is skipped, so only a real profile is stored for
                        ' the user-group enumeration.
                        If Me.cboSavedAccProfile.SelectedItem.ToString() <> "--Select a Profile--" Then
                            AddAccountProfileToDBUserEnumeration(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups", Me.cboSavedAccProfile.SelectedItem.ToString())
                        End If
                    End If
                End If
                ' Without a user-group profile, a server must already be assigned for the
                ' enumeration before the step can be left.
                If blnUsersListSelectionReportSelected = True Then
                    If optProfUserGroup.Checked = False Then
                        If Me.IsHostAssignedForPermissionsReports(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups") = False Then
                            MsgBox("Select a server to proceed.", MsgBoxStyle.Exclamation, "SELLETO")
                            Exit Sub
                        End If
                    End If
                End If
               
            End If

            ' tvwSelectedTree is set only for domain or server reports, which is why this check is
            ' limited to them.
            If blnDomainReportSelected = True Or blnServerReportSelected = True Then
                ' If any selected report still lacks a host, the grid is reloaded for the selected
                ' report so the user sees what to fill in. The click then stays on this step.
                If Me.IsHostAssignedForAllReports(tvwSelectedTree, blnIsStandardReport) = False Then
                    If blnDomainReportSelected Then
                        Call Me.LoadSelectedDomainsForReport(grdDomains, tvwSelectedTree.SelectedNode.Name, blnIsStandardReport)
                    ElseIf blnServerReportSelected = True Then
                        Call Me.LoadSelectedServersForReport(grdServers, tvwSelectedTree.SelectedNode.Name, blnIsStandardReport)
                    ElseIf blnPermisionsReportSelected Then

                    End If
                    MsgBox("Select " & strHostType & "s for each report.", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Sub
                End If
            End If
        ElseIf iCurrentStep = 3 Then
            ' On step 3 the server hosts are checked only when both kinds are chosen, because only
            ' then is step 3 the server host step.
            If blnDomainReportSelected = True And blnServerReportSelected = True Then
                If Me.IsHostAssignedForAllReports(tvwServerReports, blnIsStandardReport) = False Then
                    Call Me.LoadSelectedServersForReport(grdServers, tvwServerReports.SelectedNode.Name, blnIsStandardReport)
                    MsgBox("Select Servers for each report", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Sub
                End If
            End If
            If blnPermisionsReportSelected Then
                If blnUsersListSelectionReportSelected = True Then
                    ' Reports that need a user list cannot go on with an empty account list.
                    If lvwSelectedAccounts.Items.Count = 0 Then
                        MsgBox("Select at least one user/group account.", MsgBoxStyle.Exclamation, "SELLETO")
                        Exit Sub
                    End If
                End If
            End If
			
        End If
        ' On the shared-folder step, pressing Next while the folder path box has focus and holds
        ' text adds that folder instead of advancing.
        If blnCheckSharedFolderSelection = True Then
            Dim blnCheck As Boolean
            blnCheck = True
            If Me.ActiveControl Is Nothing = False Then
                If LCase(Me.ActiveControl.Name) = "txtfolderpath" Then
                    If Len(Trim(txtFolderPath.Text)) <> 0 Then
                        ' The add-folder handler runs and the click ends here, so the wizard stays
                        ' on the same step.
                        Call cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
                        blnCheck = False
                        Exit Sub
                    End If
                End If
            End If

            If blnCheck = True Then
                ' Otherwise at least one shared folder in lvwFolders must be marked as selected.
                If IsAnySharedFolderSelectedInListview(lvwFolders) = False Then
                    MsgBox("Select at least one shared folder.", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Sub
                End If
            End If
        End If
        ' The flag is set when the export frame is shown. While it stays true, each Next checks
        ' the delivery options and saves the export options.
        If blnSaveExportOptions Then
            If ValidateDeliveryOptions(blnPermisionsReportSelected, blnUsersListSelectionReportSelected, blnDomainReportSelected, blnServerReportSelected, blnIsStandardReport) = False Then
                Exit Sub
            End If

            ' Mail checks apply on steps 3 to 6 only.
            If iCurrentStep >= 3 And iCurrentStep <= 6 Then
                ' E-mail delivery needs a To address; an empty box shows a tip on the field and
                ' blocks the step.
                If chkemail.CheckState = System.Windows.Forms.CheckState.Checked Then
                    If txttoaddress.Text = "" Then
                        ShowTip(ToolTip1, "Enter a value for To address.", Me.txttoaddress, "E-mail Feature", ToolTipIcon.Info)
                        ShowTip(ToolTip1, "Enter a value for To address.", Me.txttoaddress, "E-mail Feature", ToolTipIcon.Info)
                        Exit Sub
                    Else
                        Dim strSenderAddress As String = String.Empty
                        ' A failed address check stops the click here.
                        If GetFromAddress_Check(txttoaddress, strSenderAddress) = False Then
                            Exit Sub
                        End If
                        'Process the additional settings Screen only if previous settings are not fetched from DB
                        If gTaskSettings.Mode = "Create" Then
                            ' In Create mode the SMTP server and sender are filled before deciding
                            ' whether to prompt. They come from earlier settings when both boxes
                            ' and both cached values are empty. Otherwise, when either box is
                            ' empty, both are copied from strmailserver and strfromaddress.
                            If objadditonalsettings.txtSmtpServer.Text = "" And objadditonalsettings.txtfromaddress.Text = "" And strmailserver = "" And strfromaddress = "" Then
                                'Check the XML if the Previous settings are present...
                                Call GetPreviousSettings(objadditonalsettings.txtSmtpServer.Text, objadditonalsettings.txtfromaddress.Text)
                            Else
                                If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then
                                    objadditonalsettings.txtSmtpServer.Text = strmailserver
                                    objadditonalsettings.txtfromaddress.Text = strfromaddress

                                End If
                            End If
                        End If
                        'Show up the additional settings screen
                        If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then

                            ' The dialog is shown only if a server or sender is still missing
                            ' after that fill, with the trimmed To address copied in.
                            objadditonalsettings.txtToaddress.Text = txttoaddress.Text.Trim
                            result = objadditonalsettings.ShowDialog()
                            If result = DialogResult.OK Then
                                ' On OK, the dialog's body, subject, sender and server are copied
                                ' into the form-level mail fields.
                                strmailbody = objadditonalsettings.rchmailbody.Text
                                strmailsubject = objadditonalsettings.txtmailsubject.Text
                                strfromaddress = objadditonalsettings.txtfromaddress.Text
                                strmailserver = objadditonalsettings.txtSmtpServer.Text
                            ElseIf result = DialogResult.Cancel Then
                                ' Cancel lowers the step by one so the increment further down
                                ' cancels it out, and the current step is redrawn. For example,
                                ' leaving step 4 gives 3, then 4 again, so the toggler runs case
                                ' 3, which draws step 4.
                                iCurrentStep = iCurrentStep - 1
                            End If
                        End If
                    End If

                End If
            End If
            ' Runs whether the mail dialog was accepted, cancelled or never shown.
            Call SaveExportOptions(objExportSettings)
            If iCurrentStep >= 3 And iCurrentStep <= 6 Then
                'Check print feature
                If Not blnPrintOptionAlertShown Then
                    ' The flag is set before the prompt, so a No answer still marks the warning as
                    ' shown.
                    If ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked Then
                        blnPrintOptionAlertShown = True
                        iResult = MsgBox("Selecting the Print option will send all pages of the reports directly to the printer using default print settings." & VB.vbCrLf & VB.vbCrLf & "Continue?", CType((MsgBoxStyle.Question + MsgBoxStyle.YesNo), MsgBoxStyle), "SELLETO")
                        If iResult = MsgBoxResult.No Then
                            ' Exiting skips the increment below, so a step lowered by a cancelled
                            ' mail dialog is raised back to its value before the click.
                            If result = DialogResult.Cancel Then iCurrentStep = iCurrentStep + 1
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

		
		' Set while the schedule frame is shown. The task name and run-as name must pass, and a
		' password still equal to "." must be dealt with first.
		If blnCheckTaskInfo Then
			If Not IsValidTask(Trim(TxtTaskName.Text), gTaskSettings.Mode) Then Exit Sub
            If Not IsValidRunAsName(txtRunas.Text) Then Exit Sub
			' With a run-as account, the set-password handler runs and the step is blocked if the
			' password is still "." afterwards. With no account, the password becomes empty.
			If objScheduleInfo.m_strPassword = "." Then
				If txtRunas.Text <> "" Then
					Call cmdSetpassword_Click(cmdSetpassword, New System.EventArgs())
					If objScheduleInfo.m_strPassword = "." Then Exit Sub
				Else
					objScheduleInfo.m_strPassword = ""
				End If
			End If
		End If
		
		' The step never goes past iMaxSteps, so on the last step this leaves it unchanged.
		If iCurrentStep < iMaxSteps Then
			iCurrentStep = iCurrentStep + 1
		End If

        lblInfo.Text = "Step " & CStr(iCurrentStep) & " of " & CStr(iMaxSteps)
		If iCurrentStep > 1 Then
			cmdBack.Enabled = True
		End If

        ' Standard reports use their own frame sequence and skip the category switch.
        If blnIsStandardReport Then
            tvwReports.ImageList = Nothing
            tvwReports.CheckBoxes = True
            ToggleFramesForStandardReport()
            Exit Sub
        End If

        ' Built-in reports choose the tree style and toggler by category. Domain and user resource
        ' reports get checkboxes; permissions reports get images and no checkboxes.
        Select Case GetCurrentReportCategoryID()
            Case BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
                tvwReports.ImageList = Nothing
                tvwReports.CheckBoxes = True
                ToggleFramesForBuitinReport()
            Case BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS
                tvwReports.ImageList = ImgListTvw
                tvwReports.CheckBoxes = False
                ToggleFramesForPermissionsBuiltinReport()
            Case Else
                ' With no matching category, the label asks for one. The category combo is set
                ' from the scheduled task's category: item 1 for domain and user resource reports,
                ' item 2 otherwise.
                lblInfo.Text = STEP_SELECT_REPORT_CATEGORY
                If gTaskSettings.ScheduledReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                    cboReportCategory.SelectedItem = cboReportCategory.Items.Item(1)
                Else
                    cboReportCategory.SelectedItem = cboReportCategory.Items.Item(2)
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Hides every frame, then either finishes the task or shows the frame for the new step, with
    ''' painting of the form frozen meanwhile.
    ''' </summary>
    Private Sub ToggleFramesForBuitinReport()
        Dim bResult As Boolean
        Dim bIsStandardTask As Boolean
        Dim FirstNode As System.Windows.Forms.TreeNode = Nothing
        Dim iTreeViewIndex As Short
        Dim tvwCurrentTreeView As System.Windows.Forms.TreeView = Nothing
        Dim hWnd As System.IntPtr
        ' On Finish the saves below can take time, so the wait cursor is shown.
        If cmdNext.Text = "&Finish" Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        End If
        ' Cleared on each redraw so task details are checked only on clicks made from the schedule
        ' frame, which sets the flag again.
        blnCheckTaskInfo = False

        hWnd = Me.Handle
        ' LockWindowUpdate stops painting of the form while frames switch. Both branches pass 0 to
        ' release it before they end.
        LockWindowUpdate(CInt(hWnd.ToInt32))

        SetActionCaption()
        SetDescription()

        ' All frames start hidden so only the frame chosen below is left visible.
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
            ' The Finish branch saves the schedule, records the task and its report data, and
            ' closes the form.
            fraSummary.Visible = True
            gTaskSettings.IsDirty = True
            gTaskSettings.TaskName = Trim(TxtTaskName.Text)
            objScheduleInfo.m_strTaskName = Trim(TxtTaskName.Text)
            ' Custom data exists when a user-input report index of 0 or above has been recorded.
            gTaskSettings.HasCustomData = (iUserInputRepIdx >= 0)

            objScheduleInfo.m_strTaskParameters = Trim(TxtTaskName.Text)
            mdiARK.msg.Text = "Saving task details..."
            ' The result of the schedule save sets TaskError and decides whether a success message
            ' appears. The later saves run either way.
            bResult = Me.SaveScheduleDetails(gTaskSettings.Mode)
            gTaskSettings.TaskError = Not bResult
            ' New tasks are written to the database. The temp table cleanup gets the task name
            ' when editing and an empty name when creating.
            If gTaskSettings.Mode = "Create" Then
                Call Me.SaveTaskInDB(Trim(TxtTaskName.Text), blnIsStandardReport)
            End If

            If gTaskSettings.Mode <> "Create" Then
                Call Me.CleanUpTempTables(cboReports, blnIsStandardReport, Trim(TxtTaskName.Text), gTaskSettings.HasCustomData)
            Else
                Call Me.CleanUpTempTables(cboReports, blnIsStandardReport, "", gTaskSettings.HasCustomData)
            End If
            ' Export settings are stored for each tree whose report kind was chosen, so with both
            ' kinds both trees are saved.
            If blnDomainReportSelected Then
                Call Me.SaveExportSettingsForSelectedReports(tvwDomainReports, blnIsStandardReport, False)
            End If

            If blnServerReportSelected Then
                Call Me.SaveExportSettingsForSelectedReports(tvwServerReports, blnIsStandardReport, False)
            End If
            bIsStandardTask = IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, True, False)

            ' These flags are reset before gTaskSettings is handed to MoveDataForTaskEx.
            gTaskSettings.HasReportRequiringSharesListSelection = False
            gTaskSettings.HasReportRequiringUsersListSelection = False
            Call MoveDataForTaskEx("Source", gTaskSettings)
            mdiARK.msg.Text = ""
            If bResult Then
                If gTaskSettings.Mode = "Create" Then
                    MsgBox("Task created successfully.", MsgBoxStyle.Information, "SELLETO")
                Else
                    MsgBox(Quotes(Trim(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information, "SELLETO")


                End If
            End If
            ' Painting is released before Close. blnFinishClicked marks that the form is closing
            ' through Finish.
            LockWindowUpdate(0)
            blnFinishClicked = True
            Me.Close()
        Else
            ' Case k-1 draws step k. After Next from step 1, iCurrentStep is 2 and case 1 shows
            ' the host frame.
            Select Case iCurrentStep - 1
                Case 0
                    ' The report tree is filled only once, so returning to step 1 keeps the user's
                    ' checks.
                    If blnIsReportLoaded = False Then
                        Call Me.SelectReportsInTree("unchecked")
                        blnIsReportLoaded = True
                        Call EnableNextButton()
                    End If
                    ' Step 1 has nothing before it, so Back is disabled.
                    cmdBack.Enabled = False
                    fraReports.Visible = True
                    fraReports.BringToFront()

                Case 1
                    ' Once the wizard is past step 1, the category combo is disabled and greyed.
                    cboReportCategory.Enabled = False
                    cboReportCategory.BackColor = SystemColors.Control
                    blnPermisionsReportSelected = False
                    ' Report flags and host trees are rebuilt only when the report selection
                    ' changed; otherwise the earlier state is reused.
                    If blnReportSelChanged Then

                        Call FillComboWithReports()
                        ' The domain flag comes from the children of the domain node. The server
                        ' flag is searched only when the selected built-in report is not the
                        ' domain node.
                        If strSelectedBuiltinReportName = DOMAIN_REPORTS_NODE_KEY Then
                            blnDomainReportSelected = IsChildReportSelected(tvwReports.Nodes.Item(DOMAIN_REPORTS_NODE_KEY).FirstNode, 3)
                        Else
                            blnDomainReportSelected = False
                        End If
                        blnServerReportSelected = False
                        ' When the domain node is the selected report, FirstNode stays Nothing and
                        ' the loop below leaves the server flag False.
                        If strSelectedBuiltinReportName <> DOMAIN_REPORTS_NODE_KEY Then
                            FirstNode = tvwReports.Nodes.Item(0)

                        End If
                        ' Walks the root nodes from the first and stops at the first one with a
                        ' selected child report.
                        While FirstNode Is Nothing = False And blnServerReportSelected = False
                            blnServerReportSelected = IsChildReportSelected(FirstNode, 3)
                            FirstNode = FirstNode.NextNode
                        End While
                        ' Each chosen kind gets its report tree filled and its criteria settings
                        ' saved.
                        If blnDomainReportSelected Then
                            Call Me.EnumerateSelectedDomainReports(False)
                            Call Me.SaveCriteriaSettingsForSelectedReports(tvwDomainReports)
                        End If
                        If blnServerReportSelected Then
                            Call Me.EnumerateSelectedServerReports(False)
                            Call Me.SaveCriteriaSettingsForSelectedReports(tvwServerReports)
                        End If
                    End If
                    ' The step count follows the chosen kinds: both give 7, one gives 6, and none
                    ' leaves 0.
                    iMaxSteps = 0
                    If blnDomainReportSelected And blnServerReportSelected Then
                        iMaxSteps = 7
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        iMaxSteps = 6
                    End If
                    lblInfo.Text = "Step " & CStr(iCurrentStep) & " of " & CStr(iMaxSteps)
                    SetActionCaption()
                    SetDescription()
                    ' Places the action label 10 twips to the right of the step label's right
                    ' edge. The sum is worked out in twips and converted back to pixels.
                    lblAction.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10)
                    ' Domain hosts come first, so the server frame shows here only when no domain
                    ' report is chosen.
                    If blnDomainReportSelected Then
                        fraDomainReport.Visible = True
                        tvwDomainReports.Focus()
                        tvwCurrentTreeView = tvwDomainReports
                        iTreeViewIndex = 0
                    ElseIf blnServerReportSelected Then
                        fraServerReport.Visible = True
                        tvwServerReports.Focus()
                        tvwCurrentTreeView = tvwServerReports
                        iTreeViewIndex = 1
                    End If
                    ' After a selection change, if some report has no host yet, the grid is loaded
                    ' for the selected node of the shown tree.
                    If blnReportSelChanged Then

                        If blnDomainReportSelected = True Or blnServerReportSelected = True Then
                            If Me.IsHostAssignedForAllReports(tvwCurrentTreeView, blnIsStandardReport) = False Then
                                If blnDomainReportSelected Then
                                    Call Me.LoadSelectedDomainsForReport(grdDomains, tvwCurrentTreeView.SelectedNode.Name, blnIsStandardReport)
                                ElseIf blnServerReportSelected = True Then
                                    Call Me.LoadSelectedServersForReport(grdServers, tvwCurrentTreeView.SelectedNode.Name, blnIsStandardReport)
                                End If
                            End If
                        End If
                    End If
                    ' Cleared so the rebuild above runs once per selection change.
                    If blnReportSelChanged Then blnReportSelChanged = False

                ' Step 3 is the server host step when both kinds are chosen and the criteria step
                ' otherwise. The criteria tree is loaded in either case.
                Case 2
                    Call Me.LoadSelectedReportsToReportSettingsTree(tvwCriteriaSettings)
                    If blnDomainReportSelected = True And blnServerReportSelected = True Then
                        fraServerReport.Visible = True
                        tvwServerReports.Focus()
                        tvwCurrentTreeView = tvwServerReports
                        iTreeViewIndex = 1
                        ' The server grid is reloaded only if the server report selection changed.
                        If blnServerReportSelChanged = True Then
                            If Me.IsHostAssignedForAllReports(tvwCurrentTreeView, blnIsStandardReport) = False Then
                                Call Me.LoadSelectedServersForReport(grdServers, tvwServerReports.SelectedNode.Name, blnIsStandardReport)
                            End If
                            blnServerReportSelChanged = False
                        End If
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        fraCriteria.Visible = True
                        tvwCriteriaSettings.Focus()
                    End If
                ' Step 4 is criteria for both kinds and export for one kind. For permissions
                ' reports it is the share-list server frame or export, depending on the list type.
                Case 3
                    If blnDomainReportSelected = True And blnServerReportSelected = True Then
                        fraCriteria.Visible = True
                        tvwCriteriaSettings.Focus()
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        Call LoadExportOptions(objExportSettings)
                        fraExportSettings.Visible = True
                        ' Setting blnSaveExportOptions makes the next click check and save the
                        ' export and mail options.
                        blnSaveExportOptions = True
                        ChkExport.Focus()
                    ElseIf blnPermisionsReportSelected Then
                        If blnUsersListSelectionReportSelected Then
                            fraServerSelForShareList.Visible = True
                        ElseIf blnShareListSelectionReportSelected Then
                            fraExportSettings.Visible = True
                        End If
                    End If
                ' Step 5 is export for both kinds and schedule for one kind.
                Case 4
                    If blnDomainReportSelected = True And blnServerReportSelected = True Then
                        Call LoadExportOptions(objExportSettings)
                        fraExportSettings.Visible = True
                        blnSaveExportOptions = True
                        ChkExport.Focus()
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        ' A new schedule is built only when no saved schedule is picked in
                        ' cboScheduleTask. It gets defaults when creating and the stored task
                        ' details when editing.
                        If cboScheduleTask.SelectedIndex = -1 Then
                            objScheduleInfo = New ScheduleInfo()
                            If gTaskSettings.Mode = "Create" Then
                                Call SetDefaultSchedule(objScheduleInfo)
                            Else
                                Call LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
                            End If

                            Call PrepareLabel()
                        End If
                        fraScheduleSettings.Visible = True
                        ' Makes the next click check the task name, run-as name and password.
                        blnCheckTaskInfo = True
                        TxtTaskName.Focus()
                    End If
                Case 5
                    ' Step 6 is schedule for both kinds and summary for one kind. Permissions
                    ' reports reach export here with a user list, or the summary with a share
                    ' list.
                    If blnDomainReportSelected = True And blnServerReportSelected = True Then
                        If cboScheduleTask.SelectedIndex = -1 Then
                            objScheduleInfo = New ScheduleInfo()
                            If gTaskSettings.Mode = "Create" Then
                                Call SetDefaultSchedule(objScheduleInfo)
                            Else
                                Call LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
                            End If

                            Call PrepareLabel()
                        End If
                        fraScheduleSettings.Visible = True
                        blnCheckTaskInfo = True
                        TxtTaskName.Focus()
                    ElseIf blnDomainReportSelected Or blnServerReportSelected Then
                        Call WriteSummaryReport()
                        fraSummary.Visible = True
                        txtSchedule.Focus()
                    ElseIf blnPermisionsReportSelected Then
                        If blnUsersListSelectionReportSelected Then
                            fraExportSettings.Visible = True
                            ChkExport.Focus()
                            blnSaveExportOptions = True
                        ElseIf blnShareListSelectionReportSelected Then
                            Call WriteSummaryReport()
                            fraSummary.Visible = True
                            txtSchedule.Focus()
                        End If
                    End If
                Case 6
                    ' Step 7 shows the summary for domain or server reports. Permissions reports
                    ' with a user list reach the schedule here.
                    If blnDomainReportSelected Or blnServerReportSelected Then
                        Call WriteSummaryReport()
                        fraSummary.Visible = True
                        txtSchedule.Focus()
                    ElseIf blnPermisionsReportSelected Then
                        If blnUsersListSelectionReportSelected = True Then
                            If cboScheduleTask.SelectedIndex = -1 Then
                                objScheduleInfo = New ScheduleInfo()
                                If gTaskSettings.Mode = "Create" Then
                                    Call SetDefaultSchedule(objScheduleInfo)
                                Else
                                    Call LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
                                End If

                                Call PrepareLabel()
                            End If
                            fraScheduleSettings.Visible = True
                            blnCheckTaskInfo = True
                            TxtTaskName.Focus()
                        End If
                    End If
                Case 7
                    ' Case 7, which is step 8, shows the summary for permissions reports that need
                    ' a user list.
                    If blnPermisionsReportSelected Then
                        If blnUsersListSelectionReportSelected Then
                            Call WriteSummaryReport()
                            fraSummary.Visible = True
                            txtSchedule.Focus()
                        End If
                    End If

            End Select
            ' On the last step the button becomes Finish, so the next click takes the Finish
            ' branch above.
            If iCurrentStep = iMaxSteps Then
                cmdNext.Text = "&Finish"
                blnFinishClicked = False

            End If
            ' The normal cursor and painting come back once the frame switch is done.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            LockWindowUpdate(0)
        End If

    End Sub
End Class
