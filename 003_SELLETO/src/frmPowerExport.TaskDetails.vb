' Reads one scheduled job through a late-bound COM scheduler into a ScheduleInfo record, reformats
' its date strings, and enables or grays the task-property controls on the export form. Option
' Strict Off is what allows the calls on the Object variables to bind at run time. GetTaskDetails
' runs under On Error Resume Next, so a failing call is skipped and errors are checked at only two
' points: after the scheduler is created and after all reads. For one-time schedules it calls
' GetFormattedDate, then fills the fields shared by the calendar-based types in a second Select.
' SetSchedPropGray works from the schedule type the combo box currently shows, so that combo
' should be set before it runs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.DirectoryServices
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.xml
Imports Microsoft.Win32
Imports FenleVex
Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form




	''' <summary>
	''' Returns True unless ATaskInfo is Nothing, the scheduler object cannot be created, or reading
	''' a task the scheduler holds fails. Under On Error Resume Next a failing statement is skipped,
	''' and its field in ATaskInfo keeps whatever it held before.
	''' </summary>
	Private Function GetTaskDetails(ByRef strTaskName As String, ByRef ATaskInfo As ScheduleInfo) As Boolean
		'----------------------------------------------------------------------------
		'This function returns the schedule information for the Task passed in
		'   strTaskName
		'----------------------------------------------------------------------------
		On Error Resume Next
		
		'Local Variables
		Dim ScheduleObj As Object
		Dim TaskObj As Object
		Dim TaskSchedule As Object
		
		Dim WeeksSel As Object
		Dim MonthsSel As Object
		
		Dim RepeatCnt As Object
		Dim RepeatDur As Object
		Dim RepeatEnd As Object
		
		' vnInterval and vmsMax are shared by the weekly, monthly and idle cases; only one case
		' runs per call.
		Dim vnInterval As Object
		Dim vmsMax As Object
		Dim vlRunWeek As Object
		
		'Initialize variables
		ScheduleObj = Nothing
		TaskObj = Nothing
		TaskSchedule = Nothing
		
		WeeksSel = Nothing
		MonthsSel = Nothing
		
		RepeatCnt = Nothing
		RepeatDur = Nothing
		RepeatEnd = Nothing
		
		vnInterval = Nothing
		vmsMax = Nothing
		vlRunWeek = Nothing
		
		' Success is assumed here; only the error checks below lower it to False.
		GetTaskDetails = True
		
		If ATaskInfo Is Nothing Then
			GetTaskDetails = False
			Exit Function
		End If
		
		' Clears any earlier error so the check below sees only failures from creating the
		' scheduler and setting its handle.
		Err.Clear()
		
		'Create the task scheduler
		ScheduleObj = CreateObject("VSSSCHEDULEMGR.JobScheduler")
		ScheduleObj.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
		
		' After logging, the function still goes on; each later call on an unset scheduler fails
		' and is skipped, so ATaskInfo gets little beyond the task name.
		If Err.Number <> 0 Then
			WriteToLog(Err.Number, Err.Description, "ModGlob", "GetTaskDetails")
			Err.Clear()
			GetTaskDetails = False
		End If
		
		' Stored before any lookup, so even a task the scheduler cannot find leaves its name in
		' the record.
		ATaskInfo.m_strTaskName = strTaskName
		
		'Get the task and its schedule
		TaskObj = ScheduleObj.Job(strTaskName)
		' Only the schedule at index 1 is read; any other schedule the job holds is ignored.
		TaskSchedule = TaskObj.Schedule(1)
		
		ATaskInfo.m_strRunAs = TaskObj.Account
		ATaskInfo.m_lScheduleType = TaskSchedule.ScheduleType
		
		'A schedule is available with the Task get the info
		Select Case TaskSchedule.ScheduleType
			Case 0 ' Daily
				TaskSchedule.GetDaysInterval(ATaskInfo.m_varvnInterval)
			Case 1 ' Weekly
				TaskSchedule.GetWeekInfo(vnInterval, vmsMax)
				ATaskInfo.m_varvnInterval = (vnInterval)
				ATaskInfo.m_varvmsMax = vmsMax
				
			Case 2 ' Monthly
				TaskSchedule.GetMonthlyDateInfo(vnInterval, MonthsSel)
				ATaskInfo.m_varvnInterval = (vnInterval)
				ATaskInfo.m_varMonthsSel = MonthsSel
				
			Case 3 ' Monthly DOW
				' Week of the month, selected weekdays and selected months are returned together.
				TaskSchedule.GetMonthlyDOWInfo(vlRunWeek, WeeksSel, MonthsSel)
				ATaskInfo.m_lRunWeek = vlRunWeek
				ATaskInfo.m_lWeekDays = WeeksSel
				ATaskInfo.m_varMonthsSel = MonthsSel
				
			Case 4 ' Once
				' Type 4 also matches the next Select, which keeps this day-month name-year start
				' date.
				ATaskInfo.m_strStartDate = GetFormattedDate(TaskSchedule.StartDate)
				
			Case 5 ' Reboot
				'Do Nothing
				
			Case 6 ' Windows Startup
				'Do Nothing
				
			Case 7 ' When idle
				' Idle settings are read from the task itself, not from its schedule.
				TaskObj.GetTaskIdleTime(vnInterval, vmsMax)
				ATaskInfo.m_varvnInterval = (vnInterval)
				ATaskInfo.m_varvmsMax = vmsMax
		End Select
		
		' Only types 0 to 4 carry dates, a start time and repeat settings; reboot, startup and
		' idle schedules get both flags cleared.
		Select Case TaskSchedule.ScheduleType
			Case 0, 1, 2, 3, 4
				' Type 4 is skipped so its day-month name-year date from the first Select is not
				' overwritten with MM/dd/yyyy.
				If TaskSchedule.ScheduleType <> 4 Then ATaskInfo.m_strStartDate = Format(TaskSchedule.StartDate, "MM/dd/yyyy")
				ATaskInfo.m_strEndDate = Format(TaskSchedule.EndDate, "MM/dd/yyyy")
				ATaskInfo.m_strStartTime = TaskSchedule.StartTime
				' An empty end-date string from the scheduler means the schedule never ends.
				ATaskInfo.m_blnEndDate = (TaskSchedule.EndDate <> vbNullString)
				
				'Check if there is a repeat setting for the schedule task
				RepeatCnt = Nothing
				RepeatDur = Nothing
				RepeatEnd = Nothing
				
				TaskSchedule.GetRepeatTask(RepeatCnt, RepeatDur, RepeatEnd)
				' CInt turns an empty result into 0, which the repeat test below reads as off.
				ATaskInfo.m_varRepeatCnt = CInt(RepeatCnt)

				ATaskInfo.m_varRepeatDur = CInt(RepeatDur)
				
				' Repeat is on only when both values are nonzero; a count of 10 with a duration of
				' 0 gives False.
				ATaskInfo.m_blnRepeat = (ATaskInfo.m_varRepeatCnt <> 0) And (ATaskInfo.m_varRepeatDur <> 0)
			Case Else
				ATaskInfo.m_blnEndDate = False
				ATaskInfo.m_blnRepeat = False
		End Select
		
		' Catches an error from any read above. If the task no longer exists, the error does not
		' lower the result.
		If Err.Number <> 0 Then
			WriteToLog(Err.Number, Err.Description, "ModGlob", "GetTaskDetails")
			Err.Clear()
			If IsTaskExists(strTaskName) Then GetTaskDetails = False
		End If
		
		TaskSchedule = Nothing
		TaskObj = Nothing
		ScheduleObj = Nothing
		ScheduleObj = Nothing
	End Function

	Private Function GetFormattedDate(ByVal StrDate As String) As String
		'----------------------------------------------------------------------------
		'This function returns a date formatted as day-month name-year.
		'----------------------------------------------------------------------------
		On Error Resume Next
		
		'LOCAL VARIABLES
		Dim sYear As Short
		Dim sMonth As Short
		Dim sDay As Short
		
		Err.Clear()
		
		' Tries month/day/year first. Without a slash, InStr gives 0 and Mid gets a length of -1;
		' that error sends parsing to the year-month-day branch.
		sMonth = CShort(VB.Strings.Mid(StrDate, 1, InStr(StrDate, "/") - 1))

		If Err.Number = 0 Then
			StrDate = Mid(StrDate, InStr(StrDate, "/") + 1)
			sDay = CShort(Mid(StrDate, 1, InStr(StrDate, "/") - 1))
			StrDate = Mid(StrDate, InStr(StrDate, "/") + 1)
			' Everything after the second slash must be the year alone for this implicit
			' conversion to succeed.
			sYear = StrDate
		Else
			Err.Clear()
			' If neither separator is found, every part stays 0 and MonthName(0) fails at the end,
			' so the function returns Nothing.
			sYear = CShort(Mid(StrDate, 1, InStr(StrDate, "-") - 1))
			If Err.Number = 0 Then
				StrDate = Mid(StrDate, InStr(StrDate, "-") + 1)
				sMonth = CShort(Mid(StrDate, 1, InStr(StrDate, "-") - 1))
				StrDate = Mid(StrDate, InStr(StrDate, "-") + 1)
				sDay = StrDate
			End If
		End If
		
		' The day is not zero-padded; day 5 and month 3 produce 5-March followed by the year.
		GetFormattedDate = CStr(sDay) & "-" & MonthName(CInt(sMonth), False) & "-" & CStr(sYear)
	End Function


	''' <summary>
	''' Despite its name, passing AB_GRAYED True enables the controls and False disables them.
	''' </summary>
	Private Sub SetSchedPropGray(Optional ByVal AB_GRAYED As Boolean = True)
		'----------------------------------------------------------------------------
		'This procedure graysout or enables the Task Properties Screen.
		'----------------------------------------------------------------------------
		TxtTaskName.Enabled = AB_GRAYED
		' The back color follows the state just set: window color when enabled, control color when
		' disabled.
		TxtTaskName.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(IIf(TxtTaskName.Enabled = True, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control))))
		cboScheduleTask.Enabled = AB_GRAYED
		cboScheduleTask.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(IIf(cboScheduleTask.Enabled = True, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control))))
		
		cmdAdvanced.Enabled = AB_GRAYED
		
		dtpStartTime.Enabled = AB_GRAYED
		
		FrmScheduleInfo0.Enabled = AB_GRAYED
		FrmScheduleInfo1.Enabled = AB_GRAYED
		FrmScheduleInfo2.Enabled = AB_GRAYED
		FrmScheduleInfo3.Enabled = AB_GRAYED
		FrmScheduleInfo4.Enabled = AB_GRAYED
		
		' Only the controls of the type shown in the combo change, matched on exact display text;
		' controls of other types keep their state.
		Select Case cboScheduleTask.Text
			Case "Daily"
				UDDay.Enabled = AB_GRAYED
			Case "Weekly"
				UDWeek.Enabled = AB_GRAYED
				chkday0.Enabled = AB_GRAYED
				chkday1.Enabled = AB_GRAYED
				chkday2.Enabled = AB_GRAYED
				chkday3.Enabled = AB_GRAYED
				chkday4.Enabled = AB_GRAYED
				chkday5.Enabled = AB_GRAYED
				chkday6.Enabled = AB_GRAYED
			Case "When idle"
				UDMin.Enabled = AB_GRAYED
			Case "Monthly"
				OptDay.Enabled = AB_GRAYED
				OptThe.Enabled = AB_GRAYED
				UDMonthDay.Enabled = AB_GRAYED
				cboWeek.Enabled = AB_GRAYED
				' Reuses the color already set on cboScheduleTask, so the monthly combos match it.
				cboWeek.BackColor = cboScheduleTask.BackColor
				cboday.Enabled = AB_GRAYED
				cboday.BackColor = cboScheduleTask.BackColor
				cmdMonths.Enabled = AB_GRAYED
			Case "Once"
				DtpOnce.Enabled = AB_GRAYED
		End Select
	End Sub
End Class
