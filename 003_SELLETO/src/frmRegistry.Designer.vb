<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRegistry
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
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents FraDescription As System.Windows.Forms.Panel
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents optValue2 As System.Windows.Forms.RadioButton
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents cmbkey As System.Windows.Forms.ComboBox
    Public WithEvents cmbPermType As System.Windows.Forms.ComboBox
    Public WithEvents CmbRoot As System.Windows.Forms.ComboBox
    Public WithEvents optValue1 As System.Windows.Forms.RadioButton
    Public WithEvents optValue0 As System.Windows.Forms.RadioButton
    Public WithEvents picBack As System.Windows.Forms.Panel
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
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistry))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FraBack = New System.Windows.Forms.Panel
        Me.FraDescription = New System.Windows.Forms.Panel
        Me.lblDescription = New System.Windows.Forms.Label
        Me.Grd1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.picBack = New System.Windows.Forms.Panel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.optValue2 = New System.Windows.Forms.RadioButton
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.cmbkey = New System.Windows.Forms.ComboBox
        Me.cmbPermType = New System.Windows.Forms.ComboBox
        Me.CmbRoot = New System.Windows.Forms.ComboBox
        Me.optValue1 = New System.Windows.Forms.RadioButton
        Me.optValue0 = New System.Windows.Forms.RadioButton
        Me.tabMode = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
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
        Me.email = New System.Windows.Forms.ToolStripButton
        Me.find = New System.Windows.Forms.ToolStripButton
        Me.txtFind = New System.Windows.Forms.ToolStripTextBox
        Me.lblFind = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PannelRes = New System.Windows.Forms.PictureBox
        Me.FraBack.SuspendLayout()
        Me.FraDescription.SuspendLayout()
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBack.SuspendLayout()
        Me.tabMode.SuspendLayout()
        Me.tbrTools.SuspendLayout()
        CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraBack
        '
        Me.FraBack.BackColor = System.Drawing.SystemColors.Control
        Me.FraBack.Controls.Add(Me.FraDescription)
        Me.FraBack.Controls.Add(Me.Grd1)
        Me.FraBack.Controls.Add(Me.picBack)
        Me.FraBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.FraBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraBack.Location = New System.Drawing.Point(182, 26)
        Me.FraBack.Name = "FraBack"
        Me.FraBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraBack.Size = New System.Drawing.Size(581, 343)
        Me.FraBack.TabIndex = 9
        '
        'FraDescription
        '
        Me.FraDescription.BackColor = System.Drawing.SystemColors.Control
        Me.FraDescription.Controls.Add(Me.lblDescription)
        Me.FraDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.FraDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDescription.Location = New System.Drawing.Point(54, 170)
        Me.FraDescription.Name = "FraDescription"
        Me.FraDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraDescription.Size = New System.Drawing.Size(367, 41)
        Me.FraDescription.TabIndex = 14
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
        Me.lblDescription.TabIndex = 15
        Me.lblDescription.Text = "[No Data Available]"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Grd1
        '
        Me.Grd1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Grd1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grd1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.Grd1.Location = New System.Drawing.Point(0, 52)
        Me.Grd1.Name = "Grd1"
        Me.Grd1.ReadOnly = True
        Me.Grd1.RowHeadersVisible = False
        Me.Grd1.Size = New System.Drawing.Size(579, 289)
        Me.Grd1.TabIndex = 15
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
        'picBack
        '
        Me.picBack.BackColor = System.Drawing.SystemColors.Control
        Me.picBack.Controls.Add(Me.cmdOK)
        Me.picBack.Controls.Add(Me.optValue2)
        Me.picBack.Controls.Add(Me.cmdBrowse)
        Me.picBack.Controls.Add(Me.cmbkey)
        Me.picBack.Controls.Add(Me.cmbPermType)
        Me.picBack.Controls.Add(Me.CmbRoot)
        Me.picBack.Controls.Add(Me.optValue1)
        Me.picBack.Controls.Add(Me.optValue0)
        Me.picBack.Controls.Add(Me.tabMode)
        Me.picBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBack.Location = New System.Drawing.Point(2, 2)
        Me.picBack.Name = "picBack"
        Me.picBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBack.Size = New System.Drawing.Size(559, 45)
        Me.picBack.TabIndex = 12
        Me.picBack.TabStop = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(516, 24)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(33, 21)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&Go"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'optValue2
        '
        Me.optValue2.BackColor = System.Drawing.SystemColors.Control
        Me.optValue2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optValue2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValue2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValue2.Location = New System.Drawing.Point(345, 27)
        Me.optValue2.Name = "optValue2"
        Me.optValue2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optValue2.Size = New System.Drawing.Size(122, 15)
        Me.optValue2.TabIndex = 13
        Me.optValue2.TabStop = True
        Me.optValue2.Tag = "DPerm"
        Me.optValue2.Text = "Permissions &Denied"
        Me.optValue2.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(404, 2)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(25, 22)
        Me.cmdBrowse.TabIndex = 3
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'cmbkey
        '
        Me.cmbkey.BackColor = System.Drawing.SystemColors.Window
        Me.cmbkey.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbkey.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbkey.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbkey.Location = New System.Drawing.Point(154, 2)
        Me.cmbkey.Name = "cmbkey"
        Me.cmbkey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbkey.Size = New System.Drawing.Size(249, 22)
        Me.cmbkey.TabIndex = 2
        '
        'cmbPermType
        '
        Me.cmbPermType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPermType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPermType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPermType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPermType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPermType.Items.AddRange(New Object() {"Allowed", "Denied"})
        Me.cmbPermType.Location = New System.Drawing.Point(236, 62)
        Me.cmbPermType.Name = "cmbPermType"
        Me.cmbPermType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPermType.Size = New System.Drawing.Size(171, 22)
        Me.cmbPermType.TabIndex = 7
        '
        'CmbRoot
        '
        Me.CmbRoot.BackColor = System.Drawing.SystemColors.Window
        Me.CmbRoot.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbRoot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRoot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRoot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbRoot.Location = New System.Drawing.Point(2, 2)
        Me.CmbRoot.Name = "CmbRoot"
        Me.CmbRoot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbRoot.Size = New System.Drawing.Size(151, 22)
        Me.CmbRoot.TabIndex = 1
        '
        'optValue1
        '
        Me.optValue1.BackColor = System.Drawing.SystemColors.Control
        Me.optValue1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optValue1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValue1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValue1.Location = New System.Drawing.Point(211, 26)
        Me.optValue1.Name = "optValue1"
        Me.optValue1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optValue1.Size = New System.Drawing.Size(128, 17)
        Me.optValue1.TabIndex = 6
        Me.optValue1.TabStop = True
        Me.optValue1.Tag = "APerm"
        Me.optValue1.Text = "Permissions &Allowed"
        Me.optValue1.UseVisualStyleBackColor = False
        '
        'optValue0
        '
        Me.optValue0.BackColor = System.Drawing.SystemColors.Control
        Me.optValue0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optValue0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValue0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValue0.Location = New System.Drawing.Point(152, 26)
        Me.optValue0.Name = "optValue0"
        Me.optValue0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optValue0.Size = New System.Drawing.Size(53, 17)
        Me.optValue0.TabIndex = 5
        Me.optValue0.TabStop = True
        Me.optValue0.Tag = "Value"
        Me.optValue0.Text = "&Value"
        Me.optValue0.UseVisualStyleBackColor = False
        '
        'tabMode
        '
        Me.tabMode.Controls.Add(Me.TabPage1)
        Me.tabMode.Controls.Add(Me.TabPage2)
        Me.tabMode.Location = New System.Drawing.Point(420, 4)
        Me.tabMode.Name = "tabMode"
        Me.tabMode.SelectedIndex = 0
        Me.tabMode.Size = New System.Drawing.Size(63, 26)
        Me.tabMode.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabMode.TabIndex = 11
        Me.tabMode.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(55, 0)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(55, -1)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tvwEnterprise
        '
        Me.tvwEnterprise.CausesValidation = False
        Me.tvwEnterprise.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwEnterprise.HideSelection = False
        Me.tvwEnterprise.Indent = 24
        Me.tvwEnterprise.ItemHeight = 20
        Me.tvwEnterprise.Location = New System.Drawing.Point(2, 26)
        Me.tvwEnterprise.Name = "tvwEnterprise"
        Me.tvwEnterprise.Size = New System.Drawing.Size(276, 343)
        Me.tvwEnterprise.TabIndex = 0
        '
        'tbrTools
        '
        Me.tbrTools.BackColor = System.Drawing.SystemColors.Control
        Me.tbrTools.CanOverflow = False
        Me.tbrTools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbrTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.refreshex, Me._tbrTools_Button2, Me.preview, Me._tbrTools_Button4, Me.print, Me._tbrTools_Button6, Me.export, Me._tbrTools_Button8, Me.filter, Me._tbrTools_Button10, Me.customize, Me._tbrTools_Button12, Me.exportplus, Me._tbrTools_Button14, Me.printplus, Me._tbrTools_Button16, Me.favorites, Me.email, Me.find, Me.txtFind, Me.lblFind, Me.ToolStripSeparator1})
        Me.tbrTools.Location = New System.Drawing.Point(0, 0)
        Me.tbrTools.Name = "tbrTools"
        Me.tbrTools.Size = New System.Drawing.Size(766, 25)
        Me.tbrTools.TabIndex = 16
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
        Me.print.Size = New System.Drawing.Size(23, 22)
        Me.print.Tag = "print"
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
        Me.filter.Size = New System.Drawing.Size(33, 22)
        Me.filter.Tag = "filter"
        Me.filter.Text = "filter"
        Me.filter.ToolTipText = "Filter"
        Me.filter.Visible = False
        '
        '_tbrTools_Button10
        '
        Me._tbrTools_Button10.Name = "_tbrTools_Button10"
        Me._tbrTools_Button10.Size = New System.Drawing.Size(6, 25)
        Me._tbrTools_Button10.Visible = False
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
        Me.find.ImageTransparentColor = System.Drawing.Color.Magenta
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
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
        Me.PannelRes.TabIndex = 10
        Me.PannelRes.TabStop = False
        '
        'frmRegistry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(766, 343)
        Me.Controls.Add(Me.FraBack)
        Me.Controls.Add(Me.tvwEnterprise)
        Me.Controls.Add(Me.tbrTools)
        Me.Controls.Add(Me.PannelRes)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmRegistry"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Registry"
        Me.FraBack.ResumeLayout(False)
        Me.FraDescription.ResumeLayout(False)
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBack.ResumeLayout(False)
        Me.tabMode.ResumeLayout(False)
        Me.tbrTools.ResumeLayout(False)
        Me.tbrTools.PerformLayout()
        CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tabMode As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Grd1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents email As System.Windows.Forms.ToolStripButton
    Public WithEvents find As System.Windows.Forms.ToolStripButton
    Public WithEvents txtFind As System.Windows.Forms.ToolStripTextBox
    Public WithEvents lblFind As System.Windows.Forms.ToolStripLabel
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
#End Region
End Class
