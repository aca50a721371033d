<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimePeriodSelectionByreports
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Public WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
	Public WithEvents chlTimeSelection As System.Windows.Forms.CheckedListBox
	Public WithEvents Button_Selectall_Timeperiod As System.Windows.Forms.Button
	Public WithEvents Button_clearall_Timeperiod As System.Windows.Forms.Button
	Public WithEvents cmdApplyToAll As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
		Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
		Me.chlTimeSelection = New System.Windows.Forms.CheckedListBox
		Me.Button_Selectall_Timeperiod = New System.Windows.Forms.Button
		Me.Button_clearall_Timeperiod = New System.Windows.Forms.Button
		Me.cmdApplyToAll = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.ToolStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'ToolStrip1
		'
		Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1})
		Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Size = New System.Drawing.Size(384, 25)
		Me.ToolStrip1.TabIndex = 0
		'
		'ToolStripLabel1
		'
		Me.ToolStripLabel1.Name = "ToolStripLabel1"
		Me.ToolStripLabel1.Text = "Select time periods"
		'
		'chlTimeSelection
		'
		Me.chlTimeSelection.CheckOnClick = True
		Me.chlTimeSelection.Location = New System.Drawing.Point(8, 33)
		Me.chlTimeSelection.Name = "chlTimeSelection"
		Me.chlTimeSelection.Size = New System.Drawing.Size(260, 196)
		Me.chlTimeSelection.TabIndex = 1
		'
		'Button_Selectall_Timeperiod
		'
		Me.Button_Selectall_Timeperiod.Location = New System.Drawing.Point(276, 33)
		Me.Button_Selectall_Timeperiod.Name = "Button_Selectall_Timeperiod"
		Me.Button_Selectall_Timeperiod.Size = New System.Drawing.Size(100, 25)
		Me.Button_Selectall_Timeperiod.TabIndex = 2
		Me.Button_Selectall_Timeperiod.Text = "&Select all"
		'
		'Button_clearall_Timeperiod
		'
		Me.Button_clearall_Timeperiod.Location = New System.Drawing.Point(276, 64)
		Me.Button_clearall_Timeperiod.Name = "Button_clearall_Timeperiod"
		Me.Button_clearall_Timeperiod.Size = New System.Drawing.Size(100, 25)
		Me.Button_clearall_Timeperiod.TabIndex = 3
		Me.Button_clearall_Timeperiod.Text = "C&lear all"
		'
		'cmdApplyToAll
		'
		Me.cmdApplyToAll.Location = New System.Drawing.Point(276, 95)
		Me.cmdApplyToAll.Name = "cmdApplyToAll"
		Me.cmdApplyToAll.Size = New System.Drawing.Size(100, 25)
		Me.cmdApplyToAll.TabIndex = 4
		Me.cmdApplyToAll.Text = "&Apply to all"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(212, 237)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(79, 25)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(297, 237)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "Cancel"
		'
		'frmTimePeriodSelectionByreports
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(384, 270)
		Me.Controls.Add(Me.ToolStrip1)
		Me.Controls.Add(Me.chlTimeSelection)
		Me.Controls.Add(Me.Button_Selectall_Timeperiod)
		Me.Controls.Add(Me.Button_clearall_Timeperiod)
		Me.Controls.Add(Me.cmdApplyToAll)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmTimePeriodSelectionByreports"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Select time periods"
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
