<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServerSelection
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
	Public WithEvents chklstServer As System.Windows.Forms.CheckedListBox
	Public WithEvents CmdSelectAll As System.Windows.Forms.Button
	Public WithEvents cmdClearAll As System.Windows.Forms.Button
	Public WithEvents cmdApplyToReports As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.chklstServer = New System.Windows.Forms.CheckedListBox
		Me.CmdSelectAll = New System.Windows.Forms.Button
		Me.cmdClearAll = New System.Windows.Forms.Button
		Me.cmdApplyToReports = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'chklstServer
		'
		Me.chklstServer.CheckOnClick = True
		Me.chklstServer.Location = New System.Drawing.Point(8, 8)
		Me.chklstServer.Name = "chklstServer"
		Me.chklstServer.Size = New System.Drawing.Size(260, 212)
		Me.chklstServer.TabIndex = 0
		'
		'CmdSelectAll
		'
		Me.CmdSelectAll.Location = New System.Drawing.Point(276, 8)
		Me.CmdSelectAll.Name = "CmdSelectAll"
		Me.CmdSelectAll.Size = New System.Drawing.Size(100, 25)
		Me.CmdSelectAll.TabIndex = 1
		Me.CmdSelectAll.Text = "&Select all"
		'
		'cmdClearAll
		'
		Me.cmdClearAll.Location = New System.Drawing.Point(276, 39)
		Me.cmdClearAll.Name = "cmdClearAll"
		Me.cmdClearAll.Size = New System.Drawing.Size(100, 25)
		Me.cmdClearAll.TabIndex = 2
		Me.cmdClearAll.Text = "C&lear all"
		'
		'cmdApplyToReports
		'
		Me.cmdApplyToReports.Location = New System.Drawing.Point(276, 70)
		Me.cmdApplyToReports.Name = "cmdApplyToReports"
		Me.cmdApplyToReports.Size = New System.Drawing.Size(100, 25)
		Me.cmdApplyToReports.TabIndex = 3
		Me.cmdApplyToReports.Text = "&Apply to reports"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(212, 228)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(79, 25)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(297, 228)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Text = "Cancel"
		'
		'frmServerSelection
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(384, 261)
		Me.Controls.Add(Me.chklstServer)
		Me.Controls.Add(Me.CmdSelectAll)
		Me.Controls.Add(Me.cmdClearAll)
		Me.Controls.Add(Me.cmdApplyToReports)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmServerSelection"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Select server(s)"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
