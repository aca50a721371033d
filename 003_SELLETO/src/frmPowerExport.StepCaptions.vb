' Drives part of a multi-step wizard form for setting up report export tasks. It loads a task's
' saved export, print and email settings from the scheduled-reports table, and it checks that
' every top-level tree node has a schedule row. It also keeps the action caption and description
' labels in step with the wizard position. SetActionCaption, SetDescription and cmdback_Click all
' read the shared iCurrentStep value and the domain, server and standard-report flags, so those
' values must be set before the labels are refreshed. Loaded settings go into the shared
' objExportSettings object and into form-level mail strings.
#Region "Imports"

Imports System
Imports Microsoft.Win32
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports vb6 = Microsoft.VisualBasic.Compatibility.VB6.Support

#End Region

Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form

#Region "Declarations"


#End Region


	''' <summary>
	''' Fills objExportSettings from the first row whose TaskName matches. Columns holding "Y"
	''' become True, and any other value becomes False. If the name is blank, the connection fails
	''' or no row matches, the object keeps the defaults from Initialize.
	''' </summary>
	Private Sub LoadExportSettingsFromDB(ByRef strTaskName As String)


		Dim objRs As Object = Nothing
		Dim objCn As Object = Nothing

		' Runs before the blank-name check, so a blank name still clears settings left over from
		' an earlier task.
		objExportSettings.Initialize()

		' Trim makes a name made only of spaces count as empty.
		If Len(Trim(strTaskName)) = 0 Then Exit Sub

		objCn = CreateObject("ADODB.Connection")
		If OpenConnection(objCn, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
			objRs = CreateObject("ADODB.Recordset")
			' Quotes wraps the task name before it is joined into the SQL text. Only the first row
			' of the Distinct result is read.
			If OpenRecordSet(objRs, "select Distinct [Export], [Export Path], [Export Format], [Print], [Printer], [Email], [Email Format], [To Address], [From Address],[Mail Subject], [Mail Body], [SMTP Server], [Is Zip], [Display Name] from tblscheduledreports Where [TaskName] =  " & Quotes(strTaskName), objCn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) = True Then
				If Not objRs.EOF Then
                    objExportSettings.ExportReport = (objRs("Export").Value = "Y")
                    objExportSettings.PrintReport = (objRs("Print").Value = "Y")
                    objExportSettings.ExportPath = objRs("Export Path").Value
                    objExportSettings.ExportFormat = objRs("Export Format").Value
                    ' Printer is the only column passed through Nvl, so a null printer name
                    ' becomes an empty string.
                    objExportSettings.PrinterName = Nvl(objRs("Printer").Value, "")
                    objExportSettings.EmailReport = (objRs("Email").Value = "Y")
                    objExportSettings.EmailFormat = objRs("Email Format").value
                    objExportSettings.SentAddress = objRs("To Address").value
                    objExportSettings.FromAddress = objRs("From Address").value
                    objExportSettings.MailSubject = objRs("Mail Subject").value
                    objExportSettings.MailBody = objRs("Mail Body").value
                    objExportSettings.SMTPServer() = objRs("SMTP Server").value
                    objExportSettings.ISZIP = objRs("Is Zip").Value = "Y"
                    objExportSettings.DisplayName = objRs("Display Name").value

					'Shared Variables
					strfromaddress = objRs("From Address").value
					' These form-level mail strings are not reset by Initialize. If no row
					' matches, they keep the previous task's values while objExportSettings is
					' cleared.
					strmailsubject = objRs("Mail Subject").value
					strmailbody = objRs("Mail Body").value
					strmailserver = objRs("SMTP Server").value
				End If
				' The recordset is closed only if it opened, and the connection only if it opened.
				CloseRecordset(objRs, True)
			End If
			CloseConnection(objCn)
		End If

	End Sub

#Region "checks host"

	''' <summary>
	''' Counts tblSchedules rows whose [STab] equals each top-level node's Name. It stops at the
	''' first node with a count of zero, selects that node and returns False. For example, with
	''' nodes A (count 2) and B (count 0), B is selected and the result is False.
	''' </summary>
	Private Function IsHostAssignedForAllReports(ByRef TreeView As Object, ByRef blnStandardReport As Boolean) As Boolean

		Dim strChildQuery As String = "[STab]"
		Dim objRs As Object = Nothing
		Dim objcn As Object = Nothing
		Dim iCount As Short

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Defaults to True, so an empty tree or a failed connection reports success.
        IsHostAssignedForAllReports = True

		objcn = CreateObject("ADODB.Connection")
		If OpenConnection(objcn, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
			objRs = CreateObject("ADODB.Recordset")

			For iCount = 0 To TreeView.Nodes.Count - 1
				objRs = objcn.Execute("Select count(*) as FldCount from tblSchedules where " & strChildQuery & " = " & Quotes(TreeView.Nodes(iCount).Name))
				' A nonzero state means Execute returned an open recordset, which is read only in
				' that case.
				If objRs.state Then
					If objRs("FldCount").Value = 0 Then
                        IsHostAssignedForAllReports = False
						TreeView.SelectedNode = TreeView.nodes(iCount)
						Exit For
					End If
				End If
			Next iCount
			CloseConnection(objcn)
		End If
		' Restores the cursor whichever way the loop ended.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Function

#End Region

	''' <summary>
	''' Maps iCurrentStep to the lblAction caption. When both domain and server reports are
	''' selected, step 3 becomes an extra server step and each later step shifts by one. Standard
	''' reports skip criteria. For a non-standard domain-only task: 3 criteria, 4 export, 5
	''' schedule, 6 summary.
	''' </summary>
	Private Sub SetActionCaption()


		' Step 0 clears both labels and shows the report-type prompt in lblInfo instead of
		' lblAction.
		If iCurrentStep = 0 Then
			lblAction.Text = vbNullString
			lblDescription.Text = vbNullString
			lblInfo.Text = STEP_SELECT_REPORTTYPE
        ElseIf iCurrentStep = 1 Then
            lblAction.Text = STEP_SELECT_REPORT
        ElseIf iCurrentStep = 2 Then
            If blnDomainReportSelected = True Then
                lblAction.Text = STEP_SELECT_DOMAIN
            Else
                lblAction.Text = STEP_SELECT_SERVER
            End If
        ElseIf iCurrentStep = 3 Then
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
            Else
                If blnIsStandardReport = True Then
                    lblAction.Text = STEP_SPECIFY_SCHEDULE
                Else
                    lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
                End If
            End If
        ElseIf iCurrentStep = 5 Then
            If blnDomainReportSelected = True And blnServerReportSelected = True Then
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
            If blnDomainReportSelected = True And blnServerReportSelected = True Then
                If blnIsStandardReport = True Then
                    lblAction.Text = STEP_TASK_SUMMARY
                Else
                    lblAction.Text = STEP_SPECIFY_SCHEDULE
                End If
            Else
                ' A standard report without both domain and server ends at step 5, so here its
                ' caption is left unchanged.
                If blnIsStandardReport = False Then
                    lblAction.Text = STEP_TASK_SUMMARY
                End If
            End If

        ElseIf iCurrentStep = 7 Then
            ' Only a non-standard task with both domain and server reaches a step-7 summary.
            If blnIsStandardReport = False Then
                lblAction.Text = STEP_TASK_SUMMARY
            End If
        End If

		' Converts to twips and back so lblAction sits 10 twips to the right of lblInfo's right
		' edge.
		lblAction.Left = CInt(vb6.TwipsToPixelsX(vb6.PixelsToTwipsX(CDbl(lblInfo.Left)) + vb6.PixelsToTwipsX(CDbl(lblInfo.Width)) + 10))

	End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
	''' <summary>
	''' Mirrors SetActionCaption step by step for lblDescription, using the same flag branches. Step
	''' 0 is cleared in SetActionCaption.
	''' </summary>
	Private Sub SetDescription()


        If iCurrentStep = 1 Then
            ' Only these two categories set text; any other category leaves the previous
            ' description in place.
            Select Case GetCurrentReportCategoryID()
                Case frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
                    lblDescription.Text = DESC_SELECT_REPORT & Space(1) & DESC_SELECT_MULTIPLE_REPORTS
                Case frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown
                    lblDescription.Text = DESC_SELECT_REPORT
            End Select
        ElseIf iCurrentStep = 2 Then
            If blnDomainReportSelected = True Then
                lblDescription.Text = DESC_SELECT_DOMAIN
            Else
                lblDescription.Text = DESC_SELECT_SERVER
            End If
        ElseIf iCurrentStep = 3 Then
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
            Else
                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_SPECIFY_SCHEDULE
                Else
                    lblDescription.Text = "Specify export and/or print settings for the following reports (Optional). " & vbCrLf & "Double click on a report or click Edit."
                    lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
                End If
            End If
        ElseIf iCurrentStep = 5 Then
            If blnDomainReportSelected = True And blnServerReportSelected = True Then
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
            If blnDomainReportSelected = True And blnServerReportSelected = True Then
                If blnIsStandardReport = True Then
                    lblDescription.Text = DESC_TASK_SUMMARY
                Else
                    lblDescription.Text = DESC_SPECIFY_SCHEDULE
                End If
            Else
                If blnIsStandardReport = False Then
                    lblDescription.Text = DESC_TASK_SUMMARY
                End If
            End If
        ElseIf iCurrentStep = 7 Then
            If blnIsStandardReport = False Then
                lblDescription.Text = DESC_TASK_SUMMARY
            End If
        End If

	End Sub

	''' <summary>
	''' Moves the wizard back one step and re-shows the frames that fit the report type.
	''' </summary>
	Private Sub cmdback_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click

		' Hides any tooltip shown on the To-address box so it does not linger on the earlier page.
		If ToolTip1.Active Then
			ToolTip1.Hide(Me.txttoaddress)
		End If

		' The step never drops below 1, so Back cannot return to the step-0 report-type page.
		If iCurrentStep > 1 Then iCurrentStep = iCurrentStep - 1

		' With iMaxSteps at 7 and iCurrentStep at 3, the label reads "Step 3 of 7".
		lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps

		' The ampersand makes Alt+N the access key.
		cmdNext.Text = "&Next>"
		EnableNextButton()

		If blnIsStandardReport = True Then
			ToggleFramesForStandardReport()
		Else
			' A non-standard report in any other category leaves the frames as they are.
			Select Case GetCurrentReportCategoryID()
				Case frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
					ToggleFramesForBuitinReport()
				Case frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS
					ToggleFramesForPermissionsBuiltinReport()
			End Select
		End If

	End Sub

End Class
