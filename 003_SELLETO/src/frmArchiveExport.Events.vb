Option Strict Off
Option Explicit On
Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

#Region " Form and control events "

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

        ' The mail server and sender come from the previous settings, and the e-mail controls
        ' follow the E-mail box. The users-list step offers the saved scan profiles.
        SetInitialEmailSettings()
        EmailControls(chkemail.CheckState = System.Windows.Forms.CheckState.Checked)
        LoadSavedProfiles(cboSavedProfiles)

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
        lblAction.Left = Compatibility.VB6.TwipsToPixelsX(Compatibility.VB6.PixelsToTwipsX(lblInfo.Left) + Compatibility.VB6.PixelsToTwipsX(lblInfo.Width) + 10)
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
            Me.tvwReports.Height = Compatibility.VB6.TwipsToPixelsY(Compatibility.VB6.PixelsToTwipsY(Me.FraBottomsep.Top) - Compatibility.VB6.PixelsToTwipsY(Me.tvwReports.Top) - 1350)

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
            Me.tvwReports.Height = Compatibility.VB6.TwipsToPixelsY(Compatibility.VB6.PixelsToTwipsY(Me.FraBottomsep.Top) - Compatibility.VB6.PixelsToTwipsY(Me.tvwReports.Top) - 1350)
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

    Private Sub cmdDomainList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDomainList2.Click, cmdDomainList3.Click, cmdDomainList0.Click, cmdDomainList1.Click
        Dim blnAllowUserSel As Boolean
        Dim blnIsSharesReport As Boolean
        ' The button's TabIndex picks the mode: 7 means domain reports, 53 means user and group
        ' selection, 65 means shared folders, and any other value means server reports. Changing
        ' the tab order in the designer changes what each button does.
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
        If oTreeView.SelectedNode IsNot Nothing Then
            ' The report name passed on is the node text and the node name joined by "|".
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
                ' Outside step 2, or when no domain report is selected, LoadOnlyDomain keeps the
                ' value ReportInfo gives it.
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
        If blnIsDomainReport Then
            If Not tvwDomainReports.SelectedNode Is Nothing Then
                tvwDomainReports_NodeClick(tvwDomainReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwDomainReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        ElseIf blnAllowUserSel Then
            If oTreeView.SelectedNode IsNot Nothing Then
                LoadSelectedServersForObjectEnum(txtUsersListServerName, oTreeView.SelectedNode.Name, "Reports-Enumeration-UserGroups")
            End If
        ElseIf blnIsSharesReport Then
            ' Repaints before the share collection blocks the UI, then shows a wait cursor until
            ' the list view is filled.
            If tvwReports.SelectedNode IsNot Nothing Then
                Me.Refresh()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' Shares are collected again only when the host selection has changed. The list view
                ' is reloaded either way.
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

    Private Sub cmdMonths_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMonths.Click
        ' The months dialog gets objScheduleInfo. The label is rebuilt afterwards to show any
        ' change.
        frmMonths.m_TaskMonthsSel = objScheduleInfo
        frmMonths.ShowDialog()
        PrepareLabel()
    End Sub

    Private Sub cmdSetpassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetpassword.Click

        ' Assign the task settings object to the form.
        frmPassword.m_TaskPWD = objScheduleInfo
        With frmPassword
            ' Places the password dialog just under the scheduled task label. The sums are done in
            ' twips, and +15 twips is one pixel at 96 DPI.
            .Top = Compatibility.VB6.TwipsToPixelsY(Compatibility.VB6.PixelsToTwipsY(Me.Top) + (Compatibility.VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - Compatibility.VB6.PixelsToTwipsY(fraScheduleSettings.Height)) + (Compatibility.VB6.PixelsToTwipsY(lblScheduledTask.Top) + Compatibility.VB6.PixelsToTwipsY(lblScheduledTask.Height)) + 15)
            ' The +30 twips is a two-pixel inset at 96 DPI.
            .Left = Compatibility.VB6.TwipsToPixelsX(Compatibility.VB6.PixelsToTwipsX(Me.Left) + Compatibility.VB6.PixelsToTwipsX(fraScheduleSettings.Left) + Compatibility.VB6.PixelsToTwipsX(lblScheduledTask.Left) + 30)
            .ShowDialog()
        End With
        ' Releases the default instance so the next password dialog starts from a new form.
        My.Forms.frmPassword = Nothing
        Me.Refresh()
    End Sub

    Private Sub DtpOnce_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DtpOnce.ValueChanged
        PrepareLabel()
    End Sub

    Private Sub LoadPrinters()

        ' An error while listing printers leaves the list partly filled. The checks below still
        ' run.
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
            ' With no printers installed, printing cannot be chosen, so the print controls are
            ' disabled and greyed.
            ChkPrint.Enabled = False
            ChkPrint.BackColor = System.Drawing.SystemColors.Control
            cboPrinters.Enabled = False
            cboPrinters.BackColor = System.Drawing.SystemColors.Control
            lblPrinter.Enabled = False
        End If

        ' The stored printer is the first installed one in the enumeration order. It is not looked
        ' up as the system default.
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count >= 1 Then
            strDefaultPrinter = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(0)
        End If

    End Sub

    Private Sub frmArchiveExport_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Only the first activation refreshes the form. Later activations do nothing.
        If blnFormActivated Then Exit Sub
        blnFormActivated = True
        Me.Refresh()
    End Sub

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
        Dim iHostOption As Integer
        Dim strProfileName As String = ""

        If cmdNext.Text = "&Finish" Then
            Cursor.Current = Windows.Forms.Cursors.WaitCursor
        End If

        ' These flags are cleared on every call and set again only by the step that shows
        ' their panel, so at most one of them is True and it matches the visible panel.
        blnCheckTaskInfo = False
        blnSaveExportOptions = False
        blnCheckSharedFolderSelection = False

        ' Window redraw is locked while panels are swapped. Every exit must call
        ' LockWindowUpdate(0), which is why the Finish branch releases it before its early
        ' Exit Sub.
        hWndLock = Me.Handle
        LockWindowUpdate(hWndLock.ToInt32)

        SetActionCaptionForPermissionsBuiltinReport()
        SetDescriptionForPermissionsBuiltinReport()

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

        ' The Finish text is set only when the last step is shown (see below). The next call
        ' therefore saves and closes instead of moving to another panel.
        If cmdNext.Text = "&Finish" Then
            fraSummary.Visible = True

            gTaskSettings.IsDirty = True
            gTaskSettings.TaskName = Trim(TxtTaskName.Text)
            objScheduleInfo.m_strTaskName = Trim(TxtTaskName.Text)

            ' A negative index means there is no user-input report, so the task is saved
            ' without custom data.
            If iUserInputRepIdx >= 0 Then
                gTaskSettings.HasCustomData = True
            Else
                gTaskSettings.HasCustomData = False
            End If

            objScheduleInfo.m_strTaskParameters = Trim(TxtTaskName.Text)

            mdiARK.msg.Text = "Saving task details..."
            blnIsSaved = SaveScheduleDetails(gTaskSettings.Mode)
            ' A failed save is recorded only in TaskError. No message box is shown for it
            ' below.
            gTaskSettings.TaskError = Not blnIsSaved

            If gTaskSettings.Mode = "Create" Then
                Call SaveTaskInDB(Trim(TxtTaskName.Text), blnIsStandardReport)
            End If

            ' In Create mode the task is saved to the database first and the temp tables are
            ' cleaned with an empty task name. Other modes clean them under the task name.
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
            If tvwReports.SelectedNode Is Nothing = False Then
                ' The node name must be "Report" followed by a number; the rest converts to a
                ' Short. For example, "Report221" gives 221 and sets both flags, while
                ' "Report205" sets only the shares flag. IDs of 200 or less, and exactly 220,
                ' leave both properties as they were.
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

            If blnIsSaved = True Then
                If gTaskSettings.Mode = "Create" Then
                    Call MsgBox("Task created successfully.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
                Else
                    Call MsgBox(Quotes(Trim(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
                End If
            End If

            LockWindowUpdate(0)
            ' This is set before Close so it is already True when closing handlers run.
            blnFinishClicked = True

            Me.Close()
            Exit Sub
        End If

        ' iCurrentStep is 1-based, so step 1 is case 0. A users-list report runs report,
        ' user-list server, accounts, shares, export, schedule and summary (7 steps). A
        ' share-list report runs report, shares, export, schedule and summary (5 steps).
        Select Case iCurrentStep - 1

            Case 0  '---Frame for selecting reports
                ' The report tree is filled only once. Later visits to step 1 keep the user's
                ' selection.
                If blnIsReportLoaded = False Then
                    SelectReportsInTree("Report")
                    blnIsReportLoaded = True
                    EnableNextButton()
                End If

                ' The first step has no earlier panel to return to.
                cmdBack.Enabled = False

                fraReports.Visible = True
                fraReports.BringToFront()

            Case 1

                ' The category is locked once the wizard moves past report selection.
                cboReportCategory.Enabled = False
                cboReportCategory.BackColor = System.Drawing.SystemColors.Control

                blnDomainReportSelected = False
                blnServerReportSelChanged = False
                blnPermisionsReportSelected = True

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

                If colSharedFoldersInfo Is Nothing Then
                    colSharedFoldersInfo = New Collection
                End If

                If blnUsersListSelectionReportSelected = True Then
                    If iMaxSteps = 0 Then iMaxSteps = 7
                ElseIf blnShareListSelectionReportSelected = True Then
                    If iMaxSteps = 0 Then iMaxSteps = 5
                End If

                lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps

                SetActionCaptionForPermissionsBuiltinReport()
                SetDescriptionForPermissionsBuiltinReport()

                ' lblAction is placed 10 twips right of lblInfo. At 96 DPI (15 twips per
                ' pixel), lblInfo at Left 8 with Width 100 gives 1620 + 10 twips, about 108.7
                ' pixels.
                lblAction.Left = Compatibility.VB6.TwipsToPixelsX(Compatibility.VB6.PixelsToTwipsX((lblInfo.Left)) + Compatibility.VB6.PixelsToTwipsX(lblInfo.Width) + 10)

                If blnUsersListSelectionReportSelected = True Then
                    fraServerSelForUserList.Visible = True
                    LoadSelectedServersForObjectEnum(txtUsersListServerName, tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups")

                    ' The hosts of this step came from a server or a scan profile (HostOption 2); a
                    ' saved profile choice is shown again.
                    LoadSelectedProfileForObjectEnum(iHostOption, tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups", strProfileName)
                    If iHostOption = 2 Then
                        If cboSavedProfiles.FindStringExact(strProfileName) > 0 Then cboSavedProfiles.SelectedIndex = cboSavedProfiles.FindStringExact(strProfileName)
                        optSelectScanProfile.Checked = True
                    End If
                ElseIf blnShareListSelectionReportSelected = True Then
                    Cursor.Current = Windows.Forms.Cursors.WaitCursor

                    ' Shares are enumerated again only when the host selection changed. The
                    ' list view is refilled from the Enumerator database on every visit.
                    If HostSelChangedForObjectEnumeration(tvwReports.SelectedNode.Name, "Reports-Enumeration-Shares", GObj_DataHandler.DBName("Enumerator")) = True Then
                        CollectShares(tvwReports.SelectedNode.Name)
                    End If
                    LoadSharesToListView(lvwFolders, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"), colSharedFoldersInfo)

                    ' Saved folder choices are applied only on the first visit. Later visits
                    ' keep the user's current checks after the list is reloaded.
                    If blnSharedFoldersLoaded = False Then
                        LoadSelectedFoldersForReport(lvwFolders, tvwReports.SelectedNode.Name, colSharedFoldersInfo)
                        blnSharedFoldersLoaded = True
                    End If

                    EnableFolderOptionsButtions()

                    Cursor.Current = Windows.Forms.Cursors.Default

                    fraServerSelForShareList.Visible = True
                    blnCheckSharedFolderSelection = True
                    txtFolderPath.Focus()

                    ' With no shares listed, the domain browse opens as if cmdDomainList3 had
                    ' been clicked.
                    If lvwFolders.Items.Count = 0 Then
                        cmdDomainList_Click(cmdDomainList3, New System.EventArgs())
                    End If
                End If

                ' Report selection has now been consumed, so later Next and Back passes skip
                ' the report reload above.
                If blnReportSelChanged = True Then
                    'In permissions builtin reports current selection is now no longer report selection, as it has just returned from that. Hence blnReportSelChanged has to be set to False
                    blnReportSelChanged = False
                End If

            Case 2

                If blnUsersListSelectionReportSelected = True Then
                    Cursor.Current = Windows.Forms.Cursors.WaitCursor
                    If HostSelChangedForObjectEnumeration(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups", GObj_DataHandler.DBName("Enumerator")) = True Then
                        CollectAllUserAndGroupAccounts(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups")
                    End If
                    LoadAvailableAccountsToListView(lvwAccountsList, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"))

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
                    blnSaveExportOptions = True
                End If

            Case 3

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
                    ' The schedule is built only while the combo has no selection (-1). Coming
                    ' back to this step keeps the user's edits instead of reloading defaults
                    ' or saved details.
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
                    ' Folder choices and the hide-identical option are written to
                    ' TempScheduleInfo before the summary is built from it.
                    SaveSelectedSharedFolders(lvwFolders, tvwReports.SelectedNode.Name, Trim(TxtTaskName.Text), colSharedFoldersInfo, GObj_DataHandler.DBName("TempScheduleInfo"))
                    SaveFolderPermBuiltinReportLevelOptions(GObj_DataHandler.DBName("TempScheduleInfo"), tvwReports.SelectedNode.Name, chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked)

                    WriteSummaryReport()

                    fraSummary.Visible = True
                    txtSchedule.Focus()
                End If

            Case 5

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
                    ' The users-list path also stores the selected accounts before writing the
                    ' summary.
                    SaveSelectedSharedFolders(lvwFolders, tvwReports.SelectedNode.Name, Trim(TxtTaskName.Text), colSharedFoldersInfo, GObj_DataHandler.DBName("TempScheduleInfo"))
                    SaveFolderPermBuiltinReportLevelOptions(GObj_DataHandler.DBName("TempScheduleInfo"), tvwReports.SelectedNode.Name, chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked)

                    SaveSelectedAccountsIntoDB(Trim(TxtTaskName.Text), tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("TempScheduleInfo"))

                    WriteSummaryReport()
                    fraSummary.Visible = True
                    txtSchedule.Focus()
                End If
        End Select

        ' Reaching the last step switches Next to Finish and clears blnFinishClicked until the
        ' save branch runs.
        If iCurrentStep = iMaxSteps Then
            cmdNext.Text = "&Finish"
            blnFinishClicked = False
        End If

        Cursor.Current = Windows.Forms.Cursors.Default

        LockWindowUpdate(0)

    End Sub

#End Region
End Class
