<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDomains
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.MdiParent = SELLETO.mdiARK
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
	Public WithEvents refreshex As System.Windows.Forms.ToolStripButton
	Public WithEvents _tbrTools_Button2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents preview As System.Windows.Forms.ToolStripButton
	Public WithEvents _tbrTools_Button4 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents print As System.Windows.Forms.ToolStripButton
	Public WithEvents _tbrTools_Button6 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents export As System.Windows.Forms.ToolStripButton
	Public WithEvents _tbrTools_Button8 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents filter As System.Windows.Forms.ToolStripButton
	Public WithEvents _tbrTools_Button10 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents customize As System.Windows.Forms.ToolStripButton
	Public WithEvents tbrTools As System.Windows.Forms.ToolStrip
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents FraDescription As System.Windows.Forms.Panel
	Public WithEvents FraBack As System.Windows.Forms.Panel
	Public WithEvents tvwEnterprise As System.Windows.Forms.TreeView
	Public WithEvents PannelRes As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDomains))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.tbrTools = New System.Windows.Forms.ToolStrip
		Me.refreshex = New System.Windows.Forms.ToolStripButton
		Me._tbrTools_Button2 = New System.Windows.Forms.ToolStripSeparator
		Me.preview = New System.Windows.Forms.ToolStripButton
		Me._tbrTools_Button4 = New System.Windows.Forms.ToolStripSeparator
		Me.print = New System.Windows.Forms.ToolStripButton
		Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
		Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
		Me._tbrTools_Button6 = New System.Windows.Forms.ToolStripSeparator
		Me.export = New System.Windows.Forms.ToolStripButton
		Me._tbrTools_Button8 = New System.Windows.Forms.ToolStripSeparator
		Me.filter = New System.Windows.Forms.ToolStripButton
		Me._tbrTools_Button10 = New System.Windows.Forms.ToolStripSeparator
		Me.customize = New System.Windows.Forms.ToolStripButton
		Me._tbrTools_Button11 = New System.Windows.Forms.ToolStripSeparator
		Me.email = New System.Windows.Forms.ToolStripButton
		Me.find = New System.Windows.Forms.ToolStripButton
		Me.txtFind = New System.Windows.Forms.ToolStripTextBox
		Me.lblfind = New System.Windows.Forms.ToolStripLabel
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.FraBack = New System.Windows.Forms.Panel
		Me.FraDescription = New System.Windows.Forms.Panel
		Me.lblDescription = New System.Windows.Forms.Label
		Me.Grd1 = New System.Windows.Forms.DataGridView
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.tabMode = New System.Windows.Forms.TabControl
		Me.props = New System.Windows.Forms.TabPage
		Me.scales = New System.Windows.Forms.TabPage
		Me.diskshare = New System.Windows.Forms.TabPage
		Me.appinstalled = New System.Windows.Forms.TabPage
		Me.tvwEnterprise = New System.Windows.Forms.TreeView
		Me.PannelRes = New System.Windows.Forms.PictureBox
		Me.tbrTools.SuspendLayout()
		Me.FraBack.SuspendLayout()
		Me.FraDescription.SuspendLayout()
		CType(Me.Grd1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabMode.SuspendLayout()
		CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tbrTools
		'
		Me.tbrTools.BackColor = System.Drawing.SystemColors.Control
		Me.tbrTools.CanOverflow = False
		Me.tbrTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.refreshex, Me._tbrTools_Button2, Me.preview, Me._tbrTools_Button4, Me.print, Me.ToolStripSeparator4, Me.ToolStripSeparator3, Me.ToolStripButton2, Me.ToolStripSeparator2, Me.ToolStripButton1, Me._tbrTools_Button6, Me.export, Me._tbrTools_Button8, Me.filter, Me._tbrTools_Button10, Me.customize, Me._tbrTools_Button11, Me.email, Me.find, Me.txtFind, Me.lblfind, Me.ToolStripSeparator1})
		Me.tbrTools.Location = New System.Drawing.Point(0, 0)
		Me.tbrTools.Name = "tbrTools"
		Me.tbrTools.Size = New System.Drawing.Size(667, 25)
		Me.tbrTools.TabIndex = 7
		'
		'refreshex
		'
		Me.refreshex.ForeColor = System.Drawing.Color.Red
		Me.refreshex.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.refreshex.Name = "refreshex"
		Me.refreshex.Size = New System.Drawing.Size(49, 22)
		Me.refreshex.Tag = "refresh"
		Me.refreshex.Text = "Refresh"
		Me.refreshex.ToolTipText = "Refresh"
		'
		'_tbrTools_Button2
		'
		Me._tbrTools_Button2.Name = "_tbrTools_Button2"
		Me._tbrTools_Button2.Size = New System.Drawing.Size(6, 25)
		'
		'preview
		'
		Me.preview.ForeColor = System.Drawing.Color.Red
		Me.preview.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.preview.Name = "preview"
		Me.preview.Size = New System.Drawing.Size(75, 22)
		Me.preview.Tag = "preview"
		Me.preview.Text = "Print/Preview"
		Me.preview.ToolTipText = "Preview"
		'
		'_tbrTools_Button4
		'
		Me._tbrTools_Button4.Name = "_tbrTools_Button4"
		Me._tbrTools_Button4.Size = New System.Drawing.Size(6, 25)
		'
		'print
		'
		Me.print.ForeColor = System.Drawing.Color.Red
		Me.print.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.print.Name = "print"
		Me.print.Size = New System.Drawing.Size(23, 22)
		Me.print.Tag = "print"
		Me.print.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.print.ToolTipText = "Print"
		Me.print.Visible = False
		'
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
		Me.ToolStripSeparator4.Visible = False
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
		Me.ToolStripSeparator3.Visible = False
		'
		'ToolStripButton2
		'
		Me.ToolStripButton2.ForeColor = System.Drawing.Color.Red
		Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.ToolStripButton2.Name = "ToolStripButton2"
		Me.ToolStripButton2.Size = New System.Drawing.Size(75, 22)
		Me.ToolStripButton2.Tag = "preview"
		Me.ToolStripButton2.Text = "Print/Preview"
		Me.ToolStripButton2.ToolTipText = "Preview"
		Me.ToolStripButton2.Visible = False
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		Me.ToolStripSeparator2.Visible = False
		'
		'ToolStripButton1
		'
		Me.ToolStripButton1.ForeColor = System.Drawing.Color.Red
		Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.ToolStripButton1.Name = "ToolStripButton1"
		Me.ToolStripButton1.Size = New System.Drawing.Size(49, 22)
		Me.ToolStripButton1.Tag = "refresh"
		Me.ToolStripButton1.Text = "Refresh"
		Me.ToolStripButton1.ToolTipText = "Refresh"
		Me.ToolStripButton1.Visible = False
		'
		'_tbrTools_Button6
		'
		Me._tbrTools_Button6.Name = "_tbrTools_Button6"
		Me._tbrTools_Button6.Size = New System.Drawing.Size(6, 25)
		Me._tbrTools_Button6.Visible = False
		'
		'export
		'
		Me.export.ForeColor = System.Drawing.Color.Red
		Me.export.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.export.Name = "export"
		Me.export.Size = New System.Drawing.Size(43, 22)
		Me.export.Tag = "export"
		Me.export.Text = "Export"
		Me.export.ToolTipText = "Export"
		'
		'_tbrTools_Button8
		'
		Me._tbrTools_Button8.Name = "_tbrTools_Button8"
		Me._tbrTools_Button8.Size = New System.Drawing.Size(6, 25)
		'
		'filter
		'
		Me.filter.ForeColor = System.Drawing.Color.Red
		Me.filter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.filter.Name = "filter"
		Me.filter.Size = New System.Drawing.Size(35, 22)
		Me.filter.Tag = "filter"
		Me.filter.Text = "Filter"
		Me.filter.ToolTipText = "Filter"
		'
		'_tbrTools_Button10
		'
		Me._tbrTools_Button10.Name = "_tbrTools_Button10"
		Me._tbrTools_Button10.Size = New System.Drawing.Size(6, 25)
		'
		'customize
		'
		Me.customize.ForeColor = System.Drawing.Color.Red
		Me.customize.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.customize.Name = "customize"
		Me.customize.Size = New System.Drawing.Size(60, 22)
		Me.customize.Tag = "customize"
		Me.customize.Text = "Customize"
		Me.customize.ToolTipText = "Customize"
		'
		'_tbrTools_Button11
		'
		Me._tbrTools_Button11.Name = "_tbrTools_Button11"
		Me._tbrTools_Button11.Size = New System.Drawing.Size(6, 25)
		'
		'email
		'
		Me.email.ForeColor = System.Drawing.Color.Red
		Me.email.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.email.Name = "email"
		Me.email.Size = New System.Drawing.Size(39, 22)
		Me.email.Tag = "email"
		Me.email.Text = "E-mail"
		Me.email.ToolTipText = "E-Mail"
		'
		'find
		'
		Me.find.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
		Me.find.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.find.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.find.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.find.Name = "find"
		Me.find.Size = New System.Drawing.Size(23, 22)
		Me.find.Tag = "find"
		'
		'txtFind
		'
		Me.txtFind.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
		Me.txtFind.Name = "txtFind"
		Me.txtFind.Size = New System.Drawing.Size(100, 25)
		'
		'lblfind
		'
		Me.lblfind.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
		Me.lblfind.Name = "lblfind"
		Me.lblfind.Size = New System.Drawing.Size(27, 22)
		Me.lblfind.Text = "Find"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'FraBack
		'
		Me.FraBack.BackColor = System.Drawing.SystemColors.Control
		Me.FraBack.Controls.Add(Me.FraDescription)
		Me.FraBack.Controls.Add(Me.Grd1)
		Me.FraBack.Controls.Add(Me.tabMode)
		Me.FraBack.Cursor = System.Windows.Forms.Cursors.Default
		Me.FraBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraBack.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraBack.Location = New System.Drawing.Point(182, 26)
		Me.FraBack.Name = "FraBack"
		Me.FraBack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraBack.Size = New System.Drawing.Size(489, 343)
		Me.FraBack.TabIndex = 1
		'
		'FraDescription
		'
		Me.FraDescription.BackColor = System.Drawing.SystemColors.Control
		Me.FraDescription.Controls.Add(Me.lblDescription)
		Me.FraDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.FraDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraDescription.Location = New System.Drawing.Point(34, 164)
		Me.FraDescription.Name = "FraDescription"
		Me.FraDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraDescription.Size = New System.Drawing.Size(367, 41)
		Me.FraDescription.TabIndex = 5
		Me.FraDescription.Visible = False
		'
		'lblDescription
		'
		Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescription.Location = New System.Drawing.Point(6, 14)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDescription.Size = New System.Drawing.Size(359, 19)
		Me.lblDescription.TabIndex = 6
		Me.lblDescription.Text = "[No Data Available]"
		Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Grd1
		'
		Me.Grd1.AllowUserToAddRows = False
		Me.Grd1.AllowUserToResizeRows = False
		Me.Grd1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.Grd1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
		Me.Grd1.Location = New System.Drawing.Point(2, 22)
		Me.Grd1.Name = "Grd1"
		Me.Grd1.ReadOnly = True
		Me.Grd1.RowHeadersVisible = False
		Me.Grd1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.Grd1.Size = New System.Drawing.Size(481, 315)
		Me.Grd1.TabIndex = 3
		'
		'Column1
		'
		Me.Column1.HeaderText = "Column1"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		Me.Column1.Width = 239
		'
		'Column2
		'
		Me.Column2.HeaderText = "Column2"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = True
		Me.Column2.Width = 239
		'
		'tabMode
		'
		Me.tabMode.Controls.Add(Me.props)
		Me.tabMode.Controls.Add(Me.scales)
		Me.tabMode.Controls.Add(Me.diskshare)
		Me.tabMode.Controls.Add(Me.appinstalled)
		Me.tabMode.Location = New System.Drawing.Point(0, 0)
		Me.tabMode.Name = "tabMode"
		Me.tabMode.SelectedIndex = 0
		Me.tabMode.Size = New System.Drawing.Size(486, 342)
		Me.tabMode.TabIndex = 2
		'
		'props
		'
		Me.props.Location = New System.Drawing.Point(4, 23)
		Me.props.Name = "props"
		Me.props.Padding = New System.Windows.Forms.Padding(3)
		Me.props.Size = New System.Drawing.Size(478, 315)
		Me.props.TabIndex = 0
		Me.props.Tag = "props"
		Me.props.Text = "Summary   "
		Me.props.UseVisualStyleBackColor = True
		'
		'scales
		'
		Me.scales.Location = New System.Drawing.Point(4, 23)
		Me.scales.Name = "scales"
		Me.scales.Padding = New System.Windows.Forms.Padding(3)
		Me.scales.Size = New System.Drawing.Size(478, 315)
		Me.scales.TabIndex = 1
		Me.scales.Tag = "scales"
		Me.scales.Text = "Trust  "
		Me.scales.UseVisualStyleBackColor = True
		'
		'diskshare
		'
		Me.diskshare.Location = New System.Drawing.Point(4, 23)
		Me.diskshare.Name = "diskshare"
		Me.diskshare.Size = New System.Drawing.Size(478, 315)
		Me.diskshare.TabIndex = 2
		Me.diskshare.Tag = "diskshare"
		Me.diskshare.Text = " Shares"
		Me.diskshare.UseVisualStyleBackColor = True
		'
		'appinstalled
		'
		Me.appinstalled.Location = New System.Drawing.Point(4, 23)
		Me.appinstalled.Name = "appinstalled"
		Me.appinstalled.Size = New System.Drawing.Size(478, 315)
		Me.appinstalled.TabIndex = 3
		Me.appinstalled.Tag = "appinstalled"
		Me.appinstalled.Text = "Applications"
		Me.appinstalled.UseVisualStyleBackColor = True
		'
		'tvwEnterprise
		'
		Me.tvwEnterprise.CausesValidation = False
		Me.tvwEnterprise.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwEnterprise.HideSelection = False
		Me.tvwEnterprise.Indent = 20
		Me.tvwEnterprise.ItemHeight = 20
		Me.tvwEnterprise.Location = New System.Drawing.Point(2, 26)
		Me.tvwEnterprise.Name = "tvwEnterprise"
		Me.tvwEnterprise.Size = New System.Drawing.Size(178, 343)
		Me.tvwEnterprise.TabIndex = 0
		'
		'PannelRes
		'
		Me.PannelRes.BackColor = System.Drawing.SystemColors.Control
		Me.PannelRes.Cursor = System.Windows.Forms.Cursors.SizeWE
		Me.PannelRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PannelRes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.PannelRes.Location = New System.Drawing.Point(178, -2)
		Me.PannelRes.Name = "PannelRes"
		Me.PannelRes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.PannelRes.Size = New System.Drawing.Size(1, 345)
		Me.PannelRes.TabIndex = 4
		Me.PannelRes.TabStop = False
		'
		'frmDomains
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(667, 343)
		Me.Controls.Add(Me.tbrTools)
		Me.Controls.Add(Me.FraBack)
		Me.Controls.Add(Me.tvwEnterprise)
		Me.Controls.Add(Me.PannelRes)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "frmDomains"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
		Me.Text = "Domains"
		Me.tbrTools.ResumeLayout(False)
		Me.tbrTools.PerformLayout()
		Me.FraBack.ResumeLayout(False)
		Me.FraDescription.ResumeLayout(False)
		CType(Me.Grd1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tabMode.ResumeLayout(False)
		CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents tabMode As System.Windows.Forms.TabControl
	Public WithEvents props As System.Windows.Forms.TabPage
	Public WithEvents scales As System.Windows.Forms.TabPage
	Public WithEvents diskshare As System.Windows.Forms.TabPage
	Public WithEvents appinstalled As System.Windows.Forms.TabPage
	Public WithEvents Grd1 As System.Windows.Forms.DataGridView
	Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents _tbrTools_Button11 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents email As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents txtFind As System.Windows.Forms.ToolStripTextBox
	Public WithEvents find As System.Windows.Forms.ToolStripButton
	Public WithEvents lblfind As System.Windows.Forms.ToolStripLabel
	Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
	Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
#End Region
End Class
