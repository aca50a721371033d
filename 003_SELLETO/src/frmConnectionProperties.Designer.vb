<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectionProperties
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
	Public WithEvents cmdClose As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectionProperties))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdClose = New System.Windows.Forms.Button
		Me.flxHosts = New System.Windows.Forms.DataGridView
		Me.Properties = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.cmdForward = New System.Windows.Forms.Button
		Me.cmdBackward = New System.Windows.Forms.Button
		CType(Me.flxHosts, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(187, 212)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(77, 23)
		Me.cmdClose.TabIndex = 2
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'flxHosts
		'
		Me.flxHosts.AllowUserToAddRows = False
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.flxHosts.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
		Me.flxHosts.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.flxHosts.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
		Me.flxHosts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
		Me.flxHosts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Properties, Me.Value})
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.flxHosts.DefaultCellStyle = DataGridViewCellStyle2
		Me.flxHosts.Location = New System.Drawing.Point(2, 3)
		Me.flxHosts.MultiSelect = False
		Me.flxHosts.Name = "flxHosts"
		Me.flxHosts.ReadOnly = True
		Me.flxHosts.RowHeadersVisible = False
		DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.flxHosts.RowsDefaultCellStyle = DataGridViewCellStyle3
		Me.flxHosts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.flxHosts.Size = New System.Drawing.Size(262, 203)
		Me.flxHosts.TabIndex = 3
		'
		'Properties
		'
		Me.Properties.HeaderText = "Properties"
		Me.Properties.Name = "Properties"
		Me.Properties.ReadOnly = True
		'
		'Value
		'
		Me.Value.HeaderText = "Value"
		Me.Value.Name = "Value"
		Me.Value.ReadOnly = True
		'
		'cmdForward
		'
		Me.cmdForward.Image = CType(resources.GetObject("cmdForward.Image"), System.Drawing.Image)
		Me.cmdForward.Location = New System.Drawing.Point(42, 212)
		Me.cmdForward.Name = "cmdForward"
		Me.cmdForward.Size = New System.Drawing.Size(33, 23)
		Me.cmdForward.TabIndex = 4
		Me.cmdForward.UseVisualStyleBackColor = True
		'
		'cmdBackward
		'
		Me.cmdBackward.Image = CType(resources.GetObject("cmdBackward.Image"), System.Drawing.Image)
		Me.cmdBackward.Location = New System.Drawing.Point(90, 212)
		Me.cmdBackward.Name = "cmdBackward"
		Me.cmdBackward.Size = New System.Drawing.Size(33, 23)
		Me.cmdBackward.TabIndex = 5
		Me.cmdBackward.UseVisualStyleBackColor = True
		'
		'frmConnectionProperties
		'
		Me.AcceptButton = Me.cmdClose
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(267, 238)
		Me.Controls.Add(Me.cmdBackward)
		Me.Controls.Add(Me.cmdForward)
		Me.Controls.Add(Me.flxHosts)
		Me.Controls.Add(Me.cmdClose)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConnectionProperties"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Properties"
		CType(Me.flxHosts, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents flxHosts As System.Windows.Forms.DataGridView
    Friend WithEvents Properties As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdForward As System.Windows.Forms.Button
    Friend WithEvents cmdBackward As System.Windows.Forms.Button
#End Region 
End Class
