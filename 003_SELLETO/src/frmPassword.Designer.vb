<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword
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
	Public WithEvents lblRunAs As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents lblConfirmPassword As System.Windows.Forms.Label
	Public WithEvents txtConfirmPassword As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblRunAs = New System.Windows.Forms.Label
		Me.lblPassword = New System.Windows.Forms.Label
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me.lblConfirmPassword = New System.Windows.Forms.Label
		Me.txtConfirmPassword = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblRunAs
		'
		Me.lblRunAs.Location = New System.Drawing.Point(8, 9)
		Me.lblRunAs.Name = "lblRunAs"
		Me.lblRunAs.Size = New System.Drawing.Size(288, 17)
		Me.lblRunAs.TabIndex = 0
		'
		'lblPassword
		'
		Me.lblPassword.Location = New System.Drawing.Point(8, 36)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.Size = New System.Drawing.Size(110, 17)
		Me.lblPassword.TabIndex = 1
		Me.lblPassword.Text = "&Password:"
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(124, 33)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(172, 21)
		Me.txtPassword.TabIndex = 2
		'
		'lblConfirmPassword
		'
		Me.lblConfirmPassword.Location = New System.Drawing.Point(8, 63)
		Me.lblConfirmPassword.Name = "lblConfirmPassword"
		Me.lblConfirmPassword.Size = New System.Drawing.Size(110, 17)
		Me.lblConfirmPassword.TabIndex = 3
		Me.lblConfirmPassword.Text = "&Confirm password:"
		'
		'txtConfirmPassword
		'
		Me.txtConfirmPassword.Location = New System.Drawing.Point(124, 60)
		Me.txtConfirmPassword.Name = "txtConfirmPassword"
		Me.txtConfirmPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtConfirmPassword.Size = New System.Drawing.Size(172, 21)
		Me.txtConfirmPassword.TabIndex = 4
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(132, 92)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(79, 25)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(217, 92)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "Cancel"
		'
		'frmPassword
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(304, 125)
		Me.Controls.Add(Me.lblRunAs)
		Me.Controls.Add(Me.lblPassword)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me.lblConfirmPassword)
		Me.Controls.Add(Me.txtConfirmPassword)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPassword"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Set Password"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
