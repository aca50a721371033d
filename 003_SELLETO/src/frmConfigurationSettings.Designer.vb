<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigurationSettings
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
	Public WithEvents tvwSettings As System.Windows.Forms.TreeView
	Public WithEvents fraEnumeration As System.Windows.Forms.GroupBox
	Public WithEvents optNetBrowser As System.Windows.Forms.RadioButton
	Public WithEvents optAD As System.Windows.Forms.RadioButton
	Public WithEvents chkShowTip As System.Windows.Forms.CheckBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Enumeration")
		Me.tvwSettings = New System.Windows.Forms.TreeView
		Me.fraEnumeration = New System.Windows.Forms.GroupBox
		Me.optNetBrowser = New System.Windows.Forms.RadioButton
		Me.optAD = New System.Windows.Forms.RadioButton
		Me.chkShowTip = New System.Windows.Forms.CheckBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.fraEnumeration.SuspendLayout()
		Me.SuspendLayout()
		'
		'tvwSettings
		'
		Me.tvwSettings.HideSelection = False
		Me.tvwSettings.Location = New System.Drawing.Point(8, 8)
		Me.tvwSettings.Name = "tvwSettings"
		TreeNode1.Name = "enumeration"
		TreeNode1.Tag = "enumeration"
		TreeNode1.Text = "Enumeration"
		Me.tvwSettings.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
		Me.tvwSettings.Size = New System.Drawing.Size(129, 161)
		Me.tvwSettings.TabIndex = 0
		'
		'fraEnumeration
		'
		Me.fraEnumeration.Controls.Add(Me.optNetBrowser)
		Me.fraEnumeration.Controls.Add(Me.optAD)
		Me.fraEnumeration.Location = New System.Drawing.Point(145, 8)
		Me.fraEnumeration.Name = "fraEnumeration"
		Me.fraEnumeration.Size = New System.Drawing.Size(281, 81)
		Me.fraEnumeration.TabIndex = 1
		Me.fraEnumeration.TabStop = False
		Me.fraEnumeration.Text = "Enumerate domains and computers through"
		'
		'optNetBrowser
		'
		Me.optNetBrowser.Location = New System.Drawing.Point(12, 22)
		Me.optNetBrowser.Name = "optNetBrowser"
		Me.optNetBrowser.Size = New System.Drawing.Size(257, 21)
		Me.optNetBrowser.TabIndex = 0
		Me.optNetBrowser.Text = "&Network browser (NetBIOS)"
		'
		'optAD
		'
		Me.optAD.Location = New System.Drawing.Point(12, 49)
		Me.optAD.Name = "optAD"
		Me.optAD.Size = New System.Drawing.Size(257, 21)
		Me.optAD.TabIndex = 1
		Me.optAD.Text = "&Active Directory search"
		'
		'chkShowTip
		'
		Me.chkShowTip.Location = New System.Drawing.Point(145, 99)
		Me.chkShowTip.Name = "chkShowTip"
		Me.chkShowTip.Size = New System.Drawing.Size(281, 21)
		Me.chkShowTip.TabIndex = 2
		Me.chkShowTip.Text = "&Show these settings at startup"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(262, 178)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(79, 25)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(347, 178)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "&Cancel"
		'
		'frmConfigurationSettings
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(434, 211)
		Me.Controls.Add(Me.tvwSettings)
		Me.Controls.Add(Me.fraEnumeration)
		Me.Controls.Add(Me.chkShowTip)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConfigurationSettings"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Configuration Settings"
		Me.fraEnumeration.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
