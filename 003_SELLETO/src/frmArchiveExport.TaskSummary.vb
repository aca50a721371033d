' Part of the frmArchiveExport form that handles the scheduled-task side of an export: it
' validates the schedule controls, copies them into the form-level objScheduleInfo and passes that
' object to SaveTask, builds a readable schedule sentence in lblSelected, and fills the summary
' tab from the form's fields. objScheduleInfo is the shared state that the validation, save and
' summary code all read or write. PrepareLabel must run before WriteSummaryReport, because the
' summary copies its schedule text from lblSelected. The remaining handlers filter keystrokes and
' keep the folder and run-as fields consistent with the rest of the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmArchiveExport

    Inherits System.Windows.Forms.Form
#Region "Form Level Variables"
    'Is used to build up the schedule for a scheduled task


#End Region


#Region "Properties Declaration"
#Region " Schedule Task Specific Properties "
#End Region
#Region " Summary Tab Properties "

#End Region
#End Region

#Region "Form Level Functions"


    ''' <summary>
    ''' Copies the schedule controls into objScheduleInfo according to the text chosen in
    ''' cboScheduleTask, then hands the object to SaveTask with the given mode and returns
    ''' SaveTask's result. IsValidTask is expected to have been called first; it rejects a weekly
    ''' schedule with no days checked.
    ''' </summary>
    Private Function SaveScheduleDetails(ByRef strMode As String) As Boolean
        Dim blnSave As Boolean
        Dim strWeeklyDays As String
        Dim varvntemDN As Object
        ' With Resume Next, a failing step is skipped and the next one runs, so the result depends
        ' only on what SaveTask returns.
        On Error Resume Next

        Call Err.Clear()
        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        blnSave = False
        ' Taking Len(text) characters from the left keeps the whole run-as name; an empty box
        ' leaves any earlier m_strRunAs in place.
        If txtRunas.Text <> "" Then objScheduleInfo.m_strRunAs = VB.Left(txtRunas.Text, Len(txtRunas.Text))


        'This code generates the scheduled syntax as per the weekly/monthly
        Select Case cboScheduleTask.Text
            ' Schedule types are stored as plain integers 0 to 7, one per combo text, and the
            ' interval comes from the matching up-down control.
            Case "Daily"
                objScheduleInfo.m_lScheduleType = 0 'Pelvera.Common.ScheduleType.Daily
                objScheduleInfo.m_varvnInterval = UDDay.Value
            ' The weekday names from GetWeekDayNames are indexed 0 to 6 in the same order as
            ' chkday0 to chkday6, and each checked day appends its name plus " | ".
            Case "Weekly"
                strWeeklyDays = ""
                'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                varvntemDN = GetWeekDayNames()
                ' When no names come back, strWeeklyDays stays empty and no day is stored.
                If IsNothing(varvntemDN) = False Then
                    If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strWeeklyDays = strWeeklyDays & varvntemDN(0) & " | "
                    End If
                    If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strWeeklyDays = strWeeklyDays & varvntemDN(1) & " | "
                    End If
                    If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN(2). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strWeeklyDays = strWeeklyDays & varvntemDN(2) & " | "
                    End If
                    If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN(3). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strWeeklyDays = strWeeklyDays & varvntemDN(3) & " | "
                    End If
                    If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN(4). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strWeeklyDays = strWeeklyDays & varvntemDN(4) & " | "
                    End If
                    If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN(5). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strWeeklyDays = strWeeklyDays & varvntemDN(5) & " | "
                    End If
                    If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object varvntemDN(6). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strWeeklyDays = strWeeklyDays & varvntemDN(6) & " | "
                    End If
                    varvntemDN = Nothing
                End If
                ' Drops the final " | " and upper-cases the list, so checked days named Monday and
                ' Friday become "MONDAY | FRIDAY".
                strWeeklyDays = UCase(VB.Left(strWeeklyDays, Len(strWeeklyDays) - 3))
                objScheduleInfo.m_lScheduleType = 1 'Pelvera.Common.ScheduleType.Weekly
                objScheduleInfo.m_varvnInterval = UDWeek.Value
                objScheduleInfo.m_varvmsMax = strWeeklyDays
            Case "Monthly"
                ' The day option stores a fixed day number; otherwise a relative monthly schedule
                ' stores the zero-based selection indexes of cboday and cboWeek.
                If OptDay.Checked = True Then
                    objScheduleInfo.m_lScheduleType = 2 'Pelvera.Common.ScheduleType.DayMonthly
                    objScheduleInfo.m_varvnInterval = UDMonthDay.Value
                Else
                    objScheduleInfo.m_lScheduleType = 3 'Pelvera.Common.ScheduleType.RelativeMonthly
                    objScheduleInfo.m_lRunWeek = cboday.SelectedIndex
                    objScheduleInfo.m_lWeekDays = cboWeek.SelectedIndex
                End If
            Case "Once"
                objScheduleInfo.m_lScheduleType = 4 'Pelvera.Common.ScheduleType.rsOnce
                ' The picker's date is converted implicitly to the string field, which
                ' PrepareLabel later parses back with CDate.
                objScheduleInfo.m_strStartDate = DtpOnce.Value
            ' Startup and logon schedules need nothing besides their type code.
            Case "At System startup"
                objScheduleInfo.m_lScheduleType = 5 'Pelvera.Common.ScheduleType.rsSystemStartup
            Case "At Logon"
                objScheduleInfo.m_lScheduleType = 6 'Pelvera.Common.ScheduleType.rsAtLogon
            ' An idle schedule reuses m_varvnInterval for the UDMin value.
            Case "When idle"
                objScheduleInfo.m_lScheduleType = 7 'Pelvera.Common.ScheduleType.rsIdle
                objScheduleInfo.m_varvnInterval = UDMin.Value
        End Select
        'Time constraints
        Select Case cboScheduleTask.SelectedIndex
            ' Indexes 0 to 3 are the combo entries that get a start time, so reordering the combo
            ' items changes which schedules store one; PrepareLabel uses the same rule. VB6 Format
            ' "hh:mm" yields 24-hour digits, such as 14:05.
            Case 0, 1, 2, 3
                objScheduleInfo.m_strStartTime = VB6.Format(dtpStartTime.Value, "hh:mm")
        End Select

        ' Both the mode and the filled object go to SaveTask, which alone decides success.
        blnSave = SaveTask(strMode, objScheduleInfo)
        SaveScheduleDetails = blnSave
    End Function


