Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmArchiveExport
	Inherits System.Windows.Forms.Form
#Region "Declarations"

	'Action Captions

	'Description Captions

#End Region

	'****************************************************************************************************
	'	Method   			: LoadExportSettingsFromDB
	'	Input 				: Task name
	'	Purpose 			: THIS FUNCTION IS USED TO CONNECT TO THE SQL SERVER DATABASE AND RETRIVE THE SAVED TASKS	DETAILS.
	'	
	'	Calls				:Calls the following functions
	'						OpenConnection
	'						OpenRecordSet
	'						CloseRecordSet
	'*******************************************************************************************************
	Private Sub LoadExportSettingsFromDB(ByRef strTaskName As String)
		Dim objConnection As Object
		Dim objRecordset As Object
		Dim strWhereString As String
		Dim mintResponse As Short
		Dim lngResult As Integer
		Dim strMsg As String

		objConnection = Nothing
		objRecordset = Nothing
		' Settings are reset before any early exit, so an empty task name, a failed connection or
		' a missing row leaves defaults rather than the previous task's values.
		objExportSettings.Initialize()

		If Len(Trim(strTaskName)) = 0 Then
			Exit Sub
		End If
		'Create an ADO connection object
		objConnection = CreateObject(("ADODB.Connection"))
		'Open the connection
		If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) = False Then
			Exit Sub
		End If
		'Create an ADO record set object
		objRecordset = CreateObject(("ADODB.Recordset"))
		'Open the record set.	
		If OpenRecordSet(objRecordset, "select Distinct [Export], [Export Path], [Export Format], [Print], [Printer], [Email], [Email Format], [To Address], [From Address],[Mail Subject], [Mail Body], [SMTP Server], [Is Zip], [Display Name] " & "from tblscheduledreports " & "Where [TaskName] =  " & Quotes(strTaskName), objConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) = True Then
			' Only the first row is read. If a task's rows differ in delivery settings, Distinct
			' returns more than one row and whichever comes first wins.
			If objRecordset.EOF = False Then
                ' Flags are stored as "Y"; any other value, including Null, makes the flag False.
                objExportSettings.ExportReport = (objRecordset("Export").Value = "Y")
                objExportSettings.PrintReport = (objRecordset("Print").Value = "Y")
                objExportSettings.ExportPath = objRecordset("Export Path").Value
                objExportSettings.ExportFormat = objRecordset("Export Format").Value
                ' A Null printer becomes an empty string. The other text fields are assigned as
                ' they come back.
                objExportSettings.PrinterName = Nvl(objRecordset("Printer").Value, "")
                objExportSettings.EmailReport = (objRecordset("Email").Value = "Y")
                objExportSettings.EmailFormat = objRecordset("Email Format").value
				objExportSettings.SentAddress = objRecordset("To Address").value
				objExportSettings.FromAddress = objRecordset("From Address").value
				objExportSettings.MailSubject = objRecordset("Mail Subject").value
				objExportSettings.MailBody = objRecordset("Mail Body").value
				objExportSettings.SMTPServer = objRecordset("SMTP Server").value
                objExportSettings.ISZIP = (objRecordset("Is Zip").Value = "Y")
                objExportSettings.DisplayName = objRecordset("Display Name").value


				'New Code for Runschedule Enhancement -- start
				strfromaddress = objRecordset("From Address").value
				strmailsubject = objRecordset("Mail Subject").value
				strmailbody = objRecordset("Mail Body").value
				strmailserver = objRecordset("SMTP Server").value
				'New Code for Runschedule Enhancement -- end
			End If
			' The recordset is closed only when it opened; the loaded values are already copied
			' out by this point.
			CloseRecordset(objRecordset, True)
		End If
		CloseConnection(objConnection)
	End Sub

	'****************************************************************************************************
	'	Method   			: IsHostAssignedForAllReports
	'	Input 				: TreeView control, Standard Report or Not
	'	Output  			: True if a host is assigned for every report
	'	Purpose 			: 	to check whether host is assigned for both domain report and server reports
	'						else selects the report that has no host
	'	Calls				: Calls the following functions from module GeneralModule
	'						OpenConnection
	'						CloseConnection
	'	Description 		:	1.Opens the connection with the database
	'							2.Compares the Selected report with the 	SelectReports table if the host is 
	'							assigned
	'								1.Returns true if it is assigned
	'								2.Selects the first report without a host
	'						3.Closes the connection.
	'*******************************************************************************************************
	Private Function IsHostAssignedForAllReports(ByRef TreeView As Object, ByRef blnStandardReport As Boolean) As Boolean
		Dim objConnection As Object
		Dim objRecordset As Object
		Dim lngCount As Integer
		Dim i As Short
		Dim strFlagString As String
		Dim bln_All_Domain_Report_Hosts_Assigned As Boolean
		Dim total As Short

		objConnection = Nothing
		objRecordset = Nothing

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		bln_All_Domain_Report_Hosts_Assigned = True
		strFlagString = "[STab]"
		'Create an ADO connection object
		objConnection = CreateObject(("ADODB.Connection"))
		'Open the connection
		If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			'Create an ADO record set object
			objRecordset = CreateObject(("ADODB.Recordset"))
			'Query for the particular report name
			total = TreeView.Nodes.Count - 1
			' Only top-level nodes are checked, not their children. With no nodes, total is -1,
			' the loop never runs and the function returns True.
			For i = 0 To total
				'Execute the query.
				objRecordset = objConnection.Execute("Select count(*) as FldCount from tblSchedules where " & strFlagString & " = " & Quotes(TreeView.Nodes(i).Name))
				' A recordset that did not open is skipped, and that node is treated as assigned.
				If objRecordset.state Then
					If objRecordset("FldCount").Value = 0 Then
						bln_All_Domain_Report_Hosts_Assigned = False
						' The first report without a host is selected so the user sees which one
						' blocks the step. Later reports are not checked.
						TreeView.SelectedNode = TreeView.nodes(i)
						Exit For
					End If
				End If
			Next 
			'Close the connection
			CloseConnection(objConnection)
		End If
		IsHostAssignedForAllReports = bln_All_Domain_Report_Hosts_Assigned
		' The cursor is reset on every normal return, whether or not a report lacks a host.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Function

