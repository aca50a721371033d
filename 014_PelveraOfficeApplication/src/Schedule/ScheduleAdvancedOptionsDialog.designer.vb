Namespace Schedule
Partial Class ScheduleAdvancedOptionsDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents chkEndDate As System.Windows.Forms.CheckBox
    Public WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents nudMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudEvery As System.Windows.Forms.NumericUpDown
    Public WithEvents chkStopTaskIfStillRunning As System.Windows.Forms.CheckBox
    Public WithEvents chkRepeatTask As System.Windows.Forms.CheckBox
    Public WithEvents cmbEvery As System.Windows.Forms.ComboBox
    Public WithEvents lblUntil As System.Windows.Forms.Label
    Public WithEvents lblEvery As System.Windows.Forms.Label
    Public WithEvents lblHours As System.Windows.Forms.Label
    Public WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents grpRepeatTask As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkEndDate = New System.Windows.Forms.CheckBox
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.grpRepeatTask = New System.Windows.Forms.GroupBox
        Me.lblDuration = New System.Windows.Forms.Label
        Me.nudMinute = New System.Windows.Forms.NumericUpDown
        Me.nudHour = New System.Windows.Forms.NumericUpDown
        Me.nudEvery = New System.Windows.Forms.NumericUpDown
        Me.chkStopTaskIfStillRunning = New System.Windows.Forms.CheckBox
        Me.chkRepeatTask = New System.Windows.Forms.CheckBox
        Me.cmbEvery = New System.Windows.Forms.ComboBox
        Me.lblUntil = New System.Windows.Forms.Label
        Me.lblEvery = New System.Windows.Forms.Label
        Me.lblHours = New System.Windows.Forms.Label
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.grpRepeatTask.SuspendLayout()
        CType(Me.nudMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEvery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEndDate
        '
        Me.chkEndDate.BackColor = System.Drawing.SystemColors.Control
        Me.chkEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEndDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEndDate.Location = New System.Drawing.Point(8, 40)
        Me.chkEndDate.Name = "chkEndDate"
        Me.chkEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEndDate.Size = New System.Drawing.Size(74, 17)
        Me.chkEndDate.TabIndex = 9
        Me.chkEndDate.Text = "&End Date"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Location = New System.Drawing.Point(116, 40)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(185, 21)
        Me.dtpEndDate.TabIndex = 10
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStartDate.Location = New System.Drawing.Point(24, 12)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(58, 17)
        Me.lblStartDate.TabIndex = 7
        Me.lblStartDate.Text = "St&art Date"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Location = New System.Drawing.Point(116, 12)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(185, 21)
        Me.dtpStartDate.TabIndex = 8
        '
        'grpRepeatTask
        '
        Me.grpRepeatTask.Controls.Add(Me.lblDuration)
        Me.grpRepeatTask.Controls.Add(Me.nudMinute)
        Me.grpRepeatTask.Controls.Add(Me.nudHour)
        Me.grpRepeatTask.Controls.Add(Me.nudEvery)
        Me.grpRepeatTask.Controls.Add(Me.chkStopTaskIfStillRunning)
        Me.grpRepeatTask.Controls.Add(Me.chkRepeatTask)
        Me.grpRepeatTask.Controls.Add(Me.cmbEvery)
        Me.grpRepeatTask.Controls.Add(Me.lblUntil)
        Me.grpRepeatTask.Controls.Add(Me.lblEvery)
        Me.grpRepeatTask.Controls.Add(Me.lblHours)
        Me.grpRepeatTask.Controls.Add(Me.lblMinutes)
        Me.grpRepeatTask.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpRepeatTask.Location = New System.Drawing.Point(8, 68)
        Me.grpRepeatTask.Name = "grpRepeatTask"
        Me.grpRepeatTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpRepeatTask.Size = New System.Drawing.Size(334, 129)
        Me.grpRepeatTask.TabIndex = 11
        Me.grpRepeatTask.TabStop = False
        '
        'lblDuration
        '
        Me.lblDuration.Enabled = False
        Me.lblDuration.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDuration.Location = New System.Drawing.Point(50, 65)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(56, 14)
        Me.lblDuration.TabIndex = 5
        Me.lblDuration.Text = " Duration:"
        '
        'nudMinute
        '
        Me.nudMinute.Enabled = False
        Me.nudMinute.Location = New System.Drawing.Point(208, 62)
        Me.nudMinute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudMinute.Name = "nudMinute"
        Me.nudMinute.Size = New System.Drawing.Size(48, 21)
        Me.nudMinute.TabIndex = 8
        Me.nudMinute.Tag = "2"
        Me.nudMinute.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudHour
        '
        Me.nudHour.Enabled = False
        Me.nudHour.Location = New System.Drawing.Point(108, 62)
        Me.nudHour.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudHour.Name = "nudHour"
        Me.nudHour.Size = New System.Drawing.Size(53, 21)
        Me.nudHour.TabIndex = 6
        Me.nudHour.Tag = "4"
        Me.nudHour.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudEvery
        '
        Me.nudEvery.Enabled = False
        Me.nudEvery.Location = New System.Drawing.Point(54, 25)
        Me.nudEvery.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudEvery.Name = "nudEvery"
        Me.nudEvery.Size = New System.Drawing.Size(48, 21)
        Me.nudEvery.TabIndex = 2
        Me.nudEvery.Tag = "4"
        Me.nudEvery.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStopTaskIfStillRunning
        '
        Me.chkStopTaskIfStillRunning.BackColor = System.Drawing.SystemColors.Control
        Me.chkStopTaskIfStillRunning.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStopTaskIfStillRunning.Enabled = False
        Me.chkStopTaskIfStillRunning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkStopTaskIfStillRunning.Location = New System.Drawing.Point(54, 94)
        Me.chkStopTaskIfStillRunning.Name = "chkStopTaskIfStillRunning"
        Me.chkStopTaskIfStillRunning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStopTaskIfStillRunning.Size = New System.Drawing.Size(250, 17)
        Me.chkStopTaskIfStillRunning.TabIndex = 10
        Me.chkStopTaskIfStillRunning.Text = "If the task is &still running, stop it at this time."
        '
        'chkRepeatTask
        '
        Me.chkRepeatTask.BackColor = System.Drawing.SystemColors.Control
        Me.chkRepeatTask.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRepeatTask.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRepeatTask.Location = New System.Drawing.Point(12, -1)
        Me.chkRepeatTask.Name = "chkRepeatTask"
        Me.chkRepeatTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRepeatTask.Size = New System.Drawing.Size(87, 17)
        Me.chkRepeatTask.TabIndex = 0
        Me.chkRepeatTask.Text = "Re&peat task"
        '
        'cmbEvery
        '
        Me.cmbEvery.BackColor = System.Drawing.SystemColors.Window
        Me.cmbEvery.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbEvery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEvery.Enabled = False
        Me.cmbEvery.Items.AddRange(New Object() {"Minutes", "Hours"})
        Me.cmbEvery.Location = New System.Drawing.Point(108, 24)
        Me.cmbEvery.Name = "cmbEvery"
        Me.cmbEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbEvery.Size = New System.Drawing.Size(97, 21)
        Me.cmbEvery.TabIndex = 3
        '
        'lblUntil
        '
        Me.lblUntil.AutoSize = True
        Me.lblUntil.BackColor = System.Drawing.SystemColors.Control
        Me.lblUntil.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUntil.Enabled = False
        Me.lblUntil.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUntil.Location = New System.Drawing.Point(14, 64)
        Me.lblUntil.Name = "lblUntil"
        Me.lblUntil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUntil.Size = New System.Drawing.Size(38, 17)
        Me.lblUntil.TabIndex = 4
        Me.lblUntil.Text = "&Until : "
        '
        'lblEvery
        '
        Me.lblEvery.BackColor = System.Drawing.SystemColors.Control
        Me.lblEvery.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEvery.Enabled = False
        Me.lblEvery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEvery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEvery.Location = New System.Drawing.Point(14, 27)
        Me.lblEvery.Name = "lblEvery"
        Me.lblEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEvery.Size = New System.Drawing.Size(33, 17)
        Me.lblEvery.TabIndex = 1
        Me.lblEvery.Text = "E&very : "
        '
        'lblHours
        '
        Me.lblHours.BackColor = System.Drawing.SystemColors.Control
        Me.lblHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHours.Enabled = False
        Me.lblHours.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblHours.Location = New System.Drawing.Point(164, 64)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHours.Size = New System.Drawing.Size(42, 17)
        Me.lblHours.TabIndex = 7
        Me.lblHours.Text = "H&our(s)"
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMinutes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMinutes.Enabled = False
        Me.lblMinutes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMinutes.Location = New System.Drawing.Point(260, 64)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMinutes.Size = New System.Drawing.Size(52, 17)
        Me.lblMinutes.TabIndex = 9
        Me.lblMinutes.Text = "M&inute(s)"
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(184, 208)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(267, 208)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        '
        'ScheduleAdvancedOptionsDialog
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(350, 240)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkEndDate)
        Me.Controls.Add(Me.dtpEndDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.grpRepeatTask)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ScheduleAdvancedOptionsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced Schedule Options"
        Me.grpRepeatTask.ResumeLayout(False)
        CType(Me.nudMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEvery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
