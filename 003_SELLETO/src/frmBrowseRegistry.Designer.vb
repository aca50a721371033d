<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowseRegistry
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
	Public WithEvents tvwUsefulKeys As System.Windows.Forms.TreeView
	Public WithEvents optKeyValOptions1 As System.Windows.Forms.RadioButton
	Public WithEvents optKeyValOptions0 As System.Windows.Forms.RadioButton
	Public WithEvents cmbServer As System.Windows.Forms.ComboBox
	Public WithEvents cbnOK As System.Windows.Forms.Button
	Public WithEvents cbnCancel As System.Windows.Forms.Button
	Public WithEvents tvwEnterprise As System.Windows.Forms.TreeView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.tvwUsefulKeys = New System.Windows.Forms.TreeView
		Me.optKeyValOptions1 = New System.Windows.Forms.RadioButton
		Me.optKeyValOptions0 = New System.Windows.Forms.RadioButton
		Me.cmbServer = New System.Windows.Forms.ComboBox
		Me.cbnOK = New System.Windows.Forms.Button
		Me.cbnCancel = New System.Windows.Forms.Button
		Me.tvwEnterprise = New System.Windows.Forms.TreeView
		Me.SuspendLayout()
		Me.tvwUsefulKeys.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwUsefulKeys.HideSelection = False
		Me.tvwUsefulKeys.Indent = 20
		Me.tvwUsefulKeys.ItemHeight = 20
		Me.tvwUsefulKeys.Location = New System.Drawing.Point(0, 50)
		Me.tvwUsefulKeys.Name = "tvwUsefulKeys"
		Me.tvwUsefulKeys.Size = New System.Drawing.Size(431, 258)
		Me.tvwUsefulKeys.TabIndex = 4
		Me.optKeyValOptions1.BackColor = System.Drawing.SystemColors.Control
		Me.optKeyValOptions1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optKeyValOptions1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optKeyValOptions1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optKeyValOptions1.Location = New System.Drawing.Point(2, 28)
		Me.optKeyValOptions1.Name = "optKeyValOptions1"
		Me.optKeyValOptions1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optKeyValOptions1.Size = New System.Drawing.Size(287, 19)
		Me.optKeyValOptions1.TabIndex = 2
		Me.optKeyValOptions1.TabStop = True
		Me.optKeyValOptions1.Text = "Select key from recently used and other &useful keys"
		Me.optKeyValOptions1.UseVisualStyleBackColor = False
		Me.optKeyValOptions0.BackColor = System.Drawing.SystemColors.Control
		Me.optKeyValOptions0.Cursor = System.Windows.Forms.Cursors.Default
		Me.optKeyValOptions0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optKeyValOptions0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optKeyValOptions0.Location = New System.Drawing.Point(2, 6)
		Me.optKeyValOptions0.Name = "optKeyValOptions0"
		Me.optKeyValOptions0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optKeyValOptions0.Size = New System.Drawing.Size(179, 19)
		Me.optKeyValOptions0.TabIndex = 0
		Me.optKeyValOptions0.TabStop = True
		Me.optKeyValOptions0.Text = "Select key from &Server"
		Me.optKeyValOptions0.UseVisualStyleBackColor = False
		Me.cmbServer.BackColor = System.Drawing.SystemColors.Window
		Me.cmbServer.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbServer.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbServer.Location = New System.Drawing.Point(194, 4)
		Me.cmbServer.Name = "cmbServer"
		Me.cmbServer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbServer.Size = New System.Drawing.Size(219, 21)
		Me.cmbServer.TabIndex = 1
		Me.cbnOK.BackColor = System.Drawing.SystemColors.Control
		Me.cbnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbnOK.Location = New System.Drawing.Point(280, 314)
		Me.cbnOK.Name = "cbnOK"
		Me.cbnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbnOK.Size = New System.Drawing.Size(74, 24)
		Me.cbnOK.TabIndex = 5
		Me.cbnOK.Text = "&OK"
		Me.cbnOK.UseVisualStyleBackColor = False
		Me.cbnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cbnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cbnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbnCancel.Location = New System.Drawing.Point(356, 314)
		Me.cbnCancel.Name = "cbnCancel"
		Me.cbnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbnCancel.Size = New System.Drawing.Size(74, 24)
		Me.cbnCancel.TabIndex = 6
		Me.cbnCancel.Text = "&Cancel"
		Me.cbnCancel.UseVisualStyleBackColor = False
		Me.tvwEnterprise.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwEnterprise.HideSelection = False
		Me.tvwEnterprise.Indent = 20
		Me.tvwEnterprise.ItemHeight = 20
		Me.tvwEnterprise.Location = New System.Drawing.Point(0, 50)
		Me.tvwEnterprise.Name = "tvwEnterprise"
		Me.tvwEnterprise.Size = New System.Drawing.Size(431, 258)
		Me.tvwEnterprise.TabIndex = 3
		Me.AcceptButton = Me.cbnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cbnCancel
		Me.ClientSize = New System.Drawing.Size(432, 339)
		Me.Controls.Add(Me.tvwUsefulKeys)
		Me.Controls.Add(Me.optKeyValOptions1)
		Me.Controls.Add(Me.optKeyValOptions0)
		Me.Controls.Add(Me.cmbServer)
		Me.Controls.Add(Me.cbnOK)
		Me.Controls.Add(Me.cbnCancel)
		Me.Controls.Add(Me.tvwEnterprise)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmBrowseRegistry"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Browse Registry"
		Me.TopMost = True
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