#Region "Reporting Helper Functions"

	'*********************************************************************************************************
	'	Method   			:SetActionCaption
	'
	'	Type   				: Private Procedure
	'
	'	Purpose				: 	This would set and align the Action Caption based on the step in the wizard
	'
	'*********************************************************************************************************
	Private Sub SetActionCaption()
		' Step 0 is the report type choice. It clears the step and description labels and shows
		' its prompt in lblInfo instead.
		If iCurrentStep = 0 Then
			lblAction.Text = Nothing
			lblDescription.Text = Nothing
			lblInfo.Text = STEP_SELECT_REPORTTYPE
		ElseIf iCurrentStep = 1 Then
			lblAction.Text = STEP_SELECT_REPORT
		ElseIf iCurrentStep = 2 Then
			' Step 2 shows the domain step whenever any domain report is chosen. Server selection
			' comes here only when no domain report is chosen.
			If blnDomainReportSelected = True Then
				lblAction.Text = STEP_SELECT_DOMAIN
			Else
				lblAction.Text = STEP_SELECT_SERVER
			End If
		ElseIf iCurrentStep = 3 Then
			' When both domain and server reports are chosen, an extra server step is inserted at
			' 3 and every later caption moves down one step. Standard reports have no criteria
			' step. For example, a standard domain-only task runs Report, Domain, Delivery,
			' Schedule, Summary (steps 1 to 5). A non-standard task with both types runs Report,
			' Domain, Server, Criteria, Delivery, Schedule, Summary (steps 1 to 7).
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				lblAction.Text = STEP_SELECT_SERVER
			ElseIf blnIsStandardReport = True Then
				lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
			Else
				lblAction.Text = STEP_SPECIFY_CRITERIA
			End If
		ElseIf iCurrentStep = 4 Then
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				If blnIsStandardReport = True Then
					lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
				Else
					lblAction.Text = STEP_SPECIFY_CRITERIA
				End If
			ElseIf blnIsStandardReport = True Then
				lblAction.Text = STEP_SPECIFY_SCHEDULE
			Else
				lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
			End If
		ElseIf iCurrentStep = 5 Then
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				If blnIsStandardReport = True Then
					lblAction.Text = STEP_SPECIFY_SCHEDULE
				Else
					lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
				End If
			ElseIf blnIsStandardReport = True Then
				lblAction.Text = STEP_TASK_SUMMARY
			Else
				lblAction.Text = STEP_SPECIFY_SCHEDULE
			End If
		ElseIf iCurrentStep = 6 Then
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				If blnIsStandardReport = True Then
					lblAction.Text = STEP_TASK_SUMMARY
				Else
					lblAction.Text = STEP_SPECIFY_SCHEDULE
				End If
			ElseIf blnIsStandardReport <> True Then
				lblAction.Text = STEP_TASK_SUMMARY
			End If
		ElseIf iCurrentStep = 7 Then
			If blnIsStandardReport <> True Then
				lblAction.Text = STEP_TASK_SUMMARY
			End If
		End If
		' lblAction is placed just after lblInfo's current right edge, so lblInfo's text and width
		' must be set first. The 10-twip gap is under one pixel at 96 DPI, where 15 twips make a
		' pixel.
		lblAction.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10)
	End Sub
