' Runs the step-by-step wizard for a built-in permissions report on the archive export form, and
' finds a free name for a temporary scheduler task. ToggleFramesForPermissionsBuiltinReport hides
' every frame and then shows the one for the current step. The order of steps depends on whether
' the selected report needs a users and groups list (seven steps) or only a shares list (five
' steps). When the Next button already reads "&Finish", it instead saves the schedule and export
' settings, clears temp tables and closes the form. Form-level flags such as blnReportSelChanged,
' blnSharedFoldersLoaded and the validation flags carry state between calls, so each step relies
' on the earlier steps having run in order.
Imports System.DirectoryServices
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports FenleVex
Imports ArkDomainScanner70
Imports ARKManager70

Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called once per wizard move; the step shown is chosen from iCurrentStep, and the finish path
    ''' is chosen from the Next button's caption, which this method itself sets once the last step
    ''' is reached.
    ''' </summary>
    Private Sub ToggleFramesForPermissionsBuiltinReport()
        Dim blnShowScheduledDate As Boolean
        Dim intRepID As Short
        Dim hWndLock As IntPtr
        Dim strTempTaskName As String
        Dim strTaskName As Object
        Dim blnTaskCreated As Boolean
        Dim blnIsSaved As Boolean
        Dim tn1 As System.Windows.Forms.TreeNode
        Dim tn2 As System.Windows.Forms.TreeNode
        Dim strReportName As String
        Dim tn3 As System.Windows.Forms.TreeNode

        If cmdNext.Text = "&Finish" Then
            Cursor.Current = Windows.Forms.Cursors.WaitCursor
        End If

        ' Only the case that shows the matching frame sets one of these flags back to True, and
        ' the finish path sets none, so after this call at most one of them is True.
        blnCheckTaskInfo = False
        blnSaveExportOptions = False
        blnCheckSharedFolderSelection = False

        ' Screen redraw is frozen while frames are swapped; both exit paths release it with
        ' LockWindowUpdate(0), the finish path before Me.Close and the step path at the end.
        hWndLock = Me.Handle
        LockWindowUpdate(hWndLock.ToInt32)

        SetActionCaptionForPermissionsBuiltinReport()
        SetDescriptionForPermissionsBuiltinReport()

        ' Every frame is hidden first so that the branch below leaves only the frame for the
        ' current step visible.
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

            gTaskSettings.IsDirty = True
            gTaskSettings.TaskName = Trim(TxtTaskName.Text)
            objScheduleInfo.m_strTaskName = Trim(TxtTaskName.Text)

            ' A non-negative iUserInputRepIdx marks the task as carrying custom data, which also
            ' decides what CleanUpTempTables below is told.
            If iUserInputRepIdx >= 0 Then
                gTaskSettings.HasCustomData = True
            Else
                gTaskSettings.HasCustomData = False
            End If

            objScheduleInfo.m_strTaskParameters = Trim(TxtTaskName.Text)

            mdiARK.msg.Text = "Saving task details..."
            ' TaskError is the inverse of the save result, so a failed save is recorded even
            ' though the form still closes below.
            blnIsSaved = SaveScheduleDetails(gTaskSettings.Mode)
            gTaskSettings.TaskError = Not blnIsSaved

            If gTaskSettings.Mode = "Create" Then
                Call SaveTaskInDB(Trim(TxtTaskName.Text), blnIsStandardReport)
            End If

            ' In Create mode the temp tables are cleaned with an empty task name; when editing,
            ' the trimmed task name is passed instead.
            If gTaskSettings.Mode <> "Create" Then
                Call CleanUpTempTables(cboReports, blnIsStandardReport, Trim(TxtTaskName.Text), gTaskSettings.HasCustomData)
            Else
                Call CleanUpTempTables(cboReports, blnIsStandardReport, "", gTaskSettings.HasCustomData)
            End If

            If blnPermisionsReportSelected = True Then
                Call SaveExportSettingsInDB(tvwReports.SelectedNode.Name, blnIsStandardReport, False, tvwReports.SelectedNode.Text, tvwReports.SelectedNode.Text)
            End If

            'a report requiring a users and groups list selection is also a report requiring a shares list selection. Thats why both gTaskSettings.HasReportRequiringUsersListSelection and gTaskSettings.HasReportRequiringSharesListSelection properties are set to 'true' for reports which have an intRepID value of more than 220
            blnShowScheduledDate = IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, True, False)
            ' The report ID is the node name with "Report" removed, and the remainder must convert
            ' to a Short. For example "Report221" gives 221, which sets both flags; "Report210"
            ' gives 210, which sets only the shares flag; 220 exactly, or 200 and below, leaves
            ' both flags as they were.
            If tvwReports.SelectedNode Is Nothing = False Then
                intRepID = Replace(tvwReports.SelectedNode.Name, "Report", "")
                If intRepID > 220 Then
                    gTaskSettings.HasReportRequiringUsersListSelection = True
                    gTaskSettings.HasReportRequiringSharesListSelection = True
                ElseIf intRepID > 200 And intRepID < 220 Then
                    'these reports do not require a user list selection however both the variables for servers list selection need to be initialized
                    gTaskSettings.HasReportRequiringUsersListSelection = False
                    gTaskSettings.HasReportRequiringSharesListSelection = True
                End If
            End If

            MoveDataForTaskEx("Source", gTaskSettings)
            mdiARK.msg.Text = ""

            ' The success message is shown only when the schedule was saved; on failure the form
            ' closes without a message here.
            If blnIsSaved = True Then
                If gTaskSettings.Mode = "Create" Then
                    Call MsgBox("Task created successfully.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
                Else
                    Call MsgBox(Quotes(Trim(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
                End If
            End If

            ' Exit Sub skips the unlock at the end of the method, so the window is unlocked here
            ' before closing.
            LockWindowUpdate(0)
            blnFinishClicked = True

            Me.Close()
            Exit Sub
        End If

        ' iCurrentStep is 1-based, so step 1 is case 0. For users-list reports the steps are
        ' report, user-list server, accounts, shares, export, schedule, summary; for shares-list
        ' reports they are report, shares, export, schedule, summary.
        Select Case iCurrentStep - 1

            Case 0  '---Frame for selecting reports
                ' The report tree is filled only on the first visit, so returning to step 1 keeps
                ' the user's earlier selection.
                If blnIsReportLoaded = False Then
                    SelectReportsInTree("Report")
                    blnIsReportLoaded = True
                    EnableNextButton()
                End If

                cmdBack.Enabled = False

                fraReports.Visible = True
                fraReports.BringToFront()

            Case 1

                ' The category combo is locked once the wizard leaves the report selection step.
                cboReportCategory.Enabled = False
                cboReportCategory.BackColor = System.Drawing.SystemColors.Control

                blnDomainReportSelected = False
                blnServerReportSelChanged = False
                blnPermisionsReportSelected = True

                ' Report-specific setup runs again only when the chosen report changed. Otherwise
                ' the combo, report enumeration and object type from the previous pass are kept.
                If blnReportSelChanged = True Then
                    'If an user has selected a different report from that which was selected last time, so currently selected frame is report selection within cetegory of reports
                    FillComboWithReports()  'We will populate the report combo with the list of reports available in that category

                    'We need to check whether the selected category of reports is for Permissions Reports or for reports in some other category
                    EnumerateSelectedPermissionsReports()

                    'Find out the type of objects for the selected report(Folders/Files/Printers)
                    PermReportObjectType = GetPermReportObjectTypeForID(tvwReports.SelectedNode.Name)

                    If PermReportObjectType = ObjectTypeEnum.ObjectTypeFolders Then
                        lblHideIdenticalPerm.Text = "&Do not display folders that have the same permissions as the parent folder"
                    ElseIf PermReportObjectType = ObjectTypeEnum.ObjectTypeFiles Then
                        lblHideIdenticalPerm.Text = "&Do not display files that have the same permissions as the parent folder"
                    End If
                End If

                'even if the user selects the same report which was earlier selected, this(below) part of the code needs to run
                iMaxSteps = 0

                ' The shared folders collection is created once and then handed to every share
                ' load and save call below and in later steps.
                If colSharedFoldersInfo Is Nothing Then
                    colSharedFoldersInfo = New Collection
                End If

                ' iMaxSteps was just reset to 0, so it always ends up 7 or 5 here, or stays 0 if
                ' neither report flag is set. A users-list report on step 2 shows "Step 2 of 7".
                If blnUsersListSelectionReportSelected = True Then
                    If iMaxSteps = 0 Then iMaxSteps = 7
                ElseIf blnShareListSelectionReportSelected = True Then
                    If iMaxSteps = 0 Then iMaxSteps = 5
                End If

                lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps

                SetActionCaptionForPermissionsBuiltinReport()
                SetDescriptionForPermissionsBuiltinReport()

                ' lblAction is placed 10 twips to the right of lblInfo's right edge; the positions
                ' are converted to twips for the sum and then back to pixels.
                lblAction.Left = TwipsToPixelsX(PixelsToTwipsX((lblInfo.Left)) + PixelsToTwipsX(lblInfo.Width) + 10)

                If blnUsersListSelectionReportSelected = True Then
                    fraServerSelForUserList.Visible = True
                    LoadSelectedServersForObjectEnum(txtUsersListServerName, tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups")
                ElseIf blnShareListSelectionReportSelected = True Then
                    Cursor.Current = Windows.Forms.Cursors.WaitCursor

                    ' Shares are enumerated again only when the host selection changed, but the
                    ' list view is always reloaded from the Enumerator database.
                    If HostSelChangedForObjectEnumeration(tvwReports.SelectedNode.Name, "Reports-Enumeration-Shares", GObj_DataHandler.DBName("Enumerator")) = True Then
                        CollectShares(tvwReports.SelectedNode.Name)
                    End If
                    LoadSharesToListView(lvwFolders, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"), colSharedFoldersInfo)

                    ' The saved folder selection is applied only once per form, so coming back to
                    ' this step does not overwrite the ticks the user changed.
                    If blnSharedFoldersLoaded = False Then
                        LoadSelectedFoldersForReport(lvwFolders, tvwReports.SelectedNode.Name, colSharedFoldersInfo)
                        blnSharedFoldersLoaded = True
                    End If

                    EnableFolderOptionsButtions()

                    Cursor.Current = Windows.Forms.Cursors.Default

                    fraServerSelForShareList.Visible = True
                    blnCheckSharedFolderSelection = True
                    txtFolderPath.Focus()

                    ' When no shares are listed, the domain list dialog is opened as if the user
                    ' had clicked its button.
                    If lvwFolders.Items.Count = 0 Then
                        cmdDomainList_Click(cmdDomainList3, New System.EventArgs())
                    End If
                End If

                If blnReportSelChanged = True Then
                    'In permissions builtin reports current selection is now no longer report selection, as it has just returned from that. Hence blnReportSelChanged has to be set to False
                    blnReportSelChanged = False
                End If

            Case 2

                ' Step 3 for users-list reports loads the accounts. For shares-list reports the
                ' export options frame comes next instead.
                If blnUsersListSelectionReportSelected = True Then
                    Cursor.Current = Windows.Forms.Cursors.WaitCursor
                    If HostSelChangedForObjectEnumeration(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups", GObj_DataHandler.DBName("Enumerator")) = True Then
                        CollectAllUserAndGroupAccounts(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups")
                    End If
                    LoadAvailableAccountsToListView(lvwAccountsList, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"))

                    ' The first available account is selected both before and after the saved
                    ' selections are loaded from TempScheduleInfo.
                    If lvwAccountsList.Items.Count > 0 Then
                        lvwAccountsList.Items(0).Selected = True
                    End If

                    LoadSelectedAccountsFromDB(lvwSelectedAccounts, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("TempScheduleInfo"))

                    If lvwAccountsList.Items.Count > 0 Then
                        lvwAccountsList.Items(0).Selected = True
                    End If

                    Cursor.Current = Windows.Forms.Cursors.Default
                    fraUserListSelection.Visible = True
                ElseIf blnShareListSelectionReportSelected = True Then
                    'objExportSettings must be assigned the default values there as the code for LoadExportOptions
                    LoadExportOptions(objExportSettings)
                    fraExportSettings.Visible = True
                    'The cursor focus needs to be set on a control in the frame and thios part of the code can come in the beginning of the process called from the store export options in database
                    'focus has to be set once and only once
                    ChkExport.Focus()
                    ' Setting this flag marks the export options frame as the one whose values are
                    ' to be stored.
                    blnSaveExportOptions = True
                End If

            Case 3

                ' Step 4 for users-list reports is the share selection, the same work that step 2
                ' does for shares-list reports.
                If blnUsersListSelectionReportSelected = True Then
                    Cursor.Current = Windows.Forms.Cursors.WaitCursor
                    If HostSelChangedForObjectEnumeration(tvwReports.SelectedNode.Name, "Reports-Enumeration-Shares", GObj_DataHandler.DBName("Enumerator")) = True Then
                        CollectShares(tvwReports.SelectedNode.Name)
                    End If
                    LoadSharesToListView(lvwFolders, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"), colSharedFoldersInfo)

                    If blnSharedFoldersLoaded = False Then
                        LoadSelectedFoldersForReport(lvwFolders, tvwReports.SelectedNode.Name, colSharedFoldersInfo)
                        blnSharedFoldersLoaded = True
                    End If

                    EnableFolderOptionsButtions()

                    Cursor.Current = Windows.Forms.Cursors.Default

                    fraServerSelForShareList.Visible = True
                    blnCheckSharedFolderSelection = True

                    If lvwFolders.Items.Count = 0 Then
                        cmdDomainList_Click(cmdDomainList3, New System.EventArgs())
                    End If
                ElseIf blnShareListSelectionReportSelected = True Then
                    ' A new schedule object is built only when no schedule option is picked in the
                    ' combo; Create mode gets defaults, while edit mode reads the existing task by
                    ' its trimmed name.
                    If cboScheduleTask.SelectedIndex = -1 Then
                        objScheduleInfo = New ScheduleInfo

                        If gTaskSettings.Mode = "Create" Then
                            SetDefaultSchedule(objScheduleInfo)
                        Else
                            Call LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
                        End If

                        PrepareLabel()
                    End If

                    fraScheduleSettings.Visible = True
                    blnCheckTaskInfo = True
                    TxtTaskName.Focus()
                End If

            Case 4

                If blnUsersListSelectionReportSelected = True Then
                    'objExportSettings must be assigned the default values there as the code for LoadExportOptions
                    LoadExportOptions(objExportSettings)
                    fraExportSettings.Visible = True

                    'The cursor focus needs to be set on a control in the frame and thios part of the code can come in the beginning of the process called from the store export options in database
                    'focus has to be set once and only once
                    ChkExport.Focus()

                    blnSaveExportOptions = True
                ElseIf blnShareListSelectionReportSelected = True Then
                    ' Folder selections and the hide-identical-permissions option are written to
                    ' TempScheduleInfo before the summary is written.
                    SaveSelectedSharedFolders(lvwFolders, tvwReports.SelectedNode.Name, Trim(TxtTaskName.Text), colSharedFoldersInfo, GObj_DataHandler.DBName("TempScheduleInfo"))
                    SaveFolderPermBuiltinReportLevelOptions(GObj_DataHandler.DBName("TempScheduleInfo"), tvwReports.SelectedNode.Name, chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked)

                    WriteSummaryReport()

                    fraSummary.Visible = True
                    txtSchedule.Focus()
                End If

            Case 5

                ' Users-list reports reach the schedule frame one step later than shares-list
                ' reports.
                If blnUsersListSelectionReportSelected = True Then
                    If cboScheduleTask.SelectedIndex = -1 Then
                        objScheduleInfo = New ScheduleInfo

                        If gTaskSettings.Mode = "Create" Then
                            SetDefaultSchedule(objScheduleInfo)
                        Else
                            Call LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
                        End If

                        PrepareLabel()
                    End If

                    fraScheduleSettings.Visible = True
                    blnCheckTaskInfo = True
                    TxtTaskName.Focus()
                End If

            Case 6
                If blnUsersListSelectionReportSelected = True Then
                    ' The users-list summary step also stores the chosen accounts, which the
                    ' shares-list summary step does not.
                    SaveSelectedSharedFolders(lvwFolders, tvwReports.SelectedNode.Name, Trim(TxtTaskName.Text), colSharedFoldersInfo, GObj_DataHandler.DBName("TempScheduleInfo"))
                    SaveFolderPermBuiltinReportLevelOptions(GObj_DataHandler.DBName("TempScheduleInfo"), tvwReports.SelectedNode.Name, chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked)

                    SaveSelectedAccountsIntoDB(Trim(TxtTaskName.Text), tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("TempScheduleInfo"))

                    WriteSummaryReport()
                    fraSummary.Visible = True
                    txtSchedule.Focus()
                End If
        End Select

        ' Reaching the last step turns Next into Finish, so the next call takes the saving path at
        ' the top.
        If iCurrentStep = iMaxSteps Then
            cmdNext.Text = "&Finish"
            blnFinishClicked = False
        End If

        Cursor.Current = Windows.Forms.Cursors.Default

        LockWindowUpdate(0)

    End Sub

    ''' <summary>
    ''' Returns True with the first free name in strTempTaskName, or False with it left empty when
    ''' the scheduler component cannot be created. Under On Error Resume Next, errors raised later
    ''' in the loop do not stop it.
    ''' </summary>
    Private Function GetUniqueTempTaskName(ByRef strTempTaskName As String) As Boolean
        On Error Resume Next

        Dim obj_SchedComp As Object
        Dim iCtr As Short
        Dim blnContinue As Boolean
        GetUniqueTempTaskName = False
        strTempTaskName = ""
        ' The error state is cleared first so that Err.Number reflects only the CreateObject call.
        Err.Clear()
        ' The scheduler object is used only to test that the component can be created; the name
        ' search itself goes through IsTaskExists.
        obj_SchedComp = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        If Err.Number <> 0 Then
            MsgBox("Unable to load the schedule component. SELLETO may not work properly.", MsgBoxStyle.Critical, "SELLETO")
            WriteToLog(Err.Number, Err.Description, "PowerExport", "GetUniqueTempTaskName")
            Err.Clear()
            Exit Function
        End If
        iCtr = 0
        blnContinue = True
        While blnContinue = True
            ' Counters are tried from 0 upward. If the names for 0 and 1 already exist, the name
            ' built with 2 is returned.
            strTempTaskName = "__@ARKVolatileTask" & CStr(iCtr) & "@__"
            If IsTaskExists(strTempTaskName) = False Then 'Check whether the temprory task exists or not, if exists create a new temprory task name
                blnContinue = False
                Exit While
            End If
            iCtr = iCtr + 1
        End While
        GetUniqueTempTaskName = True
    End Function
End Class
