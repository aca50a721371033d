''' <summary>
''' Lets the user edit a schedule's start date, optional end date, repeat interval and repeat
''' duration, held in one shared ScheduleInfo. The caller assigns TaskInfo, and then Load calls
''' Restore, which copies that object's fields into the controls. Restore and Activated both run the
''' repeat-checkbox handler so that the dependent controls match the checkbox. OK checks that the
''' duration exceeds the interval, then writes the values back in minutes. Cancel closes without
''' writing anything.
''' </summary>
Friend Class frmAdvanced
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by Restore and written by cmdOK_Click, so it must be assigned through TaskInfo before
    ''' the form loads.
    ''' </summary>
    Public m_AdvTaskInfo As ScheduleInfo

    WriteOnly Property TaskInfo() As ScheduleInfo
        Set(ByVal Value As ScheduleInfo)
            m_AdvTaskInfo = Value
        End Set
    End Property

	Private Sub ChkEndDate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkEndDate.CheckStateChanged
		' The end-date picker is usable only while its checkbox is ticked.
		dtpEndDate.Enabled = (ChkEndDate.CheckState = System.Windows.Forms.CheckState.Checked)
	End Sub

	''' <summary>
	''' Enables or disables every repeat-related control from one checkbox state and greys their
	''' backgrounds to match, using LblEvery.Enabled as the single source of truth.
	''' </summary>
	Private Sub ChkRepeatTask_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkRepeatTask.CheckStateChanged
		'Set availability of other controls
		LblEvery.Enabled = (ChkRepeatTask.CheckState = System.Windows.Forms.CheckState.Checked)
		'Extra step
		LblEvery.Refresh()

		'Set availability of other controls
		UpDownEvery.Enabled = LblEvery.Enabled

		cboEvery.Enabled = LblEvery.Enabled
		cboEvery.BackColor = System.Drawing.ColorTranslator.FromOle(CType(IIf(LblEvery.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)), Integer))
		'Default interval to minutes
		If LblEvery.Enabled And cboEvery.SelectedIndex = -1 Then
			cboEvery.SelectedIndex = 0
		End If

		LblUntil.Enabled = LblEvery.Enabled
		OptDuration.Enabled = LblEvery.Enabled
		UpDownHour.Enabled = LblEvery.Enabled
		LblHours.Enabled = LblEvery.Enabled
		UpDownMinute.Enabled = LblEvery.Enabled
		LblMinutes.Enabled = LblEvery.Enabled
		chkTask.Enabled = LblEvery.Enabled
		UpDownEvery.BackColor = CType(IIf(UpDownEvery.Enabled, System.Drawing.SystemColors.Window, System.Drawing.SystemColors.Control), System.Drawing.Color)
		cboEvery.BackColor = UpDownEvery.BackColor
		UpDownHour.BackColor = UpDownEvery.BackColor
		UpDownMinute.BackColor = UpDownEvery.BackColor

	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Close()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		' Errors while saving are skipped silently, so the form can close with some fields left
		' unwritten.
		On Error Resume Next

		' Both sides are in minutes, and unit index 1 means hours. For example, every 2 hours is
		' 120 minutes, and a duration of 1 h 30 m is 90 minutes, so 90 <= 120 rejects it.
		If UpDownHour.Value * 60 + UpDownMinute.Value <= UpDownEvery.Value * IIf(cboEvery.SelectedIndex = 1, 60, 1) Then
			MsgBox("The duration must be greater than the repetition interval.", MsgBoxStyle.Exclamation, "SELLETO")
		Else
            Me.Enabled = False

			With m_AdvTaskInfo
                .m_strStartDate = DtpStartDate.Value.Date
                ' When the box is unticked, the stored end date is left as it was and only the
                ' flag is cleared.
                If ChkEndDate.CheckState = System.Windows.Forms.CheckState.Checked Then
                    .m_blnEndDate = True
                    .m_strEndDate = dtpEndDate.Value
                Else
                    .m_blnEndDate = False
                End If
                .m_blnRepeat = (ChkRepeatTask.CheckState = System.Windows.Forms.CheckState.Checked)
                Dim varRepeatCnt As Object
                ' The interval and duration are written only when repeating. Otherwise the earlier
                ' values stay in the object.
                If ChkRepeatTask.CheckState = System.Windows.Forms.CheckState.Checked Then
                    ' The interval is stored in minutes whichever unit was shown.
                    varRepeatCnt = UpDownEvery.Value * IIf(cboEvery.SelectedIndex = 1, 60, 1)
                    .m_varRepeatCnt = varRepeatCnt

                    Dim m_varRepeatDur As Double
                    m_varRepeatDur = CDbl(UpDownHour.Text) * 60 + CDbl(UpDownMinute.Text)

                    .m_varRepeatDur = m_varRepeatDur
                End If
            End With

            Me.Enabled = True
            Me.Close()
        End If

	End Sub

	''' <summary>
	''' Runs again on every activation, so the enabled states always follow the current checkboxes.
	''' </summary>
	Private Sub frmAdvanced_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		dtpEndDate.Enabled = (ChkEndDate.CheckState = System.Windows.Forms.CheckState.Checked)
		'Force evaluation
		ChkRepeatTask_CheckStateChanged(ChkRepeatTask, New System.EventArgs)

	End Sub

	Private Sub frmAdvanced_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call Restore()

	End Sub

	Private Sub txtEvery_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
		' Only backspace (8) and the digits '0' to '9' (48 to 57) pass. Any other key is replaced
		' by character 0 and marked handled.
		If KeyAscii = 8 Or (KeyAscii >= 48 And KeyAscii <= 57) Then
		Else
			KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub txtEvery_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs)
		Dim Cancel As Boolean = eventArgs.Cancel
		' A zero interval blocks leaving the field until the user supplies a value.
		If UpDownEvery.Value = 0 Then
			MsgBox("Enter the time interval", MsgBoxStyle.Information, My.Application.Info.Title)
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub

	Private Sub txtHour_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
		If KeyAscii = 8 Or (KeyAscii >= 48 And KeyAscii <= 57) Then
		Else
			KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If

	End Sub

	Private Sub txtMinute_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
		If KeyAscii = 8 Or (KeyAscii >= 48 And KeyAscii <= 57) Then
		Else
			KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub txtMinute_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' Keeps the minute part below a full hour.
		If UpDownMinute.Value > 59 Then
			UpDownMinute.Value = 59
		End If
	End Sub
	
	Public Sub Restore()

		Dim varRepeatCnt As Object
		Dim vDur As Object

		' With this in place, a missing or unreadable field in m_AdvTaskInfo leaves the matching
		' control unchanged instead of raising an error.
		On Error Resume Next
        Me.Enabled = False
		With m_AdvTaskInfo
			DtpStartDate.Value = .m_strStartDate
            ' The end date starts out equal to the start date and is replaced only when an end
            ' date is stored.
            dtpEndDate.Value = .m_strStartDate
            If .m_blnEndDate Then
                dtpEndDate.Value = .m_strEndDate
                ChkEndDate.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                ChkEndDate.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            ' 1 and 0 correspond to CheckState.Checked and CheckState.Unchecked.
            ChkRepeatTask.CheckState = IIf(.m_blnRepeat, 1, 0)
            If ChkRepeatTask.CheckState = System.Windows.Forms.CheckState.Checked Then
                varRepeatCnt = .m_varRepeatCnt
                vDur = .m_varRepeatDur
                'Try in hours first
                If varRepeatCnt Mod 60 = 0 Then
                    UpDownEvery.Value = varRepeatCnt / 60
                    cboEvery.SelectedIndex = 1
                Else
                    UpDownEvery.Value = varRepeatCnt
                    cboEvery.SelectedIndex = 0
                End If
                'Duration in minutes
                UpDownHour.Value = vDur \ 60
                UpDownMinute.Value = vDur Mod 60
            Else
                ' These are the defaults when the task does not repeat: every 10 minutes for 1
                ' hour.
                UpDownEvery.Value = "10"
                cboEvery.SelectedIndex = 0
                UpDownHour.Value = "1"
                UpDownMinute.Value = "0"
            End If

            ' Restore sets the checkbox in code, so the handler is called directly as well to
            ' bring the dependent controls into line.
            Dim e As System.EventArgs = New System.EventArgs

            'Force evaluation
            ChkRepeatTask_CheckStateChanged(ChkRepeatTask, e)

        End With

        Me.Enabled = True

	End Sub
End Class
