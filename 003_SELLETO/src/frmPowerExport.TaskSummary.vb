' Collects the scheduling choices on the export form into objScheduleInfo, checks them, describes
' them in words and fills the summary page. IsValidTask checks the task name (in Create mode) and
' the monthly or weekly choices; SaveScheduleDetails copies control values into objScheduleInfo
' and hands it to SaveTask. PrepareLabel builds a sentence in lblSelected from the same controls
' and from objScheduleInfo, using MakeTime for clock times. WriteSummaryReport copies that
' sentence and the name and run-as fields to the summary labels and loads the report grid. The key
' press handlers limit task-name characters and let Enter in the folder box add the folder.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form
	

Private Function SaveScheduleDetails(ByRef strMode As String) As Boolean

    ' Any runtime error is skipped and the next statement runs, so a failing step leaves its field
    ' unchanged; if the SaveTask call itself fails, the function returns False.
    On Error Resume Next
    Err.Clear()

    Dim blnTemp As Boolean

    Dim strDays As String

    Dim varTemp As Object
    blnTemp = False

    ' A blank run-as box leaves the previously stored m_strRunAs in place.
    If Not txtRunas.Text = "" Then
        objScheduleInfo.m_strRunAs = VB.Trim(txtRunas.Text)
    End If

    ' The matching is on the exact combo text; a text that matches no case leaves m_lScheduleType
    ' as it was.
    Select Case cboScheduleTask.Text

        Case "Daily"
            objScheduleInfo.m_lScheduleType = 0
            objScheduleInfo.m_varvnInterval = UDDay.Value
        Case "Weekly"
            'Add each days to the comma delimited list and include the interval value for weekly
            strDays = ""
            ' Entries 0 to 6 of the returned names line up with check boxes chkday0 to chkday6.
            varTemp = GetWeekDayNames()
            If Not IsNothing(varTemp) Then

                If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & varTemp(0) & " | "
                If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & varTemp(1) & " | "
                If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & varTemp(2) & " | "
                If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & varTemp(3) & " | "
                If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & varTemp(4) & " | "
                If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & varTemp(5) & " | "
                If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & varTemp(6) & " | "
                varTemp = Nothing

            End If

            ' Removes the trailing " | " and upper-cases the list; if the names came back as "Mon"
            ' and "Fri", the text "Mon | Fri | " becomes "MON | FRI". With no day checked the
            ' length is negative, Left raises, and under Resume Next strDays stays empty.
            strDays = UCase(VB.Left(strDays, Len(strDays) - 3))

            objScheduleInfo.m_lScheduleType = 1
            objScheduleInfo.m_varvnInterval = UDWeek.Value
            objScheduleInfo.m_varvmsMax = strDays

        Case "Monthly"

            ' Monthly splits into type 2 (a fixed day number) and type 3 (an ordinal week and
            ' weekday).
            If OptDay.Checked = True Then
                objScheduleInfo.m_lScheduleType = 2
                objScheduleInfo.m_varvnInterval = UDMonthDay.Value
            Else
                objScheduleInfo.m_lScheduleType = 3
                ' m_lRunWeek takes cboday's index and m_lWeekDays takes cboWeek's index;
                ' PrepareLabel reads cboWeek as the ordinal word and cboday as the day name.
                objScheduleInfo.m_lRunWeek = cboday.SelectedIndex
                objScheduleInfo.m_lWeekDays = cboWeek.SelectedIndex

            End If

        Case "Once"

            objScheduleInfo.m_lScheduleType = 4

            ' The Date value is converted to text implicitly, which Option Strict Off allows.
            objScheduleInfo.m_strStartDate = DtpOnce.Value

        Case "At System startup"

            objScheduleInfo.m_lScheduleType = 5

        Case "At Logon"

            objScheduleInfo.m_lScheduleType = 6

        Case "When idle"

            objScheduleInfo.m_lScheduleType = 7
            objScheduleInfo.m_varvnInterval = UDMin.Value

    End Select

    ' Only the first four entries of the combo get a start time; the startup, logon and idle types
    ' leave m_strStartTime untouched.
    Select Case cboScheduleTask.SelectedIndex

        Case 0, 1, 2, 3

            ' The VB6 "hh:mm" format has no AM/PM marker, so the hour is written in 24-hour form,
            ' e.g. 14:05 stays "14:05".
            objScheduleInfo.m_strStartTime = VB6.Format(dtpStartTime.Value, "hh:mm")

    End Select
    blnTemp = SaveTask(strMode, objScheduleInfo)

    Return blnTemp

