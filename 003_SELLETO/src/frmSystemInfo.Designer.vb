<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSystemInfo
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.MdiParent = mdiARK
        mdiARK.Show()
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
    Public WithEvents lblBanner As System.Windows.Forms.Label
    Public WithEvents fraBanner As System.Windows.Forms.Panel
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents FraDescription As System.Windows.Forms.Panel
    Public WithEvents FraBack As System.Windows.Forms.Panel
    Public WithEvents tvwEnterprise As System.Windows.Forms.TreeView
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
    Public WithEvents _tbrTools_Button12 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents exportplus As System.Windows.Forms.ToolStripButton
    Public WithEvents _tbrTools_Button14 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents printplus As System.Windows.Forms.ToolStripButton
    Public WithEvents _tbrTools_Button16 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents applyprofile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents clearprofile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents favorites As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents tbrTools As System.Windows.Forms.ToolStrip
    Public WithEvents PannelRes As System.Windows.Forms.PictureBox
    'Note: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSystemInfo))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraBanner = New System.Windows.Forms.Panel
        Me.lblBanner = New System.Windows.Forms.Label
        Me.FraBack = New System.Windows.Forms.Panel
        Me.FraDescription = New System.Windows.Forms.Panel
        Me.lblDescription = New System.Windows.Forms.Label
        Me.Grd1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tabSub = New System.Windows.Forms.TabControl
        Me.diskshare = New System.Windows.Forms.TabPage
        Me.disks = New System.Windows.Forms.TabPage
        Me.printshare = New System.Windows.Forms.TabPage
        Me.use = New System.Windows.Forms.TabPage
        Me.repl = New System.Windows.Forms.TabPage
        Me.openfiles = New System.Windows.Forms.TabPage
        Me.datasrc = New System.Windows.Forms.TabPage
        Me.schedule = New System.Windows.Forms.TabPage
        Me.othershare = New System.Windows.Forms.TabPage
        Me.tabMode = New System.Windows.Forms.TabControl
        Me.props = New System.Windows.Forms.TabPage
        Me.appinstalled = New System.Windows.Forms.TabPage
        Me.tvwEnterprise = New System.Windows.Forms.TreeView
        Me.tbrTools = New System.Windows.Forms.ToolStrip
        Me.refreshex = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button2 = New System.Windows.Forms.ToolStripSeparator
        Me.preview = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button4 = New System.Windows.Forms.ToolStripSeparator
        Me.print = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button6 = New System.Windows.Forms.ToolStripSeparator
        Me.export = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button8 = New System.Windows.Forms.ToolStripSeparator
        Me.filter = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button10 = New System.Windows.Forms.ToolStripSeparator
        Me.customize = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button12 = New System.Windows.Forms.ToolStripSeparator
        Me.exportplus = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button14 = New System.Windows.Forms.ToolStripSeparator
        Me.printplus = New System.Windows.Forms.ToolStripButton
        Me._tbrTools_Button16 = New System.Windows.Forms.ToolStripSeparator
        Me.favorites = New System.Windows.Forms.ToolStripDropDownButton
        Me.applyprofile = New System.Windows.Forms.ToolStripMenuItem
        Me.clearprofile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.email = New System.Windows.Forms.ToolStripButton
        Me.find = New System.Windows.Forms.ToolStripButton
        Me.txtFind = New System.Windows.Forms.ToolStripTextBox
        Me.lblFind = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.PannelRes = New System.Windows.Forms.PictureBox
        Me.fraBanner.SuspendLayout()
        Me.FraBack.SuspendLayout()
        Me.FraDescription.SuspendLayout()
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSub.SuspendLayout()
        Me.tabMode.SuspendLayout()
        Me.tbrTools.SuspendLayout()
        CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraBanner
        '
        Me.fraBanner.BackColor = System.Drawing.SystemColors.Info
        Me.fraBanner.Controls.Add(Me.lblBanner)
        Me.fraBanner.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraBanner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanner.Location = New System.Drawing.Point(2, 26)
        Me.fraBanner.Name = "fraBanner"
        Me.fraBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBanner.Size = New System.Drawing.Size(665, 17)
        Me.fraBanner.TabIndex = 10
        '
        'lblBanner
        '
        Me.lblBanner.BackColor = System.Drawing.Color.Transparent
        Me.lblBanner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBanner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanner.Location = New System.Drawing.Point(4, 2)
        Me.lblBanner.Name = "lblBanner"
        Me.lblBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBanner.Size = New System.Drawing.Size(659, 13)
        Me.lblBanner.TabIndex = 4
        Me.lblBanner.Text = "Testing"
        '
        'FraBack
        '
        Me.FraBack.BackColor = System.Drawing.SystemColors.Control
        Me.FraBack.Controls.Add(Me.FraDescription)
        Me.FraBack.Controls.Add(Me.Grd1)
        Me.FraBack.Controls.Add(Me.tabSub)
        Me.FraBack.Controls.Add(Me.tabMode)
        Me.FraBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.FraBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraBack.Location = New System.Drawing.Point(182, 50)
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
        Me.FraDescription.Location = New System.Drawing.Point(14, 178)
        Me.FraDescription.Name = "FraDescription"
        Me.FraDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraDescription.Size = New System.Drawing.Size(367, 41)
        Me.FraDescription.TabIndex = 7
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
        Me.lblDescription.TabIndex = 8
        Me.lblDescription.Text = "[No Data Available]"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Grd1
        '
        Me.Grd1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Grd1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grd1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.Grd1.Location = New System.Drawing.Point(6, 44)
        Me.Grd1.Name = "Grd1"
        Me.Grd1.ReadOnly = True
        Me.Grd1.RowHeadersVisible = False
        Me.Grd1.Size = New System.Drawing.Size(471, 287)
        Me.Grd1.TabIndex = 3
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
        'tabSub
        '
        Me.tabSub.Controls.Add(Me.diskshare)
        Me.tabSub.Controls.Add(Me.disks)
        Me.tabSub.Controls.Add(Me.printshare)
        Me.tabSub.Controls.Add(Me.use)
        Me.tabSub.Controls.Add(Me.repl)
        Me.tabSub.Controls.Add(Me.openfiles)
        Me.tabSub.Controls.Add(Me.datasrc)
        Me.tabSub.Controls.Add(Me.schedule)
        Me.tabSub.Controls.Add(Me.othershare)
        Me.tabSub.Location = New System.Drawing.Point(4, 22)
        Me.tabSub.Name = "tabSub"
        Me.tabSub.SelectedIndex = 0
        Me.tabSub.Size = New System.Drawing.Size(476, 312)
        Me.tabSub.TabIndex = 6
        '
        'diskshare
        '
        Me.diskshare.Location = New System.Drawing.Point(4, 23)
        Me.diskshare.Name = "diskshare"
        Me.diskshare.Padding = New System.Windows.Forms.Padding(3)
        Me.diskshare.Size = New System.Drawing.Size(468, 285)
        Me.diskshare.TabIndex = 0
        Me.diskshare.Tag = "diskshare"
        Me.diskshare.Text = "  Shares  "
        Me.diskshare.UseVisualStyleBackColor = True
        '
        'disks
        '
        Me.disks.Location = New System.Drawing.Point(4, 23)
        Me.disks.Name = "disks"
        Me.disks.Padding = New System.Windows.Forms.Padding(3)
        Me.disks.Size = New System.Drawing.Size(468, 285)
        Me.disks.TabIndex = 1
        Me.disks.Tag = "disks"
        Me.disks.Text = "  Disks  "
        Me.disks.UseVisualStyleBackColor = True
        '
        'printshare
        '
        Me.printshare.Location = New System.Drawing.Point(4, 23)
        Me.printshare.Name = "printshare"
        Me.printshare.Size = New System.Drawing.Size(468, 285)
        Me.printshare.TabIndex = 2
        Me.printshare.Tag = "printshare"
        Me.printshare.Text = "  Printers  "
        Me.printshare.UseVisualStyleBackColor = True
        '
        'use
        '
        Me.use.Location = New System.Drawing.Point(4, 23)
        Me.use.Name = "use"
        Me.use.Size = New System.Drawing.Size(468, 285)
        Me.use.TabIndex = 3
        Me.use.Tag = "use"
        Me.use.Text = "  Current Sessions  "
        Me.use.UseVisualStyleBackColor = True
        '
        'repl
        '
        Me.repl.Location = New System.Drawing.Point(4, 23)
        Me.repl.Name = "repl"
        Me.repl.Size = New System.Drawing.Size(468, 285)
        Me.repl.TabIndex = 4
        Me.repl.Tag = "repl"
        Me.repl.Text = "  Replication  "
        Me.repl.UseVisualStyleBackColor = True
        '
        'openfiles
        '
        Me.openfiles.Location = New System.Drawing.Point(4, 23)
        Me.openfiles.Name = "openfiles"
        Me.openfiles.Size = New System.Drawing.Size(468, 285)
        Me.openfiles.TabIndex = 5
        Me.openfiles.Tag = "openfiles"
        Me.openfiles.Text = "  Open Files  "
        Me.openfiles.UseVisualStyleBackColor = True
        '
        'datasrc
        '
        Me.datasrc.Location = New System.Drawing.Point(4, 23)
        Me.datasrc.Name = "datasrc"
        Me.datasrc.Size = New System.Drawing.Size(468, 285)
        Me.datasrc.TabIndex = 6
        Me.datasrc.Tag = "datasrc"
        Me.datasrc.Text = "  Data Sources  "
        Me.datasrc.UseVisualStyleBackColor = True
        '
        'schedule
        '
        Me.schedule.Location = New System.Drawing.Point(4, 23)
        Me.schedule.Name = "schedule"
        Me.schedule.Size = New System.Drawing.Size(468, 285)
        Me.schedule.TabIndex = 7
        Me.schedule.Tag = "schedule"
        Me.schedule.Text = "  Scheduled Tasks  "
        Me.schedule.UseVisualStyleBackColor = True
        '
        'othershare
        '
        Me.othershare.Location = New System.Drawing.Point(4, 23)
        Me.othershare.Name = "othershare"
        Me.othershare.Size = New System.Drawing.Size(468, 285)
        Me.othershare.TabIndex = 8
        Me.othershare.Tag = "othershare"
        Me.othershare.Text = "  Others   "
        Me.othershare.UseVisualStyleBackColor = True
        '
        'tabMode
        '
        Me.tabMode.Controls.Add(Me.props)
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
        Me.props.Text = "  System Summary  "
        Me.props.UseVisualStyleBackColor = True
        '
        'appinstalled
        '
        Me.appinstalled.Location = New System.Drawing.Point(4, 23)
        Me.appinstalled.Name = "appinstalled"
        Me.appinstalled.Padding = New System.Windows.Forms.Padding(3)
        Me.appinstalled.Size = New System.Drawing.Size(478, 315)
        Me.appinstalled.TabIndex = 1
        Me.appinstalled.Tag = "appinstalled"
        Me.appinstalled.Text = "  Applications Installed  "
        Me.appinstalled.UseVisualStyleBackColor = True
        '
        'tvwEnterprise
        '
        Me.tvwEnterprise.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwEnterprise.HideSelection = False
        Me.tvwEnterprise.Indent = 24
        Me.tvwEnterprise.ItemHeight = 20
        Me.tvwEnterprise.Location = New System.Drawing.Point(2, 48)
        Me.tvwEnterprise.Name = "tvwEnterprise"
        Me.tvwEnterprise.Size = New System.Drawing.Size(178, 343)
        Me.tvwEnterprise.TabIndex = 0
        '
        'tbrTools
        '
        Me.tbrTools.BackColor = System.Drawing.SystemColors.Control
        Me.tbrTools.CanOverflow = False
        Me.tbrTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.refreshex, Me._tbrTools_Button2, Me.preview, Me._tbrTools_Button4, Me.print, Me._tbrTools_Button6, Me.export, Me._tbrTools_Button8, Me.filter, Me._tbrTools_Button10, Me.customize, Me._tbrTools_Button12, Me.exportplus, Me._tbrTools_Button14, Me.printplus, Me._tbrTools_Button16, Me.favorites, Me.ToolStripSeparator1, Me.email, Me.find, Me.txtFind, Me.lblFind, Me.ToolStripSeparator2})
        Me.tbrTools.Location = New System.Drawing.Point(0, 0)
        Me.tbrTools.Name = "tbrTools"
        Me.tbrTools.Size = New System.Drawing.Size(667, 25)
        Me.tbrTools.TabIndex = 9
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
        Me.preview.Size = New System.Drawing.Size(81, 22)
        Me.preview.Tag = "preview"
        Me.preview.Text = "Print / Preview"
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
        Me.print.Size = New System.Drawing.Size(33, 22)
        Me.print.Tag = "print"
        Me.print.Text = "Print"
        Me.print.ToolTipText = "Print"
        Me.print.Visible = False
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
        '_tbrTools_Button12
        '
        Me._tbrTools_Button12.Name = "_tbrTools_Button12"
        Me._tbrTools_Button12.Size = New System.Drawing.Size(6, 25)
        Me._tbrTools_Button12.Visible = False
        '
        'exportplus
        '
        Me.exportplus.ForeColor = System.Drawing.Color.Red
        Me.exportplus.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.exportplus.Name = "exportplus"
        Me.exportplus.Size = New System.Drawing.Size(23, 22)
        Me.exportplus.Tag = "exportplus"
        Me.exportplus.ToolTipText = "Export Plus"
        Me.exportplus.Visible = False
        '
        '_tbrTools_Button14
        '
        Me._tbrTools_Button14.Name = "_tbrTools_Button14"
        Me._tbrTools_Button14.Size = New System.Drawing.Size(6, 25)
        Me._tbrTools_Button14.Visible = False
        '
        'printplus
        '
        Me.printplus.ForeColor = System.Drawing.Color.Red
        Me.printplus.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.printplus.Name = "printplus"
        Me.printplus.Size = New System.Drawing.Size(23, 22)
        Me.printplus.Tag = "printplus"
        Me.printplus.ToolTipText = "Print Plus"
        Me.printplus.Visible = False
        '
        '_tbrTools_Button16
        '
        Me._tbrTools_Button16.Name = "_tbrTools_Button16"
        Me._tbrTools_Button16.Size = New System.Drawing.Size(6, 25)
        Me._tbrTools_Button16.Visible = False
        '
        'favorites
        '
        Me.favorites.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.applyprofile, Me.clearprofile})
        Me.favorites.ForeColor = System.Drawing.Color.Red
        Me.favorites.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.favorites.Name = "favorites"
        Me.favorites.Size = New System.Drawing.Size(81, 22)
        Me.favorites.Tag = "favorites"
        Me.favorites.Text = "Scan Profiles"
        Me.favorites.ToolTipText = "Scan Profiles"
        Me.favorites.Visible = False
        '
        'applyprofile
        '
        Me.applyprofile.Name = "applyprofile"
        Me.applyprofile.Size = New System.Drawing.Size(157, 22)
        Me.applyprofile.Text = "Apply Profile..."
        '
        'clearprofile
        '
        Me.clearprofile.Name = "clearprofile"
        Me.clearprofile.Size = New System.Drawing.Size(157, 22)
        Me.clearprofile.Text = "Clear Profile"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'email
        '
        Me.email.ForeColor = System.Drawing.Color.Red
        Me.email.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.email.ImageTransparentColor = System.Drawing.Color.White
        Me.email.Name = "email"
        Me.email.Size = New System.Drawing.Size(39, 22)
        Me.email.Tag = "email"
        Me.email.Text = "E-mail"
        '
        'find
        '
        Me.find.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.find.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.find.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.find.Name = "find"
        Me.find.Size = New System.Drawing.Size(23, 22)
        Me.find.Tag = "find"
        Me.find.Text = "ToolStripButton1"
        '
        'txtFind
        '
        Me.txtFind.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(100, 25)
        '
        'lblFind
        '
        Me.lblFind.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(27, 22)
        Me.lblFind.Text = "Find"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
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
        Me.PannelRes.TabIndex = 5
        Me.PannelRes.TabStop = False
        '
        'frmSystemInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(667, 343)
        Me.Controls.Add(Me.fraBanner)
        Me.Controls.Add(Me.FraBack)
        Me.Controls.Add(Me.tvwEnterprise)
        Me.Controls.Add(Me.tbrTools)
        Me.Controls.Add(Me.PannelRes)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmSystemInfo"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Tag = "Resource"
        Me.Text = "System Information"
        Me.fraBanner.ResumeLayout(False)
        Me.FraBack.ResumeLayout(False)
        Me.FraDescription.ResumeLayout(False)
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSub.ResumeLayout(False)
        Me.tabMode.ResumeLayout(False)
        Me.tbrTools.ResumeLayout(False)
        Me.tbrTools.PerformLayout()
        CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tabMode As System.Windows.Forms.TabControl
    Public WithEvents props As System.Windows.Forms.TabPage
    Public WithEvents appinstalled As System.Windows.Forms.TabPage
    Public WithEvents tabSub As System.Windows.Forms.TabControl
    Friend WithEvents diskshare As System.Windows.Forms.TabPage
    Friend WithEvents disks As System.Windows.Forms.TabPage
    Friend WithEvents printshare As System.Windows.Forms.TabPage
    Friend WithEvents use As System.Windows.Forms.TabPage
    Friend WithEvents repl As System.Windows.Forms.TabPage
    Friend WithEvents openfiles As System.Windows.Forms.TabPage
    Friend WithEvents datasrc As System.Windows.Forms.TabPage
    Friend WithEvents schedule As System.Windows.Forms.TabPage
    Friend WithEvents othershare As System.Windows.Forms.TabPage
    Public WithEvents Grd1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents email As System.Windows.Forms.ToolStripButton
    Public WithEvents find As System.Windows.Forms.ToolStripButton
    Public WithEvents txtFind As System.Windows.Forms.ToolStripTextBox
    Public WithEvents lblFind As System.Windows.Forms.ToolStripLabel
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
#End Region
End Class