#End Region

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub

	'*********************************************************************************************************
	'	Method   			:SetDescription
	'
	'	Type   				: Private Procedure
	'
	'	Purpose				: 	This Procedure would set the description based on the step in the wizard
	'
	'*********************************************************************************************************
	Private Sub SetDescription()
		Dim eCategoryID As BuiltinReportCategoryEnum			'// Variable to hold the Current ReportCategoyID

		If iCurrentStep = 1 Then
			eCategoryID = GetCurrentReportCategoryID()				  '// Get the Current Selected Report Category ID
			' The multiple-selection hint is added only for the domain user resource category.
			' Categories other than this one and Unknown leave the description unchanged.
			If eCategoryID = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
				lblDescription.Text = DESC_SELECT_REPORT & Space(1) & DESC_SELECT_MULTIPLE_REPORTS
			ElseIf eCategoryID = BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown Then
				lblDescription.Text = DESC_SELECT_REPORT
			End If

		ElseIf iCurrentStep = 2 Then
			If blnDomainReportSelected = True Then
				lblDescription.Text = DESC_SELECT_DOMAIN
			Else
				lblDescription.Text = DESC_SELECT_SERVER
			End If
		ElseIf iCurrentStep = 3 Then
			' These branches must follow the same step order as SetActionCaption, or the caption
			' and description will describe different steps.
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				lblDescription.Text = DESC_SELECT_SERVER
			ElseIf blnIsStandardReport = True Then
				lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
			Else
				lblDescription.Text = DESC_SPECIFY_CRITERIA
			End If
		ElseIf iCurrentStep = 4 Then
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				If blnIsStandardReport = True Then
					lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
				Else
					lblDescription.Text = DESC_SPECIFY_CRITERIA
				End If
			ElseIf blnIsStandardReport = True Then
				lblDescription.Text = DESC_SPECIFY_SCHEDULE
			Else
				lblDescription.Text = "Specify export and/or print settings for the following reports (Optional). " & vbCrLf & "Double click on a report or click Edit."
				lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
			End If
		ElseIf iCurrentStep = 5 Then
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				If blnIsStandardReport = True Then
					lblDescription.Text = DESC_SPECIFY_SCHEDULE
				Else
					lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
				End If
			ElseIf blnIsStandardReport = True Then
				lblDescription.Text = DESC_TASK_SUMMARY
			Else
				lblDescription.Text = DESC_SPECIFY_SCHEDULE
			End If
		ElseIf iCurrentStep = 6 Then
			If blnDomainReportSelected = True And blnServerReportSelected = True Then
				If blnIsStandardReport = True Then
					lblDescription.Text = DESC_TASK_SUMMARY
				Else
					lblDescription.Text = DESC_SPECIFY_SCHEDULE
				End If
			ElseIf blnIsStandardReport <> True Then
				lblDescription.Text = DESC_TASK_SUMMARY
			End If
		ElseIf iCurrentStep = 7 Then
			If blnIsStandardReport <> True Then
				lblDescription.Text = DESC_TASK_SUMMARY
			End If
		End If
	End Sub

#Region "Back Button handler"
	'*********************************************************************************************************
	'	Method   			:cmdback_Click
	'
	'	Type   				: Private Procedure
	'
	'	Purpose				: 	Moves the wizard one step back and refreshes the step caption and frames
	'
	'*********************************************************************************************************
	Private Sub cmdback_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        Dim eCategoryID As BuiltinReportCategoryEnum			'// Variable to hold the Current ReportCategoyID

		' The tooltip is attached to txttoaddress. Hiding it keeps it from staying on screen after
		' leaving the step that shows that box.
		If ToolTip1.Active Then
			ToolTip1.Hide(Me.txttoaddress)
		End If
		' Back stops at step 1, so the report type step (0) cannot be reached this way.
		If iCurrentStep > 1 Then
			iCurrentStep = iCurrentStep - 1
		End If
		lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
		' The Next caption is restored because the step being left may have shown a different
		' caption.
		cmdNext.Text = "&Next>"
		EnableNextButton()
		' Standard reports use one frame layout. Built-in reports choose a layout by category, and
		' categories other than the two handled here leave the frames unchanged.
		If blnIsStandardReport = True Then
			ToggleFramesForStandardReport()
		Else
        eCategoryID = GetCurrentReportCategoryID()
        If eCategoryID = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
            ToggleFramesForBuitinReport()
        ElseIf eCategoryID = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
            ToggleFramesForPermissionsBuiltinReport()
        End If
		End If
	End Sub
#End Region
End Class
