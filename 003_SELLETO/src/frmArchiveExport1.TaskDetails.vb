' Loads a scheduled task's settings from a COM job scheduler into a ScheduleInfo record and shows
' them in the form's schedule controls. LoadTaskDetails fills defaults with SetDefaultSchedule,
' checks whether the task exists, then calls GetTaskDetails, which reads the account, the schedule
' type and that type's fields, using GetFormattedDate for one-time start dates. Form controls are
' filled only when the task exists, so a missing task keeps the default values and is flagged for
' re-creation. Errors are handled with On Error Resume Next and later Err.Number checks, not
' exceptions. SetSchedPropGray enables or disables the same schedule controls.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

    Private Function LoadTaskDetails(ByRef strTaskName As String, ByRef ATaskInfo As ScheduleInfo) As Boolean

        ' A failing statement is skipped and leaves its target unchanged, so the check near the
        ' end catches any error raised while filling the controls.
        On Error Resume Next

        Dim blnResult As Boolean
        Dim b_IsTaskExists As Boolean
        Dim i As Integer

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Defaults go in first so that fields the scheduler cannot supply, such as those of a
        ' missing task, still hold usable values; if this fails, nothing is queried.
        blnResult = SetDefaultSchedule(ATaskInfo)

        If blnResult = False Then
            LoadTaskDetails = blnResult
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        End If
        Err.Clear()
        ' Existence is tested before GetTaskDetails because that function ignores errors for
        ' missing tasks; this flag decides whether the controls are filled and whether the task
        ' must be re-created.
        b_IsTaskExists = IsTaskExists(strTaskName)

        blnResult = GetTaskDetails(strTaskName, ATaskInfo)

        If blnResult = False Then
            LoadTaskDetails = blnResult
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        End If

        Err.Clear()

        ATaskInfo.m_blnIsReCreated = Not b_IsTaskExists

        TxtTaskName.Text = ATaskInfo.m_strTaskName
        txtRunas.Text = ATaskInfo.m_strRunAs

        If b_IsTaskExists = True Then
            ' Schedule types below 3 map straight to a combo index, and higher ones shift down by
            ' one: type 2 and type 3 both give index 2, type 4 gives 3 and type 7 gives 6. The
            ' Monthly branch below separates the two monthly types again.
            cboScheduleTask.SelectedIndex = IIf(ATaskInfo.m_lScheduleType < 3, ATaskInfo.m_lScheduleType, ATaskInfo.m_lScheduleType - 1)

            Select Case cboScheduleTask.Text

                Case "Daily"
                    UDDay.Value = ATaskInfo.m_varvnInterval
                Case "Weekly"
                    UDWeek.Value = ATaskInfo.m_varvnInterval
                    ' Each box is checked when its caption, with the accelerator ampersand removed
                    ' and upper-cased, appears anywhere in the stored weekday string; a caption
                    ' "&Mon" is searched as "MON".
                    chkday0.CheckState = IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday0.Text, "&", ""))) > 0, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                    chkday1.CheckState = IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday1.Text, "&", ""))) > 0, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                    chkday2.CheckState = IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday2.Text, "&", ""))) > 0, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                    chkday3.CheckState = IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday3.Text, "&", ""))) > 0, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                    chkday4.CheckState = IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday4.Text, "&", ""))) > 0, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                    chkday5.CheckState = IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday5.Text, "&", ""))) > 0, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                    chkday6.CheckState = IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday6.Text, "&", ""))) > 0, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                Case "Monthly"
                    If ATaskInfo.m_lScheduleType = 2 Then
                        OptDay.Checked = True
                        ' The handler is called explicitly before the day value is set, so
                        ' whatever it changes is in place first.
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

            ' Indexes 0 to 3 cover schedule types 0 to 4, the only ones for which GetTaskDetails
            ' stores a start date and time.
            Select Case cboScheduleTask.SelectedIndex

                Case 0, 1, 2, 3
                    dtpStartTime.Value = "#" & ATaskInfo.m_strStartDate & " " & ATaskInfo.m_strStartTime & "#"
            End Select

        End If

        ' A failed assignment above is skipped, but the result is then False.
        If Err.Number <> 0 Then
            LoadTaskDetails = False
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        End If
        LoadTaskDetails = True
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Function

    Private Function GetTaskDetails(ByRef strTaskName As String, ByRef ATaskInfo As ScheduleInfo) As Boolean

        On Error Resume Next

        Dim oJobSch As Object

        Dim oJobs As Object = Nothing
        Dim ITaskDb As Object
        Dim aJobSchedule As Object = Nothing
        Dim oInterval As Object = Nothing
        Dim oWeekDays As Object = Nothing
        Dim oSelection As Object = Nothing
        Dim oRepeatDuration As Object = Nothing
        Dim oRepeatCount As Object = Nothing
        Dim oRepeatEnd As Object = Nothing
        Dim oRunWeek As Object
        Dim oDaysOfWeek As Object = Nothing
        ' The result starts True and is cleared only by a null record or a logged error.
        GetTaskDetails = True

        If ATaskInfo Is Nothing Then
            GetTaskDetails = False
            Exit Function
        End If
        Err.Clear()
        oJobSch = CreateObject("VSSSCHEDULEMGR.JobScheduler")

        oJobSch.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        ' Errors raised while creating the scheduler or setting its handle are logged and turn
        ' the result False; later errors do so too, unless the task is missing from the scheduler.
        If Err.Number Then
            WriteToLog(Err.Number, Err.Description, "ModGlob", "GetTaskDetails")
            Err.Clear()
            GetTaskDetails = False
        End If

        ATaskInfo.m_strTaskName = strTaskName

        ' If the job is not found, this and the following calls fail and are skipped, so the
        ' record keeps its defaults apart from the task name.
        ITaskDb = oJobSch.Job(strTaskName)

        ' Only the first schedule of the job is read.
        aJobSchedule = ITaskDb.Schedule(1)
        ATaskInfo.m_strRunAs = ITaskDb.Account
        ATaskInfo.m_lScheduleType = aJobSchedule.ScheduleType

        Select Case aJobSchedule.ScheduleType
            Case 0
                ' The record field is passed by reference, so the scheduler writes the interval
                ' straight into it.
                aJobSchedule.GetDaysInterval(ATaskInfo.m_varvnInterval)
            Case 1
                aJobSchedule.GetWeekInfo(oInterval, oWeekDays)
                ATaskInfo.m_varvnInterval = oInterval
                ATaskInfo.m_varvmsMax = oWeekDays
            Case 2
                aJobSchedule.GetMonthlyDateInfo(oInterval, oSelection)
                ATaskInfo.m_varvnInterval = oInterval
                ATaskInfo.m_varMonthsSel = oSelection
            Case 3
                aJobSchedule.GetMonthlyDOWInfo(oRunWeek, oDaysOfWeek, oSelection)
                ATaskInfo.m_lRunWeek = oRunWeek
                ATaskInfo.m_lWeekDays = oDaysOfWeek
                ATaskInfo.m_varMonthsSel = oSelection
            Case 4
                ' A one-time start date is reformatted here, and the next Select Case leaves it
                ' unchanged for type 4.
                ATaskInfo.m_strStartDate = GetFormattedDate(aJobSchedule.StartDate)
            Case 5
            ' Types 5 and 6 have no extra data; type 7 reads the idle settings from the job, not
            ' the schedule.
            Case 6
            Case 7
                ITaskDb.GetTaskIdleTime(oInterval, oSelection)
                ATaskInfo.m_varvnInterval = oInterval
                ATaskInfo.m_varvmsMax = oSelection
        End Select
        Select Case aJobSchedule.ScheduleType
            Case 0, 1, 2, 3, 4
                If aJobSchedule.ScheduleType <> 4 Then ATaskInfo.m_strStartDate = VB6.Format(aJobSchedule.StartDate, "MM/dd/yyyy")
                ATaskInfo.m_strEndDate = VB6.Format(aJobSchedule.EndDate, "MM/dd/yyyy")
                ATaskInfo.m_strStartTime = aJobSchedule.StartTime
                ' An end date counts as set when the scheduler returns a non-empty value.
                ATaskInfo.m_blnEndDate = aJobSchedule.EndDate <> ""
                aJobSchedule.GetRepeatTask(oRepeatCount, oRepeatDuration, oRepeatEnd)
                ATaskInfo.m_varRepeatCnt = CInt(oRepeatCount)
                ATaskInfo.m_varRepeatDur = CInt(oRepeatDuration)
                ' Repetition is on only when both count and duration are nonzero; a count with
                ' zero duration is treated as no repeat.
                ATaskInfo.m_blnRepeat = ((ATaskInfo.m_varRepeatCnt <> 0) And (ATaskInfo.m_varRepeatDur <> 0))
            Case Else
                ATaskInfo.m_blnEndDate = False
                ATaskInfo.m_blnRepeat = False
        End Select
        If Err.Number Then
            WriteToLog(Err.Number, Err.Description, "ModGlob", "GetTaskDetails")
            Err.Clear()
            ' Errors after the handle was set are fatal only if the task exists, so a missing task
            ' still returns True with default values.
            If IsTaskExists(strTaskName) Then GetTaskDetails = False
        End If
        ' The COM references are released here, whatever errors occurred above.
        aJobSchedule = Nothing
        ITaskDb = Nothing : oJobs = Nothing
        oJobSch = Nothing
    End Function

    ''' <summary>
    ''' Turns a month/day/year string split by "/" or "-" into day, month name and year joined by
    ''' "-". With month 3 and day 7 it gives "7-", then the name of month 3, "-" and the year.
    ''' </summary>
    Private Function GetFormattedDate(ByVal StrDate As String) As String

        On Error Resume Next

        Dim mon, day, yr As Short

        Err.Clear()
        ' If there is no "/", InStr returns 0 and the length of -1 raises an error, which sends
        ' parsing to the "-" branch.
        mon = CShort(Mid(StrDate, 1, InStr(StrDate, "/") - 1))
        If Err.Number = 0 Then
            StrDate = Mid(StrDate, InStr(StrDate, "/") + 1)
            day = CShort(Mid(StrDate, 1, InStr(StrDate, "/") - 1))
            StrDate = Mid(StrDate, InStr(StrDate, "/") + 1)
            ' The remaining text is converted to Short implicitly because Option Strict is off.
            yr = StrDate
        Else
            Err.Clear()
            mon = CShort(Mid(StrDate, 1, InStr(StrDate, "-") - 1))
            If Err.Number = 0 Then

                StrDate = Mid(StrDate, InStr(StrDate, "-") + 1)
                day = CShort(Mid(StrDate, 1, InStr(StrDate, "-") - 1))
                StrDate = Mid(StrDate, InStr(StrDate, "-") + 1)
                yr = StrDate
            End If
        End If

        ' When neither separator parses, the month stays 0, MonthName raises an error, this
        ' assignment is skipped, and no formatted value is returned.
        GetFormattedDate = CStr(day) & "-" & MonthName(mon) & "-" & CStr(yr)


    End Function

    ''' <summary>
    ''' True enables the controls and False disables them. Disabled text boxes and combos get the
    ''' Control background color, and enabled ones get the Window color.
    ''' </summary>
    Private Sub SetSchedPropGray(Optional ByVal AB_GRAYED As Boolean = True)

        TxtTaskName.Enabled = AB_GRAYED
        TxtTaskName.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(TxtTaskName.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
        cboScheduleTask.Enabled = AB_GRAYED
        cboScheduleTask.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(cboScheduleTask.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
        cmdAdvanced.Enabled = AB_GRAYED

        dtpStartTime.Enabled = AB_GRAYED
        FrmScheduleInfo0.Enabled = AB_GRAYED
        FrmScheduleInfo1.Enabled = AB_GRAYED
        FrmScheduleInfo2.Enabled = AB_GRAYED
        FrmScheduleInfo3.Enabled = AB_GRAYED
        FrmScheduleInfo4.Enabled = AB_GRAYED

        ' Only the controls of the currently selected schedule type are toggled; those of other
        ' types keep their state.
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
                ' This copies the color computed for cboScheduleTask above, so that line must run
                ' before this one.
                cboWeek.BackColor = cboScheduleTask.BackColor

                cboday.Enabled = AB_GRAYED
                cboday.BackColor = cboScheduleTask.BackColor

                cmdMonths.Enabled = AB_GRAYED
            Case "Once"
                DtpOnce.Enabled = AB_GRAYED
            ' Startup and logon schedules have no type-specific controls, so only the shared ones
            ' above change.
            Case "At System startup"

            Case "At Logon"

        End Select
    End Sub

End Class