End Function
''' <summary>
''' Returns True only when every check passes; each Exit Function returns the default False.
''' </summary>
Private Function IsValidTask(ByVal strTaskName As String, ByVal strMode As String) As Boolean

    Dim strDays As String

    Dim bTemp As Boolean

    Dim bValidTask, bValid As Boolean

    bTemp = False

    bValidTask = False
    'Allow for characters only in A to Z,a to z,Underscore,Spaces or Numeric
    'If the task name consists of other characters exit with error
    If strMode = "Create" Then
        bValidTask = IsTaskNameValid(strTaskName, strMode)
        If Not bValidTask Then

            ' Focus is only moved when the box can take it.
            If TxtTaskName.Enabled = True And TxtTaskName.Visible = True Then TxtTaskName.Focus()
            Return bTemp
        End If
    End If

    Select Case cboScheduleTask.Text
        Case "Monthly"
            If OptDay.Checked Then
                ' The chosen day number is checked against the months held in m_varMonthsSel.
                bValid = ValidDayofMonth(objScheduleInfo.m_varMonthsSel, UDMonthDay.Value)
                If Not bValid Then Exit Function
            End If
        Case "Weekly"
            ' The day list is built only to test whether any box is checked.
            strDays = ""
            If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday0.Text, 3) & ", "
            If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday1.Text, 3) & ", "
            If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday2.Text, 3) & ", "
            If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday3.Text, 3) & ", "
            If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday4.Text, 3) & ", "
            If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday5.Text, 3) & ", "
            If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday6.Text, 3) & ", "
            If strDays = "" Then
                VB.MsgBox("Invalid weekly task. Ensure one or more days are checked", MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OKOnly, "SELLETO")
                Exit Function
            End If
    End Select
    bValidTask = True
    bTemp = bValidTask

    Return bTemp

End Function
''' <summary>
''' Has no Handles clause; apart from the ignore flag check, both branches are empty, so it takes no
''' action.
''' </summary>
Private Sub tvwUsersListSelectionReport_NodeClick(ByRef Index As Short, ByVal Node As System.Windows.Forms.TreeNode)


    If blnIgnoreReportClick Then Exit Sub

    If Index = 0 Then

    ElseIf Index = 1 Then

    End If

End Sub
''' <summary>
''' Like the users-list handler, it only checks the ignore flag and otherwise takes no action.
''' </summary>
Private Sub tvwFolderPermissionReports_NodeClick(ByRef Index As Short, ByVal Node As System.Windows.Forms.TreeNode)


    If blnIgnoreReportClick Then Exit Sub

    If Index = 0 Then

    End If


End Sub


Private Sub txtFolderPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFolderPath.TextChanged

	' The add button stays disabled while the path is empty or only spaces.
	cmdAddFolder.Enabled = VB.Len(VB.Trim(txtFolderPath.Text)) <> 0

End Sub
Private Sub txtFolderPath_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderPath.KeyPress
	Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
	
	' Enter runs the add-folder click handler directly; KeyAscii is not cleared, so the key itself
	' still passes through.
	If KeyAscii = System.Windows.Forms.Keys.Return Then
		cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
	End If
	
	eventArgs.KeyChar = Chr(KeyAscii)
	If KeyAscii = 0 Then
		eventArgs.Handled = True
	End If
End Sub

Private Sub txtRunas_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRunas.TextChanged



    ' The guard skips the password reset while no schedule object exists.
    If objScheduleInfo Is Nothing = False Then

        objScheduleInfo.m_strPassword = "."

    End If


End Sub


