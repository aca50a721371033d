' Reads one scheduled task's settings from a COM job scheduler into a ScheduleInfo record, and
' enables or disables the form's schedule controls. GetTaskDetails looks up the task by name and
' reads its account and the type of its first schedule. It then fills the fields for that type
' and, for types 0 to 4, the shared start and end dates, start time and repeat fields.
' GetFormattedDate turns a month/day/year string into day-MonthName-year for type 4 start dates.
' SetSchedPropGray switches the common controls and those of the schedule kind now named in
' cboScheduleTask.
Imports Microsoft.Win32
Imports Pelvera.DirectoryServices
Imports ArkDomainScanner70
Imports Pelvera.Office.Application
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

#Region " Private Functions "


#Region " GetTaskDetails "

    'Purpose: This procedure gets the abstract of the task passed in the ByRef
    'Inputs : strTaskName
    'Outputs: ATaskInfo

    Private Function GetTaskDetails(ByRef strTaskName As String, ByRef ATaskInfo As ScheduleInfo) As Boolean
        ' Every failure below is skipped so reading goes on, but any failure for a task the
        ' scheduler holds sets the False result. A task missing from the scheduler still returns
        ' True with only its name filled, so the caller can re-create it.
        On Error Resume Next

        Dim bSuccess As Boolean
        Dim objJobSched As Object = Nothing
        Dim objTaskAbstract As Object = Nothing
        Dim objTaskSched As Object = Nothing
        Dim phrWeekToRun As Object = Nothing
        Dim pvInterval As Object = Nothing
        Dim pvDayOrWeek As Object = Nothing
        Dim pvnMonths As Object = Nothing
        Dim pvnDaysOfWeek As Object = Nothing
        Dim pblnEndDate As Object = Nothing
        Dim pvRepeatCount As Object = Nothing
        Dim pvRepeatDur As Object = Nothing

        bSuccess = True

        ' A Nothing record cannot be filled, so the function returns False at once without
        ' contacting the scheduler.
        If ATaskInfo Is Nothing Then
            bSuccess = False
            GetTaskDetails = bSuccess
            Exit Function
        End If

        Err.Clear()
        objJobSched = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        objJobSched.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        ' Only creation and the handle assignment are checked here. If they fail, the later calls
        ' on objJobSched also fail and are skipped, and any ScheduleInfo field not assigned keeps
        ' whatever it held before.
        If Err.Number <> 0 Then
            WriteToLog(Err.Number, Err.Description, "ModGlob", "GetTaskDetails")
            Err.Clear()
            bSuccess = False
        End If

        ' The name is stored before the lookup so it is set even when the task cannot be found.
        ATaskInfo.m_strTaskName = strTaskName

        objTaskAbstract = objJobSched.Job(strTaskName)

        ' Only the schedule at index 1 is read; any further schedules of the task are ignored.
        objTaskSched = objTaskAbstract.Schedule(1)

        ATaskInfo.m_strRunAs = objTaskAbstract.Account

        ATaskInfo.m_lScheduleType = objTaskSched.ScheduleType

        ' Each type fills different ScheduleInfo fields. For example, type 1 puts its interval in
        ' m_varvnInterval and its second value in m_varvmsMax, while type 3 fills m_lRunWeek,
        ' m_lWeekDays and m_varMonthsSel. Types 5, 6 and anything above 7 fill nothing here.
        Select Case objTaskSched.ScheduleType
            Case 0
                objTaskSched.GetDaysInterval(ATaskInfo.m_varvnInterval)
            Case 1
                objTaskSched.GetWeekInfo(pvInterval, pvDayOrWeek)
                ATaskInfo.m_varvnInterval = pvInterval
                ATaskInfo.m_varvmsMax = pvDayOrWeek
            Case 2
                objTaskSched.GetMonthlyDateInfo(pvInterval, pvnMonths)
                ATaskInfo.m_varvnInterval = pvInterval
                ATaskInfo.m_varMonthsSel = pvnMonths
            Case 3
                objTaskSched.GetMonthlyDOWInfo(phrWeekToRun, pvnDaysOfWeek, pvnMonths)
                ATaskInfo.m_lRunWeek = phrWeekToRun
                ATaskInfo.m_lWeekDays = pvnDaysOfWeek
                ATaskInfo.m_varMonthsSel = pvnMonths
            Case 4
                ATaskInfo.m_strStartDate = GetFormattedDate(objTaskSched.StartDate)
            Case 7  'IDLE
                ' Idle time is read from the task itself, not from its schedule, and reuses the
                ' interval and max fields.
                objTaskAbstract.GetTaskIdleTime(pvInterval, pvnMonths)
                ATaskInfo.m_varvnInterval = pvInterval
                ATaskInfo.m_varvmsMax = pvnMonths
            Case Else

        End Select

        Select Case objTaskSched.ScheduleType
            Case 0, 1, 2, 3, 4
                ' Type 4 already holds its start date as day-MonthName-year from GetFormattedDate,
                ' so it is not overwritten with the MM/dd/yyyy form.
                If objTaskSched.ScheduleType <> 4 Then ATaskInfo.m_strStartDate = VB6.Format(objTaskSched.StartDate, "MM/dd/yyyy")
                ATaskInfo.m_strEndDate = VB6.Format(objTaskSched.EndDate, "MM/dd/yyyy")
                ATaskInfo.m_strStartTime = objTaskSched.StartTime
                ' The end date counts as set whenever the scheduler returns a non-empty EndDate.
                ATaskInfo.m_blnEndDate = (objTaskSched.EndDate <> vbNullString)

                objTaskSched.GetRepeatTask(pvRepeatCount, pvRepeatDur, pblnEndDate)
                ATaskInfo.m_varRepeatCnt = CInt(pvRepeatCount)
                ATaskInfo.m_varRepeatDur = CInt(pvRepeatDur)
                ' Repeating is on only when both count and duration are nonzero; count 3 with
                ' duration 0 gives False.
                ATaskInfo.m_blnRepeat = (ATaskInfo.m_varRepeatCnt <> 0 And ATaskInfo.m_varRepeatDur <> 0)
            Case Else
                ' Other types carry no end date or repeat, so both flags are cleared explicitly
                ' rather than left over from an earlier task.
                ATaskInfo.m_blnEndDate = False
                ATaskInfo.m_blnRepeat = False
        End Select


        objTaskSched = Nothing
        objTaskAbstract = Nothing
        objJobSched = Nothing
        objJobSched = Nothing

        ' Err still holds the last error skipped during the reads above, so this one check covers
        ' all of them.
        If Err.Number <> 0 Then
            WriteToLog(Err.Number, Err.Description, "ModGlob", "GetTaskDetails")
            Err.Clear()
            If IsTaskExists(strTaskName) Then bSuccess = False
        End If

        GetTaskDetails = bSuccess
    End Function

    ''' <summary>
    ''' Parses month, day and year separated by "/", falling back to "-". For example, "3/7/2024"
    ''' gives "7-March-2024", using MonthName's full month name.
    ''' </summary>
    Private Function GetFormattedDate(ByVal StrDate As String) As String

        On Error Resume Next
        Dim intMonth As Short, intDay As Short, intYear As Short
        Err.Clear()
        intMonth = CShort(Mid(StrDate, 1, InStr(StrDate, "/") - 1))
        ' With no "/", InStr returns 0, so Mid gets length -1 and raises an error; that error is
        ' what switches parsing to the "-" form.
        If Err.Number = 0 Then
            StrDate = Mid(StrDate, InStr(StrDate, "/") + 1)
            intDay = CShort(Mid(StrDate, 1, InStr(StrDate, "/") - 1))
            StrDate = Mid(StrDate, InStr(StrDate, "/") + 1)
            intYear = CShort(StrDate)
        Else
            Err.Clear()
            intMonth = CShort(Mid(StrDate, 1, InStr(StrDate, "-") - 1))
            If Err.Number = 0 Then
                StrDate = Mid(StrDate, InStr(StrDate, "-") + 1)
                intDay = CShort(Mid(StrDate, 1, InStr(StrDate, "-") - 1))
                StrDate = Mid(StrDate, InStr(StrDate, "-") + 1)
                intYear = CShort(StrDate)
            End If
        End If
        ' If neither separator parses, intMonth stays 0 and MonthName fails. The assignment is
        ' then skipped, so the function returns Nothing.
        GetFormattedDate = intDay & "-" & MonthName(intMonth) & "-" & intYear

    End Function

