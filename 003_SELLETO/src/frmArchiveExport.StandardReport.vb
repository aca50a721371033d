Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports ARKManager70

Partial Friend Class frmArchiveExport
	Inherits System.Windows.Forms.Form
	
	'****************************************************************************************************
	'Purpose            :   Get Unique temptaskname
	'Parameters     	:
	'Return         	:   True ,If no error.
	'Date				: 	29/01/2005
	'Last Modified  	: 	28/07/2005
	'/****************************************************************************************************
	Private Function GetUniqueTempTaskName(ByRef strTempTaskName As String) As Boolean
		Dim objScheduleManager As Object
		Dim iCount As Short
		Dim blnExists As Boolean
		
		' Errors are swallowed, and failure is reported through the return value. On failure the
		' name stays empty and the function returns False.
		On Error Resume Next
		
		GetUniqueTempTaskName = False
		strTempTaskName = ""
		
		blnExists = True
		Err.Clear()
		objScheduleManager = CreateObject("VSSSCHEDULEMGR.JobScheduler")
		If Err.Number Then
			MsgBox("Unable to load the schedule component. SELLETO may not work properly.", MsgBoxStyle.Critical, "SELLETO")
			' Entry for Scheduletask function in Logfile
			WriteToLog(Err.Number, Err.Description, "PowerExport", "GetUniqueTempTaskName")
			Err.Clear()
			Exit Function
		End If
		
		iCount = 0
		While blnExists = True
			' Candidate names are tried in order ("__@ARKVolatileTask0@__", then "...1@__", and so
			' on), and the first one not found as a task is returned.
			strTempTaskName = "__@ARKVolatileTask" & iCount & "@__"
			blnExists = IsTaskExists(strTempTaskName)
			If Not blnExists Then
				Exit While
			End If
			iCount = iCount + 1
		End While
		
		GetUniqueTempTaskName = True
		
	End Function
	
	'****************************************************************************************************
	'Purpose            :   Toggle Action Frames
	'Parameters     	:
	'Return         	:   nil
	'Date				: 	29/01/2005
	'Last Modified  	: 	07/02/2005
	'/****************************************************************************************************
	
	Private Sub ToggleFramesForStandardReport()
		Dim blnSelectedScheduleTask As Boolean
		Dim blnDestinationTask As Boolean
		Dim iReportCategory As Short
		Dim tvwCurrentTreeView As System.Windows.Forms.TreeView
		
		' The wait cursor is set only for Finish. That path closes the form instead of restoring
		' the cursor.
		If cmdNext.Text = "&Finish" Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		End If
		
		blnCheckTaskInfo = False
		
		' Redraw is held off while frames are swapped. The Finish branch and the step branch each
		' release it, so any new exit path must call LockWindowUpdate(0) too.
		Call LockWindowUpdate(Me.Handle.ToInt32)
		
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
		
		' When user clicks the finish button,
		' stores the export settings corresponding to selected reports in the database
		' and saves the schedule task for the reports
		If cmdNext.Text = "&Finish" Then
			fraSummary.Visible = True
			gTaskSettings.IsDirty = True
			gTaskSettings.TaskName = Trim(TxtTaskName.Text)
			objScheduleInfo.m_strTaskName = Trim(TxtTaskName.Text)
			gTaskSettings.TaskType = IIf(blnIsStandardReport, TaskTypeEnum.TaskTypeStandard, TaskTypeEnum.TaskTypeBuiltin)
			objScheduleInfo.m_strTaskParameters = Trim(TxtTaskName.Text)
			mdiARK.msg.Text = "Saving task details..."
			' Call Functions to Save the SCHEDULE and EXPORT information
			blnSelectedScheduleTask = SaveScheduleDetails(gTaskSettings.Mode)
			
			' TaskError is true when the schedule save failed, or when SaveTaskInDB below fails.
			gTaskSettings.TaskError = (blnSelectedScheduleTask = False)
			' Only a new task gets a row in tblScheduleMain. An edited task keeps its existing
			' row.
			If gTaskSettings.Mode = "Create" Then
				SaveTaskInDB(Trim(TxtTaskName.Text), blnIsStandardReport)
				blnSelectedScheduleTask = Not gTaskSettings.TaskError
			End If
			' When editing, the task name is passed to the cleanup. When creating, an empty name
			' is passed.
			If gTaskSettings.Mode <> "Create" Then
				CleanUpTempTables(cboReports, blnIsStandardReport, Trim(TxtTaskName.Text), gTaskSettings.HasCustomData)
			Else
				CleanUpTempTables(cboReports, blnIsStandardReport, "", gTaskSettings.HasCustomData)
			End If
			' Export settings are saved after the temp table cleanup, once for each report
			' category that was selected.
			If blnDomainReportSelected Then
				Call SaveExportSettingsForSelectedReports(tvwDomainReports, blnIsStandardReport, False)
			End If
			If blnServerReportSelected Then
				Call SaveExportSettingsForSelectedReports(tvwServerReports, blnIsStandardReport, False)
			End If
			blnDestinationTask = IIf(gTaskSettings.TaskType = TaskTypeEnum.TaskTypeStandard, True, False)
			gTaskSettings.HasReportRequiringSharesListSelection = False
			gTaskSettings.HasReportRequiringUsersListSelection = False
			Call MoveDataForTaskEx("Source", gTaskSettings)
			mdiARK.msg.Text = ""
			If blnSelectedScheduleTask Then
				If gTaskSettings.Mode = "Create" Then
					MsgBox("Task created successfully.", MsgBoxStyle.Information, "SELLETO")
				Else
					MsgBox(Quotes(Trim(TxtTaskName.Text)) & " has been updated.", MsgBoxStyle.Information, "SELLETO")
				End If
			End If
			Call LockWindowUpdate(0)
			' This is set before Close so it is already true when the closing events run.
			blnFinishClicked = True
			Me.Close()
		Else
			' Display each frame according to the current step number.
			Select Case iCurrentStep
				Case 1
					If Not blnIsReportLoaded Then
						Call LoadStandardReports()
						Call SelectReportsInTree("unchecked")
						Call EnableNextButton()
						blnIsReportLoaded = True
					End If
					cmdBack.Enabled = False
					fraReports.Visible = True
					fraReports.BringToFront()
				Case 2
					' Reports and host trees are rebuilt only when the report selection changed on
					' step 1. Going back to step 2 without changing the selection keeps the host
					' assignments already made.
					If blnReportSelChanged Then
						Call FillComboWithReports()
						blnDomainReportSelected = IsChildReportSelected(tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY).FirstNode, 3)
						blnServerReportSelected = IsChildReportSelected(tvwReports.Nodes(SERVER_REPORTS_NODE_KEY), 3)
						' Step count depends on the chosen categories: 6 when both domain and
						' server reports are picked (reports, domain hosts, server hosts, export,
						' schedule, summary), otherwise 5, with the single host step at 2 and
						' export, schedule and summary shifted down by one.
						iMaxSteps = IIf(blnDomainReportSelected And blnServerReportSelected, 6, 5)
						lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
						Call SetActionCaption()
						Call SetDescription()
						If blnDomainReportSelected Then
							Call EnumerateSelectedDomainReports(True)
						End If
						If blnServerReportSelected Then
							Call EnumerateSelectedServerReports(True)
						End If
					End If
					If blnDomainReportSelected Then
						fraDomainReport.Visible = True
						tvwDomainReports.Focus()
						tvwCurrentTreeView = tvwDomainReports
						iReportCategory = ReportCategoryEnum.ReportDomain
					Else
						fraServerReport.Visible = True
						tvwServerReports.Focus()
						tvwCurrentTreeView = tvwServerReports
						iReportCategory = ReportCategoryEnum.ReportServer
					End If
					' The host grid is loaded only while some report still lacks a host. This
					' reads SelectedNode, so the report tree must already have a selected node
					' here.
					If Not IsHostAssignedForAllReports(tvwCurrentTreeView, blnIsStandardReport) Then
						If blnDomainReportSelected Then
							Call LoadSelectedDomainsForReport(grdDomains, tvwCurrentTreeView.SelectedNode.Name, blnIsStandardReport)
						Else
							' Display the servers for to which user are requesting for the selected reports.
							Call LoadSelectedServersForReport(grdServers, tvwCurrentTreeView.SelectedNode.Name, blnIsStandardReport)
						End If
					End If
					' The flag is cleared only after the trees are rebuilt, so the next visit to
					' step 2 skips the rebuild.
					If blnReportSelChanged = True Then
						blnReportSelChanged = False
					End If
				Case 3
					If blnDomainReportSelected And blnServerReportSelected Then
						fraServerReport.Visible = True
						tvwServerReports.Focus()
						tvwCurrentTreeView = tvwServerReports
						iReportCategory = ReportCategoryEnum.ReportServer
						If blnServerReportSelChanged Then
							If Not IsHostAssignedForAllReports(tvwCurrentTreeView, blnIsStandardReport) Then
								Call LoadSelectedServersForReport(grdServers, tvwCurrentTreeView.SelectedNode.Name, blnIsStandardReport)
							End If
							blnServerReportSelChanged = False
						End If
					Else
						' "Next" button click event handler code
						' Display Export settings frame.
						LoadExportOptions(objExportSettings)
						fraExportSettings.Visible = True
						ChkExport.Focus()
						blnSaveExportOptions = True
					End If
				Case 4
					If blnDomainReportSelected And blnServerReportSelected Then
						'"Next" button click event handler code
						' Display Export settings frame.
						LoadExportOptions(objExportSettings)
						fraExportSettings.Visible = True
						ChkExport.Focus()
						blnSaveExportOptions = True
					Else
						' A fresh ScheduleInfo is built only when no schedule entry is selected.
						' Create mode fills defaults, and edit mode loads the stored details for
						' the trimmed task name.
						If cboScheduleTask.SelectedIndex = -1 Then
							objScheduleInfo = New ScheduleInfo
							' Loading the first time
							If gTaskSettings.Mode = "Create" Then
								SetDefaultSchedule(objScheduleInfo)
							Else
								LoadTaskDetails(Trim(TxtTaskName.Text), objScheduleInfo)
							End If
							Call PrepareLabel()
						End If
						fraScheduleSettings.Visible = True
						TxtTaskName.Focus()
						blnCheckTaskInfo = True
					End If
				Case 5
					If blnDomainReportSelected And blnServerReportSelected Then
						' Next knob click handling code
						'Display the schdule settings fraame
						If cboScheduleTask.SelectedIndex = -1 Then
							objScheduleInfo = New ScheduleInfo
							' Loading the first time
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
			' Reaching the last step relabels Next as Finish. The next click then takes the save
			' branch above.
			If iCurrentStep = iMaxSteps Then
				cmdNext.Text = "&Finish"
				blnFinishClicked = False
			End If
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			Call LockWindowUpdate(0)
		End If
	End Sub
	
	'****************************************************************************************************
	'Purpose            :   To Save the selected reports in the database under tblScheduleMain.
	'Parameters     	:
	'Return         	:   None
	'Date				: 	14/04/05
	'Last Modified  	: 	28/07/2005
	'Last Modified      :   6/3/2006
	'/****************************************************************************************************
	Private Sub SaveTaskInDB(ByRef strTaskName As String, ByRef blnStandardReport As Boolean)
		
		Dim pobjConn As Object
		Dim pobjCmd As Object
		Dim strObjectType As String
		On Error GoTo Error_Handler
		
		pobjConn = Nothing
		
		pobjConn = CreateObject("ADODB.Connection")
		strObjectType = IIf(blnStandardReport, "Standard", "Built-in")
		If OpenConnection(pobjConn, GObj_DataHandler.DBName("Schedule")) Then
			pobjCmd = CreateObject("ADODB.Command")
			pobjCmd.ActiveConnection = pobjConn
			pobjCmd.CommandText = "Insert Into tblScheduleMain Values (?, ?)"
			' The two ? markers bind in order to the task name and "Standard" or "Built-in". With
			' no column list, the insert relies on tblScheduleMain having exactly these two
			' columns in that order. adExecuteNoRecords tells ADO not to return a recordset.
			pobjCmd.Execute(, New Object() {strTaskName, strObjectType}, adExecuteNoRecords)
			Call CloseConnection(pobjConn)
		End If
		
