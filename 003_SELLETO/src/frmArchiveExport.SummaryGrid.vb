' Fills a summary grid with one row per top-level tree node, showing each report's destinations:
' the export folder and format, the printer and the email recipients. Purges schedule-database
' rows for reports no longer listed in a combo box, optionally only for one task. Loads a stored
' scheduled task into the form's schedule controls. Every method reads the shared
' objExportSettings or task state and writes into the form's controls, so export settings must be
' set before the grid is filled.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmArchiveExport
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Appends rows without clearing the grid. Column 0 holds the display tab name, 1 the link
	''' text, 2 the format, 3 the task path, 4 the printer and 5 the recipients.
	''' </summary>
	Private Sub LoadSummaryReportGrid(ByRef Grid As DataGridView, ByRef TreeView As Object, ByRef blnStandardReport As Boolean)
		Dim lLoop As Short
        Dim lPercent As Single
        Dim strTabName As String
        Dim strTaskFullPath As String
		
        Dim strEmailIds As String
        Dim arrylst_EmailId As List(Of String)
        Dim listitem_Emails As String
		
		' Joins path and task name with exactly one backslash: "C:\Out" or "C:\Out\" with task
		' "Daily" both give "C:\Out\Daily".
		If VB.Right(objExportSettings.ExportPath, 1) <> "\" Then
			strTaskFullPath = objExportSettings.ExportPath & "\" & Trim(TxtTaskName.Text)
		Else
			strTaskFullPath = objExportSettings.ExportPath & Trim(TxtTaskName.Text)
		End If
		
		For lLoop = 0 To TreeView.Nodes.Count - 1
			lPercent = 0
			Grid.RowCount = Grid.RowCount + 1
			' The caption label is resized and retitled for each destination, so it ends up
			' holding whatever the last branch set; only the grid cells keep the per-row results.
			lblCaption.Height = 15
			lblCaption.Width = Grid.Columns.Item(0).Width
			lblCaption.Text = TreeView.Nodes(lLoop).Text
			strTabName = TreeView.Nodes(lLoop).Text
			strTabName = GetDisplayTabNameFromInternalTabName(strTabName)
            Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strTabName
			Grid.Rows(Grid.RowCount - 1).Cells(1).Value = "Click here to view"
            'url style under line
            Grid.Rows(Grid.RowCount - 1).Cells(1).Style.ForeColor = Color.Blue
            Grid.Rows(Grid.RowCount - 1).Cells(1).Style.Font = New Font(DefaultFont, FontStyle.Underline)


            If objExportSettings.ExportReport = True Then
                lblCaption.Height = 15
                lblCaption.Width = Grid.Columns(3).Width
                lblCaption.Text = strTaskFullPath
                Grid.Rows(Grid.RowCount - 1).Cells(3).Value = strTaskFullPath
                Grid.Rows(Grid.RowCount - 1).Cells(2).Value = objExportSettings.ExportFormat
            End If
            If objExportSettings.PrintReport = True Then
                lblCaption.Height = 15
                lblCaption.Width = Grid.Columns(4).Width
                lblCaption.Text = objExportSettings.PrinterName
                Grid.Rows(Grid.RowCount - 1).Cells(4).Value = objExportSettings.PrinterName
            End If
            If objExportSettings.EmailReport = True Then

                lblCaption.Height = 15
                ' Width is taken from column 4, and the label text is not changed in this branch.
                lblCaption.Width = Grid.Columns(4).Width
                'sending multiple email ids
                strEmailIds = String.Empty
                arrylst_EmailId = New List(Of String)()
                arrylst_EmailId = GetEmailAddress(objExportSettings.SentAddress)

                If arrylst_EmailId.Count > 0 Then

                    ' Each address gets a leading separator, so "A","B" gives ";A;B"; the leading
                    ' ";" is then stripped to "A;B", and the trailing check guards against an
                    ' entry that itself ends in ";".
                    For Each listitem_Emails In arrylst_EmailId

                        strEmailIds = strEmailIds & ";" & listitem_Emails
                    Next

                    If strEmailIds.EndsWith(";") Then
                        strEmailIds = strEmailIds.Remove(strEmailIds.Length - 1, 1)

                    End If
                    If strEmailIds.StartsWith(";") Then
                        strEmailIds = strEmailIds.Remove(0, 1)

                    End If
                Else
                    ' When parsing yields no addresses, the raw SentAddress text is shown
                    ' unchanged.
                    strEmailIds = (objExportSettings.SentAddress)

                End If

                Grid.Rows(Grid.RowCount - 1).Cells(5).Value = strEmailIds
            End If
			
			If blnStandardReport = False Then
                ' For custom reports the row Tag keeps the node Name with every case-sensitive
                ' "Report" removed, e.g. "Report12" becomes "12".
                Grid.Rows(Grid.RowCount - 1).Tag = Replace(TreeView.Nodes(lLoop).Name, "Report", "")
            End If
		Next 
	End Sub
	
	''' <summary>
	''' Keeps only rows whose report appears in ReportsCombo. Schedule rows are purged first, then
	''' either the domain tables (standard task) or the criteria tables (custom task), all through
	''' one connection.
	''' </summary>
	Private Sub CleanUpTempTables(ByRef ReportsCombo As Object, ByRef blnStandardTask As Boolean, Optional ByRef strTaskName As String = "", Optional ByRef blnCleanUpCustomData As Boolean = False)
		
		'**  The procedure is to remove all the report scan period details
		'**  Scan Paths, Types, and properties stored in tables which are not used
		'**  Scan path from the Tabs that are deleted
		
		Dim strStandardReports As String
		Dim i As Short
		Dim objConnect As Object
		
		strStandardReports = ""
		objConnect = Nothing
		
		' An empty combo returns before any delete, since the list would be empty and yield "not
		' in ()".
		If ReportsCombo.Items.Count = 0 Then Exit Sub
		
		For i = 0 To ReportsCombo.Items.Count - 1
			strStandardReports = strStandardReports & Quotes(ReportsCombo.Items(i)) & ","
		Next 
		' Drops the trailing comma, so items X and Y give Quotes(X),Quotes(Y).
		strStandardReports = VB.Left(strStandardReports, Len(strStandardReports) - 1)
		
		objConnect = CreateObject("ADODB.Connection")
		
		' A failed connection returns quietly with nothing deleted.
		If OpenConnection(objConnect, GObj_DataHandler.DBName("TempScheduleInfo")) = False Then
			objConnect = Nothing
			Exit Sub
		End If
		
		Try
		' With a task name, deletes are limited to that task's rows; without one, they apply
		' across all tasks.
		If ISEmpty(strTaskName) = False Then
			objConnect.Execute("Delete from tblScheduledReports where [TaskName] = " & Quotes(strTaskName) & " and  [Report Name] not in (" & strStandardReports & ")", , adExecuteNoRecords)
			objConnect.Execute("Delete from tblSchedules where [TaskName] = " & Quotes(strTaskName) & " and [STab] not in (" & strStandardReports & ")", , adExecuteNoRecords)
		Else
			objConnect.Execute("Delete from tblScheduledReports where [Report Name] not in (" & strStandardReports & ")", , adExecuteNoRecords)
			objConnect.Execute("Delete from tblSchedules where [STab] not in (" & strStandardReports & ")", , adExecuteNoRecords)
		End If
		
		' Standard tasks match the list against [Report Name]; custom tasks match the same list
		' against [ReportID].
		If blnStandardTask = True Then
			If ISEmpty(strTaskName) = False Then
				objConnect.Execute("Delete from tblDomainScanOption where [TaskName] = " & Quotes(strTaskName) & " and [Report Name] not in (" & strStandardReports & ")", , adExecuteNoRecords)
				objConnect.Execute("Delete from tblDomainSummaryHostsList where [TaskName] = " & Quotes(strTaskName) & " and [Report Name] not in (" & strStandardReports & ")", , adExecuteNoRecords)
			Else
				objConnect.Execute("Delete from tblDomainScanOption where [Report Name] not in (" & strStandardReports & ")", , adExecuteNoRecords)
				objConnect.Execute("Delete from tblDomainSummaryHostsList where [Report Name] not in (" & strStandardReports & ")", , adExecuteNoRecords)
			End If
		Else
			If ISEmpty(strTaskName) = False Then
				objConnect.Execute("Delete from tblCriteria1 where [TaskName] = " & Quotes(strTaskName) & " and [ReportID] not in (" & strStandardReports & ")", , adExecuteNoRecords)
				objConnect.Execute("Delete from tblCriteria2 where [TaskName] = " & Quotes(strTaskName) & " and [ReportID] not in (" & strStandardReports & ")", , adExecuteNoRecords)
			Else
				objConnect.Execute("Delete from tblCriteria1 where [ReportID] not in (" & strStandardReports & ")", , adExecuteNoRecords)
				objConnect.Execute("Delete from tblCriteria2 where [ReportID] not in (" & strStandardReports & ")", , adExecuteNoRecords)
			End If
		End If
		
		Finally
			' Runs even if an Execute throws, so the connection is always closed; having no Catch,
			' the exception still reaches the caller.
			Call CloseConnection(objConnect)
			objConnect = Nothing
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Applies defaults, reads the stored task, then copies it into the form. Returns False if
	''' either step fails or any error is raised while filling controls.
	''' </summary>
	Private Function LoadTaskDetails(ByRef strTaskName As String, ByRef ATaskInfo As ScheduleInfo) As Boolean
		' Errors do not stop loading from here on, but a failed assignment below ends with False.
		On Error Resume Next
		Dim blnTaskExists As Boolean
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		'Set Task Details (Default)
		If Not SetDefaultSchedule(ATaskInfo) Then
			LoadTaskDetails = False
			System.Windows.Forms.Cursor.Current = Cursors.Default
			Exit Function
		End If
		
		' Clears errors left by SetDefaultSchedule so they don't count in the final Err.Number
		' check.
		VB.Information.Err.Clear()
		
		blnTaskExists = IsTaskExists(strTaskName)
		
		'Get the Task Details
		If Not GetTaskDetails(strTaskName, ATaskInfo) Then
			LoadTaskDetails = False
			System.Windows.Forms.Cursor.Current = Cursors.Default
			Exit Function
		End If
		
		' Same reason: errors from IsTaskExists or GetTaskDetails must not fail the load.
		VB.Information.Err.Clear()
		
		' A task not found in the store is flagged as one to be recreated.
		ATaskInfo.m_blnIsReCreated = Not blnTaskExists
		
		TxtTaskName.Text = ATaskInfo.m_strTaskName
		txtRunas.Text = ATaskInfo.m_strRunAs
		
		' For a task that does not exist yet, only the name and run-as fields are filled.
		If blnTaskExists = True Then
			' Types 0–2 map straight to combo indexes and higher types shift down one, so types 2
			' and 3 both select index 2 and type 4 selects 3; the Monthly branch below tells 2
			' from 3.
			cboScheduleTask.SelectedIndex = VB.IIf(ATaskInfo.m_lScheduleType < 3, ATaskInfo.m_lScheduleType, ATaskInfo.m_lScheduleType - 1)
			
			'Schedule type depend values
			Select Case cboScheduleTask.Text
				Case "Daily"
					UDDay.Value = ATaskInfo.m_varvnInterval
				Case "Weekly"
					UDWeek.Value = ATaskInfo.m_varvnInterval
					' A day box is checked when its caption, upper-cased and without "&", appears
					' in m_varvmsMax: "&Mon" becomes "MON", found in "MON,WED", so it is checked.
					chkday0.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday0.Text, "&", ""))) > 0, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
					chkday1.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday1.Text, "&", ""))) > 0, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
					chkday2.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday2.Text, "&", ""))) > 0, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
					chkday3.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday3.Text, "&", ""))) > 0, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
					chkday4.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday4.Text, "&", ""))) > 0, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
					chkday5.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday5.Text, "&", ""))) > 0, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
					chkday6.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday6.Text, "&", ""))) > 0, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
				Case "Monthly"
					If ATaskInfo.m_lScheduleType = 2 Then
						OptDay.Checked = True
						' The handler is called directly because CheckedChanged does not fire when
						' the option was already checked, and the dependent controls still need
						' updating.
						OptDay_CheckedChanged(OptDay, New System.EventArgs())
						UDMonthDay.Value = ATaskInfo.m_varvnInterval
					Else
						OptThe.Checked = True
						OptThe_CheckedChanged(OptThe, New System.EventArgs())
						cboWeek.SelectedIndex = ATaskInfo.m_lRunWeek
						cboday.SelectedIndex = ATaskInfo.m_lWeekDays
					End If
				Case "Once"
					DtpOnce.Value = ATaskInfo.m_strStartDate
				Case "At System startup"
				Case "At Logon"
				Case "When idle"
					UDMin.Value = ATaskInfo.m_varvnInterval
			End Select
			
			'start date and start time
			Select Case cboScheduleTask.SelectedIndex
				Case 0, 1, 2, 3
					dtpStartTime.Value = CDate("#" & ATaskInfo.m_strStartDate & " " & ATaskInfo.m_strStartTime & "#")
			End Select
		End If
		' Any error raised while filling controls fails the load, but the controls already set
		' keep their new values.
		If VB.Information.Err.Number <> 0 Then
			LoadTaskDetails = False
			System.Windows.Forms.Cursor.Current = Cursors.Default
			Exit Function
		End If
		LoadTaskDetails = True
		System.Windows.Forms.Cursor.Current = Cursors.Default
		Exit Function
	End Function
End Class
