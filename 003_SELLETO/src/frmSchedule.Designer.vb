<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSchedule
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSchedule))
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.fraTaskDesc = New System.Windows.Forms.Panel
		Me.txtSchedule = New System.Windows.Forms.TextBox
		Me.lblExportedFiles = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.lblRunAs = New System.Windows.Forms.Label
		Me.lblReportType = New System.Windows.Forms.Label
		Me.lblTaskName = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.ImgTask = New System.Windows.Forms.ImageList(Me.components)
		Me.tvwEnterprise = New System.Windows.Forms.TreeView
		Me.cmdEditServ = New System.Windows.Forms.Button
		Me.cmdDelServ = New System.Windows.Forms.Button
		Me.cmdExit = New System.Windows.Forms.Button
		Me.lblCaption = New System.Windows.Forms.Label
		Me.LineSep1 = New System.Windows.Forms.Label
		Me.Line5 = New System.Windows.Forms.Label
		Me.Line3 = New System.Windows.Forms.Label
		Me.Line4 = New System.Windows.Forms.Label
		Me.flxSchDetails = New System.Windows.Forms.DataGridView
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.test = New System.Windows.Forms.ImageList(Me.components)
		Me.fraTaskDesc.SuspendLayout()
		CType(Me.flxSchDetails, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'fraTaskDesc
		'
		Me.fraTaskDesc.BackColor = System.Drawing.SystemColors.Control
		Me.fraTaskDesc.Controls.Add(Me.txtSchedule)
		Me.fraTaskDesc.Controls.Add(Me.lblExportedFiles)
		Me.fraTaskDesc.Controls.Add(Me.Label5)
		Me.fraTaskDesc.Controls.Add(Me.lblRunAs)
		Me.fraTaskDesc.Controls.Add(Me.lblReportType)
		Me.fraTaskDesc.Controls.Add(Me.lblTaskName)
		Me.fraTaskDesc.Controls.Add(Me.Label4)
		Me.fraTaskDesc.Controls.Add(Me.Label3)
		Me.fraTaskDesc.Controls.Add(Me.Label2)
		Me.fraTaskDesc.Controls.Add(Me.Label1)
		Me.fraTaskDesc.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraTaskDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTaskDesc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTaskDesc.Location = New System.Drawing.Point(153, -6)
		Me.fraTaskDesc.Name = "fraTaskDesc"
		Me.fraTaskDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTaskDesc.Size = New System.Drawing.Size(576, 105)
		Me.fraTaskDesc.TabIndex = 1
		Me.fraTaskDesc.Text = "Frame1"
		Me.fraTaskDesc.Visible = False
		'
		'txtSchedule
		'
		Me.txtSchedule.AcceptsReturn = True
		Me.txtSchedule.BackColor = System.Drawing.SystemColors.Control
		Me.txtSchedule.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSchedule.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSchedule.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSchedule.Location = New System.Drawing.Point(88, 72)
		Me.txtSchedule.MaxLength = 0
		Me.txtSchedule.Multiline = True
		Me.txtSchedule.Name = "txtSchedule"
		Me.txtSchedule.ReadOnly = True
		Me.txtSchedule.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSchedule.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtSchedule.Size = New System.Drawing.Size(483, 29)
		Me.txtSchedule.TabIndex = 2
		Me.txtSchedule.Text = "Test" + Global.Microsoft.VisualBasic.ChrW(13) + Global.Microsoft.VisualBasic.ChrW(10) + "Alex" + Global.Microsoft.VisualBasic.ChrW(13) + Global.Microsoft.VisualBasic.ChrW(10)
		'
		'lblExportedFiles
		'
		Me.lblExportedFiles.AutoSize = True
		Me.lblExportedFiles.BackColor = System.Drawing.SystemColors.Control
		Me.lblExportedFiles.Cursor = System.Windows.Forms.Cursors.Hand
		Me.lblExportedFiles.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExportedFiles.ForeColor = System.Drawing.Color.Blue
		Me.lblExportedFiles.Location = New System.Drawing.Point(466, 52)
		Me.lblExportedFiles.Name = "lblExportedFiles"
		Me.lblExportedFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExportedFiles.Size = New System.Drawing.Size(93, 14)
		Me.lblExportedFiles.TabIndex = 16
		Me.lblExportedFiles.Text = "Click here to view"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(372, 52)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(88, 14)
		Me.Label5.TabIndex = 15
		Me.Label5.Text = "Exported Files:"
		'
		'lblRunAs
		'
		Me.lblRunAs.BackColor = System.Drawing.SystemColors.Control
		Me.lblRunAs.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRunAs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRunAs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRunAs.Location = New System.Drawing.Point(88, 32)
		Me.lblRunAs.Name = "lblRunAs"
		Me.lblRunAs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRunAs.Size = New System.Drawing.Size(199, 15)
		Me.lblRunAs.TabIndex = 14
		'
		'lblReportType
		'
		Me.lblReportType.BackColor = System.Drawing.SystemColors.Control
		Me.lblReportType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReportType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReportType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReportType.Location = New System.Drawing.Point(88, 52)
		Me.lblReportType.Name = "lblReportType"
		Me.lblReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReportType.Size = New System.Drawing.Size(115, 15)
		Me.lblReportType.TabIndex = 13
		'
		'lblTaskName
		'
		Me.lblTaskName.BackColor = System.Drawing.SystemColors.Control
		Me.lblTaskName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTaskName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTaskName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTaskName.Location = New System.Drawing.Point(88, 10)
		Me.lblTaskName.Name = "lblTaskName"
		Me.lblTaskName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTaskName.Size = New System.Drawing.Size(209, 15)
		Me.lblTaskName.TabIndex = 12
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(4, 32)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(77, 15)
		Me.Label4.TabIndex = 11
		Me.Label4.Text = "Run As:"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(4, 52)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(77, 15)
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "Report Type:"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(4, 74)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(77, 17)
		Me.Label2.TabIndex = 9
		Me.Label2.Text = "Schedule:"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(4, 10)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(77, 17)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "Task Name:"
		'
		'ImgTask
		'
		Me.ImgTask.ImageStream = CType(resources.GetObject("ImgTask.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImgTask.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ImgTask.Images.SetKeyName(0, "tasks")
		Me.ImgTask.Images.SetKeyName(1, "task")
		'
		'tvwEnterprise
		'
		Me.tvwEnterprise.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.tvwEnterprise.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwEnterprise.HideSelection = False
		Me.tvwEnterprise.ImageKey = "task"
		Me.tvwEnterprise.Indent = 24
		Me.tvwEnterprise.ItemHeight = 20
		Me.tvwEnterprise.Location = New System.Drawing.Point(0, 0)
		Me.tvwEnterprise.Name = "tvwEnterprise"
		Me.tvwEnterprise.SelectedImageKey = "task"
		Me.tvwEnterprise.Size = New System.Drawing.Size(151, 433)
		Me.tvwEnterprise.TabIndex = 0
		'
		'cmdEditServ
		'
		Me.cmdEditServ.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEditServ.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEditServ.Enabled = False
		Me.cmdEditServ.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEditServ.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEditServ.Location = New System.Drawing.Point(153, 408)
		Me.cmdEditServ.Name = "cmdEditServ"
		Me.cmdEditServ.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEditServ.Size = New System.Drawing.Size(77, 23)
		Me.cmdEditServ.TabIndex = 4
		Me.cmdEditServ.Text = "&Edit Task..."
		Me.cmdEditServ.UseVisualStyleBackColor = False
		'
		'cmdDelServ
		'
		Me.cmdDelServ.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelServ.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelServ.Enabled = False
		Me.cmdDelServ.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelServ.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelServ.Location = New System.Drawing.Point(236, 408)
		Me.cmdDelServ.Name = "cmdDelServ"
		Me.cmdDelServ.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelServ.Size = New System.Drawing.Size(77, 24)
		Me.cmdDelServ.TabIndex = 5
		Me.cmdDelServ.Text = "&Delete Task"
		Me.cmdDelServ.UseVisualStyleBackColor = False
		'
		'cmdExit
		'
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.CausesValidation = False
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(666, 408)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(59, 23)
		Me.cmdExit.TabIndex = 6
		Me.cmdExit.Text = "&Close"
		Me.cmdExit.UseVisualStyleBackColor = False
		'
		'lblCaption
		'
		Me.lblCaption.BackColor = System.Drawing.SystemColors.Control
		Me.lblCaption.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCaption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCaption.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCaption.Location = New System.Drawing.Point(406, 412)
		Me.lblCaption.Name = "lblCaption"
		Me.lblCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCaption.Size = New System.Drawing.Size(39, 14)
		Me.lblCaption.TabIndex = 8
		Me.lblCaption.Text = "Label1"
		Me.lblCaption.Visible = False
		'
		'LineSep1
		'
		Me.LineSep1.BackColor = System.Drawing.SystemColors.Window
		Me.LineSep1.Location = New System.Drawing.Point(138, 404)
		Me.LineSep1.Name = "LineSep1"
		Me.LineSep1.Size = New System.Drawing.Size(594, 1)
		Me.LineSep1.TabIndex = 9
		'
		'Line5
		'
		Me.Line5.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line5.Location = New System.Drawing.Point(138, 402)
		Me.Line5.Name = "Line5"
		Me.Line5.Size = New System.Drawing.Size(593, 1)
		Me.Line5.TabIndex = 10
		'
		'Line3
		'
		Me.Line3.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line3.Location = New System.Drawing.Point(138, 100)
		Me.Line3.Name = "Line3"
		Me.Line3.Size = New System.Drawing.Size(594, 1)
		Me.Line3.TabIndex = 11
		Me.Line3.Visible = False
		'
		'Line4
		'
		Me.Line4.BackColor = System.Drawing.SystemColors.Window
		Me.Line4.Location = New System.Drawing.Point(138, 102)
		Me.Line4.Name = "Line4"
		Me.Line4.Size = New System.Drawing.Size(590, 1)
		Me.Line4.TabIndex = 12
		Me.Line4.Visible = False
		'
		'flxSchDetails
		'
		Me.flxSchDetails.AllowUserToAddRows = False
		Me.flxSchDetails.AllowUserToDeleteRows = False
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.flxSchDetails.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
		Me.flxSchDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.flxSchDetails.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
		Me.flxSchDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.flxSchDetails.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.flxSchDetails.DefaultCellStyle = DataGridViewCellStyle2
		Me.flxSchDetails.Location = New System.Drawing.Point(153, 104)
		Me.flxSchDetails.MultiSelect = False
		Me.flxSchDetails.Name = "flxSchDetails"
		Me.flxSchDetails.ReadOnly = True
		Me.flxSchDetails.RowHeadersVisible = False
		DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.flxSchDetails.RowsDefaultCellStyle = DataGridViewCellStyle3
		Me.flxSchDetails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.flxSchDetails.Size = New System.Drawing.Size(576, 295)
		Me.flxSchDetails.TabIndex = 3
		'
		'Column1
		'
		Me.Column1.HeaderText = "Column1"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		'
		'Column2
		'
		Me.Column2.HeaderText = "Column2"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = True
		'
		'test
		'
		Me.test.ImageStream = CType(resources.GetObject("test.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.test.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.test.Images.SetKeyName(0, "tasks")
		Me.test.Images.SetKeyName(1, "task")
		'
		'frmSchedule
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(729, 434)
		Me.Controls.Add(Me.fraTaskDesc)
		Me.Controls.Add(Me.tvwEnterprise)
		Me.Controls.Add(Me.cmdEditServ)
		Me.Controls.Add(Me.cmdDelServ)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.flxSchDetails)
		Me.Controls.Add(Me.lblCaption)
		Me.Controls.Add(Me.LineSep1)
		Me.Controls.Add(Me.Line5)
		Me.Controls.Add(Me.Line3)
		Me.Controls.Add(Me.Line4)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSchedule"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Scheduled Tasks"
		Me.fraTaskDesc.ResumeLayout(False)
		Me.fraTaskDesc.PerformLayout()
		CType(Me.flxSchDetails, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtSchedule As System.Windows.Forms.TextBox
	Public WithEvents lblExportedFiles As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents lblRunAs As System.Windows.Forms.Label
	Public WithEvents lblReportType As System.Windows.Forms.Label
	Public WithEvents lblTaskName As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents fraTaskDesc As System.Windows.Forms.Panel
	Public WithEvents ImgTask As System.Windows.Forms.ImageList
	Public WithEvents tvwEnterprise As System.Windows.Forms.TreeView
	Public WithEvents cmdEditServ As System.Windows.Forms.Button
	Public WithEvents cmdDelServ As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents lblCaption As System.Windows.Forms.Label
	Public WithEvents LineSep1 As System.Windows.Forms.Label
	Public WithEvents Line5 As System.Windows.Forms.Label
	Public WithEvents Line3 As System.Windows.Forms.Label
	Public WithEvents Line4 As System.Windows.Forms.Label
	Public WithEvents flxSchDetails As System.Windows.Forms.DataGridView
	Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents test As System.Windows.Forms.ImageList
#End Region
End Class