Exit_Handler: 
		' This is reached on success and also after an error through Resume Exit_Handler, so the
		' connection is closed on both paths.
		Call CloseConnection(pobjConn)
		Exit Sub
		
Error_Handler: 
		WriteToLog(Err.Number, Err.Description, "frmArchiveExport", "SaveTaskInDB")
		gTaskSettings.TaskError = True
		Resume Exit_Handler
		
	End Sub
	
	'****************************************************************************************************
	'Purpose            :   Proecedure to show the Sleceted reports in the tree.
	'Parameters     	:   Treeview (tvwTreeView)
	'Return         	:   None
	'01-Nov-04			:   Loaded selected user list reports in tree.
	'Last Modified  	: 	14/04/05
	Private Sub LoadSelectedReportsToReportSettingsTree(ByRef TreeView As Object)
		Dim iCount As Short
		Dim rnTreenode As System.Windows.Forms.TreeNode
		
		TreeView.Nodes.Clear()
		
		If blnDomainReportSelected Then
			rnTreenode = TreeView.Nodes.Add(DOMAIN_REPORTS_NODE_KEY, "Domain Reports", "computers", "computers")
			
			' The selected reports are added to tree as children of the parent node.
			For iCount = 0 To tvwDomainReports.Nodes.Count - 1
				rnTreenode.Nodes.Add(tvwDomainReports.Nodes.Item(iCount).Name, tvwDomainReports.Nodes.Item(iCount).Text, "report", "report")
			Next 
			rnTreenode.Expand()
		End If
		If blnServerReportSelected Then
			rnTreenode = TreeView.Nodes.Add(SERVER_REPORTS_NODE_KEY, "Server Reports", "computer", "computer")
			For iCount = 0 To tvwServerReports.Nodes.Count - 1
				rnTreenode.Nodes.Add(tvwServerReports.Nodes.Item(iCount).Name, tvwServerReports.Nodes.Item(iCount).Text, "report", "report")
			Next 
			rnTreenode.Expand()
		End If
		
		Call EnableTreeviewTooltips(TreeView)
		
		' A node is selected only when the first root has at least one child report.
		If TreeView.Nodes.Count > 0 Then
			If TreeView.Nodes(0).Nodes.Count > 0 Then
				TreeView.SelectedNode = TreeView.Nodes(0).FirstNode
				tvwCriteriaSettings_NodeClick(tvwCriteriaSettings, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwCriteriaSettings.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
			End If
		End If
	End Sub
	
	'****************************************************************************************************
	'Purpose            :   To Set Width of grids coloumn
	'Parameters     	:   Object variable(grd)
	'Returns         	:   nil
	'Date				: 	04/02/2007
	'****************************************************************************************************
	
	Private Sub SetGridColsWidth(ByRef Grd As Object)
		
		Dim iCount As Short
		
		For iCount = 0 To Grd.Cols - 1
			' Worked example with Width 3000 and Cols 3: (3000 / 3 - 1) - (15 * 3 - 1) = 999 - 44
			' = 955 for every column.
			Grd.ColWidth(iCount) = ((Grd.Width / Grd.Cols) - 1) - (15 * Grd.Cols - 1)
		Next iCount
		
	End Sub
	
	
	'****************************************************************************************************
	'Purpose            :   Proecedure to show the Storage reports in the tree.
	'Parameters     	:   Treeview (tvwTreeView), , Selected Node (rnNode)
	'Return         	:   None
	'Date				: 	11/09/2003
	'Last Modified  	: 	14/04/05
	'****************************************************************************************************
	Private Sub LoadDomainReportsToTree(ByRef objTreeview As Object, ByRef RefNode As System.Windows.Forms.TreeNode, ByRef blnStandardReport As Boolean)
		Dim rnNode As System.Windows.Forms.TreeNode = Nothing
		Dim strTabname As String
		Dim strReportname As String
		
		While Not (RefNode Is Nothing)
			' Standard reports take both key and tab name from Name. Built-in reports take the tab
			' name from Text. Only checked nodes are copied, keyed by Name and shown under their
			' display tab name.
			If blnStandardReport Then
				strTabname = RefNode.Name
				strReportname = RefNode.Name
			Else
				strTabname = RefNode.Text
				strReportname = RefNode.Name
			End If
			' Checks whether the report has children are not.
			If RefNode.Checked Then
				rnNode = Nothing
				strTabname = GetDisplayTabNameFromInternalTabName(strTabname)
				rnNode = objTreeview.Nodes.add(strReportname, strTabname, "report", "report")
			End If
			RefNode = RefNode.NextNode
		End While
		
	End Sub
	
	Private Sub EnumerateSelectedPermissionsReports()
		Dim fname As String
		Dim scheduletask As String
		Dim code As Short
		Dim SelectedReport As System.Windows.Forms.TreeNode
		
		txtPermissionsReportTitle0.Text = ""
		txtPermissionsReportTitle1.Text = ""
		txtPermissionsReportTitle2.Text = ""
		blnUsersListSelectionReportSelected = False
		blnShareListSelectionReportSelected = False
		
		SelectedReport = tvwReports.SelectedNode
		If SelectedReport Is Nothing = False Then
			scheduletask = SelectedReport.Text
			fname = SelectedReport.Name
			' The numeric code comes from the node name with "Report" removed, for example
			' "Report210" gives 210. A name that is not numeric after the removal raises an error
			' here.
			code = CShort(Replace(fname, "Report", ""))
			
			blnUsersListSelectionReportSelected = False
			blnShareListSelectionReportSelected = False
			
			If (code > 220 And code) Then
				blnUsersListSelectionReportSelected = True
			ElseIf code > 200 And code < 220 Then 
				blnShareListSelectionReportSelected = True
			End If
			
			txtPermissionsReportTitle0.Text = SelectedReport.Text
			txtPermissionsReportTitle1.Text = SelectedReport.Text
			txtPermissionsReportTitle2.Text = SelectedReport.Text
		End If
		
	End Sub
	
	'****************************************************************************************************
	'Purpose            :   Proecedure to show the Selected Server  Storage reports in the tree.
	'Parameters     	:   Notes
	'Return         	:   None
	'Date				: 	11/09/2003
	'Last Modified  	: 	14/04/05
	'****************************************************************************************************
	
	Private Sub EnumerateSelectedServerReports(ByRef blnStandardReport As Boolean)
		Dim FirstReport As System.Windows.Forms.TreeNode
		Dim rnCurrentNode As System.Windows.Forms.TreeNode
		
		FirstReport = Nothing
		
		tvwServerReports.Nodes.Clear()
		
		If blnStandardReport Then
			FirstReport = tvwReports.Nodes(SERVER_REPORTS_NODE_KEY).FirstNode
		Else
			' For built-in reports the server tree is filled from the first root, except when the
			' selected built-in report is under the domain key, in which case it stays empty.
			If strSelectedBuiltinReportName <> DOMAIN_REPORTS_NODE_KEY Then
				FirstReport = tvwReports.Nodes(0)
			End If
		End If
		rnCurrentNode = FirstReport
		While Not (rnCurrentNode Is Nothing)
			' Each category node's children are scanned, and their checked nodes become server
			' report entries.
			Call LoadServerReportsToTree(tvwServerReports, rnCurrentNode.FirstNode, blnStandardReport)
			rnCurrentNode = rnCurrentNode.NextNode
		End While
		
	End Sub
	
	'****************************************************************************************************
	'Purpose            :   Proecedure to show the Server Storage reports in the tree.
	'Parameters     	:   Treeview (tvwTreeView), , Selected Node (rnNode)
	'Return         	:   None
	'Date				: 	09/11/2003
	'Last Modified  	: 	14/04/05
	'****************************************************************************************************
	Private Sub LoadServerReportsToTree(ByRef objTreeview As Object, ByRef RefNode As System.Windows.Forms.TreeNode, ByRef blnStandardReport As Boolean)
		Dim rnNode As System.Windows.Forms.TreeNode = Nothing
		Dim strTabname As String
		Dim strReportname As String
		Dim trvTreeview As System.Windows.Forms.TreeView
		
		While Not (RefNode Is Nothing)
			If blnStandardReport Then
				strTabname = RefNode.Name
				strReportname = RefNode.Name
			Else
				strTabname = RefNode.Text
				strReportname = RefNode.Name
			End If
			' Checks whether the report has children are not.
			If RefNode.Checked Then
				strTabname = GetDisplayTabNameFromInternalTabName(strTabname)
				rnNode = objTreeview.Nodes.Add(strReportname, strTabname, "report", "report")
				' This marks the server tree as changed, so step 3 reloads the server grid for the
				' new selection.
				blnServerReportSelChanged = True
			End If
			RefNode = RefNode.NextNode
		End While
		
		trvTreeview = objTreeview
		Call EnableTreeviewTooltips(trvTreeview)
		objTreeview = trvTreeview
		If objTreeview.Nodes.Count > 0 Then
			objTreeview.SelectedNode = objTreeview.Nodes(0)
			' The first report is selected and its click handler is run so its host grid fills
			' without a user click.
			tvwserverReports_NodeClick(tvwServerReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwServerReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
		End If
	End Sub
	
	'UPGRADE_WARNING: Event frmArchiveExport.FormClosed may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub frmArchiveExport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are ignored so that one failed release does not stop the rest of the cleanup.
        On Error Resume Next
        'UPGRADE_NOTE: Object objScheduleInfo may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objScheduleInfo = Nothing
        'UPGRADE_NOTE: Object objReportSettings may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objReportSettings = Nothing
        'UPGRADE_NOTE: Object objExportSettings may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objExportSettings = Nothing
        'UPGRADE_NOTE: Object objadditonalsettings may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objadditonalsettings = Nothing
        strfromaddress = String.Empty
        strmailbody = String.Empty
        strmailserver = String.Empty
        strmailsubject = String.Empty
        Call CleanUpCollection(colSharedFoldersInfo)
        Call CleanUpCollection(colExportSettings)
    End Sub
    Private Sub CleanUpCollection(ByRef objCollection As Collection)
        If objCollection Is Nothing Then Exit Sub
        ' VB Collection indexes start at 1 and shift down after each removal, so removing item 1
        ' repeatedly empties it.
        Do While objCollection.Count > 0
            Call objCollection.Remove(1)
        Loop
        ' The reference is passed ByRef, so the caller's variable is also left as Nothing. A
        ' Nothing collection is skipped at the top.
        objCollection = Nothing
    End Sub

End Class
