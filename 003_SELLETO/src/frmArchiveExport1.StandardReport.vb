' Drives a step-by-step wizard that builds a report task: ToggleFramesForStandardReport hides
' every frame, then shows the one for iCurrentStep, and on Finish saves the schedule, the task row
' and the export settings before closing the form. There are 5 steps, or 6 when both domain and
' server reports are chosen, so steps 3 to 5 show different frames depending on those two flags.
' Helper routines copy the checked report nodes from tvwReports into the domain and server trees,
' and the selection-changed flags limit that rebuilding to calls made after the choice changes.
' Closing the form releases the settings objects and empties the shared collections.
Partial Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the frame for iCurrentStep, or commits the task when the Next button caption is
    ''' "&amp;Finish". The caller sets iCurrentStep before calling, and the caption alone decides
    ''' which of the two branches runs.
    ''' </summary>
    Private Sub ToggleFramesForStandardReport()
        '''''*************************To set each frame visibility at single click********************'
        Dim blnStealthMode As Boolean
        Dim strTaskName As String
        Dim tmp As Object
        Dim bCleanTaskDatabase As Boolean
        Dim blnRes As Boolean
        Dim lCounter As Short
        Dim tmpTV As System.Windows.Forms.TreeView
        Dim lResult As IntPtr
        Static iSummaryStep As Short
        Static iUserListStep As Short
        Dim tmpNode As System.Windows.Forms.TreeNode
        Dim tmpGrid As DataGridView
        ' The wait cursor is set only on the finish path; that path ends by closing the form, so
        ' only the step path resets the cursor further down.
        If cmdNext.Text = "&Finish" Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        End If
        ' Cleared on every call; only the schedule-settings step sets it back to True.
        blnCheckTaskInfo = False
        ' added to show the selected tab values in summary page.

        lResult = Me.Handle

        ' Locking redraw on the form handle stops the frames from flickering while they are hidden
        ' and shown; both branches release it with LockWindowUpdate(0).
        Call LockWindowUpdate(lResult.ToInt32)

        SetActionCaption()
        SetDescription()

        ' Every frame is hidden first, so only the frame picked below stays visible.
        fraReportType.Visible = False
        fraReports.Visible = False
        fraDomainReport.Visible = False
        fraServerReport.Visible = False
        fraExportSettings.Visible = False
        fraCriteria.Visible = False
        fraScheduleSettings.Visible = False
        fraSummary.Visible = False
        fraServerSelForUserList.Visible = False
        fraUserListSelection.Visible = False
        fraServerSelForShareList.Visible = False
        If cmdNext.Text = "&Finish" Then
            fraSummary.Visible = True
            gTaskSettings.IsDirty = True 'Changes done in task setting will not be reflected as it is directly accessed.
            '+++ Here we get everything we need and continue with creating a task...
            gTaskSettings.TaskName = Trim(TxtTaskName.Text)

            objScheduleInfo.m_strTaskName = Trim(TxtTaskName.Text)
            gTaskSettings.TaskType = IIf(blnIsStandardReport = True, TaskTypeEnum.TaskTypeStandard, TaskTypeEnum.TaskTypeBuiltin)
            objScheduleInfo.m_strTaskParameters = Trim(TxtTaskName.Text)
            mdiARK.msg.Text = "Saving task details..."

            ' The schedule result decides TaskError. In Create mode SaveTaskInDB may set TaskError
            ' on failure, so blnRes is read back from it, and a failed insert suppresses the
            ' success message even when the schedule was saved.
            blnRes = SaveScheduleDetails(gTaskSettings.Mode)

            gTaskSettings.TaskError = Not blnRes
            If gTaskSettings.Mode = "Create" Then
                SaveTaskInDB(Trim(TxtTaskName.Text), blnIsStandardReport)
                blnRes = Not gTaskSettings.TaskError
            End If

            ' In Create mode the task name is not passed to the cleanup.
            If gTaskSettings.Mode <> "Create" Then
                'Then only call the CleanUpTempTables procedure
                CleanUpTempTables(cboReports, blnIsStandardReport, Trim(TxtTaskName.Text), gTaskSettings.HasCustomData)
            Else
                CleanUpTempTables(cboReports, blnIsStandardReport, "", gTaskSettings.HasCustomData)
            End If

            ' Export settings are saved from each report tree that was used in this wizard run.
            If blnDomainReportSelected Then
                SaveExportSettingsForSelectedReports(tvwDomainReports, blnIsStandardReport, False)
            End If

            If blnServerReportSelected Then
                SaveExportSettingsForSelectedReports(tvwServerReports, blnIsStandardReport, False)
            End If


            bCleanTaskDatabase = IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, True, False)
            gTaskSettings.HasReportRequiringSharesListSelection = False
            gTaskSettings.HasReportRequiringUsersListSelection = False

            MoveDataForTaskEx("Source", gTaskSettings)

            mdiARK.msg.Text = ""

            ' No message is shown on failure; errors are only written to the log by the save
            ' routines.
            If blnRes Then
                If gTaskSettings.Mode = "Create" Then
                    MsgBox("Task created successfully.", MsgBoxStyle.Information, "SELLETO")
                Else
                    MsgBox(Quotes(Trim(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information, "SELLETO")
                End If
            End If

            Call LockWindowUpdate(0)

            ' Set just before closing; it goes back to False whenever the last step is reached.
            blnFinishClicked = True

            Me.Close()
        Else

            Select Case iCurrentStep
                Case 1
                    ' The report tree is built only the first time step 1 is shown, and
                    ' blnIsReportLoaded keeps a return to this step from rebuilding it.
                    If blnIsReportLoaded = False Then
                        LoadStandardReports()
                        SelectReportsInTree("unchecked")
                        EnableNextButton()
                        blnIsReportLoaded = True
                    End If
                    cmdBack.Enabled = False
                    fraReports.Visible = True
                    fraReports.BringToFront()
                Case 2
                    ' Runs only after the report selection changed. The two flags and the step
                    ' count are worked out again. For example, with domain and server reports both
                    ' checked, iMaxSteps is 6: 2 domain, 3 server, 4 export, 5 schedule, 6
                    ' summary. With only one kind checked it is 5: 2 reports, 3 export, 4
                    ' schedule, 5 summary.
                    If blnReportSelChanged Then
                        FillComboWithReports()
                        blnDomainReportSelected = IsChildReportSelected(Me.tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY).FirstNode, 3)
                        blnServerReportSelected = IsChildReportSelected(Me.tvwReports.Nodes(SERVER_REPORTS_NODE_KEY), 3)

                        iMaxSteps = IIf(blnDomainReportSelected And blnServerReportSelected, 6, 5)

                        ' The step label is rewritten here because iMaxSteps may have just
                        ' changed.
                        lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
                        SetActionCaption()
                        SetDescription()
                        If blnDomainReportSelected Then
                            EnumerateSelectedDomainReports(True)
                        End If
                        If blnServerReportSelected Then
                            EnumerateSelectedServerReports(True)
                        End If
                    End If
                    ' Domain reports take step 2 when present; the server frame then moves to step
                    ' 3.
                    If blnDomainReportSelected Then
                        fraDomainReport.Visible = True
                        Me.tvwDomainReports.Focus()
                        tmpTV = Me.tvwDomainReports
                        lCounter = 0
                    Else
                        fraServerReport.Visible = True
                        Me.tvwServerReports.Focus()
                        tmpTV = Me.tvwServerReports
                        lCounter = 1
                    End If

                    ' The host grid is loaded for the tree's selected node only when some report
                    ' still has no host assigned. For the server tree, LoadServerReportsToTree has
                    ' already selected its first node.
                    If IsHostAssignedForAllReports(tmpTV, blnIsStandardReport) = False Then
                        If blnDomainReportSelected Then
                            LoadSelectedDomainsForReport(grdDomains, tmpTV.SelectedNode.Name, blnIsStandardReport)
                        Else
                            LoadSelectedServersForReport(grdServers, tmpTV.SelectedNode.Name, blnIsStandardReport)
                        End If
                    End If
                    ' Cleared after use, so the trees are rebuilt only once per selection change.
                    If blnReportSelChanged Then
                        blnReportSelChanged = False
                    End If
                Case 3
                    If blnDomainReportSelected And blnServerReportSelected Then
                        fraServerReport.Visible = True
                        Me.tvwServerReports.Focus()
                        tmpTV = Me.tvwServerReports
                        lCounter = 1
                        ' blnServerReportSelChanged is set by LoadServerReportsToTree each time it
                        ' adds a checked report, so the server grid is reloaded only after that
                        ' list was rebuilt.
                        If blnServerReportSelChanged Then
                            If IsHostAssignedForAllReports(tmpTV, blnIsStandardReport) = False Then
                                LoadSelectedServersForReport(grdServers, tmpTV.SelectedNode.Name, blnIsStandardReport)
                            End If
                            blnServerReportSelChanged = False
                        End If
                    Else
                        LoadExportOptions(objExportSettings)
                        fraExportSettings.Visible = True

                        Me.ChkExport.Focus()
                        blnSaveExportOptions = True
                    End If

                Case 4
                    If blnDomainReportSelected And blnServerReportSelected Then
                        LoadExportOptions(objExportSettings)
                        fraExportSettings.Visible = True

                        Me.ChkExport.Focus()
                        blnSaveExportOptions = True
                    Else
                        ' A new ScheduleInfo is built only when the schedule combo has no
                        ' selection: defaults in Create mode, or the stored schedule of the named
                        ' task otherwise. Any other selection keeps the existing objScheduleInfo.
                        If cboScheduleTask.SelectedIndex = -1 Then
                            objScheduleInfo = New ScheduleInfo
                            If gTaskSettings.Mode = "Create" Then
                                SetDefaultSchedule(objScheduleInfo)
                            Else
                                LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
                            End If
                            PrepareLabel()
                        End If
                        fraScheduleSettings.Visible = True
                        TxtTaskName.Focus()
                        blnCheckTaskInfo = True
                    End If
                Case 5
                    If blnDomainReportSelected And blnServerReportSelected Then
                        If cboScheduleTask.SelectedIndex = -1 Then
                            objScheduleInfo = New ScheduleInfo
                            If gTaskSettings.Mode = "Create" Then
                                SetDefaultSchedule(objScheduleInfo)
                            Else
                                LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
                            End If
                            PrepareLabel()
                        End If
                        fraScheduleSettings.Visible = True

                        TxtTaskName.Focus()
                        blnCheckTaskInfo = True
                    Else
                        WriteSummaryReport()
                        fraSummary.Visible = True
                        Me.txtSchedule.Focus()
                    End If

                Case 6
                    WriteSummaryReport()
                    fraSummary.Visible = True

                    Me.txtSchedule.Focus()
            End Select
            ' On the last step the caption becomes "&Finish", so the next call takes the commit
            ' branch.
            If iCurrentStep = iMaxSteps Then
                cmdNext.Text = "&Finish"
                blnFinishClicked = False
            End If
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Call LockWindowUpdate(0)

        End If
    End Sub
    ''' <summary>
    ''' Inserts one row into tblScheduleMain with the task name and "Standard" or "Built-in".
    ''' Errors are written to the log and not raised; they set gTaskSettings.TaskError instead. If
    ''' the connection does not open, nothing is inserted.
    ''' </summary>
    Private Sub SaveTaskInDB(ByRef strTaskName As String, ByRef blnStandardReport As Boolean)
        ' Any error jumps to the handler, which logs it, sets TaskError and resumes at ErrExit.
        On Error GoTo ErrHandler
        Dim dbConnection As Object
        Dim dbCommand As Object
        Dim strType As String

        dbConnection = Nothing
        ' ADO is late-bound through CreateObject, so every call on these objects is resolved at
        ' run time.
        dbConnection = CreateObject("ADODB.Connection")

        strType = IIf(blnStandardReport, "Standard", "Built-in")

        If OpenConnection(dbConnection, GObj_DataHandler.DBName("Schedule")) Then
            dbCommand = CreateObject("ADODB.Command")
            dbCommand.ActiveConnection = dbConnection
            ' The insert has no column list, so the two positional parameters fill the table's
            ' first two columns in order.
            dbCommand.CommandText = "Insert Into tblScheduleMain Values (?, ?)"
            dbCommand.Parameters.Append(dbCommand.CreateParameter("TaskName", 202, 1, 255, strTaskName))
            dbCommand.Parameters.Append(dbCommand.CreateParameter("TaskType", 202, 1, 255, strType))
            ' adExecuteNoRecords, because an insert returns no rows.
            dbCommand.Execute(, , adExecuteNoRecords)
            dbCommand = Nothing
            CloseConnection(dbConnection)
        End If

ErrExit:
        ' Reached both after a normal run and after the handler resumes, so the connection is
        ' closed on either path.
        CloseConnection(dbConnection)

        Exit Sub

ErrHandler:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveTaskInDB")
        gTaskSettings.TaskError = True
        Resume ErrExit

    End Sub
    ''' <summary>
    ''' Rebuilds the given tree with one group node for each selected report kind and one child for
    ''' each report in tvwDomainReports or tvwServerReports.
    ''' </summary>
    Private Sub LoadSelectedReportsToReportSettingsTree(ByRef TreeView As Object)
        Dim Counter As Short
        Dim tmpNode As System.Windows.Forms.TreeNode
        Dim LowerLimit As Short
        Dim UpperLimit As Short

        TreeView.Nodes.Clear()

        If blnDomainReportSelected Then
            tmpNode = TreeView.Nodes.Add(DOMAIN_REPORTS_NODE_KEY, "Domain Reports", "computers", "computers")
            For Counter = 0 To tvwDomainReports.Nodes.Count - 1
                tmpNode.Nodes.Add(tvwDomainReports.Nodes(Counter).Name, tvwDomainReports.Nodes(Counter).Text, "report", "report")
            Next
            tmpNode.Expand()
        End If

        If blnServerReportSelected Then
            tmpNode = TreeView.Nodes.Add(SERVER_REPORTS_NODE_KEY, "Server Reports", "computer", "computer")
            For Counter = 0 To tvwServerReports.Nodes.Count - 1
                tmpNode.Nodes.Add(tvwServerReports.Nodes(Counter).Name, tvwServerReports.Nodes(Counter).Text, "report", "report")
            Next
            tmpNode.Expand()
        End If

        EnableTreeviewTooltips(TreeView)

        ' Picking a node in code does not raise the node-click event, so the handler is called
        ' directly with empty mouse arguments to load the first report's settings.
        If TreeView.Nodes.Count > 0 Then
            If TreeView.Nodes(0).Nodes.Count > 0 Then
                TreeView.SelectedNode = TreeView.Nodes(0).FirstNode
                Call tvwCriteriaSettings_NodeClick(tvwCriteriaSettings, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwCriteriaSettings.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gives every column the same width, taken from the grid width over the column count less a
    ''' fixed amount. For example, Width 3000 and Cols 3 give 3000 / 3 - 1 = 999, minus 15 * 3 - 1 =
    ''' 44, so each column is 955.
    ''' </summary>
    Private Sub SetGridColsWidth(ByRef Grd As Object)
        Dim Counter As Short
        Dim UpperLimit As Short
        UpperLimit = Grd.Cols - 1
        For Counter = 0 To UpperLimit
            Grd.ColWidth(Counter) = ((Grd.Width / Grd.Cols) - 1) - (15 * Grd.Cols - 1)
        Next
    End Sub
    ''' <summary>
    ''' Walks RefNode and its following siblings and adds each checked one to objTreeview under its
    ''' display name. Standard reports take the display source from Name and built-in ones from
    ''' Text. Because RefNode is ByRef, a variable passed in is left as Nothing after the walk.
    ''' </summary>
    Private Sub LoadDomainReportsToTree(ByRef objTreeview As Object, ByRef RefNode As System.Windows.Forms.TreeNode, ByRef blnStandardReport As Boolean)
        Dim strName As String
        Dim strText As String
        Dim objNode As System.Windows.Forms.TreeNode

        While Not RefNode Is Nothing
            With objTreeview
                If blnStandardReport Then
                    strText = RefNode.Name
                    strName = RefNode.Name
                Else
                    strText = RefNode.Text
                    strName = RefNode.Name
                End If

                If RefNode.Checked Then
                    objNode = Nothing
                    strText = GetDisplayTabNameFromInternalTabName(strText)
                    objNode = .Nodes.add(strName, strText, "report", "report")
                End If
                RefNode = RefNode.NextNode
            End With
        End While
    End Sub
    ''' <summary>
    ''' Sets the list-selection flags and title boxes from the report selected in tvwReports; with
    ''' no selection, the boxes are left empty and both flags False.
    ''' </summary>
    Private Sub EnumerateSelectedPermissionsReports()
        Dim tmpNode As System.Windows.Forms.TreeNode
        Dim strText As String
        Dim strName As String
        Dim intNo As Short

        txtPermissionsReportTitle0.Text = ""
        txtPermissionsReportTitle1.Text = ""
        txtPermissionsReportTitle2.Text = ""
        blnUsersListSelectionReportSelected = False
        blnShareListSelectionReportSelected = False
        tmpNode = tvwReports.SelectedNode
        If Not tmpNode Is Nothing Then
            strText = tmpNode.Text
            strName = tmpNode.Name

            ' The report number is the node name with "Report" removed. For example, "Report215"
            ' gives 215, which falls in the 201 to 219 range and marks a share-list report. The
            ' value 220 sets neither flag.
            intNo = Replace(strName, "Report", "")
            blnUsersListSelectionReportSelected = False
            blnShareListSelectionReportSelected = False

            If intNo > 220 And intNo Then
                blnUsersListSelectionReportSelected = True
            ElseIf intNo > 200 And intNo < 220 Then
                blnShareListSelectionReportSelected = True
            End If

            Me.txtPermissionsReportTitle0.Text = tmpNode.Text
            Me.txtPermissionsReportTitle1.Text = tmpNode.Text
            Me.txtPermissionsReportTitle2.Text = tmpNode.Text

        End If
    End Sub
    ''' <summary>
    ''' Clears the server tree, then passes the child list of each group node to
    ''' LoadServerReportsToTree. Standard reports start at the first group under the server node.
    ''' Built-in reports start at the first root node unless the selected built-in report is the
    ''' domain one, and in that case nothing is added.
    ''' </summary>
    Private Sub EnumerateSelectedServerReports(ByRef blnStandardReport As Boolean)
        Dim tmpNode As System.Windows.Forms.TreeNode = Nothing
        Dim tvwName As Object
        Me.tvwServerReports.Nodes.Clear()


        If blnStandardReport Then
            tmpNode = tvwReports.Nodes(SERVER_REPORTS_NODE_KEY).FirstNode
        Else
            If strSelectedBuiltinReportName <> DOMAIN_REPORTS_NODE_KEY Then
                tmpNode = Me.tvwReports.Nodes(0)
            End If
        End If

        ' Each call appends to tvwServerReports, so the reports of every group end up in one flat
        ' list.
        While Not tmpNode Is Nothing
            Call LoadServerReportsToTree(tvwServerReports, tmpNode.FirstNode, blnStandardReport)
            tmpNode = tmpNode.NextNode
        End While
    End Sub
    ''' <summary>
    ''' Same sibling walk as LoadDomainReportsToTree. It also sets blnServerReportSelChanged for
    ''' each report it adds, and selects and opens the tree's first node.
    ''' </summary>
    Private Sub LoadServerReportsToTree(ByRef objTreeview As Object, ByRef RefNode As System.Windows.Forms.TreeNode, ByRef blnStandardReport As Boolean)
        Dim strName As String
        Dim strText As String
        Dim objNode As System.Windows.Forms.TreeNode


        While Not RefNode Is Nothing
            With objTreeview
                If blnStandardReport Then
                    strText = RefNode.Name
                    strName = RefNode.Name
                Else
                    strText = RefNode.Text
                    strName = RefNode.Name
                End If

                If RefNode.Checked Then
                    strText = GetDisplayTabNameFromInternalTabName(strText)
                    objNode = .Nodes.Add(strName, strText, "report", "report")
                    blnServerReportSelChanged = True
                End If
                RefNode = RefNode.NextNode
            End With
        End While

        EnableTreeviewTooltips(objTreeview)

        ' Selection always goes to the tree's first node, so after repeated calls the first report
        ' of the first group stays selected.
        If objTreeview.Nodes.Count > 0 Then
            objTreeview.SelectedNode = objTreeview.Nodes(0)
            Call tvwserverReports_NodeClick(tvwServerReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwServerReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        End If

    End Sub
    Private Sub frmArchiveExport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are skipped so that one failed release does not stop the rest of the cleanup.
        On Error Resume Next
        objScheduleInfo = Nothing
        objReportSettings = Nothing
        objExportSettings = Nothing
        Call CleanUpCollection(colSharedFoldersInfo)
        Call CleanUpCollection(colExportSettings)
    End Sub
    ''' <summary>
    ''' Empties a VB Collection by removing index 1 until none is left, since these collections are
    ''' 1-based. It then sets the caller's variable to Nothing through ByRef. A Nothing collection
    ''' is left untouched.
    ''' </summary>
    Private Sub CleanUpCollection(ByRef objCollection As Collection)
        If objCollection Is Nothing Then Exit Sub
        Do While objCollection.Count > 0
            objCollection.Remove(1)
        Loop
        objCollection = Nothing
    End Sub
    Private Sub OptDay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDay.CheckedChanged
        ' Events raised while the form is still being set up are ignored.
        If blnFormInitialized = False Then Exit Sub
        ' Only the option being checked acts. The day and week combos are disabled and greyed, the
        ' month-day control is enabled, and PrepareLabel refreshes the schedule text.
        If eventSender.Checked Then
            PrepareLabel()
            cboday.Enabled = False
            Me.cboday.BackColor = System.Drawing.SystemColors.Control
            cboWeek.Enabled = False
            Me.cboWeek.BackColor = System.Drawing.SystemColors.Control
            Me.UDMonthDay.Enabled = True
        End If
    End Sub
End Class