#End Region   '// GetTaskDetails


#End Region


#Region " Private Subs "


#Region " SetSchedPropGray "

    '+++ VID V2.0
    'Purpose : This sub enables/disables schedule properties depending on flag
    '--- VID V2.0

    Private Sub SetSchedPropGray(Optional ByVal AB_GRAYED As Boolean = True)

        ' True enables the controls and False disables them; a call with no argument enables.
        TxtTaskName.Enabled = AB_GRAYED
        ' Enabled boxes get the window background and disabled ones the control background. The
        ' colours pass through OLE values so IIf can choose between them.
        TxtTaskName.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(TxtTaskName.Enabled, System.Drawing.ColorTranslator.ToOle(SystemColors.Window), System.Drawing.ColorTranslator.ToOle(SystemColors.Control)))
        cboScheduleTask.Enabled = AB_GRAYED
        cboScheduleTask.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(cboScheduleTask.Enabled, System.Drawing.ColorTranslator.ToOle(SystemColors.Window), System.Drawing.ColorTranslator.ToOle(SystemColors.Control)))
        cmdAdvanced.Enabled = AB_GRAYED
        dtpStartTime.Enabled = AB_GRAYED
        FrmScheduleInfo0.Enabled = AB_GRAYED
        FrmScheduleInfo1.Enabled = AB_GRAYED
        FrmScheduleInfo2.Enabled = AB_GRAYED
        FrmScheduleInfo3.Enabled = AB_GRAYED
        FrmScheduleInfo4.Enabled = AB_GRAYED

        ' Only the controls for the kind currently selected in the combo are switched; controls of
        ' the other kinds keep their state.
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
                ' Copies the colour just set on cboScheduleTask, so this must run after that
                ' assignment.
                cboWeek.BackColor = cboScheduleTask.BackColor
                cboday.Enabled = AB_GRAYED
                cboday.BackColor = cboScheduleTask.BackColor
                cmdMonths.Enabled = AB_GRAYED
            Case "Once"
                DtpOnce.Enabled = AB_GRAYED
        End Select

    End Sub

#End Region ' SetSchedPropGray


#End Region    ' PRIVATE SUBS

End Class
