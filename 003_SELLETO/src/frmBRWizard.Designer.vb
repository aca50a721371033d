<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBRWizard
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
	Public WithEvents lblReports As System.Windows.Forms.Label
	Public WithEvents lstReports As System.Windows.Forms.ListBox
	Public WithEvents txtDescription As System.Windows.Forms.TextBox
	Public WithEvents frServer As System.Windows.Forms.GroupBox
	Public WithEvents optDomServers0 As System.Windows.Forms.RadioButton
	Public WithEvents optDomServers1 As System.Windows.Forms.RadioButton
	Public WithEvents tvwDomServers As System.Windows.Forms.TreeView
	Public WithEvents optDomServers2 As System.Windows.Forms.RadioButton
	Public WithEvents txtServerName As System.Windows.Forms.TextBox
	Public WithEvents lblCriteria1 As System.Windows.Forms.Label
	Public WithEvents lstCriteria1 As System.Windows.Forms.CheckedListBox
	Public WithEvents lblCriteria2 As System.Windows.Forms.Label
	Public WithEvents lstCriteria2 As System.Windows.Forms.CheckedListBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblReports = New System.Windows.Forms.Label
		Me.lstReports = New System.Windows.Forms.ListBox
		Me.txtDescription = New System.Windows.Forms.TextBox
		Me.frServer = New System.Windows.Forms.GroupBox
		Me.optDomServers0 = New System.Windows.Forms.RadioButton
		Me.optDomServers1 = New System.Windows.Forms.RadioButton
		Me.tvwDomServers = New System.Windows.Forms.TreeView
		Me.optDomServers2 = New System.Windows.Forms.RadioButton
		Me.txtServerName = New System.Windows.Forms.TextBox
		Me.lblCriteria1 = New System.Windows.Forms.Label
		Me.lstCriteria1 = New System.Windows.Forms.CheckedListBox
		Me.lblCriteria2 = New System.Windows.Forms.Label
		Me.lstCriteria2 = New System.Windows.Forms.CheckedListBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.frServer.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblReports
		'
		Me.lblReports.Location = New System.Drawing.Point(8, 8)
		Me.lblReports.Name = "lblReports"
		Me.lblReports.Size = New System.Drawing.Size(300, 17)
		Me.lblReports.TabIndex = 0
		Me.lblReports.Text = "&Report:"
		'
		'lstReports
		'
		Me.lstReports.Location = New System.Drawing.Point(8, 26)
		Me.lstReports.Name = "lstReports"
		Me.lstReports.Size = New System.Drawing.Size(300, 108)
		Me.lstReports.TabIndex = 1
		'
		'txtDescription
		'
		Me.txtDescription.Location = New System.Drawing.Point(8, 140)
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.ReadOnly = True
		Me.txtDescription.Size = New System.Drawing.Size(300, 48)
		Me.txtDescription.TabIndex = 2
		'
		'frServer
		'
		Me.frServer.Controls.Add(Me.optDomServers0)
		Me.frServer.Controls.Add(Me.optDomServers1)
		Me.frServer.Controls.Add(Me.tvwDomServers)
		Me.frServer.Controls.Add(Me.optDomServers2)
		Me.frServer.Controls.Add(Me.txtServerName)
		Me.frServer.Location = New System.Drawing.Point(8, 194)
		Me.frServer.Name = "frServer"
		Me.frServer.Size = New System.Drawing.Size(300, 230)
		Me.frServer.TabIndex = 3
		Me.frServer.TabStop = False
		Me.frServer.Text = "Generate the report for"
		'
		'optDomServers0
		'
		Me.optDomServers0.Location = New System.Drawing.Point(8, 18)
		Me.optDomServers0.Name = "optDomServers0"
		Me.optDomServers0.Size = New System.Drawing.Size(280, 21)
		Me.optDomServers0.TabIndex = 0
		Me.optDomServers0.Text = "&All domains"
		'
		'optDomServers1
		'
		Me.optDomServers1.Location = New System.Drawing.Point(8, 41)
		Me.optDomServers1.Name = "optDomServers1"
		Me.optDomServers1.Size = New System.Drawing.Size(280, 21)
		Me.optDomServers1.TabIndex = 1
		Me.optDomServers1.Text = "S&elected domains"
		'
		'tvwDomServers
		'
		Me.tvwDomServers.CheckBoxes = True
		Me.tvwDomServers.Location = New System.Drawing.Point(26, 64)
		Me.tvwDomServers.Name = "tvwDomServers"
		Me.tvwDomServers.Size = New System.Drawing.Size(262, 110)
		Me.tvwDomServers.TabIndex = 2
		'
		'optDomServers2
		'
		Me.optDomServers2.Location = New System.Drawing.Point(8, 178)
		Me.optDomServers2.Name = "optDomServers2"
		Me.optDomServers2.Size = New System.Drawing.Size(100, 21)
		Me.optDomServers2.TabIndex = 3
		Me.optDomServers2.Text = "Single &server"
		'
		'txtServerName
		'
		Me.txtServerName.Location = New System.Drawing.Point(26, 201)
		Me.txtServerName.Name = "txtServerName"
		Me.txtServerName.Size = New System.Drawing.Size(262, 21)
		Me.txtServerName.TabIndex = 4
		'
		'lblCriteria1
		'
		Me.lblCriteria1.Location = New System.Drawing.Point(318, 8)
		Me.lblCriteria1.Name = "lblCriteria1"
		Me.lblCriteria1.Size = New System.Drawing.Size(260, 17)
		Me.lblCriteria1.TabIndex = 4
		'
		'lstCriteria1
		'
		Me.lstCriteria1.CheckOnClick = True
		Me.lstCriteria1.Location = New System.Drawing.Point(318, 26)
		Me.lstCriteria1.Name = "lstCriteria1"
		Me.lstCriteria1.Size = New System.Drawing.Size(260, 180)
		Me.lstCriteria1.TabIndex = 5
		'
		'lblCriteria2
		'
		Me.lblCriteria2.Location = New System.Drawing.Point(318, 212)
		Me.lblCriteria2.Name = "lblCriteria2"
		Me.lblCriteria2.Size = New System.Drawing.Size(260, 17)
		Me.lblCriteria2.TabIndex = 6
		'
		'lstCriteria2
		'
		Me.lstCriteria2.CheckOnClick = True
		Me.lstCriteria2.Location = New System.Drawing.Point(318, 230)
		Me.lstCriteria2.Name = "lstCriteria2"
		Me.lstCriteria2.Size = New System.Drawing.Size(260, 194)
		Me.lstCriteria2.TabIndex = 7
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(414, 432)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(79, 25)
		Me.cmdOK.TabIndex = 8
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(499, 432)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 9
		Me.cmdCancel.Text = "Cancel"
		'
		'frmBRWizard
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(586, 465)
		Me.Controls.Add(Me.lblReports)
		Me.Controls.Add(Me.lstReports)
		Me.Controls.Add(Me.txtDescription)
		Me.Controls.Add(Me.frServer)
		Me.Controls.Add(Me.lblCriteria1)
		Me.Controls.Add(Me.lstCriteria1)
		Me.Controls.Add(Me.lblCriteria2)
		Me.Controls.Add(Me.lstCriteria2)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmBRWizard"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Built-in Reports"
		Me.frServer.ResumeLayout(False)
		Me.frServer.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
