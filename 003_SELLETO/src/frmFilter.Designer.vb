<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilter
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
	Public WithEvents open As System.Windows.Forms.ToolStripButton
	Public WithEvents closeex As System.Windows.Forms.ToolStripButton
	Public WithEvents delopen As System.Windows.Forms.ToolStripButton
	Public WithEvents delclose As System.Windows.Forms.ToolStripButton
	Public WithEvents delete As System.Windows.Forms.ToolStripButton
	Public WithEvents clear As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
	Public WithEvents cbField As System.Windows.Forms.ComboBox
	Public WithEvents cbOperator As System.Windows.Forms.ComboBox
	Public WithEvents cbValues As System.Windows.Forms.ComboBox
	Public WithEvents lbConditions As System.Windows.Forms.ListBox
	Public WithEvents cbnAdd0 As System.Windows.Forms.Button
	Public WithEvents cbnAdd1 As System.Windows.Forms.Button
	Public WithEvents cbnOk As System.Windows.Forms.Button
	Public WithEvents cbnCancel As System.Windows.Forms.Button
	Public WithEvents ImageList1 As System.Windows.Forms.ImageList
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents LblValues As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFilter))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Toolbar1 = New System.Windows.Forms.ToolStrip
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.open = New System.Windows.Forms.ToolStripButton
		Me.closeex = New System.Windows.Forms.ToolStripButton
		Me.delopen = New System.Windows.Forms.ToolStripButton
		Me.delclose = New System.Windows.Forms.ToolStripButton
		Me.delete = New System.Windows.Forms.ToolStripButton
		Me.clear = New System.Windows.Forms.ToolStripButton
		Me.cbField = New System.Windows.Forms.ComboBox
		Me.cbOperator = New System.Windows.Forms.ComboBox
		Me.cbValues = New System.Windows.Forms.ComboBox
		Me.lbConditions = New System.Windows.Forms.ListBox
		Me.cbnAdd0 = New System.Windows.Forms.Button
		Me.cbnAdd1 = New System.Windows.Forms.Button
		Me.cbnOk = New System.Windows.Forms.Button
		Me.cbnCancel = New System.Windows.Forms.Button
		Me.Line2 = New System.Windows.Forms.Label
		Me.Line1 = New System.Windows.Forms.Label
		Me.LblValues = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Toolbar1.SuspendLayout()
		Me.SuspendLayout()
		Me.Toolbar1.Dock = System.Windows.Forms.DockStyle.None
		Me.Toolbar1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.Toolbar1.ImageList = Me.ImageList1
		Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.open, Me.closeex, Me.delopen, Me.delclose, Me.delete, Me.clear})
		Me.Toolbar1.Location = New System.Drawing.Point(244, 92)
		Me.Toolbar1.Name = "Toolbar1"
		Me.Toolbar1.Size = New System.Drawing.Size(147, 25)
		Me.Toolbar1.TabIndex = 11
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ImageList1.Images.SetKeyName(0, "open")
		Me.ImageList1.Images.SetKeyName(1, "clear")
		Me.ImageList1.Images.SetKeyName(2, "close")
		Me.ImageList1.Images.SetKeyName(3, "delopen")
		Me.ImageList1.Images.SetKeyName(4, "delclose")
		Me.ImageList1.Images.SetKeyName(5, "delcondition")
		Me.open.AutoSize = False
		Me.open.Enabled = False
		Me.open.ImageKey = "open"
		Me.open.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.open.Name = "open"
		Me.open.Size = New System.Drawing.Size(24, 22)
		Me.open.Tag = "open"
		Me.open.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.open.ToolTipText = "Insert '('       [Keyboard : 9]"
		Me.closeex.AutoSize = False
		Me.closeex.Enabled = False
		Me.closeex.ImageKey = "close"
		Me.closeex.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.closeex.Name = "closeex"
		Me.closeex.Size = New System.Drawing.Size(24, 22)
		Me.closeex.Tag = "close"
		Me.closeex.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.closeex.ToolTipText = "Insert ')'       [Keyboard : 0]"
		Me.delopen.AutoSize = False
		Me.delopen.Enabled = False
		Me.delopen.ImageKey = "delopen"
		Me.delopen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.delopen.Name = "delopen"
		Me.delopen.Size = New System.Drawing.Size(24, 22)
		Me.delopen.Tag = "delopen"
		Me.delopen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.delopen.ToolTipText = "Remove '('       [Keyboard : Shift + 9]"
		Me.delclose.AutoSize = False
		Me.delclose.Enabled = False
		Me.delclose.ImageKey = "delclose"
		Me.delclose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.delclose.Name = "delclose"
		Me.delclose.Size = New System.Drawing.Size(24, 22)
		Me.delclose.Tag = "delclose"
		Me.delclose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.delclose.ToolTipText = "Remove ')'       [Keyboard : Shift + 0]"
		Me.delete.AutoSize = False
		Me.delete.Enabled = False
		Me.delete.ImageKey = "delcondition"
		Me.delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.delete.Name = "delete"
		Me.delete.Size = New System.Drawing.Size(24, 22)
		Me.delete.Tag = "delete"
		Me.delete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.delete.ToolTipText = "Delete Condition       [Keyboard : Del]"
		Me.clear.AutoSize = False
		Me.clear.Enabled = False
		Me.clear.ImageKey = "clear"
		Me.clear.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.clear.Name = "clear"
		Me.clear.Size = New System.Drawing.Size(24, 22)
		Me.clear.Tag = "clear"
		Me.clear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.clear.ToolTipText = "Clear All       [Keyboard : Ctrl + Del]"
		Me.cbField.BackColor = System.Drawing.SystemColors.Window
		Me.cbField.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbField.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbField.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbField.Location = New System.Drawing.Point(4, 20)
		Me.cbField.Name = "cbField"
		Me.cbField.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbField.Size = New System.Drawing.Size(131, 21)
		Me.cbField.TabIndex = 1
		Me.cbOperator.BackColor = System.Drawing.SystemColors.Window
		Me.cbOperator.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbOperator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbOperator.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbOperator.Location = New System.Drawing.Point(136, 20)
		Me.cbOperator.Name = "cbOperator"
		Me.cbOperator.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbOperator.Size = New System.Drawing.Size(73, 21)
		Me.cbOperator.TabIndex = 3
		Me.cbValues.BackColor = System.Drawing.SystemColors.Window
		Me.cbValues.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbValues.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbValues.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbValues.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbValues.Location = New System.Drawing.Point(210, 20)
		Me.cbValues.Name = "cbValues"
		Me.cbValues.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbValues.Size = New System.Drawing.Size(187, 21)
		Me.cbValues.TabIndex = 5
		Me.lbConditions.BackColor = System.Drawing.SystemColors.Window
		Me.lbConditions.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbConditions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbConditions.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lbConditions.Location = New System.Drawing.Point(3, 118)
		Me.lbConditions.Name = "lbConditions"
		Me.lbConditions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbConditions.Size = New System.Drawing.Size(392, 95)
		Me.lbConditions.TabIndex = 8
		Me.cbnAdd0.BackColor = System.Drawing.SystemColors.Control
		Me.cbnAdd0.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbnAdd0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbnAdd0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbnAdd0.Location = New System.Drawing.Point(4, 50)
		Me.cbnAdd0.Name = "cbnAdd0"
		Me.cbnAdd0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbnAdd0.Size = New System.Drawing.Size(186, 23)
		Me.cbnAdd0.TabIndex = 6
		Me.cbnAdd0.Text = "Add to Filter"
		Me.cbnAdd0.UseVisualStyleBackColor = False
		Me.cbnAdd1.BackColor = System.Drawing.SystemColors.Control
		Me.cbnAdd1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbnAdd1.Enabled = False
		Me.cbnAdd1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbnAdd1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbnAdd1.Location = New System.Drawing.Point(210, 50)
		Me.cbnAdd1.Name = "cbnAdd1"
		Me.cbnAdd1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbnAdd1.Size = New System.Drawing.Size(186, 23)
		Me.cbnAdd1.TabIndex = 7
		Me.cbnAdd1.Text = "'O&R' to Filter"
		Me.cbnAdd1.UseVisualStyleBackColor = False
		Me.cbnOk.BackColor = System.Drawing.SystemColors.Control
		Me.cbnOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbnOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbnOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbnOk.Location = New System.Drawing.Point(239, 219)
		Me.cbnOk.Name = "cbnOk"
		Me.cbnOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbnOk.Size = New System.Drawing.Size(75, 24)
		Me.cbnOk.TabIndex = 9
		Me.cbnOk.Text = "&OK"
		Me.cbnOk.UseVisualStyleBackColor = False
		Me.cbnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cbnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cbnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbnCancel.Location = New System.Drawing.Point(320, 219)
		Me.cbnCancel.Name = "cbnCancel"
		Me.cbnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbnCancel.Size = New System.Drawing.Size(75, 24)
		Me.cbnCancel.TabIndex = 10
		Me.cbnCancel.Text = "&Cancel"
		Me.cbnCancel.UseVisualStyleBackColor = False
		Me.Line2.BackColor = System.Drawing.SystemColors.Window
		Me.Line2.Location = New System.Drawing.Point(2, 83)
		Me.Line2.Name = "Line2"
		Me.Line2.Size = New System.Drawing.Size(394, 1)
		Me.Line2.TabIndex = 12
		Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line1.Location = New System.Drawing.Point(2, 82)
		Me.Line1.Name = "Line1"
		Me.Line1.Size = New System.Drawing.Size(394, 1)
		Me.Line1.TabIndex = 13
		Me.LblValues.AutoSize = True
		Me.LblValues.BackColor = System.Drawing.SystemColors.Control
		Me.LblValues.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblValues.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblValues.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblValues.Location = New System.Drawing.Point(210, 5)
		Me.LblValues.Name = "LblValues"
		Me.LblValues.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblValues.Size = New System.Drawing.Size(38, 13)
		Me.LblValues.TabIndex = 4
		Me.LblValues.Text = "&Values"
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(3, 116)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(30, 14)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "Fil&ter"
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(5, 5)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(29, 13)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "&Field"
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(139, 5)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(51, 13)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "O&perator"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cbnCancel
		Me.ClientSize = New System.Drawing.Size(399, 247)
		Me.Controls.Add(Me.Toolbar1)
		Me.Controls.Add(Me.cbField)
		Me.Controls.Add(Me.cbOperator)
		Me.Controls.Add(Me.cbValues)
		Me.Controls.Add(Me.lbConditions)
		Me.Controls.Add(Me.cbnAdd0)
		Me.Controls.Add(Me.cbnAdd1)
		Me.Controls.Add(Me.cbnOk)
		Me.Controls.Add(Me.cbnCancel)
		Me.Controls.Add(Me.Line2)
		Me.Controls.Add(Me.Line1)
		Me.Controls.Add(Me.LblValues)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmFilter"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "ARK Filter"
		Me.Toolbar1.ResumeLayout(False)
		Me.Toolbar1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
