<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCustomView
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
	Public WithEvents CmdOk As System.Windows.Forms.Button
	Public WithEvents CmdCancel As System.Windows.Forms.Button
	Public WithEvents LstFields As System.Windows.Forms.CheckedListBox
	Public WithEvents TxtServerName As System.Windows.Forms.TextBox
	Public WithEvents CmdSelectAll As System.Windows.Forms.Button
	Public WithEvents CmdClearAll As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomView))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.CmdOk = New System.Windows.Forms.Button
		Me.CmdCancel = New System.Windows.Forms.Button
		Me.LstFields = New System.Windows.Forms.CheckedListBox
		Me.TxtServerName = New System.Windows.Forms.TextBox
		Me.CmdSelectAll = New System.Windows.Forms.Button
		Me.CmdClearAll = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.CmdOk.BackColor = System.Drawing.SystemColors.Control
		Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdOk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdOk.Location = New System.Drawing.Point(162, 196)
		Me.CmdOk.Name = "CmdOk"
		Me.CmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdOk.Size = New System.Drawing.Size(65, 23)
		Me.CmdOk.TabIndex = 3
		Me.CmdOk.Text = "&OK"
		Me.CmdOk.UseVisualStyleBackColor = False
		Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCancel.Location = New System.Drawing.Point(228, 196)
		Me.CmdCancel.Name = "CmdCancel"
		Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancel.Size = New System.Drawing.Size(65, 23)
		Me.CmdCancel.TabIndex = 4
		Me.CmdCancel.Text = "&Cancel"
		Me.CmdCancel.UseVisualStyleBackColor = False
		Me.LstFields.BackColor = System.Drawing.SystemColors.Window
		Me.LstFields.CheckOnClick = True
		Me.LstFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.LstFields.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LstFields.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LstFields.Location = New System.Drawing.Point(2, 22)
		Me.LstFields.Name = "LstFields"
		Me.LstFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LstFields.Size = New System.Drawing.Size(293, 169)
		Me.LstFields.TabIndex = 0
		Me.TxtServerName.AcceptsReturn = True
		Me.TxtServerName.BackColor = System.Drawing.SystemColors.Control
		Me.TxtServerName.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.TxtServerName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtServerName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtServerName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtServerName.Location = New System.Drawing.Point(94, 4)
		Me.TxtServerName.MaxLength = 0
		Me.TxtServerName.Name = "TxtServerName"
		Me.TxtServerName.ReadOnly = True
		Me.TxtServerName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtServerName.Size = New System.Drawing.Size(191, 13)
		Me.TxtServerName.TabIndex = 5
		Me.TxtServerName.TabStop = False
		Me.TxtServerName.Text = "Text1"
		Me.CmdSelectAll.BackColor = System.Drawing.SystemColors.Control
		Me.CmdSelectAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdSelectAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdSelectAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdSelectAll.Location = New System.Drawing.Point(2, 196)
		Me.CmdSelectAll.Name = "CmdSelectAll"
		Me.CmdSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdSelectAll.Size = New System.Drawing.Size(65, 23)
		Me.CmdSelectAll.TabIndex = 1
		Me.CmdSelectAll.Text = "&Select All"
		Me.CmdSelectAll.UseVisualStyleBackColor = False
		Me.CmdClearAll.BackColor = System.Drawing.SystemColors.Control
		Me.CmdClearAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdClearAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdClearAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdClearAll.Location = New System.Drawing.Point(68, 196)
		Me.CmdClearAll.Name = "CmdClearAll"
		Me.CmdClearAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdClearAll.Size = New System.Drawing.Size(65, 23)
		Me.CmdClearAll.TabIndex = 2
		Me.CmdClearAll.Text = "Clear &All"
		Me.CmdClearAll.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(2, 4)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(87, 15)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Customization for : "
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.AcceptButton = Me.CmdOk
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.CmdCancel
		Me.ClientSize = New System.Drawing.Size(296, 222)
		Me.Controls.Add(Me.CmdOk)
		Me.Controls.Add(Me.CmdCancel)
		Me.Controls.Add(Me.LstFields)
		Me.Controls.Add(Me.TxtServerName)
		Me.Controls.Add(Me.CmdSelectAll)
		Me.Controls.Add(Me.CmdClearAll)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCustomView"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Custom View"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
