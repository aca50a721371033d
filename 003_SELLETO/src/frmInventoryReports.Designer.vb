<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInventoryReports
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInventoryReports))
        Me.MainSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.EnterprisePanel = New System.Windows.Forms.Panel()
        Me.tvwEnterprise = New System.Windows.Forms.TreeView()
        Me.StripPanel = New System.Windows.Forms.Panel()
        Me.AddDomainButton = New System.Windows.Forms.Button()
        Me.RightPanel = New System.Windows.Forms.Panel()
        Me.FraBack = New System.Windows.Forms.Panel()
        Me.FraDescription = New System.Windows.Forms.Panel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Grd1 = New System.Windows.Forms.DataGridView()
        Me.FirstColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SecondColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fraBanner = New System.Windows.Forms.Panel()
        Me.StatusTable = New System.Windows.Forms.TableLayoutPanel()
        Me.lblGenerate = New System.Windows.Forms.Label()
        Me.lblDcStatus = New System.Windows.Forms.Label()
        Me.lblFiltered = New System.Windows.Forms.Label()
        Me.tabMode = New System.Windows.Forms.TabControl()
        Me.SystemSoftwareTab = New System.Windows.Forms.TabPage()
        Me.SystemHardwareTab = New System.Windows.Forms.TabPage()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitterPanel = New System.Windows.Forms.Panel()
        Me.PannelRes = New System.Windows.Forms.PictureBox()
        Me.MnuPopupSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuPopupCustomize = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPopupPowerExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPopupFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.PopupSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuPopupSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuPopupSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuPopupExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPopupRefreshDomain = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPopupSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.print = New System.Windows.Forms.ToolStripButton()
        Me.MnuPopupRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me._tbrTools_Button4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.preview = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.RefreshDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuRefreshDomain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefreshData = New System.Windows.Forms.ToolStripMenuItem()
        Me._tbrTools_Button2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrTools = New System.Windows.Forms.ToolStrip()
        Me.ToolsSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.refreshex = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me._tbrTools_Button6 = New System.Windows.Forms.ToolStripSeparator()
        Me.export = New System.Windows.Forms.ToolStripButton()
        Me._tbrTools_Button8 = New System.Windows.Forms.ToolStripSeparator()
        Me.filter = New System.Windows.Forms.ToolStripButton()
        Me._tbrTools_Button10 = New System.Windows.Forms.ToolStripSeparator()
        Me.customize = New System.Windows.Forms.ToolStripButton()
        Me.Tbr11Separator = New System.Windows.Forms.ToolStripSeparator()
        Me.email = New System.Windows.Forms.ToolStripButton()
        Me.find = New System.Windows.Forms.ToolStripButton()
        Me.txtFind = New System.Windows.Forms.ToolStripTextBox()
        Me.lblfind = New System.Windows.Forms.ToolStripLabel()
        Me.FindSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterLabel = New System.Windows.Forms.Label()
        Me.GridContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.lblBanner = New System.Windows.Forms.Label()
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplitContainer.Panel1.SuspendLayout()
        Me.MainSplitContainer.Panel2.SuspendLayout()
        Me.MainSplitContainer.SuspendLayout()
        Me.EnterprisePanel.SuspendLayout()
        Me.StripPanel.SuspendLayout()
        Me.RightPanel.SuspendLayout()
        Me.FraBack.SuspendLayout()
        Me.FraDescription.SuspendLayout()
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraBanner.SuspendLayout()
        Me.StatusTable.SuspendLayout()
        Me.tabMode.SuspendLayout()
        CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrTools.SuspendLayout()
        Me.GridContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainSplitContainer
        '
        Me.MainSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.MainSplitContainer.Location = New System.Drawing.Point(0, 28)
        Me.MainSplitContainer.Name = "SplitContainer1"
        '
        'MainSplitContainer.Panel1
        '
        Me.MainSplitContainer.Panel1.Controls.Add(Me.EnterprisePanel)
        '
        'MainSplitContainer.Panel2
        '
        Me.MainSplitContainer.Panel2.Controls.Add(Me.RightPanel)
        Me.MainSplitContainer.Size = New System.Drawing.Size(667, 315)
        Me.MainSplitContainer.SplitterDistance = 158
        Me.MainSplitContainer.TabIndex = 25
        '
        'EnterprisePanel
        '
        Me.EnterprisePanel.Controls.Add(Me.tvwEnterprise)
        Me.EnterprisePanel.Controls.Add(Me.StripPanel)
        Me.EnterprisePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EnterprisePanel.Location = New System.Drawing.Point(0, 0)
        Me.EnterprisePanel.Name = "Panel4"
        Me.EnterprisePanel.Size = New System.Drawing.Size(158, 315)
        Me.EnterprisePanel.TabIndex = 9
        '
        'tvwEnterprise
        '
        Me.tvwEnterprise.CausesValidation = False
        Me.tvwEnterprise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwEnterprise.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwEnterprise.HideSelection = False
        Me.tvwEnterprise.Indent = 20
        Me.tvwEnterprise.ItemHeight = 20
        Me.tvwEnterprise.Location = New System.Drawing.Point(0, 0)
        Me.tvwEnterprise.Name = "tvwEnterprise"
        Me.tvwEnterprise.Size = New System.Drawing.Size(158, 288)
        Me.tvwEnterprise.TabIndex = 18
        '
        'StripPanel
        '
        Me.StripPanel.Controls.Add(Me.AddDomainButton)
        Me.StripPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StripPanel.Location = New System.Drawing.Point(0, 288)
        Me.StripPanel.Name = "pnlStrip"
        Me.StripPanel.Size = New System.Drawing.Size(158, 27)
        Me.StripPanel.TabIndex = 15
        '
        'AddDomainButton
        '
        Me.AddDomainButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddDomainButton.Image = CType(resources.GetObject("cmdAddDomain.Image"), System.Drawing.Image)
        Me.AddDomainButton.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.AddDomainButton.Location = New System.Drawing.Point(57, 3)
        Me.AddDomainButton.Name = "cmdAddDomain"
        Me.AddDomainButton.Size = New System.Drawing.Size(98, 23)
        Me.AddDomainButton.TabIndex = 0
        Me.AddDomainButton.Text = "Add Domains"
        Me.AddDomainButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AddDomainButton.UseVisualStyleBackColor = True
        '
        'RightPanel
        '
        Me.RightPanel.Controls.Add(Me.FraBack)
        Me.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RightPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightPanel.Name = "Panel2"
        Me.RightPanel.Size = New System.Drawing.Size(505, 315)
        Me.RightPanel.TabIndex = 14
        '
        'FraBack
        '
        Me.FraBack.BackColor = System.Drawing.SystemColors.Control
        Me.FraBack.Controls.Add(Me.FraDescription)
        Me.FraBack.Controls.Add(Me.Grd1)
        Me.FraBack.Controls.Add(Me.fraBanner)
        Me.FraBack.Controls.Add(Me.tabMode)
        Me.FraBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.FraBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FraBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraBack.Location = New System.Drawing.Point(0, 0)
        Me.FraBack.Name = "FraBack"
        Me.FraBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraBack.Size = New System.Drawing.Size(505, 315)
        Me.FraBack.TabIndex = 14
        '
        'FraDescription
        '
        Me.FraDescription.BackColor = System.Drawing.SystemColors.Control
        Me.FraDescription.Controls.Add(Me.lblDescription)
        Me.FraDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.FraDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDescription.Location = New System.Drawing.Point(98, 98)
        Me.FraDescription.Name = "FraDescription"
        Me.FraDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraDescription.Size = New System.Drawing.Size(316, 41)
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
        Me.lblDescription.Text = "[No data found]"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Grd1
        '
        Me.Grd1.AllowUserToAddRows = False
        Me.Grd1.AllowUserToResizeRows = False
        Me.Grd1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grd1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FirstColumn, Me.SecondColumn})
        Me.Grd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grd1.Location = New System.Drawing.Point(0, 45)
        Me.Grd1.MultiSelect = False
        Me.Grd1.Name = "Grd1"
        Me.Grd1.ReadOnly = True
        Me.Grd1.RowHeadersVisible = False
        Me.Grd1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grd1.Size = New System.Drawing.Size(505, 270)
        Me.Grd1.TabIndex = 19
        '
        'FirstColumn
        '
        Me.FirstColumn.HeaderText = "Column1"
        Me.FirstColumn.Name = "Column1"
        Me.FirstColumn.ReadOnly = True
        Me.FirstColumn.Width = 239
        '
        'SecondColumn
        '
        Me.SecondColumn.HeaderText = "Column2"
        Me.SecondColumn.Name = "Column2"
        Me.SecondColumn.ReadOnly = True
        Me.SecondColumn.Width = 239
        '
        'fraBanner
        '
        Me.fraBanner.BackColor = System.Drawing.SystemColors.Info
        Me.fraBanner.Controls.Add(Me.StatusTable)
        Me.fraBanner.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.fraBanner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanner.Location = New System.Drawing.Point(0, 25)
        Me.fraBanner.Name = "fraBanner"
        Me.fraBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBanner.Size = New System.Drawing.Size(505, 20)
        Me.fraBanner.TabIndex = 18
        '
        'StatusTable
        '
        Me.StatusTable.ColumnCount = 3
        Me.StatusTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.StatusTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.StatusTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.StatusTable.Controls.Add(Me.lblGenerate, 0, 0)
        Me.StatusTable.Controls.Add(Me.lblDcStatus, 1, 0)
        Me.StatusTable.Controls.Add(Me.lblFiltered, 2, 0)
        Me.StatusTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusTable.Location = New System.Drawing.Point(0, 0)
        Me.StatusTable.Name = "pnlStatus"
        Me.StatusTable.RowCount = 1
        Me.StatusTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.StatusTable.Size = New System.Drawing.Size(505, 20)
        Me.StatusTable.TabIndex = 10
        '
        'lblGenerate
        '
        Me.lblGenerate.AutoSize = True
        Me.lblGenerate.BackColor = System.Drawing.Color.Transparent
        Me.lblGenerate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGenerate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGenerate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGenerate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGenerate.Location = New System.Drawing.Point(3, 0)
        Me.lblGenerate.Name = "lblGenerate"
        Me.lblGenerate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGenerate.Size = New System.Drawing.Size(254, 20)
        Me.lblGenerate.TabIndex = 4
        Me.lblGenerate.Text = "Generated on :"
        Me.lblGenerate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDcStatus
        '
        Me.lblDcStatus.AutoSize = True
        Me.lblDcStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDcStatus.Location = New System.Drawing.Point(263, 0)
        Me.lblDcStatus.Name = "lblDcStatus"
        Me.lblDcStatus.Size = New System.Drawing.Size(134, 20)
        Me.lblDcStatus.TabIndex = 5
        Me.lblDcStatus.Text = "Status:"
        Me.lblDcStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFiltered
        '
        Me.lblFiltered.AutoSize = True
        Me.lblFiltered.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFiltered.Location = New System.Drawing.Point(403, 0)
        Me.lblFiltered.Name = "lblFiltered"
        Me.lblFiltered.Size = New System.Drawing.Size(99, 20)
        Me.lblFiltered.TabIndex = 6
        Me.lblFiltered.Text = "Filtered :"
        Me.lblFiltered.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabMode
        '
        Me.tabMode.Controls.Add(Me.SystemSoftwareTab)
        Me.tabMode.Controls.Add(Me.SystemHardwareTab)
        Me.tabMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabMode.Location = New System.Drawing.Point(0, 0)
        Me.tabMode.Name = "tabMode"
        Me.tabMode.SelectedIndex = 0
        Me.tabMode.Size = New System.Drawing.Size(505, 25)
        Me.tabMode.TabIndex = 14
        '
        'SystemSoftwareTab
        '
        Me.SystemSoftwareTab.Location = New System.Drawing.Point(4, 23)
        Me.SystemSoftwareTab.Name = "optSystemSoftwareInformation"
        Me.SystemSoftwareTab.Size = New System.Drawing.Size(497, 0)
        Me.SystemSoftwareTab.TabIndex = 3
        Me.SystemSoftwareTab.Tag = "softwareinfo"
        Me.SystemSoftwareTab.Text = "System software info"
        Me.SystemSoftwareTab.UseVisualStyleBackColor = True
        '
        'SystemHardwareTab
        '
        Me.SystemHardwareTab.Location = New System.Drawing.Point(4, 23)
        Me.SystemHardwareTab.Name = "optSystemInformation"
        Me.SystemHardwareTab.Size = New System.Drawing.Size(497, 0)
        Me.SystemHardwareTab.TabIndex = 4
        Me.SystemHardwareTab.Tag = "systeminfo"
        Me.SystemHardwareTab.Text = "System hardware info"
        Me.SystemHardwareTab.UseVisualStyleBackColor = True
        '
        'SplitterPanel
        '
        Me.SplitterPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitterPanel.Location = New System.Drawing.Point(0, 25)
        Me.SplitterPanel.Name = "Panel1"
        Me.SplitterPanel.Size = New System.Drawing.Size(667, 3)
        Me.SplitterPanel.TabIndex = 24
        '
        'PannelRes
        '
        Me.PannelRes.BackColor = System.Drawing.SystemColors.Control
        Me.PannelRes.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.PannelRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PannelRes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PannelRes.Location = New System.Drawing.Point(178, -1)
        Me.PannelRes.Name = "PannelRes"
        Me.PannelRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PannelRes.Size = New System.Drawing.Size(1, 345)
        Me.PannelRes.TabIndex = 19
        Me.PannelRes.TabStop = False
        Me.PannelRes.Visible = False
        '
        'MnuPopupSep5
        '
        Me.MnuPopupSep5.Name = "MnuPopupSep5"
        Me.MnuPopupSep5.Size = New System.Drawing.Size(160, 6)
        Me.MnuPopupSep5.Visible = False
        '
        'MnuPopupCustomize
        '
        Me.MnuPopupCustomize.Name = "MnuPopupCustomize"
        Me.MnuPopupCustomize.Size = New System.Drawing.Size(163, 22)
        Me.MnuPopupCustomize.Text = "&Customize"
        '
        'MnuPopupPowerExport
        '
        Me.MnuPopupPowerExport.Image = CType(resources.GetObject("MnuPopupPowerExport.Image"), System.Drawing.Image)
        Me.MnuPopupPowerExport.Name = "MnuPopupPowerExport"
        Me.MnuPopupPowerExport.Size = New System.Drawing.Size(163, 22)
        Me.MnuPopupPowerExport.Text = "&Scheduled Tasks"
        '
        'MnuPopupFilter
        '
        Me.MnuPopupFilter.Name = "MnuPopupFilter"
        Me.MnuPopupFilter.Size = New System.Drawing.Size(163, 22)
        Me.MnuPopupFilter.Text = "&Filter"
        '
        'PopupSeparator6
        '
        Me.PopupSeparator6.Name = "MnuPopupSep6"
        Me.PopupSeparator6.Size = New System.Drawing.Size(160, 6)
        '
        'MnuPopupSep4
        '
        Me.MnuPopupSep4.Name = "MnuPopupSep4"
        Me.MnuPopupSep4.Size = New System.Drawing.Size(160, 6)
        '
        'MnuPopupSep3
        '
        Me.MnuPopupSep3.Name = "MnuPopupSep3"
        Me.MnuPopupSep3.Size = New System.Drawing.Size(160, 6)
        '
        'MnuPopupExport
        '
        Me.MnuPopupExport.Name = "MnuPopupExport"
        Me.MnuPopupExport.Size = New System.Drawing.Size(163, 22)
        Me.MnuPopupExport.Text = "&Export"
        '
        'MnuPopupRefreshDomain
        '
        Me.MnuPopupRefreshDomain.Image = CType(resources.GetObject("MnuPopupRefreshDomain.Image"), System.Drawing.Image)
        Me.MnuPopupRefreshDomain.Name = "MnuPopupRefreshDomain"
        Me.MnuPopupRefreshDomain.Size = New System.Drawing.Size(163, 22)
        Me.MnuPopupRefreshDomain.Text = "Refresh Domains"
        '
        'MnuPopupSep1
        '
        Me.MnuPopupSep1.Name = "MnuPopupSep1"
        Me.MnuPopupSep1.Size = New System.Drawing.Size(160, 6)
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
        'MnuPopupRefresh
        '
        Me.MnuPopupRefresh.Image = CType(resources.GetObject("MnuPopupRefresh.Image"), System.Drawing.Image)
        Me.MnuPopupRefresh.Name = "MnuPopupRefresh"
        Me.MnuPopupRefresh.Size = New System.Drawing.Size(163, 22)
        Me.MnuPopupRefresh.Text = "&Refresh Data"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator4.Visible = False
        '
        '_tbrTools_Button4
        '
        Me._tbrTools_Button4.Name = "_tbrTools_Button4"
        Me._tbrTools_Button4.Size = New System.Drawing.Size(6, 25)
        Me._tbrTools_Button4.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator2.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator3.Visible = False
        '
        'preview
        '
        Me.preview.Enabled = False
        Me.preview.ForeColor = System.Drawing.Color.Red
        Me.preview.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.preview.Name = "preview"
        Me.preview.Size = New System.Drawing.Size(82, 22)
        Me.preview.Tag = "preview"
        Me.preview.Text = "Print/Preview"
        Me.preview.ToolTipText = "Preview"
        Me.preview.Visible = False
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.ForeColor = System.Drawing.Color.Red
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(82, 22)
        Me.ToolStripButton2.Tag = "preview"
        Me.ToolStripButton2.Text = "Print/Preview"
        Me.ToolStripButton2.ToolTipText = "Preview"
        Me.ToolStripButton2.Visible = False
        '
        'RefreshDropDown
        '
        Me.RefreshDropDown.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefreshDomain, Me.mnuRefreshData})
        Me.RefreshDropDown.ForeColor = System.Drawing.Color.Red
        Me.RefreshDropDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshDropDown.Name = "tsDrpButRefresh"
        Me.RefreshDropDown.Size = New System.Drawing.Size(59, 22)
        Me.RefreshDropDown.Tag = "refresh"
        Me.RefreshDropDown.Text = "Refresh"
        '
        'mnuRefreshDomain
        '
        Me.mnuRefreshDomain.Image = CType(resources.GetObject("mnuRefreshDomain.Image"), System.Drawing.Image)
        Me.mnuRefreshDomain.Name = "mnuRefreshDomain"
        Me.mnuRefreshDomain.Size = New System.Drawing.Size(172, 22)
        Me.mnuRefreshDomain.Text = "Refresh Domains..."
        '
        'mnuRefreshData
        '
        Me.mnuRefreshData.Image = CType(resources.GetObject("mnuRefreshData.Image"), System.Drawing.Image)
        Me.mnuRefreshData.Name = "mnuRefreshData"
        Me.mnuRefreshData.Size = New System.Drawing.Size(172, 22)
        Me.mnuRefreshData.Text = "Refresh Data..."
        '
        '_tbrTools_Button2
        '
        Me._tbrTools_Button2.Name = "_tbrTools_Button2"
        Me._tbrTools_Button2.Size = New System.Drawing.Size(6, 25)
        Me._tbrTools_Button2.Visible = False
        '
        'tbrTools
        '
        Me.tbrTools.BackColor = System.Drawing.SystemColors.Control
        Me.tbrTools.CanOverflow = False
        Me.tbrTools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbrTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshDropDown, Me.ToolsSeparator5, Me.refreshex, Me._tbrTools_Button2, Me.preview, Me._tbrTools_Button4, Me.print, Me.ToolStripSeparator4, Me.ToolStripSeparator3, Me.ToolStripButton2, Me.ToolStripSeparator2, Me.ToolStripButton1, Me._tbrTools_Button6, Me.export, Me._tbrTools_Button8, Me.filter, Me._tbrTools_Button10, Me.customize, Me.Tbr11Separator, Me.email, Me.find, Me.txtFind, Me.lblfind, Me.FindSeparator})
        Me.tbrTools.Location = New System.Drawing.Point(0, 0)
        Me.tbrTools.Name = "tbrTools"
        Me.tbrTools.Size = New System.Drawing.Size(667, 25)
        Me.tbrTools.TabIndex = 23
        '
        'ToolsSeparator5
        '
        Me.ToolsSeparator5.Name = "ToolStripSeparator5"
        Me.ToolsSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'refreshex
        '
        Me.refreshex.ForeColor = System.Drawing.Color.Red
        Me.refreshex.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.refreshex.Name = "refreshex"
        Me.refreshex.Size = New System.Drawing.Size(50, 22)
        Me.refreshex.Tag = "refresh"
        Me.refreshex.Text = "Refresh"
        Me.refreshex.ToolTipText = "Refresh"
        Me.refreshex.Visible = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.Red
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(50, 22)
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
        Me.export.Size = New System.Drawing.Size(44, 22)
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
        Me.filter.Size = New System.Drawing.Size(37, 22)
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
        Me.customize.Size = New System.Drawing.Size(67, 22)
        Me.customize.Tag = "customize"
        Me.customize.Text = "Customize"
        Me.customize.ToolTipText = "Customize"
        '
        'Tbr11Separator
        '
        Me.Tbr11Separator.Name = "_tbrTools_Button11"
        Me.Tbr11Separator.Size = New System.Drawing.Size(6, 25)
        '
        'email
        '
        Me.email.ForeColor = System.Drawing.Color.Red
        Me.email.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.email.Name = "email"
        Me.email.Size = New System.Drawing.Size(45, 22)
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
        Me.lblfind.Size = New System.Drawing.Size(30, 22)
        Me.lblfind.Text = "Find"
        '
        'FindSeparator
        '
        Me.FindSeparator.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.FindSeparator.Name = "ToolStripSeparator1"
        Me.FindSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'FilterLabel
        '
        Me.FilterLabel.AutoSize = True
        Me.FilterLabel.Location = New System.Drawing.Point(497, 4)
        Me.FilterLabel.Name = "lblFilter"
        Me.FilterLabel.Size = New System.Drawing.Size(47, 13)
        Me.FilterLabel.TabIndex = 22
        Me.FilterLabel.Text = "Filtered :"
        '
        'GridContextMenu
        '
        Me.GridContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPopupRefresh, Me.MnuPopupSep1, Me.MnuPopupRefreshDomain, Me.PopupSeparator6, Me.MnuPopupCustomize, Me.MnuPopupFilter, Me.MnuPopupSep3, Me.MnuPopupExport, Me.MnuPopupSep4, Me.MnuPopupPowerExport, Me.MnuPopupSep5})
        Me.GridContextMenu.Name = "mnuContectMenu"
        Me.GridContextMenu.Size = New System.Drawing.Size(164, 166)
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(230, 4)
        Me.StatusLabel.Name = "lblStatus"
        Me.StatusLabel.Size = New System.Drawing.Size(40, 13)
        Me.StatusLabel.TabIndex = 21
        Me.StatusLabel.Text = "Status:"
        '
        'lblBanner
        '
        Me.lblBanner.AutoSize = True
        Me.lblBanner.BackColor = System.Drawing.Color.Transparent
        Me.lblBanner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBanner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanner.Location = New System.Drawing.Point(4, 3)
        Me.lblBanner.Name = "lblBanner"
        Me.lblBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBanner.Size = New System.Drawing.Size(41, 14)
        Me.lblBanner.TabIndex = 20
        Me.lblBanner.Text = "Testing"
        '
        'frmInventoryReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 343)
        Me.Controls.Add(Me.MainSplitContainer)
        Me.Controls.Add(Me.SplitterPanel)
        Me.Controls.Add(Me.PannelRes)
        Me.Controls.Add(Me.tbrTools)
        Me.Controls.Add(Me.FilterLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.lblBanner)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmInventoryReports"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Tag = "inventoryreports"
        Me.Text = "Inventory Reports"
        Me.MainSplitContainer.Panel1.ResumeLayout(False)
        Me.MainSplitContainer.Panel2.ResumeLayout(False)
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplitContainer.ResumeLayout(False)
        Me.EnterprisePanel.ResumeLayout(False)
        Me.StripPanel.ResumeLayout(False)
        Me.RightPanel.ResumeLayout(False)
        Me.FraBack.ResumeLayout(False)
        Me.FraDescription.ResumeLayout(False)
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraBanner.ResumeLayout(False)
        Me.StatusTable.ResumeLayout(False)
        Me.StatusTable.PerformLayout()
        Me.tabMode.ResumeLayout(False)
        CType(Me.PannelRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrTools.ResumeLayout(False)
        Me.tbrTools.PerformLayout()
        Me.GridContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents EnterprisePanel As System.Windows.Forms.Panel
    Public WithEvents tvwEnterprise As System.Windows.Forms.TreeView
    Friend WithEvents StripPanel As System.Windows.Forms.Panel
    Friend WithEvents AddDomainButton As System.Windows.Forms.Button
    Friend WithEvents RightPanel As System.Windows.Forms.Panel
    Public WithEvents FraBack As System.Windows.Forms.Panel
    Public WithEvents FraDescription As System.Windows.Forms.Panel
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents Grd1 As System.Windows.Forms.DataGridView
    Public WithEvents fraBanner As System.Windows.Forms.Panel
    Friend WithEvents StatusTable As System.Windows.Forms.TableLayoutPanel
    Public WithEvents lblGenerate As System.Windows.Forms.Label
    Public WithEvents lblDcStatus As System.Windows.Forms.Label
    Public WithEvents lblFiltered As System.Windows.Forms.Label
    Public WithEvents tabMode As System.Windows.Forms.TabControl
    Friend WithEvents SystemSoftwareTab As System.Windows.Forms.TabPage
    Friend WithEvents SystemHardwareTab As System.Windows.Forms.TabPage
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SplitterPanel As System.Windows.Forms.Panel
    Public WithEvents PannelRes As System.Windows.Forms.PictureBox
    Public WithEvents MnuPopupSep5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupCustomize As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupPowerExport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PopupSeparator6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupSep4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupRefreshDomain As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents print As System.Windows.Forms.ToolStripButton
    Public WithEvents MnuPopupRefresh As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _tbrTools_Button4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents preview As System.Windows.Forms.ToolStripButton
    Public WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents RefreshDropDown As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents mnuRefreshDomain As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRefreshData As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _tbrTools_Button2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tbrTools As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolsSeparator5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents refreshex As System.Windows.Forms.ToolStripButton
    Public WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Public WithEvents _tbrTools_Button6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents export As System.Windows.Forms.ToolStripButton
    Public WithEvents _tbrTools_Button8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents filter As System.Windows.Forms.ToolStripButton
    Public WithEvents _tbrTools_Button10 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents customize As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tbr11Separator As System.Windows.Forms.ToolStripSeparator
    Public WithEvents email As System.Windows.Forms.ToolStripButton
    Public WithEvents find As System.Windows.Forms.ToolStripButton
    Public WithEvents txtFind As System.Windows.Forms.ToolStripTextBox
    Public WithEvents lblfind As System.Windows.Forms.ToolStripLabel
    Friend WithEvents FindSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FilterLabel As System.Windows.Forms.Label
    Friend WithEvents GridContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Public WithEvents lblBanner As System.Windows.Forms.Label
    Friend WithEvents FirstColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SecondColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
