<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindProgressDialog
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblCurrentProcessDescription As System.Windows.Forms.Label
	Public WithEvents lblOverallProcessDescription As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lblCurrentProcessDescription = New System.Windows.Forms.Label
		Me.lblOverallProcessDescription = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(78, 59)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'lblCurrentProcessDescription
		'
		Me.lblCurrentProcessDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblCurrentProcessDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCurrentProcessDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCurrentProcessDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCurrentProcessDescription.Location = New System.Drawing.Point(4, 54)
		Me.lblCurrentProcessDescription.Name = "lblCurrentProcessDescription"
		Me.lblCurrentProcessDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCurrentProcessDescription.Size = New System.Drawing.Size(321, 1)
		Me.lblCurrentProcessDescription.TabIndex = 2
		'
		'lblOverallProcessDescription
		'
		Me.lblOverallProcessDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblOverallProcessDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOverallProcessDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOverallProcessDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOverallProcessDescription.Location = New System.Drawing.Point(4, 6)
		Me.lblOverallProcessDescription.Name = "lblOverallProcessDescription"
		Me.lblOverallProcessDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOverallProcessDescription.Size = New System.Drawing.Size(213, 38)
		Me.lblOverallProcessDescription.TabIndex = 1
		'
		'frmFindProgressDialog
		'
		Me.AcceptButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(222, 86)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.lblCurrentProcessDescription)
		Me.Controls.Add(Me.lblOverallProcessDescription)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmFindProgressDialog"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Find"
		Me.ResumeLayout(False)

	End Sub
End Class
