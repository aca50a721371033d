<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmScanProfileMgr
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
	Public WithEvents cmdPreview As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents fraSeperater As System.Windows.Forms.GroupBox
	Public WithEvents cmdEdit As System.Windows.Forms.Button
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdNew As System.Windows.Forms.Button
	Public WithEvents cmdApply As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lstProfiles As System.Windows.Forms.ListBox
	Public WithEvents lblBanner As System.Windows.Forms.Label
	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer.
	' Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanProfileMgr))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdPreview = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.fraSeperater = New System.Windows.Forms.GroupBox
		Me.cmdEdit = New System.Windows.Forms.Button
		Me.cmdDelete = New System.Windows.Forms.Button
		Me.cmdNew = New System.Windows.Forms.Button
		Me.cmdApply = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lstProfiles = New System.Windows.Forms.ListBox
		Me.lblBanner = New System.Windows.Forms.Label
		Me.pbDown = New System.Windows.Forms.PictureBox
		Me.pbUP = New System.Windows.Forms.PictureBox
		Me.cmdAbout = New System.Windows.Forms.Button
		Me.txtDescription = New System.Windows.Forms.TextBox
		Me.lblOPenHelpFile = New System.Windows.Forms.LinkLabel
		Me.Label1 = New System.Windows.Forms.Label
		Me.tmrExpand = New System.Windows.Forms.Timer(Me.components)
		CType(Me.pbDown, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbUP, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdPreview
		'
		Me.cmdPreview.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPreview.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPreview.Location = New System.Drawing.Point(344, 180)
		Me.cmdPreview.Name = "cmdPreview"
		Me.cmdPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPreview.Size = New System.Drawing.Size(73, 23)
		Me.cmdPreview.TabIndex = 4
		Me.cmdPreview.Text = "&Preview"
		Me.cmdPreview.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(3, 83)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(455, 2)
		Me.Frame1.TabIndex = 8
		Me.Frame1.TabStop = False
		'
		'fraSeperater
		'
		Me.fraSeperater.BackColor = System.Drawing.SystemColors.Control
		Me.fraSeperater.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSeperater.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSeperater.Location = New System.Drawing.Point(-2, 306)
		Me.fraSeperater.Name = "fraSeperater"
		Me.fraSeperater.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSeperater.Size = New System.Drawing.Size(455, 2)
		Me.fraSeperater.TabIndex = 5
		Me.fraSeperater.TabStop = False
		'
		'cmdEdit
		'
		Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEdit.Location = New System.Drawing.Point(344, 123)
		Me.cmdEdit.Name = "cmdEdit"
		Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEdit.Size = New System.Drawing.Size(73, 23)
		Me.cmdEdit.TabIndex = 2
		Me.cmdEdit.Text = "&Edit"
		Me.cmdEdit.UseVisualStyleBackColor = False
		'
		'cmdDelete
		'
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.Location = New System.Drawing.Point(344, 151)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(73, 23)
		Me.cmdDelete.TabIndex = 3
		Me.cmdDelete.Text = "&Delete"
		Me.cmdDelete.UseVisualStyleBackColor = False
		'
		'cmdNew
		'
		Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNew.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNew.Location = New System.Drawing.Point(344, 95)
		Me.cmdNew.Name = "cmdNew"
		Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNew.Size = New System.Drawing.Size(73, 23)
		Me.cmdNew.TabIndex = 1
		Me.cmdNew.Text = "&New"
		Me.cmdNew.UseVisualStyleBackColor = False
		'
		'cmdApply
		'
		Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
		Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdApply.Location = New System.Drawing.Point(263, 310)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdApply.Size = New System.Drawing.Size(73, 25)
		Me.cmdApply.TabIndex = 6
		Me.cmdApply.Text = "&Apply"
		Me.cmdApply.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(344, 310)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'lstProfiles
		'
		Me.lstProfiles.BackColor = System.Drawing.SystemColors.Window
		Me.lstProfiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstProfiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstProfiles.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstProfiles.IntegralHeight = False
		Me.lstProfiles.Location = New System.Drawing.Point(8, 95)
		Me.lstProfiles.Name = "lstProfiles"
		Me.lstProfiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstProfiles.Size = New System.Drawing.Size(327, 208)
		Me.lstProfiles.Sorted = True
		Me.lstProfiles.TabIndex = 0
		'
		'lblBanner
		'
		Me.lblBanner.BackColor = System.Drawing.SystemColors.Control
		Me.lblBanner.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBanner.Dock = System.Windows.Forms.DockStyle.Top
		Me.lblBanner.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBanner.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBanner.Location = New System.Drawing.Point(0, 0)
		Me.lblBanner.Name = "lblBanner"
		Me.lblBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBanner.Size = New System.Drawing.Size(422, 80)
		Me.lblBanner.TabIndex = 9
		Me.lblBanner.Text = resources.GetString("lblBanner.Text")
		'
		'pbDown
		'
		Me.pbDown.Image = CType(resources.GetObject("pbDown.Image"), System.Drawing.Image)
		Me.pbDown.Location = New System.Drawing.Point(375, 269)
		Me.pbDown.Name = "pbDown"
		Me.pbDown.Size = New System.Drawing.Size(16, 16)
		Me.pbDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.pbDown.TabIndex = 10
		Me.pbDown.TabStop = False
		Me.pbDown.Visible = False
		'
		'pbUP
		'
		Me.pbUP.Image = CType(resources.GetObject("pbUP.Image"), System.Drawing.Image)
		Me.pbUP.Location = New System.Drawing.Point(353, 269)
		Me.pbUP.Name = "pbUP"
		Me.pbUP.Size = New System.Drawing.Size(16, 16)
		Me.pbUP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.pbUP.TabIndex = 11
		Me.pbUP.TabStop = False
		Me.pbUP.Visible = False
		'
		'cmdAbout
		'
		Me.cmdAbout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAbout.Image = CType(resources.GetObject("cmdAbout.Image"), System.Drawing.Image)
		Me.cmdAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.cmdAbout.Location = New System.Drawing.Point(8, 310)
		Me.cmdAbout.Name = "cmdAbout"
		Me.cmdAbout.Size = New System.Drawing.Size(127, 25)
		Me.cmdAbout.TabIndex = 12
		Me.cmdAbout.Text = "About Scan Profiles (Computers)"
		Me.cmdAbout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.cmdAbout.UseVisualStyleBackColor = True
		'
		'txtDescription
		'
		Me.txtDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDescription.Location = New System.Drawing.Point(3, 347)
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.ReadOnly = True
		Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDescription.Size = New System.Drawing.Size(413, 126)
		Me.txtDescription.TabIndex = 13
		Me.txtDescription.Text = resources.GetString("txtDescription.Text")
		'
		'lblOPenHelpFile
		'
		Me.lblOPenHelpFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOPenHelpFile.Location = New System.Drawing.Point(203, 476)
		Me.lblOPenHelpFile.Margin = New System.Windows.Forms.Padding(0)
		Me.lblOPenHelpFile.Name = "lblOPenHelpFile"
		Me.lblOPenHelpFile.Size = New System.Drawing.Size(53, 18)
		Me.lblOPenHelpFile.TabIndex = 14
		Me.lblOPenHelpFile.TabStop = True
		Me.lblOPenHelpFile.Text = "Click here"
		Me.lblOPenHelpFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(3, 476)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(206, 18)
		Me.Label1.TabIndex = 15
		Me.Label1.Text = "For more information about Scan Profiles (Computers),"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'tmrExpand
		'
		Me.tmrExpand.Interval = 20
		'
		'frmScanProfileMgr
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(422, 343)
		Me.Controls.Add(Me.lblOPenHelpFile)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.txtDescription)
		Me.Controls.Add(Me.cmdAbout)
		Me.Controls.Add(Me.pbUP)
		Me.Controls.Add(Me.pbDown)
		Me.Controls.Add(Me.cmdPreview)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.fraSeperater)
		Me.Controls.Add(Me.cmdEdit)
		Me.Controls.Add(Me.cmdDelete)
		Me.Controls.Add(Me.cmdNew)
		Me.Controls.Add(Me.cmdApply)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.lstProfiles)
		Me.Controls.Add(Me.lblBanner)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmScanProfileMgr"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Scan Profile Manager (Computers)"
		CType(Me.pbDown, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbUP, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents pbDown As System.Windows.Forms.PictureBox
	Public WithEvents pbUP As System.Windows.Forms.PictureBox
	Public WithEvents cmdAbout As System.Windows.Forms.Button
	Public WithEvents txtDescription As System.Windows.Forms.TextBox
    Public WithEvents lblOPenHelpFile As System.Windows.Forms.LinkLabel
	Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents tmrExpand As System.Windows.Forms.Timer
#End Region 
End Class
