<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmChooseComputers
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
	Public WithEvents tvSel As System.Windows.Forms.TreeView
	Public WithEvents cbnOK As System.Windows.Forms.Button
	Public WithEvents cbnCancel As System.Windows.Forms.Button
	Public WithEvents tvwEnterprise As System.Windows.Forms.TreeView
	Public WithEvents iml16by16 As System.Windows.Forms.ImageList
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChooseComputers))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.tvSel = New System.Windows.Forms.TreeView()
    Me.cbnOK = New System.Windows.Forms.Button()
    Me.cbnCancel = New System.Windows.Forms.Button()
    Me.tvwEnterprise = New System.Windows.Forms.TreeView()
    Me.iml16by16 = New System.Windows.Forms.ImageList(Me.components)
    Me.SuspendLayout()
    '
    'tvSel
    '
    Me.tvSel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tvSel.Indent = 30
    Me.tvSel.Location = New System.Drawing.Point(154, 62)
    Me.tvSel.Name = "tvSel"
    Me.tvSel.Size = New System.Drawing.Size(109, 90)
    Me.tvSel.TabIndex = 3
    Me.tvSel.Visible = False
    '
    'cbnOK
    '
    Me.cbnOK.BackColor = System.Drawing.SystemColors.Control
    Me.cbnOK.Cursor = System.Windows.Forms.Cursors.Default
    Me.cbnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbnOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cbnOK.Location = New System.Drawing.Point(154, 262)
    Me.cbnOK.Name = "cbnOK"
    Me.cbnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cbnOK.Size = New System.Drawing.Size(74, 24)
    Me.cbnOK.TabIndex = 1
    Me.cbnOK.Text = "&OK"
    Me.cbnOK.UseVisualStyleBackColor = False
    '
    'cbnCancel
    '
    Me.cbnCancel.BackColor = System.Drawing.SystemColors.Control
    Me.cbnCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.cbnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cbnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbnCancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cbnCancel.Location = New System.Drawing.Point(230, 262)
    Me.cbnCancel.Name = "cbnCancel"
    Me.cbnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cbnCancel.Size = New System.Drawing.Size(74, 24)
    Me.cbnCancel.TabIndex = 2
    Me.cbnCancel.Text = "&Cancel"
    Me.cbnCancel.UseVisualStyleBackColor = False
    '
    'tvwEnterprise
    '
    Me.tvwEnterprise.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tvwEnterprise.HideSelection = False
    Me.tvwEnterprise.Indent = 30
    Me.tvwEnterprise.Location = New System.Drawing.Point(0, 0)
    Me.tvwEnterprise.Name = "tvwEnterprise"
    Me.tvwEnterprise.Size = New System.Drawing.Size(305, 258)
    Me.tvwEnterprise.TabIndex = 0
    '
    'iml16by16
    '
    Me.iml16by16.ImageStream = CType(resources.GetObject("iml16by16.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.iml16by16.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.iml16by16.Images.SetKeyName(0, "computers")
    Me.iml16by16.Images.SetKeyName(1, "net")
    Me.iml16by16.Images.SetKeyName(2, "plain")
    Me.iml16by16.Images.SetKeyName(3, "done")
    '
    'frmChooseComputers
    '
    Me.AcceptButton = Me.cbnOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.cbnCancel
    Me.ClientSize = New System.Drawing.Size(305, 290)
    Me.Controls.Add(Me.tvSel)
    Me.Controls.Add(Me.cbnOK)
    Me.Controls.Add(Me.cbnCancel)
    Me.Controls.Add(Me.tvwEnterprise)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(3, 22)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmChooseComputers"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Choose Computers"
    Me.ResumeLayout(False)

  End Sub
#End Region
End Class
