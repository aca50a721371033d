' Runs the standard-report path of the export wizard form. ToggleFramesForStandardReport hides
' every frame, then either shows the frame for iCurrentStep or, once the Next button reads Finish,
' saves the schedule and task row, stores export settings and closes the form. Whether domain
' reports, server reports or both are ticked in tvwReports sets the step count, and every later
' page shifts by one when both are ticked. The helpers copy ticked report nodes into
' tvwDomainReports or tvwServerReports, pick a free temporary task name and release form-level
' objects on close.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Counts up from 0 and returns the first generated name that IsTaskExists rejects; if the
	''' names for 0 and 1 exist, the result carries 2. It returns False, with an empty name, only
	''' when the schedule component cannot be created; with On Error Resume Next, later errors fall
	''' through and the result is True.
	''' </summary>
	Private Function GetUniqueTempTaskName(ByRef strTempTaskName As String) As Boolean

		On Error Resume Next
		Dim blnName As Boolean
		Dim i As Short
		Dim objSchTemp As Object

		' Outputs are reset first, so a caller that ignores the return value still sees an empty
		' name when the component fails to load.
		GetUniqueTempTaskName = False
		strTempTaskName = ""

		Err.Clear()

		'Instantiate the Schedule component
		objSchTemp = CreateObject("VSSSCHEDULEMGR.JobScheduler")
		' A nonzero Err.Number here can only come from CreateObject, because Err was cleared just
		' before it.
		If Err.Number Then
			MsgBox("Unable to load the schedule component. SELLETO may not work properly.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SELLETO")
			WriteToLog(Err.Number, Err.Description, "PowerExport", "GetUniqueTempTaskName")
			Err.Clear()
			Exit Function
		End If
		i = 0
		blnName = True
		Do While (blnName = True)
			strTempTaskName = "__@ARKVolatileTask" & i & "@__"
			If Not IsTaskExists(strTempTaskName) Then
				Exit Do
			End If
			i = i + 1
		Loop

		GetUniqueTempTaskName = True
	End Function

	''' <summary>
	''' Called once per wizard move: every frame is hidden, then exactly one is shown for
	''' iCurrentStep, or the Finish branch saves everything and closes the form.
	''' </summary>
	Private Sub ToggleFramesForStandardReport()
		Dim blnSave As Boolean
		Dim intType As Short
		Dim TypeTree As System.Windows.Forms.TreeView
		Dim blnTemp As Boolean

		If cmdNext.Text = "&Finish" Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		End If

		' Cleared on each call and set again only where the schedule frame is shown, so it is True
		' only while that page is current.
		blnCheckTaskInfo = False
		' Repainting is suspended while frames are swapped, and each branch releases it with
		' LockWindowUpdate(0).
		LockWindowUpdate(Me.Handle.ToInt32)
		SetActionCaption()
		SetDescription()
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
			'Set Schedule information in gTaskSettings
			gTaskSettings.IsDirty = True
			gTaskSettings.TaskName = Trim(TxtTaskName.Text)
			objScheduleInfo.m_strTaskName = Trim(TxtTaskName.Text)
			gTaskSettings.TaskType = IIf(blnIsStandardReport, TaskTypeEnum.TaskTypeStandard, TaskTypeEnum.TaskTypeBuiltin)
			objScheduleInfo.m_strTaskParameters = Trim(TxtTaskName.Text)
			mdiARK.msg.Text = "Saving task details..."
			blnSave = SaveScheduleDetails(gTaskSettings.Mode)

			' Only failures set TaskError, so in Create mode TaskError is True when either
			' SaveScheduleDetails or the insert in SaveTaskInDB fails.
			gTaskSettings.TaskError = Not blnSave 'If the task has been created successfully, set the TaskError to false. 
			' The database row is written only in Create mode, and it runs whether or not
			' SaveScheduleDetails succeeded. A failed insert sets TaskError.
			If gTaskSettings.Mode = "Create" Then SaveTaskInDB(Trim(TxtTaskName.Text), blnIsStandardReport)
			' In Create mode blnSave becomes True only if both the schedule save and the database
			' insert succeeded.
			If gTaskSettings.Mode = "Create" Then blnSave = Not gTaskSettings.TaskError

			' The trimmed task name is passed only when editing; a newly created task passes an
			' empty string.
			If gTaskSettings.Mode <> "Create" Then
				CleanUpTempTables(cboReports, blnIsStandardReport, Trim(TxtTaskName.Text), gTaskSettings.HasCustomData)
			Else
				CleanUpTempTables(cboReports, blnIsStandardReport, "", gTaskSettings.HasCustomData)
			End If

			If blnDomainReportSelected Then
				SaveExportSettingsForSelectedReports(tvwDomainReports, blnIsStandardReport, False)
			End If

			If blnServerReportSelected Then
				SaveExportSettingsForSelectedReports(tvwServerReports, blnIsStandardReport, False)
			End If

			blnTemp = IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, True, False)

			'The below statement marks the task as No Report Data requiring Site List/Users List/Shares List
			gTaskSettings.HasReportRequiringSharesListSelection = False
			gTaskSettings.HasReportRequiringUsersListSelection = False

			' Runs after both list-selection flags are cleared, so MoveDataForTaskEx receives them
			' as False.
			MoveDataForTaskEx("Source", gTaskSettings)

			mdiARK.msg.Text = ""

			' A failed save shows no message here, but the form still closes below.
			If blnSave Then
				If gTaskSettings.Mode = "Create" Then
					MsgBox("Task created successfully.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
				Else
					MsgBox(Quotes(Trim(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SELLETO")
				End If
			End If

			LockWindowUpdate(0)
			' Set before Me.Close, so it already reads True while the form closes.
			blnFinishClicked = True

			Me.Close()
		Else
			' Domain only gives 1 reports, 2 domain hosts, 3 export, 4 schedule, 5 summary; server
			' only is the same with server hosts at step 2; both inserts server hosts at step 3,
			' moving export, schedule and summary to 4, 5 and 6.
			Select Case iCurrentStep
				Case 1
					' The report tree is loaded once per form instance; revisiting step 1 only
					' shows the frame again.
					If Not blnIsReportLoaded Then
						LoadStandardReports()
						SelectReportsInTree("unchecked")
						EnableNextButton()
						blnIsReportLoaded = True
					End If

					cmdBack.Enabled = False
					fraReports.Visible = True
					fraReports.BringToFront()
				Case 2
					' Recounts only after the report selection changed; ticking both types gives
					' iMaxSteps 6, one type gives 5.
					If blnReportSelChanged Then
						FillComboWithReports()
						blnDomainReportSelected = IsChildReportSelected(tvwReports.Nodes.Item(DOMAIN_REPORTS_NODE_KEY).FirstNode, 3)
						blnServerReportSelected = IsChildReportSelected(tvwReports.Nodes.Item(SERVER_REPORTS_NODE_KEY), 3)
						iMaxSteps = IIf(blnDomainReportSelected And blnServerReportSelected, 6, 5)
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
					If blnDomainReportSelected Then
						fraDomainReport.Visible = True
						tvwDomainReports.Focus()

						TypeTree = tvwDomainReports
						intType = 0
					Else
						fraServerReport.Visible = True
						tvwServerReports.Focus()
						TypeTree = tvwServerReports
						intType = 1
					End If

					' The host grid is filled for the tree's selected node only while some report
					' still has no host assigned.
					If IsHostAssignedForAllReports(TypeTree, blnIsStandardReport) = False Then
						'Populate the selected domains/servers for the first report in the tree view
						If blnDomainReportSelected Then
							LoadSelectedDomainsForReport(grdDomains, TypeTree.SelectedNode.Name, blnIsStandardReport)
						Else
							LoadSelectedServersForReport(grdServers, TypeTree.SelectedNode.Name, blnIsStandardReport)
						End If
					End If

					If blnReportSelChanged Then
						blnReportSelChanged = False
					End If
				Case 3

					If blnDomainReportSelected And blnServerReportSelected Then
						fraServerReport.Visible = True
						tvwServerReports.Focus()
						TypeTree = tvwServerReports
						intType = 1

						If blnServerReportSelChanged Then
							If IsHostAssignedForAllReports(TypeTree, blnIsStandardReport) = False Then
								'Populate the selected servers for the first report in the tree view
								LoadSelectedServersForReport(grdServers, TypeTree.SelectedNode.Name, blnIsStandardReport)
							End If
							blnServerReportSelChanged = False
						End If
					Else
						LoadExportOptions(objExportSettings)
						fraExportSettings.Visible = True
						ChkExport.Focus()
						blnSaveExportOptions = True
					End If
				Case 4

					If blnDomainReportSelected And blnServerReportSelected Then
						LoadExportOptions(objExportSettings)
						fraExportSettings.Visible = True
						ChkExport.Focus()
						blnSaveExportOptions = True
					Else

						' An index of -1 means no existing schedule is chosen in the combo, so a
						' fresh ScheduleInfo is built: defaults in Create mode, otherwise the
						' saved task's details.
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
						txtSchedule.Focus()
					End If
				Case 6
					WriteSummaryReport()
					fraSummary.Visible = True
					txtSchedule.Focus()
			End Select

			' On the last step the button turns into Finish, so the next call takes the save
			' branch above.
			If iCurrentStep = iMaxSteps Then
				cmdNext.Text = "&Finish"
				blnFinishClicked = False
			End If

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			LockWindowUpdate(0)
		End If
	End Sub

	''' <summary>
	''' Errors are logged, set gTaskSettings.TaskError and jump to Cleanup, so the connection is
	''' closed on every path.
	''' If the connection fails to open, nothing is inserted.
	''' </summary>
	Private Sub SaveTaskInDB(ByRef strTaskName As String, ByRef blnStandardReport As Boolean)
		'This function saves the task in the database

		On Error GoTo ErrHandler

		Dim objDb As Object
		Dim objCmd As Object
		Dim strTaskType As String
		Dim blnOpen As Boolean

		objDb = Nothing

		objDb = CreateObject("ADODB.Connection")
		' The type is stored as the text "Standard" or "Built-in", matching blnStandardReport.
		strTaskType = IIf(blnStandardReport, "Standard", "Built-in")

		blnOpen = OpenConnection(objDb, GObj_DataHandler.DBName("Schedule"))
		If blnOpen Then
			objCmd = CreateObject("ADODB.Command")
			objCmd.ActiveConnection = objDb
			' The insert has no column list, so the parameters fill the table's columns by
			' position: task name, then task type.
			objCmd.CommandText = "Insert Into tblScheduleMain Values (?, ?)"
			' Each parameter's size is the string length plus one.
			objCmd.Parameters.Append(objCmd.CreateParameter("TaskName", 202, 1, Len(strTaskName) + 1, strTaskName))
			objCmd.Parameters.Append(objCmd.CreateParameter("TaskType", 202, 1, Len(strTaskType) + 1, strTaskType))
			' adExecuteNoRecords, because the insert returns no rows.
			objCmd.Execute(, , adExecuteNoRecords)
		End If

Cleanup:
		' Reached on success, when the connection fails to open and, through Resume Cleanup, after
		' any error.
		CloseConnection(objDb)

		Exit Sub
ErrHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveTaskInDB")
		gTaskSettings.TaskError = True
		Resume Cleanup
	End Sub

	''' <summary>
	''' Rebuilds the given tree with a top node for each ticked report type, copying the Name and
	''' Text of every node in tvwDomainReports or tvwServerReports under it.
	''' </summary>
	Private Sub LoadSelectedReportsToReportSettingsTree(ByRef TreeView As Object)
		TreeView.Nodes.Clear()

		Dim i As Short

		If blnDomainReportSelected Then
			'Add the domain type report to the tree
			With CType(TreeView.Nodes.Add(DOMAIN_REPORTS_NODE_KEY, "Domain Reports", "computers", "computers"), System.Windows.Forms.TreeNode)
				For i = 0 To tvwDomainReports.Nodes.Count - 1
					.Nodes.Add(tvwDomainReports.Nodes.Item(i).Name, tvwDomainReports.Nodes.Item(i).Text, "report", "report")
				Next
				.Expand()
			End With
		End If

		If blnServerReportSelected Then
			With CType(TreeView.Nodes.Add(SERVER_REPORTS_NODE_KEY, "Server Reports", "computer", "computer"), System.Windows.Forms.TreeNode)
				For i = 0 To tvwServerReports.Nodes.Count - 1
					.Nodes.Add(tvwServerReports.Nodes.Item(i).Name, tvwServerReports.Nodes.Item(i).Text, "report", "report")
				Next
				.Expand()
			End With
		End If

		Call EnableTreeviewTooltips(TreeView)

		' When the first group has children, its first child is selected, and the criteria click
		' handler is called by hand with tvwCriteriaSettings.SelectedNode, as if the user had
		' clicked.
		If TreeView.Nodes.Count > 0 Then
			If TreeView.Nodes(0).Nodes.Count > 0 Then
				TreeView.SelectedNode = TreeView.Nodes(0).FirstNode
				Call tvwCriteriaSettings_NodeClick(tvwCriteriaSettings, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwCriteriaSettings.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
			End If
		End If

	End Sub

	''' <summary>
	''' Gives all columns one width: Width / Cols - 1 - (15 * Cols - 1); for Width 3000 and Cols 4
	''' that is 750 - 1 - 59 = 690.
	''' </summary>
	Private Sub SetGridColsWidth(ByRef Grd As Object)
		Dim i As Short

		For i = 0 To Grd.Cols - 1
			Grd.set_ColWidth(i, Grd.Width / Grd.Cols - 1 - ((15 * Grd.Cols) - 1))
		Next
	End Sub

	''' <summary>
	''' Walks RefNode and its later siblings; each checked node is added with its Name as key and a
	''' display text from GetDisplayTabNameFromInternalTabName, built from Name for standard reports
	''' or Text for built-in ones. A Nothing RefNode adds nothing.
	''' </summary>
	Private Sub LoadDomainReportsToTree(ByRef objTreeview As Object, ByRef RefNode As System.Windows.Forms.TreeNode, ByRef blnStandardReport As Boolean)

		Dim nodDumb As System.Windows.Forms.TreeNode
		Dim strNodeText As String
		Dim strTabKey As String

		Do While Not RefNode Is Nothing

			If blnStandardReport Then
				strNodeText = RefNode.Name
				strTabKey = RefNode.Name
			Else
				strNodeText = RefNode.Text
				strTabKey = RefNode.Name
			End If

			If RefNode.Checked = True Then
				nodDumb = Nothing
				strNodeText = GetDisplayTabNameFromInternalTabName(strNodeText)
				nodDumb = objTreeview.Nodes.add(strTabKey, strNodeText, "report", "report")
			End If

			RefNode = RefNode.NextNode
		Loop
	End Sub

	''' <summary>
	''' The report ID comes from the selected node's key with "Report" removed, so the key must be
	''' "Report" followed by a number, or CShort raises an error.
	''' </summary>
	Private Sub EnumerateSelectedPermissionsReports()
		'This procedure checks if the selected report is a User/Share Permission category report

		Dim strReportName As String
		Dim sReportID As Short
		Dim strReportChildKey As String
		Dim nodDumb As System.Windows.Forms.TreeNode

		'Reset the flags 
		txtPermissionsReportTitle0.Text = "" 'Single User/Multiple Users listing only
		txtPermissionsReportTitle1.Text = "" 'Multiple Users Single Share listing
		txtPermissionsReportTitle2.Text = "" 'Single User Multiple Shares listing

		'To ensure that a confirmation message is shown when the user modifies the list selection for the first time
		blnUsersListSelectionReportSelected = False
		blnShareListSelectionReportSelected = False

		nodDumb = tvwReports.SelectedNode

		If Not nodDumb Is Nothing Then
			strReportName = nodDumb.Text
			strReportChildKey = nodDumb.Name

			sReportID = CShort(Replace(strReportChildKey, "Report", "", 1))

			blnUsersListSelectionReportSelected = False
			blnShareListSelectionReportSelected = False

			' "Report230" sets the users-list flag; "Report210" sets the shares-list flag; 220 and
			' anything up to 200 set neither.
			If (sReportID > 220) And sReportID Then
				blnUsersListSelectionReportSelected = True
			ElseIf (sReportID > 200) And (sReportID < 220) Then
				blnShareListSelectionReportSelected = True
			End If

			txtPermissionsReportTitle0.Text = nodDumb.Text
			txtPermissionsReportTitle1.Text = nodDumb.Text
			txtPermissionsReportTitle2.Text = nodDumb.Text

		End If
	End Sub

	''' <summary>
	''' Clears tvwServerReports, then passes the children of each group node to
	''' LoadServerReportsToTree. Standard reports start at the first child of the server node;
	''' built-in reports use the first root node unless the selected built-in report is the domain
	''' key, in which case nothing is loaded.
	''' </summary>
	Private Sub EnumerateSelectedServerReports(ByRef blnStandardReport As Boolean)
		Dim nodDumb As System.Windows.Forms.TreeNode = Nothing

		tvwServerReports.Nodes.Clear()

		If blnStandardReport Then
			nodDumb = tvwReports.Nodes.Item(SERVER_REPORTS_NODE_KEY).FirstNode
		Else
			If strSelectedBuiltinReportName <> DOMAIN_REPORTS_NODE_KEY Then
				nodDumb = tvwReports.Nodes.Item(0)
			End If
		End If

		Do While Not nodDumb Is Nothing
			LoadServerReportsToTree(tvwServerReports, nodDumb.FirstNode, blnStandardReport)
			nodDumb = nodDumb.NextNode
		Loop
	End Sub

	''' <summary>
	''' Same copy as LoadDomainReportsToTree, but any added node also sets
	''' blnServerReportSelChanged, which step 3 checks before reloading the server grid.
	''' </summary>
	Private Sub LoadServerReportsToTree(ByRef objTreeview As Object, ByRef RefNode As System.Windows.Forms.TreeNode, ByRef blnStandardReport As Boolean)

		Dim nodDumb As System.Windows.Forms.TreeNode
		Dim strNodeText As String
		Dim strTabKey As String

		Do While Not RefNode Is Nothing

			If blnStandardReport Then
				strNodeText = RefNode.Name
				strTabKey = RefNode.Name
			Else
				strNodeText = RefNode.Text
				strTabKey = RefNode.Name
			End If

			If RefNode.Checked = True Then
				strNodeText = GetDisplayTabNameFromInternalTabName(strNodeText)
				nodDumb = objTreeview.Nodes.Add(strTabKey, strNodeText, "report", "report")
				blnServerReportSelChanged = True
			End If

			RefNode = RefNode.NextNode
		Loop

		Call EnableTreeviewTooltips(objTreeview)

		' Runs once for each group passed in, so after every group the selection returns to the
		' tree's first node and its click handler runs again.
		If objTreeview.Nodes.Count > 0 Then
			objTreeview.SelectedNode = objTreeview.Nodes(0)
			Call tvwserverReports_NodeClick(tvwServerReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwServerReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))

		End If
	End Sub

	Private Sub frmPowerExport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Resume Next lets each later release run even if one before it raises an error.
		On Error Resume Next

		objScheduleInfo = Nothing
		objReportSettings = Nothing
		objExportSettings = Nothing
		objadditonalsettings = Nothing

		strfromaddress = String.Empty
		strmailbody = String.Empty
		strmailserver = String.Empty
		strmailsubject = String.Empty
		CleanUpCollection(colSharedFoldersInfo)
		CleanUpCollection(colExportSettings)
	End Sub

	''' <summary>
	''' Removes index 1 until the count is zero, because a VB Collection is 1-based. The caller's
	''' variable is then set to Nothing through ByRef; a Nothing collection returns at once.
	''' </summary>
	Private Sub CleanUpCollection(ByRef objCollection As Collection)
		If objCollection Is Nothing Then Exit Sub

		Do While objCollection.Count > 0
			objCollection.Remove(1)
		Loop
		objCollection = Nothing
	End Sub
End Class
