Partial Class mdiARK
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiARK))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim Node1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Built-in Reports     ")
        Dim Node13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
        Dim Node14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Trust")
        Dim Node74 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shares")
        Dim Node80 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Applications")
        Dim Node15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Domains", New System.Windows.Forms.TreeNode() {Node13, Node14, Node74, Node80})
        Dim Node22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General")
        Dim Node151 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Status")
        Dim Node152 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Logon")
        Dim Node129 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Privileges")
        Dim Node133 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("User-Groups")
        Dim Node135 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Group-Members")
        Dim Node16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Users and Groups", New System.Windows.Forms.TreeNode() {Node22, Node151, Node152, Node129, Node133, Node135})
        Dim Node23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shares")
        Dim Node25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Folders")
        Dim Node31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Files")
        Dim Node38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Disks")
        Dim Node128 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Printers")
        Dim Node127 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Scheduled Tasks")
        Dim Node26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Current Sessions")
        Dim Node27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Replication")
        Dim Node29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Open Files")
        Dim Node32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Data Sources")
        Dim Node33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Others")
        Dim Node11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shares and Resources", New System.Windows.Forms.TreeNode() {Node23, Node25, Node31, Node38, Node128, Node127, Node26, Node27, Node29, Node32, Node33})
        Dim Node39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(" Password")
        Dim Node40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Account Lockout")
        Dim Node41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Audit")
        Dim Node42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("User Rights Assignment")
        Dim Node43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Security Options")
        Dim Node149 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IP Security")
        Dim Node19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Policies", New System.Windows.Forms.TreeNode() {Node39, Node40, Node41, Node42, Node43, Node149})
        Dim Node44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Application")
        Dim Node46 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Security")
        Dim Node48 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("System")
        Dim Node49 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Saved Logs")
        Dim Node47 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Events", New System.Windows.Forms.TreeNode() {Node44, Node46, Node48, Node49})
        Dim Node52 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General")
        Dim Node126 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Control")
        Dim Node54 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dependency")
        Dim Node124 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Services", New System.Windows.Forms.TreeNode() {Node52, Node126, Node54})
        Dim Node21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Registry")
        Dim Node12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Standard Reports     ", New System.Windows.Forms.TreeNode() {Node15, Node16, Node11, Node19, Node47, Node124, Node21})
        Dim Node55 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IP Configuration")
        Dim Node57 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Login Profiles")
        Dim Node59 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Network Adapters")
        Dim Node84 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Network Protocols")
        Dim Node53 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Network Configuration", New System.Windows.Forms.TreeNode() {Node55, Node57, Node59, Node84})
        Dim Node122 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Operating System Configuration ")
        Dim Node123 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hot Fixes")
        Dim Node120 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Operating System & Hot Fixes", New System.Windows.Forms.TreeNode() {Node122, Node123})
        Dim Node129_1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Printers")
        Dim Node130 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Printer Info", New System.Windows.Forms.TreeNode() {Node129_1})
        Dim Node65 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
        Dim Node73 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("BIOS Info")
        Dim Node75 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Processors")
        Dim Node77 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Physical Memory")
        Dim Node81 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Disk Drives")
        Dim Node51 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hardware Info", New System.Windows.Forms.TreeNode() {Node65, Node73, Node75, Node77, Node81})
        Dim Node88 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Monitor Info")
        Dim Node89 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Video Adapter Info")
        Dim Node91 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Display Configuration", New System.Windows.Forms.TreeNode() {Node88, Node89})
        Dim Node98 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
        Dim Node99 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Internet Explorer Configuration", New System.Windows.Forms.TreeNode() {Node98})
        Dim Node110 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
        Dim Node113 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Current Status", New System.Windows.Forms.TreeNode() {Node110})
        Dim Node116 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
        Dim Node117 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Environment Info", New System.Windows.Forms.TreeNode() {Node116})
        Dim Node56 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("WMI System Info     ", New System.Windows.Forms.TreeNode() {Node53, Node120, Node130, Node51, Node91, Node99, Node113, Node117})
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Picture2 = New System.Windows.Forms.Panel
        Me.ImgToolBar = New System.Windows.Forms.ImageList(Me.components)
        Me.SbrMain = New System.Windows.Forms.StatusStrip()
        Me.warn = New System.Windows.Forms.ToolStripStatusLabel()
        Me.filterStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.custom = New System.Windows.Forms.ToolStripStatusLabel()
        Me.msg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pb = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TbrMain = New System.Windows.Forms.ToolStrip
        Me.newreports = New System.Windows.Forms.ToolStripDropDownButton()
        Me.domains = New System.Windows.Forms.ToolStripMenuItem
        Me.users = New System.Windows.Forms.ToolStripMenuItem
        Me.resourcesEx = New System.Windows.Forms.ToolStripMenuItem
        Me.policies = New System.Windows.Forms.ToolStripMenuItem
        Me.eventsEX = New System.Windows.Forms.ToolStripMenuItem
        Me.services = New System.Windows.Forms.ToolStripMenuItem
        Me.registry = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button8 = New System.Windows.Forms.ToolStripSeparator
        Me.applications = New System.Windows.Forms.ToolStripDropDownButton
        Me.networkconfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.operatingsystemandhotfixes = New System.Windows.Forms.ToolStripMenuItem
        Me.printerinfo = New System.Windows.Forms.ToolStripMenuItem
        Me.hardwareinfo = New System.Windows.Forms.ToolStripMenuItem
        Me.displayconfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.internetexplorerconfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.currentstatus = New System.Windows.Forms.ToolStripMenuItem
        Me.environmentinfo = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button10 = New System.Windows.Forms.ToolStripSeparator
        Me.builtin = New System.Windows.Forms.ToolStripDropDownButton
        Me.tblBuiltinPermission = New System.Windows.Forms.ToolStripMenuItem
        Me.tblBuiltinResource = New System.Windows.Forms.ToolStripMenuItem
        Me.tblBuiltinUser = New System.Windows.Forms.ToolStripMenuItem
        Me.tblBuiltinDomain = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button12 = New System.Windows.Forms.ToolStripSeparator
        Me.powerexport = New System.Windows.Forms.ToolStripDropDownButton
        Me.builtinreports = New System.Windows.Forms.ToolStripMenuItem
        Me.BuiltinPermissionReports = New System.Windows.Forms.ToolStripMenuItem
        Me.BuiltinResourceReports = New System.Windows.Forms.ToolStripMenuItem
        Me.BuiltinUserReports = New System.Windows.Forms.ToolStripMenuItem
        Me.BuiltinDomainReports = New System.Windows.Forms.ToolStripMenuItem
        Me.standardreports = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button13_ButtonMenu3 = New System.Windows.Forms.ToolStripSeparator
        Me.scheduledtasks = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button14 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ScanProfileManager = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.UserProfileManager = New System.Windows.Forms.ToolStripButton
        Me.ScanProfileManager111 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ARKHIVE = New System.Windows.Forms.ToolStripDropDownButton
        Me.ARKHiveBuiltinreportsMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ARKHIVEPermissionMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ARKHIVEResourcesMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ARKHIVEUsergroupsMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ARKHIVEDomainsMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ARKHiveStandardReportsMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ArchiveSchedulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tools = New System.Windows.Forms.ToolStripDropDownButton
        Me.customize = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button15_ButtonMenu2 = New System.Windows.Forms.ToolStripSeparator
        Me.filter = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button15_ButtonMenu4 = New System.Windows.Forms.ToolStripSeparator
        Me.preview = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button15_ButtonMenu6 = New System.Windows.Forms.ToolStripSeparator
        Me.export = New System.Windows.Forms.ToolStripMenuItem
        Me.exportplus = New System.Windows.Forms.ToolStripMenuItem
        Me.printplus = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button15_ButtonMenu10 = New System.Windows.Forms.ToolStripSeparator
        Me.schedule = New System.Windows.Forms.ToolStripMenuItem
        Me.compare = New System.Windows.Forms.ToolStripMenuItem
        Me.customreport = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button15_ButtonMenu14 = New System.Windows.Forms.ToolStripSeparator
        Me.favorites = New System.Windows.Forms.ToolStripMenuItem
        Me._TbrMain_Button16 = New System.Windows.Forms.ToolStripSeparator
        Me.print = New System.Windows.Forms.ToolStripButton
        Me._TbrMain_Button18 = New System.Windows.Forms.ToolStripSeparator
        Me.help = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.iml16by16BMP = New System.Windows.Forms.ImageList(Me.components)
        Me.iml64by64 = New System.Windows.Forms.ImageList(Me.components)
        Me.img13by13 = New System.Windows.Forms.ImageList(Me.components)
        Me.img16by16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgEvent = New System.Windows.Forms.ImageList(Me.components)
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.CdlgPrint = New System.Windows.Forms.PrintDialog
        Me.ImgPolicy = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuReportRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuReportPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuReportSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuReportExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuReport = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewReports = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBuiltinPermission = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBuiltinResource = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBuiltinUser = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBuiltinDomain = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewDomains = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewUsers = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewResources = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewPolicy = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewEvents = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewServices = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewSystemInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysInfoNetworkConfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysInfoOSHotFixes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysInfoPrinterInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysInfoHardwareInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysInfoDisplayConfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysInfoIEConfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysInfoCurrentStatus = New System.Windows.Forms.ToolStripMenuItem
        Me.EnvironmentInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuNewRegistry = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuToolS = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuToolCustomize = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuToolSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuToolFilter = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuToolSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuToolExport = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuToolSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuToolScanProfiles = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ConfigurationSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuViewTree = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionPane = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuViewToolbar = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuWindowTileHoriz = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuWindowTileVert = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuWindowCascade = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuWindowArrange = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuHelpSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuHelpTips = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuHelpSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuHelpReadMe = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuHelpSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.hlpHelpProvider = New System.Windows.Forms.HelpProvider
        Me.dlgOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.mnuContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MnuPopupRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPopupPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPopupCustomize = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupFilter = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPopupExport = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupExportP = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupPrintP = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupSep4 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPopupPowerExport = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupCompare = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPopupSep5 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPopupFav = New System.Windows.Forms.ToolStripMenuItem
        Me.img = New System.Windows.Forms.ImageList(Me.components)
        Me.sbrPanel = New System.Windows.Forms.Panel
        Me.fennodexProgBar = New System.Windows.Forms.DataGridView
        Me.fraActionPane = New System.Windows.Forms.Panel
        Me.pbDown = New System.Windows.Forms.PictureBox
        Me.pbUP = New System.Windows.Forms.PictureBox
        Me.fraStandardAction = New System.Windows.Forms.Panel
        Me.TvwActionStandard = New System.Windows.Forms.TreeView
        Me.CMenuForActonPane = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuActionOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuActionAutoHide = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuActionClose = New System.Windows.Forms.ToolStripMenuItem
        Me.fraActionOpenButton = New System.Windows.Forms.Panel
        Me.cmdFind = New System.Windows.Forms.Button
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.pbHideOFF = New System.Windows.Forms.PictureBox
        Me.fraActionTitle = New System.Windows.Forms.Panel
        Me.pbClose = New System.Windows.Forms.PictureBox
        Me.pbAutoHide = New System.Windows.Forms.PictureBox
        Me.lblActionTitle = New System.Windows.Forms.Label
        Me.pbHideON = New System.Windows.Forms.PictureBox
        Me.ImgListTvw = New System.Windows.Forms.ImageList(Me.components)
        Me.tbAction = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tlpShowActionFrame = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tmrAction = New System.Windows.Forms.Timer(Me.components)
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.iml16by16BMPbackup = New System.Windows.Forms.ImageList(Me.components)
        Me.SbrMain.SuspendLayout()
        Me.TbrMain.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu1.SuspendLayout()
        Me.mnuContextMenu.SuspendLayout()
        Me.sbrPanel.SuspendLayout()
        CType(Me.fennodexProgBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraActionPane.SuspendLayout()
        CType(Me.pbDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbUP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraStandardAction.SuspendLayout()
        Me.CMenuForActonPane.SuspendLayout()
        Me.fraActionOpenButton.SuspendLayout()
        CType(Me.pbHideOFF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraActionTitle.SuspendLayout()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAutoHide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHideON, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbAction.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(0, 87)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(747, 35)
        Me.Picture2.TabIndex = 3
        Me.Picture2.TabStop = True
        Me.Picture2.Visible = False
        '
        'ImgToolBar
        '
        Me.ImgToolBar.ImageStream = CType(resources.GetObject("ImgToolBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgToolBar.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImgToolBar.Images.SetKeyName(0, "domains")
        Me.ImgToolBar.Images.SetKeyName(1, "compare")
        Me.ImgToolBar.Images.SetKeyName(2, "registry")
        Me.ImgToolBar.Images.SetKeyName(3, "users")
        Me.ImgToolBar.Images.SetKeyName(4, "powerexport1")
        Me.ImgToolBar.Images.SetKeyName(5, "policies")
        Me.ImgToolBar.Images.SetKeyName(6, "events")
        Me.ImgToolBar.Images.SetKeyName(7, "services")
        Me.ImgToolBar.Images.SetKeyName(8, "resources")
        Me.ImgToolBar.Images.SetKeyName(9, "tools")
        Me.ImgToolBar.Images.SetKeyName(10, "print")
        Me.ImgToolBar.Images.SetKeyName(11, "preview")
        Me.ImgToolBar.Images.SetKeyName(12, "help")
        Me.ImgToolBar.Images.SetKeyName(13, "applications")
        Me.ImgToolBar.Images.SetKeyName(14, "unchecked")
        Me.ImgToolBar.Images.SetKeyName(15, "checked")
        Me.ImgToolBar.Images.SetKeyName(16, "builtin_old")
        Me.ImgToolBar.Images.SetKeyName(17, "newreports")
        Me.ImgToolBar.Images.SetKeyName(18, "powerexport")
        Me.ImgToolBar.Images.SetKeyName(19, "ScanProfileManager")
        Me.ImgToolBar.Images.SetKeyName(20, "ScanProfileManager 1")
        Me.ImgToolBar.Images.SetKeyName(21, "builtin")
        Me.ImgToolBar.Images.SetKeyName(22, "ARKHIVE1")
        Me.ImgToolBar.Images.SetKeyName(23, "ARKHIVE11")
        Me.ImgToolBar.Images.SetKeyName(24, "ARKHIVE2")
        Me.ImgToolBar.Images.SetKeyName(25, "ARKHIVE")
        Me.ImgToolBar.Images.SetKeyName(26, "ARKHIVEt")
        Me.ImgToolBar.Images.SetKeyName(27, "UserProfileManager")
        '
        'SbrMain
        '
        Me.SbrMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SbrMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.warn, Me.filterStatus, Me.custom, Me.msg, Me.pb})
        Me.SbrMain.Location = New System.Drawing.Point(0, 0)
        Me.SbrMain.Name = "SbrMain"
        Me.SbrMain.Size = New System.Drawing.Size(747, 22)
        Me.SbrMain.TabIndex = 1
        '
        'warn
        '
        Me.warn.AutoSize = False
        Me.warn.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.warn.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.warn.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.warn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.warn.Image = CType(resources.GetObject("warn.Image"), System.Drawing.Image)
        Me.warn.Margin = New System.Windows.Forms.Padding(0)
        Me.warn.Name = "warn"
        Me.warn.Size = New System.Drawing.Size(100, 22)
        Me.warn.Tag = "warn"
        Me.warn.Text = " Canceled  "
        Me.warn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.warn.ToolTipText = "The previous process has been canceled"
        Me.warn.Visible = False
        '
        'filterStatus
        '
        Me.filterStatus.AutoSize = False
        Me.filterStatus.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.filterStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.filterStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filterStatus.Image = CType(resources.GetObject("filterStatus.Image"), System.Drawing.Image)
        Me.filterStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.filterStatus.Name = "filterStatus"
        Me.filterStatus.Size = New System.Drawing.Size(100, 22)
        Me.filterStatus.Tag = "filter"
        Me.filterStatus.Text = "  Filtered  "
        Me.filterStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.filterStatus.Visible = False
        '
        'custom
        '
        Me.custom.AutoSize = False
        Me.custom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.custom.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.custom.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.custom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.custom.Image = CType(resources.GetObject("custom.Image"), System.Drawing.Image)
        Me.custom.Margin = New System.Windows.Forms.Padding(0)
        Me.custom.Name = "custom"
        Me.custom.Size = New System.Drawing.Size(100, 22)
        Me.custom.Tag = "custom"
        Me.custom.Text = "  Customized  "
        Me.custom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.custom.Visible = False
        '
        'msg
        '
        Me.msg.AutoSize = False
        Me.msg.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.msg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msg.Margin = New System.Windows.Forms.Padding(0)
        Me.msg.Name = "msg"
        Me.msg.Size = New System.Drawing.Size(300, 22)
        Me.msg.Tag = "msg"
        Me.msg.Text = " Diaplaying Reports"
        Me.msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pb
        '
        Me.pb.AutoSize = False
        Me.pb.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pb.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.pb.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.pb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb.Margin = New System.Windows.Forms.Padding(0)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(100, 22)
        Me.pb.Tag = "pb"
        Me.pb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pb.Visible = False
        '
        'TbrMain
        '
        Me.TbrMain.CanOverflow = False
        Me.TbrMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TbrMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.newreports, Me._TbrMain_Button8, Me.applications, Me._TbrMain_Button10, Me.builtin, Me._TbrMain_Button12, Me.powerexport, Me._TbrMain_Button14, Me.ToolStripSeparator6, Me.ScanProfileManager, Me.UserProfileManager, Me.ScanProfileManager111, Me.ToolStripSeparator3, Me.ARKHIVE, Me.ToolStripSeparator4, Me.tools, Me._TbrMain_Button16, Me.print, Me._TbrMain_Button18, Me.help, Me.ToolStripSeparator5})
        Me.TbrMain.Location = New System.Drawing.Point(0, 24)
        Me.TbrMain.Name = "TbrMain"
        Me.TbrMain.Size = New System.Drawing.Size(747, 63)
        Me.TbrMain.TabIndex = 0
        '
        'newreports
        '
        Me.newreports.AutoSize = False
        Me.newreports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.domains, Me.users, Me.resourcesEx, Me.policies, Me.eventsEX, Me.services, Me.registry})
        Me.newreports.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.newreports.Name = "newreports"
        Me.newreports.Size = New System.Drawing.Size(110, 60)
        Me.newreports.Tag = "newreports"
        Me.newreports.Text = "Standard Reports"
        Me.newreports.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'domains
        '
        Me.domains.Image = CType(resources.GetObject("domains.Image"), System.Drawing.Image)
        Me.domains.Name = "domains"
        Me.domains.Size = New System.Drawing.Size(192, 22)
        Me.domains.Tag = "domains"
        Me.domains.Text = "&Domains"
        '
        'users
        '
        Me.users.Image = CType(resources.GetObject("users.Image"), System.Drawing.Image)
        Me.users.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.users.Name = "users"
        Me.users.Size = New System.Drawing.Size(192, 22)
        Me.users.Tag = "users"
        Me.users.Text = "&Users and Groups"
        '
        'resourcesEx
        '
        Me.resourcesEx.Image = CType(resources.GetObject("resourcesEx.Image"), System.Drawing.Image)
        Me.resourcesEx.Name = "resourcesEx"
        Me.resourcesEx.Size = New System.Drawing.Size(192, 22)
        Me.resourcesEx.Tag = "resources"
        Me.resourcesEx.Text = "Shares and &Resources"
        '
        'policies
        '
        Me.policies.Image = CType(resources.GetObject("policies.Image"), System.Drawing.Image)
        Me.policies.Name = "policies"
        Me.policies.Size = New System.Drawing.Size(192, 22)
        Me.policies.Tag = "policies"
        Me.policies.Text = "&Policies"
        '
        'eventsEX
        '
        Me.eventsEX.Image = CType(resources.GetObject("eventsEX.Image"), System.Drawing.Image)
        Me.eventsEX.Name = "eventsEX"
        Me.eventsEX.Size = New System.Drawing.Size(192, 22)
        Me.eventsEX.Tag = "events"
        Me.eventsEX.Text = "&Events"
        '
        'services
        '
        Me.services.Image = CType(resources.GetObject("services.Image"), System.Drawing.Image)
        Me.services.Name = "services"
        Me.services.Size = New System.Drawing.Size(192, 22)
        Me.services.Tag = "services"
        Me.services.Text = "&Services"
        '
        'registry
        '
        Me.registry.Image = CType(resources.GetObject("registry.Image"), System.Drawing.Image)
        Me.registry.Name = "registry"
        Me.registry.Size = New System.Drawing.Size(192, 22)
        Me.registry.Tag = "registry"
        Me.registry.Text = "&Registry"
        '
        '_TbrMain_Button8
        '
        Me._TbrMain_Button8.AutoSize = False
        Me._TbrMain_Button8.Name = "_TbrMain_Button8"
        Me._TbrMain_Button8.Size = New System.Drawing.Size(10, 50)
        '
        'applications
        '
        Me.applications.AutoSize = False
        Me.applications.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.networkconfiguration, Me.operatingsystemandhotfixes, Me.printerinfo, Me.hardwareinfo, Me.displayconfiguration, Me.internetexplorerconfiguration, Me.currentstatus, Me.environmentinfo})
        Me.applications.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.applications.Name = "applications"
        Me.applications.Size = New System.Drawing.Size(110, 60)
        Me.applications.Tag = "applications"
        Me.applications.Text = "System Info"
        Me.applications.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'networkconfiguration
        '
        Me.networkconfiguration.Image = CType(resources.GetObject("networkconfiguration.Image"), System.Drawing.Image)
        Me.networkconfiguration.Name = "networkconfiguration"
        Me.networkconfiguration.Size = New System.Drawing.Size(236, 22)
        Me.networkconfiguration.Tag = "network configuration"
        Me.networkconfiguration.Text = "Network Configuration"
        '
        'operatingsystemandhotfixes
        '
        Me.operatingsystemandhotfixes.Image = CType(resources.GetObject("operatingsystemandhotfixes.Image"), System.Drawing.Image)
        Me.operatingsystemandhotfixes.Name = "operatingsystemandhotfixes"
        Me.operatingsystemandhotfixes.Size = New System.Drawing.Size(236, 22)
        Me.operatingsystemandhotfixes.Tag = "operating system & hot fixes"
        Me.operatingsystemandhotfixes.Text = "Operating System && Hot Fixes"
        '
        'printerinfo
        '
        Me.printerinfo.Image = CType(resources.GetObject("printerinfo.Image"), System.Drawing.Image)
        Me.printerinfo.Name = "printerinfo"
        Me.printerinfo.Size = New System.Drawing.Size(236, 22)
        Me.printerinfo.Tag = "printer info"
        Me.printerinfo.Text = "Printer Info"
        '
        'hardwareinfo
        '
        Me.hardwareinfo.Image = CType(resources.GetObject("hardwareinfo.Image"), System.Drawing.Image)
        Me.hardwareinfo.Name = "hardwareinfo"
        Me.hardwareinfo.Size = New System.Drawing.Size(236, 22)
        Me.hardwareinfo.Tag = "hardware info"
        Me.hardwareinfo.Text = "Hardware Info"
        '
        'displayconfiguration
        '
        Me.displayconfiguration.Image = CType(resources.GetObject("displayconfiguration.Image"), System.Drawing.Image)
        Me.displayconfiguration.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.displayconfiguration.Name = "displayconfiguration"
        Me.displayconfiguration.Size = New System.Drawing.Size(236, 22)
        Me.displayconfiguration.Tag = "display configuration"
        Me.displayconfiguration.Text = "Display Configuration"
        '
        'internetexplorerconfiguration
        '
        Me.internetexplorerconfiguration.Image = CType(resources.GetObject("internetexplorerconfiguration.Image"), System.Drawing.Image)
        Me.internetexplorerconfiguration.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.internetexplorerconfiguration.Name = "internetexplorerconfiguration"
        Me.internetexplorerconfiguration.Size = New System.Drawing.Size(236, 22)
        Me.internetexplorerconfiguration.Tag = "internet explorer configuration"
        Me.internetexplorerconfiguration.Text = "Internet Explorer Configuration"
        '
        'currentstatus
        '
        Me.currentstatus.Image = CType(resources.GetObject("currentstatus.Image"), System.Drawing.Image)
        Me.currentstatus.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.currentstatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.currentstatus.Name = "currentstatus"
        Me.currentstatus.Size = New System.Drawing.Size(236, 22)
        Me.currentstatus.Tag = "current status"
        Me.currentstatus.Text = "Current Status"
        '
        'environmentinfo
        '
        Me.environmentinfo.Image = CType(resources.GetObject("environmentinfo.Image"), System.Drawing.Image)
        Me.environmentinfo.ImageTransparentColor = System.Drawing.Color.White
        Me.environmentinfo.Name = "environmentinfo"
        Me.environmentinfo.Size = New System.Drawing.Size(236, 22)
        Me.environmentinfo.Tag = "environment info"
        Me.environmentinfo.Text = "Environment Info"
        '
        '_TbrMain_Button10
        '
        Me._TbrMain_Button10.AutoSize = False
        Me._TbrMain_Button10.Name = "_TbrMain_Button10"
        Me._TbrMain_Button10.Size = New System.Drawing.Size(10, 50)
        '
        'builtin
        '
        Me.builtin.AutoSize = False
        Me.builtin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tblBuiltinPermission, Me.tblBuiltinResource, Me.tblBuiltinUser, Me.tblBuiltinDomain})
        Me.builtin.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.builtin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.builtin.Name = "builtin"
        Me.builtin.Size = New System.Drawing.Size(110, 60)
        Me.builtin.Tag = "builtin"
        Me.builtin.Text = "Built-in Reports"
        Me.builtin.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tblBuiltinPermission
        '
        Me.tblBuiltinPermission.Image = CType(resources.GetObject("tblBuiltinPermission.Image"), System.Drawing.Image)
        Me.tblBuiltinPermission.Name = "tblBuiltinPermission"
        Me.tblBuiltinPermission.Size = New System.Drawing.Size(192, 22)
        Me.tblBuiltinPermission.Tag = "permission"
        Me.tblBuiltinPermission.Text = "Permissions"
        '
        'tblBuiltinResource
        '
        Me.tblBuiltinResource.Image = CType(resources.GetObject("tblBuiltinResource.Image"), System.Drawing.Image)
        Me.tblBuiltinResource.Name = "tblBuiltinResource"
        Me.tblBuiltinResource.Size = New System.Drawing.Size(192, 22)
        Me.tblBuiltinResource.Tag = "resource"
        Me.tblBuiltinResource.Text = "Shares and Resources"
        '
        'tblBuiltinUser
        '
        Me.tblBuiltinUser.Image = CType(resources.GetObject("tblBuiltinUser.Image"), System.Drawing.Image)
        Me.tblBuiltinUser.Name = "tblBuiltinUser"
        Me.tblBuiltinUser.Size = New System.Drawing.Size(192, 22)
        Me.tblBuiltinUser.Tag = "user"
        Me.tblBuiltinUser.Text = "Users and Groups"
        '
        'tblBuiltinDomain
        '
        Me.tblBuiltinDomain.Image = CType(resources.GetObject("tblBuiltinDomain.Image"), System.Drawing.Image)
        Me.tblBuiltinDomain.Name = "tblBuiltinDomain"
        Me.tblBuiltinDomain.Size = New System.Drawing.Size(192, 22)
        Me.tblBuiltinDomain.Tag = "domain"
        Me.tblBuiltinDomain.Text = "Domains"
        '
        '_TbrMain_Button12
        '
        Me._TbrMain_Button12.AutoSize = False
        Me._TbrMain_Button12.Name = "_TbrMain_Button12"
        Me._TbrMain_Button12.Size = New System.Drawing.Size(10, 50)
        '
        'powerexport
        '
        Me.powerexport.AutoSize = False
        Me.powerexport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.builtinreports, Me.standardreports, Me._TbrMain_Button13_ButtonMenu3, Me.scheduledtasks})
        Me.powerexport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.powerexport.Name = "powerexport"
        Me.powerexport.Size = New System.Drawing.Size(110, 60)
        Me.powerexport.Tag = "powerexport"
        Me.powerexport.Text = "Power Export"
        Me.powerexport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'builtinreports
        '
        Me.builtinreports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BuiltinPermissionReports, Me.BuiltinResourceReports, Me.BuiltinUserReports, Me.BuiltinDomainReports})
        Me.builtinreports.Image = CType(resources.GetObject("builtinreports.Image"), System.Drawing.Image)
        Me.builtinreports.Name = "builtinreports"
        Me.builtinreports.Size = New System.Drawing.Size(182, 22)
        Me.builtinreports.Tag = "builtinreports"
        Me.builtinreports.Text = "Built-in Reports"
        '
        'BuiltinPermissionReports
        '
        Me.BuiltinPermissionReports.Image = CType(resources.GetObject("BuiltinPermissionReports.Image"), System.Drawing.Image)
        Me.BuiltinPermissionReports.Name = "BuiltinPermissionReports"
        Me.BuiltinPermissionReports.Size = New System.Drawing.Size(192, 22)
        Me.BuiltinPermissionReports.Tag = "builtinpermissionreports"
        Me.BuiltinPermissionReports.Text = "Permissions"
        '
        'BuiltinResourceReports
        '
        Me.BuiltinResourceReports.Image = CType(resources.GetObject("BuiltinResourceReports.Image"), System.Drawing.Image)
        Me.BuiltinResourceReports.Name = "BuiltinResourceReports"
        Me.BuiltinResourceReports.Size = New System.Drawing.Size(192, 22)
        Me.BuiltinResourceReports.Tag = "builtinresourcereports"
        Me.BuiltinResourceReports.Text = "Shares and Resources"
        '
        'BuiltinUserReports
        '
        Me.BuiltinUserReports.Image = CType(resources.GetObject("BuiltinUserReports.Image"), System.Drawing.Image)
        Me.BuiltinUserReports.Name = "BuiltinUserReports"
        Me.BuiltinUserReports.Size = New System.Drawing.Size(192, 22)
        Me.BuiltinUserReports.Tag = "builtinuserreports"
        Me.BuiltinUserReports.Text = "Users and Groups"
        '
        'BuiltinDomainReports
        '
        Me.BuiltinDomainReports.Image = CType(resources.GetObject("BuiltinDomainReports.Image"), System.Drawing.Image)
        Me.BuiltinDomainReports.Name = "BuiltinDomainReports"
        Me.BuiltinDomainReports.Size = New System.Drawing.Size(192, 22)
        Me.BuiltinDomainReports.Tag = "builtindomainreports"
        Me.BuiltinDomainReports.Text = "Domains"
        '
        'standardreports
        '
        Me.standardreports.Image = CType(resources.GetObject("standardreports.Image"), System.Drawing.Image)
        Me.standardreports.Name = "standardreports"
        Me.standardreports.Size = New System.Drawing.Size(182, 22)
        Me.standardreports.Tag = "standardreports"
        Me.standardreports.Text = "Standard Reports..."
        '
        '_TbrMain_Button13_ButtonMenu3
        '
        Me._TbrMain_Button13_ButtonMenu3.Name = "_TbrMain_Button13_ButtonMenu3"
        Me._TbrMain_Button13_ButtonMenu3.Size = New System.Drawing.Size(179, 6)
        '
        'scheduledtasks
        '
        Me.scheduledtasks.Image = CType(resources.GetObject("scheduledtasks.Image"), System.Drawing.Image)
        Me.scheduledtasks.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.scheduledtasks.Name = "scheduledtasks"
        Me.scheduledtasks.Size = New System.Drawing.Size(182, 22)
        Me.scheduledtasks.Tag = "scheduledtasks"
        Me.scheduledtasks.Text = "Scheduled Tasks..."
        '
        '_TbrMain_Button14
        '
        Me._TbrMain_Button14.AutoSize = False
        Me._TbrMain_Button14.Name = "_TbrMain_Button14"
        Me._TbrMain_Button14.Size = New System.Drawing.Size(10, 50)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.AutoSize = False
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 63)
        Me.ToolStripSeparator6.Visible = False
        '
        'ScanProfileManager
        '
        Me.ScanProfileManager.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem3})
        Me.ScanProfileManager.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ScanProfileManager.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ScanProfileManager.Name = "ScanProfileManager"
        Me.ScanProfileManager.Size = New System.Drawing.Size(126, 60)
        Me.ScanProfileManager.Tag = "ScanProfileManager"
        Me.ScanProfileManager.Text = "Scan Profiles Manager"
        Me.ScanProfileManager.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItem1.Text = "Computers"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItem3.Text = "Users and Groups"
        '
        'UserProfileManager
        '
        Me.UserProfileManager.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.UserProfileManager.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.UserProfileManager.Name = "UserProfileManager"
        Me.UserProfileManager.Size = New System.Drawing.Size(110, 60)
        Me.UserProfileManager.Tag = "AccountProfileManager"
        Me.UserProfileManager.Text = "Connection Manager"
        Me.UserProfileManager.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.UserProfileManager.Visible = False
        '
        'ScanProfileManager111
        '
        Me.ScanProfileManager111.AutoSize = False
        Me.ScanProfileManager111.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ScanProfileManager111.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ScanProfileManager111.Name = "ScanProfileManager111"
        Me.ScanProfileManager111.Size = New System.Drawing.Size(130, 60)
        Me.ScanProfileManager111.Tag = "ScanProfileManager111"
        Me.ScanProfileManager111.Text = "Scan Profiles Manager111"
        Me.ScanProfileManager111.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ScanProfileManager111.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(3, 53)
        Me.ToolStripSeparator3.Visible = False
        '
        'ARKHIVE
        '
        Me.ARKHIVE.AutoSize = False
        Me.ARKHIVE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ARKHiveBuiltinreportsMenuItem1, Me.ARKHiveStandardReportsMenuItem1, Me.ToolStripSeparator7, Me.ArchiveSchedulesToolStripMenuItem, Me.CompareToolStripMenuItem, Me.HistoryToolStripMenuItem})
        Me.ARKHIVE.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ARKHIVE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ARKHIVE.Name = "ARKHIVE"
        Me.ARKHIVE.Size = New System.Drawing.Size(109, 60)
        Me.ARKHIVE.Tag = "ARKHIVE"
        Me.ARKHIVE.Text = "Archive  Manager"
        Me.ARKHIVE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ARKHIVE.Visible = False
        '
        'ARKHiveBuiltinreportsMenuItem1
        '
        Me.ARKHiveBuiltinreportsMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ARKHIVEPermissionMenuItem1, Me.ARKHIVEResourcesMenuItem2, Me.ARKHIVEUsergroupsMenuItem3, Me.ARKHIVEDomainsMenuItem4})
        Me.ARKHiveBuiltinreportsMenuItem1.Image = CType(resources.GetObject("ARKHiveBuiltinreportsMenuItem1.Image"), System.Drawing.Image)
        Me.ARKHiveBuiltinreportsMenuItem1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ARKHiveBuiltinreportsMenuItem1.Name = "ARKHiveBuiltinreportsMenuItem1"
        Me.ARKHiveBuiltinreportsMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.ARKHiveBuiltinreportsMenuItem1.Tag = "builtinreports"
        Me.ARKHiveBuiltinreportsMenuItem1.Text = "Builtin Reports"
        '
        'ARKHIVEPermissionMenuItem1
        '
        Me.ARKHIVEPermissionMenuItem1.Image = CType(resources.GetObject("ARKHIVEPermissionMenuItem1.Image"), System.Drawing.Image)
        Me.ARKHIVEPermissionMenuItem1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ARKHIVEPermissionMenuItem1.Name = "ARKHIVEPermissionMenuItem1"
        Me.ARKHIVEPermissionMenuItem1.Size = New System.Drawing.Size(192, 22)
        Me.ARKHIVEPermissionMenuItem1.Tag = "arkhivebuiltinpermissionreports"
        Me.ARKHIVEPermissionMenuItem1.Text = "Permissions"
        '
        'ARKHIVEResourcesMenuItem2
        '
        Me.ARKHIVEResourcesMenuItem2.Image = CType(resources.GetObject("ARKHIVEResourcesMenuItem2.Image"), System.Drawing.Image)
        Me.ARKHIVEResourcesMenuItem2.Name = "ARKHIVEResourcesMenuItem2"
        Me.ARKHIVEResourcesMenuItem2.Size = New System.Drawing.Size(192, 22)
        Me.ARKHIVEResourcesMenuItem2.Tag = "arkhivebuiltinresourcereports"
        Me.ARKHIVEResourcesMenuItem2.Text = "Shares and Resources"
        '
        'ARKHIVEUsergroupsMenuItem3
        '
        Me.ARKHIVEUsergroupsMenuItem3.Image = CType(resources.GetObject("ARKHIVEUsergroupsMenuItem3.Image"), System.Drawing.Image)
        Me.ARKHIVEUsergroupsMenuItem3.Name = "ARKHIVEUsergroupsMenuItem3"
        Me.ARKHIVEUsergroupsMenuItem3.Size = New System.Drawing.Size(192, 22)
        Me.ARKHIVEUsergroupsMenuItem3.Tag = "arkhivebuiltinusergroupreports"
        Me.ARKHIVEUsergroupsMenuItem3.Text = "User and Groups"
        '
        'ARKHIVEDomainsMenuItem4
        '
        Me.ARKHIVEDomainsMenuItem4.Image = CType(resources.GetObject("ARKHIVEDomainsMenuItem4.Image"), System.Drawing.Image)
        Me.ARKHIVEDomainsMenuItem4.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ARKHIVEDomainsMenuItem4.Name = "ARKHIVEDomainsMenuItem4"
        Me.ARKHIVEDomainsMenuItem4.Size = New System.Drawing.Size(192, 22)
        Me.ARKHIVEDomainsMenuItem4.Tag = "arkhivebuiltindomainreports"
        Me.ARKHIVEDomainsMenuItem4.Text = "Domains"
        '
        'ARKHiveStandardReportsMenuItem1
        '
        Me.ARKHiveStandardReportsMenuItem1.Image = CType(resources.GetObject("ARKHiveStandardReportsMenuItem1.Image"), System.Drawing.Image)
        Me.ARKHiveStandardReportsMenuItem1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ARKHiveStandardReportsMenuItem1.Name = "ARKHiveStandardReportsMenuItem1"
        Me.ARKHiveStandardReportsMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.ARKHiveStandardReportsMenuItem1.Tag = "arkhivestandardreports"
        Me.ARKHiveStandardReportsMenuItem1.Text = "Standard Reports"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(200, 6)
        '
        'ArchiveSchedulesToolStripMenuItem
        '
        Me.ArchiveSchedulesToolStripMenuItem.Image = CType(resources.GetObject("ArchiveSchedulesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ArchiveSchedulesToolStripMenuItem.Name = "ArchiveSchedulesToolStripMenuItem"
        Me.ArchiveSchedulesToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.ArchiveSchedulesToolStripMenuItem.Tag = "scheduledtasks"
        Me.ArchiveSchedulesToolStripMenuItem.Text = "Archive Scheduled Tasks"
        '
        'CompareToolStripMenuItem
        '
        Me.CompareToolStripMenuItem.Image = CType(resources.GetObject("CompareToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CompareToolStripMenuItem.Name = "CompareToolStripMenuItem"
        Me.CompareToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CompareToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CompareToolStripMenuItem.Text = "Compare"
        '
        'HistoryToolStripMenuItem
        '
        Me.HistoryToolStripMenuItem.Image = CType(resources.GetObject("HistoryToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HistoryToolStripMenuItem.Name = "HistoryToolStripMenuItem"
        Me.HistoryToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HistoryToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.HistoryToolStripMenuItem.Text = "History"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AutoSize = False
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(3, 53)
        '
        'tools
        '
        Me.tools.AutoSize = False
        Me.tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.customize, Me._TbrMain_Button15_ButtonMenu2, Me.filter, Me._TbrMain_Button15_ButtonMenu4, Me.preview, Me._TbrMain_Button15_ButtonMenu6, Me.export, Me.exportplus, Me.printplus, Me._TbrMain_Button15_ButtonMenu10, Me.schedule, Me.compare, Me.customreport, Me._TbrMain_Button15_ButtonMenu14, Me.favorites})
        Me.tools.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tools.Name = "tools"
        Me.tools.Size = New System.Drawing.Size(79, 50)
        Me.tools.Tag = "tools"
        Me.tools.Text = "Tools"
        Me.tools.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tools.Visible = False
        '
        'customize
        '
        Me.customize.Name = "customize"
        Me.customize.Size = New System.Drawing.Size(157, 22)
        Me.customize.Tag = "customize"
        Me.customize.Text = "Customize"
        '
        '_TbrMain_Button15_ButtonMenu2
        '
        Me._TbrMain_Button15_ButtonMenu2.Name = "_TbrMain_Button15_ButtonMenu2"
        Me._TbrMain_Button15_ButtonMenu2.Size = New System.Drawing.Size(154, 6)
        '
        'filter
        '
        Me.filter.Name = "filter"
        Me.filter.Size = New System.Drawing.Size(157, 22)
        Me.filter.Tag = "filter"
        Me.filter.Text = "Filter"
        '
        '_TbrMain_Button15_ButtonMenu4
        '
        Me._TbrMain_Button15_ButtonMenu4.Name = "_TbrMain_Button15_ButtonMenu4"
        Me._TbrMain_Button15_ButtonMenu4.Size = New System.Drawing.Size(154, 6)
        '
        'preview
        '
        Me.preview.Name = "preview"
        Me.preview.Size = New System.Drawing.Size(157, 22)
        Me.preview.Tag = "preview"
        Me.preview.Text = "Preview"
        '
        '_TbrMain_Button15_ButtonMenu6
        '
        Me._TbrMain_Button15_ButtonMenu6.Name = "_TbrMain_Button15_ButtonMenu6"
        Me._TbrMain_Button15_ButtonMenu6.Size = New System.Drawing.Size(154, 6)
        '
        'export
        '
        Me.export.Name = "export"
        Me.export.Size = New System.Drawing.Size(157, 22)
        Me.export.Tag = "export"
        Me.export.Text = "Export"
        '
        'exportplus
        '
        Me.exportplus.Name = "exportplus"
        Me.exportplus.Size = New System.Drawing.Size(157, 22)
        Me.exportplus.Tag = "exportplus"
        Me.exportplus.Text = "Export+"
        '
        'printplus
        '
        Me.printplus.Name = "printplus"
        Me.printplus.Size = New System.Drawing.Size(157, 22)
        Me.printplus.Tag = "printplus"
        Me.printplus.Text = "Print+"
        '
        '_TbrMain_Button15_ButtonMenu10
        '
        Me._TbrMain_Button15_ButtonMenu10.Name = "_TbrMain_Button15_ButtonMenu10"
        Me._TbrMain_Button15_ButtonMenu10.Size = New System.Drawing.Size(154, 6)
        '
        'schedule
        '
        Me.schedule.Name = "schedule"
        Me.schedule.Size = New System.Drawing.Size(157, 22)
        Me.schedule.Tag = "schedule"
        Me.schedule.Text = "Schedule"
        Me.schedule.Visible = False
        '
        'compare
        '
        Me.compare.Name = "compare"
        Me.compare.Size = New System.Drawing.Size(157, 22)
        Me.compare.Tag = "compare"
        Me.compare.Text = "Compare"
        Me.compare.Visible = False
        '
        'customreport
        '
        Me.customreport.Enabled = False
        Me.customreport.Name = "customreport"
        Me.customreport.Size = New System.Drawing.Size(157, 22)
        Me.customreport.Tag = "customreport"
        Me.customreport.Text = "Custom Report"
        Me.customreport.Visible = False
        '
        '_TbrMain_Button15_ButtonMenu14
        '
        Me._TbrMain_Button15_ButtonMenu14.Name = "_TbrMain_Button15_ButtonMenu14"
        Me._TbrMain_Button15_ButtonMenu14.Size = New System.Drawing.Size(154, 6)
        Me._TbrMain_Button15_ButtonMenu14.Visible = False
        '
        'favorites
        '
        Me.favorites.Name = "favorites"
        Me.favorites.Size = New System.Drawing.Size(157, 22)
        Me.favorites.Tag = "favorites"
        Me.favorites.Text = "Favorites"
        '
        '_TbrMain_Button16
        '
        Me._TbrMain_Button16.AutoSize = False
        Me._TbrMain_Button16.Name = "_TbrMain_Button16"
        Me._TbrMain_Button16.Size = New System.Drawing.Size(10, 50)
        Me._TbrMain_Button16.Visible = False
        '
        'print
        '
        Me.print.AutoSize = False
        Me.print.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.print.Name = "print"
        Me.print.Size = New System.Drawing.Size(66, 50)
        Me.print.Tag = "print"
        Me.print.Text = "Print"
        Me.print.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.print.Visible = False
        '
        '_TbrMain_Button18
        '
        Me._TbrMain_Button18.AutoSize = False
        Me._TbrMain_Button18.Name = "_TbrMain_Button18"
        Me._TbrMain_Button18.Size = New System.Drawing.Size(10, 50)
        Me._TbrMain_Button18.Visible = False
        '
        'help
        '
        Me.help.AutoSize = False
        Me.help.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.help.Name = "help"
        Me.help.Size = New System.Drawing.Size(66, 50)
        Me.help.Tag = "help"
        Me.help.Text = "Help"
        Me.help.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.help.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.AutoSize = False
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 63)
        Me.ToolStripSeparator5.Visible = False
        '
        'iml16by16BMP
        '
        Me.iml16by16BMP.ImageStream = CType(resources.GetObject("iml16by16BMP.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml16by16BMP.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.iml16by16BMP.Images.SetKeyName(0, "video adapter info1")
        Me.iml16by16BMP.Images.SetKeyName(1, "monitor info")
        Me.iml16by16BMP.Images.SetKeyName(2, "disk drives1")
        Me.iml16by16BMP.Images.SetKeyName(3, "bios info")
        Me.iml16by16BMP.Images.SetKeyName(4, "physical memory1")
        Me.iml16by16BMP.Images.SetKeyName(5, "processors1")
        Me.iml16by16BMP.Images.SetKeyName(6, "summary1")
        Me.iml16by16BMP.Images.SetKeyName(7, "network protocols")
        Me.iml16by16BMP.Images.SetKeyName(8, "operating system configuration")
        Me.iml16by16BMP.Images.SetKeyName(9, "hot fixes")
        Me.iml16by16BMP.Images.SetKeyName(10, "login profiles1")
        Me.iml16by16BMP.Images.SetKeyName(11, "network adapters1")
        Me.iml16by16BMP.Images.SetKeyName(12, "ip configuration1")
        Me.iml16by16BMP.Images.SetKeyName(13, "files1")
        Me.iml16by16BMP.Images.SetKeyName(14, "folders1")
        Me.iml16by16BMP.Images.SetKeyName(15, "appinstalled")
        Me.iml16by16BMP.Images.SetKeyName(16, "datasrc1")
        Me.iml16by16BMP.Images.SetKeyName(17, "domains2")
        Me.iml16by16BMP.Images.SetKeyName(18, "policies1")
        Me.iml16by16BMP.Images.SetKeyName(19, "events")
        Me.iml16by16BMP.Images.SetKeyName(20, "scales")
        Me.iml16by16BMP.Images.SetKeyName(21, "stand")
        Me.iml16by16BMP.Images.SetKeyName(22, "control")
        Me.iml16by16BMP.Images.SetKeyName(23, "props1")
        Me.iml16by16BMP.Images.SetKeyName(24, "priv1")
        Me.iml16by16BMP.Images.SetKeyName(25, "key3")
        Me.iml16by16BMP.Images.SetKeyName(26, "diskshare1")
        Me.iml16by16BMP.Images.SetKeyName(27, "use1")
        Me.iml16by16BMP.Images.SetKeyName(28, "printshare")
        Me.iml16by16BMP.Images.SetKeyName(29, "othershare")
        Me.iml16by16BMP.Images.SetKeyName(30, "printers1")
        Me.iml16by16BMP.Images.SetKeyName(31, "repl")
        Me.iml16by16BMP.Images.SetKeyName(32, "custom")
        Me.iml16by16BMP.Images.SetKeyName(33, "eventlog_old")
        Me.iml16by16BMP.Images.SetKeyName(34, "disks1")
        Me.iml16by16BMP.Images.SetKeyName(35, "schedule1")
        Me.iml16by16BMP.Images.SetKeyName(36, "openfiles1")
        Me.iml16by16BMP.Images.SetKeyName(37, "openfiles")
        Me.iml16by16BMP.Images.SetKeyName(38, "instapplications")
        Me.iml16by16BMP.Images.SetKeyName(39, "builtin")
        Me.iml16by16BMP.Images.SetKeyName(40, "newreports")
        Me.iml16by16BMP.Images.SetKeyName(41, "systeminfo")
        Me.iml16by16BMP.Images.SetKeyName(42, "report")
        Me.iml16by16BMP.Images.SetKeyName(43, "audit1")
        Me.iml16by16BMP.Images.SetKeyName(44, "password-old")
        Me.iml16by16BMP.Images.SetKeyName(45, "ipsecurity1")
        Me.iml16by16BMP.Images.SetKeyName(46, "userright1")
        Me.iml16by16BMP.Images.SetKeyName(47, "lockout1")
        Me.iml16by16BMP.Images.SetKeyName(48, "systemex1")
        Me.iml16by16BMP.Images.SetKeyName(49, "backup1")
        Me.iml16by16BMP.Images.SetKeyName(50, "Users and Groups1")
        Me.iml16by16BMP.Images.SetKeyName(51, "Shares and Resources")
        Me.iml16by16BMP.Images.SetKeyName(52, "Domains1")
        Me.iml16by16BMP.Images.SetKeyName(53, "Permissions1")
        Me.iml16by16BMP.Images.SetKeyName(54, "singleuser1")
        Me.iml16by16BMP.Images.SetKeyName(55, "users1")
        Me.iml16by16BMP.Images.SetKeyName(56, "security")
        Me.iml16by16BMP.Images.SetKeyName(57, "eventlog1")
        Me.iml16by16BMP.Images.SetKeyName(58, "secoptions1")
        Me.iml16by16BMP.Images.SetKeyName(59, "disks")
        Me.iml16by16BMP.Images.SetKeyName(60, "password")
        Me.iml16by16BMP.Images.SetKeyName(61, "environmentrpt")
        Me.iml16by16BMP.Images.SetKeyName(62, "rasinforpt")
        Me.iml16by16BMP.Images.SetKeyName(63, "singleuser2")
        Me.iml16by16BMP.Images.SetKeyName(64, "users2")
        Me.iml16by16BMP.Images.SetKeyName(65, "users3")
        Me.iml16by16BMP.Images.SetKeyName(66, "priv2")
        Me.iml16by16BMP.Images.SetKeyName(67, "key1")
        Me.iml16by16BMP.Images.SetKeyName(68, "summary")
        Me.iml16by16BMP.Images.SetKeyName(69, "props")
        Me.iml16by16BMP.Images.SetKeyName(70, "priv")
        Me.iml16by16BMP.Images.SetKeyName(71, "users")
        Me.iml16by16BMP.Images.SetKeyName(72, "singleuser")
        Me.iml16by16BMP.Images.SetKeyName(73, "login profiles34")
        Me.iml16by16BMP.Images.SetKeyName(74, "printers3")
        Me.iml16by16BMP.Images.SetKeyName(75, "ip configuration45")
        Me.iml16by16BMP.Images.SetKeyName(76, "diskshare2")
        Me.iml16by16BMP.Images.SetKeyName(77, "diskshare")
        Me.iml16by16BMP.Images.SetKeyName(78, "printers")
        Me.iml16by16BMP.Images.SetKeyName(79, "key")
        Me.iml16by16BMP.Images.SetKeyName(80, "datasrc_ol")
        Me.iml16by16BMP.Images.SetKeyName(81, "schedule")
        Me.iml16by16BMP.Images.SetKeyName(82, "audit")
        Me.iml16by16BMP.Images.SetKeyName(83, "userright")
        Me.iml16by16BMP.Images.SetKeyName(84, "folders")
        Me.iml16by16BMP.Images.SetKeyName(85, "secoptions")
        Me.iml16by16BMP.Images.SetKeyName(86, "systemex")
        Me.iml16by16BMP.Images.SetKeyName(87, "datasrc")
        Me.iml16by16BMP.Images.SetKeyName(88, "use")
        Me.iml16by16BMP.Images.SetKeyName(89, "policies")
        Me.iml16by16BMP.Images.SetKeyName(90, "regedit")
        Me.iml16by16BMP.Images.SetKeyName(91, "Users and Groups")
        Me.iml16by16BMP.Images.SetKeyName(92, "files")
        Me.iml16by16BMP.Images.SetKeyName(93, "printshare1")
        Me.iml16by16BMP.Images.SetKeyName(94, "eventlog")
        Me.iml16by16BMP.Images.SetKeyName(95, "backup")
        Me.iml16by16BMP.Images.SetKeyName(96, "Permissions25")
        Me.iml16by16BMP.Images.SetKeyName(97, "services")
        Me.iml16by16BMP.Images.SetKeyName(98, "ipsecurity")
        Me.iml16by16BMP.Images.SetKeyName(99, "disk drives")
        Me.iml16by16BMP.Images.SetKeyName(100, "printshare1")
        Me.iml16by16BMP.Images.SetKeyName(101, "wmi")
        Me.iml16by16BMP.Images.SetKeyName(102, "domains455")
        Me.iml16by16BMP.Images.SetKeyName(103, "video adapter info")
        Me.iml16by16BMP.Images.SetKeyName(104, "lockout45")
        Me.iml16by16BMP.Images.SetKeyName(105, "lockout")
        Me.iml16by16BMP.Images.SetKeyName(106, "network adapters33")
        Me.iml16by16BMP.Images.SetKeyName(107, "network adapters")
        Me.iml16by16BMP.Images.SetKeyName(108, "domains")
        Me.iml16by16BMP.Images.SetKeyName(109, "physical memory")
        Me.iml16by16BMP.Images.SetKeyName(110, "processors")
        Me.iml16by16BMP.Images.SetKeyName(111, "login profiles")
        Me.iml16by16BMP.Images.SetKeyName(112, "ip configuration")
        Me.iml16by16BMP.Images.SetKeyName(113, "computerinfo")
        Me.iml16by16BMP.Images.SetKeyName(114, "Envinfo")
        Me.iml16by16BMP.Images.SetKeyName(115, "newprinter")
        Me.iml16by16BMP.Images.SetKeyName(116, "statuscuurent")
        Me.iml16by16BMP.Images.SetKeyName(117, "Ieexplorer")
        Me.iml16by16BMP.Images.SetKeyName(118, "displayconfigu")
        Me.iml16by16BMP.Images.SetKeyName(119, "hardwareinfonew")
        Me.iml16by16BMP.Images.SetKeyName(120, "netconfigu")
        Me.iml16by16BMP.Images.SetKeyName(121, "osconfigu")
        Me.iml16by16BMP.Images.SetKeyName(122, "ShareandResource")
        Me.iml16by16BMP.Images.SetKeyName(123, "Permissions")
        '
        'iml64by64
        '
        Me.iml64by64.ImageStream = CType(resources.GetObject("iml64by64.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml64by64.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.iml64by64.Images.SetKeyName(0, "user")
        Me.iml64by64.Images.SetKeyName(1, "help")
        Me.iml64by64.Images.SetKeyName(2, "options")
        Me.iml64by64.Images.SetKeyName(3, "print")
        Me.iml64by64.Images.SetKeyName(4, "resource1")
        Me.iml64by64.Images.SetKeyName(5, "resource")
        Me.iml64by64.Images.SetKeyName(6, "service")
        Me.iml64by64.Images.SetKeyName(7, "event")
        Me.iml64by64.Images.SetKeyName(8, "preview2")
        Me.iml64by64.Images.SetKeyName(9, "preview")
        Me.iml64by64.Images.SetKeyName(10, "domain")
        Me.iml64by64.Images.SetKeyName(11, "print_disabled")
        Me.iml64by64.Images.SetKeyName(12, "preview_disabled")
        Me.iml64by64.Images.SetKeyName(13, "options_disabled")
        Me.iml64by64.Images.SetKeyName(14, "filter")
        Me.iml64by64.Images.SetKeyName(15, "fav")
        '
        'img13by13
        '
        Me.img13by13.ImageStream = CType(resources.GetObject("img13by13.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img13by13.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.img13by13.Images.SetKeyName(0, "")
        '
        'img16by16
        '
        Me.img16by16.ImageStream = CType(resources.GetObject("img16by16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img16by16.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.img16by16.Images.SetKeyName(0, "report")
        Me.img16by16.Images.SetKeyName(1, "new")
        Me.img16by16.Images.SetKeyName(2, "refresh1")
        Me.img16by16.Images.SetKeyName(3, "export_old")
        Me.img16by16.Images.SetKeyName(4, "ipsecurity")
        Me.img16by16.Images.SetKeyName(5, "password")
        Me.img16by16.Images.SetKeyName(6, "lockout")
        Me.img16by16.Images.SetKeyName(7, "saasanam")
        Me.img16by16.Images.SetKeyName(8, "key")
        Me.img16by16.Images.SetKeyName(9, "computers")
        Me.img16by16.Images.SetKeyName(10, "printer")
        Me.img16by16.Images.SetKeyName(11, "print")
        Me.img16by16.Images.SetKeyName(12, "props")
        Me.img16by16.Images.SetKeyName(13, "net1")
        Me.img16by16.Images.SetKeyName(14, "preview_old")
        Me.img16by16.Images.SetKeyName(15, "event")
        Me.img16by16.Images.SetKeyName(16, "net")
        Me.img16by16.Images.SetKeyName(17, "computer")
        Me.img16by16.Images.SetKeyName(18, "user")
        Me.img16by16.Images.SetKeyName(19, "share")
        Me.img16by16.Images.SetKeyName(20, "share1")
        Me.img16by16.Images.SetKeyName(21, "users")
        Me.img16by16.Images.SetKeyName(22, "close_all")
        Me.img16by16.Images.SetKeyName(23, "minimize_all")
        Me.img16by16.Images.SetKeyName(24, "service")
        Me.img16by16.Images.SetKeyName(25, "restore_all")
        Me.img16by16.Images.SetKeyName(26, "print_setup")
        Me.img16by16.Images.SetKeyName(27, "props1")
        Me.img16by16.Images.SetKeyName(28, "torch")
        Me.img16by16.Images.SetKeyName(29, "computererror")
        Me.img16by16.Images.SetKeyName(30, "stand")
        Me.img16by16.Images.SetKeyName(31, "domainerror")
        Me.img16by16.Images.SetKeyName(32, "custom")
        Me.img16by16.Images.SetKeyName(33, "filter_old")
        Me.img16by16.Images.SetKeyName(34, "filterold1")
        Me.img16by16.Images.SetKeyName(35, "customize")
        Me.img16by16.Images.SetKeyName(36, "exportplus")
        Me.img16by16.Images.SetKeyName(37, "printplus")
        Me.img16by16.Images.SetKeyName(38, "favorites")
        Me.img16by16.Images.SetKeyName(39, "warn")
        Me.img16by16.Images.SetKeyName(40, "clock")
        Me.img16by16.Images.SetKeyName(41, "unchecked")
        Me.img16by16.Images.SetKeyName(42, "checked")
        Me.img16by16.Images.SetKeyName(43, "greencomputersel")
        Me.img16by16.Images.SetKeyName(44, "greencomputer")
        Me.img16by16.Images.SetKeyName(45, "dots")
        Me.img16by16.Images.SetKeyName(46, "dotsexp")
        Me.img16by16.Images.SetKeyName(47, "branch_old")
        Me.img16by16.Images.SetKeyName(48, "value")
        Me.img16by16.Images.SetKeyName(49, "error")
        Me.img16by16.Images.SetKeyName(50, "cancelled")
        Me.img16by16.Images.SetKeyName(51, "export1")
        Me.img16by16.Images.SetKeyName(52, "preview1")
        Me.img16by16.Images.SetKeyName(53, "branch")
        Me.img16by16.Images.SetKeyName(54, "systeminfo")
        Me.img16by16.Images.SetKeyName(55, "preview3")
        Me.img16by16.Images.SetKeyName(56, "filter2")
        Me.img16by16.Images.SetKeyName(57, "email")
        Me.img16by16.Images.SetKeyName(58, "find")
        Me.img16by16.Images.SetKeyName(59, "filter1")
        Me.img16by16.Images.SetKeyName(60, "refresh")
        Me.img16by16.Images.SetKeyName(61, "filter")
        Me.img16by16.Images.SetKeyName(62, "export")
        Me.img16by16.Images.SetKeyName(63, "preview")
        '
        'ImgEvent
        '
        Me.ImgEvent.ImageStream = CType(resources.GetObject("ImgEvent.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgEvent.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImgEvent.Images.SetKeyName(0, "application1")
        Me.ImgEvent.Images.SetKeyName(1, "security1")
        Me.ImgEvent.Images.SetKeyName(2, "system1")
        Me.ImgEvent.Images.SetKeyName(3, "backup1")
        Me.ImgEvent.Images.SetKeyName(4, "system")
        Me.ImgEvent.Images.SetKeyName(5, "application")
        Me.ImgEvent.Images.SetKeyName(6, "backup")
        Me.ImgEvent.Images.SetKeyName(7, "security")
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 24)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(747, 0)
        Me.Picture1.TabIndex = 2
        Me.Picture1.TabStop = False
        '
        'ImgPolicy
        '
        Me.ImgPolicy.ImageStream = CType(resources.GetObject("ImgPolicy.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgPolicy.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgPolicy.Images.SetKeyName(0, "ipsecurity1")
        Me.ImgPolicy.Images.SetKeyName(1, "secoptions_old")
        Me.ImgPolicy.Images.SetKeyName(2, "password_old")
        Me.ImgPolicy.Images.SetKeyName(3, "lockout1")
        Me.ImgPolicy.Images.SetKeyName(4, "audit_old")
        Me.ImgPolicy.Images.SetKeyName(5, "userright1")
        Me.ImgPolicy.Images.SetKeyName(6, "password")
        Me.ImgPolicy.Images.SetKeyName(7, "secoptions1")
        Me.ImgPolicy.Images.SetKeyName(8, "audit1")
        Me.ImgPolicy.Images.SetKeyName(9, "secoptions")
        Me.ImgPolicy.Images.SetKeyName(10, "audit")
        Me.ImgPolicy.Images.SetKeyName(11, "userright")
        Me.ImgPolicy.Images.SetKeyName(12, "ipsecurity")
        Me.ImgPolicy.Images.SetKeyName(13, "lockout45")
        Me.ImgPolicy.Images.SetKeyName(14, "lockout55")
        Me.ImgPolicy.Images.SetKeyName(15, "lockout")
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.MnuReport, Me.MnuToolS, Me.MnuView, Me.MnuWindow, Me.MnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.MdiWindowListItem = Me.MnuWindow
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(747, 24)
        Me.MainMenu1.TabIndex = 5
        '
        'MnuFile
        '
        Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuReportRefresh, Me.MnuReportPrint, Me.MnuReportSep1, Me.MnuReportExit})
        Me.MnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Size = New System.Drawing.Size(35, 20)
        Me.MnuFile.Text = "&File"
        '
        'MnuReportRefresh
        '
        Me.MnuReportRefresh.Image = CType(resources.GetObject("MnuReportRefresh.Image"), System.Drawing.Image)
        Me.MnuReportRefresh.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.MnuReportRefresh.Name = "MnuReportRefresh"
        Me.MnuReportRefresh.Size = New System.Drawing.Size(193, 22)
        Me.MnuReportRefresh.Text = "&Refresh"
        '
        'MnuReportPrint
        '
        Me.MnuReportPrint.Image = CType(resources.GetObject("MnuReportPrint.Image"), System.Drawing.Image)
        Me.MnuReportPrint.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.MnuReportPrint.Name = "MnuReportPrint"
        Me.MnuReportPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.MnuReportPrint.Size = New System.Drawing.Size(193, 22)
        Me.MnuReportPrint.Text = "&Print / Preview"
        '
        'MnuReportSep1
        '
        Me.MnuReportSep1.Name = "MnuReportSep1"
        Me.MnuReportSep1.Size = New System.Drawing.Size(190, 6)
        '
        'MnuReportExit
        '
        Me.MnuReportExit.Name = "MnuReportExit"
        Me.MnuReportExit.Size = New System.Drawing.Size(193, 22)
        Me.MnuReportExit.Text = "E&xit"
        '
        'MnuReport
        '
        Me.MnuReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuNewReports, Me.MnuNewDomains, Me.MnuNewUsers, Me.MnuNewResources, Me.MnuNewPolicy, Me.MnuNewEvents, Me.MnuNewServices, Me.MnuNewSystemInfo, Me.MnuNewRegistry})
        Me.MnuReport.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MnuReport.Name = "MnuReport"
        Me.MnuReport.Size = New System.Drawing.Size(57, 20)
        Me.MnuReport.Text = "&Reports"
        '
        'MnuNewReports
        '
        Me.MnuNewReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBuiltinPermission, Me.mnuBuiltinResource, Me.mnuBuiltinUser, Me.mnuBuiltinDomain})
        Me.MnuNewReports.Image = CType(resources.GetObject("MnuNewReports.Image"), System.Drawing.Image)
        Me.MnuNewReports.Name = "MnuNewReports"
        Me.MnuNewReports.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.MnuNewReports.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewReports.Text = "&Built-in Reports"
        '
        'mnuBuiltinPermission
        '
        Me.mnuBuiltinPermission.Image = CType(resources.GetObject("mnuBuiltinPermission.Image"), System.Drawing.Image)
        Me.mnuBuiltinPermission.Name = "mnuBuiltinPermission"
        Me.mnuBuiltinPermission.Size = New System.Drawing.Size(192, 22)
        Me.mnuBuiltinPermission.Tag = "permission"
        Me.mnuBuiltinPermission.Text = "&Permissions"
        '
        'mnuBuiltinResource
        '
        Me.mnuBuiltinResource.Image = CType(resources.GetObject("mnuBuiltinResource.Image"), System.Drawing.Image)
        Me.mnuBuiltinResource.Name = "mnuBuiltinResource"
        Me.mnuBuiltinResource.Size = New System.Drawing.Size(192, 22)
        Me.mnuBuiltinResource.Tag = "resource"
        Me.mnuBuiltinResource.Text = "Shares and &Resources"
        '
        'mnuBuiltinUser
        '
        Me.mnuBuiltinUser.Image = CType(resources.GetObject("mnuBuiltinUser.Image"), System.Drawing.Image)
        Me.mnuBuiltinUser.Name = "mnuBuiltinUser"
        Me.mnuBuiltinUser.Size = New System.Drawing.Size(192, 22)
        Me.mnuBuiltinUser.Tag = "user"
        Me.mnuBuiltinUser.Text = "&Users and Groups"
        '
        'mnuBuiltinDomain
        '
        Me.mnuBuiltinDomain.Image = CType(resources.GetObject("mnuBuiltinDomain.Image"), System.Drawing.Image)
        Me.mnuBuiltinDomain.Name = "mnuBuiltinDomain"
        Me.mnuBuiltinDomain.Size = New System.Drawing.Size(192, 22)
        Me.mnuBuiltinDomain.Tag = "domain"
        Me.mnuBuiltinDomain.Text = "&Domains"
        '
        'MnuNewDomains
        '
        Me.MnuNewDomains.Image = CType(resources.GetObject("MnuNewDomains.Image"), System.Drawing.Image)
        Me.MnuNewDomains.Name = "MnuNewDomains"
        Me.MnuNewDomains.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.MnuNewDomains.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewDomains.Text = "&Domains"
        '
        'MnuNewUsers
        '
        Me.MnuNewUsers.Image = CType(resources.GetObject("MnuNewUsers.Image"), System.Drawing.Image)
        Me.MnuNewUsers.Name = "MnuNewUsers"
        Me.MnuNewUsers.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.MnuNewUsers.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewUsers.Text = "&Users and Groups"
        '
        'MnuNewResources
        '
        Me.MnuNewResources.Image = CType(resources.GetObject("MnuNewResources.Image"), System.Drawing.Image)
        Me.MnuNewResources.Name = "MnuNewResources"
        Me.MnuNewResources.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.MnuNewResources.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewResources.Text = "Shares and &Resources"
        '
        'MnuNewPolicy
        '
        Me.MnuNewPolicy.Image = CType(resources.GetObject("MnuNewPolicy.Image"), System.Drawing.Image)
        Me.MnuNewPolicy.Name = "MnuNewPolicy"
        Me.MnuNewPolicy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MnuNewPolicy.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewPolicy.Text = "P&olicies"
        '
        'MnuNewEvents
        '
        Me.MnuNewEvents.Image = CType(resources.GetObject("MnuNewEvents.Image"), System.Drawing.Image)
        Me.MnuNewEvents.Name = "MnuNewEvents"
        Me.MnuNewEvents.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.MnuNewEvents.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewEvents.Text = "&Events"
        '
        'MnuNewServices
        '
        Me.MnuNewServices.Image = CType(resources.GetObject("MnuNewServices.Image"), System.Drawing.Image)
        Me.MnuNewServices.Name = "MnuNewServices"
        Me.MnuNewServices.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MnuNewServices.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewServices.Text = "&Services"
        '
        'MnuNewSystemInfo
        '
        Me.MnuNewSystemInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSysInfoNetworkConfiguration, Me.mnuSysInfoOSHotFixes, Me.mnuSysInfoPrinterInfo, Me.mnuSysInfoHardwareInfo, Me.mnuSysInfoDisplayConfiguration, Me.mnuSysInfoIEConfiguration, Me.mnuSysInfoCurrentStatus, Me.EnvironmentInfoToolStripMenuItem})
        Me.MnuNewSystemInfo.Image = CType(resources.GetObject("MnuNewSystemInfo.Image"), System.Drawing.Image)
        Me.MnuNewSystemInfo.Name = "MnuNewSystemInfo"
        Me.MnuNewSystemInfo.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewSystemInfo.Text = "System &Info"
        '
        'mnuSysInfoNetworkConfiguration
        '
        Me.mnuSysInfoNetworkConfiguration.Image = CType(resources.GetObject("mnuSysInfoNetworkConfiguration.Image"), System.Drawing.Image)
        Me.mnuSysInfoNetworkConfiguration.Name = "mnuSysInfoNetworkConfiguration"
        Me.mnuSysInfoNetworkConfiguration.Size = New System.Drawing.Size(236, 22)
        Me.mnuSysInfoNetworkConfiguration.Text = "&Network Configuration"
        '
        'mnuSysInfoOSHotFixes
        '
        Me.mnuSysInfoOSHotFixes.Image = CType(resources.GetObject("mnuSysInfoOSHotFixes.Image"), System.Drawing.Image)
        Me.mnuSysInfoOSHotFixes.Name = "mnuSysInfoOSHotFixes"
        Me.mnuSysInfoOSHotFixes.Size = New System.Drawing.Size(236, 22)
        Me.mnuSysInfoOSHotFixes.Text = "&Operating System && Hot Fixes"
        '
        'mnuSysInfoPrinterInfo
        '
        Me.mnuSysInfoPrinterInfo.Image = CType(resources.GetObject("mnuSysInfoPrinterInfo.Image"), System.Drawing.Image)
        Me.mnuSysInfoPrinterInfo.Name = "mnuSysInfoPrinterInfo"
        Me.mnuSysInfoPrinterInfo.Size = New System.Drawing.Size(236, 22)
        Me.mnuSysInfoPrinterInfo.Text = "&Printer Info"
        '
        'mnuSysInfoHardwareInfo
        '
        Me.mnuSysInfoHardwareInfo.Image = CType(resources.GetObject("mnuSysInfoHardwareInfo.Image"), System.Drawing.Image)
        Me.mnuSysInfoHardwareInfo.Name = "mnuSysInfoHardwareInfo"
        Me.mnuSysInfoHardwareInfo.Size = New System.Drawing.Size(236, 22)
        Me.mnuSysInfoHardwareInfo.Text = "&Hardware Info"
        '
        'mnuSysInfoDisplayConfiguration
        '
        Me.mnuSysInfoDisplayConfiguration.Image = CType(resources.GetObject("mnuSysInfoDisplayConfiguration.Image"), System.Drawing.Image)
        Me.mnuSysInfoDisplayConfiguration.Name = "mnuSysInfoDisplayConfiguration"
        Me.mnuSysInfoDisplayConfiguration.Size = New System.Drawing.Size(236, 22)
        Me.mnuSysInfoDisplayConfiguration.Text = "&Display Configuration"
        '
        'mnuSysInfoIEConfiguration
        '
        Me.mnuSysInfoIEConfiguration.Image = CType(resources.GetObject("mnuSysInfoIEConfiguration.Image"), System.Drawing.Image)
        Me.mnuSysInfoIEConfiguration.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.mnuSysInfoIEConfiguration.Name = "mnuSysInfoIEConfiguration"
        Me.mnuSysInfoIEConfiguration.Size = New System.Drawing.Size(236, 22)
        Me.mnuSysInfoIEConfiguration.Text = "&Internet Explorer Configuration"
        '
        'mnuSysInfoCurrentStatus
        '
        Me.mnuSysInfoCurrentStatus.Image = CType(resources.GetObject("mnuSysInfoCurrentStatus.Image"), System.Drawing.Image)
        Me.mnuSysInfoCurrentStatus.Name = "mnuSysInfoCurrentStatus"
        Me.mnuSysInfoCurrentStatus.Size = New System.Drawing.Size(236, 22)
        Me.mnuSysInfoCurrentStatus.Text = "&Current Status"
        '
        'EnvironmentInfoToolStripMenuItem
        '
        Me.EnvironmentInfoToolStripMenuItem.Image = CType(resources.GetObject("EnvironmentInfoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EnvironmentInfoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.EnvironmentInfoToolStripMenuItem.Name = "EnvironmentInfoToolStripMenuItem"
        Me.EnvironmentInfoToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.EnvironmentInfoToolStripMenuItem.Text = "Environment Info"
        '
        'MnuNewRegistry
        '
        Me.MnuNewRegistry.Image = CType(resources.GetObject("MnuNewRegistry.Image"), System.Drawing.Image)
        Me.MnuNewRegistry.Name = "MnuNewRegistry"
        Me.MnuNewRegistry.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.MnuNewRegistry.Size = New System.Drawing.Size(231, 22)
        Me.MnuNewRegistry.Text = "Re&gistry"
        '
        'MnuToolS
        '
        Me.MnuToolS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuToolCustomize, Me.MnuToolSep1, Me.MnuToolFilter, Me.MnuToolSep2, Me.MnuToolExport, Me.MnuToolSep3, Me.EmailToolStripMenuItem, Me.ToolStripSeparator8, Me.MnuToolScanProfiles, Me.ToolStripSeparator9, Me.ConfigurationSettingsToolStripMenuItem})
        Me.MnuToolS.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MnuToolS.Name = "MnuToolS"
        Me.MnuToolS.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.MnuToolS.Size = New System.Drawing.Size(44, 20)
        Me.MnuToolS.Text = "&Tools"
        '
        'MnuToolCustomize
        '
        Me.MnuToolCustomize.Name = "MnuToolCustomize"
        Me.MnuToolCustomize.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.MnuToolCustomize.Size = New System.Drawing.Size(192, 22)
        Me.MnuToolCustomize.Text = "&Customize"
        '
        'MnuToolSep1
        '
        Me.MnuToolSep1.Name = "MnuToolSep1"
        Me.MnuToolSep1.Size = New System.Drawing.Size(189, 6)
        '
        'MnuToolFilter
        '
        Me.MnuToolFilter.Image = CType(resources.GetObject("MnuToolFilter.Image"), System.Drawing.Image)
        Me.MnuToolFilter.Name = "MnuToolFilter"
        Me.MnuToolFilter.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.MnuToolFilter.Size = New System.Drawing.Size(192, 22)
        Me.MnuToolFilter.Text = "&Filter"
        '
        'MnuToolSep2
        '
        Me.MnuToolSep2.Name = "MnuToolSep2"
        Me.MnuToolSep2.Size = New System.Drawing.Size(189, 6)
        '
        'MnuToolExport
        '
        Me.MnuToolExport.Image = CType(resources.GetObject("MnuToolExport.Image"), System.Drawing.Image)
        Me.MnuToolExport.Name = "MnuToolExport"
        Me.MnuToolExport.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.MnuToolExport.Size = New System.Drawing.Size(192, 22)
        Me.MnuToolExport.Text = "&Export"
        '
        'MnuToolSep3
        '
        Me.MnuToolSep3.Name = "MnuToolSep3"
        Me.MnuToolSep3.Size = New System.Drawing.Size(189, 6)
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Image = CType(resources.GetObject("EmailToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        Me.EmailToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.EmailToolStripMenuItem.Tag = "email"
        Me.EmailToolStripMenuItem.Text = "&E-mail"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(189, 6)
        '
        'MnuToolScanProfiles
        '
        Me.MnuToolScanProfiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem4})
        Me.MnuToolScanProfiles.Image = CType(resources.GetObject("MnuToolScanProfiles.Image"), System.Drawing.Image)
        Me.MnuToolScanProfiles.Name = "MnuToolScanProfiles"
        Me.MnuToolScanProfiles.Size = New System.Drawing.Size(192, 22)
        Me.MnuToolScanProfiles.Text = "Scan &Profiles Manager"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItem2.Text = "Computers"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItem4.Text = "Users and Groups"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(189, 6)
        '
        'ConfigurationSettingsToolStripMenuItem
        '
        Me.ConfigurationSettingsToolStripMenuItem.Image = CType(resources.GetObject("ConfigurationSettingsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConfigurationSettingsToolStripMenuItem.Name = "ConfigurationSettingsToolStripMenuItem"
        Me.ConfigurationSettingsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ConfigurationSettingsToolStripMenuItem.Text = "Configuration Settings"
        '
        'MnuView
        '
        Me.MnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuViewTree, Me.mnuActionPane, Me.MnuViewToolbar})
        Me.MnuView.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MnuView.Name = "MnuView"
        Me.MnuView.Size = New System.Drawing.Size(41, 20)
        Me.MnuView.Text = "&View"
        '
        'MnuViewTree
        '
        Me.MnuViewTree.Name = "MnuViewTree"
        Me.MnuViewTree.Size = New System.Drawing.Size(150, 22)
        Me.MnuViewTree.Text = "&Show Tree"
        Me.MnuViewTree.Visible = False
        '
        'mnuActionPane
        '
        Me.mnuActionPane.Checked = True
        Me.mnuActionPane.CheckOnClick = True
        Me.mnuActionPane.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuActionPane.Name = "mnuActionPane"
        Me.mnuActionPane.Size = New System.Drawing.Size(150, 22)
        Me.mnuActionPane.Text = "&Reports Pane"
        '
        'MnuViewToolbar
        '
        Me.MnuViewToolbar.Checked = True
        Me.MnuViewToolbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuViewToolbar.Name = "MnuViewToolbar"
        Me.MnuViewToolbar.Size = New System.Drawing.Size(150, 22)
        Me.MnuViewToolbar.Text = "Show &Toolbar"
        Me.MnuViewToolbar.Visible = False
        '
        'MnuWindow
        '
        Me.MnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuWindowTileHoriz, Me.MnuWindowTileVert, Me.MnuWindowCascade, Me.MnuWindowArrange})
        Me.MnuWindow.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MnuWindow.Name = "MnuWindow"
        Me.MnuWindow.Size = New System.Drawing.Size(57, 20)
        Me.MnuWindow.Text = "&Window"
        '
        'MnuWindowTileHoriz
        '
        Me.MnuWindowTileHoriz.Name = "MnuWindowTileHoriz"
        Me.MnuWindowTileHoriz.Size = New System.Drawing.Size(160, 22)
        Me.MnuWindowTileHoriz.Text = "Tile &Horizontally"
        '
        'MnuWindowTileVert
        '
        Me.MnuWindowTileVert.Name = "MnuWindowTileVert"
        Me.MnuWindowTileVert.Size = New System.Drawing.Size(160, 22)
        Me.MnuWindowTileVert.Text = "Tile &Vertically"
        '
        'MnuWindowCascade
        '
        Me.MnuWindowCascade.Name = "MnuWindowCascade"
        Me.MnuWindowCascade.Size = New System.Drawing.Size(160, 22)
        Me.MnuWindowCascade.Text = "&Cascade"
        '
        'MnuWindowArrange
        '
        Me.MnuWindowArrange.Name = "MnuWindowArrange"
        Me.MnuWindowArrange.Size = New System.Drawing.Size(160, 22)
        Me.MnuWindowArrange.Text = "Arrange &Icons"
        '
        'MnuHelp
        '
        Me.MnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuHelpContents, Me.MnuHelpSep1, Me.MnuHelpTips, Me.MnuHelpSep2, Me.MnuHelpReadMe, Me.MnuHelpSep3, Me.MnuHelpAbout})
        Me.MnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MnuHelp.Name = "MnuHelp"
        Me.MnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.MnuHelp.Text = "&Help"
        '
        'MnuHelpContents
        '
        Me.MnuHelpContents.Image = CType(resources.GetObject("MnuHelpContents.Image"), System.Drawing.Image)
        Me.MnuHelpContents.Name = "MnuHelpContents"
        Me.MnuHelpContents.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.MnuHelpContents.ShowShortcutKeys = False
        Me.MnuHelpContents.Size = New System.Drawing.Size(312, 22)
        Me.MnuHelpContents.Text = "&Contents"
        '
        'MnuHelpSep1
        '
        Me.MnuHelpSep1.Name = "MnuHelpSep1"
        Me.MnuHelpSep1.Size = New System.Drawing.Size(309, 6)
        '
        'MnuHelpTips
        '
        Me.MnuHelpTips.Name = "MnuHelpTips"
        Me.MnuHelpTips.Size = New System.Drawing.Size(312, 22)
        Me.MnuHelpTips.Text = "&Tips"
        '
        'MnuHelpSep2
        '
        Me.MnuHelpSep2.Name = "MnuHelpSep2"
        Me.MnuHelpSep2.Size = New System.Drawing.Size(309, 6)
        '
        'MnuHelpReadMe
        '
        Me.MnuHelpReadMe.Name = "MnuHelpReadMe"
        Me.MnuHelpReadMe.Size = New System.Drawing.Size(312, 22)
        Me.MnuHelpReadMe.Text = "&Readme"
        '
        'MnuHelpSep3
        '
        Me.MnuHelpSep3.Name = "MnuHelpSep3"
        Me.MnuHelpSep3.Size = New System.Drawing.Size(309, 6)
        '
        'MnuHelpAbout
        '
        Me.MnuHelpAbout.Name = "MnuHelpAbout"
        Me.MnuHelpAbout.Size = New System.Drawing.Size(312, 22)
        Me.MnuHelpAbout.Text = "&About Admin Report Kit for Windows Enterprise"
        '
        'dlgOpenFileDialog
        '
        Me.dlgOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'mnuContextMenu
        '
        Me.mnuContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPopupRefresh, Me.MnuPopupSep1, Me.MnuPopupPreview, Me.MnuPopupSep2, Me.MnuPopupCustomize, Me.MnuPopupFilter, Me.MnuPopupSep3, Me.MnuPopupExport, Me.MnuPopupExportP, Me.MnuPopupPrintP, Me.MnuPopupSep4, Me.MnuPopupPowerExport, Me.MnuPopupCompare, Me.MnuPopupSep5, Me.MnuPopupFav})
        Me.mnuContextMenu.Name = "mnuContectMenu"
        Me.mnuContextMenu.Size = New System.Drawing.Size(165, 254)
        '
        'MnuPopupRefresh
        '
        Me.MnuPopupRefresh.Image = CType(resources.GetObject("MnuPopupRefresh.Image"), System.Drawing.Image)
        Me.MnuPopupRefresh.Name = "MnuPopupRefresh"
        Me.MnuPopupRefresh.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupRefresh.Text = "&Refresh"
        '
        'MnuPopupSep1
        '
        Me.MnuPopupSep1.Name = "MnuPopupSep1"
        Me.MnuPopupSep1.Size = New System.Drawing.Size(161, 6)
        '
        'MnuPopupPreview
        '
        Me.MnuPopupPreview.Name = "MnuPopupPreview"
        Me.MnuPopupPreview.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupPreview.Text = "&Print /Preview"
        '
        'MnuPopupSep2
        '
        Me.MnuPopupSep2.Name = "MnuPopupSep2"
        Me.MnuPopupSep2.Size = New System.Drawing.Size(161, 6)
        '
        'MnuPopupCustomize
        '
        Me.MnuPopupCustomize.Name = "MnuPopupCustomize"
        Me.MnuPopupCustomize.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupCustomize.Text = "&Customize"
        '
        'MnuPopupFilter
        '
        Me.MnuPopupFilter.Name = "MnuPopupFilter"
        Me.MnuPopupFilter.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupFilter.Text = "&Filter"
        '
        'MnuPopupSep3
        '
        Me.MnuPopupSep3.Name = "MnuPopupSep3"
        Me.MnuPopupSep3.Size = New System.Drawing.Size(161, 6)
        '
        'MnuPopupExport
        '
        Me.MnuPopupExport.Name = "MnuPopupExport"
        Me.MnuPopupExport.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupExport.Text = "&Export"
        '
        'MnuPopupExportP
        '
        Me.MnuPopupExportP.Name = "MnuPopupExportP"
        Me.MnuPopupExportP.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupExportP.Text = "Export+"
        Me.MnuPopupExportP.Visible = False
        '
        'MnuPopupPrintP
        '
        Me.MnuPopupPrintP.Name = "MnuPopupPrintP"
        Me.MnuPopupPrintP.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupPrintP.Text = "Print+"
        Me.MnuPopupPrintP.Visible = False
        '
        'MnuPopupSep4
        '
        Me.MnuPopupSep4.Name = "MnuPopupSep4"
        Me.MnuPopupSep4.Size = New System.Drawing.Size(161, 6)
        '
        'MnuPopupPowerExport
        '
        Me.MnuPopupPowerExport.Image = CType(resources.GetObject("MnuPopupPowerExport.Image"), System.Drawing.Image)
        Me.MnuPopupPowerExport.Name = "MnuPopupPowerExport"
        Me.MnuPopupPowerExport.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupPowerExport.Text = "&Scheduled Tasks"
        '
        'MnuPopupCompare
        '
        Me.MnuPopupCompare.Name = "MnuPopupCompare"
        Me.MnuPopupCompare.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupCompare.Text = "Co&mpare"
        Me.MnuPopupCompare.Visible = False
        '
        'MnuPopupSep5
        '
        Me.MnuPopupSep5.Name = "MnuPopupSep5"
        Me.MnuPopupSep5.Size = New System.Drawing.Size(161, 6)
        Me.MnuPopupSep5.Visible = False
        '
        'MnuPopupFav
        '
        Me.MnuPopupFav.Name = "MnuPopupFav"
        Me.MnuPopupFav.Size = New System.Drawing.Size(164, 22)
        Me.MnuPopupFav.Text = "&Favorites"
        Me.MnuPopupFav.Visible = False
        '
        'img
        '
        Me.img.ImageStream = CType(resources.GetObject("img.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img.TransparentColor = System.Drawing.Color.Transparent
        Me.img.Images.SetKeyName(0, "print")
        Me.img.Images.SetKeyName(1, "Print Preeview")
        '
        'sbrPanel
        '
        Me.sbrPanel.Controls.Add(Me.SbrMain)
        Me.sbrPanel.Controls.Add(Me.fennodexProgBar)
        Me.sbrPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sbrPanel.Location = New System.Drawing.Point(0, 612)
        Me.sbrPanel.Name = "sbrPanel"
        Me.sbrPanel.Size = New System.Drawing.Size(747, 22)
        Me.sbrPanel.TabIndex = 9
        '
        'fennodexProgBar
        '
        Me.fennodexProgBar.AllowUserToAddRows = False
        Me.fennodexProgBar.AllowUserToResizeColumns = False
        Me.fennodexProgBar.AllowUserToResizeRows = False
        Me.fennodexProgBar.BackgroundColor = System.Drawing.SystemColors.Control
        Me.fennodexProgBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.fennodexProgBar.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.fennodexProgBar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.fennodexProgBar.ColumnHeadersVisible = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.HotTrack
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.fennodexProgBar.DefaultCellStyle = DataGridViewCellStyle1
        Me.fennodexProgBar.GridColor = System.Drawing.SystemColors.Control
        Me.fennodexProgBar.Location = New System.Drawing.Point(511, 3)
        Me.fennodexProgBar.Name = "fennodexProgBar"
        Me.fennodexProgBar.RowHeadersVisible = False
        Me.fennodexProgBar.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fennodexProgBar.Size = New System.Drawing.Size(214, 24)
        Me.fennodexProgBar.TabIndex = 11
        '
        'fraActionPane
        '
        Me.fraActionPane.BackColor = System.Drawing.SystemColors.Window
        Me.fraActionPane.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.fraActionPane.Controls.Add(Me.pbDown)
        Me.fraActionPane.Controls.Add(Me.pbUP)
        Me.fraActionPane.Controls.Add(Me.fraStandardAction)
        Me.fraActionPane.Controls.Add(Me.pbHideOFF)
        Me.fraActionPane.Controls.Add(Me.fraActionTitle)
        Me.fraActionPane.Controls.Add(Me.pbHideON)
        Me.fraActionPane.Dock = System.Windows.Forms.DockStyle.Right
        Me.fraActionPane.Location = New System.Drawing.Point(504, 122)
        Me.fraActionPane.Name = "fraActionPane"
        Me.fraActionPane.Size = New System.Drawing.Size(243, 490)
        Me.fraActionPane.TabIndex = 18
        Me.fraActionPane.Visible = False
        '
        'pbDown
        '
        Me.pbDown.Image = CType(resources.GetObject("pbDown.Image"), System.Drawing.Image)
        Me.pbDown.Location = New System.Drawing.Point(126, 502)
        Me.pbDown.Name = "pbDown"
        Me.pbDown.Size = New System.Drawing.Size(16, 16)
        Me.pbDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbDown.TabIndex = 9
        Me.pbDown.TabStop = False
        Me.pbDown.Visible = False
        '
        'pbUP
        '
        Me.pbUP.Image = CType(resources.GetObject("pbUP.Image"), System.Drawing.Image)
        Me.pbUP.Location = New System.Drawing.Point(104, 502)
        Me.pbUP.Name = "pbUP"
        Me.pbUP.Size = New System.Drawing.Size(16, 16)
        Me.pbUP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbUP.TabIndex = 8
        Me.pbUP.TabStop = False
        Me.pbUP.Visible = False
        '
        'fraStandardAction
        '
        Me.fraStandardAction.BackColor = System.Drawing.SystemColors.Control
        Me.fraStandardAction.Controls.Add(Me.TvwActionStandard)
        Me.fraStandardAction.Controls.Add(Me.fraActionOpenButton)
        Me.fraStandardAction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraStandardAction.Location = New System.Drawing.Point(0, 23)
        Me.fraStandardAction.Name = "fraStandardAction"
        Me.fraStandardAction.Size = New System.Drawing.Size(239, 463)
        Me.fraStandardAction.TabIndex = 13
        '
        'TvwActionStandard
        '
        Me.TvwActionStandard.ContextMenuStrip = Me.CMenuForActonPane
        Me.TvwActionStandard.Cursor = System.Windows.Forms.Cursors.Default
        Me.TvwActionStandard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TvwActionStandard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TvwActionStandard.HideSelection = False
        Me.TvwActionStandard.ImageIndex = 0
        Me.TvwActionStandard.ImageList = Me.iml16by16BMP
        Me.TvwActionStandard.Indent = 19
        Me.TvwActionStandard.ItemHeight = 20
        Me.TvwActionStandard.Location = New System.Drawing.Point(0, 0)
        Me.TvwActionStandard.Name = "TvwActionStandard"
        Node1.ImageKey = "builtin"
        Node1.Name = "builtinrpt"
        Node1.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Node1.SelectedImageKey = "builtin"
        Node1.Tag = "BR"
        Node1.Text = "Built-in Reports     "
        Node13.ImageKey = "props"
        Node13.Name = "domainrpt"
        Node13.SelectedImageKey = "props"
        Node13.Tag = "domainrpt"
        Node13.Text = "Summary"
        Node14.ImageKey = "scales"
        Node14.Name = "scales"
        Node14.SelectedImageKey = "scales"
        Node14.Tag = "domainrpt"
        Node14.Text = "Trust"
        Node74.ImageKey = "diskshare"
        Node74.Name = "diskshare"
        Node74.SelectedImageKey = "diskshare"
        Node74.Tag = "domainrpt"
        Node74.Text = "Shares"
        Node80.ImageKey = "appinstalled"
        Node80.Name = "appinstalled"
        Node80.SelectedImageKey = "appinstalled"
        Node80.Tag = "domainrpt"
        Node80.Text = "Applications"
        Node15.ImageKey = "domains"
        Node15.Name = "domainrpt"
        Node15.SelectedImageKey = "domains"
        Node15.Tag = "domainrpt"
        Node15.Text = "Domains"
        Node22.ImageKey = "props"
        Node22.Name = "userrpt"
        Node22.SelectedImageKey = "props"
        Node22.Tag = "userrpt"
        Node22.Text = "General"
        Node151.ImageKey = "scales"
        Node151.Name = "scales"
        Node151.SelectedImageKey = "scales"
        Node151.Tag = "userrpt"
        Node151.Text = "Status"
        Node152.ImageKey = "key"
        Node152.Name = "key"
        Node152.SelectedImageKey = "key"
        Node152.Tag = "userrpt"
        Node152.Text = "Logon"
        Node129.ImageKey = "priv"
        Node129.Name = "priv"
        Node129.SelectedImageKey = "priv"
        Node129.Tag = "userrpt"
        Node129.Text = "Privileges"
        Node133.ImageKey = "singleuser"
        Node133.Name = "singleuser"
        Node133.SelectedImageKey = "singleuser"
        Node133.Tag = "userrpt"
        Node133.Text = "User-Groups"
        Node135.ImageKey = "users"
        Node135.Name = "users"
        Node135.SelectedImageKey = "users"
        Node135.Tag = "userrpt"
        Node135.Text = "Group-Members"
        Node16.ImageKey = "users"
        Node16.Name = "userrpt"
        Node16.SelectedImageKey = "users"
        Node16.Tag = "userrpt"
        Node16.Text = "Users and Groups"
        Node23.ImageKey = "diskshare"
        Node23.Name = "resourcerpt"
        Node23.SelectedImageKey = "diskshare"
        Node23.Tag = "resourcerpt"
        Node23.Text = "Shares"
        Node25.ImageKey = "folders"
        Node25.Name = "folders"
        Node25.SelectedImageKey = "folders"
        Node25.Tag = "resourcerpt"
        Node25.Text = "Folders"
        Node31.ImageKey = "files"
        Node31.Name = "files"
        Node31.SelectedImageKey = "files"
        Node31.Tag = "resourcerpt"
        Node31.Text = "Files"
        Node38.ImageKey = "disks"
        Node38.Name = "disks"
        Node38.SelectedImageKey = "disks"
        Node38.Tag = "resourcerpt"
        Node38.Text = "Disks"
        Node128.ImageKey = "printshare"
        Node128.Name = "printshare"
        Node128.SelectedImageKey = "printshare"
        Node128.Tag = "resourcerpt"
        Node128.Text = "Printers"
        Node127.ImageKey = "schedule"
        Node127.Name = "schedule"
        Node127.SelectedImageKey = "schedule"
        Node127.Tag = "resourcerpt"
        Node127.Text = "Scheduled Tasks"
        Node26.ImageKey = "use"
        Node26.Name = "use"
        Node26.SelectedImageKey = "use"
        Node26.Tag = "resourcerpt"
        Node26.Text = "Current Sessions"
        Node27.ImageKey = "repl"
        Node27.Name = "repl"
        Node27.SelectedImageKey = "repl"
        Node27.Tag = "resourcerpt"
        Node27.Text = "Replication"
        Node29.ImageKey = "openfiles"
        Node29.Name = "openfiles"
        Node29.SelectedImageKey = "openfiles"
        Node29.Tag = "resourcerpt"
        Node29.Text = "Open Files"
        Node32.ImageKey = "datasrc"
        Node32.Name = "datasrc"
        Node32.SelectedImageKey = "datasrc"
        Node32.Tag = "resourcerpt"
        Node32.Text = "Data Sources"
        Node33.ImageKey = "othershare"
        Node33.Name = "othershare"
        Node33.SelectedImageKey = "othershare"
        Node33.Tag = "resourcerpt"
        Node33.Text = "Others"
        Node11.ImageKey = "ShareandResource"
        Node11.Name = "resourcerpt"
        Node11.SelectedImageKey = "ShareandResource"
        Node11.Tag = "resourcerpt"
        Node11.Text = "Shares and Resources"
        Node39.ImageKey = "key"
        Node39.Name = "policierpt"
        Node39.SelectedImageKey = "key"
        Node39.Tag = "policierpt"
        Node39.Text = " Password"
        Node40.ImageKey = "lockout"
        Node40.Name = "lockout"
        Node40.SelectedImageKey = "lockout"
        Node40.Tag = "policierpt"
        Node40.Text = "Account Lockout"
        Node41.ImageKey = "audit"
        Node41.Name = "audit"
        Node41.SelectedImageKey = "audit"
        Node41.Tag = "policierpt"
        Node41.Text = "Audit"
        Node42.ImageKey = "userright"
        Node42.Name = "userright"
        Node42.SelectedImageKey = "userright"
        Node42.Tag = "policierpt"
        Node42.Text = "User Rights Assignment"
        Node43.ImageKey = "secoptions"
        Node43.Name = "secoptions"
        Node43.SelectedImageKey = "secoptions"
        Node43.Tag = "policierpt"
        Node43.Text = "Security Options"
        Node149.ImageKey = "ipsecurity"
        Node149.Name = "ipsecurity"
        Node149.SelectedImageKey = "ipsecurity"
        Node149.Tag = "policierpt"
        Node149.Text = "IP Security"
        Node19.ImageKey = "policies"
        Node19.Name = "policierpt"
        Node19.SelectedImageKey = "policies"
        Node19.Tag = "policierpt"
        Node19.Text = "Policies"
        Node44.ImageKey = "priv"
        Node44.Name = "eventrpt"
        Node44.SelectedImageKey = "priv"
        Node44.Tag = "eventrpt"
        Node44.Text = "Application"
        Node46.ImageKey = "security"
        Node46.Name = "security"
        Node46.SelectedImageKey = "security"
        Node46.Tag = "eventrpt"
        Node46.Text = "Security"
        Node48.ImageKey = "systemex"
        Node48.Name = "systemex"
        Node48.SelectedImageKey = "systemex"
        Node48.Tag = "eventrpt"
        Node48.Text = "System"
        Node49.ImageKey = "backup"
        Node49.Name = "backup"
        Node49.SelectedImageKey = "backup"
        Node49.Tag = "eventrpt"
        Node49.Text = "Saved Logs"
        Node47.ImageKey = "eventlog"
        Node47.Name = "eventrpt"
        Node47.SelectedImageKey = "eventlog"
        Node47.Tag = "eventrpt"
        Node47.Text = "Events"
        Node52.ImageKey = "props"
        Node52.Name = "servicerpt"
        Node52.SelectedImageKey = "props"
        Node52.Tag = "servicerpt"
        Node52.Text = "General"
        Node126.ImageKey = "control"
        Node126.Name = "control"
        Node126.SelectedImageKey = "control"
        Node126.Tag = "servicerpt"
        Node126.Text = "Control"
        Node54.ImageKey = "scales"
        Node54.Name = "scales"
        Node54.SelectedImageKey = "scales"
        Node54.Tag = "servicerpt"
        Node54.Text = "Dependency"
        Node124.ImageKey = "services"
        Node124.Name = "servicerpt"
        Node124.SelectedImageKey = "services"
        Node124.Tag = "servicerpt"
        Node124.Text = "Services"
        Node21.ImageKey = "regedit"
        Node21.Name = "registryrpt"
        Node21.SelectedImageKey = "regedit"
        Node21.Tag = "registryrpt"
        Node21.Text = "Registry"
        Node12.ImageKey = "newreports"
        Node12.Name = "standardrpt"
        Node12.NodeFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Node12.SelectedImageKey = "newreports"
        Node12.Tag = "SR"
        Node12.Text = "Standard Reports     "
        Node55.ImageKey = "ip configuration"
        Node55.Name = "networkrpt"
        Node55.SelectedImageKey = "ip configuration"
        Node55.Tag = "networkrpt"
        Node55.Text = "IP Configuration"
        Node57.ImageKey = "login profiles"
        Node57.Name = "login profiles"
        Node57.SelectedImageKey = "login profiles"
        Node57.Tag = "networkrpt"
        Node57.Text = "Login Profiles"
        Node59.ImageKey = "network adapters"
        Node59.Name = "network adapters"
        Node59.SelectedImageKey = "network adapters"
        Node59.Tag = "networkrpt"
        Node59.Text = "Network Adapters"
        Node84.ImageKey = "network protocols"
        Node84.Name = "network protocols"
        Node84.SelectedImageKey = "network protocols"
        Node84.Tag = "networkrpt"
        Node84.Text = "Network Protocols"
        Node53.ImageKey = "netconfigu"
        Node53.Name = "networkrpt"
        Node53.SelectedImageKey = "netconfigu"
        Node53.Tag = "networkrpt"
        Node53.Text = "Network Configuration"
        Node122.ImageKey = "operating system configuration"
        Node122.Name = "osrpt"
        Node122.SelectedImageKey = "operating system configuration"
        Node122.Tag = "osrpt"
        Node122.Text = "Operating System Configuration "
        Node123.ImageKey = "hot fixes"
        Node123.Name = "hot fixes"
        Node123.SelectedImageKey = "hot fixes"
        Node123.Tag = "osrpt"
        Node123.Text = "Hot Fixes"
        Node120.ImageKey = "osconfigu"
        Node120.Name = "osrpt"
        Node120.SelectedImageKey = "osconfigu"
        Node120.Tag = "osrpt"
        Node120.Text = "Operating System & Hot Fixes"
        Node129_1.ImageKey = "printers"
        Node129_1.Name = "printerrpt"
        Node129_1.SelectedImageKey = "printers"
        Node129_1.Tag = "printerrpt"
        Node129_1.Text = "Printers"
        Node130.ImageKey = "printers"
        Node130.Name = "printerrpt"
        Node130.SelectedImageKey = "printers"
        Node130.Tag = "printerrpt"
        Node130.Text = "Printer Info"
        Node65.ImageKey = "summary"
        Node65.Name = "hardwarerpt"
        Node65.SelectedImageKey = "summary"
        Node65.Tag = "hardwarerpt"
        Node65.Text = "Summary"
        Node73.ImageKey = "bios info"
        Node73.Name = "bios info"
        Node73.SelectedImageKey = "bios info"
        Node73.Tag = "hardwarerpt"
        Node73.Text = "BIOS Info"
        Node75.ImageKey = "processors"
        Node75.Name = "processors"
        Node75.SelectedImageKey = "processors"
        Node75.Tag = "hardwarerpt"
        Node75.Text = "Processors"
        Node77.ImageKey = "physical memory"
        Node77.Name = "physical memory"
        Node77.SelectedImageKey = "physical memory"
        Node77.Tag = "hardwarerpt"
        Node77.Text = "Physical Memory"
        Node81.ImageKey = "disk drives"
        Node81.Name = "disk drives"
        Node81.SelectedImageKey = "disk drives"
        Node81.Tag = "hardwarerpt"
        Node81.Text = "Disk Drives"
        Node51.ImageKey = "hardwareinfonew"
        Node51.Name = "hardwarerpt"
        Node51.SelectedImageKey = "hardwareinfonew"
        Node51.Tag = "hardwarerpt"
        Node51.Text = "Hardware Info"
        Node88.ImageKey = "monitor info"
        Node88.Name = "displayrpt"
        Node88.SelectedImageKey = "monitor info"
        Node88.Tag = "displayrpt"
        Node88.Text = "Monitor Info"
        Node89.ImageKey = "video adapter info"
        Node89.Name = "video adapter info"
        Node89.SelectedImageKey = "video adapter info"
        Node89.Tag = "displayrpt"
        Node89.Text = "Video Adapter Info"
        Node91.ImageKey = "displayconfigu"
        Node91.Name = "displayrpt"
        Node91.SelectedImageKey = "displayconfigu"
        Node91.Tag = "displayrpt"
        Node91.Text = "Display Configuration"
        Node98.ImageKey = "summary"
        Node98.Name = "ierpt"
        Node98.SelectedImageKey = "summary"
        Node98.Tag = "ierpt"
        Node98.Text = "Summary"
        Node99.ImageKey = "Ieexplorer"
        Node99.Name = "ierpt"
        Node99.SelectedImageKey = "Ieexplorer"
        Node99.Tag = "ierpt"
        Node99.Text = "Internet Explorer Configuration"
        Node110.ImageKey = "summary"
        Node110.Name = "currentstatusrpt"
        Node110.SelectedImageKey = "summary"
        Node110.Tag = "currentstatusrpt"
        Node110.Text = "Summary"
        Node113.ImageKey = "statuscuurent"
        Node113.Name = "currentstatusrpt"
        Node113.SelectedImageKey = "statuscuurent"
        Node113.Tag = "currentstatusrpt"
        Node113.Text = "Current Status"
        Node116.ImageKey = "summary"
        Node116.Name = "environmentrpt"
        Node116.SelectedImageKey = "summary"
        Node116.Tag = "environmentrpt"
        Node116.Text = "Summary"
        Node117.ImageKey = "Envinfo"
        Node117.Name = "environmentrpt"
        Node117.SelectedImageKey = "Envinfo"
        Node117.Tag = "environmentrpt"
        Node117.Text = "Environment Info"
        Node56.ImageKey = "systeminfo"
        Node56.Name = "systeminforpt"
        Node56.NodeFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Node56.SelectedImageKey = "systeminfo"
        Node56.Tag = "SR"
        Node56.Text = "WMI System Info     "
        Me.TvwActionStandard.Nodes.AddRange(New System.Windows.Forms.TreeNode() {Node1, Node12, Node56})
        Me.TvwActionStandard.SelectedImageIndex = 0
        Me.TvwActionStandard.Size = New System.Drawing.Size(239, 428)
        Me.TvwActionStandard.TabIndex = 7
        '
        'CMenuForActonPane
        '
        Me.CMenuForActonPane.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuActionOpen, Me.cmnuActionAutoHide, Me.cmnuActionClose})
        Me.CMenuForActonPane.Name = "CMenuForActonPane"
        Me.CMenuForActonPane.Size = New System.Drawing.Size(133, 70)
        '
        'cmnuActionOpen
        '
        Me.cmnuActionOpen.Name = "cmnuActionOpen"
        Me.cmnuActionOpen.Size = New System.Drawing.Size(132, 22)
        Me.cmnuActionOpen.Text = "&Open"
        '
        'cmnuActionAutoHide
        '
        Me.cmnuActionAutoHide.Name = "cmnuActionAutoHide"
        Me.cmnuActionAutoHide.Size = New System.Drawing.Size(132, 22)
        Me.cmnuActionAutoHide.Text = "Auto &Hide"
        '
        'cmnuActionClose
        '
        Me.cmnuActionClose.Name = "cmnuActionClose"
        Me.cmnuActionClose.Size = New System.Drawing.Size(132, 22)
        Me.cmnuActionClose.Text = "&Close"
        '
        'fraActionOpenButton
        '
        Me.fraActionOpenButton.BackColor = System.Drawing.SystemColors.Control
        Me.fraActionOpenButton.Controls.Add(Me.cmdFind)
        Me.fraActionOpenButton.Controls.Add(Me.txtFind)
        Me.fraActionOpenButton.Controls.Add(Me.cmdOpen)
        Me.fraActionOpenButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraActionOpenButton.Location = New System.Drawing.Point(0, 428)
        Me.fraActionOpenButton.Name = "fraActionOpenButton"
        Me.fraActionOpenButton.Size = New System.Drawing.Size(239, 35)
        Me.fraActionOpenButton.TabIndex = 10
        '
        'cmdFind
        '
        Me.cmdFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdFind.Location = New System.Drawing.Point(82, 6)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(25, 23)
        Me.cmdFind.TabIndex = 11
        Me.cmdFind.Tag = "Find"
        Me.cmdFind.UseVisualStyleBackColor = True
        Me.cmdFind.Visible = False
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Location = New System.Drawing.Point(4, 7)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(81, 20)
        Me.txtFind.TabIndex = 10
        Me.txtFind.Visible = False
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.Location = New System.Drawing.Point(159, 6)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(72, 23)
        Me.cmdOpen.TabIndex = 9
        Me.cmdOpen.Text = "&Open"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'pbHideOFF
        '
        Me.pbHideOFF.Image = CType(resources.GetObject("pbHideOFF.Image"), System.Drawing.Image)
        Me.pbHideOFF.Location = New System.Drawing.Point(15, 503)
        Me.pbHideOFF.Name = "pbHideOFF"
        Me.pbHideOFF.Size = New System.Drawing.Size(16, 16)
        Me.pbHideOFF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbHideOFF.TabIndex = 0
        Me.pbHideOFF.TabStop = False
        Me.pbHideOFF.Visible = False
        '
        'fraActionTitle
        '
        Me.fraActionTitle.Controls.Add(Me.pbClose)
        Me.fraActionTitle.Controls.Add(Me.pbAutoHide)
        Me.fraActionTitle.Controls.Add(Me.lblActionTitle)
        Me.fraActionTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.fraActionTitle.Location = New System.Drawing.Point(0, 0)
        Me.fraActionTitle.Name = "fraActionTitle"
        Me.fraActionTitle.Size = New System.Drawing.Size(239, 23)
        Me.fraActionTitle.TabIndex = 1
        '
        'pbClose
        '
        Me.pbClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClose.BackColor = System.Drawing.SystemColors.Control
        Me.pbClose.Image = CType(resources.GetObject("pbClose.Image"), System.Drawing.Image)
        Me.pbClose.Location = New System.Drawing.Point(220, 1)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(16, 16)
        Me.pbClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbClose.TabIndex = 11
        Me.pbClose.TabStop = False
        '
        'pbAutoHide
        '
        Me.pbAutoHide.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbAutoHide.BackColor = System.Drawing.SystemColors.Control
        Me.pbAutoHide.Image = CType(resources.GetObject("pbAutoHide.Image"), System.Drawing.Image)
        Me.pbAutoHide.Location = New System.Drawing.Point(201, 1)
        Me.pbAutoHide.Name = "pbAutoHide"
        Me.pbAutoHide.Size = New System.Drawing.Size(16, 16)
        Me.pbAutoHide.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbAutoHide.TabIndex = 1
        Me.pbAutoHide.TabStop = False
        '
        'lblActionTitle
        '
        Me.lblActionTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblActionTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblActionTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActionTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblActionTitle.Name = "lblActionTitle"
        Me.lblActionTitle.Size = New System.Drawing.Size(239, 22)
        Me.lblActionTitle.TabIndex = 0
        Me.lblActionTitle.Text = "Reports"
        '
        'pbHideON
        '
        Me.pbHideON.Image = CType(resources.GetObject("pbHideON.Image"), System.Drawing.Image)
        Me.pbHideON.Location = New System.Drawing.Point(37, 503)
        Me.pbHideON.Name = "pbHideON"
        Me.pbHideON.Size = New System.Drawing.Size(16, 16)
        Me.pbHideON.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbHideON.TabIndex = 1
        Me.pbHideON.TabStop = False
        Me.pbHideON.Visible = False
        '
        'ImgListTvw
        '
        Me.ImgListTvw.ImageStream = CType(resources.GetObject("ImgListTvw.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgListTvw.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImgListTvw.Images.SetKeyName(0, "Report")
        Me.ImgListTvw.Images.SetKeyName(1, "SiteConnector")
        Me.ImgListTvw.Images.SetKeyName(2, "Permissions Reports_old")
        Me.ImgListTvw.Images.SetKeyName(3, "Domain Reports_old")
        Me.ImgListTvw.Images.SetKeyName(4, "Contact")
        Me.ImgListTvw.Images.SetKeyName(5, "Mailbox")
        Me.ImgListTvw.Images.SetKeyName(6, "MEGroup")
        Me.ImgListTvw.Images.SetKeyName(7, "Uncheck")
        Me.ImgListTvw.Images.SetKeyName(8, "Check")
        Me.ImgListTvw.Images.SetKeyName(9, "Favorites")
        Me.ImgListTvw.Images.SetKeyName(10, "PrivateIS")
        Me.ImgListTvw.Images.SetKeyName(11, "PublicIS")
        Me.ImgListTvw.Images.SetKeyName(12, "SA")
        Me.ImgListTvw.Images.SetKeyName(13, "MTA")
        Me.ImgListTvw.Images.SetKeyName(14, "Organization")
        Me.ImgListTvw.Images.SetKeyName(15, "Connections")
        Me.ImgListTvw.Images.SetKeyName(16, "Connector")
        Me.ImgListTvw.Images.SetKeyName(17, "CR")
        Me.ImgListTvw.Images.SetKeyName(18, "DL")
        Me.ImgListTvw.Images.SetKeyName(19, "MB")
        Me.ImgListTvw.Images.SetKeyName(20, "Newsfeed")
        Me.ImgListTvw.Images.SetKeyName(21, "PF")
        Me.ImgListTvw.Images.SetKeyName(22, "Protocols")
        Me.ImgListTvw.Images.SetKeyName(23, "User Reports_old")
        Me.ImgListTvw.Images.SetKeyName(24, "Server")
        Me.ImgListTvw.Images.SetKeyName(25, "Shares and Resources")
        Me.ImgListTvw.Images.SetKeyName(26, "Servers")
        Me.ImgListTvw.Images.SetKeyName(27, "Site")
        Me.ImgListTvw.Images.SetKeyName(28, "Configuration")
        Me.ImgListTvw.Images.SetKeyName(29, "systeminfo")
        Me.ImgListTvw.Images.SetKeyName(30, "newreports")
        Me.ImgListTvw.Images.SetKeyName(31, "builtin")
        Me.ImgListTvw.Images.SetKeyName(32, "Users and Groups1")
        Me.ImgListTvw.Images.SetKeyName(33, "Domains1")
        Me.ImgListTvw.Images.SetKeyName(34, "Permissions1")
        Me.ImgListTvw.Images.SetKeyName(35, "Domains")
        Me.ImgListTvw.Images.SetKeyName(36, "Users and Groups")
        Me.ImgListTvw.Images.SetKeyName(37, "Permissions")
        '
        'tbAction
        '
        Me.tbAction.BackColor = System.Drawing.SystemColors.Control
        Me.tbAction.Dock = System.Windows.Forms.DockStyle.Right
        Me.tbAction.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAction.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbAction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.tlpShowActionFrame, Me.ToolStripSeparator2})
        Me.tbAction.Location = New System.Drawing.Point(715, 122)
        Me.tbAction.Name = "tbAction"
        Me.tbAction.Size = New System.Drawing.Size(32, 490)
        Me.tbAction.TabIndex = 17
        Me.tbAction.Text = "ToolStrip1"
        Me.tbAction.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical270
        Me.tbAction.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(21, 6)
        Me.ToolStripSeparator1.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical270
        '
        'tlpShowActionFrame
        '
        Me.tlpShowActionFrame.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpShowActionFrame.Image = CType(resources.GetObject("tlpShowActionFrame.Image"), System.Drawing.Image)
        Me.tlpShowActionFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlpShowActionFrame.Name = "tlpShowActionFrame"
        Me.tlpShowActionFrame.Size = New System.Drawing.Size(21, 65)
        Me.tlpShowActionFrame.Text = "Reports"
        Me.tlpShowActionFrame.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        Me.tlpShowActionFrame.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(21, 6)
        Me.ToolStripSeparator2.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical270
        '
        'tmrAction
        '
        Me.tmrAction.Interval = 20
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(501, 122)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 490)
        Me.Splitter1.TabIndex = 14
        Me.Splitter1.TabStop = False
        '
        'iml16by16BMPbackup
        '
        Me.iml16by16BMPbackup.ImageStream = CType(resources.GetObject("iml16by16BMPbackup.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml16by16BMPbackup.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.iml16by16BMPbackup.Images.SetKeyName(0, "video adapter info")
        Me.iml16by16BMPbackup.Images.SetKeyName(1, "monitor info")
        Me.iml16by16BMPbackup.Images.SetKeyName(2, "disk drives")
        Me.iml16by16BMPbackup.Images.SetKeyName(3, "bios info")
        Me.iml16by16BMPbackup.Images.SetKeyName(4, "physical memory")
        Me.iml16by16BMPbackup.Images.SetKeyName(5, "processors")
        Me.iml16by16BMPbackup.Images.SetKeyName(6, "summary1")
        Me.iml16by16BMPbackup.Images.SetKeyName(7, "network protocols")
        Me.iml16by16BMPbackup.Images.SetKeyName(8, "operating system configuration")
        Me.iml16by16BMPbackup.Images.SetKeyName(9, "hot fixes")
        Me.iml16by16BMPbackup.Images.SetKeyName(10, "login profiles1")
        Me.iml16by16BMPbackup.Images.SetKeyName(11, "network adapters")
        Me.iml16by16BMPbackup.Images.SetKeyName(12, "ip configuration")
        Me.iml16by16BMPbackup.Images.SetKeyName(13, "files")
        Me.iml16by16BMPbackup.Images.SetKeyName(14, "folders")
        Me.iml16by16BMPbackup.Images.SetKeyName(15, "appinstalled")
        Me.iml16by16BMPbackup.Images.SetKeyName(16, "datasrc")
        Me.iml16by16BMPbackup.Images.SetKeyName(17, "domains")
        Me.iml16by16BMPbackup.Images.SetKeyName(18, "policies")
        Me.iml16by16BMPbackup.Images.SetKeyName(19, "events")
        Me.iml16by16BMPbackup.Images.SetKeyName(20, "scales")
        Me.iml16by16BMPbackup.Images.SetKeyName(21, "stand")
        Me.iml16by16BMPbackup.Images.SetKeyName(22, "control")
        Me.iml16by16BMPbackup.Images.SetKeyName(23, "props1")
        Me.iml16by16BMPbackup.Images.SetKeyName(24, "priv1")
        Me.iml16by16BMPbackup.Images.SetKeyName(25, "key")
        Me.iml16by16BMPbackup.Images.SetKeyName(26, "diskshare")
        Me.iml16by16BMPbackup.Images.SetKeyName(27, "use")
        Me.iml16by16BMPbackup.Images.SetKeyName(28, "printshare")
        Me.iml16by16BMPbackup.Images.SetKeyName(29, "othershare")
        Me.iml16by16BMPbackup.Images.SetKeyName(30, "printers")
        Me.iml16by16BMPbackup.Images.SetKeyName(31, "repl")
        Me.iml16by16BMPbackup.Images.SetKeyName(32, "custom")
        Me.iml16by16BMPbackup.Images.SetKeyName(33, "eventlog_old")
        Me.iml16by16BMPbackup.Images.SetKeyName(34, "disks1")
        Me.iml16by16BMPbackup.Images.SetKeyName(35, "schedule")
        Me.iml16by16BMPbackup.Images.SetKeyName(36, "openfiles1")
        Me.iml16by16BMPbackup.Images.SetKeyName(37, "openfiles")
        Me.iml16by16BMPbackup.Images.SetKeyName(38, "instapplications")
        Me.iml16by16BMPbackup.Images.SetKeyName(39, "builtin")
        Me.iml16by16BMPbackup.Images.SetKeyName(40, "newreports")
        Me.iml16by16BMPbackup.Images.SetKeyName(41, "systeminfo")
        Me.iml16by16BMPbackup.Images.SetKeyName(42, "report")
        Me.iml16by16BMPbackup.Images.SetKeyName(43, "audit")
        Me.iml16by16BMPbackup.Images.SetKeyName(44, "password-old")
        Me.iml16by16BMPbackup.Images.SetKeyName(45, "ipsecurity")
        Me.iml16by16BMPbackup.Images.SetKeyName(46, "userright")
        Me.iml16by16BMPbackup.Images.SetKeyName(47, "lockout")
        Me.iml16by16BMPbackup.Images.SetKeyName(48, "systemex")
        Me.iml16by16BMPbackup.Images.SetKeyName(49, "backup")
        Me.iml16by16BMPbackup.Images.SetKeyName(50, "Users and Groups")
        Me.iml16by16BMPbackup.Images.SetKeyName(51, "Shares and Resources")
        Me.iml16by16BMPbackup.Images.SetKeyName(52, "Domains")
        Me.iml16by16BMPbackup.Images.SetKeyName(53, "Permissions")
        Me.iml16by16BMPbackup.Images.SetKeyName(54, "singleuser1")
        Me.iml16by16BMPbackup.Images.SetKeyName(55, "users1")
        Me.iml16by16BMPbackup.Images.SetKeyName(56, "security")
        Me.iml16by16BMPbackup.Images.SetKeyName(57, "eventlog")
        Me.iml16by16BMPbackup.Images.SetKeyName(58, "secoptions")
        Me.iml16by16BMPbackup.Images.SetKeyName(59, "disks")
        Me.iml16by16BMPbackup.Images.SetKeyName(60, "password")
        Me.iml16by16BMPbackup.Images.SetKeyName(61, "environmentrpt")
        Me.iml16by16BMPbackup.Images.SetKeyName(62, "rasinforpt")
        Me.iml16by16BMPbackup.Images.SetKeyName(63, "singleuser2")
        Me.iml16by16BMPbackup.Images.SetKeyName(64, "users2")
        Me.iml16by16BMPbackup.Images.SetKeyName(65, "users3")
        Me.iml16by16BMPbackup.Images.SetKeyName(66, "priv2")
        Me.iml16by16BMPbackup.Images.SetKeyName(67, "key1")
        Me.iml16by16BMPbackup.Images.SetKeyName(68, "summary")
        Me.iml16by16BMPbackup.Images.SetKeyName(69, "props")
        Me.iml16by16BMPbackup.Images.SetKeyName(70, "priv")
        Me.iml16by16BMPbackup.Images.SetKeyName(71, "users")
        Me.iml16by16BMPbackup.Images.SetKeyName(72, "singleuser")
        Me.iml16by16BMPbackup.Images.SetKeyName(73, "login profiles")
        '
        'mdiARK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(747, 634)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.fraActionPane)
        Me.Controls.Add(Me.tbAction)
        Me.Controls.Add(Me.sbrPanel)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.TbrMain)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 30)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "mdiARK"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Admin Report Kit v3.0 (ARK)"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SbrMain.ResumeLayout(False)
        Me.SbrMain.PerformLayout()
        Me.TbrMain.ResumeLayout(False)
        Me.TbrMain.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.mnuContextMenu.ResumeLayout(False)
        Me.sbrPanel.ResumeLayout(False)
        Me.sbrPanel.PerformLayout()
        CType(Me.fennodexProgBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraActionPane.ResumeLayout(False)
        Me.fraActionPane.PerformLayout()
        CType(Me.pbDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbUP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraStandardAction.ResumeLayout(False)
        Me.CMenuForActonPane.ResumeLayout(False)
        Me.fraActionOpenButton.ResumeLayout(False)
        Me.fraActionOpenButton.PerformLayout()
        CType(Me.pbHideOFF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraActionTitle.ResumeLayout(False)
        Me.fraActionTitle.PerformLayout()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAutoHide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHideON, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbAction.ResumeLayout(False)
        Me.tbAction.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
