<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCriteria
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtReportName As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents tvwCriteria1 As System.Windows.Forms.TreeView
	Public WithEvents fraCriteria1 As System.Windows.Forms.Panel
	Public WithEvents tvwCriteria2 As System.Windows.Forms.TreeView
	Public WithEvents fraCriteria2 As System.Windows.Forms.Panel
	Public WithEvents cmdAdd As System.Windows.Forms.Button
	Public WithEvents cmdRemove As System.Windows.Forms.Button
	Public WithEvents fraGroupsList As System.Windows.Forms.Panel
	Public WithEvents lblCriteria2 As System.Windows.Forms.Label
	Public WithEvents lblCriteria1 As System.Windows.Forms.Label
	Public WithEvents Line4 As System.Windows.Forms.Label
	Public WithEvents Line3 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents lblCriteria As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtReportName = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.fraCriteria1 = New System.Windows.Forms.Panel
        Me.tvwCriteria1 = New System.Windows.Forms.TreeView
        Me.fraCriteria2 = New System.Windows.Forms.Panel
        Me.tvwCriteria2 = New System.Windows.Forms.TreeView
        Me.fraGroupsList = New System.Windows.Forms.Panel
        Me.tvwAccounts = New System.Windows.Forms.TreeView
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.lblCriteria2 = New System.Windows.Forms.Label
        Me.lblCriteria1 = New System.Windows.Forms.Label
        Me.Line4 = New System.Windows.Forms.Label
        Me.Line3 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblCriteria = New System.Windows.Forms.Label
        Me.fraCriteria1.SuspendLayout()
        Me.fraCriteria2.SuspendLayout()
        Me.fraGroupsList.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtReportName
        '
        Me.txtReportName.AcceptsReturn = True
        Me.txtReportName.BackColor = System.Drawing.SystemColors.Control
        Me.txtReportName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReportName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReportName.Location = New System.Drawing.Point(68, 8)
        Me.txtReportName.MaxLength = 0
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.ReadOnly = True
        Me.txtReportName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReportName.Size = New System.Drawing.Size(311, 21)
        Me.txtReportName.TabIndex = 14
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(311, 266)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(71, 23)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(240, 266)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(71, 23)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'fraCriteria1
        '
        Me.fraCriteria1.BackColor = System.Drawing.SystemColors.Control
        Me.fraCriteria1.Controls.Add(Me.tvwCriteria1)
        Me.fraCriteria1.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraCriteria1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCriteria1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCriteria1.Location = New System.Drawing.Point(1, 70)
        Me.fraCriteria1.Name = "fraCriteria1"
        Me.fraCriteria1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCriteria1.Size = New System.Drawing.Size(191, 185)
        Me.fraCriteria1.TabIndex = 2
        Me.fraCriteria1.Text = "Frame2"
        '
        'tvwCriteria1
        '
        Me.tvwCriteria1.CheckBoxes = True
        Me.tvwCriteria1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwCriteria1.Location = New System.Drawing.Point(4, 0)
        Me.tvwCriteria1.Name = "tvwCriteria1"
        Me.tvwCriteria1.Size = New System.Drawing.Size(181, 183)
        Me.tvwCriteria1.TabIndex = 3
        '
        'fraCriteria2
        '
        Me.fraCriteria2.BackColor = System.Drawing.SystemColors.Control
        Me.fraCriteria2.Controls.Add(Me.tvwCriteria2)
        Me.fraCriteria2.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraCriteria2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCriteria2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCriteria2.Location = New System.Drawing.Point(189, 71)
        Me.fraCriteria2.Name = "fraCriteria2"
        Me.fraCriteria2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCriteria2.Size = New System.Drawing.Size(192, 181)
        Me.fraCriteria2.TabIndex = 0
        Me.fraCriteria2.Text = "Input Settings"
        Me.fraCriteria2.Visible = False
        '
        'tvwCriteria2
        '
        Me.tvwCriteria2.CheckBoxes = True
        Me.tvwCriteria2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwCriteria2.Location = New System.Drawing.Point(6, 0)
        Me.tvwCriteria2.Name = "tvwCriteria2"
        Me.tvwCriteria2.Size = New System.Drawing.Size(181, 181)
        Me.tvwCriteria2.TabIndex = 1
        '
        'fraGroupsList
        '
        Me.fraGroupsList.BackColor = System.Drawing.SystemColors.Control
        Me.fraGroupsList.Controls.Add(Me.tvwAccounts)
        Me.fraGroupsList.Controls.Add(Me.cmdAdd)
        Me.fraGroupsList.Controls.Add(Me.cmdRemove)
        Me.fraGroupsList.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraGroupsList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGroupsList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGroupsList.Location = New System.Drawing.Point(190, 72)
        Me.fraGroupsList.Name = "fraGroupsList"
        Me.fraGroupsList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGroupsList.Size = New System.Drawing.Size(192, 183)
        Me.fraGroupsList.TabIndex = 10
        Me.fraGroupsList.Text = "Input Settings"
        '
        'tvwAccounts
        '
        Me.tvwAccounts.CheckBoxes = True
        Me.tvwAccounts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwAccounts.Location = New System.Drawing.Point(4, 0)
        Me.tvwAccounts.Name = "tvwAccounts"
        Me.tvwAccounts.Size = New System.Drawing.Size(181, 151)
        Me.tvwAccounts.TabIndex = 13
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(50, 158)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(67, 21)
        Me.cmdAdd.TabIndex = 12
        Me.cmdAdd.Text = "&Add to list"
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(121, 157)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(67, 22)
        Me.cmdRemove.TabIndex = 11
        Me.cmdRemove.Text = "&Remove"
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'lblCriteria2
        '
        Me.lblCriteria2.BackColor = System.Drawing.SystemColors.Control
        Me.lblCriteria2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCriteria2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriteria2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCriteria2.Location = New System.Drawing.Point(196, 48)
        Me.lblCriteria2.Name = "lblCriteria2"
        Me.lblCriteria2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCriteria2.Size = New System.Drawing.Size(179, 19)
        Me.lblCriteria2.TabIndex = 9
        Me.lblCriteria2.Text = "Label2"
        '
        'lblCriteria1
        '
        Me.lblCriteria1.BackColor = System.Drawing.SystemColors.Control
        Me.lblCriteria1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCriteria1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriteria1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCriteria1.Location = New System.Drawing.Point(2, 46)
        Me.lblCriteria1.Name = "lblCriteria1"
        Me.lblCriteria1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCriteria1.Size = New System.Drawing.Size(177, 19)
        Me.lblCriteria1.TabIndex = 8
        Me.lblCriteria1.Text = "Label2"
        '
        'Line4
        '
        Me.Line4.BackColor = System.Drawing.Color.White
        Me.Line4.Location = New System.Drawing.Point(-4, 38)
        Me.Line4.Name = "Line4"
        Me.Line4.Size = New System.Drawing.Size(496, 1)
        Me.Line4.TabIndex = 15
        '
        'Line3
        '
        Me.Line3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Line3.Location = New System.Drawing.Point(-4, 36)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(496, 1)
        Me.Line3.TabIndex = 16
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.Color.White
        Me.Line1.Location = New System.Drawing.Point(-2, 260)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(492, 1)
        Me.Line1.TabIndex = 17
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Line2.Location = New System.Drawing.Point(-4, 258)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(500, 1)
        Me.Line2.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(2, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(59, 17)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Report Title:"
        '
        'lblCriteria
        '
        Me.lblCriteria.AutoSize = True
        Me.lblCriteria.BackColor = System.Drawing.SystemColors.Control
        Me.lblCriteria.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCriteria.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCriteria.Location = New System.Drawing.Point(-82, 104)
        Me.lblCriteria.Name = "lblCriteria"
        Me.lblCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCriteria.Size = New System.Drawing.Size(278, 16)
        Me.lblCriteria.TabIndex = 4
        Me.lblCriteria.Text = "Criteria settings do not apply to this report."
        Me.lblCriteria.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblCriteria.Visible = False
        '
        'frmCriteria
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(384, 292)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraCriteria2)
        Me.Controls.Add(Me.fraGroupsList)
        Me.Controls.Add(Me.fraCriteria1)
        Me.Controls.Add(Me.lblCriteria2)
        Me.Controls.Add(Me.lblCriteria1)
        Me.Controls.Add(Me.Line4)
        Me.Controls.Add(Me.Line3)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblCriteria)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCriteria"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Criteria Settings"
        Me.fraCriteria1.ResumeLayout(False)
        Me.fraCriteria2.ResumeLayout(False)
        Me.fraGroupsList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tvwAccounts As System.Windows.Forms.TreeView
#End Region 
End Class