Private Sub TxtTaskName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtTaskName.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    Dim strKey As String

    ' Upper-casing lets lower-case letters pass the same A to Z test.
    strKey = UCase(Chr(KeyAscii))

    ' Backspace has an empty branch and falls through to EventExitSub unchanged, like the other
    ' allowed keys.
    If KeyAscii = 8 Then 'BackSpace
    ElseIf KeyAscii = 32 Then 'Space
        GoTo EventExitSub
    ElseIf (strKey >= "A") And (strKey <= "Z") Then
        GoTo EventExitSub
    ElseIf (strKey >= "0") And (strKey <= "9") Then
        GoTo EventExitSub
    ElseIf strKey = "_" Then
        GoTo EventExitSub
    Else
        ' Any other character is cleared here and marked handled below, so it never reaches the
        ' box.
        KeyAscii = 0
    End If

EventExitSub:
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
        eventArgs.Handled = True
    End If
End Sub

Private Sub PrepareLabel()

    ' The label is not built until the form reports itself initialized.
    If blnFormInitialized = False Then

        Exit Sub

    End If

    Dim lCtr As Short

    Dim strDays As String

    Dim objSchedInfo As ScheduleInfo

    objSchedInfo = objScheduleInfo

    lblSelected.Text = ""

    ' Only the first four schedule types start with a time phrase; the others replace the whole
    ' text further down.
    If cboScheduleTask.SelectedIndex < 4 Then

        If objSchedInfo.m_blnRepeat = True Then

            lblSelected.Text = "Every "

            ' Repeat counts are in minutes and a multiple of 60 is shown in hours: 120 gives "2
            ' hour(s)", 90 gives "90 minute(s)".
            If objSchedInfo.m_varRepeatCnt Mod 60 = 0 Then

                lblSelected.Text = lblSelected.Text & objSchedInfo.m_varRepeatCnt / 60 & " hour(s)"

            Else

                lblSelected.Text = lblSelected.Text & objSchedInfo.m_varRepeatCnt & " minute(s)"

            End If

            lblSelected.Text = lblSelected.Text & " from "

            lblSelected.Text = lblSelected.Text & MakeTime(dtpStartTime.Value) & " for "

            If objSchedInfo.m_varRepeatDur Mod 60 = 0 Then

                lblSelected.Text = lblSelected.Text & objSchedInfo.m_varRepeatDur / 60 & " hour(s)"

            Else

                lblSelected.Text = lblSelected.Text & objSchedInfo.m_varRepeatDur & " minute(s)"

            End If

        Else

            lblSelected.Text = "At "

            lblSelected.Text = lblSelected.Text & MakeTime(dtpStartTime.Value)

        End If
    End If

    Select Case cboScheduleTask.Text
        Case "Daily"

            lblSelected.Text = lblSelected.Text & " every "

            If UDDay.Value = 1 Then
                lblSelected.Text = lblSelected.Text & "day"
            Else
                lblSelected.Text = lblSelected.Text & UDDay.Value & " days"
            End If

        Case "Weekly"

            strDays = ""
            If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday0.Text, 3) & ", "
            If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday1.Text, 3) & ", "
            If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday2.Text, 3) & ", "
            If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday3.Text, 3) & ", "
            If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday4.Text, 3) & ", "
            If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday5.Text, 3) & ", "
            If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then strDays = strDays & VB.Left(chkday6.Text, 3) & ", "

            If Not strDays = "" Then

                strDays = VB.Left(strDays, Len(strDays) - 2)

                lblSelected.Text = lblSelected.Text & " every " & strDays & " of every "

                If UDWeek.Value = 1 Then

                    lblSelected.Text = lblSelected.Text & "week"

                Else

                    lblSelected.Text = lblSelected.Text & UDWeek.Value & " weeks"

                End If

            End If

            'Monthly
        Case "Monthly"

            'By or every
            lblSelected.Text = lblSelected.Text & " on "


            If OptDay.Checked = True Then

                lblSelected.Text = lblSelected.Text & "day " & UDMonthDay.Value

            ElseIf OptThe.Checked = True Then

                ' Produces text such as "on the second Mon": the lower-cased cboWeek text, then
                ' the first three letters of cboday.
                lblSelected.Text = lblSelected.Text & "the " & LCase(cboWeek.Text) & " " & VB.Left(cboday.Text, 3)

            End If


            'Months
            strDays = "every month"

            Dim strMonth() As String

            strMonth = VB.Split(objSchedInfo.m_varMonthsSel, "|")

            ' Twelve entries (upper bound 11) read as "every month"; otherwise each month is
            ' trimmed and shortened, so "MARCH | june" becomes "Mar, Jun".
            If Not UBound(strMonth) = 11 Then

                strDays = ""

                For lCtr = 0 To UBound(strMonth)

                    strMonth(lCtr) = Trim(strMonth(lCtr))

                    strDays = strDays & UCase(VB.Left(strMonth(lCtr), 1)) & LCase(VB.Mid(strMonth(lCtr), 2, 2)) & ", "


                Next lCtr

                ' Guards the trim of the last ", " when the list came out empty.
                If Not Len(strDays) = 0 Then

                    strDays = VB.Left(strDays, Len(strDays) - 2)

                End If

            End If

            lblSelected.Text = lblSelected.Text & " of " & strDays

        Case "Once"

            ' Once and the event-based types exit early, so no start or end date is appended to
            ' them.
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


    ' The start date is appended only when one is stored.
    If Not objSchedInfo.m_strStartDate = "" Then

        lblSelected.Text = lblSelected.Text & ", starting " & FormatDateTime(objSchedInfo.m_strStartDate, DateFormat.GeneralDate)

    End If

    ' The end date needs both the m_blnEndDate flag and a stored date.
    If objSchedInfo.m_blnEndDate Then

        If Not ISEmpty(objSchedInfo.m_strEndDate) Then lblSelected.Text = lblSelected.Text & " and ending " & FormatDateTime(objSchedInfo.m_strEndDate, DateFormat.GeneralDate)

    End If


    objSchedInfo = Nothing

