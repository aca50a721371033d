' Event handlers and helpers for a report wizard form that choose a report category, set export,
' print and email options, pick a schedule and edit report criteria. Changing the category combo
' refills tvwReports and resets the step labels. The export format chosen by the option buttons is
' kept in strExportFormat until SaveExportOptions copies it, with the checkbox states, paths and
' mail fields, into a ReportSettings object. LoadExportOptions copies them back, and its control
' changes set off the same handlers a user's clicks would. The criteria button shows frmCriteria
' and, only when the settings come back dirty, writes the criteria to the TempScheduleInfo
' database.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears all three labels first, then branches on the item data stored with the selected
    ''' entry, not on its index: 1 is a builtin report, 2 a permission builtin report, and any other
    ''' value is handled as no category selected.
    ''' </summary>
    Private Sub cboReportCategory_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReportCategory.SelectedIndexChanged
        Dim iReportCategory As Short
        Dim oTreeNode As System.Windows.Forms.TreeNode

        'This event will be triggered when the report category combobox index changes
        'In this event we need to populate the reports treeview with the reports
        'of the selected category. Also, the action and description for the next
        'steps depends on the report category selected. So set them here.

        lblAction.Text = ""
        lblDescription.Text = ""
        lblInfo.Text = ""


        iReportCategory = VB6.GetItemData(cboReportCategory, cboReportCategory.SelectedIndex)

        If (iReportCategory = 1) Then   'Builtin Report


            'The initial window text does not contain the system name
            lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
            SetActionCaption()
            SetDescription()


            LoadBuiltinReportsEx(iReportCategory, True, "unchecked")

            ' Nodes.Find searches every level by key and (0) takes the first match, so a non-empty
            ' SelectedBuiltinReportName must be the key of a loaded node.
            If (ISEmpty(SelectedBuiltinReportName) = False) Then
                oTreeNode = tvwReports.Nodes.Find(SelectedBuiltinReportName, True)(0)
                tvwReports.SelectedNode = oTreeNode
            End If
            ' The builtin list hides its selection when the tree loses focus; the permission list
            ' below keeps it visible.
            tvwReports.HideSelection = True

        ElseIf (iReportCategory = 2) Then  'Permission - Builtin Report

            'The initial window text does not contain the system name
            lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
            SetActionCaptionForPermissionsBuiltinReport()
            SetDescriptionForPermissionsBuiltinReport()
            LoadBuiltinReportsEx(iReportCategory, False, "Report")

            tvwReports.HideSelection = False

        Else
            lblAction.Text = vbNullString
            lblDescription.Text = DESC_SELECT_REPORT_CATEGORY
            lblInfo.Text = STEP_SELECT_REPORT_CATEGORY

            cmdNext.Enabled = False

            ' LockWindowUpdate stops the tree from repainting while it is cleared and given its
            ' placeholder node; the call with 0 must follow, or the window stays frozen.
            LockWindowUpdate(tvwReports.Handle.ToInt32)
            tvwReports.Nodes.Clear()
            tvwReports.Nodes.Add("No report category selected")
            LockWindowUpdate(0)

        End If

        ' Back is disabled in every branch. EnableNextButton runs last, so its decision overrides
        ' the False set on cmdNext in the no-category branch.
        cmdBack.Enabled = False
        EnableNextButton()

    End Sub
    ''' <summary>
    ''' Hides any tooltip over txttoaddress, then enables or disables the path label and box, the
    ''' Browse button and all six format options to match the checkbox.
    ''' </summary>
    Private Sub ChkExport_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkExport.CheckStateChanged
        Dim blnChecked As Boolean

        If ToolTip1.Active Then
            ToolTip1.Hide(txttoaddress)
        End If

        blnChecked = (ChkExport.CheckState = System.Windows.Forms.CheckState.Checked)

        'If export is checked then enable export directory and export type

        lblExportPath.Enabled = blnChecked
        lblExportType.Enabled = blnChecked
        CmdBrowse.Enabled = blnChecked

        txtExportPath.Enabled = blnChecked
        ' IIf evaluates both OLE colour values and picks one, so the path box shows the Window
        ' colour when enabled and the greyed Control colour when disabled.
        txtExportPath.BackColor = ColorTranslator.FromOle(IIf(blnChecked, ColorTranslator.ToOle(System.Drawing.SystemColors.Window), ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

        OptExportType0.Enabled = blnChecked
        OptExportType1.Enabled = blnChecked
        OptExportType2.Enabled = blnChecked
        OptExportType3.Enabled = blnChecked
        OptExportType4.Enabled = blnChecked
        OptExportType5.Enabled = blnChecked

    End Sub
    ''' <summary>
    ''' blnIsPrintCheckAutomatic works once: when it is set, the next state change only clears it
    ''' and leaves the printer controls alone. This lets code change ChkPrint without running the
    ''' enabling logic.
    ''' </summary>
    Private Sub ChkPrint_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkPrint.CheckStateChanged
        Dim blnChecked As Boolean

        If blnIsPrintCheckAutomatic Then
            blnIsPrintCheckAutomatic = False
            Exit Sub
        End If

        If ToolTip1.Active Then
            ToolTip1.Hide(txttoaddress)
        End If

        blnChecked = (ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked)

        'If print is checked then enable printer combo
        lblPrinter.Enabled = blnChecked
        cboPrinters.Enabled = blnChecked

        cboPrinters.BackColor = ColorTranslator.FromOle(IIf(blnChecked, ColorTranslator.ToOle(System.Drawing.SystemColors.Window), ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

    End Sub
    ''' <summary>
    ''' Checks or unchecks every folder in lvwFolders to match the state of the select-all checkbox.
    ''' </summary>
    Private Sub chkSelectAllFolders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSelectAllFolders.CheckStateChanged
        ModifyListItemCheckState(lvwFolders, chkSelectAllFolders.CheckState = System.Windows.Forms.CheckState.Checked)
    End Sub
    ''' <summary>
    ''' ActivateDlg is given this form's window handle. If it fails or returns an empty string,
    ''' sFolder stays empty and the path already in txtExportPath is kept.
    ''' </summary>
    Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBrowse.Click
        'If error code 6 occur then enclose the dialog show within
        'the on error goto stmt
        On Error Resume Next

        Dim sFolder As String

        sFolder = ActivateDlg(Handle.ToInt32)

        If sFolder <> "" Then
            txtExportPath.Text = sFolder
        End If

    End Sub
    Private Sub cmdSelectAllFolders_Click()

        ModifyListItemCheckState(lvwFolders, True)
    End Sub
    ''' <summary>
    ''' At least one of the user, global group and local group boxes must be checked. Accounts then
    ''' come either from the server selected in tvwReports, using the node's Name as host key, or
    ''' from the computers of a saved scan profile.
    ''' </summary>
    Private Sub cmdShowAccounts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowAccounts.Click

        Dim arrComputer As New List(Of String)

        If chkUser.CheckState = System.Windows.Forms.CheckState.Unchecked And chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked And chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            MsgBox("Select an account type", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
            Exit Sub
        End If

        'User will be allowed any one options. on which basis added accounts will be generating like  
        If optSelectServer.Checked = True Then

            ' This path reads tvwReports.SelectedNode.Name, so a report-tree node must be selected
            ' when the server option is in use.
            CollectAllUserAndGroupAccounts(tvwReports.SelectedNode.Name, "Reports-Enumeration-UserGroups")

            LoadAvailableAccountsToListView(lvwAccountsList, tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("Enumerator"))
        ElseIf optSelectScanProfile.Checked = True Then
            'Option select profile is checked

            If cboSavedProfiles.SelectedItem.ToString <> "--Select a Profile--" Then
                Dim arrSelectedUsers As List(Of String)

                'To get the computername(s) from the scanprofileinfo settings file for selected profile name
                GetComputerListView(cboSavedProfiles.SelectedItem.ToString, arrComputer)
                arrSelectedUsers = New List(Of String)

                HostSelChangedForObjectEnumeration_Profile(arrComputer, "Reports-Enumeration-UserGroups", GObj_DataHandler.DBName("Enumerator"), arrSelectedUsers)

                ' lvwSelectedAccounts is cleared and rebuilt only when the profile yields selected
                ' users; otherwise its current items stay.
                If arrSelectedUsers.Count > 0 Then
                    lvwSelectedAccounts.Items.Clear()
                    CollectAllUserAndGroupAccountsForProfile(arrSelectedUsers)
                End If

                LoadAvailableAccountsToListView_Profile(lvwAccountsList, arrComputer, GObj_DataHandler.DBName("Enumerator"))
            End If
        End If

        ' Selects the first available account, if any, so the list opens with a current item.
        If (lvwAccountsList.Items.Count > 0) Then
            lvwAccountsList.Items(0).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Asks for confirmation before the wizard closes. Closes that are already cancelled, caused by
    ''' the MDI parent closing or by Application.Exit return at once with no prompt.
    ''' </summary>
    Private Sub frmPowerExport_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim msg As String
        Dim canceling As Boolean
        Dim Response As MsgBoxResult

        'First check the reason for invocation of form closing
        If eventArgs.Cancel = True OrElse eventArgs.CloseReason = CloseReason.MdiFormClosing OrElse eventArgs.CloseReason = CloseReason.ApplicationExitCall Then
            'If true is true then simply return ...
            Exit Sub
        End If

        'Disabling the error trap for instance if user close the Power export wizard from
        'the auto arrange meny and then right click on the same meny ...
        On Error Resume Next

        canceling = False 'start off saying that the user is not canceling

        Response = vbYes  'assume that is if given a prompt, they will say Yes.

        ' The prompt is shown only when Finish has not been clicked and the step is between 2 and
        ' iMaxSteps, or the step is 1. In Create mode, step 1 with an empty tvwDomainReports
        ' closes silently. Example: iMaxSteps 5 and step 3 prompts; step 0 never prompts.
        If blnFinishClicked = False Then

            msg = "Are you sure you want to close the Power Export Wizard?"

            If iCurrentStep >= 2 And iCurrentStep <= iMaxSteps Then
                'default the message to leave the wizard
                canceling = True
            Else
                If iCurrentStep = 1 Then
                    'We must be advanced enough to take actions
                    canceling = True

                    If gTaskSettings.Mode = "Create" Then
                        If tvwDomainReports.Nodes.Count = 0 Then
                            canceling = False
                        End If
                    End If
                End If
            End If

            If canceling Then
                ' DefaultButton2 makes No the default answer. Yes clears IsDirty so the close goes
                ' ahead; No sets Cancel and keeps the form open.
                Response = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton2, "SELLETO")

                If Response = MsgBoxResult.Yes Then
                    gTaskSettings.IsDirty = False
                Else
                    eventArgs.Cancel = True
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The label works as the checkbox caption. Checked becomes Unchecked, and any other state,
    ''' Indeterminate included, becomes Checked.
    ''' </summary>
    Private Sub lblHideIdenticalPerm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblHideIdenticalPerm.Click
        If chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Sub
    ''' <summary>
    ''' Each click flips the sort direction and installs a comparer for the clicked column; setting
    ''' ListViewItemSorter re-sorts the items. A list whose Sorting is None matches neither branch
    ''' and stays unsorted.
    ''' </summary>
    Private Sub lvwAccountsList_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwAccountsList.ColumnClick
        Dim O_Item As System.Windows.Forms.ColumnHeader
        O_Item = lvwAccountsList.Columns(eventArgs.Column)

        If lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Descending

            lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwAccountsList.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If

    End Sub
    ''' <summary>
    ''' Double-clicking an available account does what the Add button does, passing the button as
    ''' sender.
    ''' </summary>
    Private Sub lvwAccountsList_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwAccountsList.DoubleClick
        cmdAddAccntToList_Click(cmdAddAccntToList, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Same direction toggle and comparer as the accounts list, applied to lvwFolders.
    ''' </summary>
    Private Sub lvwFolders_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwFolders.ColumnClick
        Dim O_Item As System.Windows.Forms.ColumnHeader
        O_Item = lvwFolders.Columns(eventArgs.Column)

        If lvwFolders.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwFolders.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwFolders.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwFolders.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwFolders.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If
    End Sub
    ''' <summary>
    ''' Same toggle again, applied to the selected-accounts list.
    ''' </summary>
    Private Sub lvwSelectedAccounts_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSelectedAccounts.ColumnClick

        Dim O_Item As System.Windows.Forms.ColumnHeader
        O_Item = lvwSelectedAccounts.Columns(eventArgs.Column)

        If lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending Then
            lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Descending
            lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Descending)
        ElseIf lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Descending Then
            lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending
            lvwSelectedAccounts.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, System.Windows.Forms.SortOrder.Ascending)
        End If

    End Sub
    ''' <summary>
    ''' Only the option being checked is handled, so the option losing its check does not overwrite
    ''' the format. The format is chosen by the sender's TabIndex, 20 to 25, not by the control name
    ''' LoadExportOptions uses, so changing the tab order changes which format an option stores. Any
    ''' other TabIndex leaves strExportFormat unchanged.
    ''' </summary>
    Private Sub OptExportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptExportType1.CheckedChanged, OptExportType0.CheckedChanged, OptExportType2.CheckedChanged, OptExportType3.CheckedChanged, OptExportType5.CheckedChanged, OptExportType4.CheckedChanged
        Dim vExportType As Short
        If eventSender.Checked Then
            vExportType = eventSender.TabIndex
            Select Case vExportType
                Case 20
                    strExportFormat = "HTML"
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
    ''' <summary>
    ''' Copies the wizard's export, print and email choices into the settings object passed ByRef.
    ''' </summary>
    Private Sub SaveExportOptions(ByRef objReportSettings As ReportSettings)

        objReportSettings.ExportReport = (ChkExport.CheckState = System.Windows.Forms.CheckState.Checked)
        objReportSettings.PrintReport = (ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked)
        objReportSettings.ExportPath = txtExportPath.Text.Trim
        objReportSettings.ExportFormat = strExportFormat
        ' The printer name is the text of the selected combo entry.
        objReportSettings.PrinterName = VB6.GetItemString(cboPrinters, cboPrinters.SelectedIndex)

        objReportSettings.EmailReport = (chkemail.CheckState = System.Windows.Forms.CheckState.Checked)

        objReportSettings.SentAddress = txttoaddress.Text.Trim
        ' SentAddress and DisplayName are both taken from the same trimmed recipient text.
        objReportSettings.DisplayName = txttoaddress.Text.Trim
        objReportSettings.EmailFormat = cbofileformat.Text


        ' The SMTP server and sender address come from GetPreviousSettings, not from this form's
        ' controls. Body and subject come from the form fields strmailbody and strmailsubject.
        GetPreviousSettings(objReportSettings.SMTPServer, objReportSettings.FromAddress)

        objReportSettings.MailBody = strmailbody
        objReportSettings.MailSubject = strmailsubject


        If chkcompress.Checked Then
            objReportSettings.ISZIP = True
        Else
            objReportSettings.ISZIP = False
        End If

    End Sub
    ''' <summary>
    ''' Reverses SaveExportOptions. Setting the checkbox states and the option buttons here raises
    ''' their change handlers, which enable the dependent controls and set strExportFormat just as
    ''' user clicks would.
    ''' </summary>
    Private Sub LoadExportOptions(ByRef objReportSettings As ReportSettings)
        Dim sExportFormat As String

        ChkExport.CheckState = IIf(objReportSettings.ExportReport, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        ChkPrint.CheckState = IIf(objReportSettings.PrintReport, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        chkemail.CheckState = IIf(objReportSettings.EmailReport, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        ' Mail details are loaded only when the email option is on, so a report without email
        ' leaves the recipient, format and additional-settings fields as they were.
        If chkemail.CheckState = System.Windows.Forms.CheckState.Checked Then
            txttoaddress.Text = objReportSettings.DisplayName
            cbofileformat.SelectedItem = objReportSettings.EmailFormat

            chkcompress.CheckState = IIf(objReportSettings.ISZIP, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

            objadditonalsettings.txtSmtpServer.Text = objReportSettings.SMTPServer
            objadditonalsettings.txtfromaddress.Text = objReportSettings.FromAddress
            objadditonalsettings.txtmailsubject.Text = objReportSettings.MailSubject
            ' The additional-settings recipient is copied from txttoaddress, which was just filled
            ' from DisplayName.
            objadditonalsettings.txtToaddress.Text = txttoaddress.Text.Trim
            objadditonalsettings.rchmailbody.Text = objReportSettings.MailBody

        End If


        txtExportPath.Text = objReportSettings.ExportPath
        sExportFormat = objReportSettings.ExportFormat

        ' The option is chosen by control name, so OptExportType1 is MDB and OptExportType2 is
        ' CSV. A format matching no option checks nothing, and strExportFormat keeps its previous
        ' value.
        If sExportFormat = "HTML" Then
            OptExportType0.Checked = True
        ElseIf sExportFormat = "MDB" Then
            OptExportType1.Checked = True
        ElseIf sExportFormat = "CSV" Then
            OptExportType2.Checked = True
        ElseIf sExportFormat = "PDF" Then
            OptExportType3.Checked = True
        ElseIf sExportFormat = "XLS" Then
            OptExportType4.Checked = True
        ElseIf sExportFormat = "TIFF" Then
            OptExportType5.Checked = True
        End If

    End Sub
    Private Sub cboScheduleTask_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboScheduleTask.SelectedIndexChanged
        ' Each info frame is shown only for its own schedule type: frames 0 to 3 for indices 0 to
        ' 3 and frame 4 for index 6. Indices 4 and 5 show no frame.
        FrmScheduleInfo0.Visible = cboScheduleTask.SelectedIndex = 0
        FrmScheduleInfo1.Visible = cboScheduleTask.SelectedIndex = 1
        FrmScheduleInfo2.Visible = cboScheduleTask.SelectedIndex = 2
        '3 is for 'Certain weekdays', 6 is 'When logged in'
        FrmScheduleInfo3.Visible = cboScheduleTask.SelectedIndex = 3
        FrmScheduleInfo4.Visible = cboScheduleTask.SelectedIndex = 6

        ' Start time and Advanced apply only to the timed schedules 0 to 3. Example: index 5 hides
        ' every frame and disables both. PrepareLabel then rebuilds the summary text.
        Select Case cboScheduleTask.SelectedIndex
            Case 0, 1, 2, 3
                'Continuous
                dtpStartTime.Enabled = True
                cmdAdvanced.Enabled = True
            Case 4, 5, 6
                'When computer starts, when starts in idle state, when logged on
                dtpStartTime.Enabled = False
                cmdAdvanced.Enabled = False
        End Select
        PrepareLabel()

    End Sub
    Private Sub chkday_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkday1.CheckStateChanged, chkday2.CheckStateChanged, chkday3.CheckStateChanged, chkday4.CheckStateChanged, chkday5.CheckStateChanged, chkday6.CheckStateChanged, chkday0.CheckStateChanged

        ' Day checkbox changes made while the form is still being set up do not rebuild the
        ' schedule label.
        If blnFormInitialized = False Then
            '*** has not been initialized, so exit
            Exit Sub
        End If
        PrepareLabel()

    End Sub
    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvanced.Click

        ' The advanced dialog receives objScheduleInfo before it is shown modally. The label is
        ' rebuilt after the dialog closes.
        frmAdvanced.m_AdvTaskInfo = objScheduleInfo

        frmAdvanced.ShowDialog()
        frmAdvanced = Nothing

        PrepareLabel()
    End Sub
    Private Sub cmdCriteriaSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCriteriaSettings.Click

        Dim objCon As Object

        Dim objReports As Object

        Const msgTitle As String = "SELLETO"
        Dim iReport As Short

        Dim bIsCriteria2Required As Boolean
        Dim sReportName As String
        Dim saCriteria1 As String()
        Dim saCriteria2 As String()
        Dim sCriteriaDescription As String
        Dim saCustomGroupsList As String()

        ' A selected node with children is a group node, not a report, so the button does nothing
        ' for it.
        If Not tvwCriteriaSettings.SelectedNode Is Nothing Then
            If tvwCriteriaSettings.SelectedNode.GetNodeCount(False) > 0 Then Exit Sub
        End If

        ' The report number is the name with "Report" removed, converted implicitly to Short.
        ' Example: "Report150" gives 150. Numbers above 200 have no criteria dialog.
        iReport = Replace(objReportSettings.ReportName, "Report", "")
        If iReport > 200 Then
            MsgBox("Criteria settings do not apply to this report", MsgBoxStyle.Exclamation, msgTitle)
            Exit Sub
        End If

        frmCriteria.gReportSettings = objReportSettings
        frmCriteria.ShowDialog()
        frmCriteria = Nothing

        ' The database is written only when frmCriteria leaves the shared settings marked dirty,
        ' and only if the connection opens.
        If objReportSettings.IsDirty = True Then

            objCon = CreateObject("ADODB.Connection")

            If OpenConnection(objCon, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then

                sReportName = objReportSettings.ReportName

                objReports = New ARKManager70.Reports
                objReports.GObj_DataHandler = GObj_DataHandler

                'Setting up the tab name with value for report type
                GObj_DataHandler.GStr_Tab = "Reports-" & sReportName

                bIsCriteria2Required = objReports.IsCriteria2Required(sReportName)

                ' Criteria lists are stored as pipe-delimited strings; the custom groups list is
                ' comma-delimited.
                saCriteria1 = Split(objReportSettings.Criteria1, "|")

                If Not bIsCriteria2Required Then

                    sCriteriaDescription = objReports.GetCriteriaDescription(sReportName, saCriteria1, , False)

                    Call SaveCriteriaSettingsInDB(objCon, sReportName, saCriteria1, False, sCriteriaDescription, Nothing, Nothing)
                Else

                    saCriteria2 = Split(objReportSettings.Criteria2, "|")

                    sCriteriaDescription = objReports.GetCriteriaDescription(sReportName, saCriteria1, saCriteria2, False)

                    iReport = (Replace(sReportName, "Report", ""))

                    ' When a second criteria list is required, reports numbered below 100 are
                    ' saved without custom groups. Reports above 100, at most 200 after the check
                    ' above, are saved with them.
                    If iReport < 100 Then
                        Call SaveCriteriaSettingsInDB(objCon, sReportName, saCriteria1, False, sCriteriaDescription, _
                                                       saCriteria2, Nothing)
                    ElseIf iReport > 100 And iReport < 300 Then
                        saCustomGroupsList = Split(objReportSettings.CustomGroupsList, ",")

                        Call SaveCriteriaSettingsInDB(objCon, sReportName, saCriteria1, False, sCriteriaDescription, _
                                                       saCriteria2, saCustomGroupsList)
                    End If
                End If


                saCriteria1 = Nothing
                saCriteria2 = Nothing
                saCustomGroupsList = Nothing


                ' The connection is closed before the tree refresh.
                CloseConnection(objCon)

                objReports = Nothing

                ' Calls the node-click handler with a synthetic click on the current node, so the
                ' criteria display reloads from the saved settings.
                tvwCriteriaSettings_NodeClick(tvwCriteriaSettings, New TreeNodeMouseClickEventArgs(tvwCriteriaSettings.SelectedNode, MouseButtons.None, 0, 0, 0))
            End If
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds cboReports from the report tree, resetting iUserInputRepIdx to -1 first. Each
    ''' top-level node is passed to AddCheckedReportsToCombo.
    ''' </summary>
    Private Sub FillComboWithReports()
        Dim oTreeNode As System.Windows.Forms.TreeNode

        iUserInputRepIdx = -1

        cboReports.Items.Clear()

        'Select all the report nodes and add the reports to combo
        For Each oTreeNode In tvwReports.Nodes
            AddCheckedReportsToCombo(oTreeNode)
        Next

    End Sub

End Class
