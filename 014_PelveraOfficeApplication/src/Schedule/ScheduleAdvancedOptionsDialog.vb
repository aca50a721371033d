' Edits a schedule's advanced options in a form: start and optional end date, and an optional
' repetition interval, duration and stop behaviour. The constructor keeps the settings object, and
' DoDataExchange(True) copies its values into the controls while DoDataExchange(False) writes the
' controls back into that object. The checkbox handlers and the two Invalidate methods keep
' dependent controls enabled only when their checkbox is ticked. The OK button runs
' ValidateAdvancedOptions before setting the dialog result. Option Strict Off is what lets the
' late-bound sender.Text and sender.Tag calls and the IIf arithmetic compile.
Option Strict Off
Option Explicit On
Imports Pelvera.Office.Application.UI

Namespace Schedule
Public Class ScheduleAdvancedOptionsDialog
    Inherits System.Windows.Forms.Form
    Implements IDataExchange

    ''' <summary>
    ''' Holds the object passed to the constructor, which DoDataExchange(False) updates directly.
    ''' </summary>
    Dim _advancedSettings As IScheduleAdvancedOptions

    Public Sub New(ByVal settings As IScheduleAdvancedOptions)
        MyBase.New()

        _advancedSettings = settings

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub DoDataExchange(ByVal info As Boolean) Implements IDataExchange.DoDataExchange
        If info Then
            dtpStartDate.Value = _advancedSettings.StartDate
            chkEndDate.Checked = _advancedSettings.HasEndDate
            If _advancedSettings.HasEndDate Then
                dtpEndDate.Value = _advancedSettings.EndDate
            End If
            chkRepeatTask.Checked = _advancedSettings.IsRepeated

            If _advancedSettings.IsRepeated Then
                ' Whole hours are shown in the hours unit (index 1), so 120 displays as 2 with
                ' index 1, while 90 stays as 90 with index 0.
                If _advancedSettings.RepeatedCount Mod 60 = 0 Then
                    nudEvery.Text = CStr(_advancedSettings.RepeatedCount / 60)
                    cmbEvery.SelectedIndex = 1
                Else
                    nudEvery.Text = CStr(_advancedSettings.RepeatedCount)
                    cmbEvery.SelectedIndex = 0
                End If
                ' Duration is split into hours and minutes, so 135 gives 2 and 15.
                nudHour.Text = CStr(_advancedSettings.RepeatedDuration \ 60)
                nudMinute.Text = CStr(_advancedSettings.RepeatedDuration Mod 60)
                ' Any nonzero stop type ticks the box.
                chkStopTaskIfStillRunning.Checked = CBool(_advancedSettings.StopTaskIfStillRunning)
            Else
                ' Defaults of every 10 minutes for 1 hour are shown so that ticking the repeat box
                ' later starts from usable values.
                nudEvery.Text = "10"
                cmbEvery.SelectedIndex = 0
                nudHour.Text = "1"
                nudMinute.Text = "0"
                chkStopTaskIfStillRunning.Checked = False
            End If
            ' Called directly because setting Checked to an unchanged value raises no
            ' CheckedChanged event.
            InvalidateEndDate()
            InvalidateRepeatedSettings()
        Else
            _advancedSettings.StartDate = dtpStartDate.Value
            If chkEndDate.Checked Then
                _advancedSettings.HasEndDate = True
                _advancedSettings.EndDate = dtpEndDate.Value
            Else
                _advancedSettings.HasEndDate = False
            End If

            _advancedSettings.IsRepeated = chkRepeatTask.Checked
            ' Repeat fields keep their previous values when repetition is off.
            If _advancedSettings.IsRepeated Then
                ' Index 1 converts hours to minutes, so 2 hours stores 120.
                _advancedSettings.RepeatedCount = Val(nudEvery.Text) * IIf(cmbEvery.SelectedIndex = 1, 60, 1)
                _advancedSettings.RepeatedDuration = (Val(nudHour.Text) * 60) + Val(nudMinute.Text)
                _advancedSettings.StopTaskIfStillRunning = CType(IIf(chkStopTaskIfStillRunning.Checked, ScheduleTaskStopType.KillJobAtDurationEnd, ScheduleTaskStopType.DontKillJobAtDurationEnd), ScheduleTaskStopType)
            End If
        End If
    End Sub

    Private Sub chkRepeatTask_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRepeatTask.CheckedChanged
        InvalidateRepeatedSettings()
    End Sub

    Private Sub chkEndDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEndDate.CheckedChanged
        InvalidateEndDate()
    End Sub

    Private Sub nudRepeatTask_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nudMinute.KeyPress, nudHour.KeyPress, nudEvery.KeyPress
        ' Each control's Tag holds its maximum text length, and further digits are dropped once
        ' that length is reached.
        If (sender.Text.length = sender.tag) And Char.IsNumber(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Function ValidateAdvancedOptions() As Boolean
        Dim bSuccess As Boolean = True
        Dim lngDateDiff As Long = DateDiff(DateInterval.Day, dtpStartDate.Value, dtpEndDate.Value)

        ' A same-day end date shows the same text and passes, while an earlier date fails.
        If lngDateDiff <= 0 And dtpStartDate.Text <> dtpEndDate.Text And chkEndDate.Checked Then
            bSuccess = False
            MessageBox.Show("The end date must be later than the start date.", _advancedSettings.ScheduleTaskDescription, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Duration must exceed the interval in minutes: 1 hour every 10 minutes passes (60 > 10),
        ' but 1 hour every 1 hour fails (60 <= 60).
        If bSuccess AndAlso Val(nudHour.Text) * 60 + Val(nudMinute.Text) <= Val(nudEvery.Text) * IIf(cmbEvery.SelectedIndex = 1, 60, 1) And chkRepeatTask.Checked Then
            bSuccess = False
            MessageBox.Show("The duration must be greater than the repetition interval.", _advancedSettings.ScheduleTaskDescription, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Return bSuccess
    End Function

    Public Sub InvalidateRepeatedSettings()
        Dim bIsEnabled As Boolean = chkRepeatTask.Checked

        lblEvery.Enabled = bIsEnabled
        nudEvery.Enabled = bIsEnabled
        cmbEvery.Enabled = bIsEnabled
        cmbEvery.BackColor = CType(IIf(bIsEnabled, System.Drawing.SystemColors.Window, System.Drawing.SystemColors.Control), System.Drawing.Color)
        ' Ensures a unit is selected before the interval can be read.
        If bIsEnabled And cmbEvery.SelectedIndex = -1 Then
            cmbEvery.SelectedIndex = 0
        End If
        lblUntil.Enabled = bIsEnabled
        lblDuration.Enabled = bIsEnabled
        nudHour.Enabled = bIsEnabled
        lblHours.Enabled = bIsEnabled
        nudMinute.Enabled = bIsEnabled
        lblMinutes.Enabled = bIsEnabled
        chkStopTaskIfStillRunning.Enabled = bIsEnabled
    End Sub

    Public Sub InvalidateEndDate()
        dtpEndDate.Enabled = chkEndDate.Checked
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' The form stays open on failed validation because DialogResult is only set when the check
        ' passes.
        If ValidateAdvancedOptions() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
End Namespace
