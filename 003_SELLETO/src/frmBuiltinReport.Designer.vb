<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuiltinReport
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
	Public WithEvents lblReportName As System.Windows.Forms.Label
	Public WithEvents Grd1 As System.Windows.Forms.DataGridView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblReportName = New System.Windows.Forms.Label
		Me.Grd1 = New System.Windows.Forms.DataGridView
		CType(Me.Grd1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblReportName
		'
		Me.lblReportName.Dock = System.Windows.Forms.DockStyle.Top
		Me.lblReportName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReportName.Location = New System.Drawing.Point(0, 0)
		Me.lblReportName.Name = "lblReportName"
		Me.lblReportName.Padding = New System.Windows.Forms.Padding(4)
		Me.lblReportName.Size = New System.Drawing.Size(640, 26)
		Me.lblReportName.TabIndex = 0
		'
		'Grd1
		'
		Me.Grd1.AllowUserToAddRows = False
		Me.Grd1.AllowUserToDeleteRows = False
		Me.Grd1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Grd1.Location = New System.Drawing.Point(0, 26)
		Me.Grd1.Name = "Grd1"
		Me.Grd1.ReadOnly = True
		Me.Grd1.Size = New System.Drawing.Size(640, 334)
		Me.Grd1.TabIndex = 1
		'
		'frmBuiltinReport
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(640, 360)
		Me.Controls.Add(Me.Grd1)
		Me.Controls.Add(Me.lblReportName)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "frmBuiltinReport"
		Me.Text = "Built-in Reports"
		CType(Me.Grd1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