End Sub
''' <summary>
''' Turns a time into 12-hour text; because strAMPM already begins with a space and another is added
''' before it, 14:05 gives "02:05  PM" with two spaces.
''' </summary>
Private Function MakeTime(ByVal aDate As Date) As String
    Dim lHours, lMinutes As Short

    Dim strAMPM As String

    lHours = VB.Hour(aDate)

    lMinutes = VB.Minute(aDate)

    strAMPM = VB.IIf(lHours <= 11, " AM", " PM")

    ' Hours 0 to 11 are AM. 14:05 gives "02:05" with PM. Midnight gives "12" with AM, and noon
    ' stays "12" with PM.
    If lHours > 12 Then lHours = lHours - 12
    If lHours = 0 Then lHours = 12

    MakeTime = VB6.Format(lHours, "0#") & ":" & VB6.Format(lMinutes, "0#") & " " & strAMPM

End Function

''' <summary>
''' Fills the summary page. The schedule text shown is whatever PrepareLabel last wrote to
''' lblSelected.
''' </summary>
Private Sub WriteSummaryReport()

    ' Grid properties are set before any loader writes rows.
    SetSummaryGridProperties()

    lblTaskName.Text = VB.Trim(TxtTaskName.Text)

    lblRunAs.Text = VB.Trim(txtRunas.Text)

    lblReportType.Text = IIf(blnIsStandardReport, "Standard Report", "Built-in Report")

    txtSchedule.Text = lblSelected.Text

    ' Each report flag that is set calls its loader on the same grdSummary, so more than one
    ' category can be loaded in one call.
    If blnDomainReportSelected = True Then

        LoadSummaryReportGrid(grdSummary, tvwDomainReports, blnIsStandardReport)

    End If

    If blnServerReportSelected = True Then

        LoadSummaryReportGrid(grdSummary, tvwServerReports, blnIsStandardReport)

    End If

    If blnPermisionsReportSelected = True Then

        ' Permission reports are loaded from the node currently selected in tvwReports rather than
        ' from a whole tree.
        LoadSummaryReportGridForPermissionsReport(grdSummary, tvwReports.SelectedNode)

    End If

End Sub

End Class
