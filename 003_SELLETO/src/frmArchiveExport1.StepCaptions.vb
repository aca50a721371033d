#Region "Imports"
Imports System.Windows.Forms
Imports System.Drawing
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'Wizard Steps

    'ReportsDescription

    'keep account of each report's export settings

    'current report export settings

    'save report criteria

    'Maximum steps in Wizard (depends on report type selected)

    'Current step in Wizard (depends on report type selected)

    'save option for type of report selected (standard/builtin)

    'save option whether selected type of report is for Domains

    'save option whether selected type of report is for Servers

    'save option whether server report selection has changed

    'save option whether form has been activated

    'save option whether print option for all reports should be automatically checked in save setting stage

    'save option whether Users List Builtin report is selected

    'save option whether Shared Folder List Builtin report is selected

    'save option whether Folder Permissions and members Builtin report is selected


    'save option whether form is initialized

    'save option whether the last clicked button is finish

    'save option whether the print option has been explicitly controlled by customer previously.

#End Region


#Region "Form Events"

    Private Sub frmArchiveExport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        blnFormInitialized = True


        ' A new collection per load, so export settings from another form instance never carry
        ' over.
        colExportSettings = New Collection
        cmdAddFolder.Enabled = False


        'Clear temporary tables
        mMain.GObj_DataHandler.CheckDB("TempScheduleInfo")
        mMain.GObj_DataHandler.CheckDB("Enumerator")

        'Default to selecting reports
        fraReports.Visible = True
        fraDomainReport.Visible = False
        fraServerReport.Visible = False
        fraCriteria.Visible = False
        fraExportSettings.Visible = False
        fraScheduleSettings.Visible = False
        fraSummary.Visible = False

        fraServerSelForUserList.Visible = False
        fraUserListSelection.Visible = False
        fraServerSelForShareList.Visible = False

        'Initialize form
        blnIsPrintCheckAutomatic = False
        blnIgnoreReportClick = False
        blnPrintOptionAlertShown = False

        strDefaultPrinter = ""
        LoadPrinters()

        ' The printer label and list are usable only while printing is
        ' on.
        lblPrinter.Enabled = ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked
        cboPrinters.Enabled = ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked
        ' Switches the list background between the Window and Control colors, so it looks disabled
        ' when printing is off.
        cboPrinters.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(cboPrinters.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

        ' -1 is outside any valid index, so no report starts out chosen.
        iUserInputRepIdx = -1 'initialize

        Me.Text = "Power Export"

        Call SetGridProperties(grdDomains, True, "")
        Call SetGridProperties(grdServers, False, "")

        ' Shares the main window's 16x16 images, so the node image indexes must match that list.
        tvwDomainReports.ImageList = mdiARK.img16by16
        tvwServerReports.ImageList = mdiARK.img16by16
        tvwCriteriaSettings.ImageList = mdiARK.img16by16


        'Initialize variables
        blnFormActivated = False
        blnCheckTaskInfo = False
        blnSaveExportOptions = False
        blnServerReportSelChanged = False



        'Set current Step
        iCurrentStep = 0

        'Set Caption for current step
        lblInfo.Text = "Step " & CStr(iCurrentStep) & " of " & CStr(iMaxSteps)
        ' Places the action caption just after the end of lblInfo, with a 10-twip gap. At 15 twips
        ' per pixel, with lblInfo at Left 8 and Width 100, this gives 1630 twips, about 108.7
        ' pixels, stored as a whole pixel. Because lblInfo's text changes per step,
        ' SetActionCaption repeats this.
        lblAction.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10)
        ' At step 0 this replaces lblInfo with the report-type prompt and clears the action and
        ' description labels, overriding the "Step 0 of" text.
        SetActionCaption()
        SetDescription()

        'Toggle Command button captions
        cmdBack.Text = "<&Back"
        cmdClose.Text = "Cancel"
        cmdNext.Text = "OK"
        ' Stays off until the user makes a selection. Back is hidden as well, since step 0 has
        ' nothing before it.
        cmdNext.Enabled = False 'disable next button unless a selection is done
        cmdBack.Visible = False
        cmdBack.Enabled = False 'disable back button unless next is clicked

        If gTaskSettings.Mode <> "Create" Then
            'disable task name, report type and sheduled report category
            TxtTaskName.ReadOnly = True
            ' In edit mode the saved name is shown read-only. This is also the name used to load
            ' the saved export settings, so in create mode nothing is read until a name exists.
            TxtTaskName.Text = gTaskSettings.TaskName
            cboReportCategory.Enabled = False
            cboReportCategory.BackColor = SystemColors.Control
        End If

        ' Any task type other than Standard checks optReportType1. Only an explicit Builtin type
        ' takes the built-in layout branch below.
        If gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard Then
            optReportType0.Checked = True
        Else
            optReportType1.Checked = True
        End If


        blnCheckSharedFolderSelection = False

        If gTaskSettings.TaskType = TaskTypeEnum.TaskTypeBuiltin Then

            'If BuiltIn Reports are selected

            Me.tvwReports.HideSelection = True
            Me.cboReportCategory.Visible = False
            Me.tvwReports.Top = Me.cboReportCategory.Top
            ' The combo is hidden, so the tree moves up into its place and extends to 1350 twips
            ' above the bottom separator. At 15 twips per pixel that is a 90-pixel margin.
            Me.tvwReports.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.FraBottomsep.Top) - VB6.PixelsToTwipsY(Me.tvwReports.Top) - 1350)

            Call FillComboWithReportCategories(gTaskSettings.ScheduledReportCategory)

            ' Default for new tasks; for permissions tasks in edit mode it is replaced just below
            ' by the stored option.
            chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked

            If gTaskSettings.Mode <> "Create" Then


                'Now we have to handle properly the permissions and members report.
                'cboReportCategory change event should not trigger while loading at form load
                'So read the option from DB and set combo
                If gTaskSettings.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then

                    'Disable ReportCategory for Edit and Create Mode after finish step has been occurred.
                    cboReportCategory.Enabled = False
                    cboReportCategory.BackColor = SystemColors.Control
                    ' When editing a permissions task, the report tree and category are locked, so
                    ' the chosen reports stay as saved.
                    Me.tvwReports.Enabled = False
                    Dim blnStandardFlg As Boolean

                    ' blnStandardFlg starts False, so the box ends up Unchecked unless the call
                    ' sets the flag to True.
                    GetFolderPermBuiltinReportLevelOptions(mMain.GObj_DataHandler.DBName("TempScheduleInfo"), Nothing, blnStandardFlg, gTaskSettings.TaskName)
                    chkHideIdenticalPermissions.CheckState = IIf(blnStandardFlg, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

                End If
            End If

            ' Built-in defaults: no special report flagged yet, no server name, and all three
            ' account kinds included.
            blnUsersListSelectionReportSelected = False
            blnShareListSelectionReportSelected = False
            blnPermisionsReportSelected = False
            txtUsersListServerName.Text = ""
            chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Checked
            chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Checked
            chkUser.CheckState = System.Windows.Forms.CheckState.Checked

            Call InitializeUsersListViews()
            Call InitializeFolderListView(lvwFolders)
        Else

            'If NOT BuiltIn Reports are selected
            Me.tvwReports.HideSelection = True
            Me.cboReportCategory.Visible = False
            Me.tvwReports.Top = Me.cboReportCategory.Top
            Me.tvwReports.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.FraBottomsep.Top) - VB6.PixelsToTwipsY(Me.tvwReports.Top) - 1350)
        End If

        Me.Text = "Archive Export - " & IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, "Standard Reports", "Built-in Reports")

        If gTaskSettings.Mode <> "Create" Then
            Me.Text = Me.Text & " (" & gTaskSettings.TaskName & ")"
        End If

        'Retrieve the export settings stored in schedule DB
        'in case user is modifying an existing task
        LoadExportSettingsFromDB(Trim(TxtTaskName.Text))

        'load all the reports
        blnFinishClicked = False

        ' Runs the Next handler once so the wizard leaves step 0 without a user click. It stays
        ' last, after the task settings, flags and saved export settings above have been set.
        cmdnext_Click(cmdNext, New System.EventArgs())

        mdiARK.msg.Text = ""
    End Sub

    Private Sub LoadExportSettingsFromDB(ByRef strTaskName As String)

        Dim objCon As Object = Nothing
        Dim objRs As Object = Nothing

        ' Reset happens before the empty-name exit, so a new task still starts from default export
        ' settings.
        objExportSettings.Initialize()

        'First reset Export Settings on form
        If Len(Trim(strTaskName)) = 0 Then Exit Sub 'no task name

        objCon = CreateObject("ADODB.Connection")
        If OpenConnection(objCon, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
            objRs = CreateObject("ADODB.Recordset")
            ' Only the first row is read. If rows for this task differ in these columns, DISTINCT
            ' keeps them apart and one of them sets the values.
            If OpenRecordSet(objRs, "select Distinct [Export], [Export Path], [Export Format], [Print], [Printer] from tblscheduledreports Where [TaskName] =  " & Quotes(strTaskName), objCon, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) = True Then
                If Not (objRs.EOF) Then
                    ' Only "Y" counts as set; any other stored value turns export or print off.
                    objExportSettings.ExportReport = (objRs("Export").Value = "Y")
                    objExportSettings.PrintReport = (objRs("Print").Value = "Y")
                    objExportSettings.ExportPath = objRs("Export Path").Value
                    objExportSettings.ExportFormat = objRs("Export Format").Value
                    ' The printer column may be null and falls back to ""; the path and format
                    ' columns are assigned without a fallback.
                    objExportSettings.PrinterName = Nvl(objRs("Printer").Value, "")
                End If
                CloseRecordset(objRs, True)
            End If
            CloseConnection(objCon)
        End If


    End Sub

    ''' <summary>
    ''' Returns True unless some top-level node has no row in tblSchedules whose [STab] equals the
    ''' node's Name. It stops at the first such node and selects it, so the user sees which report
    ''' lacks hosts. An empty tree, or a connection that fails to open, also returns True.
    ''' </summary>
    Private Function IsHostAssignedForAllReports(ByRef TreeView As Object, ByRef blnStandardReport As Boolean) As Boolean
        Dim iCntr As Short
        Dim objCon As Object = Nothing
        Dim strCriteria As String
        Dim rs As Object = Nothing
        ' The wait cursor is restored on every path that returns normally.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        IsHostAssignedForAllReports = True

        strCriteria = "[STab]"
        objCon = CreateObject("ADODB.Connection")

        If OpenConnection(objCon, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
            rs = CreateObject("ADODB.Recordset")


            For iCntr = 0 To TreeView.Nodes.Count - 1 Step 1
                ' The node Name is the key matched against [STab], so nodes must be named with
                ' that value, not only captioned.
                rs = objCon.Execute("Select count(*) as FldCount from tblSchedules where " & strCriteria & " = " & Quotes(TreeView.Nodes(iCntr).Name))
                ' A closed recordset is skipped, so that node does not count as missing hosts.
                If rs.state Then
                    If (rs("FldCount").Value = 0) Then
                        IsHostAssignedForAllReports = False
                        TreeView.SelectedNode = TreeView.nodes(iCntr)
                        Exit For
                    End If
                End If
            Next

            CloseConnection(objCon)
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Function

    ''' <summary>
    ''' Chooses the step label from the step number and three flags. Analysis reports have both
    ''' domain and server flags set and get an extra server step at 3. Standard reports have no
    ''' criteria step, so they reach schedule and summary one step earlier. Built-in single scope
    ''' runs 1 reports, 2 domains or servers, 3 criteria, 4 export, 5 schedule, 6 summary. Standard
    ''' single scope runs 1, 2, 3 export, 4 schedule, 5 summary. Built-in analysis runs 3 servers, 4
    ''' criteria, 5 export, 6 schedule, 7 summary.
    ''' </summary>
    Private Sub SetActionCaption()

        If iCurrentStep = 0 Then
            lblAction.Text = vbNullString
            lblDescription.Text = vbNullString
            lblInfo.Text = STEP_SELECT_REPORTTYPE
        ElseIf iCurrentStep = 1 Then
            lblAction.Text = STEP_SELECT_REPORT
        ElseIf iCurrentStep = 2 Then
            ' When both flags are set, step 2 shows the domain caption; the server pass follows at
            ' step 3.
            If (blnDomainReportSelected = True) Then
                lblAction.Text = STEP_SELECT_DOMAIN
            Else
                lblAction.Text = STEP_SELECT_SERVER
            End If

        ElseIf iCurrentStep = 3 Then
            'Skip "Scope of Reports" step, if Analysis reports is selected
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                'Analysis reports is selected
                lblAction.Text = STEP_SELECT_SERVER
            ElseIf (blnIsStandardReport = True) Then
                lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
            Else
                lblAction.Text = STEP_SPECIFY_CRITERIA
            End If

        ElseIf iCurrentStep = 4 Then
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                'Second Step of Analysis Reports
                If blnIsStandardReport = True Then
                    lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
                Else
                    lblAction.Text = STEP_SPECIFY_CRITERIA
                End If
            Else
                If blnIsStandardReport = True Then
                    lblAction.Text = STEP_SPECIFY_SCHEDULE
                Else
                    lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
                End If
            End If

        ElseIf iCurrentStep = 5 Then
            'step 5: Export/Print options
            'If single (Standard Non-Multiple Domain Reports) - Specify Schedule
            ' First step of Analysis Report to be ignored
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                'Second Step of Analysis Reports
                If blnIsStandardReport = True Then
                    lblAction.Text = STEP_SPECIFY_SCHEDULE
                Else
                    lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
                End If
            Else
                If blnIsStandardReport = True Then
                    lblAction.Text = STEP_TASK_SUMMARY
                Else
                    lblAction.Text = STEP_SPECIFY_SCHEDULE
                End If
            End If
        ElseIf iCurrentStep = 6 Then
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                'First Step of Analysis Reports
                If blnIsStandardReport = True Then
                    lblAction.Text = STEP_TASK_SUMMARY
                Else
                    lblAction.Text = STEP_SPECIFY_SCHEDULE
                End If
            Else
                ' Standard single-scope reports have no step 6, so the label is left as it was.
                If blnIsStandardReport = False Then
                    lblAction.Text = STEP_TASK_SUMMARY
                End If
            End If

        ElseIf iCurrentStep = 7 Then
            'step 7: Summary (Optional)
            ' First step of Analysis Report to be ignored
            'Last step of Analysis Reports hence do not check for blnIsStandardReport = false
            If blnIsStandardReport = False Then
                lblAction.Text = STEP_TASK_SUMMARY
            End If
        End If

        'resets label position
        lblAction.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10)
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        Me.Close()
    End Sub


    ''' <summary>
    ''' At step 1 only two categories set a description; any other category keeps the previous text.
    ''' </summary>
    Private Sub SetDescription()

        If iCurrentStep = 1 Then

            Dim iCurrCategory As BuiltinReportCategoryEnum = GetCurrentReportCategoryID()

            If iCurrCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                lblDescription.Text = DESC_SELECT_REPORT & Space(1) & DESC_SELECT_MULTIPLE_REPORTS
            ElseIf iCurrCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown Then
                lblDescription.Text = DESC_SELECT_REPORT
            End If

        ElseIf iCurrentStep = 2 Then
            If (blnDomainReportSelected = True) Then 'if domain report selected
                lblDescription.Text = DESC_SELECT_DOMAIN
            Else
                lblDescription.Text = DESC_SELECT_SERVER
            End If

        ElseIf iCurrentStep = 3 Then
            'Skip the Step 3: Scope of Report
            'This step is applicable only for the first step of the Analysis Report
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                'Analysis report is selected
                lblDescription.Text = DESC_SELECT_SERVER
            Else
                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
                Else
                    lblDescription.Text = DESC_SPECIFY_CRITERIA
                End If
            End If
        ElseIf iCurrentStep = 4 Then
            'First Step of Analysis Reports (Optional)
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
                Else
                    lblDescription.Text = DESC_SPECIFY_CRITERIA
                End If
            Else
                ' step 4: Specify Schedule OR Export/Print Options BASED on the SERVER selection!

                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_SPECIFY_SCHEDULE
                Else
                    lblDescription.Text = "Specify export and/or print settings for the following reports (Optional). " & vbNewLine & "Double click on a report or click Edit."
                    lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
                End If
            End If

        ElseIf iCurrentStep = 5 Then
            'First Step of Analysis Reports (Optional)
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_SPECIFY_SCHEDULE
                Else
                    lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
                End If
            Else
                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_TASK_SUMMARY
                Else
                    lblDescription.Text = DESC_SPECIFY_SCHEDULE
                End If
            End If
        ElseIf iCurrentStep = 6 Then
            'First Step of Analysis Reports (Optional)
            If blnDomainReportSelected = True _
                And blnServerReportSelected = True Then
                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_TASK_SUMMARY
                Else
                    lblDescription.Text = DESC_SPECIFY_SCHEDULE
                End If
            Else
                If Not blnIsStandardReport = True Then
                    lblDescription.Text = DESC_TASK_SUMMARY
                End If
            End If
        ElseIf iCurrentStep = 7 Then
            If Not blnIsStandardReport = True Then
                lblDescription.Text = DESC_TASK_SUMMARY
            End If
        End If

    End Sub

    ''' <summary>
    ''' Never goes below step 1, so Back cannot return to the report-type choice at step 0.
    ''' </summary>
    Private Sub cmdback_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click

        'Move to the last screen selected here
        If iCurrentStep > 1 Then
            iCurrentStep = iCurrentStep - 1
        End If

        'Toggle command button caption
        lblInfo.Text = "Step " & CStr(iCurrentStep) & " of " & CStr(iMaxSteps)
        ' Next may have read OK or another caption on a later step; going back always restores
        ' Next.
        cmdNext.Text = "&Next>"

        Call EnableNextButton()

        ' Standard reports use one frame layout. Built-in reports switch frames by category, and
        ' categories other than these two leave the frames unchanged.
        If blnIsStandardReport Then

            Call ToggleFramesForStandardReport()

        Else
            'Call the Appropriate display frames depending on the builtin report selected
            'this has to be done separately because depending on the value retrieved in the combo
            'different display frames need to be processed

            Dim iCurrCategory As BuiltinReportCategoryEnum = GetCurrentReportCategoryID()

            If iCurrCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                Call ToggleFramesForBuitinReport()
            ElseIf iCurrCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
                Call ToggleFramesForPermissionsBuiltinReport()

            End If
        End If

    End Sub

#End Region

End Class
