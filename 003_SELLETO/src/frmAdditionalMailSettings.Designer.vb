<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdditionalMailSettings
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
	Public WithEvents lblSmtpServer As System.Windows.Forms.Label
	Public WithEvents txtSmtpServer As System.Windows.Forms.TextBox
	Public WithEvents lblFromAddress As System.Windows.Forms.Label
	Public WithEvents txtfromaddress As System.Windows.Forms.TextBox
	Public WithEvents lblToAddress As System.Windows.Forms.Label
	Public WithEvents txtToaddress As System.Windows.Forms.TextBox
	Public WithEvents lblMailSubject As System.Windows.Forms.Label
	Public WithEvents txtmailsubject As System.Windows.Forms.TextBox
	Public WithEvents lblMailBody As System.Windows.Forms.Label
	Public WithEvents rchmailbody As System.Windows.Forms.RichTextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblSmtpServer = New System.Windows.Forms.Label
		Me.txtSmtpServer = New System.Windows.Forms.TextBox
		Me.lblFromAddress = New System.Windows.Forms.Label
		Me.txtfromaddress = New System.Windows.Forms.TextBox
		Me.lblToAddress = New System.Windows.Forms.Label
		Me.txtToaddress = New System.Windows.Forms.TextBox
		Me.lblMailSubject = New System.Windows.Forms.Label
		Me.txtmailsubject = New System.Windows.Forms.TextBox
		Me.lblMailBody = New System.Windows.Forms.Label
		Me.rchmailbody = New System.Windows.Forms.RichTextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblSmtpServer
		'
		Me.lblSmtpServer.Location = New System.Drawing.Point(8, 11)
		Me.lblSmtpServer.Name = "lblSmtpServer"
		Me.lblSmtpServer.Size = New System.Drawing.Size(90, 17)
		Me.lblSmtpServer.TabIndex = 0
		Me.lblSmtpServer.Text = "&SMTP server:"
		'
		'txtSmtpServer
		'
		Me.txtSmtpServer.Location = New System.Drawing.Point(104, 8)
		Me.txtSmtpServer.Name = "txtSmtpServer"
		Me.txtSmtpServer.Size = New System.Drawing.Size(300, 21)
		Me.txtSmtpServer.TabIndex = 1
		'
		'lblFromAddress
		'
		Me.lblFromAddress.Location = New System.Drawing.Point(8, 38)
		Me.lblFromAddress.Name = "lblFromAddress"
		Me.lblFromAddress.Size = New System.Drawing.Size(90, 17)
		Me.lblFromAddress.TabIndex = 2
		Me.lblFromAddress.Text = "&From:"
		'
		'txtfromaddress
		'
		Me.txtfromaddress.Location = New System.Drawing.Point(104, 35)
		Me.txtfromaddress.Name = "txtfromaddress"
		Me.txtfromaddress.Size = New System.Drawing.Size(300, 21)
		Me.txtfromaddress.TabIndex = 3
		'
		'lblToAddress
		'
		Me.lblToAddress.Location = New System.Drawing.Point(8, 65)
		Me.lblToAddress.Name = "lblToAddress"
		Me.lblToAddress.Size = New System.Drawing.Size(90, 17)
		Me.lblToAddress.TabIndex = 4
		Me.lblToAddress.Text = "&To:"
		'
		'txtToaddress
		'
		Me.txtToaddress.Location = New System.Drawing.Point(104, 62)
		Me.txtToaddress.Name = "txtToaddress"
		Me.txtToaddress.Size = New System.Drawing.Size(300, 21)
		Me.txtToaddress.TabIndex = 5
		'
		'lblMailSubject
		'
		Me.lblMailSubject.Location = New System.Drawing.Point(8, 92)
		Me.lblMailSubject.Name = "lblMailSubject"
		Me.lblMailSubject.Size = New System.Drawing.Size(90, 17)
		Me.lblMailSubject.TabIndex = 6
		Me.lblMailSubject.Text = "S&ubject:"
		'
		'txtmailsubject
		'
		Me.txtmailsubject.Location = New System.Drawing.Point(104, 89)
		Me.txtmailsubject.Name = "txtmailsubject"
		Me.txtmailsubject.Size = New System.Drawing.Size(300, 21)
		Me.txtmailsubject.TabIndex = 7
		'
		'lblMailBody
		'
		Me.lblMailBody.Location = New System.Drawing.Point(8, 119)
		Me.lblMailBody.Name = "lblMailBody"
		Me.lblMailBody.Size = New System.Drawing.Size(90, 17)
		Me.lblMailBody.TabIndex = 8
		Me.lblMailBody.Text = "&Message:"
		'
		'rchmailbody
		'
		Me.rchmailbody.Location = New System.Drawing.Point(104, 116)
		Me.rchmailbody.Name = "rchmailbody"
		Me.rchmailbody.Size = New System.Drawing.Size(300, 110)
		Me.rchmailbody.TabIndex = 9
		Me.rchmailbody.Text = ""
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(240, 234)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(79, 25)
		Me.cmdOK.TabIndex = 10
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(325, 234)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 11
		Me.cmdCancel.Text = "Cancel"
		'
		'frmAdditionalMailSettings
		'
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(412, 267)
		Me.Controls.Add(Me.lblSmtpServer)
		Me.Controls.Add(Me.txtSmtpServer)
		Me.Controls.Add(Me.lblFromAddress)
		Me.Controls.Add(Me.txtfromaddress)
		Me.Controls.Add(Me.lblToAddress)
		Me.Controls.Add(Me.txtToaddress)
		Me.Controls.Add(Me.lblMailSubject)
		Me.Controls.Add(Me.txtmailsubject)
		Me.Controls.Add(Me.lblMailBody)
		Me.Controls.Add(Me.rchmailbody)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAdditionalMailSettings"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "E-mail Settings"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
