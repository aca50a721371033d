<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComparison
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
	Public WithEvents pnlTop As System.Windows.Forms.Panel
	Public WithEvents lblReferencearchive As System.Windows.Forms.Label
	Public WithEvents txtReferencearchive As System.Windows.Forms.TextBox
	Public WithEvents lblComparedarchives As System.Windows.Forms.Label
	Public WithEvents Comparedarchives As System.Windows.Forms.ComboBox
	Public WithEvents ReportsTreeView As System.Windows.Forms.TreeView
	Public WithEvents Splitter1 As System.Windows.Forms.Splitter
	Public WithEvents Grd1 As System.Windows.Forms.DataGridView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.pnlTop = New System.Windows.Forms.Panel
		Me.lblReferencearchive = New System.Windows.Forms.Label
		Me.txtReferencearchive = New System.Windows.Forms.TextBox
		Me.lblComparedarchives = New System.Windows.Forms.Label
		Me.Comparedarchives = New System.Windows.Forms.ComboBox
		Me.ReportsTreeView = New System.Windows.Forms.TreeView
		Me.Splitter1 = New System.Windows.Forms.Splitter
		Me.Grd1 = New System.Windows.Forms.DataGridView
		Me.pnlTop.SuspendLayout()
		CType(Me.Grd1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlTop
		'
		Me.pnlTop.Controls.Add(Me.lblReferencearchive)
		Me.pnlTop.Controls.Add(Me.txtReferencearchive)
		Me.pnlTop.Controls.Add(Me.lblComparedarchives)
		Me.pnlTop.Controls.Add(Me.Comparedarchives)
		Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlTop.Location = New System.Drawing.Point(0, 0)
		Me.pnlTop.Name = "pnlTop"
		Me.pnlTop.Size = New System.Drawing.Size(700, 60)
		Me.pnlTop.TabIndex = 0
		'
		'lblReferencearchive
		'
		Me.lblReferencearchive.Location = New System.Drawing.Point(8, 9)
		Me.lblReferencearchive.Name = "lblReferencearchive"
		Me.lblReferencearchive.Size = New System.Drawing.Size(120, 17)
		Me.lblReferencearchive.TabIndex = 0
		Me.lblReferencearchive.Text = "Reference archive:"
		'
		'txtReferencearchive
		'
		Me.txtReferencearchive.Location = New System.Drawing.Point(134, 6)
		Me.txtReferencearchive.Name = "txtReferencearchive"
		Me.txtReferencearchive.ReadOnly = True
		Me.txtReferencearchive.Size = New System.Drawing.Size(300, 21)
		Me.txtReferencearchive.TabIndex = 1
		'
		'lblComparedarchives
		'
		Me.lblComparedarchives.Location = New System.Drawing.Point(8, 36)
		Me.lblComparedarchives.Name = "lblComparedarchives"
		Me.lblComparedarchives.Size = New System.Drawing.Size(120, 17)
		Me.lblComparedarchives.TabIndex = 2
		Me.lblComparedarchives.Text = "Compared archive:"
		'
		'Comparedarchives
		'
		Me.Comparedarchives.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.Comparedarchives.Location = New System.Drawing.Point(134, 33)
		Me.Comparedarchives.Name = "Comparedarchives"
		Me.Comparedarchives.Size = New System.Drawing.Size(300, 21)
		Me.Comparedarchives.TabIndex = 3
		'
		'ReportsTreeView
		'
		Me.ReportsTreeView.Dock = System.Windows.Forms.DockStyle.Left
		Me.ReportsTreeView.HideSelection = False
		Me.ReportsTreeView.Location = New System.Drawing.Point(0, 60)
		Me.ReportsTreeView.Name = "ReportsTreeView"
		Me.ReportsTreeView.Size = New System.Drawing.Size(220, 340)
		Me.ReportsTreeView.TabIndex = 1
		'
		'Splitter1
		'
		Me.Splitter1.Location = New System.Drawing.Point(220, 60)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(3, 340)
		Me.Splitter1.TabIndex = 2
		Me.Splitter1.TabStop = False
		'
		'Grd1
		'
		Me.Grd1.AllowUserToAddRows = False
		Me.Grd1.AllowUserToDeleteRows = False
		Me.Grd1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Grd1.Location = New System.Drawing.Point(223, 60)
		Me.Grd1.Name = "Grd1"
		Me.Grd1.ReadOnly = True
		Me.Grd1.Size = New System.Drawing.Size(477, 340)
		Me.Grd1.TabIndex = 3
		'
		'frmComparison
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(700, 400)
		Me.Controls.Add(Me.Grd1)
		Me.Controls.Add(Me.Splitter1)
		Me.Controls.Add(Me.ReportsTreeView)
		Me.Controls.Add(Me.pnlTop)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "frmComparison"
		Me.Text = "Archive Comparison"
		Me.pnlTop.ResumeLayout(False)
		Me.pnlTop.PerformLayout()
		CType(Me.Grd1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