#End Region

#Region "Eventhandlers"

    ''' <summary>
    ''' Returns True only when every check passes; each failing check leaves through Exit Function
    ''' while the return value is still False.
    ''' </summary>
    Private Function IsValidTask(ByVal strTaskName As String, ByVal strMode As String) As Boolean
        Dim strDays As String
        Dim blnIsValidTask As Boolean
        Dim strMonth As String
        blnIsValidTask = False
        ' Setting the return value up front means every early exit reports the task as invalid.
        IsValidTask = blnIsValidTask

        ' The task name is checked only in Create mode, so other modes keep their existing name.
        If strMode = "Create" Then
            'UPGRADE_WARNING: Couldn't resolve default property of object strTaskName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            blnIsValidTask = IsTaskNameValid(strTaskName, strMode)
            If blnIsValidTask = False Then 'False
                ' Focus moves only when the box can take it, since calling Focus on a hidden or
                ' disabled control has no effect.
                If TxtTaskName.Enabled = True And TxtTaskName.Visible = True Then TxtTaskName.Focus()
                Exit Function
            End If
        End If

        'Check Monthly
        Select Case cboScheduleTask.Text
            Case "Monthly"
                ' A fixed day of month is checked against the months held in objScheduleInfo, so a
                ' day that is missing from a selected month can be rejected.
                If OptDay.Checked Then
                    strMonth = objScheduleInfo.m_varMonthsSel
                    If ValidDayofMonth(strMonth, UDMonthDay.Value) = False Then
                        Exit Function
                    End If
                End If

            Case "Weekly"
                ' The day list is built only to test whether it is empty; a weekly task needs at
                ' least one checked day.
                strDays = ""
                If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday0.Text, 3) & ", "
                If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday1.Text, 3) & ", "
                If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday2.Text, 3) & ", "
                If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday3.Text, 3) & ", "
                If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday4.Text, 3) & ", "
                If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday5.Text, 3) & ", "
                If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday6.Text, 3) & ", "
                If strDays = "" Then
                    MsgBox("Invalid weekly task. Ensure one or more days are checked", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Function
                End If
        End Select

        ' Reached only after every applicable check has passed.
        blnIsValidTask = True

        IsValidTask = blnIsValidTask
    End Function

    'UPGRADE_WARNING: Event tvwUsersListSelectionReport.NodeClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tvwUsersListSelectionReport_NodeClick(ByRef Index As Short, ByVal Node As System.Windows.Forms.TreeNode)
        ' While blnIgnoreReportClick is set, clicks are passed over; the other branches also take
        ' no action.
        If blnIgnoreReportClick = True Then
            'Do nothing
        ElseIf Index = 0 Then
            'Do Nothing
        ElseIf Index = 1 Then
            'Do Nothing
        End If
    End Sub

    'UPGRADE_WARNING: Event tvwFolderPermissionReports.NodeClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tvwFolderPermissionReports_NodeClick(ByRef Index As Short, ByVal Node As System.Windows.Forms.TreeNode)
        If blnIgnoreReportClick = True Then
            'Do nothing
        ElseIf Index = 0 Then
            'Do Nothing
        End If
    End Sub

    Private Sub txtFolderPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFolderPath.TextChanged
        ' The Add button is enabled only when the path holds something other than spaces.
        cmdAddFolder.Enabled = Not (Len(VB.Trim(txtFolderPath.Text)) = 0)
    End Sub

    Private Sub txtFolderPath_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderPath.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        '- Handles Enter key press
        If KeyAscii = 13 Then
            ' Enter runs the Add button's click handler directly, with the button itself passed as
            ' the sender.
            cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtRunas_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRunas.TextChanged
        ' Any edit to the run-as name replaces the stored password with "."; the Nothing check
        ' covers edits made before the schedule object exists.
        If Not (objScheduleInfo Is Nothing) Then objScheduleInfo.m_strPassword = "."
    End Sub

    Private Sub TxtTaskName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtTaskName.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim strChar As String
        strChar = UCase(Chr(KeyAscii))
        ' Backspace, space, letters, digits and underscore pass through; the character is
        ' upper-cased only for the test, so lowercase letters are accepted unchanged.
        If KeyAscii = System.Windows.Forms.Keys.Back Then
        ElseIf KeyAscii = System.Windows.Forms.Keys.Space Then
        ElseIf (strChar >= "A") And (strChar <= "Z") Then
        ElseIf (strChar >= "0") And (strChar <= "9") Then
        ElseIf strChar = "_" Then
        Else
            ' Any other key becomes character 0 and is marked handled, so it never reaches the
            ' box.
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

#End Region

#Region "Summary Tab Specific"
    ''' <summary>
    ''' Builds the schedule sentence shown in lblSelected from the controls and objScheduleInfo, for
    ''' example "At 09:30 PM every 2 days, starting ...". WriteSummaryReport later copies this text
    ''' into the summary.
    ''' </summary>
    Private Sub PrepareLabel()

        Dim strMonthsTokens() As String
        Dim strMonth, filter As String
        Dim i As Short
        ' The local variable hides the form field with the same name; it is pointed at the field
        ' below, so reads go to the shared object.
        Dim objScheduleInfo As ScheduleInfo
        ' Before the form finishes initialising, the controls may not be ready, so the label is
        ' left untouched.
        If blnFormInitialized = False Then
            Exit Sub
        End If

        objScheduleInfo = Me.objScheduleInfo
        lblSelected.Text = ""

        ' Only the first four entries, the ones that store a start time, get the "At"/"Every" time
        ' prefix.
        If cboScheduleTask.SelectedIndex < 4 Then
            If (objScheduleInfo.m_blnRepeat) Then
                lblSelected.Text = "Every "
                ' Repeat values are minutes: 120 divides evenly by 60 and shows "2 hour(s)", while
                ' 90 shows "90 minute(s)".
                If (objScheduleInfo.m_varRepeatCnt Mod 60) = 0 Then
                    lblSelected.Text = lblSelected.Text & (objScheduleInfo.m_varRepeatCnt / 60) & " hour(s)"
                Else
                    lblSelected.Text = lblSelected.Text & objScheduleInfo.m_varRepeatCnt & " minute(s)"
                End If
                lblSelected.Text = lblSelected.Text & " from "
                lblSelected.Text = lblSelected.Text & MakeTime(dtpStartTime.Value) & " for "
                If (objScheduleInfo.m_varRepeatDur Mod 60) = 0 Then
                    lblSelected.Text = lblSelected.Text & (objScheduleInfo.m_varRepeatDur / 60) & " hour(s)"
                Else
                    lblSelected.Text = lblSelected.Text & objScheduleInfo.m_varRepeatDur & " minute(s)"
                End If
            Else
                lblSelected.Text = "At "
                lblSelected.Text = lblSelected.Text & MakeTime(dtpStartTime.Value)
            End If
        End If

        ' Each schedule type appends its own phrase; the four fixed-text types overwrite the label
        ' and exit, so they never get start or end dates.
        Select Case cboScheduleTask.Text
            Case "Daily"
                lblSelected.Text = lblSelected.Text & " every "
                If UDDay.Value = 1 Then
                    lblSelected.Text = lblSelected.Text & "day"
                Else
                    lblSelected.Text = lblSelected.Text & UDDay.Value & " days"
                End If
            Case "Weekly"
                filter = ""

                If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then filter = filter & VB.Left(chkday0.Text, 3) & ", "
                If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then filter = filter & VB.Left(chkday1.Text, 3) & ", "
                If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then filter = filter & VB.Left(chkday2.Text, 3) & ", "
                If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then filter = filter & VB.Left(chkday3.Text, 3) & ", "
                If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then filter = filter & VB.Left(chkday4.Text, 3) & ", "
                If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then filter = filter & VB.Left(chkday5.Text, 3) & ", "
                If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then filter = filter & VB.Left(chkday6.Text, 3) & ", "

                If filter <> "" Then
                    ' Removes the trailing ", ", so checked Monday and Friday boxes give "Mon,
                    ' Fri".
                    filter = VB.Left(filter, Len(filter) - 2)
                    lblSelected.Text = lblSelected.Text & " every " & filter & " of every "
                    If UDWeek.Value = 1 Then
                        lblSelected.Text = lblSelected.Text & "week"
                    Else
                        lblSelected.Text = lblSelected.Text & UDWeek.Value & " weeks"
                    End If
                End If

            Case "Monthly"
                lblSelected.Text = lblSelected.Text & " on "
                If OptDay.Checked = True Then
                    lblSelected.Text = lblSelected.Text & "day " & UDMonthDay.Value
                ElseIf OptThe.Checked = True Then
                    lblSelected.Text = lblSelected.Text & "the " & LCase(cboWeek.Text) & " " & VB.Left(cboday.Text, 3)
                End If
                strMonth = "every month"

                ' Months are stored as a "|"-separated list; twelve tokens (upper bound 11) read
                ' as "every month".
                strMonthsTokens = Split(objScheduleInfo.m_varMonthsSel, "|")
                If UBound(strMonthsTokens) <> 11 Then
                    strMonth = ""
                    For i = 0 To UBound(strMonthsTokens)
                        strMonthsTokens(i) = Trim(strMonthsTokens(i))
                        ' Each month is shortened to three letters with only the first
                        ' upper-cased, so "JANUARY" becomes "Jan".
                        strMonth = strMonth & UCase(VB.Left(strMonthsTokens(i), 1)) & LCase(Mid(strMonthsTokens(i), 2, 2)) & ", "
                    Next i
                    ' Trims the final ", " only when some text was built.
                    If Len(strMonth) Then
                        strMonth = VB.Left(strMonth, Len(strMonth) - 2)
                    End If
                End If
                lblSelected.Text = lblSelected.Text & " of " & strMonth
            ' A one-off run shows just its date and exits before the start and end date text.
            Case "Once"
                lblSelected.Text = lblSelected.Text & " on " & DtpOnce.Value.Date
                Exit Sub
            Case "At System startup"
                lblSelected.Text = "Run at system startup"
                Exit Sub
            Case "At Logon"
                lblSelected.Text = "Run at user logon"
                Exit Sub
            Case "When idle"
                lblSelected.Text = "Run When idle"
                Exit Sub
        End Select

        ' The start date is added only when one has been stored, and it is parsed back from its
        ' string form with CDate.
        If objScheduleInfo.m_strStartDate <> "" Then
            lblSelected.Text = lblSelected.Text & ", starting " & FormatDateTime(CDate(objScheduleInfo.m_strStartDate), DateFormat.GeneralDate)
        End If
        ' The end date appears only when the end-date flag is set and the stored value is not
        ' empty.
        If objScheduleInfo.m_blnEndDate Then
            If mGlob.ISEmpty(objScheduleInfo.m_strEndDate) = False Then _
            lblSelected.Text = lblSelected.Text & " and ending " & FormatDateTime(CDate(objScheduleInfo.m_strEndDate), DateFormat.GeneralDate)
        End If
        ' Clears only the local reference; the form's objScheduleInfo keeps its value.
        objScheduleInfo = Nothing
    End Sub

    ''' <summary>
    ''' Turns a time into a zero-padded 12-hour "hh:mm" string followed by AM or PM.
    ''' </summary>
    Private Function MakeTime(ByVal aDate As Date) As String
        Dim theDate As String
        Dim theHour As Short
        Dim theMin As Short
        theHour = VB.Hour(aDate)
        theMin = VB.Minute(aDate)
        ' Hours 0 to 11 are AM; hour 12 stays 12 and is PM.
        theDate = IIf(theHour <= 11, " AM", " PM")
        ' Hours after noon drop by 12, so 13:05 becomes 01:05 PM.
        If theHour > 12 Then theHour = theHour - 12
        ' Midnight becomes 12, so 00:30 shows as 12:30 AM.
        If theHour = 0 Then theHour = 12
        MakeTime = Compatibility.VB6.Format(theHour, "0#") & ":" & Compatibility.VB6.Format(theMin, "0#") & " " & theDate
    End Function

    ''' <summary>
    ''' Fills the summary tab from the task name, run-as name, report kind and the schedule text
    ''' built earlier, then loads the grid for each selected report group.
    ''' </summary>
    Private Sub WriteSummaryReport()
        SetSummaryGridProperties()
        lblTaskName.Text = Trim(TxtTaskName.Text)
        lblRunAs.Text = Trim(txtRunas.Text)
        lblReportType.Text = IIf(blnIsStandardReport = True, "Standard Report", "Built-in Report")
        ' The schedule text is copied from lblSelected, so PrepareLabel has to run first for it to
        ' be current.
        txtSchedule.Text = lblSelected.Text
        ' The three flags are checked separately, so more than one report group can load into the
        ' same grid.
        If blnDomainReportSelected = True Then LoadSummaryReportGrid(grdSummary, tvwDomainReports, blnIsStandardReport)
        If blnServerReportSelected = True Then LoadSummaryReportGrid(grdSummary, tvwServerReports, blnIsStandardReport)
        If blnPermisionsReportSelected = True Then LoadSummaryReportGridForPermissionsReport(grdSummary, tvwReports.SelectedNode)

    End Sub
#End Region

End Class
