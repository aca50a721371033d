<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmConnectAs
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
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
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents lblBanner As System.Windows.Forms.Label
	Public WithEvents fraBanner As System.Windows.Forms.Panel
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents txtUserName As System.Windows.Forms.TextBox
	Public WithEvents fraSep1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblDomainName As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents lblUserName As System.Windows.Forms.Label
	Public WithEvents label4 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectAs))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.fraBanner = New System.Windows.Forms.Panel
		Me.lblBanner = New System.Windows.Forms.Label
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me.txtUserName = New System.Windows.Forms.TextBox
		Me.fraSep1 = New System.Windows.Forms.GroupBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lblDomainName = New System.Windows.Forms.Label
		Me.lblPassword = New System.Windows.Forms.Label
		Me.lblUserName = New System.Windows.Forms.Label
		Me.label4 = New System.Windows.Forms.Label
		Me.fraBanner.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(-4, 56)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(343, 4)
		Me.Frame1.TabIndex = 11
		Me.Frame1.TabStop = False
		Me.fraBanner.BackColor = System.Drawing.Color.White
		Me.fraBanner.Controls.Add(Me.lblBanner)
		Me.fraBanner.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraBanner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraBanner.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBanner.Location = New System.Drawing.Point(0, 0)
		Me.fraBanner.Name = "fraBanner"
		Me.fraBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraBanner.Size = New System.Drawing.Size(335, 56)
		Me.fraBanner.TabIndex = 9
		Me.fraBanner.Text = "Frame1"
		Me.lblBanner.BackColor = System.Drawing.Color.Transparent
		Me.lblBanner.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBanner.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBanner.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBanner.Location = New System.Drawing.Point(4, 6)
		Me.lblBanner.Name = "lblBanner"
		Me.lblBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBanner.Size = New System.Drawing.Size(331, 47)
		Me.lblBanner.TabIndex = 10
		Me.lblBanner.Text = DESCRIPTION
		Me.txtPassword.AcceptsReturn = True
		Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
		Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPassword.Location = New System.Drawing.Point(94, 128)
		Me.txtPassword.MaxLength = 0
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPassword.Size = New System.Drawing.Size(231, 21)
		Me.txtPassword.TabIndex = 4
		Me.txtPassword.UseSystemPasswordChar = True
		Me.txtUserName.AcceptsReturn = True
		Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
		Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUserName.Location = New System.Drawing.Point(94, 98)
		Me.txtUserName.MaxLength = 0
		Me.txtUserName.Name = "txtUserName"
		Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUserName.Size = New System.Drawing.Size(231, 21)
		Me.txtUserName.TabIndex = 2
		Me.fraSep1.BackColor = System.Drawing.SystemColors.Control
		Me.fraSep1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSep1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSep1.Location = New System.Drawing.Point(-4, 178)
		Me.fraSep1.Name = "fraSep1"
		Me.fraSep1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSep1.Size = New System.Drawing.Size(345, 4)
		Me.fraSep1.TabIndex = 7
		Me.fraSep1.TabStop = False
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(174, 188)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 25)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(252, 188)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.lblDomainName.BackColor = System.Drawing.SystemColors.Control
		Me.lblDomainName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDomainName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDomainName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDomainName.Location = New System.Drawing.Point(94, 74)
		Me.lblDomainName.Name = "lblDomainName"
		Me.lblDomainName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDomainName.Size = New System.Drawing.Size(73, 17)
		Me.lblDomainName.TabIndex = 8
		Me.lblDomainName.Text = "Domain Name:"
		Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
		Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPassword.Location = New System.Drawing.Point(8, 130)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPassword.Size = New System.Drawing.Size(63, 17)
		Me.lblPassword.TabIndex = 3
		Me.lblPassword.Text = "&Password : "
		Me.lblUserName.BackColor = System.Drawing.SystemColors.Control
		Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUserName.Location = New System.Drawing.Point(8, 102)
		Me.lblUserName.Name = "lblUserName"
		Me.lblUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUserName.Size = New System.Drawing.Size(65, 17)
		Me.lblUserName.TabIndex = 1
		Me.lblUserName.Text = "User &Name : "
		Me.label4.BackColor = System.Drawing.SystemColors.Control
		Me.label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.label4.Location = New System.Drawing.Point(8, 74)
		Me.label4.Name = "label4"
		Me.label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.label4.Size = New System.Drawing.Size(73, 17)
		Me.label4.TabIndex = 0
		Me.label4.Text = "Domain Name:"
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(335, 217)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.fraBanner)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me.txtUserName)
		Me.Controls.Add(Me.fraSep1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.lblDomainName)
		Me.Controls.Add(Me.lblPassword)
		Me.Controls.Add(Me.lblUserName)
		Me.Controls.Add(Me.label4)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConnectAs"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Connect As"
		Me.fraBanner.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
