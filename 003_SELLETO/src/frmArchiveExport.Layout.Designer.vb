Partial Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArchiveExport))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboReports = New System.Windows.Forms.ComboBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.FraBottomsep = New System.Windows.Forms.GroupBox()
        Me.fraBanner = New System.Windows.Forms.Panel()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblAction = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.ImgListTvw = New System.Windows.Forms.ImageList(Me.components)
        Me.fraServerSelForUserList = New System.Windows.Forms.Panel()
        Me.lblProfileName = New System.Windows.Forms.Label()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.txtUsersListServerName = New System.Windows.Forms.TextBox()
        Me.cmdEditProfile = New System.Windows.Forms.Button()
        Me.cmdNewProfile = New System.Windows.Forms.Button()
        Me.cboSavedProfiles = New System.Windows.Forms.ComboBox()
        Me.optSelectScanProfile = New System.Windows.Forms.RadioButton()
        Me.optSelectServer = New System.Windows.Forms.RadioButton()
        Me.txtPermissionsReportTitle0 = New System.Windows.Forms.TextBox()
        Me.cmdDomainList2 = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.fraUserListSelection = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dgAccountList = New System.Windows.Forms.DataGridView()
        Me.cmdAddAccntToList = New System.Windows.Forms.Button()
        Me.cmdRemoveAccntFromList = New System.Windows.Forms.Button()
        Me.txtPermissionsReportTitle1 = New System.Windows.Forms.TextBox()
        Me.lvwSelectedAccounts = New System.Windows.Forms.ListView()
        Me.lvwAccountsList = New System.Windows.Forms.ListView()
        Me.Frame12 = New System.Windows.Forms.GroupBox()
        Me.chkGlobalGroup = New System.Windows.Forms.CheckBox()
        Me.chkLocalGroup = New System.Windows.Forms.CheckBox()
        Me.chkUser = New System.Windows.Forms.CheckBox()
        Me.cmdShowAccounts = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.fraServerSelForShareList = New System.Windows.Forms.Panel()
        Me.cmdImportFolderUNCPathFromFile = New System.Windows.Forms.Button()
        Me.chkHideIdenticalPermissions = New System.Windows.Forms.CheckBox()
        Me.chkSelectAllFolders = New System.Windows.Forms.CheckBox()
        Me.txtPermissionsReportTitle2 = New System.Windows.Forms.TextBox()
        Me.cmdAddFolder = New System.Windows.Forms.Button()
        Me.txtFolderPath = New System.Windows.Forms.TextBox()
        Me.cmdEditFolderSettings = New System.Windows.Forms.Button()
        Me.cmdDomainList3 = New System.Windows.Forms.Button()
        Me.lvwFolders = New System.Windows.Forms.ListView()
        Me.lblHideIdenticalPerm = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.fraScheduleSettings = New System.Windows.Forms.Panel()
        Me.optGenReport0 = New System.Windows.Forms.RadioButton()
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker()
        Me.Frame10 = New System.Windows.Forms.GroupBox()
        Me.cmdAdvanced = New System.Windows.Forms.Button()
        Me.TxtTaskName = New System.Windows.Forms.TextBox()
        Me.optGenReport1 = New System.Windows.Forms.RadioButton()
        Me.cmdSetpassword = New System.Windows.Forms.Button()
        Me.txtRunas = New System.Windows.Forms.TextBox()
        Me.cboScheduleTask = New System.Windows.Forms.ComboBox()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblScheduledTask = New System.Windows.Forms.Label()
        Me.FrmScheduleInfo3 = New System.Windows.Forms.GroupBox()
        Me.DtpOnce = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.FrmScheduleInfo0 = New System.Windows.Forms.GroupBox()
        Me.UDDay = New System.Windows.Forms.NumericUpDown()
        Me.lblEvery = New System.Windows.Forms.Label()
        Me.lblDays = New System.Windows.Forms.Label()
        Me.FrmScheduleInfo1 = New System.Windows.Forms.GroupBox()
        Me.UDWeek = New System.Windows.Forms.NumericUpDown()
        Me.chkday1 = New System.Windows.Forms.CheckBox()
        Me.chkday2 = New System.Windows.Forms.CheckBox()
        Me.chkday3 = New System.Windows.Forms.CheckBox()
        Me.chkday4 = New System.Windows.Forms.CheckBox()
        Me.chkday5 = New System.Windows.Forms.CheckBox()
        Me.chkday6 = New System.Windows.Forms.CheckBox()
        Me.chkday0 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.FrmScheduleInfo4 = New System.Windows.Forms.GroupBox()
        Me.UDMin = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.FrmScheduleInfo2 = New System.Windows.Forms.GroupBox()
        Me.UDMonthDay = New System.Windows.Forms.NumericUpDown()
        Me.cmdMonths = New System.Windows.Forms.Button()
        Me.OptDay = New System.Windows.Forms.RadioButton()
        Me.OptThe = New System.Windows.Forms.RadioButton()
        Me.cboWeek = New System.Windows.Forms.ComboBox()
        Me.cboday = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.fraReports = New System.Windows.Forms.Panel()
        Me.tvwReports = New System.Windows.Forms.TreeView()
        Me.cboReportCategory = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.fraReportType = New System.Windows.Forms.Panel()
        Me.optReportType1 = New System.Windows.Forms.RadioButton()
        Me.optReportType0 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.fraDomainReport = New System.Windows.Forms.Panel()
        Me.tvwDomainReports = New System.Windows.Forms.TreeView()
        Me.grdDomains = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdDomainList0 = New System.Windows.Forms.Button()
        Me.fraServerReport = New System.Windows.Forms.Panel()
        Me.grdServers = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tvwServerReports = New System.Windows.Forms.TreeView()
        Me.cmdDomainList1 = New System.Windows.Forms.Button()
        Me.fraCriteria = New System.Windows.Forms.Panel()
        Me.txtCriteriaDesc = New System.Windows.Forms.TextBox()
        Me.cmdCriteriaSettings = New System.Windows.Forms.Button()
        Me.tvwCriteriaSettings = New System.Windows.Forms.TreeView()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.fraExportSettings = New System.Windows.Forms.Panel()
        Me.txttoaddress = New System.Windows.Forms.RichTextBox()
        Me.cmdAdditionalSettings = New System.Windows.Forms.Button()
        Me.cmdcheckname = New System.Windows.Forms.Button()
        Me.chkcompress = New System.Windows.Forms.CheckBox()
        Me.cbofileformat = New System.Windows.Forms.ComboBox()
        Me.lblexportformat = New System.Windows.Forms.Label()
        Me.lbltoaddress = New System.Windows.Forms.Label()
        Me.chkemail = New System.Windows.Forms.CheckBox()
        Me.OptExportType5 = New System.Windows.Forms.RadioButton()
        Me.OptExportType4 = New System.Windows.Forms.RadioButton()
        Me.OptExportType1 = New System.Windows.Forms.RadioButton()
        Me.OptExportType0 = New System.Windows.Forms.RadioButton()
        Me.OptExportType2 = New System.Windows.Forms.RadioButton()
        Me.OptExportType3 = New System.Windows.Forms.RadioButton()
        Me.ChkPrint = New System.Windows.Forms.CheckBox()
        Me.ChkExport = New System.Windows.Forms.CheckBox()
        Me.cboPrinters = New System.Windows.Forms.ComboBox()
        Me.txtExportPath = New System.Windows.Forms.TextBox()
        Me.CmdBrowse = New System.Windows.Forms.Button()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblExportPath = New System.Windows.Forms.Label()
        Me.lblExportType = New System.Windows.Forms.Label()
        Me.fraSummary = New System.Windows.Forms.Panel()
        Me.grdSummary = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtSchedule = New System.Windows.Forms.TextBox()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblReportType = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblTaskName = New System.Windows.Forms.Label()
        Me.lblRunAs = New System.Windows.Forms.Label()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.fraBanner.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraServerSelForUserList.SuspendLayout()
        Me.fraUserListSelection.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgAccountList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame12.SuspendLayout()
        Me.fraServerSelForShareList.SuspendLayout()
        Me.fraScheduleSettings.SuspendLayout()
        Me.FrmScheduleInfo3.SuspendLayout()
        Me.FrmScheduleInfo0.SuspendLayout()
        CType(Me.UDDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrmScheduleInfo1.SuspendLayout()
        CType(Me.UDWeek, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrmScheduleInfo4.SuspendLayout()
        CType(Me.UDMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrmScheduleInfo2.SuspendLayout()
        CType(Me.UDMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraReports.SuspendLayout()
        Me.fraReportType.SuspendLayout()
        Me.fraDomainReport.SuspendLayout()
        CType(Me.grdDomains, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraServerReport.SuspendLayout()
        CType(Me.grdServers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCriteria.SuspendLayout()
        Me.fraExportSettings.SuspendLayout()
        Me.fraSummary.SuspendLayout()
        CType(Me.grdSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.AliceBlue
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'cboReports
        '
        Me.cboReports.BackColor = System.Drawing.SystemColors.Window
        Me.cboReports.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboReports.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboReports.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboReports.Location = New System.Drawing.Point(56, 354)
        Me.cboReports.Name = "cboReports"
        Me.cboReports.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboReports.Size = New System.Drawing.Size(111, 21)
        Me.cboReports.TabIndex = 91
        Me.cboReports.Text = "Combo1"
        Me.cboReports.Visible = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(-4, 83)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(633, 2)
        Me.Frame3.TabIndex = 86
        Me.Frame3.TabStop = False
        '
        'FraBottomsep
        '
        Me.FraBottomsep.BackColor = System.Drawing.SystemColors.Control
        Me.FraBottomsep.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraBottomsep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraBottomsep.Location = New System.Drawing.Point(-4, 353)
        Me.FraBottomsep.Name = "FraBottomsep"
        Me.FraBottomsep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraBottomsep.Size = New System.Drawing.Size(633, 2)
        Me.FraBottomsep.TabIndex = 87
        Me.FraBottomsep.TabStop = False
        '
        'fraBanner
        '
        Me.fraBanner.BackColor = System.Drawing.Color.White
        Me.fraBanner.Controls.Add(Me.Picture1)
        Me.fraBanner.Controls.Add(Me.lblDescription)
        Me.fraBanner.Controls.Add(Me.lblAction)
        Me.fraBanner.Controls.Add(Me.lblInfo)
        Me.fraBanner.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraBanner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanner.Location = New System.Drawing.Point(0, -4)
        Me.fraBanner.Name = "fraBanner"
        Me.fraBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBanner.Size = New System.Drawing.Size(627, 87)
        Me.fraBanner.TabIndex = 77
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(570, 29)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(32, 32)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 92
        Me.Picture1.TabStop = False
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescription.Location = New System.Drawing.Point(21, 28)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(534, 61)
        Me.lblDescription.TabIndex = 80
        Me.lblDescription.Text = "Descriptive text"
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        Me.lblAction.BackColor = System.Drawing.Color.Transparent
        Me.lblAction.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAction.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAction.Location = New System.Drawing.Point(106, 8)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAction.Size = New System.Drawing.Size(102, 16)
        Me.lblAction.TabIndex = 79
        Me.lblAction.Text = "Select &Report: "
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo.Location = New System.Drawing.Point(6, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo.Size = New System.Drawing.Size(102, 16)
        Me.lblInfo.TabIndex = 78
        Me.lblInfo.Text = "Select &Report: "
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(536, 362)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(71, 23)
        Me.cmdClose.TabIndex = 75
        Me.cmdClose.Text = "C&lose"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdBack
        '
        Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBack.Location = New System.Drawing.Point(390, 362)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBack.Size = New System.Drawing.Size(71, 23)
        Me.cmdBack.TabIndex = 73
        Me.cmdBack.Text = "&OK"
        Me.cmdBack.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(461, 362)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(71, 23)
        Me.cmdNext.TabIndex = 74
        Me.cmdNext.Text = "&Cancel"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'ImgListTvw
        '
        Me.ImgListTvw.ImageStream = CType(resources.GetObject("ImgListTvw.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgListTvw.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImgListTvw.Images.SetKeyName(0, "SiteConnector")
        Me.ImgListTvw.Images.SetKeyName(1, "Contact")
        Me.ImgListTvw.Images.SetKeyName(2, "Mailbox")
        Me.ImgListTvw.Images.SetKeyName(3, "MEGroup")
        Me.ImgListTvw.Images.SetKeyName(4, "Report")
        Me.ImgListTvw.Images.SetKeyName(5, "unchecked")
        Me.ImgListTvw.Images.SetKeyName(6, "checked")
        Me.ImgListTvw.Images.SetKeyName(7, "Favorites")
        Me.ImgListTvw.Images.SetKeyName(8, "PrivateIS")
        Me.ImgListTvw.Images.SetKeyName(9, "PublicIS")
        Me.ImgListTvw.Images.SetKeyName(10, "SA")
        Me.ImgListTvw.Images.SetKeyName(11, "MTA")
        Me.ImgListTvw.Images.SetKeyName(12, "Organization")
        Me.ImgListTvw.Images.SetKeyName(13, "Connections")
        Me.ImgListTvw.Images.SetKeyName(14, "Connector")
        Me.ImgListTvw.Images.SetKeyName(15, "CR")
        Me.ImgListTvw.Images.SetKeyName(16, "DL")
        Me.ImgListTvw.Images.SetKeyName(17, "MB")
        Me.ImgListTvw.Images.SetKeyName(18, "Newsfeed")
        Me.ImgListTvw.Images.SetKeyName(19, "PF")
        Me.ImgListTvw.Images.SetKeyName(20, "Protocols")
        Me.ImgListTvw.Images.SetKeyName(21, "Recipients")
        Me.ImgListTvw.Images.SetKeyName(22, "Server")
        Me.ImgListTvw.Images.SetKeyName(23, "Servers")
        Me.ImgListTvw.Images.SetKeyName(24, "Site")
        Me.ImgListTvw.Images.SetKeyName(25, "Configuration")
        '
        'fraServerSelForUserList
        '
        Me.fraServerSelForUserList.BackColor = System.Drawing.SystemColors.Control
        Me.fraServerSelForUserList.Controls.Add(Me.lblProfileName)
        Me.fraServerSelForUserList.Controls.Add(Me.lblServerName)
        Me.fraServerSelForUserList.Controls.Add(Me.txtUsersListServerName)
        Me.fraServerSelForUserList.Controls.Add(Me.cmdEditProfile)
        Me.fraServerSelForUserList.Controls.Add(Me.cmdNewProfile)
        Me.fraServerSelForUserList.Controls.Add(Me.cboSavedProfiles)
        Me.fraServerSelForUserList.Controls.Add(Me.optSelectScanProfile)
        Me.fraServerSelForUserList.Controls.Add(Me.optSelectServer)
        Me.fraServerSelForUserList.Controls.Add(Me.txtPermissionsReportTitle0)
        Me.fraServerSelForUserList.Controls.Add(Me.cmdDomainList2)
        Me.fraServerSelForUserList.Controls.Add(Me.Label27)
        Me.fraServerSelForUserList.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraServerSelForUserList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraServerSelForUserList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraServerSelForUserList.Location = New System.Drawing.Point(0, 85)
        Me.fraServerSelForUserList.Name = "fraServerSelForUserList"
        Me.fraServerSelForUserList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraServerSelForUserList.Size = New System.Drawing.Size(627, 265)
        Me.fraServerSelForUserList.TabIndex = 128
        '
        'lblProfileName
        '
        Me.lblProfileName.AutoSize = True
        Me.lblProfileName.Location = New System.Drawing.Point(44, 132)
        Me.lblProfileName.Name = "lblProfileName"
        Me.lblProfileName.Size = New System.Drawing.Size(70, 14)
        Me.lblProfileName.TabIndex = 150
        Me.lblProfileName.Text = "Profile Name:"
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(41, 69)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(73, 14)
        Me.lblServerName.TabIndex = 149
        Me.lblServerName.Text = "Server Name:"
        '
        'txtUsersListServerName
        '
        Me.txtUsersListServerName.AcceptsReturn = True
        Me.txtUsersListServerName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUsersListServerName.Location = New System.Drawing.Point(120, 68)
        Me.txtUsersListServerName.Name = "txtUsersListServerName"
        Me.txtUsersListServerName.ReadOnly = True
        Me.txtUsersListServerName.Size = New System.Drawing.Size(208, 20)
        Me.txtUsersListServerName.TabIndex = 148
        '
        'cmdEditProfile
        '
        Me.cmdEditProfile.Image = CType(resources.GetObject("cmdEditProfile.Image"), System.Drawing.Image)
        Me.cmdEditProfile.Location = New System.Drawing.Point(388, 128)
        Me.cmdEditProfile.Name = "cmdEditProfile"
        Me.cmdEditProfile.Size = New System.Drawing.Size(31, 24)
        Me.cmdEditProfile.TabIndex = 147
        Me.cmdEditProfile.UseVisualStyleBackColor = True
        '
        'cmdNewProfile
        '
        Me.cmdNewProfile.Image = CType(resources.GetObject("cmdNewProfile.Image"), System.Drawing.Image)
        Me.cmdNewProfile.Location = New System.Drawing.Point(344, 128)
        Me.cmdNewProfile.Name = "cmdNewProfile"
        Me.cmdNewProfile.Size = New System.Drawing.Size(34, 24)
        Me.cmdNewProfile.TabIndex = 146
        Me.cmdNewProfile.UseVisualStyleBackColor = True
        '
        'cboSavedProfiles
        '
        Me.cboSavedProfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSavedProfiles.FormattingEnabled = True
        Me.cboSavedProfiles.Location = New System.Drawing.Point(122, 129)
        Me.cboSavedProfiles.Name = "cboSavedProfiles"
        Me.cboSavedProfiles.Size = New System.Drawing.Size(210, 22)
        Me.cboSavedProfiles.TabIndex = 145
        '
        'optSelectScanProfile
        '
        Me.optSelectScanProfile.AutoSize = True
        Me.optSelectScanProfile.Location = New System.Drawing.Point(23, 105)
        Me.optSelectScanProfile.Name = "optSelectScanProfile"
        Me.optSelectScanProfile.Size = New System.Drawing.Size(125, 18)
        Me.optSelectScanProfile.TabIndex = 144
        Me.optSelectScanProfile.Text = "S&elect a Scan Profile"
        Me.optSelectScanProfile.UseVisualStyleBackColor = True
        '
        'optSelectServer
        '
        Me.optSelectServer.AutoSize = True
        Me.optSelectServer.Checked = True
        Me.optSelectServer.Location = New System.Drawing.Point(24, 42)
        Me.optSelectServer.Name = "optSelectServer"
        Me.optSelectServer.Size = New System.Drawing.Size(100, 18)
        Me.optSelectServer.TabIndex = 143
        Me.optSelectServer.TabStop = True
        Me.optSelectServer.Text = "&Select a Server"
        Me.optSelectServer.UseVisualStyleBackColor = True
        '
        'txtPermissionsReportTitle0
        '
        Me.txtPermissionsReportTitle0.AcceptsReturn = True
        Me.txtPermissionsReportTitle0.BackColor = System.Drawing.SystemColors.Control
        Me.txtPermissionsReportTitle0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPermissionsReportTitle0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPermissionsReportTitle0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPermissionsReportTitle0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPermissionsReportTitle0.Location = New System.Drawing.Point(90, 4)
        Me.txtPermissionsReportTitle0.MaxLength = 0
        Me.txtPermissionsReportTitle0.Name = "txtPermissionsReportTitle0"
        Me.txtPermissionsReportTitle0.ReadOnly = True
        Me.txtPermissionsReportTitle0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPermissionsReportTitle0.Size = New System.Drawing.Size(435, 13)
        Me.txtPermissionsReportTitle0.TabIndex = 129
        Me.txtPermissionsReportTitle0.TabStop = False
        '
        'cmdDomainList2
        '
        Me.cmdDomainList2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDomainList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDomainList2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDomainList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDomainList2.Location = New System.Drawing.Point(344, 66)
        Me.cmdDomainList2.Name = "cmdDomainList2"
        Me.cmdDomainList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDomainList2.Size = New System.Drawing.Size(93, 25)
        Me.cmdDomainList2.TabIndex = 53
        Me.cmdDomainList2.Text = "Select &Server..."
        Me.cmdDomainList2.UseVisualStyleBackColor = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(20, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(97, 21)
        Me.Label27.TabIndex = 142
        Me.Label27.Text = "Report Name:"
        '
        'fraUserListSelection
        '
        Me.fraUserListSelection.BackColor = System.Drawing.SystemColors.Control
        Me.fraUserListSelection.Controls.Add(Me.Panel1)
        Me.fraUserListSelection.Controls.Add(Me.cmdAddAccntToList)
        Me.fraUserListSelection.Controls.Add(Me.cmdRemoveAccntFromList)
        Me.fraUserListSelection.Controls.Add(Me.txtPermissionsReportTitle1)
        Me.fraUserListSelection.Controls.Add(Me.lvwSelectedAccounts)
        Me.fraUserListSelection.Controls.Add(Me.lvwAccountsList)
        Me.fraUserListSelection.Controls.Add(Me.Frame12)
        Me.fraUserListSelection.Controls.Add(Me.Label26)
        Me.fraUserListSelection.Controls.Add(Me.Label23)
        Me.fraUserListSelection.Controls.Add(Me.Label22)
        Me.fraUserListSelection.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraUserListSelection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUserListSelection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUserListSelection.Location = New System.Drawing.Point(0, 85)
        Me.fraUserListSelection.Name = "fraUserListSelection"
        Me.fraUserListSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUserListSelection.Size = New System.Drawing.Size(627, 265)
        Me.fraUserListSelection.TabIndex = 131
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dgAccountList)
        Me.Panel1.Location = New System.Drawing.Point(14, 91)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(258, 150)
        Me.Panel1.TabIndex = 142
        '
        'dgAccountList
        '
        Me.dgAccountList.AllowUserToAddRows = False
        Me.dgAccountList.AllowUserToDeleteRows = False
        Me.dgAccountList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgAccountList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgAccountList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.dgAccountList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgAccountList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgAccountList.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgAccountList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgAccountList.Location = New System.Drawing.Point(0, 0)
        Me.dgAccountList.Name = "dgAccountList"
        Me.dgAccountList.ReadOnly = True
        Me.dgAccountList.RowHeadersVisible = False
        Me.dgAccountList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAccountList.Size = New System.Drawing.Size(258, 150)
        Me.dgAccountList.TabIndex = 0
        '
        'cmdAddAccntToList
        '
        Me.cmdAddAccntToList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddAccntToList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddAccntToList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddAccntToList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddAccntToList.Location = New System.Drawing.Point(288, 146)
        Me.cmdAddAccntToList.Name = "cmdAddAccntToList"
        Me.cmdAddAccntToList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddAccntToList.Size = New System.Drawing.Size(43, 23)
        Me.cmdAddAccntToList.TabIndex = 59
        Me.cmdAddAccntToList.Text = "Ad&d ->"
        Me.cmdAddAccntToList.UseVisualStyleBackColor = False
        '
        'cmdRemoveAccntFromList
        '
        Me.cmdRemoveAccntFromList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveAccntFromList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemoveAccntFromList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveAccntFromList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveAccntFromList.Location = New System.Drawing.Point(540, 240)
        Me.cmdRemoveAccntFromList.Name = "cmdRemoveAccntFromList"
        Me.cmdRemoveAccntFromList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemoveAccntFromList.Size = New System.Drawing.Size(59, 23)
        Me.cmdRemoveAccntFromList.TabIndex = 61
        Me.cmdRemoveAccntFromList.Text = "Re&move"
        Me.cmdRemoveAccntFromList.UseVisualStyleBackColor = False
        '
        'txtPermissionsReportTitle1
        '
        Me.txtPermissionsReportTitle1.AcceptsReturn = True
        Me.txtPermissionsReportTitle1.BackColor = System.Drawing.SystemColors.Control
        Me.txtPermissionsReportTitle1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPermissionsReportTitle1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPermissionsReportTitle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPermissionsReportTitle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPermissionsReportTitle1.Location = New System.Drawing.Point(90, 4)
        Me.txtPermissionsReportTitle1.MaxLength = 0
        Me.txtPermissionsReportTitle1.Name = "txtPermissionsReportTitle1"
        Me.txtPermissionsReportTitle1.ReadOnly = True
        Me.txtPermissionsReportTitle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPermissionsReportTitle1.Size = New System.Drawing.Size(503, 14)
        Me.txtPermissionsReportTitle1.TabIndex = 132
        Me.txtPermissionsReportTitle1.TabStop = False
        '
        'lvwSelectedAccounts
        '
        Me.lvwSelectedAccounts.BackColor = System.Drawing.SystemColors.Window
        Me.lvwSelectedAccounts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSelectedAccounts.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwSelectedAccounts.LabelEdit = True
        Me.lvwSelectedAccounts.Location = New System.Drawing.Point(338, 90)
        Me.lvwSelectedAccounts.Name = "lvwSelectedAccounts"
        Me.lvwSelectedAccounts.Size = New System.Drawing.Size(261, 146)
        Me.lvwSelectedAccounts.TabIndex = 60
        Me.lvwSelectedAccounts.UseCompatibleStateImageBehavior = False
        '
        'lvwAccountsList
        '
        Me.lvwAccountsList.BackColor = System.Drawing.SystemColors.Window
        Me.lvwAccountsList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwAccountsList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwAccountsList.LabelEdit = True
        Me.lvwAccountsList.Location = New System.Drawing.Point(20, 90)
        Me.lvwAccountsList.Name = "lvwAccountsList"
        Me.lvwAccountsList.Size = New System.Drawing.Size(95, 10)
        Me.lvwAccountsList.TabIndex = 58
        Me.lvwAccountsList.UseCompatibleStateImageBehavior = False
        '
        'Frame12
        '
        Me.Frame12.BackColor = System.Drawing.SystemColors.Control
        Me.Frame12.Controls.Add(Me.chkGlobalGroup)
        Me.Frame12.Controls.Add(Me.chkLocalGroup)
        Me.Frame12.Controls.Add(Me.chkUser)
        Me.Frame12.Controls.Add(Me.cmdShowAccounts)
        Me.Frame12.Controls.Add(Me.Label24)
        Me.Frame12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame12.Location = New System.Drawing.Point(20, 26)
        Me.Frame12.Name = "Frame12"
        Me.Frame12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame12.Size = New System.Drawing.Size(579, 42)
        Me.Frame12.TabIndex = 133
        Me.Frame12.TabStop = False
        '
        'chkGlobalGroup
        '
        Me.chkGlobalGroup.AutoSize = True
        Me.chkGlobalGroup.BackColor = System.Drawing.SystemColors.Control
        Me.chkGlobalGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkGlobalGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGlobalGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGlobalGroup.Location = New System.Drawing.Point(324, 16)
        Me.chkGlobalGroup.Name = "chkGlobalGroup"
        Me.chkGlobalGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkGlobalGroup.Size = New System.Drawing.Size(87, 17)
        Me.chkGlobalGroup.TabIndex = 56
        Me.chkGlobalGroup.Text = "Global Group"
        Me.chkGlobalGroup.UseVisualStyleBackColor = False
        '
        'chkLocalGroup
        '
        Me.chkLocalGroup.AutoSize = True
        Me.chkLocalGroup.BackColor = System.Drawing.SystemColors.Control
        Me.chkLocalGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLocalGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLocalGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLocalGroup.Location = New System.Drawing.Point(212, 16)
        Me.chkLocalGroup.Name = "chkLocalGroup"
        Me.chkLocalGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLocalGroup.Size = New System.Drawing.Size(82, 17)
        Me.chkLocalGroup.TabIndex = 55
        Me.chkLocalGroup.Text = "Local Group"
        Me.chkLocalGroup.UseVisualStyleBackColor = False
        '
        'chkUser
        '
        Me.chkUser.AutoSize = True
        Me.chkUser.BackColor = System.Drawing.SystemColors.Control
        Me.chkUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUser.Location = New System.Drawing.Point(98, 16)
        Me.chkUser.Name = "chkUser"
        Me.chkUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUser.Size = New System.Drawing.Size(90, 17)
        Me.chkUser.TabIndex = 54
        Me.chkUser.Text = "User Account"
        Me.chkUser.UseVisualStyleBackColor = False
        '
        'cmdShowAccounts
        '
        Me.cmdShowAccounts.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShowAccounts.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShowAccounts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowAccounts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShowAccounts.Location = New System.Drawing.Point(455, 12)
        Me.cmdShowAccounts.Name = "cmdShowAccounts"
        Me.cmdShowAccounts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShowAccounts.Size = New System.Drawing.Size(110, 23)
        Me.cmdShowAccounts.TabIndex = 57
        Me.cmdShowAccounts.Text = "Re&fresh Accounts"
        Me.cmdShowAccounts.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(8, 14)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(77, 13)
        Me.Label24.TabIndex = 138
        Me.Label24.Text = "Account Type:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(20, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(74, 13)
        Me.Label26.TabIndex = 141
        Me.Label26.Text = "Report Name:"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(335, 72)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(207, 15)
        Me.Label23.TabIndex = 135
        Me.Label23.Text = "Selected Accounts"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(20, 75)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(207, 15)
        Me.Label22.TabIndex = 134
        Me.Label22.Text = "Available Accounts"
        '
        'fraServerSelForShareList
        '
        Me.fraServerSelForShareList.BackColor = System.Drawing.SystemColors.Control
        Me.fraServerSelForShareList.Controls.Add(Me.cmdImportFolderUNCPathFromFile)
        Me.fraServerSelForShareList.Controls.Add(Me.chkHideIdenticalPermissions)
        Me.fraServerSelForShareList.Controls.Add(Me.chkSelectAllFolders)
        Me.fraServerSelForShareList.Controls.Add(Me.txtPermissionsReportTitle2)
        Me.fraServerSelForShareList.Controls.Add(Me.cmdAddFolder)
        Me.fraServerSelForShareList.Controls.Add(Me.txtFolderPath)
        Me.fraServerSelForShareList.Controls.Add(Me.cmdEditFolderSettings)
        Me.fraServerSelForShareList.Controls.Add(Me.cmdDomainList3)
        Me.fraServerSelForShareList.Controls.Add(Me.lvwFolders)
        Me.fraServerSelForShareList.Controls.Add(Me.lblHideIdenticalPerm)
        Me.fraServerSelForShareList.Controls.Add(Me.Label25)
        Me.fraServerSelForShareList.Controls.Add(Me.Label21)
        Me.fraServerSelForShareList.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraServerSelForShareList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraServerSelForShareList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraServerSelForShareList.Location = New System.Drawing.Point(0, 86)
        Me.fraServerSelForShareList.Name = "fraServerSelForShareList"
        Me.fraServerSelForShareList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraServerSelForShareList.Size = New System.Drawing.Size(627, 265)
        Me.fraServerSelForShareList.TabIndex = 136
        '
        'cmdImportFolderUNCPathFromFile
        '
        Me.cmdImportFolderUNCPathFromFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImportFolderUNCPathFromFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImportFolderUNCPathFromFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportFolderUNCPathFromFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImportFolderUNCPathFromFile.Location = New System.Drawing.Point(532, 88)
        Me.cmdImportFolderUNCPathFromFile.Name = "cmdImportFolderUNCPathFromFile"
        Me.cmdImportFolderUNCPathFromFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImportFolderUNCPathFromFile.Size = New System.Drawing.Size(73, 25)
        Me.cmdImportFolderUNCPathFromFile.TabIndex = 66
        Me.cmdImportFolderUNCPathFromFile.Text = "&Import"
        Me.cmdImportFolderUNCPathFromFile.UseVisualStyleBackColor = False
        '
        'chkHideIdenticalPermissions
        '
        Me.chkHideIdenticalPermissions.BackColor = System.Drawing.SystemColors.Control
        Me.chkHideIdenticalPermissions.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHideIdenticalPermissions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideIdenticalPermissions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHideIdenticalPermissions.Location = New System.Drawing.Point(102, 232)
        Me.chkHideIdenticalPermissions.Name = "chkHideIdenticalPermissions"
        Me.chkHideIdenticalPermissions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHideIdenticalPermissions.Size = New System.Drawing.Size(15, 15)
        Me.chkHideIdenticalPermissions.TabIndex = 69
        Me.chkHideIdenticalPermissions.UseVisualStyleBackColor = False
        '
        'chkSelectAllFolders
        '
        Me.chkSelectAllFolders.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelectAllFolders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelectAllFolders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAllFolders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelectAllFolders.Location = New System.Drawing.Point(20, 232)
        Me.chkSelectAllFolders.Name = "chkSelectAllFolders"
        Me.chkSelectAllFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelectAllFolders.Size = New System.Drawing.Size(76, 15)
        Me.chkSelectAllFolders.TabIndex = 67
        Me.chkSelectAllFolders.Text = "&Select All"
        Me.chkSelectAllFolders.UseVisualStyleBackColor = False
        '
        'txtPermissionsReportTitle2
        '
        Me.txtPermissionsReportTitle2.AcceptsReturn = True
        Me.txtPermissionsReportTitle2.BackColor = System.Drawing.SystemColors.Control
        Me.txtPermissionsReportTitle2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPermissionsReportTitle2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPermissionsReportTitle2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPermissionsReportTitle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPermissionsReportTitle2.Location = New System.Drawing.Point(90, 4)
        Me.txtPermissionsReportTitle2.MaxLength = 0
        Me.txtPermissionsReportTitle2.Name = "txtPermissionsReportTitle2"
        Me.txtPermissionsReportTitle2.ReadOnly = True
        Me.txtPermissionsReportTitle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPermissionsReportTitle2.Size = New System.Drawing.Size(457, 13)
        Me.txtPermissionsReportTitle2.TabIndex = 139
        Me.txtPermissionsReportTitle2.TabStop = False
        '
        'cmdAddFolder
        '
        Me.cmdAddFolder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddFolder.Location = New System.Drawing.Point(474, 30)
        Me.cmdAddFolder.Name = "cmdAddFolder"
        Me.cmdAddFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddFolder.Size = New System.Drawing.Size(53, 21)
        Me.cmdAddFolder.TabIndex = 63
        Me.cmdAddFolder.Text = "Ad&d"
        Me.cmdAddFolder.UseVisualStyleBackColor = False
        '
        'txtFolderPath
        '
        Me.txtFolderPath.AcceptsReturn = True
        Me.txtFolderPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolderPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFolderPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolderPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFolderPath.Location = New System.Drawing.Point(90, 30)
        Me.txtFolderPath.MaxLength = 0
        Me.txtFolderPath.Name = "txtFolderPath"
        Me.txtFolderPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolderPath.Size = New System.Drawing.Size(379, 21)
        Me.txtFolderPath.TabIndex = 62
        '
        'cmdEditFolderSettings
        '
        Me.cmdEditFolderSettings.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditFolderSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEditFolderSettings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEditFolderSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditFolderSettings.Location = New System.Drawing.Point(405, 232)
        Me.cmdEditFolderSettings.Name = "cmdEditFolderSettings"
        Me.cmdEditFolderSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEditFolderSettings.Size = New System.Drawing.Size(122, 29)
        Me.cmdEditFolderSettings.TabIndex = 70
        Me.cmdEditFolderSettings.Text = "&Edit Folder Options..."
        Me.cmdEditFolderSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdEditFolderSettings.UseVisualStyleBackColor = False
        '
        'cmdDomainList3
        '
        Me.cmdDomainList3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDomainList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDomainList3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDomainList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDomainList3.Location = New System.Drawing.Point(532, 58)
        Me.cmdDomainList3.Name = "cmdDomainList3"
        Me.cmdDomainList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDomainList3.Size = New System.Drawing.Size(73, 24)
        Me.cmdDomainList3.TabIndex = 65
        Me.cmdDomainList3.Text = "&Add From..."
        Me.cmdDomainList3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDomainList3.UseVisualStyleBackColor = False
        '
        'lvwFolders
        '
        Me.lvwFolders.BackColor = System.Drawing.SystemColors.Window
        Me.lvwFolders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwFolders.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwFolders.LabelEdit = True
        Me.lvwFolders.Location = New System.Drawing.Point(20, 56)
        Me.lvwFolders.Name = "lvwFolders"
        Me.lvwFolders.Size = New System.Drawing.Size(507, 167)
        Me.lvwFolders.TabIndex = 64
        Me.lvwFolders.UseCompatibleStateImageBehavior = False
        '
        'lblHideIdenticalPerm
        '
        Me.lblHideIdenticalPerm.BackColor = System.Drawing.SystemColors.Control
        Me.lblHideIdenticalPerm.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHideIdenticalPerm.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHideIdenticalPerm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHideIdenticalPerm.Location = New System.Drawing.Point(120, 232)
        Me.lblHideIdenticalPerm.Name = "lblHideIdenticalPerm"
        Me.lblHideIdenticalPerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHideIdenticalPerm.Size = New System.Drawing.Size(290, 27)
        Me.lblHideIdenticalPerm.TabIndex = 68
        Me.lblHideIdenticalPerm.Text = "&Do not display folders that have the same permissions as the parent folder"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(20, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(67, 17)
        Me.Label25.TabIndex = 140
        Me.Label25.Text = "Report Name:"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(20, 32)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(64, 16)
        Me.Label21.TabIndex = 137
        Me.Label21.Text = "UNC Path:"
        '
        'fraScheduleSettings
        '
        Me.fraScheduleSettings.BackColor = System.Drawing.SystemColors.Control
        Me.fraScheduleSettings.Controls.Add(Me.optGenReport0)
        Me.fraScheduleSettings.Controls.Add(Me.dtpStartTime)
        Me.fraScheduleSettings.Controls.Add(Me.Frame10)
        Me.fraScheduleSettings.Controls.Add(Me.cmdAdvanced)
        Me.fraScheduleSettings.Controls.Add(Me.TxtTaskName)
        Me.fraScheduleSettings.Controls.Add(Me.optGenReport1)
        Me.fraScheduleSettings.Controls.Add(Me.cmdSetpassword)
        Me.fraScheduleSettings.Controls.Add(Me.txtRunas)
        Me.fraScheduleSettings.Controls.Add(Me.cboScheduleTask)
        Me.fraScheduleSettings.Controls.Add(Me.lblStartTime)
        Me.fraScheduleSettings.Controls.Add(Me.Label9)
        Me.fraScheduleSettings.Controls.Add(Me.Label4)
        Me.fraScheduleSettings.Controls.Add(Me.Label3)
        Me.fraScheduleSettings.Controls.Add(Me.lblScheduledTask)
        Me.fraScheduleSettings.Controls.Add(Me.FrmScheduleInfo3)
        Me.fraScheduleSettings.Controls.Add(Me.FrmScheduleInfo0)
        Me.fraScheduleSettings.Controls.Add(Me.FrmScheduleInfo1)
        Me.fraScheduleSettings.Controls.Add(Me.FrmScheduleInfo4)
        Me.fraScheduleSettings.Controls.Add(Me.FrmScheduleInfo2)
        Me.fraScheduleSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraScheduleSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraScheduleSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraScheduleSettings.Location = New System.Drawing.Point(0, 85)
        Me.fraScheduleSettings.Name = "fraScheduleSettings"
        Me.fraScheduleSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraScheduleSettings.Size = New System.Drawing.Size(627, 265)
        Me.fraScheduleSettings.TabIndex = 25
        '
        'optGenReport0
        '
        Me.optGenReport0.BackColor = System.Drawing.SystemColors.Control
        Me.optGenReport0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGenReport0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGenReport0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGenReport0.Location = New System.Drawing.Point(452, 24)
        Me.optGenReport0.Name = "optGenReport0"
        Me.optGenReport0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGenReport0.Size = New System.Drawing.Size(121, 15)
        Me.optGenReport0.TabIndex = 109
        Me.optGenReport0.TabStop = True
        Me.optGenReport0.Text = "Export report(s) later"
        Me.optGenReport0.UseVisualStyleBackColor = False
        Me.optGenReport0.Visible = False
        '
        'dtpStartTime
        '
        Me.dtpStartTime.CustomFormat = "hh:mm tt"
        Me.dtpStartTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartTime.Location = New System.Drawing.Point(302, 116)
        Me.dtpStartTime.Name = "dtpStartTime"
        Me.dtpStartTime.ShowUpDown = True
        Me.dtpStartTime.Size = New System.Drawing.Size(101, 21)
        Me.dtpStartTime.TabIndex = 30
        '
        'Frame10
        '
        Me.Frame10.BackColor = System.Drawing.SystemColors.Control
        Me.Frame10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Location = New System.Drawing.Point(-8, 38)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame10.Size = New System.Drawing.Size(637, 2)
        Me.Frame10.TabIndex = 115
        Me.Frame10.TabStop = False
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdvanced.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdvanced.Location = New System.Drawing.Point(414, 116)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdvanced.Size = New System.Drawing.Size(85, 23)
        Me.cmdAdvanced.TabIndex = 31
        Me.cmdAdvanced.Text = "Ad&vanced"
        Me.cmdAdvanced.UseVisualStyleBackColor = False
        '
        'TxtTaskName
        '
        Me.TxtTaskName.AcceptsReturn = True
        Me.TxtTaskName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTaskName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTaskName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTaskName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTaskName.Location = New System.Drawing.Point(106, 10)
        Me.TxtTaskName.MaxLength = 30
        Me.TxtTaskName.Name = "TxtTaskName"
        Me.TxtTaskName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTaskName.Size = New System.Drawing.Size(297, 21)
        Me.TxtTaskName.TabIndex = 26
        '
        'optGenReport1
        '
        Me.optGenReport1.BackColor = System.Drawing.SystemColors.Control
        Me.optGenReport1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGenReport1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGenReport1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGenReport1.Location = New System.Drawing.Point(444, 6)
        Me.optGenReport1.Name = "optGenReport1"
        Me.optGenReport1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGenReport1.Size = New System.Drawing.Size(121, 15)
        Me.optGenReport1.TabIndex = 108
        Me.optGenReport1.TabStop = True
        Me.optGenReport1.Text = "Export report(s) now"
        Me.optGenReport1.UseVisualStyleBackColor = False
        Me.optGenReport1.Visible = False
        '
        'cmdSetpassword
        '
        Me.cmdSetpassword.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetpassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetpassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetpassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetpassword.Location = New System.Drawing.Point(414, 83)
        Me.cmdSetpassword.Name = "cmdSetpassword"
        Me.cmdSetpassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetpassword.Size = New System.Drawing.Size(85, 23)
        Me.cmdSetpassword.TabIndex = 28
        Me.cmdSetpassword.Text = "Set &Password"
        Me.cmdSetpassword.UseVisualStyleBackColor = False
        '
        'txtRunas
        '
        Me.txtRunas.AcceptsReturn = True
        Me.txtRunas.BackColor = System.Drawing.SystemColors.Window
        Me.txtRunas.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRunas.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRunas.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRunas.Location = New System.Drawing.Point(106, 84)
        Me.txtRunas.MaxLength = 0
        Me.txtRunas.Name = "txtRunas"
        Me.txtRunas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRunas.Size = New System.Drawing.Size(297, 21)
        Me.txtRunas.TabIndex = 27
        '
        'cboScheduleTask
        '
        Me.cboScheduleTask.BackColor = System.Drawing.SystemColors.Window
        Me.cboScheduleTask.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboScheduleTask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScheduleTask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboScheduleTask.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboScheduleTask.Items.AddRange(New Object() {"Daily", "Weekly", "Monthly", "Once", "At System startup", "At Logon", "When idle"})
        Me.cboScheduleTask.Location = New System.Drawing.Point(106, 116)
        Me.cboScheduleTask.Name = "cboScheduleTask"
        Me.cboScheduleTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboScheduleTask.Size = New System.Drawing.Size(137, 21)
        Me.cboScheduleTask.TabIndex = 29
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
        Me.lblStartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartTime.Location = New System.Drawing.Point(248, 118)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartTime.Size = New System.Drawing.Size(58, 13)
        Me.lblStartTime.TabIndex = 114
        Me.lblStartTime.Text = "S&tart time:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(24, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(62, 13)
        Me.Label9.TabIndex = 113
        Me.Label9.Text = "Task Name "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 112
        Me.Label4.Text = "Run As"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(551, 27)
        Me.Label3.TabIndex = 111
        Me.Label3.Text = "Specify an account that has sufficient privileges to retrieve report information " & _
            "from the selected Domains/Servers."
        '
        'lblScheduledTask
        '
        Me.lblScheduledTask.AutoSize = True
        Me.lblScheduledTask.BackColor = System.Drawing.Color.Transparent
        Me.lblScheduledTask.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScheduledTask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduledTask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScheduledTask.Location = New System.Drawing.Point(24, 120)
        Me.lblScheduledTask.Name = "lblScheduledTask"
        Me.lblScheduledTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScheduledTask.Size = New System.Drawing.Size(79, 13)
        Me.lblScheduledTask.TabIndex = 110
        Me.lblScheduledTask.Text = "&Schedule Task:"
        '
        'FrmScheduleInfo3
        '
        Me.FrmScheduleInfo3.BackColor = System.Drawing.SystemColors.Control
        Me.FrmScheduleInfo3.Controls.Add(Me.DtpOnce)
        Me.FrmScheduleInfo3.Controls.Add(Me.Label15)
        Me.FrmScheduleInfo3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmScheduleInfo3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmScheduleInfo3.Location = New System.Drawing.Point(24, 146)
        Me.FrmScheduleInfo3.Name = "FrmScheduleInfo3"
        Me.FrmScheduleInfo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmScheduleInfo3.Size = New System.Drawing.Size(375, 97)
        Me.FrmScheduleInfo3.TabIndex = 32
        Me.FrmScheduleInfo3.TabStop = False
        Me.FrmScheduleInfo3.Visible = False
        '
        'DtpOnce
        '
        Me.DtpOnce.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpOnce.Location = New System.Drawing.Point(78, 23)
        Me.DtpOnce.Name = "DtpOnce"
        Me.DtpOnce.Size = New System.Drawing.Size(198, 21)
        Me.DtpOnce.TabIndex = 33
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(18, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(45, 13)
        Me.Label15.TabIndex = 107
        Me.Label15.Text = "&Run on:"
        '
        'FrmScheduleInfo0
        '
        Me.FrmScheduleInfo0.BackColor = System.Drawing.SystemColors.Control
        Me.FrmScheduleInfo0.Controls.Add(Me.UDDay)
        Me.FrmScheduleInfo0.Controls.Add(Me.lblEvery)
        Me.FrmScheduleInfo0.Controls.Add(Me.lblDays)
        Me.FrmScheduleInfo0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmScheduleInfo0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmScheduleInfo0.Location = New System.Drawing.Point(24, 146)
        Me.FrmScheduleInfo0.Name = "FrmScheduleInfo0"
        Me.FrmScheduleInfo0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmScheduleInfo0.Size = New System.Drawing.Size(375, 97)
        Me.FrmScheduleInfo0.TabIndex = 104
        Me.FrmScheduleInfo0.TabStop = False
        Me.FrmScheduleInfo0.Text = "Schedule Task Daily"
        '
        'UDDay
        '
        Me.UDDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.UDDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UDDay.Location = New System.Drawing.Point(50, 28)
        Me.UDDay.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.UDDay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDDay.Name = "UDDay"
        Me.UDDay.Size = New System.Drawing.Size(64, 21)
        Me.UDDay.TabIndex = 34
        Me.UDDay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblEvery
        '
        Me.lblEvery.AutoSize = True
        Me.lblEvery.BackColor = System.Drawing.Color.Transparent
        Me.lblEvery.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEvery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEvery.Location = New System.Drawing.Point(16, 30)
        Me.lblEvery.Name = "lblEvery"
        Me.lblEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEvery.Size = New System.Drawing.Size(35, 13)
        Me.lblEvery.TabIndex = 106
        Me.lblEvery.Text = "&Every"
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.BackColor = System.Drawing.Color.Transparent
        Me.lblDays.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDays.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDays.Location = New System.Drawing.Point(120, 30)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDays.Size = New System.Drawing.Size(38, 13)
        Me.lblDays.TabIndex = 105
        Me.lblDays.Text = "day(s)"
        '
        'FrmScheduleInfo1
        '
        Me.FrmScheduleInfo1.BackColor = System.Drawing.SystemColors.Control
        Me.FrmScheduleInfo1.Controls.Add(Me.UDWeek)
        Me.FrmScheduleInfo1.Controls.Add(Me.chkday1)
        Me.FrmScheduleInfo1.Controls.Add(Me.chkday2)
        Me.FrmScheduleInfo1.Controls.Add(Me.chkday3)
        Me.FrmScheduleInfo1.Controls.Add(Me.chkday4)
        Me.FrmScheduleInfo1.Controls.Add(Me.chkday5)
        Me.FrmScheduleInfo1.Controls.Add(Me.chkday6)
        Me.FrmScheduleInfo1.Controls.Add(Me.chkday0)
        Me.FrmScheduleInfo1.Controls.Add(Me.Label6)
        Me.FrmScheduleInfo1.Controls.Add(Me.Label11)
        Me.FrmScheduleInfo1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmScheduleInfo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmScheduleInfo1.Location = New System.Drawing.Point(24, 146)
        Me.FrmScheduleInfo1.Name = "FrmScheduleInfo1"
        Me.FrmScheduleInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmScheduleInfo1.Size = New System.Drawing.Size(375, 97)
        Me.FrmScheduleInfo1.TabIndex = 101
        Me.FrmScheduleInfo1.TabStop = False
        Me.FrmScheduleInfo1.Text = "Schedule Task Weekly"
        Me.FrmScheduleInfo1.Visible = False
        '
        'UDWeek
        '
        Me.UDWeek.Cursor = System.Windows.Forms.Cursors.Default
        Me.UDWeek.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UDWeek.Location = New System.Drawing.Point(50, 16)
        Me.UDWeek.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.UDWeek.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDWeek.Name = "UDWeek"
        Me.UDWeek.Size = New System.Drawing.Size(64, 21)
        Me.UDWeek.TabIndex = 36
        Me.UDWeek.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkday1
        '
        Me.chkday1.BackColor = System.Drawing.SystemColors.Control
        Me.chkday1.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkday1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkday1.Location = New System.Drawing.Point(200, 27)
        Me.chkday1.Name = "chkday1"
        Me.chkday1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkday1.Size = New System.Drawing.Size(51, 17)
        Me.chkday1.TabIndex = 39
        Me.chkday1.Text = "Tue"
        Me.chkday1.UseVisualStyleBackColor = False
        '
        'chkday2
        '
        Me.chkday2.BackColor = System.Drawing.SystemColors.Control
        Me.chkday2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkday2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkday2.Location = New System.Drawing.Point(200, 44)
        Me.chkday2.Name = "chkday2"
        Me.chkday2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkday2.Size = New System.Drawing.Size(51, 17)
        Me.chkday2.TabIndex = 40
        Me.chkday2.Text = "Wed"
        Me.chkday2.UseVisualStyleBackColor = False
        '
        'chkday3
        '
        Me.chkday3.BackColor = System.Drawing.SystemColors.Control
        Me.chkday3.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkday3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkday3.Location = New System.Drawing.Point(200, 61)
        Me.chkday3.Name = "chkday3"
        Me.chkday3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkday3.Size = New System.Drawing.Size(51, 17)
        Me.chkday3.TabIndex = 41
        Me.chkday3.Text = "Thu"
        Me.chkday3.UseVisualStyleBackColor = False
        '
        'chkday4
        '
        Me.chkday4.BackColor = System.Drawing.SystemColors.Control
        Me.chkday4.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkday4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkday4.Location = New System.Drawing.Point(200, 78)
        Me.chkday4.Name = "chkday4"
        Me.chkday4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkday4.Size = New System.Drawing.Size(51, 17)
        Me.chkday4.TabIndex = 42
        Me.chkday4.Text = "Fri"
        Me.chkday4.UseVisualStyleBackColor = False
        '
        'chkday5
        '
        Me.chkday5.BackColor = System.Drawing.SystemColors.Control
        Me.chkday5.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkday5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkday5.Location = New System.Drawing.Point(258, 10)
        Me.chkday5.Name = "chkday5"
        Me.chkday5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkday5.Size = New System.Drawing.Size(49, 17)
        Me.chkday5.TabIndex = 43
        Me.chkday5.Text = "Sat"
        Me.chkday5.UseVisualStyleBackColor = False
        '
        'chkday6
        '
        Me.chkday6.BackColor = System.Drawing.SystemColors.Control
        Me.chkday6.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkday6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkday6.Location = New System.Drawing.Point(258, 27)
        Me.chkday6.Name = "chkday6"
        Me.chkday6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkday6.Size = New System.Drawing.Size(49, 17)
        Me.chkday6.TabIndex = 44
        Me.chkday6.Text = "Sun"
        Me.chkday6.UseVisualStyleBackColor = False
        '
        'chkday0
        '
        Me.chkday0.BackColor = System.Drawing.SystemColors.Control
        Me.chkday0.Checked = True
        Me.chkday0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkday0.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkday0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkday0.Location = New System.Drawing.Point(200, 10)
        Me.chkday0.Name = "chkday0"
        Me.chkday0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkday0.Size = New System.Drawing.Size(51, 17)
        Me.chkday0.TabIndex = 38
        Me.chkday0.Text = "Mon"
        Me.chkday0.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(118, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 103
        Me.Label6.Text = "week(s) on: "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(14, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(35, 13)
        Me.Label11.TabIndex = 102
        Me.Label11.Text = "&Every"
        '
        'FrmScheduleInfo4
        '
        Me.FrmScheduleInfo4.BackColor = System.Drawing.SystemColors.Control
        Me.FrmScheduleInfo4.Controls.Add(Me.UDMin)
        Me.FrmScheduleInfo4.Controls.Add(Me.Label12)
        Me.FrmScheduleInfo4.Controls.Add(Me.Label13)
        Me.FrmScheduleInfo4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmScheduleInfo4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmScheduleInfo4.Location = New System.Drawing.Point(24, 146)
        Me.FrmScheduleInfo4.Name = "FrmScheduleInfo4"
        Me.FrmScheduleInfo4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmScheduleInfo4.Size = New System.Drawing.Size(375, 97)
        Me.FrmScheduleInfo4.TabIndex = 98
        Me.FrmScheduleInfo4.TabStop = False
        Me.FrmScheduleInfo4.Text = "Schedule Task When Idle"
        Me.FrmScheduleInfo4.Visible = False
        '
        'UDMin
        '
        Me.UDMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.UDMin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UDMin.Location = New System.Drawing.Point(206, 25)
        Me.UDMin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.UDMin.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.UDMin.Name = "UDMin"
        Me.UDMin.Size = New System.Drawing.Size(45, 21)
        Me.UDMin.TabIndex = 45
        Me.UDMin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(16, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(189, 13)
        Me.Label12.TabIndex = 100
        Me.Label12.Text = "&When the computer has been idle for:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(255, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(52, 13)
        Me.Label13.TabIndex = 99
        Me.Label13.Text = "minute(s)"
        '
        'FrmScheduleInfo2
        '
        Me.FrmScheduleInfo2.BackColor = System.Drawing.SystemColors.Control
        Me.FrmScheduleInfo2.Controls.Add(Me.UDMonthDay)
        Me.FrmScheduleInfo2.Controls.Add(Me.cmdMonths)
        Me.FrmScheduleInfo2.Controls.Add(Me.OptDay)
        Me.FrmScheduleInfo2.Controls.Add(Me.OptThe)
        Me.FrmScheduleInfo2.Controls.Add(Me.cboWeek)
        Me.FrmScheduleInfo2.Controls.Add(Me.cboday)
        Me.FrmScheduleInfo2.Controls.Add(Me.Label5)
        Me.FrmScheduleInfo2.Controls.Add(Me.Label7)
        Me.FrmScheduleInfo2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmScheduleInfo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmScheduleInfo2.Location = New System.Drawing.Point(24, 146)
        Me.FrmScheduleInfo2.Name = "FrmScheduleInfo2"
        Me.FrmScheduleInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmScheduleInfo2.Size = New System.Drawing.Size(375, 97)
        Me.FrmScheduleInfo2.TabIndex = 93
        Me.FrmScheduleInfo2.TabStop = False
        Me.FrmScheduleInfo2.Text = "Schedule Task Monthly"
        Me.FrmScheduleInfo2.Visible = False
        '
        'UDMonthDay
        '
        Me.UDMonthDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.UDMonthDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UDMonthDay.Location = New System.Drawing.Point(61, 20)
        Me.UDMonthDay.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.UDMonthDay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDMonthDay.Name = "UDMonthDay"
        Me.UDMonthDay.Size = New System.Drawing.Size(43, 21)
        Me.UDMonthDay.TabIndex = 47
        Me.UDMonthDay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdMonths
        '
        Me.cmdMonths.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMonths.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMonths.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMonths.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMonths.Location = New System.Drawing.Point(10, 68)
        Me.cmdMonths.Name = "cmdMonths"
        Me.cmdMonths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMonths.Size = New System.Drawing.Size(89, 23)
        Me.cmdMonths.TabIndex = 51
        Me.cmdMonths.Text = "Select &Months"
        Me.cmdMonths.UseVisualStyleBackColor = False
        '
        'OptDay
        '
        Me.OptDay.BackColor = System.Drawing.SystemColors.Control
        Me.OptDay.Checked = True
        Me.OptDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDay.Location = New System.Drawing.Point(12, 18)
        Me.OptDay.Name = "OptDay"
        Me.OptDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDay.Size = New System.Drawing.Size(45, 19)
        Me.OptDay.TabIndex = 95
        Me.OptDay.TabStop = True
        Me.OptDay.Text = "Da&y"
        Me.OptDay.UseVisualStyleBackColor = False
        '
        'OptThe
        '
        Me.OptThe.BackColor = System.Drawing.SystemColors.Control
        Me.OptThe.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptThe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptThe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptThe.Location = New System.Drawing.Point(12, 44)
        Me.OptThe.Name = "OptThe"
        Me.OptThe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptThe.Size = New System.Drawing.Size(45, 19)
        Me.OptThe.TabIndex = 94
        Me.OptThe.TabStop = True
        Me.OptThe.Text = "Th&e"
        Me.OptThe.UseVisualStyleBackColor = False
        '
        'cboWeek
        '
        Me.cboWeek.BackColor = System.Drawing.SystemColors.Window
        Me.cboWeek.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeek.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWeek.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboWeek.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "last"})
        Me.cboWeek.Location = New System.Drawing.Point(62, 44)
        Me.cboWeek.Name = "cboWeek"
        Me.cboWeek.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboWeek.Size = New System.Drawing.Size(77, 21)
        Me.cboWeek.TabIndex = 49
        '
        'cboday
        '
        Me.cboday.BackColor = System.Drawing.SystemColors.Window
        Me.cboday.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboday.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboday.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboday.Items.AddRange(New Object() {"Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday"})
        Me.cboday.Location = New System.Drawing.Point(146, 44)
        Me.cboday.Name = "cboday"
        Me.cboday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboday.Size = New System.Drawing.Size(105, 21)
        Me.cboday.TabIndex = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(254, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 97
        Me.Label5.Text = "of the month(s)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(110, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 96
        Me.Label7.Text = "of the month(s)"
        '
        'fraReports
        '
        Me.fraReports.BackColor = System.Drawing.SystemColors.Control
        Me.fraReports.Controls.Add(Me.tvwReports)
        Me.fraReports.Controls.Add(Me.cboReportCategory)
        Me.fraReports.Controls.Add(Me.Label18)
        Me.fraReports.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraReports.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReports.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReports.Location = New System.Drawing.Point(0, 85)
        Me.fraReports.Name = "fraReports"
        Me.fraReports.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReports.Size = New System.Drawing.Size(627, 265)
        Me.fraReports.TabIndex = 3
        '
        'tvwReports
        '
        Me.tvwReports.CheckBoxes = True
        Me.tvwReports.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwReports.FullRowSelect = True
        Me.tvwReports.Indent = 30
        Me.tvwReports.ItemHeight = 20
        Me.tvwReports.Location = New System.Drawing.Point(20, 34)
        Me.tvwReports.Name = "tvwReports"
        Me.tvwReports.Size = New System.Drawing.Size(585, 225)
        Me.tvwReports.TabIndex = 2
        '
        'cboReportCategory
        '
        Me.cboReportCategory.BackColor = System.Drawing.SystemColors.Window
        Me.cboReportCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboReportCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboReportCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboReportCategory.Location = New System.Drawing.Point(144, 6)
        Me.cboReportCategory.Name = "cboReportCategory"
        Me.cboReportCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboReportCategory.Size = New System.Drawing.Size(461, 21)
        Me.cboReportCategory.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(20, 6)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(117, 17)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Select Report Category:"
        '
        'fraReportType
        '
        Me.fraReportType.BackColor = System.Drawing.SystemColors.Control
        Me.fraReportType.Controls.Add(Me.optReportType1)
        Me.fraReportType.Controls.Add(Me.optReportType0)
        Me.fraReportType.Controls.Add(Me.Label2)
        Me.fraReportType.Controls.Add(Me.Label1)
        Me.fraReportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraReportType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReportType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReportType.Location = New System.Drawing.Point(0, 85)
        Me.fraReportType.Name = "fraReportType"
        Me.fraReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReportType.Size = New System.Drawing.Size(627, 265)
        Me.fraReportType.TabIndex = 81
        Me.fraReportType.Visible = False
        '
        'optReportType1
        '
        Me.optReportType1.BackColor = System.Drawing.SystemColors.Control
        Me.optReportType1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optReportType1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReportType1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportType1.Location = New System.Drawing.Point(28, 130)
        Me.optReportType1.Name = "optReportType1"
        Me.optReportType1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optReportType1.Size = New System.Drawing.Size(89, 19)
        Me.optReportType1.TabIndex = 84
        Me.optReportType1.TabStop = True
        Me.optReportType1.Text = "Built-in Report."
        Me.optReportType1.UseVisualStyleBackColor = False
        '
        'optReportType0
        '
        Me.optReportType0.BackColor = System.Drawing.SystemColors.Control
        Me.optReportType0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optReportType0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReportType0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportType0.Location = New System.Drawing.Point(26, 36)
        Me.optReportType0.Name = "optReportType0"
        Me.optReportType0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optReportType0.Size = New System.Drawing.Size(107, 19)
        Me.optReportType0.TabIndex = 82
        Me.optReportType0.TabStop = True
        Me.optReportType0.Text = "Standard Report."
        Me.optReportType0.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(48, 156)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(343, 53)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "A brief description about what is a built-in report goes here."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(46, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(325, 41)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "A brief description about what is a standard report goes here."
        '
        'fraDomainReport
        '
        Me.fraDomainReport.BackColor = System.Drawing.SystemColors.Control
        Me.fraDomainReport.Controls.Add(Me.tvwDomainReports)
        Me.fraDomainReport.Controls.Add(Me.grdDomains)
        Me.fraDomainReport.Controls.Add(Me.cmdDomainList0)
        Me.fraDomainReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraDomainReport.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDomainReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDomainReport.Location = New System.Drawing.Point(0, 85)
        Me.fraDomainReport.Name = "fraDomainReport"
        Me.fraDomainReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDomainReport.Size = New System.Drawing.Size(627, 265)
        Me.fraDomainReport.TabIndex = 4
        '
        'tvwDomainReports
        '
        Me.tvwDomainReports.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwDomainReports.HideSelection = False
        Me.tvwDomainReports.Indent = 25
        Me.tvwDomainReports.ItemHeight = 20
        Me.tvwDomainReports.Location = New System.Drawing.Point(20, 5)
        Me.tvwDomainReports.Name = "tvwDomainReports"
        Me.tvwDomainReports.Size = New System.Drawing.Size(341, 250)
        Me.tvwDomainReports.TabIndex = 5
        '
        'grdDomains
        '
        Me.grdDomains.AllowUserToAddRows = False
        Me.grdDomains.AllowUserToDeleteRows = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDomains.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.grdDomains.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdDomains.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdDomains.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdDomains.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdDomains.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdDomains.Location = New System.Drawing.Point(370, 6)
        Me.grdDomains.MultiSelect = False
        Me.grdDomains.Name = "grdDomains"
        Me.grdDomains.ReadOnly = True
        Me.grdDomains.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDomains.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.grdDomains.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDomains.Size = New System.Drawing.Size(235, 223)
        Me.grdDomains.TabIndex = 6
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
        'cmdDomainList0
        '
        Me.cmdDomainList0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDomainList0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDomainList0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDomainList0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDomainList0.Location = New System.Drawing.Point(504, 232)
        Me.cmdDomainList0.Name = "cmdDomainList0"
        Me.cmdDomainList0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDomainList0.Size = New System.Drawing.Size(103, 23)
        Me.cmdDomainList0.TabIndex = 7
        Me.cmdDomainList0.Text = "Add &Domains..."
        Me.cmdDomainList0.UseVisualStyleBackColor = False
        '
        'fraServerReport
        '
        Me.fraServerReport.BackColor = System.Drawing.SystemColors.Control
        Me.fraServerReport.Controls.Add(Me.grdServers)
        Me.fraServerReport.Controls.Add(Me.tvwServerReports)
        Me.fraServerReport.Controls.Add(Me.cmdDomainList1)
        Me.fraServerReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraServerReport.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraServerReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraServerReport.Location = New System.Drawing.Point(0, 85)
        Me.fraServerReport.Name = "fraServerReport"
        Me.fraServerReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraServerReport.Size = New System.Drawing.Size(627, 265)
        Me.fraServerReport.TabIndex = 8
        '
        'grdServers
        '
        Me.grdServers.AllowUserToAddRows = False
        Me.grdServers.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdServers.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdServers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdServers.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdServers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdServers.DefaultCellStyle = DataGridViewCellStyle6
        Me.grdServers.Location = New System.Drawing.Point(370, 10)
        Me.grdServers.MultiSelect = False
        Me.grdServers.Name = "grdServers"
        Me.grdServers.ReadOnly = True
        Me.grdServers.RowHeadersVisible = False
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdServers.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.grdServers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdServers.Size = New System.Drawing.Size(235, 219)
        Me.grdServers.TabIndex = 10
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Column2"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'tvwServerReports
        '
        Me.tvwServerReports.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwServerReports.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwServerReports.HideSelection = False
        Me.tvwServerReports.Indent = 31
        Me.tvwServerReports.ItemHeight = 20
        Me.tvwServerReports.Location = New System.Drawing.Point(20, 10)
        Me.tvwServerReports.Name = "tvwServerReports"
        Me.tvwServerReports.Size = New System.Drawing.Size(341, 243)
        Me.tvwServerReports.TabIndex = 9
        '
        'cmdDomainList1
        '
        Me.cmdDomainList1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDomainList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDomainList1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDomainList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDomainList1.Location = New System.Drawing.Point(500, 232)
        Me.cmdDomainList1.Name = "cmdDomainList1"
        Me.cmdDomainList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDomainList1.Size = New System.Drawing.Size(103, 23)
        Me.cmdDomainList1.TabIndex = 11
        Me.cmdDomainList1.Text = "Add &Servers..."
        Me.cmdDomainList1.UseVisualStyleBackColor = False
        '
        'fraCriteria
        '
        Me.fraCriteria.BackColor = System.Drawing.SystemColors.Control
        Me.fraCriteria.Controls.Add(Me.txtCriteriaDesc)
        Me.fraCriteria.Controls.Add(Me.cmdCriteriaSettings)
        Me.fraCriteria.Controls.Add(Me.tvwCriteriaSettings)
        Me.fraCriteria.Controls.Add(Me.Label19)
        Me.fraCriteria.Controls.Add(Me.Label8)
        Me.fraCriteria.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraCriteria.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCriteria.Location = New System.Drawing.Point(0, 85)
        Me.fraCriteria.Name = "fraCriteria"
        Me.fraCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCriteria.Size = New System.Drawing.Size(627, 265)
        Me.fraCriteria.TabIndex = 12
        '
        'txtCriteriaDesc
        '
        Me.txtCriteriaDesc.AcceptsReturn = True
        Me.txtCriteriaDesc.BackColor = System.Drawing.SystemColors.Control
        Me.txtCriteriaDesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCriteriaDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCriteriaDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCriteriaDesc.Location = New System.Drawing.Point(370, 26)
        Me.txtCriteriaDesc.MaxLength = 0
        Me.txtCriteriaDesc.Multiline = True
        Me.txtCriteriaDesc.Name = "txtCriteriaDesc"
        Me.txtCriteriaDesc.ReadOnly = True
        Me.txtCriteriaDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCriteriaDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCriteriaDesc.Size = New System.Drawing.Size(235, 197)
        Me.txtCriteriaDesc.TabIndex = 14
        '
        'cmdCriteriaSettings
        '
        Me.cmdCriteriaSettings.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCriteriaSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCriteriaSettings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCriteriaSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCriteriaSettings.Location = New System.Drawing.Point(502, 228)
        Me.cmdCriteriaSettings.Name = "cmdCriteriaSettings"
        Me.cmdCriteriaSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCriteriaSettings.Size = New System.Drawing.Size(103, 23)
        Me.cmdCriteriaSettings.TabIndex = 15
        Me.cmdCriteriaSettings.Text = "&Edit Criteria ..."
        Me.cmdCriteriaSettings.UseVisualStyleBackColor = False
        '
        'tvwCriteriaSettings
        '
        Me.tvwCriteriaSettings.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwCriteriaSettings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwCriteriaSettings.HideSelection = False
        Me.tvwCriteriaSettings.Indent = 31
        Me.tvwCriteriaSettings.ItemHeight = 20
        Me.tvwCriteriaSettings.Location = New System.Drawing.Point(20, 10)
        Me.tvwCriteriaSettings.Name = "tvwCriteriaSettings"
        Me.tvwCriteriaSettings.Size = New System.Drawing.Size(341, 241)
        Me.tvwCriteriaSettings.TabIndex = 13
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(408, 96)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(109, 17)
        Me.Label19.TabIndex = 89
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(370, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(229, 13)
        Me.Label8.TabIndex = 88
        Me.Label8.Text = "Criteria Description:"
        '
        'fraExportSettings
        '
        Me.fraExportSettings.BackColor = System.Drawing.SystemColors.Control
        Me.fraExportSettings.Controls.Add(Me.txttoaddress)
        Me.fraExportSettings.Controls.Add(Me.cmdAdditionalSettings)
        Me.fraExportSettings.Controls.Add(Me.cmdcheckname)
        Me.fraExportSettings.Controls.Add(Me.chkcompress)
        Me.fraExportSettings.Controls.Add(Me.cbofileformat)
        Me.fraExportSettings.Controls.Add(Me.lblexportformat)
        Me.fraExportSettings.Controls.Add(Me.lbltoaddress)
        Me.fraExportSettings.Controls.Add(Me.chkemail)
        Me.fraExportSettings.Controls.Add(Me.OptExportType5)
        Me.fraExportSettings.Controls.Add(Me.OptExportType4)
        Me.fraExportSettings.Controls.Add(Me.OptExportType1)
        Me.fraExportSettings.Controls.Add(Me.OptExportType0)
        Me.fraExportSettings.Controls.Add(Me.OptExportType2)
        Me.fraExportSettings.Controls.Add(Me.OptExportType3)
        Me.fraExportSettings.Controls.Add(Me.ChkPrint)
        Me.fraExportSettings.Controls.Add(Me.ChkExport)
        Me.fraExportSettings.Controls.Add(Me.cboPrinters)
        Me.fraExportSettings.Controls.Add(Me.txtExportPath)
        Me.fraExportSettings.Controls.Add(Me.CmdBrowse)
        Me.fraExportSettings.Controls.Add(Me.lblPrinter)
        Me.fraExportSettings.Controls.Add(Me.lblExportPath)
        Me.fraExportSettings.Controls.Add(Me.lblExportType)
        Me.fraExportSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraExportSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExportSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExportSettings.Location = New System.Drawing.Point(0, 85)
        Me.fraExportSettings.Name = "fraExportSettings"
        Me.fraExportSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraExportSettings.Size = New System.Drawing.Size(627, 265)
        Me.fraExportSettings.TabIndex = 16
        Me.fraExportSettings.Visible = False
        '
        'txttoaddress
        '
        Me.txttoaddress.Location = New System.Drawing.Point(118, 164)
        Me.txttoaddress.Name = "txttoaddress"
        Me.txttoaddress.Size = New System.Drawing.Size(263, 22)
        Me.txttoaddress.TabIndex = 126
        Me.txttoaddress.Text = ""
        Me.txttoaddress.Visible = False
        '
        'cmdAdditionalSettings
        '
        Me.cmdAdditionalSettings.Location = New System.Drawing.Point(428, 165)
        Me.cmdAdditionalSettings.Name = "cmdAdditionalSettings"
        Me.cmdAdditionalSettings.Size = New System.Drawing.Size(145, 25)
        Me.cmdAdditionalSettings.TabIndex = 125
        Me.cmdAdditionalSettings.Text = "&Additional E-mail Settings..."
        Me.cmdAdditionalSettings.UseVisualStyleBackColor = True
        Me.cmdAdditionalSettings.Visible = False
        '
        'cmdcheckname
        '
        Me.cmdcheckname.AutoSize = True
        Me.cmdcheckname.BackgroundImage = CType(resources.GetObject("cmdcheckname.BackgroundImage"), System.Drawing.Image)
        Me.cmdcheckname.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdcheckname.Location = New System.Drawing.Point(390, 164)
        Me.cmdcheckname.Name = "cmdcheckname"
        Me.cmdcheckname.Size = New System.Drawing.Size(29, 28)
        Me.cmdcheckname.TabIndex = 124
        Me.cmdcheckname.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdcheckname.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdcheckname.UseVisualStyleBackColor = True
        Me.cmdcheckname.Visible = False
        '
        'chkcompress
        '
        Me.chkcompress.AutoSize = True
        Me.chkcompress.Checked = True
        Me.chkcompress.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkcompress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkcompress.Location = New System.Drawing.Point(215, 201)
        Me.chkcompress.Name = "chkcompress"
        Me.chkcompress.Size = New System.Drawing.Size(150, 17)
        Me.chkcompress.TabIndex = 123
        Me.chkcompress.Text = "&Compress the attachment"
        Me.chkcompress.UseVisualStyleBackColor = True
        Me.chkcompress.Visible = False
        '
        'cbofileformat
        '
        Me.cbofileformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbofileformat.FormattingEnabled = True
        Me.cbofileformat.Items.AddRange(New Object() {"HTML", "CSV", "PDF", "MDB", "XLS", "TIFF"})
        Me.cbofileformat.Location = New System.Drawing.Point(118, 193)
        Me.cbofileformat.Name = "cbofileformat"
        Me.cbofileformat.Size = New System.Drawing.Size(79, 22)
        Me.cbofileformat.TabIndex = 122
        Me.cbofileformat.Visible = False
        '
        'lblexportformat
        '
        Me.lblexportformat.AutoSize = True
        Me.lblexportformat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblexportformat.Location = New System.Drawing.Point(48, 198)
        Me.lblexportformat.Name = "lblexportformat"
        Me.lblexportformat.Size = New System.Drawing.Size(64, 13)
        Me.lblexportformat.TabIndex = 120
        Me.lblexportformat.Text = "File Format:"
        Me.lblexportformat.Visible = False
        '
        'lbltoaddress
        '
        Me.lbltoaddress.AutoSize = True
        Me.lbltoaddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltoaddress.Location = New System.Drawing.Point(46, 168)
        Me.lbltoaddress.Name = "lbltoaddress"
        Me.lbltoaddress.Size = New System.Drawing.Size(65, 13)
        Me.lbltoaddress.TabIndex = 119
        Me.lbltoaddress.Text = "To Address:"
        Me.lbltoaddress.Visible = False
        '
        'chkemail
        '
        Me.chkemail.AutoSize = True
        Me.chkemail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkemail.Location = New System.Drawing.Point(23, 144)
        Me.chkemail.Name = "chkemail"
        Me.chkemail.Size = New System.Drawing.Size(54, 17)
        Me.chkemail.TabIndex = 118
        Me.chkemail.Text = "&E-mail"
        Me.chkemail.UseVisualStyleBackColor = True
        Me.chkemail.Visible = False
        '
        'OptExportType5
        '
        Me.OptExportType5.AutoSize = True
        Me.OptExportType5.BackColor = System.Drawing.SystemColors.Control
        Me.OptExportType5.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExportType5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExportType5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExportType5.Location = New System.Drawing.Point(382, 70)
        Me.OptExportType5.Name = "OptExportType5"
        Me.OptExportType5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExportType5.Size = New System.Drawing.Size(47, 17)
        Me.OptExportType5.TabIndex = 25
        Me.OptExportType5.TabStop = True
        Me.OptExportType5.Text = "&TIFF"
        Me.OptExportType5.UseVisualStyleBackColor = False
        Me.OptExportType5.Visible = False
        '
        'OptExportType4
        '
        Me.OptExportType4.AutoSize = True
        Me.OptExportType4.BackColor = System.Drawing.SystemColors.Control
        Me.OptExportType4.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExportType4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExportType4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExportType4.Location = New System.Drawing.Point(335, 70)
        Me.OptExportType4.Name = "OptExportType4"
        Me.OptExportType4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExportType4.Size = New System.Drawing.Size(42, 17)
        Me.OptExportType4.TabIndex = 24
        Me.OptExportType4.TabStop = True
        Me.OptExportType4.Text = "&XLS"
        Me.OptExportType4.UseVisualStyleBackColor = False
        Me.OptExportType4.Visible = False
        '
        'OptExportType1
        '
        Me.OptExportType1.AutoSize = True
        Me.OptExportType1.BackColor = System.Drawing.SystemColors.Control
        Me.OptExportType1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExportType1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExportType1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExportType1.Location = New System.Drawing.Point(281, 70)
        Me.OptExportType1.Name = "OptExportType1"
        Me.OptExportType1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExportType1.Size = New System.Drawing.Size(46, 17)
        Me.OptExportType1.TabIndex = 23
        Me.OptExportType1.TabStop = True
        Me.OptExportType1.Text = "&MDB"
        Me.OptExportType1.UseVisualStyleBackColor = False
        Me.OptExportType1.Visible = False
        '
        'OptExportType0
        '
        Me.OptExportType0.AutoSize = True
        Me.OptExportType0.BackColor = System.Drawing.SystemColors.Control
        Me.OptExportType0.Checked = True
        Me.OptExportType0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExportType0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExportType0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExportType0.Location = New System.Drawing.Point(116, 68)
        Me.OptExportType0.Name = "OptExportType0"
        Me.OptExportType0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExportType0.Size = New System.Drawing.Size(61, 17)
        Me.OptExportType0.TabIndex = 20
        Me.OptExportType0.TabStop = True
        Me.OptExportType0.Text = "&Archive"
        Me.OptExportType0.UseVisualStyleBackColor = False
        '
        'OptExportType2
        '
        Me.OptExportType2.AutoSize = True
        Me.OptExportType2.BackColor = System.Drawing.SystemColors.Control
        Me.OptExportType2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExportType2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExportType2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExportType2.Location = New System.Drawing.Point(173, 70)
        Me.OptExportType2.Name = "OptExportType2"
        Me.OptExportType2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExportType2.Size = New System.Drawing.Size(44, 17)
        Me.OptExportType2.TabIndex = 21
        Me.OptExportType2.TabStop = True
        Me.OptExportType2.Text = "&CSV"
        Me.OptExportType2.UseVisualStyleBackColor = False
        Me.OptExportType2.Visible = False
        '
        'OptExportType3
        '
        Me.OptExportType3.AutoSize = True
        Me.OptExportType3.BackColor = System.Drawing.SystemColors.Control
        Me.OptExportType3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExportType3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExportType3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExportType3.Location = New System.Drawing.Point(230, 70)
        Me.OptExportType3.Name = "OptExportType3"
        Me.OptExportType3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExportType3.Size = New System.Drawing.Size(47, 17)
        Me.OptExportType3.TabIndex = 22
        Me.OptExportType3.TabStop = True
        Me.OptExportType3.Text = " &PDF"
        Me.OptExportType3.UseVisualStyleBackColor = False
        Me.OptExportType3.Visible = False
        '
        'ChkPrint
        '
        Me.ChkPrint.AutoSize = True
        Me.ChkPrint.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPrint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPrint.Location = New System.Drawing.Point(22, 96)
        Me.ChkPrint.Name = "ChkPrint"
        Me.ChkPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPrint.Size = New System.Drawing.Size(48, 17)
        Me.ChkPrint.TabIndex = 26
        Me.ChkPrint.Text = "Print"
        Me.ChkPrint.UseVisualStyleBackColor = False
        Me.ChkPrint.Visible = False
        '
        'ChkExport
        '
        Me.ChkExport.AutoSize = True
        Me.ChkExport.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExport.Checked = True
        Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkExport.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkExport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExport.Location = New System.Drawing.Point(22, 10)
        Me.ChkExport.Name = "ChkExport"
        Me.ChkExport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExport.Size = New System.Drawing.Size(58, 17)
        Me.ChkExport.TabIndex = 17
        Me.ChkExport.Text = "Export"
        Me.ChkExport.UseVisualStyleBackColor = False
        Me.ChkExport.Visible = False
        '
        'cboPrinters
        '
        Me.cboPrinters.BackColor = System.Drawing.SystemColors.Window
        Me.cboPrinters.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinters.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPrinters.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPrinters.Items.AddRange(New Object() {"HTML", "XML", "MDB", "CSV"})
        Me.cboPrinters.Location = New System.Drawing.Point(118, 115)
        Me.cboPrinters.Name = "cboPrinters"
        Me.cboPrinters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPrinters.Size = New System.Drawing.Size(243, 21)
        Me.cboPrinters.TabIndex = 28
        Me.cboPrinters.Visible = False
        '
        'txtExportPath
        '
        Me.txtExportPath.AcceptsReturn = True
        Me.txtExportPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtExportPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExportPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExportPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExportPath.Location = New System.Drawing.Point(116, 34)
        Me.txtExportPath.MaxLength = 0
        Me.txtExportPath.Name = "txtExportPath"
        Me.txtExportPath.ReadOnly = True
        Me.txtExportPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExportPath.Size = New System.Drawing.Size(263, 21)
        Me.txtExportPath.TabIndex = 18
        '
        'CmdBrowse
        '
        Me.CmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdBrowse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBrowse.Location = New System.Drawing.Point(382, 34)
        Me.CmdBrowse.Name = "CmdBrowse"
        Me.CmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdBrowse.Size = New System.Drawing.Size(28, 21)
        Me.CmdBrowse.TabIndex = 19
        Me.CmdBrowse.Text = "..."
        Me.CmdBrowse.UseVisualStyleBackColor = False
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrinter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(41, 120)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinter.Size = New System.Drawing.Size(76, 13)
        Me.lblPrinter.TabIndex = 27
        Me.lblPrinter.Text = "Printer Name: "
        Me.lblPrinter.Visible = False
        '
        'lblExportPath
        '
        Me.lblExportPath.AutoSize = True
        Me.lblExportPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblExportPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExportPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExportPath.Location = New System.Drawing.Point(41, 36)
        Me.lblExportPath.Name = "lblExportPath"
        Me.lblExportPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExportPath.Size = New System.Drawing.Size(74, 13)
        Me.lblExportPath.TabIndex = 117
        Me.lblExportPath.Text = "Export Path : "
        Me.lblExportPath.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExportType
        '
        Me.lblExportType.AutoSize = True
        Me.lblExportType.BackColor = System.Drawing.SystemColors.Control
        Me.lblExportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExportType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExportType.Location = New System.Drawing.Point(41, 68)
        Me.lblExportType.Name = "lblExportType"
        Me.lblExportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExportType.Size = New System.Drawing.Size(70, 13)
        Me.lblExportType.TabIndex = 116
        Me.lblExportType.Text = "Export Type:"
        Me.lblExportType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraSummary
        '
        Me.fraSummary.BackColor = System.Drawing.SystemColors.Control
        Me.fraSummary.Controls.Add(Me.grdSummary)
        Me.fraSummary.Controls.Add(Me.txtSchedule)
        Me.fraSummary.Controls.Add(Me.lblCaption)
        Me.fraSummary.Controls.Add(Me.Label17)
        Me.fraSummary.Controls.Add(Me.Label16)
        Me.fraSummary.Controls.Add(Me.lblReportType)
        Me.fraSummary.Controls.Add(Me.Label14)
        Me.fraSummary.Controls.Add(Me.Label10)
        Me.fraSummary.Controls.Add(Me.lblTaskName)
        Me.fraSummary.Controls.Add(Me.lblRunAs)
        Me.fraSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraSummary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSummary.Location = New System.Drawing.Point(0, 85)
        Me.fraSummary.Name = "fraSummary"
        Me.fraSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSummary.Size = New System.Drawing.Size(627, 265)
        Me.fraSummary.TabIndex = 76
        '
        'grdSummary
        '
        Me.grdSummary.AllowUserToAddRows = False
        Me.grdSummary.AllowUserToDeleteRows = False
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSummary.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.grdSummary.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdSummary.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSummary.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdSummary.DefaultCellStyle = DataGridViewCellStyle9
        Me.grdSummary.Location = New System.Drawing.Point(22, 84)
        Me.grdSummary.MultiSelect = False
        Me.grdSummary.Name = "grdSummary"
        Me.grdSummary.ReadOnly = True
        Me.grdSummary.RowHeadersVisible = False
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSummary.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.grdSummary.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdSummary.Size = New System.Drawing.Size(583, 175)
        Me.grdSummary.TabIndex = 72
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Column2"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'txtSchedule
        '
        Me.txtSchedule.AcceptsReturn = True
        Me.txtSchedule.BackColor = System.Drawing.SystemColors.Control
        Me.txtSchedule.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSchedule.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSchedule.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSchedule.Location = New System.Drawing.Point(104, 50)
        Me.txtSchedule.MaxLength = 0
        Me.txtSchedule.Multiline = True
        Me.txtSchedule.Name = "txtSchedule"
        Me.txtSchedule.ReadOnly = True
        Me.txtSchedule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSchedule.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSchedule.Size = New System.Drawing.Size(501, 27)
        Me.txtSchedule.TabIndex = 71
        Me.txtSchedule.Text = "Test" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Robin" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaption.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaption.Location = New System.Drawing.Point(8, 116)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCaption.Size = New System.Drawing.Size(54, 13)
        Me.lblCaption.TabIndex = 127
        Me.lblCaption.Text = "lblCaption"
        Me.lblCaption.Visible = False
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(20, 54)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(77, 17)
        Me.Label17.TabIndex = 126
        Me.Label17.Text = "Schedule:"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(434, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(77, 15)
        Me.Label16.TabIndex = 125
        Me.Label16.Text = "Report Type:"
        '
        'lblReportType
        '
        Me.lblReportType.BackColor = System.Drawing.SystemColors.Control
        Me.lblReportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReportType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportType.Location = New System.Drawing.Point(518, 6)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReportType.Size = New System.Drawing.Size(79, 15)
        Me.lblReportType.TabIndex = 124
        Me.lblReportType.Text = "Standard Report"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(20, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(77, 17)
        Me.Label14.TabIndex = 123
        Me.Label14.Text = "Task Name:"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(20, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(77, 15)
        Me.Label10.TabIndex = 122
        Me.Label10.Text = "Run As:"
        '
        'lblTaskName
        '
        Me.lblTaskName.BackColor = System.Drawing.SystemColors.Control
        Me.lblTaskName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTaskName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaskName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTaskName.Location = New System.Drawing.Point(104, 6)
        Me.lblTaskName.Name = "lblTaskName"
        Me.lblTaskName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTaskName.Size = New System.Drawing.Size(209, 15)
        Me.lblTaskName.TabIndex = 121
        Me.lblTaskName.Text = "TESTSTD"
        '
        'lblRunAs
        '
        Me.lblRunAs.BackColor = System.Drawing.SystemColors.Control
        Me.lblRunAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRunAs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRunAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRunAs.Location = New System.Drawing.Point(104, 28)
        Me.lblRunAs.Name = "lblRunAs"
        Me.lblRunAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRunAs.Size = New System.Drawing.Size(199, 15)
        Me.lblRunAs.TabIndex = 120
        Me.lblRunAs.Text = "DEVELOPMENT\Robin"
        '
        'lblSelected
        '
        Me.lblSelected.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelected.Location = New System.Drawing.Point(68, 352)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelected.Size = New System.Drawing.Size(259, 23)
        Me.lblSelected.TabIndex = 90
        Me.lblSelected.Visible = False
        '
        'frmArchiveExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(627, 389)
        Me.Controls.Add(Me.fraUserListSelection)
        Me.Controls.Add(Me.fraExportSettings)
        Me.Controls.Add(Me.fraServerSelForUserList)
        Me.Controls.Add(Me.fraReports)
        Me.Controls.Add(Me.fraServerSelForShareList)
        Me.Controls.Add(Me.fraDomainReport)
        Me.Controls.Add(Me.fraSummary)
        Me.Controls.Add(Me.cboReports)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.FraBottomsep)
        Me.Controls.Add(Me.fraBanner)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.fraScheduleSettings)
        Me.Controls.Add(Me.fraReportType)
        Me.Controls.Add(Me.fraCriteria)
        Me.Controls.Add(Me.fraServerReport)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArchiveExport"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Power Export"
        Me.fraBanner.ResumeLayout(False)
        Me.fraBanner.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraServerSelForUserList.ResumeLayout(False)
        Me.fraServerSelForUserList.PerformLayout()
        Me.fraUserListSelection.ResumeLayout(False)
        Me.fraUserListSelection.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgAccountList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame12.ResumeLayout(False)
        Me.Frame12.PerformLayout()
        Me.fraServerSelForShareList.ResumeLayout(False)
        Me.fraServerSelForShareList.PerformLayout()
        Me.fraScheduleSettings.ResumeLayout(False)
        Me.fraScheduleSettings.PerformLayout()
        Me.FrmScheduleInfo3.ResumeLayout(False)
        Me.FrmScheduleInfo3.PerformLayout()
        Me.FrmScheduleInfo0.ResumeLayout(False)
        Me.FrmScheduleInfo0.PerformLayout()
        CType(Me.UDDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmScheduleInfo1.ResumeLayout(False)
        Me.FrmScheduleInfo1.PerformLayout()
        CType(Me.UDWeek, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmScheduleInfo4.ResumeLayout(False)
        Me.FrmScheduleInfo4.PerformLayout()
        CType(Me.UDMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmScheduleInfo2.ResumeLayout(False)
        Me.FrmScheduleInfo2.PerformLayout()
        CType(Me.UDMonthDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraReports.ResumeLayout(False)
        Me.fraReportType.ResumeLayout(False)
        Me.fraDomainReport.ResumeLayout(False)
        CType(Me.grdDomains, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraServerReport.ResumeLayout(False)
        CType(Me.grdServers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCriteria.ResumeLayout(False)
        Me.fraCriteria.PerformLayout()
        Me.fraExportSettings.ResumeLayout(False)
        Me.fraExportSettings.PerformLayout()
        Me.fraSummary.ResumeLayout(False)
        Me.fraSummary.PerformLayout()
        CType(Me.grdSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
