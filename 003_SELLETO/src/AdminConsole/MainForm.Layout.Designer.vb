Imports SELLETO
Namespace Global.AdminConsole
Partial Class MainForm
	Inherits System.Windows.Forms.Form

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me._components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Built-in Reports     ")
		Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
		Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Trust")
		Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shares")
		Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Applications")
		Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Domains", New System.Windows.Forms.TreeNode() {TreeNode2, TreeNode3, TreeNode4, TreeNode5})
		Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shares")
		Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Folders")
		Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Files")
		Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shares and Resources", New System.Windows.Forms.TreeNode() {TreeNode7, TreeNode8, TreeNode9})
		Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General")
		Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Status")
		Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Logon")
		Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Privileges")
		Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("User-Groups")
		Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Group-Members")
		Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Users and Groups", New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16})
		Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(" Password")
		Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Account Lockout")
		Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Audit")
		Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("User Rights Assignment")
		Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Security Options")
		Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IP Security")
		Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Policies", New System.Windows.Forms.TreeNode() {TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23})
		Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Application")
		Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Security")
		Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("System")
		Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Saved Logs")
		Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Events", New System.Windows.Forms.TreeNode() {TreeNode25, TreeNode26, TreeNode27, TreeNode28})
		Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General")
		Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Control")
		Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dependency")
		Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Services", New System.Windows.Forms.TreeNode() {TreeNode30, TreeNode31, TreeNode32})
		Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Standard Reports     ", New System.Windows.Forms.TreeNode() {TreeNode6, TreeNode10, TreeNode17, TreeNode24, TreeNode29, TreeNode33})
		Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IP Configuration")
		Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Login Profiles")
		Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Network Adapters")
		Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Network Protocols")
		Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Network Configuration", New System.Windows.Forms.TreeNode() {TreeNode35, TreeNode36, TreeNode37, TreeNode38})
		Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Operating System Configuration ")
		Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hot Fixes")
		Dim TreeNode42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Operating System & Hot Fixes", New System.Windows.Forms.TreeNode() {TreeNode40, TreeNode41})
		Dim TreeNode43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Printers")
		Dim TreeNode44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Printer Info", New System.Windows.Forms.TreeNode() {TreeNode43})
		Dim TreeNode45 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
		Dim TreeNode46 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("BIOS Info")
		Dim TreeNode47 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Processors")
		Dim TreeNode48 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Physical Memory")
		Dim TreeNode49 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Disk Drives")
		Dim TreeNode50 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hardware Info", New System.Windows.Forms.TreeNode() {TreeNode45, TreeNode46, TreeNode47, TreeNode48, TreeNode49})
		Dim TreeNode51 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Monitor Info")
		Dim TreeNode52 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Video Adapter Info")
		Dim TreeNode53 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Display Configuration", New System.Windows.Forms.TreeNode() {TreeNode51, TreeNode52})
		Dim TreeNode54 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
		Dim TreeNode55 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Internet Explorer Configuration", New System.Windows.Forms.TreeNode() {TreeNode54})
		Dim TreeNode56 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
		Dim TreeNode57 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Current Status", New System.Windows.Forms.TreeNode() {TreeNode56})
		Dim TreeNode58 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
		Dim TreeNode59 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Environment Info", New System.Windows.Forms.TreeNode() {TreeNode58})
		Dim TreeNode60 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("WMI System Info     ", New System.Windows.Forms.TreeNode() {TreeNode39, TreeNode42, TreeNode44, TreeNode50, TreeNode53, TreeNode55, TreeNode57, TreeNode59})
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
		Me.Picture2 = New System.Windows.Forms.Panel
		Me.ImgToolBar = New System.Windows.Forms.ImageList(Me._components)
		Me.SbrMain = New System.Windows.Forms.StatusStrip
		Me.StatusWarnLabel = New System.Windows.Forms.ToolStripStatusLabel
		Me.filterStatus = New System.Windows.Forms.ToolStripStatusLabel
		Me.custom = New System.Windows.Forms.ToolStripStatusLabel
		Me.StatusMessageLabel = New System.Windows.Forms.ToolStripStatusLabel
		Me.StatusProgressLabel = New System.Windows.Forms.ToolStripStatusLabel
		Me.iml16by16BMP = New System.Windows.Forms.ImageList(Me._components)
		Me.iml64by64 = New System.Windows.Forms.ImageList(Me._components)
		Me.img13by13 = New System.Windows.Forms.ImageList(Me._components)
		Me.img16by16 = New System.Windows.Forms.ImageList(Me._components)
		Me.ImgEvent = New System.Windows.Forms.ImageList(Me._components)
		Me.CdlgPrint = New System.Windows.Forms.PrintDialog
		Me.ImgPolicy = New System.Windows.Forms.ImageList(Me._components)
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip
		Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuReportRefresh = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuReportPrint = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuReportSep1 = New System.Windows.Forms.ToolStripSeparator
		Me.MnuReportExit = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuReport = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuNewReports = New System.Windows.Forms.ToolStripMenuItem
		Me.OverviewMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.OverviewDetailMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.OverviewSummaryMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuFileOptions = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuNewDomains = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsDisable = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsEnable = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsApprove = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsReject = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuNewUsers = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsTag = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsPin = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsUnpin = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsShare = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsSend = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsForward = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuNewResources = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsSnooze = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsMove = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsCopyTo = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuNewPolicy = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsSearch = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsFilter = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsSort = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsGroup = New System.Windows.Forms.ToolStripMenuItem
		Me.NewDomainsMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuNewEvents = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuEventsApp = New System.Windows.Forms.ToolStripMenuItem
		Me.NewResourcesMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.SysInfoMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ReportPreviewMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuServices = New System.Windows.Forms.ToolStripMenuItem
		Me.ReportPrintMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ReportRefreshMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ReportExitMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuNewSystemInfo = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSysInfoNetworkConfiguration = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSysInfoOSHotFixes = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSysInfoPrinterInfo = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSysInfoHardwareInfo = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSysInfoDisplayConfiguration = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSysInfoIEConfiguration = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSysInfoCurrentStatus = New System.Windows.Forms.ToolStripMenuItem
		Me.EnvironmentInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ScheduleMenuItem = New System.Windows.Forms.ToolStripMenuItem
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
		Me.SharesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
		Me.ConfigurationSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ConfigurationWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuView = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuViewTree = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuActionPane = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuViewToolbar = New System.Windows.Forms.ToolStripMenuItem
		Me.tsmnuShowWizard = New System.Windows.Forms.ToolStripMenuItem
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
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.mnuContectMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
		Me.MnuPopupRefresh = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuPopupSep1 = New System.Windows.Forms.ToolStripSeparator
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
		Me.img = New System.Windows.Forms.ImageList(Me._components)
		Me.sbrPanel = New System.Windows.Forms.Panel
		Me.fennodexProgBar = New System.Windows.Forms.DataGridView
		Me.fraActionPane = New System.Windows.Forms.Panel
		Me.pbDown = New System.Windows.Forms.PictureBox
		Me.pbUP = New System.Windows.Forms.PictureBox
		Me.fraStandardAction = New System.Windows.Forms.Panel
		Me.TvwActionStandard = New System.Windows.Forms.TreeView
		Me.CMenuForActonPane = New System.Windows.Forms.ContextMenuStrip(Me._components)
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
		Me.ImgListTvw = New System.Windows.Forms.ImageList(Me._components)
		Me.tbAction = New System.Windows.Forms.ToolStrip
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.tlpShowActionFrame = New System.Windows.Forms.ToolStripButton
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.tmrAction = New System.Windows.Forms.Timer(Me._components)
		Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
		Me.Splitter1 = New System.Windows.Forms.Splitter
		Me.iml16by16BMPbackup = New System.Windows.Forms.ImageList(Me._components)
		Me.Picture1 = New System.Windows.Forms.PictureBox
		Me._TbrMain_Button8 = New System.Windows.Forms.ToolStripSeparator
		Me._TbrMain_Button10 = New System.Windows.Forms.ToolStripSeparator
		Me.OpenSeparator = New System.Windows.Forms.ToolStripSeparator
		Me._TbrMain_Button12 = New System.Windows.Forms.ToolStripSeparator
		Me._TbrMain_Button14 = New System.Windows.Forms.ToolStripSeparator
		Me.ToolbarSeparator = New System.Windows.Forms.ToolStripSeparator
		Me.ScanProfileManager = New System.Windows.Forms.ToolStripDropDownButton
		Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
		Me.PrintMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.PrintSeparator = New System.Windows.Forms.ToolStripSeparator
		Me.RefreshButton = New System.Windows.Forms.ToolStripButton
		Me.ARKHIVE = New System.Windows.Forms.ToolStripDropDownButton
		Me.ArchiveMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ArchiveOptionsMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.HistoryMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ARKHIVEUsergroupsMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
		Me.HistoryCleanupMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.LogMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.LogSeparator = New System.Windows.Forms.ToolStripSeparator
		Me.LogViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ConfigMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ConfigOptionsMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ScanProfileManager111 = New System.Windows.Forms.ToolStripButton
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
		Me.HelpButton = New System.Windows.Forms.ToolStripButton
		Me.TbrMain = New System.Windows.Forms.ToolStrip
		Me.newreports = New System.Windows.Forms.ToolStripDropDownButton
		Me.domains = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuViewRefresh = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuViewFilter = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuViewSort = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuViewColumns = New System.Windows.Forms.ToolStripMenuItem
		Me.users = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsStart = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsStop = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsRestart = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsDelete = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsCopy = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsPaste = New System.Windows.Forms.ToolStripMenuItem
		Me.resourcesEx = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsRename = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsProperties = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsExport = New System.Windows.Forms.ToolStripMenuItem
		Me.policies = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsImport = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsArchive = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsRestore = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsVerify = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsRefreshAll = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsReset = New System.Windows.Forms.ToolStripMenuItem
		Me.eventsEX = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsLock = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsUnlock = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsMonitor = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsAudit = New System.Windows.Forms.ToolStripMenuItem
		Me.services = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsNotify = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsSchedule = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuActionsBackup = New System.Windows.Forms.ToolStripMenuItem
		Me.registry = New System.Windows.Forms.ToolStripMenuItem
		Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolsMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.WindowMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.applications = New System.Windows.Forms.ToolStripDropDownButton
		Me.networkconfiguration = New System.Windows.Forms.ToolStripMenuItem
		Me.operatingsystemandhotfixes = New System.Windows.Forms.ToolStripMenuItem
		Me.printerinfo = New System.Windows.Forms.ToolStripMenuItem
		Me.hardwareinfo = New System.Windows.Forms.ToolStripMenuItem
		Me.displayconfiguration = New System.Windows.Forms.ToolStripMenuItem
		Me.internetexplorerconfiguration = New System.Windows.Forms.ToolStripMenuItem
		Me.currentstatus = New System.Windows.Forms.ToolStripMenuItem
		Me.StatusMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.NewInventoryReportsMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.builtin = New System.Windows.Forms.ToolStripDropDownButton
		Me.tblBuiltinPermission = New System.Windows.Forms.ToolStripMenuItem
		Me.tblBuiltinResource = New System.Windows.Forms.ToolStripMenuItem
		Me.tblBuiltinUser = New System.Windows.Forms.ToolStripMenuItem
		Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.powerexport = New System.Windows.Forms.ToolStripDropDownButton
		Me.builtinreports = New System.Windows.Forms.ToolStripMenuItem
		Me.BuiltinPermissionReports = New System.Windows.Forms.ToolStripMenuItem
		Me.BuiltinResourceReports = New System.Windows.Forms.ToolStripMenuItem
		Me.BuiltinInventoryReports = New System.Windows.Forms.ToolStripMenuItem
		Me.ReportCategoryMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.standardreports = New System.Windows.Forms.ToolStripMenuItem
		Me._TbrMain_Button13_ButtonMenu3 = New System.Windows.Forms.ToolStripSeparator
		Me.scheduledtasks = New System.Windows.Forms.ToolStripMenuItem
		Me.SbrMain.SuspendLayout()
		Me.MainMenu1.SuspendLayout()
		Me.mnuContectMenu.SuspendLayout()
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
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TbrMain.SuspendLayout()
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
		Me.ImgToolBar.Images.SetKeyName(3, "users11")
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
		Me.ImgToolBar.Images.SetKeyName(25, "ARKHIVEold1")
		Me.ImgToolBar.Images.SetKeyName(26, "ARKHIVEt")
		Me.ImgToolBar.Images.SetKeyName(27, "UserProfileManager")
		Me.ImgToolBar.Images.SetKeyName(28, "ARKHIVE")
		Me.ImgToolBar.Images.SetKeyName(29, "Power Search1")
		Me.ImgToolBar.Images.SetKeyName(30, "Power Search2")
		Me.ImgToolBar.Images.SetKeyName(31, "Power Search3")
		Me.ImgToolBar.Images.SetKeyName(32, "Power Search")
		Me.ImgToolBar.Images.SetKeyName(33, "users")
		'
		'SbrMain
		'
		Me.SbrMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SbrMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusWarnLabel, Me.filterStatus, Me.custom, Me.StatusMessageLabel, Me.StatusProgressLabel})
		Me.SbrMain.Location = New System.Drawing.Point(0, 0)
		Me.SbrMain.Name = "SbrMain"
		Me.SbrMain.Size = New System.Drawing.Size(747, 22)
		Me.SbrMain.TabIndex = 1
		'
		'StatusWarnLabel
		'
		Me.StatusWarnLabel.AutoSize = False
		Me.StatusWarnLabel.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.StatusWarnLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.StatusWarnLabel.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
		Me.StatusWarnLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusWarnLabel.Image = CType(resources.GetObject("warn.Image"), System.Drawing.Image)
		Me.StatusWarnLabel.Margin = New System.Windows.Forms.Padding(0)
		Me.StatusWarnLabel.Name = "warn"
		Me.StatusWarnLabel.Size = New System.Drawing.Size(100, 22)
		Me.StatusWarnLabel.Tag = "warn"
		Me.StatusWarnLabel.Text = " Canceled  "
		Me.StatusWarnLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.StatusWarnLabel.ToolTipText = "The previous process has been canceled"
		Me.StatusWarnLabel.Visible = False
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
		'StatusMessageLabel
		'
		Me.StatusMessageLabel.AutoSize = False
		Me.StatusMessageLabel.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.StatusMessageLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusMessageLabel.Margin = New System.Windows.Forms.Padding(0)
		Me.StatusMessageLabel.Name = "msg"
		Me.StatusMessageLabel.Size = New System.Drawing.Size(300, 22)
		Me.StatusMessageLabel.Tag = "msg"
		Me.StatusMessageLabel.Text = " Diaplaying Reports"
		Me.StatusMessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'StatusProgressLabel
		'
		Me.StatusProgressLabel.AutoSize = False
		Me.StatusProgressLabel.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.StatusProgressLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.StatusProgressLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.StatusProgressLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusProgressLabel.Margin = New System.Windows.Forms.Padding(0)
		Me.StatusProgressLabel.Name = "pb"
		Me.StatusProgressLabel.Size = New System.Drawing.Size(100, 22)
		Me.StatusProgressLabel.Tag = "pb"
		Me.StatusProgressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.StatusProgressLabel.Visible = False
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
		Me.iml16by16BMP.Images.SetKeyName(124, "softwareinfo")
		Me.iml16by16BMP.Images.SetKeyName(125, "ireports")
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
		Me.img16by16.Images.SetKeyName(0, "computers")
		Me.img16by16.Images.SetKeyName(1, "report")
		Me.img16by16.Images.SetKeyName(2, "new")
		Me.img16by16.Images.SetKeyName(3, "refresh1")
		Me.img16by16.Images.SetKeyName(4, "export_old")
		Me.img16by16.Images.SetKeyName(5, "ipsecurity")
		Me.img16by16.Images.SetKeyName(6, "password")
		Me.img16by16.Images.SetKeyName(7, "lockout")
		Me.img16by16.Images.SetKeyName(8, "saasanam")
		Me.img16by16.Images.SetKeyName(9, "key")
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
		Me.img16by16.Images.SetKeyName(21, "users12")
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
		Me.img16by16.Images.SetKeyName(41, "unchecked1")
		Me.img16by16.Images.SetKeyName(42, "checked1")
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
		Me.img16by16.Images.SetKeyName(64, "Forest")
		Me.img16by16.Images.SetKeyName(65, "checkednew")
		Me.img16by16.Images.SetKeyName(66, "uncheckednew")
		Me.img16by16.Images.SetKeyName(67, "line")
		Me.img16by16.Images.SetKeyName(68, "users")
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
		Me.MnuFile.Size = New System.Drawing.Size(37, 20)
		Me.MnuFile.Text = "&File"
		'
		'MnuReportRefresh
		'
		Me.MnuReportRefresh.Image = CType(resources.GetObject("MnuReportRefresh.Image"), System.Drawing.Image)
		Me.MnuReportRefresh.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.MnuReportRefresh.Name = "MnuReportRefresh"
		Me.MnuReportRefresh.Size = New System.Drawing.Size(192, 22)
		Me.MnuReportRefresh.Text = "&Refresh Data"
		'
		'MnuReportPrint
		'
		Me.MnuReportPrint.Enabled = False
		Me.MnuReportPrint.Image = CType(resources.GetObject("MnuReportPrint.Image"), System.Drawing.Image)
		Me.MnuReportPrint.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.MnuReportPrint.Name = "MnuReportPrint"
		Me.MnuReportPrint.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P
		Me.MnuReportPrint.Size = New System.Drawing.Size(192, 22)
		Me.MnuReportPrint.Text = "&Print / Preview"
		Me.MnuReportPrint.Visible = False
		'
		'MnuReportSep1
		'
		Me.MnuReportSep1.Name = "MnuReportSep1"
		Me.MnuReportSep1.Size = New System.Drawing.Size(189, 6)
		'
		'MnuReportExit
		'
		Me.MnuReportExit.Name = "MnuReportExit"
		Me.MnuReportExit.Size = New System.Drawing.Size(192, 22)
		Me.MnuReportExit.Text = "E&xit"
		'
		'MnuReport
		'
		Me.MnuReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuNewReports, Me.MnuNewDomains, Me.MnuNewUsers, Me.MnuNewResources, Me.MnuNewPolicy, Me.MnuNewEvents, Me.MnuServices, Me.MnuNewSystemInfo, Me.MnuNewRegistry})
		Me.MnuReport.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.MnuReport.Name = "MnuReport"
		Me.MnuReport.Size = New System.Drawing.Size(59, 20)
		Me.MnuReport.Text = "&Reports"
		'
		'MnuNewReports
		'
		Me.MnuNewReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OverviewMenuItem, Me.OverviewDetailMenuItem, Me.OverviewSummaryMenuItem, Me.MnuFileOptions})
		Me.MnuNewReports.Image = CType(resources.GetObject("MnuNewReports.Image"), System.Drawing.Image)
		Me.MnuNewReports.Name = "MnuNewReports"
		Me.MnuNewReports.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B
		Me.MnuNewReports.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewReports.Text = "&Built-in Reports"
		'
		'OverviewMenuItem
		'
		Me.OverviewMenuItem.Image = CType(resources.GetObject("mnuBuiltinPermission.Image"), System.Drawing.Image)
		Me.OverviewMenuItem.Name = "mnuBuiltinPermission"
		Me.OverviewMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.OverviewMenuItem.Tag = "permission"
		Me.OverviewMenuItem.Text = "&Permissions"
		'
		'OverviewDetailMenuItem
		'
		Me.OverviewDetailMenuItem.Image = CType(resources.GetObject("mnuBuiltinResource.Image"), System.Drawing.Image)
		Me.OverviewDetailMenuItem.Name = "mnuBuiltinResource"
		Me.OverviewDetailMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.OverviewDetailMenuItem.Tag = "resource"
		Me.OverviewDetailMenuItem.Text = "Shares and &Resources"
		'
		'OverviewSummaryMenuItem
		'
		Me.OverviewSummaryMenuItem.Image = CType(resources.GetObject("mnuBuiltinUser.Image"), System.Drawing.Image)
		Me.OverviewSummaryMenuItem.Name = "mnuBuiltinUser"
		Me.OverviewSummaryMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.OverviewSummaryMenuItem.Tag = "user"
		Me.OverviewSummaryMenuItem.Text = "&Users and Groups"
		'
		'MnuFileOptions
		'
		Me.MnuFileOptions.Image = CType(resources.GetObject("mnuBuiltinDomain.Image"), System.Drawing.Image)
		Me.MnuFileOptions.Name = "mnuBuiltinDomain"
		Me.MnuFileOptions.Size = New System.Drawing.Size(187, 22)
		Me.MnuFileOptions.Tag = "domain"
		Me.MnuFileOptions.Text = "&Domains"
		'
		'MnuNewDomains
		'
		Me.MnuNewDomains.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsDisable, Me.MnuActionsEnable, Me.MnuActionsApprove, Me.MnuActionsReject})
		Me.MnuNewDomains.Image = CType(resources.GetObject("MnuNewDomains.Image"), System.Drawing.Image)
		Me.MnuNewDomains.Name = "MnuNewDomains"
		Me.MnuNewDomains.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D
		Me.MnuNewDomains.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewDomains.Text = "&Domains"
		'
		'MnuActionsDisable
		'
		Me.MnuActionsDisable.Image = CType(resources.GetObject("mnuDomSummary.Image"), System.Drawing.Image)
		Me.MnuActionsDisable.Name = "mnuDomSummary"
		Me.MnuActionsDisable.Size = New System.Drawing.Size(140, 22)
		Me.MnuActionsDisable.Tag = "props"
		Me.MnuActionsDisable.Text = "Summary"
		'
		'MnuActionsEnable
		'
		Me.MnuActionsEnable.Image = CType(resources.GetObject("mnuDomTrust.Image"), System.Drawing.Image)
		Me.MnuActionsEnable.Name = "mnuDomTrust"
		Me.MnuActionsEnable.Size = New System.Drawing.Size(140, 22)
		Me.MnuActionsEnable.Tag = "scales"
		Me.MnuActionsEnable.Text = "Trust"
		'
		'MnuActionsApprove
		'
		Me.MnuActionsApprove.Image = CType(resources.GetObject("mnuDomShares.Image"), System.Drawing.Image)
		Me.MnuActionsApprove.Name = "mnuDomShares"
		Me.MnuActionsApprove.Size = New System.Drawing.Size(140, 22)
		Me.MnuActionsApprove.Tag = "diskshare"
		Me.MnuActionsApprove.Text = "Shares"
		'
		'MnuActionsReject
		'
		Me.MnuActionsReject.Image = CType(resources.GetObject("mnuDomApps.Image"), System.Drawing.Image)
		Me.MnuActionsReject.Name = "mnuDomApps"
		Me.MnuActionsReject.Size = New System.Drawing.Size(140, 22)
		Me.MnuActionsReject.Tag = "appinstalled"
		Me.MnuActionsReject.Text = "Applications"
		'
		'MnuNewUsers
		'
		Me.MnuNewUsers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsTag, Me.MnuActionsPin, Me.MnuActionsUnpin, Me.MnuActionsShare, Me.MnuActionsSend, Me.MnuActionsForward})
		Me.MnuNewUsers.Image = CType(resources.GetObject("MnuNewUsers.Image"), System.Drawing.Image)
		Me.MnuNewUsers.Name = "MnuNewUsers"
		Me.MnuNewUsers.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U
		Me.MnuNewUsers.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewUsers.Text = "&Users and Groups"
		'
		'MnuActionsTag
		'
		Me.MnuActionsTag.Image = CType(resources.GetObject("mnuUsersGen.Image"), System.Drawing.Image)
		Me.MnuActionsTag.Name = "mnuUsersGen"
		Me.MnuActionsTag.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsTag.Tag = "props"
		Me.MnuActionsTag.Text = "General"
		'
		'MnuActionsPin
		'
		Me.MnuActionsPin.Image = CType(resources.GetObject("mnuUsersStatus.Image"), System.Drawing.Image)
		Me.MnuActionsPin.Name = "mnuUsersStatus"
		Me.MnuActionsPin.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsPin.Tag = "scales"
		Me.MnuActionsPin.Text = "Status"
		'
		'MnuActionsUnpin
		'
		Me.MnuActionsUnpin.Image = CType(resources.GetObject("mnuUsersLogon.Image"), System.Drawing.Image)
		Me.MnuActionsUnpin.Name = "mnuUsersLogon"
		Me.MnuActionsUnpin.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsUnpin.Tag = "key"
		Me.MnuActionsUnpin.Text = "Logon"
		'
		'MnuActionsShare
		'
		Me.MnuActionsShare.Image = CType(resources.GetObject("mnuUsersPriv.Image"), System.Drawing.Image)
		Me.MnuActionsShare.Name = "mnuUsersPriv"
		Me.MnuActionsShare.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsShare.Tag = "priv"
		Me.MnuActionsShare.Text = "Privileges"
		'
		'MnuActionsSend
		'
		Me.MnuActionsSend.Image = CType(resources.GetObject("mnuUsersGrps.Image"), System.Drawing.Image)
		Me.MnuActionsSend.Name = "mnuUsersGrps"
		Me.MnuActionsSend.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsSend.Tag = "singleuser"
		Me.MnuActionsSend.Text = "User-Groups"
		'
		'MnuActionsForward
		'
		Me.MnuActionsForward.Image = CType(resources.GetObject("mnuUsersGrpMembs.Image"), System.Drawing.Image)
		Me.MnuActionsForward.Name = "mnuUsersGrpMembs"
		Me.MnuActionsForward.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsForward.Tag = "users"
		Me.MnuActionsForward.Text = "Group-Members"
		'
		'MnuNewResources
		'
		Me.MnuNewResources.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsSnooze, Me.MnuActionsMove, Me.MnuActionsCopyTo})
		Me.MnuNewResources.Image = CType(resources.GetObject("MnuNewResources.Image"), System.Drawing.Image)
		Me.MnuNewResources.Name = "MnuNewResources"
		Me.MnuNewResources.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R
		Me.MnuNewResources.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewResources.Text = "Shares and &Resources"
		'
		'MnuActionsSnooze
		'
		Me.MnuActionsSnooze.Image = CType(resources.GetObject("mnuResShares.Image"), System.Drawing.Image)
		Me.MnuActionsSnooze.Name = "mnuResShares"
		Me.MnuActionsSnooze.Size = New System.Drawing.Size(112, 22)
		Me.MnuActionsSnooze.Tag = "resourcerpt"
		Me.MnuActionsSnooze.Text = "Shares"
		'
		'MnuActionsMove
		'
		Me.MnuActionsMove.Image = CType(resources.GetObject("mnuResFolders.Image"), System.Drawing.Image)
		Me.MnuActionsMove.Name = "mnuResFolders"
		Me.MnuActionsMove.Size = New System.Drawing.Size(112, 22)
		Me.MnuActionsMove.Tag = "folders"
		Me.MnuActionsMove.Text = "Folders"
		'
		'MnuActionsCopyTo
		'
		Me.MnuActionsCopyTo.Image = CType(resources.GetObject("mnuResFiles.Image"), System.Drawing.Image)
		Me.MnuActionsCopyTo.Name = "mnuResFiles"
		Me.MnuActionsCopyTo.Size = New System.Drawing.Size(112, 22)
		Me.MnuActionsCopyTo.Tag = "files"
		Me.MnuActionsCopyTo.Text = "Files"
		'
		'MnuNewPolicy
		'
		Me.MnuNewPolicy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsSearch, Me.MnuActionsFilter, Me.MnuActionsSort, Me.MnuActionsGroup, Me.NewDomainsMenuItem, Me.FileMenuItem})
		Me.MnuNewPolicy.Image = CType(resources.GetObject("MnuNewPolicy.Image"), System.Drawing.Image)
		Me.MnuNewPolicy.Name = "MnuNewPolicy"
		Me.MnuNewPolicy.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O
		Me.MnuNewPolicy.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewPolicy.Text = "P&olicies"
		'
		'MnuActionsSearch
		'
		Me.MnuActionsSearch.Image = CType(resources.GetObject("mnuPolicyPass.Image"), System.Drawing.Image)
		Me.MnuActionsSearch.Name = "mnuPolicyPass"
		Me.MnuActionsSearch.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsSearch.Tag = "policierpt"
		Me.MnuActionsSearch.Text = "Password"
		'
		'MnuActionsFilter
		'
		Me.MnuActionsFilter.Image = CType(resources.GetObject("mnuPolicyAcc.Image"), System.Drawing.Image)
		Me.MnuActionsFilter.Name = "mnuPolicyAcc"
		Me.MnuActionsFilter.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsFilter.Tag = "lockout"
		Me.MnuActionsFilter.Text = "Account Lockout"
		'
		'MnuActionsSort
		'
		Me.MnuActionsSort.Image = CType(resources.GetObject("mnuPolicyAudit.Image"), System.Drawing.Image)
		Me.MnuActionsSort.Name = "mnuPolicyAudit"
		Me.MnuActionsSort.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsSort.Tag = "audit"
		Me.MnuActionsSort.Text = "Audit"
		'
		'MnuActionsGroup
		'
		Me.MnuActionsGroup.Image = CType(resources.GetObject("mnuPolicyUsers.Image"), System.Drawing.Image)
		Me.MnuActionsGroup.Name = "mnuPolicyUsers"
		Me.MnuActionsGroup.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsGroup.Tag = "userright"
		Me.MnuActionsGroup.Text = "User Rights Assignment"
		'
		'NewDomainsMenuItem
		'
		Me.NewDomainsMenuItem.Image = CType(resources.GetObject("mnuPolicySecurity.Image"), System.Drawing.Image)
		Me.NewDomainsMenuItem.Name = "mnuPolicySecurity"
		Me.NewDomainsMenuItem.Size = New System.Drawing.Size(199, 22)
		Me.NewDomainsMenuItem.Tag = "secoptions"
		Me.NewDomainsMenuItem.Text = "Security Options"
		'
		'FileMenuItem
		'
		Me.FileMenuItem.Image = CType(resources.GetObject("mnuPolicyIP.Image"), System.Drawing.Image)
		Me.FileMenuItem.Name = "mnuPolicyIP"
		Me.FileMenuItem.Size = New System.Drawing.Size(199, 22)
		Me.FileMenuItem.Tag = "ipsecurity"
		Me.FileMenuItem.Text = "IP Security"
		'
		'MnuNewEvents
		'
		Me.MnuNewEvents.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventsApp, Me.NewResourcesMenuItem, Me.SysInfoMenuItem, Me.ReportPreviewMenuItem})
		Me.MnuNewEvents.Image = CType(resources.GetObject("MnuNewEvents.Image"), System.Drawing.Image)
		Me.MnuNewEvents.Name = "MnuNewEvents"
		Me.MnuNewEvents.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E
		Me.MnuNewEvents.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewEvents.Text = "&Events"
		'
		'mnuEventsApp
		'
		Me.mnuEventsApp.Image = CType(resources.GetObject("mnuEventsApp.Image"), System.Drawing.Image)
		Me.mnuEventsApp.Name = "mnuEventsApp"
		Me.mnuEventsApp.Size = New System.Drawing.Size(135, 22)
		Me.mnuEventsApp.Tag = "eventrpt"
		Me.mnuEventsApp.Text = "Application"
		'
		'NewResourcesMenuItem
		'
		Me.NewResourcesMenuItem.Image = CType(resources.GetObject("mnuEventsSecurity.Image"), System.Drawing.Image)
		Me.NewResourcesMenuItem.Name = "mnuEventsSecurity"
		Me.NewResourcesMenuItem.Size = New System.Drawing.Size(135, 22)
		Me.NewResourcesMenuItem.Tag = "security"
		Me.NewResourcesMenuItem.Text = "Security"
		'
		'SysInfoMenuItem
		'
		Me.SysInfoMenuItem.Image = CType(resources.GetObject("mnuEventsSystem.Image"), System.Drawing.Image)
		Me.SysInfoMenuItem.Name = "mnuEventsSystem"
		Me.SysInfoMenuItem.Size = New System.Drawing.Size(135, 22)
		Me.SysInfoMenuItem.Tag = "systemex"
		Me.SysInfoMenuItem.Text = "System"
		'
		'ReportPreviewMenuItem
		'
		Me.ReportPreviewMenuItem.Image = CType(resources.GetObject("mnuEventsSaved.Image"), System.Drawing.Image)
		Me.ReportPreviewMenuItem.Name = "mnuEventsSaved"
		Me.ReportPreviewMenuItem.Size = New System.Drawing.Size(135, 22)
		Me.ReportPreviewMenuItem.Tag = "backup"
		Me.ReportPreviewMenuItem.Text = "Saved Logs"
		'
		'MnuServices
		'
		Me.MnuServices.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportPrintMenuItem, Me.ReportRefreshMenuItem, Me.ReportExitMenuItem})
		Me.MnuServices.Image = CType(resources.GetObject("MnuServices.Image"), System.Drawing.Image)
		Me.MnuServices.Name = "MnuServices"
		Me.MnuServices.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S
		Me.MnuServices.Size = New System.Drawing.Size(228, 22)
		Me.MnuServices.Text = "&Services"
		'
		'ReportPrintMenuItem
		'
		Me.ReportPrintMenuItem.Image = CType(resources.GetObject("mnuServiceGeneral.Image"), System.Drawing.Image)
		Me.ReportPrintMenuItem.Name = "mnuServiceGeneral"
		Me.ReportPrintMenuItem.Size = New System.Drawing.Size(140, 22)
		Me.ReportPrintMenuItem.Tag = "servicerpt"
		Me.ReportPrintMenuItem.Text = "General"
		'
		'ReportRefreshMenuItem
		'
		Me.ReportRefreshMenuItem.Image = CType(resources.GetObject("mnuServiceControl.Image"), System.Drawing.Image)
		Me.ReportRefreshMenuItem.Name = "mnuServiceControl"
		Me.ReportRefreshMenuItem.Size = New System.Drawing.Size(140, 22)
		Me.ReportRefreshMenuItem.Tag = "control"
		Me.ReportRefreshMenuItem.Text = "Control"
		'
		'ReportExitMenuItem
		'
		Me.ReportExitMenuItem.Image = CType(resources.GetObject("mnuServiceDepend.Image"), System.Drawing.Image)
		Me.ReportExitMenuItem.Name = "mnuServiceDepend"
		Me.ReportExitMenuItem.Size = New System.Drawing.Size(140, 22)
		Me.ReportExitMenuItem.Tag = "scales"
		Me.ReportExitMenuItem.Text = "Dependency"
		'
		'MnuNewSystemInfo
		'
		Me.MnuNewSystemInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSysInfoNetworkConfiguration, Me.mnuSysInfoOSHotFixes, Me.mnuSysInfoPrinterInfo, Me.mnuSysInfoHardwareInfo, Me.mnuSysInfoDisplayConfiguration, Me.mnuSysInfoIEConfiguration, Me.mnuSysInfoCurrentStatus, Me.EnvironmentInfoToolStripMenuItem, Me.ScheduleMenuItem})
		Me.MnuNewSystemInfo.Image = CType(resources.GetObject("MnuNewSystemInfo.Image"), System.Drawing.Image)
		Me.MnuNewSystemInfo.Name = "MnuNewSystemInfo"
		Me.MnuNewSystemInfo.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewSystemInfo.Text = "System &Info"
		'
		'mnuSysInfoNetworkConfiguration
		'
		Me.mnuSysInfoNetworkConfiguration.Image = CType(resources.GetObject("mnuSysInfoNetworkConfiguration.Image"), System.Drawing.Image)
		Me.mnuSysInfoNetworkConfiguration.Name = "mnuSysInfoNetworkConfiguration"
		Me.mnuSysInfoNetworkConfiguration.Size = New System.Drawing.Size(237, 22)
		Me.mnuSysInfoNetworkConfiguration.Text = "&Network Configuration"
		'
		'mnuSysInfoOSHotFixes
		'
		Me.mnuSysInfoOSHotFixes.Image = CType(resources.GetObject("mnuSysInfoOSHotFixes.Image"), System.Drawing.Image)
		Me.mnuSysInfoOSHotFixes.Name = "mnuSysInfoOSHotFixes"
		Me.mnuSysInfoOSHotFixes.Size = New System.Drawing.Size(237, 22)
		Me.mnuSysInfoOSHotFixes.Text = "&Operating System && Hot Fixes"
		'
		'mnuSysInfoPrinterInfo
		'
		Me.mnuSysInfoPrinterInfo.Image = CType(resources.GetObject("mnuSysInfoPrinterInfo.Image"), System.Drawing.Image)
		Me.mnuSysInfoPrinterInfo.Name = "mnuSysInfoPrinterInfo"
		Me.mnuSysInfoPrinterInfo.Size = New System.Drawing.Size(237, 22)
		Me.mnuSysInfoPrinterInfo.Text = "&Printer Info"
		'
		'mnuSysInfoHardwareInfo
		'
		Me.mnuSysInfoHardwareInfo.Image = CType(resources.GetObject("mnuSysInfoHardwareInfo.Image"), System.Drawing.Image)
		Me.mnuSysInfoHardwareInfo.Name = "mnuSysInfoHardwareInfo"
		Me.mnuSysInfoHardwareInfo.Size = New System.Drawing.Size(237, 22)
		Me.mnuSysInfoHardwareInfo.Text = "&Hardware Info"
		'
		'mnuSysInfoDisplayConfiguration
		'
		Me.mnuSysInfoDisplayConfiguration.Image = CType(resources.GetObject("mnuSysInfoDisplayConfiguration.Image"), System.Drawing.Image)
		Me.mnuSysInfoDisplayConfiguration.Name = "mnuSysInfoDisplayConfiguration"
		Me.mnuSysInfoDisplayConfiguration.Size = New System.Drawing.Size(237, 22)
		Me.mnuSysInfoDisplayConfiguration.Text = "&Display Configuration"
		'
		'mnuSysInfoIEConfiguration
		'
		Me.mnuSysInfoIEConfiguration.Image = CType(resources.GetObject("mnuSysInfoIEConfiguration.Image"), System.Drawing.Image)
		Me.mnuSysInfoIEConfiguration.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.mnuSysInfoIEConfiguration.Name = "mnuSysInfoIEConfiguration"
		Me.mnuSysInfoIEConfiguration.Size = New System.Drawing.Size(237, 22)
		Me.mnuSysInfoIEConfiguration.Text = "&Internet Explorer Configuration"
		'
		'mnuSysInfoCurrentStatus
		'
		Me.mnuSysInfoCurrentStatus.Image = CType(resources.GetObject("mnuSysInfoCurrentStatus.Image"), System.Drawing.Image)
		Me.mnuSysInfoCurrentStatus.Name = "mnuSysInfoCurrentStatus"
		Me.mnuSysInfoCurrentStatus.Size = New System.Drawing.Size(237, 22)
		Me.mnuSysInfoCurrentStatus.Text = "&Current Status"
		'
		'EnvironmentInfoToolStripMenuItem
		'
		Me.EnvironmentInfoToolStripMenuItem.Image = CType(resources.GetObject("EnvironmentInfoToolStripMenuItem.Image"), System.Drawing.Image)
		Me.EnvironmentInfoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.EnvironmentInfoToolStripMenuItem.Name = "EnvironmentInfoToolStripMenuItem"
		Me.EnvironmentInfoToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
		Me.EnvironmentInfoToolStripMenuItem.Text = "Environment Info"
		'
		'ScheduleMenuItem
		'
		Me.ScheduleMenuItem.Image = CType(resources.GetObject("mnuSysInfoInventorySummary.Image"), System.Drawing.Image)
		Me.ScheduleMenuItem.Name = "mnuSysInfoInventorySummary"
		Me.ScheduleMenuItem.Size = New System.Drawing.Size(237, 22)
		Me.ScheduleMenuItem.Tag = "Inventorysummary"
		Me.ScheduleMenuItem.Text = "Inventory Summary"
		Me.ScheduleMenuItem.Visible = False
		'
		'MnuNewRegistry
		'
		Me.MnuNewRegistry.Image = CType(resources.GetObject("MnuNewRegistry.Image"), System.Drawing.Image)
		Me.MnuNewRegistry.Name = "MnuNewRegistry"
		Me.MnuNewRegistry.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G
		Me.MnuNewRegistry.Size = New System.Drawing.Size(228, 22)
		Me.MnuNewRegistry.Text = "Re&gistry"
		Me.MnuNewRegistry.Visible = False
		'
		'MnuToolS
		'
		Me.MnuToolS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuToolCustomize, Me.MnuToolSep1, Me.MnuToolFilter, Me.MnuToolSep2, Me.MnuToolExport, Me.MnuToolSep3, Me.EmailToolStripMenuItem, Me.ToolStripSeparator8, Me.MnuToolScanProfiles, Me.ToolStripSeparator9, Me.ConfigurationSettingsToolStripMenuItem, Me.ConfigurationWizardToolStripMenuItem})
		Me.MnuToolS.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.MnuToolS.Name = "MnuToolS"
		Me.MnuToolS.ShortcutKeys = System.Windows.Forms.Keys.F2
		Me.MnuToolS.Size = New System.Drawing.Size(48, 20)
		Me.MnuToolS.Text = "&Tools"
		'
		'MnuToolCustomize
		'
		Me.MnuToolCustomize.Name = "MnuToolCustomize"
		Me.MnuToolCustomize.ShortcutKeys = System.Windows.Forms.Keys.F2
		Me.MnuToolCustomize.Size = New System.Drawing.Size(193, 22)
		Me.MnuToolCustomize.Text = "&Customize"
		'
		'MnuToolSep1
		'
		Me.MnuToolSep1.Name = "MnuToolSep1"
		Me.MnuToolSep1.Size = New System.Drawing.Size(190, 6)
		'
		'MnuToolFilter
		'
		Me.MnuToolFilter.Image = CType(resources.GetObject("MnuToolFilter.Image"), System.Drawing.Image)
		Me.MnuToolFilter.Name = "MnuToolFilter"
		Me.MnuToolFilter.ShortcutKeys = System.Windows.Forms.Keys.F3
		Me.MnuToolFilter.Size = New System.Drawing.Size(193, 22)
		Me.MnuToolFilter.Text = "&Filter"
		'
		'MnuToolSep2
		'
		Me.MnuToolSep2.Name = "MnuToolSep2"
		Me.MnuToolSep2.Size = New System.Drawing.Size(190, 6)
		'
		'MnuToolExport
		'
		Me.MnuToolExport.Image = CType(resources.GetObject("MnuToolExport.Image"), System.Drawing.Image)
		Me.MnuToolExport.Name = "MnuToolExport"
		Me.MnuToolExport.ShortcutKeys = System.Windows.Forms.Keys.F7
		Me.MnuToolExport.Size = New System.Drawing.Size(193, 22)
		Me.MnuToolExport.Text = "&Export"
		'
		'MnuToolSep3
		'
		Me.MnuToolSep3.Name = "MnuToolSep3"
		Me.MnuToolSep3.Size = New System.Drawing.Size(190, 6)
		Me.MnuToolSep3.Visible = False
		'
		'EmailToolStripMenuItem
		'
		Me.EmailToolStripMenuItem.Image = CType(resources.GetObject("EmailToolStripMenuItem.Image"), System.Drawing.Image)
		Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
		Me.EmailToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
		Me.EmailToolStripMenuItem.Tag = "email"
		Me.EmailToolStripMenuItem.Text = "&E-mail"
		Me.EmailToolStripMenuItem.Visible = False
		'
		'ToolStripSeparator8
		'
		Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
		Me.ToolStripSeparator8.Size = New System.Drawing.Size(190, 6)
		'
		'MnuToolScanProfiles
		'
		Me.MnuToolScanProfiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem4, Me.SharesToolStripMenuItem1})
		Me.MnuToolScanProfiles.Image = CType(resources.GetObject("MnuToolScanProfiles.Image"), System.Drawing.Image)
		Me.MnuToolScanProfiles.Name = "MnuToolScanProfiles"
		Me.MnuToolScanProfiles.Size = New System.Drawing.Size(193, 22)
		Me.MnuToolScanProfiles.Text = "Scan &Profiles Manager"
		'
		'ToolStripMenuItem2
		'
		Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
		Me.ToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
		Me.ToolStripMenuItem2.ShortcutKeys = System.Windows.Forms.Keys.F9
		Me.ToolStripMenuItem2.Size = New System.Drawing.Size(191, 22)
		Me.ToolStripMenuItem2.Text = "Computers"
		'
		'ToolStripMenuItem4
		'
		Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
		Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
		Me.ToolStripMenuItem4.ShortcutKeys = System.Windows.Forms.Keys.F10
		Me.ToolStripMenuItem4.Size = New System.Drawing.Size(191, 22)
		Me.ToolStripMenuItem4.Text = "Users and Groups"
		'
		'SharesToolStripMenuItem1
		'
		Me.SharesToolStripMenuItem1.Image = CType(resources.GetObject("SharesToolStripMenuItem1.Image"), System.Drawing.Image)
		Me.SharesToolStripMenuItem1.Name = "SharesToolStripMenuItem1"
		Me.SharesToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F11
		Me.SharesToolStripMenuItem1.Size = New System.Drawing.Size(191, 22)
		Me.SharesToolStripMenuItem1.Text = "Shares"
		'
		'ToolStripSeparator9
		'
		Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
		Me.ToolStripSeparator9.Size = New System.Drawing.Size(190, 6)
		'
		'ConfigurationSettingsToolStripMenuItem
		'
		Me.ConfigurationSettingsToolStripMenuItem.Image = CType(resources.GetObject("ConfigurationSettingsToolStripMenuItem.Image"), System.Drawing.Image)
		Me.ConfigurationSettingsToolStripMenuItem.Name = "ConfigurationSettingsToolStripMenuItem"
		Me.ConfigurationSettingsToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
		Me.ConfigurationSettingsToolStripMenuItem.Text = "Configuration Settings"
		'
		'ConfigurationWizardToolStripMenuItem
		'
		Me.ConfigurationWizardToolStripMenuItem.Name = "ConfigurationWizardToolStripMenuItem"
		Me.ConfigurationWizardToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
		Me.ConfigurationWizardToolStripMenuItem.Text = "Configuration Wizard"
		'
		'MnuView
		'
		Me.MnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuViewTree, Me.mnuActionPane, Me.MnuViewToolbar, Me.tsmnuShowWizard})
		Me.MnuView.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.MnuView.Name = "MnuView"
		Me.MnuView.Size = New System.Drawing.Size(44, 20)
		Me.MnuView.Text = "&View"
		'
		'MnuViewTree
		'
		Me.MnuViewTree.Name = "MnuViewTree"
		Me.MnuViewTree.Size = New System.Drawing.Size(183, 22)
		Me.MnuViewTree.Text = "&Show Tree"
		Me.MnuViewTree.Visible = False
		'
		'mnuActionPane
		'
		Me.mnuActionPane.Checked = True
		Me.mnuActionPane.CheckOnClick = True
		Me.mnuActionPane.CheckState = System.Windows.Forms.CheckState.Checked
		Me.mnuActionPane.Name = "mnuActionPane"
		Me.mnuActionPane.Size = New System.Drawing.Size(183, 22)
		Me.mnuActionPane.Text = "&Reports Pane"
		'
		'MnuViewToolbar
		'
		Me.MnuViewToolbar.Checked = True
		Me.MnuViewToolbar.CheckState = System.Windows.Forms.CheckState.Checked
		Me.MnuViewToolbar.Name = "MnuViewToolbar"
		Me.MnuViewToolbar.Size = New System.Drawing.Size(183, 22)
		Me.MnuViewToolbar.Text = "Show &Toolbar"
		Me.MnuViewToolbar.Visible = False
		'
		'tsmnuShowWizard
		'
		Me.tsmnuShowWizard.CheckOnClick = True
		Me.tsmnuShowWizard.Name = "tsmnuShowWizard"
		Me.tsmnuShowWizard.Size = New System.Drawing.Size(183, 22)
		Me.tsmnuShowWizard.Text = "Show Startup Wizard"
		Me.tsmnuShowWizard.Visible = False
		'
		'MnuWindow
		'
		Me.MnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuWindowTileHoriz, Me.MnuWindowTileVert, Me.MnuWindowCascade, Me.MnuWindowArrange})
		Me.MnuWindow.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.MnuWindow.Name = "MnuWindow"
		Me.MnuWindow.Size = New System.Drawing.Size(63, 20)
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
		Me.MnuHelp.Size = New System.Drawing.Size(44, 20)
		Me.MnuHelp.Text = "&Help"
		'
		'MnuHelpContents
		'
		Me.MnuHelpContents.Image = CType(resources.GetObject("MnuHelpContents.Image"), System.Drawing.Image)
		Me.MnuHelpContents.Name = "MnuHelpContents"
		Me.MnuHelpContents.ShowShortcutKeys = False
		Me.MnuHelpContents.Size = New System.Drawing.Size(149, 22)
		Me.MnuHelpContents.Text = "&Contents"
		'
		'MnuHelpSep1
		'
		Me.MnuHelpSep1.Name = "MnuHelpSep1"
		Me.MnuHelpSep1.Size = New System.Drawing.Size(146, 6)
		Me.MnuHelpSep1.Visible = False
		'
		'MnuHelpTips
		'
		Me.MnuHelpTips.Name = "MnuHelpTips"
		Me.MnuHelpTips.Size = New System.Drawing.Size(149, 22)
		Me.MnuHelpTips.Text = "&Tips"
		Me.MnuHelpTips.Visible = False
		'
		'MnuHelpSep2
		'
		Me.MnuHelpSep2.Name = "MnuHelpSep2"
		Me.MnuHelpSep2.Size = New System.Drawing.Size(146, 6)
		'
		'MnuHelpReadMe
		'
		Me.MnuHelpReadMe.Name = "MnuHelpReadMe"
		Me.MnuHelpReadMe.Size = New System.Drawing.Size(149, 22)
		Me.MnuHelpReadMe.Text = "&Readme"
		'
		'MnuHelpSep3
		'
		Me.MnuHelpSep3.Name = "MnuHelpSep3"
		Me.MnuHelpSep3.Size = New System.Drawing.Size(146, 6)
		'
		'MnuHelpAbout
		'
		Me.MnuHelpAbout.Name = "MnuHelpAbout"
		Me.MnuHelpAbout.Size = New System.Drawing.Size(149, 22)
		Me.MnuHelpAbout.Text = "&About SELLETO"
		'
		'OpenFileDialog1
		'
		Me.OpenFileDialog1.FileName = "OpenFileDialog1"
		'
		'mnuContectMenu
		'
		Me.mnuContectMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPopupRefresh, Me.MnuPopupSep1, Me.MnuPopupCustomize, Me.MnuPopupFilter, Me.MnuPopupSep3, Me.MnuPopupExport, Me.MnuPopupExportP, Me.MnuPopupPrintP, Me.MnuPopupSep4, Me.MnuPopupPowerExport, Me.MnuPopupCompare, Me.MnuPopupSep5, Me.MnuPopupFav})
		Me.mnuContectMenu.Name = "mnuContectMenu"
		Me.mnuContectMenu.Size = New System.Drawing.Size(162, 226)
		'
		'MnuPopupRefresh
		'
		Me.MnuPopupRefresh.Image = CType(resources.GetObject("MnuPopupRefresh.Image"), System.Drawing.Image)
		Me.MnuPopupRefresh.Name = "MnuPopupRefresh"
		Me.MnuPopupRefresh.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupRefresh.Text = "&Refresh Data"
		'
		'MnuPopupSep1
		'
		Me.MnuPopupSep1.Name = "MnuPopupSep1"
		Me.MnuPopupSep1.Size = New System.Drawing.Size(158, 6)
		'
		'MnuPopupCustomize
		'
		Me.MnuPopupCustomize.Name = "MnuPopupCustomize"
		Me.MnuPopupCustomize.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupCustomize.Text = "&Customize"
		'
		'MnuPopupFilter
		'
		Me.MnuPopupFilter.Name = "MnuPopupFilter"
		Me.MnuPopupFilter.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupFilter.Text = "&Filter"
		'
		'MnuPopupSep3
		'
		Me.MnuPopupSep3.Name = "MnuPopupSep3"
		Me.MnuPopupSep3.Size = New System.Drawing.Size(158, 6)
		'
		'MnuPopupExport
		'
		Me.MnuPopupExport.Name = "MnuPopupExport"
		Me.MnuPopupExport.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupExport.Text = "&Export"
		'
		'MnuPopupExportP
		'
		Me.MnuPopupExportP.Name = "MnuPopupExportP"
		Me.MnuPopupExportP.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupExportP.Text = "Export+"
		Me.MnuPopupExportP.Visible = False
		'
		'MnuPopupPrintP
		'
		Me.MnuPopupPrintP.Name = "MnuPopupPrintP"
		Me.MnuPopupPrintP.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupPrintP.Text = "Print+"
		Me.MnuPopupPrintP.Visible = False
		'
		'MnuPopupSep4
		'
		Me.MnuPopupSep4.Name = "MnuPopupSep4"
		Me.MnuPopupSep4.Size = New System.Drawing.Size(158, 6)
		'
		'MnuPopupPowerExport
		'
		Me.MnuPopupPowerExport.Image = CType(resources.GetObject("MnuPopupPowerExport.Image"), System.Drawing.Image)
		Me.MnuPopupPowerExport.Name = "MnuPopupPowerExport"
		Me.MnuPopupPowerExport.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupPowerExport.Text = "&Scheduled Tasks"
		'
		'MnuPopupCompare
		'
		Me.MnuPopupCompare.Name = "MnuPopupCompare"
		Me.MnuPopupCompare.Size = New System.Drawing.Size(161, 22)
		Me.MnuPopupCompare.Text = "Co&mpare"
		Me.MnuPopupCompare.Visible = False
		'
		'MnuPopupSep5
		'
		Me.MnuPopupSep5.Name = "MnuPopupSep5"
		Me.MnuPopupSep5.Size = New System.Drawing.Size(158, 6)
		Me.MnuPopupSep5.Visible = False
		'
		'MnuPopupFav
		'
		Me.MnuPopupFav.Name = "MnuPopupFav"
		Me.MnuPopupFav.Size = New System.Drawing.Size(161, 22)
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
		DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.HotTrack
		DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.fennodexProgBar.DefaultCellStyle = DataGridViewCellStyle3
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
		TreeNode1.ImageKey = "builtin"
		TreeNode1.Name = "builtinrpt"
		TreeNode1.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		TreeNode1.SelectedImageKey = "builtin"
		TreeNode1.Tag = "BR"
		TreeNode1.Text = "Built-in Reports     "
		TreeNode2.ImageKey = "props"
		TreeNode2.Name = "domainrpt"
		TreeNode2.SelectedImageKey = "props"
		TreeNode2.Tag = "domainrpt"
		TreeNode2.Text = "Summary"
		TreeNode3.ImageKey = "scales"
		TreeNode3.Name = "scales"
		TreeNode3.SelectedImageKey = "scales"
		TreeNode3.Tag = "domainrpt"
		TreeNode3.Text = "Trust"
		TreeNode4.ImageKey = "diskshare"
		TreeNode4.Name = "diskshare"
		TreeNode4.SelectedImageKey = "diskshare"
		TreeNode4.Tag = "domainrpt"
		TreeNode4.Text = "Shares"
		TreeNode5.ImageKey = "appinstalled"
		TreeNode5.Name = "appinstalled"
		TreeNode5.SelectedImageKey = "appinstalled"
		TreeNode5.Tag = "domainrpt"
		TreeNode5.Text = "Applications"
		TreeNode6.ImageKey = "domains"
		TreeNode6.Name = "domainrpt"
		TreeNode6.SelectedImageKey = "domains"
		TreeNode6.Tag = "domainrpt"
		TreeNode6.Text = "Domains"
		TreeNode7.ImageKey = "diskshare"
		TreeNode7.Name = "resourcerpt"
		TreeNode7.SelectedImageKey = "diskshare"
		TreeNode7.Tag = "resourcerpt"
		TreeNode7.Text = "Shares"
		TreeNode8.ImageKey = "folders"
		TreeNode8.Name = "folders"
		TreeNode8.SelectedImageKey = "folders"
		TreeNode8.Tag = "resourcerpt"
		TreeNode8.Text = "Folders"
		TreeNode9.ImageKey = "files"
		TreeNode9.Name = "files"
		TreeNode9.SelectedImageKey = "files"
		TreeNode9.Tag = "resourcerpt"
		TreeNode9.Text = "Files"
		TreeNode10.ImageKey = "ShareandResource"
		TreeNode10.Name = "resourcerpt"
		TreeNode10.SelectedImageKey = "ShareandResource"
		TreeNode10.Tag = "resourcerpt"
		TreeNode10.Text = "Shares and Resources"
		TreeNode11.ImageKey = "props"
		TreeNode11.Name = "userrpt"
		TreeNode11.SelectedImageKey = "props"
		TreeNode11.Tag = "userrpt"
		TreeNode11.Text = "General"
		TreeNode12.ImageKey = "scales"
		TreeNode12.Name = "scales"
		TreeNode12.SelectedImageKey = "scales"
		TreeNode12.Tag = "userrpt"
		TreeNode12.Text = "Status"
		TreeNode13.ImageKey = "key"
		TreeNode13.Name = "key"
		TreeNode13.SelectedImageKey = "key"
		TreeNode13.Tag = "userrpt"
		TreeNode13.Text = "Logon"
		TreeNode14.ImageKey = "priv"
		TreeNode14.Name = "priv"
		TreeNode14.SelectedImageKey = "priv"
		TreeNode14.Tag = "userrpt"
		TreeNode14.Text = "Privileges"
		TreeNode15.ImageKey = "singleuser"
		TreeNode15.Name = "singleuser"
		TreeNode15.SelectedImageKey = "singleuser"
		TreeNode15.Tag = "userrpt"
		TreeNode15.Text = "User-Groups"
		TreeNode16.ImageKey = "users"
		TreeNode16.Name = "users"
		TreeNode16.SelectedImageKey = "users"
		TreeNode16.Tag = "userrpt"
		TreeNode16.Text = "Group-Members"
		TreeNode17.ImageKey = "users"
		TreeNode17.Name = "userrpt"
		TreeNode17.SelectedImageKey = "users"
		TreeNode17.Tag = "userrpt"
		TreeNode17.Text = "Users and Groups"
		TreeNode18.ImageKey = "key"
		TreeNode18.Name = "policierpt"
		TreeNode18.SelectedImageKey = "key"
		TreeNode18.Tag = "policierpt"
		TreeNode18.Text = " Password"
		TreeNode19.ImageKey = "lockout"
		TreeNode19.Name = "lockout"
		TreeNode19.SelectedImageKey = "lockout"
		TreeNode19.Tag = "policierpt"
		TreeNode19.Text = "Account Lockout"
		TreeNode20.ImageKey = "audit"
		TreeNode20.Name = "audit"
		TreeNode20.SelectedImageKey = "audit"
		TreeNode20.Tag = "policierpt"
		TreeNode20.Text = "Audit"
		TreeNode21.ImageKey = "userright"
		TreeNode21.Name = "userright"
		TreeNode21.SelectedImageKey = "userright"
		TreeNode21.Tag = "policierpt"
		TreeNode21.Text = "User Rights Assignment"
		TreeNode22.ImageKey = "secoptions"
		TreeNode22.Name = "secoptions"
		TreeNode22.SelectedImageKey = "secoptions"
		TreeNode22.Tag = "policierpt"
		TreeNode22.Text = "Security Options"
		TreeNode23.ImageKey = "ipsecurity"
		TreeNode23.Name = "ipsecurity"
		TreeNode23.SelectedImageKey = "ipsecurity"
		TreeNode23.Tag = "policierpt"
		TreeNode23.Text = "IP Security"
		TreeNode24.ImageKey = "policies"
		TreeNode24.Name = "policierpt"
		TreeNode24.SelectedImageKey = "policies"
		TreeNode24.Tag = "policierpt"
		TreeNode24.Text = "Policies"
		TreeNode25.ImageKey = "priv"
		TreeNode25.Name = "eventrpt"
		TreeNode25.SelectedImageKey = "priv"
		TreeNode25.Tag = "eventrpt"
		TreeNode25.Text = "Application"
		TreeNode26.ImageKey = "security"
		TreeNode26.Name = "security"
		TreeNode26.SelectedImageKey = "security"
		TreeNode26.Tag = "eventrpt"
		TreeNode26.Text = "Security"
		TreeNode27.ImageKey = "systemex"
		TreeNode27.Name = "systemex"
		TreeNode27.SelectedImageKey = "systemex"
		TreeNode27.Tag = "eventrpt"
		TreeNode27.Text = "System"
		TreeNode28.ImageKey = "backup"
		TreeNode28.Name = "backup"
		TreeNode28.SelectedImageKey = "backup"
		TreeNode28.Tag = "eventrpt"
		TreeNode28.Text = "Saved Logs"
		TreeNode29.ImageKey = "eventlog"
		TreeNode29.Name = "eventrpt"
		TreeNode29.SelectedImageKey = "eventlog"
		TreeNode29.Tag = "eventrpt"
		TreeNode29.Text = "Events"
		TreeNode30.ImageKey = "props"
		TreeNode30.Name = "servicerpt"
		TreeNode30.SelectedImageKey = "props"
		TreeNode30.Tag = "servicerpt"
		TreeNode30.Text = "General"
		TreeNode31.ImageKey = "control"
		TreeNode31.Name = "control"
		TreeNode31.SelectedImageKey = "control"
		TreeNode31.Tag = "servicerpt"
		TreeNode31.Text = "Control"
		TreeNode32.ImageKey = "scales"
		TreeNode32.Name = "scales"
		TreeNode32.SelectedImageKey = "scales"
		TreeNode32.Tag = "servicerpt"
		TreeNode32.Text = "Dependency"
		TreeNode33.ImageKey = "services"
		TreeNode33.Name = "servicerpt"
		TreeNode33.SelectedImageKey = "services"
		TreeNode33.Tag = "servicerpt"
		TreeNode33.Text = "Services"
		TreeNode34.ImageKey = "newreports"
		TreeNode34.Name = "standardrpt"
		TreeNode34.NodeFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		TreeNode34.SelectedImageKey = "newreports"
		TreeNode34.Tag = "SR"
		TreeNode34.Text = "Standard Reports     "
		TreeNode35.ImageKey = "ip configuration"
		TreeNode35.Name = "networkrpt"
		TreeNode35.SelectedImageKey = "ip configuration"
		TreeNode35.Tag = "networkrpt"
		TreeNode35.Text = "IP Configuration"
		TreeNode36.ImageKey = "login profiles"
		TreeNode36.Name = "login profiles"
		TreeNode36.SelectedImageKey = "login profiles"
		TreeNode36.Tag = "networkrpt"
		TreeNode36.Text = "Login Profiles"
		TreeNode37.ImageKey = "network adapters"
		TreeNode37.Name = "network adapters"
		TreeNode37.SelectedImageKey = "network adapters"
		TreeNode37.Tag = "networkrpt"
		TreeNode37.Text = "Network Adapters"
		TreeNode38.ImageKey = "network protocols"
		TreeNode38.Name = "network protocols"
		TreeNode38.SelectedImageKey = "network protocols"
		TreeNode38.Tag = "networkrpt"
		TreeNode38.Text = "Network Protocols"
		TreeNode39.ImageKey = "netconfigu"
		TreeNode39.Name = "networkrpt"
		TreeNode39.SelectedImageKey = "netconfigu"
		TreeNode39.Tag = "networkrpt"
		TreeNode39.Text = "Network Configuration"
		TreeNode40.ImageKey = "operating system configuration"
		TreeNode40.Name = "osrpt"
		TreeNode40.SelectedImageKey = "operating system configuration"
		TreeNode40.Tag = "osrpt"
		TreeNode40.Text = "Operating System Configuration "
		TreeNode41.ImageKey = "hot fixes"
		TreeNode41.Name = "hot fixes"
		TreeNode41.SelectedImageKey = "hot fixes"
		TreeNode41.Tag = "osrpt"
		TreeNode41.Text = "Hot Fixes"
		TreeNode42.ImageKey = "osconfigu"
		TreeNode42.Name = "osrpt"
		TreeNode42.SelectedImageKey = "osconfigu"
		TreeNode42.Tag = "osrpt"
		TreeNode42.Text = "Operating System & Hot Fixes"
		TreeNode43.ImageKey = "printers"
		TreeNode43.Name = "printerrpt"
		TreeNode43.SelectedImageKey = "printers"
		TreeNode43.Tag = "printerrpt"
		TreeNode43.Text = "Printers"
		TreeNode44.ImageKey = "printers"
		TreeNode44.Name = "printerrpt"
		TreeNode44.SelectedImageKey = "printers"
		TreeNode44.Tag = "printerrpt"
		TreeNode44.Text = "Printer Info"
		TreeNode45.ImageKey = "summary"
		TreeNode45.Name = "hardwarerpt"
		TreeNode45.SelectedImageKey = "summary"
		TreeNode45.Tag = "hardwarerpt"
		TreeNode45.Text = "Summary"
		TreeNode46.ImageKey = "bios info"
		TreeNode46.Name = "bios info"
		TreeNode46.SelectedImageKey = "bios info"
		TreeNode46.Tag = "hardwarerpt"
		TreeNode46.Text = "BIOS Info"
		TreeNode47.ImageKey = "processors"
		TreeNode47.Name = "processors"
		TreeNode47.SelectedImageKey = "processors"
		TreeNode47.Tag = "hardwarerpt"
		TreeNode47.Text = "Processors"
		TreeNode48.ImageKey = "physical memory"
		TreeNode48.Name = "physical memory"
		TreeNode48.SelectedImageKey = "physical memory"
		TreeNode48.Tag = "hardwarerpt"
		TreeNode48.Text = "Physical Memory"
		TreeNode49.ImageKey = "disk drives"
		TreeNode49.Name = "disk drives"
		TreeNode49.SelectedImageKey = "disk drives"
		TreeNode49.Tag = "hardwarerpt"
		TreeNode49.Text = "Disk Drives"
		TreeNode50.ImageKey = "hardwareinfonew"
		TreeNode50.Name = "hardwarerpt"
		TreeNode50.SelectedImageKey = "hardwareinfonew"
		TreeNode50.Tag = "hardwarerpt"
		TreeNode50.Text = "Hardware Info"
		TreeNode51.ImageKey = "monitor info"
		TreeNode51.Name = "displayrpt"
		TreeNode51.SelectedImageKey = "monitor info"
		TreeNode51.Tag = "displayrpt"
		TreeNode51.Text = "Monitor Info"
		TreeNode52.ImageKey = "video adapter info"
		TreeNode52.Name = "video adapter info"
		TreeNode52.SelectedImageKey = "video adapter info"
		TreeNode52.Tag = "displayrpt"
		TreeNode52.Text = "Video Adapter Info"
		TreeNode53.ImageKey = "displayconfigu"
		TreeNode53.Name = "displayrpt"
		TreeNode53.SelectedImageKey = "displayconfigu"
		TreeNode53.Tag = "displayrpt"
		TreeNode53.Text = "Display Configuration"
		TreeNode54.ImageKey = "summary"
		TreeNode54.Name = "ierpt"
		TreeNode54.SelectedImageKey = "summary"
		TreeNode54.Tag = "ierpt"
		TreeNode54.Text = "Summary"
		TreeNode55.ImageKey = "Ieexplorer"
		TreeNode55.Name = "ierpt"
		TreeNode55.SelectedImageKey = "Ieexplorer"
		TreeNode55.Tag = "ierpt"
		TreeNode55.Text = "Internet Explorer Configuration"
		TreeNode56.ImageKey = "summary"
		TreeNode56.Name = "currentstatusrpt"
		TreeNode56.SelectedImageKey = "summary"
		TreeNode56.Tag = "currentstatusrpt"
		TreeNode56.Text = "Summary"
		TreeNode57.ImageKey = "statuscuurent"
		TreeNode57.Name = "currentstatusrpt"
		TreeNode57.SelectedImageKey = "statuscuurent"
		TreeNode57.Tag = "currentstatusrpt"
		TreeNode57.Text = "Current Status"
		TreeNode58.ImageKey = "summary"
		TreeNode58.Name = "environmentrpt"
		TreeNode58.SelectedImageKey = "summary"
		TreeNode58.Tag = "environmentrpt"
		TreeNode58.Text = "Summary"
		TreeNode59.ImageKey = "Envinfo"
		TreeNode59.Name = "environmentrpt"
		TreeNode59.SelectedImageKey = "Envinfo"
		TreeNode59.Tag = "environmentrpt"
		TreeNode59.Text = "Environment Info"
		TreeNode60.ImageKey = "systeminfo"
		TreeNode60.Name = "systeminforpt"
		TreeNode60.NodeFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		TreeNode60.SelectedImageKey = "systeminfo"
		TreeNode60.Tag = "SR"
		TreeNode60.Text = "WMI System Info     "
		Me.TvwActionStandard.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode34, TreeNode60})
		Me.TvwActionStandard.SelectedImageIndex = 0
		Me.TvwActionStandard.Size = New System.Drawing.Size(239, 428)
		Me.TvwActionStandard.TabIndex = 7
		'
		'CMenuForActonPane
		'
		Me.CMenuForActonPane.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuActionOpen, Me.cmnuActionAutoHide, Me.cmnuActionClose})
		Me.CMenuForActonPane.Name = "CMenuForActonPane"
		Me.CMenuForActonPane.Size = New System.Drawing.Size(129, 70)
		'
		'cmnuActionOpen
		'
		Me.cmnuActionOpen.Name = "cmnuActionOpen"
		Me.cmnuActionOpen.Size = New System.Drawing.Size(128, 22)
		Me.cmnuActionOpen.Text = "&Open"
		'
		'cmnuActionAutoHide
		'
		Me.cmnuActionAutoHide.Name = "cmnuActionAutoHide"
		Me.cmnuActionAutoHide.Size = New System.Drawing.Size(128, 22)
		Me.cmnuActionAutoHide.Text = "Auto &Hide"
		'
		'cmnuActionClose
		'
		Me.cmnuActionClose.Name = "cmnuActionClose"
		Me.cmnuActionClose.Size = New System.Drawing.Size(128, 22)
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
		'_TbrMain_Button8
		'
		Me._TbrMain_Button8.AutoSize = False
		Me._TbrMain_Button8.Name = "_TbrMain_Button8"
		Me._TbrMain_Button8.Size = New System.Drawing.Size(10, 50)
		'
		'_TbrMain_Button10
		'
		Me._TbrMain_Button10.AutoSize = False
		Me._TbrMain_Button10.Name = "_TbrMain_Button10"
		Me._TbrMain_Button10.Size = New System.Drawing.Size(10, 50)
		'
		'OpenSeparator
		'
		Me.OpenSeparator.AutoSize = False
		Me.OpenSeparator.Name = "ToolStripSeparator5"
		Me.OpenSeparator.Size = New System.Drawing.Size(6, 63)
		'
		'_TbrMain_Button12
		'
		Me._TbrMain_Button12.AutoSize = False
		Me._TbrMain_Button12.Name = "_TbrMain_Button12"
		Me._TbrMain_Button12.Size = New System.Drawing.Size(10, 50)
		Me._TbrMain_Button12.Visible = False
		'
		'_TbrMain_Button14
		'
		Me._TbrMain_Button14.AutoSize = False
		Me._TbrMain_Button14.Name = "_TbrMain_Button14"
		Me._TbrMain_Button14.Size = New System.Drawing.Size(10, 50)
		Me._TbrMain_Button14.Visible = False
		'
		'ToolbarSeparator
		'
		Me.ToolbarSeparator.AutoSize = False
		Me.ToolbarSeparator.Name = "ToolStripSeparator6"
		Me.ToolbarSeparator.Size = New System.Drawing.Size(6, 63)
		'
		'ScanProfileManager
		'
		Me.ScanProfileManager.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem3, Me.PrintMenuItem})
		Me.ScanProfileManager.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.ScanProfileManager.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.ScanProfileManager.Name = "ScanProfileManager"
		Me.ScanProfileManager.Size = New System.Drawing.Size(137, 60)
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
		Me.ToolStripMenuItem1.Size = New System.Drawing.Size(191, 22)
		Me.ToolStripMenuItem1.Text = "Computers"
		'
		'ToolStripMenuItem3
		'
		Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
		Me.ToolStripMenuItem3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
		Me.ToolStripMenuItem3.ShortcutKeys = System.Windows.Forms.Keys.F10
		Me.ToolStripMenuItem3.Size = New System.Drawing.Size(191, 22)
		Me.ToolStripMenuItem3.Text = "Users and Groups"
		'
		'PrintMenuItem
		'
		Me.PrintMenuItem.Image = CType(resources.GetObject("SharesToolStripMenuItem.Image"), System.Drawing.Image)
		Me.PrintMenuItem.Name = "SharesToolStripMenuItem"
		Me.PrintMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F11
		Me.PrintMenuItem.Size = New System.Drawing.Size(191, 22)
		Me.PrintMenuItem.Text = "Shares"
		'
		'PrintSeparator
		'
		Me.PrintSeparator.AutoSize = False
		Me.PrintSeparator.Name = "ToolStripSeparator3"
		Me.PrintSeparator.Size = New System.Drawing.Size(3, 53)
		Me.PrintSeparator.Visible = False
		'
		'RefreshButton
		'
		Me.RefreshButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.RefreshButton.Image = CType(resources.GetObject("CollectUsers.Image"), System.Drawing.Image)
		Me.RefreshButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.RefreshButton.Name = "CollectUsers"
		Me.RefreshButton.Size = New System.Drawing.Size(79, 60)
		Me.RefreshButton.Text = "Collect Users"
		Me.RefreshButton.Visible = False
		'
		'ARKHIVE
		'
		Me.ARKHIVE.AutoSize = False
		Me.ARKHIVE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchiveMenuItem, Me.LogMenuItem, Me.LogSeparator, Me.LogViewMenuItem, Me.ConfigMenuItem, Me.ConfigOptionsMenuItem})
		Me.ARKHIVE.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.ARKHIVE.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.ARKHIVE.Name = "ARKHIVE"
		Me.ARKHIVE.Size = New System.Drawing.Size(109, 60)
		Me.ARKHIVE.Tag = "ARKHIVE"
		Me.ARKHIVE.Text = "Archive  Manager"
		Me.ARKHIVE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.ARKHIVE.Visible = False
		'
		'ArchiveMenuItem
		'
		Me.ArchiveMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchiveOptionsMenuItem, Me.HistoryMenuItem, Me.ARKHIVEUsergroupsMenuItem3, Me.HistoryCleanupMenuItem})
		Me.ArchiveMenuItem.Image = CType(resources.GetObject("ARKHiveBuiltinreportsMenuItem1.Image"), System.Drawing.Image)
		Me.ArchiveMenuItem.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.ArchiveMenuItem.Name = "ARKHiveBuiltinreportsMenuItem1"
		Me.ArchiveMenuItem.Size = New System.Drawing.Size(204, 22)
		Me.ArchiveMenuItem.Tag = "builtinreports"
		Me.ArchiveMenuItem.Text = "Builtin Reports"
		'
		'ArchiveOptionsMenuItem
		'
		Me.ArchiveOptionsMenuItem.Image = CType(resources.GetObject("ARKHIVEPermissionMenuItem1.Image"), System.Drawing.Image)
		Me.ArchiveOptionsMenuItem.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.ArchiveOptionsMenuItem.Name = "ARKHIVEPermissionMenuItem1"
		Me.ArchiveOptionsMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.ArchiveOptionsMenuItem.Tag = "arkhivebuiltinpermissionreports"
		Me.ArchiveOptionsMenuItem.Text = "Permissions"
		'
		'HistoryMenuItem
		'
		Me.HistoryMenuItem.Image = CType(resources.GetObject("ARKHIVEResourcesMenuItem2.Image"), System.Drawing.Image)
		Me.HistoryMenuItem.Name = "ARKHIVEResourcesMenuItem2"
		Me.HistoryMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.HistoryMenuItem.Tag = "arkhivebuiltinresourcereports"
		Me.HistoryMenuItem.Text = "Shares and Resources"
		'
		'ARKHIVEUsergroupsMenuItem3
		'
		Me.ARKHIVEUsergroupsMenuItem3.Image = CType(resources.GetObject("ARKHIVEUsergroupsMenuItem3.Image"), System.Drawing.Image)
		Me.ARKHIVEUsergroupsMenuItem3.Name = "ARKHIVEUsergroupsMenuItem3"
		Me.ARKHIVEUsergroupsMenuItem3.Size = New System.Drawing.Size(187, 22)
		Me.ARKHIVEUsergroupsMenuItem3.Tag = "arkhivebuiltinusergroupreports"
		Me.ARKHIVEUsergroupsMenuItem3.Text = "User and Groups"
		Me.ARKHIVEUsergroupsMenuItem3.Visible = False
		'
		'HistoryCleanupMenuItem
		'
		Me.HistoryCleanupMenuItem.Image = CType(resources.GetObject("ARKHIVEDomainsMenuItem4.Image"), System.Drawing.Image)
		Me.HistoryCleanupMenuItem.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.HistoryCleanupMenuItem.Name = "ARKHIVEDomainsMenuItem4"
		Me.HistoryCleanupMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.HistoryCleanupMenuItem.Tag = "arkhivebuiltindomainreports"
		Me.HistoryCleanupMenuItem.Text = "Domains"
		Me.HistoryCleanupMenuItem.Visible = False
		'
		'LogMenuItem
		'
		Me.LogMenuItem.Image = CType(resources.GetObject("ARKHiveStandardReportsMenuItem1.Image"), System.Drawing.Image)
		Me.LogMenuItem.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.LogMenuItem.Name = "ARKHiveStandardReportsMenuItem1"
		Me.LogMenuItem.Size = New System.Drawing.Size(204, 22)
		Me.LogMenuItem.Tag = "arkhivestandardreports"
		Me.LogMenuItem.Text = "Standard Reports"
		'
		'LogSeparator
		'
		Me.LogSeparator.Name = "ToolStripSeparator7"
		Me.LogSeparator.Size = New System.Drawing.Size(201, 6)
		'
		'LogViewMenuItem
		'
		Me.LogViewMenuItem.Image = CType(resources.GetObject("ArchiveSchedulesToolStripMenuItem.Image"), System.Drawing.Image)
		Me.LogViewMenuItem.Name = "ArchiveSchedulesToolStripMenuItem"
		Me.LogViewMenuItem.Size = New System.Drawing.Size(204, 22)
		Me.LogViewMenuItem.Tag = "scheduledtasks"
		Me.LogViewMenuItem.Text = "Archive Scheduled Tasks"
		'
		'ConfigMenuItem
		'
		Me.ConfigMenuItem.Image = CType(resources.GetObject("CompareToolStripMenuItem.Image"), System.Drawing.Image)
		Me.ConfigMenuItem.Name = "CompareToolStripMenuItem"
		Me.ConfigMenuItem.Size = New System.Drawing.Size(204, 22)
		Me.ConfigMenuItem.Text = "Compare"
		'
		'ConfigOptionsMenuItem
		'
		Me.ConfigOptionsMenuItem.Image = CType(resources.GetObject("HistoryToolStripMenuItem.Image"), System.Drawing.Image)
		Me.ConfigOptionsMenuItem.Name = "HistoryToolStripMenuItem"
		Me.ConfigOptionsMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
		Me.ConfigOptionsMenuItem.Size = New System.Drawing.Size(204, 22)
		Me.ConfigOptionsMenuItem.Text = "History"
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
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.AutoSize = False
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(3, 53)
		Me.ToolStripSeparator4.Visible = False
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
		Me.customize.Size = New System.Drawing.Size(154, 22)
		Me.customize.Tag = "customize"
		Me.customize.Text = "Customize"
		'
		'_TbrMain_Button15_ButtonMenu2
		'
		Me._TbrMain_Button15_ButtonMenu2.Name = "_TbrMain_Button15_ButtonMenu2"
		Me._TbrMain_Button15_ButtonMenu2.Size = New System.Drawing.Size(151, 6)
		'
		'filter
		'
		Me.filter.Name = "filter"
		Me.filter.Size = New System.Drawing.Size(154, 22)
		Me.filter.Tag = "filter"
		Me.filter.Text = "Filter"
		'
		'_TbrMain_Button15_ButtonMenu4
		'
		Me._TbrMain_Button15_ButtonMenu4.Name = "_TbrMain_Button15_ButtonMenu4"
		Me._TbrMain_Button15_ButtonMenu4.Size = New System.Drawing.Size(151, 6)
		'
		'preview
		'
		Me.preview.Name = "preview"
		Me.preview.Size = New System.Drawing.Size(154, 22)
		Me.preview.Tag = "preview"
		Me.preview.Text = "Preview"
		'
		'_TbrMain_Button15_ButtonMenu6
		'
		Me._TbrMain_Button15_ButtonMenu6.Name = "_TbrMain_Button15_ButtonMenu6"
		Me._TbrMain_Button15_ButtonMenu6.Size = New System.Drawing.Size(151, 6)
		'
		'export
		'
		Me.export.Name = "export"
		Me.export.Size = New System.Drawing.Size(154, 22)
		Me.export.Tag = "export"
		Me.export.Text = "Export"
		'
		'exportplus
		'
		Me.exportplus.Name = "exportplus"
		Me.exportplus.Size = New System.Drawing.Size(154, 22)
		Me.exportplus.Tag = "exportplus"
		Me.exportplus.Text = "Export+"
		'
		'printplus
		'
		Me.printplus.Name = "printplus"
		Me.printplus.Size = New System.Drawing.Size(154, 22)
		Me.printplus.Tag = "printplus"
		Me.printplus.Text = "Print+"
		'
		'_TbrMain_Button15_ButtonMenu10
		'
		Me._TbrMain_Button15_ButtonMenu10.Name = "_TbrMain_Button15_ButtonMenu10"
		Me._TbrMain_Button15_ButtonMenu10.Size = New System.Drawing.Size(151, 6)
		'
		'schedule
		'
		Me.schedule.Name = "schedule"
		Me.schedule.Size = New System.Drawing.Size(154, 22)
		Me.schedule.Tag = "schedule"
		Me.schedule.Text = "Schedule"
		Me.schedule.Visible = False
		'
		'compare
		'
		Me.compare.Name = "compare"
		Me.compare.Size = New System.Drawing.Size(154, 22)
		Me.compare.Tag = "compare"
		Me.compare.Text = "Compare"
		Me.compare.Visible = False
		'
		'customreport
		'
		Me.customreport.Enabled = False
		Me.customreport.Name = "customreport"
		Me.customreport.Size = New System.Drawing.Size(154, 22)
		Me.customreport.Tag = "customreport"
		Me.customreport.Text = "Custom Report"
		Me.customreport.Visible = False
		'
		'_TbrMain_Button15_ButtonMenu14
		'
		Me._TbrMain_Button15_ButtonMenu14.Name = "_TbrMain_Button15_ButtonMenu14"
		Me._TbrMain_Button15_ButtonMenu14.Size = New System.Drawing.Size(151, 6)
		Me._TbrMain_Button15_ButtonMenu14.Visible = False
		'
		'favorites
		'
		Me.favorites.Name = "favorites"
		Me.favorites.Size = New System.Drawing.Size(154, 22)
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
		'HelpButton
		'
		Me.HelpButton.AutoSize = False
		Me.HelpButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.HelpButton.Name = "help"
		Me.HelpButton.Size = New System.Drawing.Size(66, 50)
		Me.HelpButton.Tag = "help"
		Me.HelpButton.Text = "Help"
		Me.HelpButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.HelpButton.Visible = False
		'
		'TbrMain
		'
		Me.TbrMain.CanOverflow = False
		Me.TbrMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.TbrMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.newreports, Me._TbrMain_Button8, Me.applications, Me._TbrMain_Button10, Me.builtin, Me.OpenSeparator, Me.powerexport, Me._TbrMain_Button12, Me._TbrMain_Button14, Me.ToolbarSeparator, Me.ScanProfileManager, Me.PrintSeparator, Me.RefreshButton, Me.ARKHIVE, Me.ScanProfileManager111, Me.ToolStripSeparator4, Me.tools, Me._TbrMain_Button16, Me.print, Me._TbrMain_Button18, Me.HelpButton})
		Me.TbrMain.Location = New System.Drawing.Point(0, 24)
		Me.TbrMain.Name = "TbrMain"
		Me.TbrMain.Size = New System.Drawing.Size(747, 63)
		Me.TbrMain.TabIndex = 0
		'
		'newreports
		'
		Me.newreports.AutoSize = False
		Me.newreports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.domains, Me.users, Me.resourcesEx, Me.policies, Me.eventsEX, Me.services, Me.registry, Me.HelpMenuItem})
		Me.newreports.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.newreports.Name = "newreports"
		Me.newreports.Size = New System.Drawing.Size(110, 60)
		Me.newreports.Tag = "newreports"
		Me.newreports.Text = "Standard Reports"
		Me.newreports.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		'
		'domains
		'
		Me.domains.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuViewRefresh, Me.MnuViewFilter, Me.MnuViewSort, Me.MnuViewColumns})
		Me.domains.Image = CType(resources.GetObject("domains.Image"), System.Drawing.Image)
		Me.domains.Name = "domains"
		Me.domains.Size = New System.Drawing.Size(187, 22)
		Me.domains.Tag = "domains"
		Me.domains.Text = "&Domains"
		'
		'MnuViewRefresh
		'
		Me.MnuViewRefresh.Image = CType(resources.GetObject("domSummary.Image"), System.Drawing.Image)
		Me.MnuViewRefresh.Name = "domSummary"
		Me.MnuViewRefresh.Size = New System.Drawing.Size(140, 22)
		Me.MnuViewRefresh.Tag = "props"
		Me.MnuViewRefresh.Text = "Summary"
		'
		'MnuViewFilter
		'
		Me.MnuViewFilter.Image = CType(resources.GetObject("domTrust.Image"), System.Drawing.Image)
		Me.MnuViewFilter.Name = "domTrust"
		Me.MnuViewFilter.Size = New System.Drawing.Size(140, 22)
		Me.MnuViewFilter.Tag = "scales"
		Me.MnuViewFilter.Text = "Trust"
		'
		'MnuViewSort
		'
		Me.MnuViewSort.Image = CType(resources.GetObject("domShares.Image"), System.Drawing.Image)
		Me.MnuViewSort.Name = "domShares"
		Me.MnuViewSort.Size = New System.Drawing.Size(140, 22)
		Me.MnuViewSort.Tag = "diskshare"
		Me.MnuViewSort.Text = "Shares"
		'
		'MnuViewColumns
		'
		Me.MnuViewColumns.Image = CType(resources.GetObject("domApplications.Image"), System.Drawing.Image)
		Me.MnuViewColumns.Name = "domApplications"
		Me.MnuViewColumns.Size = New System.Drawing.Size(140, 22)
		Me.MnuViewColumns.Tag = "appinstalled"
		Me.MnuViewColumns.Text = "Applications"
		'
		'users
		'
		Me.users.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsStart, Me.MnuActionsStop, Me.MnuActionsRestart, Me.MnuActionsDelete, Me.MnuActionsCopy, Me.MnuActionsPaste})
		Me.users.Image = CType(resources.GetObject("users.Image"), System.Drawing.Image)
		Me.users.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.users.Name = "users"
		Me.users.Size = New System.Drawing.Size(187, 22)
		Me.users.Tag = "users"
		Me.users.Text = "&Users and Groups"
		'
		'MnuActionsStart
		'
		Me.MnuActionsStart.Image = CType(resources.GetObject("userGeneral.Image"), System.Drawing.Image)
		Me.MnuActionsStart.Name = "userGeneral"
		Me.MnuActionsStart.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsStart.Tag = "props"
		Me.MnuActionsStart.Text = "General"
		'
		'MnuActionsStop
		'
		Me.MnuActionsStop.Image = CType(resources.GetObject("userStatus.Image"), System.Drawing.Image)
		Me.MnuActionsStop.Name = "userStatus"
		Me.MnuActionsStop.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsStop.Tag = "scales"
		Me.MnuActionsStop.Text = "Status"
		'
		'MnuActionsRestart
		'
		Me.MnuActionsRestart.Image = CType(resources.GetObject("userLogon.Image"), System.Drawing.Image)
		Me.MnuActionsRestart.Name = "userLogon"
		Me.MnuActionsRestart.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsRestart.Tag = "key"
		Me.MnuActionsRestart.Text = "Logon"
		'
		'MnuActionsDelete
		'
		Me.MnuActionsDelete.Image = CType(resources.GetObject("userPriv.Image"), System.Drawing.Image)
		Me.MnuActionsDelete.Name = "userPriv"
		Me.MnuActionsDelete.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsDelete.Tag = "priv"
		Me.MnuActionsDelete.Text = "Privileges"
		'
		'MnuActionsCopy
		'
		Me.MnuActionsCopy.Image = CType(resources.GetObject("userGroups.Image"), System.Drawing.Image)
		Me.MnuActionsCopy.Name = "userGroups"
		Me.MnuActionsCopy.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsCopy.Tag = "singleuser"
		Me.MnuActionsCopy.Text = "User-Groups"
		'
		'MnuActionsPaste
		'
		Me.MnuActionsPaste.Image = CType(resources.GetObject("userGroupMemb.Image"), System.Drawing.Image)
		Me.MnuActionsPaste.Name = "userGroupMemb"
		Me.MnuActionsPaste.Size = New System.Drawing.Size(162, 22)
		Me.MnuActionsPaste.Tag = "users"
		Me.MnuActionsPaste.Text = "Group-Members"
		'
		'resourcesEx
		'
		Me.resourcesEx.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsRename, Me.MnuActionsProperties, Me.MnuActionsExport})
		Me.resourcesEx.Image = CType(resources.GetObject("resourcesEx.Image"), System.Drawing.Image)
		Me.resourcesEx.Name = "resourcesEx"
		Me.resourcesEx.Size = New System.Drawing.Size(187, 22)
		Me.resourcesEx.Tag = "resources"
		Me.resourcesEx.Text = "Shares and &Resources"
		'
		'MnuActionsRename
		'
		Me.MnuActionsRename.Image = CType(resources.GetObject("resShares.Image"), System.Drawing.Image)
		Me.MnuActionsRename.Name = "resShares"
		Me.MnuActionsRename.Size = New System.Drawing.Size(112, 22)
		Me.MnuActionsRename.Tag = "resourcerpt"
		Me.MnuActionsRename.Text = "Shares"
		'
		'MnuActionsProperties
		'
		Me.MnuActionsProperties.Image = CType(resources.GetObject("resFolders.Image"), System.Drawing.Image)
		Me.MnuActionsProperties.Name = "resFolders"
		Me.MnuActionsProperties.Size = New System.Drawing.Size(112, 22)
		Me.MnuActionsProperties.Tag = "folders"
		Me.MnuActionsProperties.Text = "Folders"
		'
		'MnuActionsExport
		'
		Me.MnuActionsExport.Image = CType(resources.GetObject("resFiles.Image"), System.Drawing.Image)
		Me.MnuActionsExport.Name = "resFiles"
		Me.MnuActionsExport.Size = New System.Drawing.Size(112, 22)
		Me.MnuActionsExport.Tag = "files"
		Me.MnuActionsExport.Text = "Files"
		'
		'policies
		'
		Me.policies.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsImport, Me.MnuActionsArchive, Me.MnuActionsRestore, Me.MnuActionsVerify, Me.MnuActionsRefreshAll, Me.MnuActionsReset})
		Me.policies.Image = CType(resources.GetObject("policies.Image"), System.Drawing.Image)
		Me.policies.Name = "policies"
		Me.policies.Size = New System.Drawing.Size(187, 22)
		Me.policies.Tag = "policies"
		Me.policies.Text = "&Policies"
		'
		'MnuActionsImport
		'
		Me.MnuActionsImport.Image = CType(resources.GetObject("polPassword.Image"), System.Drawing.Image)
		Me.MnuActionsImport.Name = "polPassword"
		Me.MnuActionsImport.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsImport.Tag = "policierpt"
		Me.MnuActionsImport.Text = "Password"
		'
		'MnuActionsArchive
		'
		Me.MnuActionsArchive.Image = CType(resources.GetObject("polAccLock.Image"), System.Drawing.Image)
		Me.MnuActionsArchive.Name = "polAccLock"
		Me.MnuActionsArchive.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsArchive.Tag = "lockout"
		Me.MnuActionsArchive.Text = "Account Lockout"
		'
		'MnuActionsRestore
		'
		Me.MnuActionsRestore.Image = CType(resources.GetObject("polAudit.Image"), System.Drawing.Image)
		Me.MnuActionsRestore.Name = "polAudit"
		Me.MnuActionsRestore.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsRestore.Tag = "audit"
		Me.MnuActionsRestore.Text = "Audit"
		'
		'MnuActionsVerify
		'
		Me.MnuActionsVerify.Image = CType(resources.GetObject("polUserRights.Image"), System.Drawing.Image)
		Me.MnuActionsVerify.Name = "polUserRights"
		Me.MnuActionsVerify.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsVerify.Tag = "userright"
		Me.MnuActionsVerify.Text = "User Rights Assignment"
		'
		'MnuActionsRefreshAll
		'
		Me.MnuActionsRefreshAll.Image = CType(resources.GetObject("polSecurity.Image"), System.Drawing.Image)
		Me.MnuActionsRefreshAll.Name = "polSecurity"
		Me.MnuActionsRefreshAll.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsRefreshAll.Tag = "secoptions"
		Me.MnuActionsRefreshAll.Text = "Security Options"
		'
		'MnuActionsReset
		'
		Me.MnuActionsReset.Image = CType(resources.GetObject("polIP.Image"), System.Drawing.Image)
		Me.MnuActionsReset.Name = "polIP"
		Me.MnuActionsReset.Size = New System.Drawing.Size(199, 22)
		Me.MnuActionsReset.Tag = "ipsecurity"
		Me.MnuActionsReset.Text = "IP Security"
		'
		'eventsEX
		'
		Me.eventsEX.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsLock, Me.MnuActionsUnlock, Me.MnuActionsMonitor, Me.MnuActionsAudit})
		Me.eventsEX.Image = CType(resources.GetObject("eventsEX.Image"), System.Drawing.Image)
		Me.eventsEX.Name = "eventsEX"
		Me.eventsEX.Size = New System.Drawing.Size(187, 22)
		Me.eventsEX.Tag = "events"
		Me.eventsEX.Text = "&Events"
		'
		'MnuActionsLock
		'
		Me.MnuActionsLock.Image = CType(resources.GetObject("eventsApplication.Image"), System.Drawing.Image)
		Me.MnuActionsLock.Name = "eventsApplication"
		Me.MnuActionsLock.Size = New System.Drawing.Size(135, 22)
		Me.MnuActionsLock.Tag = "eventrpt"
		Me.MnuActionsLock.Text = "Application"
		'
		'MnuActionsUnlock
		'
		Me.MnuActionsUnlock.Image = CType(resources.GetObject("eventsSecurity.Image"), System.Drawing.Image)
		Me.MnuActionsUnlock.Name = "eventsSecurity"
		Me.MnuActionsUnlock.Size = New System.Drawing.Size(135, 22)
		Me.MnuActionsUnlock.Tag = "security"
		Me.MnuActionsUnlock.Text = "Security"
		'
		'MnuActionsMonitor
		'
		Me.MnuActionsMonitor.Image = CType(resources.GetObject("eventsSystem.Image"), System.Drawing.Image)
		Me.MnuActionsMonitor.Name = "eventsSystem"
		Me.MnuActionsMonitor.Size = New System.Drawing.Size(135, 22)
		Me.MnuActionsMonitor.Tag = "systemex"
		Me.MnuActionsMonitor.Text = "System"
		'
		'MnuActionsAudit
		'
		Me.MnuActionsAudit.Image = CType(resources.GetObject("eventsSaved.Image"), System.Drawing.Image)
		Me.MnuActionsAudit.Name = "eventsSaved"
		Me.MnuActionsAudit.Size = New System.Drawing.Size(135, 22)
		Me.MnuActionsAudit.Tag = "backup"
		Me.MnuActionsAudit.Text = "Saved Logs"
		'
		'services
		'
		Me.services.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuActionsNotify, Me.MnuActionsSchedule, Me.MnuActionsBackup})
		Me.services.Image = CType(resources.GetObject("services.Image"), System.Drawing.Image)
		Me.services.Name = "services"
		Me.services.Size = New System.Drawing.Size(187, 22)
		Me.services.Tag = "services"
		Me.services.Text = "&Services"
		'
		'MnuActionsNotify
		'
		Me.MnuActionsNotify.Image = CType(resources.GetObject("serviceGen.Image"), System.Drawing.Image)
		Me.MnuActionsNotify.Name = "serviceGen"
		Me.MnuActionsNotify.Size = New System.Drawing.Size(140, 22)
		Me.MnuActionsNotify.Tag = "servicerpt"
		Me.MnuActionsNotify.Text = "General"
		'
		'MnuActionsSchedule
		'
		Me.MnuActionsSchedule.Image = CType(resources.GetObject("serviceControl.Image"), System.Drawing.Image)
		Me.MnuActionsSchedule.Name = "serviceControl"
		Me.MnuActionsSchedule.Size = New System.Drawing.Size(140, 22)
		Me.MnuActionsSchedule.Tag = "control"
		Me.MnuActionsSchedule.Text = "Control"
		'
		'MnuActionsBackup
		'
		Me.MnuActionsBackup.Image = CType(resources.GetObject("serviceDepend.Image"), System.Drawing.Image)
		Me.MnuActionsBackup.Name = "serviceDepend"
		Me.MnuActionsBackup.Size = New System.Drawing.Size(140, 22)
		Me.MnuActionsBackup.Tag = "scales"
		Me.MnuActionsBackup.Text = "Dependency"
		'
		'registry
		'
		Me.registry.Image = CType(resources.GetObject("registry.Image"), System.Drawing.Image)
		Me.registry.Name = "registry"
		Me.registry.Size = New System.Drawing.Size(187, 22)
		Me.registry.Tag = "registry"
		Me.registry.Text = "&Registry"
		Me.registry.Visible = False
		'
		'HelpMenuItem
		'
		Me.HelpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsMenuItem, Me.WindowMenuItem})
		Me.HelpMenuItem.Name = "optInventoryReports"
		Me.HelpMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.HelpMenuItem.Tag = "inventoryreports"
		Me.HelpMenuItem.Text = "Inventory Reports"
		Me.HelpMenuItem.Visible = False
		'
		'ToolsMenuItem
		'
		Me.ToolsMenuItem.Name = "optSystemSoftwareInformation"
		Me.ToolsMenuItem.Size = New System.Drawing.Size(226, 22)
		Me.ToolsMenuItem.Tag = "softwareinfo"
		Me.ToolsMenuItem.Text = "System software information"
		'
		'WindowMenuItem
		'
		Me.WindowMenuItem.Name = "optSystemInformation"
		Me.WindowMenuItem.Size = New System.Drawing.Size(226, 22)
		Me.WindowMenuItem.Tag = "systeminfo"
		Me.WindowMenuItem.Text = "System information"
		'
		'applications
		'
		Me.applications.AutoSize = False
		Me.applications.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.networkconfiguration, Me.operatingsystemandhotfixes, Me.printerinfo, Me.hardwareinfo, Me.displayconfiguration, Me.internetexplorerconfiguration, Me.currentstatus, Me.StatusMenuItem, Me.NewInventoryReportsMenuItem})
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
		Me.networkconfiguration.Size = New System.Drawing.Size(237, 22)
		Me.networkconfiguration.Tag = "network configuration"
		Me.networkconfiguration.Text = "Network Configuration"
		'
		'operatingsystemandhotfixes
		'
		Me.operatingsystemandhotfixes.Image = CType(resources.GetObject("operatingsystemandhotfixes.Image"), System.Drawing.Image)
		Me.operatingsystemandhotfixes.Name = "operatingsystemandhotfixes"
		Me.operatingsystemandhotfixes.Size = New System.Drawing.Size(237, 22)
		Me.operatingsystemandhotfixes.Tag = "operating system & hot fixes"
		Me.operatingsystemandhotfixes.Text = "Operating System && Hot Fixes"
		'
		'printerinfo
		'
		Me.printerinfo.Image = CType(resources.GetObject("printerinfo.Image"), System.Drawing.Image)
		Me.printerinfo.Name = "printerinfo"
		Me.printerinfo.Size = New System.Drawing.Size(237, 22)
		Me.printerinfo.Tag = "printer info"
		Me.printerinfo.Text = "Printer Info"
		'
		'hardwareinfo
		'
		Me.hardwareinfo.Image = CType(resources.GetObject("hardwareinfo.Image"), System.Drawing.Image)
		Me.hardwareinfo.Name = "hardwareinfo"
		Me.hardwareinfo.Size = New System.Drawing.Size(237, 22)
		Me.hardwareinfo.Tag = "hardware info"
		Me.hardwareinfo.Text = "Hardware Info"
		'
		'displayconfiguration
		'
		Me.displayconfiguration.Image = CType(resources.GetObject("displayconfiguration.Image"), System.Drawing.Image)
		Me.displayconfiguration.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.displayconfiguration.Name = "displayconfiguration"
		Me.displayconfiguration.Size = New System.Drawing.Size(237, 22)
		Me.displayconfiguration.Tag = "display configuration"
		Me.displayconfiguration.Text = "Display Configuration"
		'
		'internetexplorerconfiguration
		'
		Me.internetexplorerconfiguration.Image = CType(resources.GetObject("internetexplorerconfiguration.Image"), System.Drawing.Image)
		Me.internetexplorerconfiguration.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.internetexplorerconfiguration.Name = "internetexplorerconfiguration"
		Me.internetexplorerconfiguration.Size = New System.Drawing.Size(237, 22)
		Me.internetexplorerconfiguration.Tag = "internet explorer configuration"
		Me.internetexplorerconfiguration.Text = "Internet Explorer Configuration"
		'
		'currentstatus
		'
		Me.currentstatus.Image = CType(resources.GetObject("currentstatus.Image"), System.Drawing.Image)
		Me.currentstatus.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.currentstatus.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.currentstatus.Name = "currentstatus"
		Me.currentstatus.Size = New System.Drawing.Size(237, 22)
		Me.currentstatus.Tag = "current status"
		Me.currentstatus.Text = "Current Status"
		'
		'StatusMenuItem
		'
		Me.StatusMenuItem.Image = CType(resources.GetObject("environmentinfo.Image"), System.Drawing.Image)
		Me.StatusMenuItem.ImageTransparentColor = System.Drawing.Color.White
		Me.StatusMenuItem.Name = "environmentinfo"
		Me.StatusMenuItem.Size = New System.Drawing.Size(237, 22)
		Me.StatusMenuItem.Tag = "environment info"
		Me.StatusMenuItem.Text = "Environment Info"
		'
		'NewInventoryReportsMenuItem
		'
		Me.NewInventoryReportsMenuItem.Image = CType(resources.GetObject("inventorysummary.Image"), System.Drawing.Image)
		Me.NewInventoryReportsMenuItem.Name = "inventorysummary"
		Me.NewInventoryReportsMenuItem.Size = New System.Drawing.Size(237, 22)
		Me.NewInventoryReportsMenuItem.Tag = "Inventorysummary"
		Me.NewInventoryReportsMenuItem.Text = "Inventory Summary"
		Me.NewInventoryReportsMenuItem.Visible = False
		'
		'builtin
		'
		Me.builtin.AutoSize = False
		Me.builtin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tblBuiltinPermission, Me.tblBuiltinResource, Me.tblBuiltinUser, Me.OpenMenuItem})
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
		Me.tblBuiltinPermission.Size = New System.Drawing.Size(187, 22)
		Me.tblBuiltinPermission.Tag = "permission"
		Me.tblBuiltinPermission.Text = "Permissions"
		'
		'tblBuiltinResource
		'
		Me.tblBuiltinResource.Image = CType(resources.GetObject("tblBuiltinResource.Image"), System.Drawing.Image)
		Me.tblBuiltinResource.Name = "tblBuiltinResource"
		Me.tblBuiltinResource.Size = New System.Drawing.Size(187, 22)
		Me.tblBuiltinResource.Tag = "resource"
		Me.tblBuiltinResource.Text = "Shares and Resources"
		'
		'tblBuiltinUser
		'
		Me.tblBuiltinUser.Image = CType(resources.GetObject("tblBuiltinUser.Image"), System.Drawing.Image)
		Me.tblBuiltinUser.Name = "tblBuiltinUser"
		Me.tblBuiltinUser.Size = New System.Drawing.Size(187, 22)
		Me.tblBuiltinUser.Tag = "user"
		Me.tblBuiltinUser.Text = "Users and Groups"
		'
		'OpenMenuItem
		'
		Me.OpenMenuItem.Image = CType(resources.GetObject("tblBuiltinDomain.Image"), System.Drawing.Image)
		Me.OpenMenuItem.Name = "tblBuiltinDomain"
		Me.OpenMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.OpenMenuItem.Tag = "domain"
		Me.OpenMenuItem.Text = "Domains"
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
		Me.builtinreports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BuiltinPermissionReports, Me.BuiltinResourceReports, Me.BuiltinInventoryReports, Me.ReportCategoryMenuItem})
		Me.builtinreports.Image = CType(resources.GetObject("builtinreports.Image"), System.Drawing.Image)
		Me.builtinreports.Name = "builtinreports"
		Me.builtinreports.Size = New System.Drawing.Size(173, 22)
		Me.builtinreports.Tag = "builtinreports"
		Me.builtinreports.Text = "Built-in Reports"
		'
		'BuiltinPermissionReports
		'
		Me.BuiltinPermissionReports.Image = CType(resources.GetObject("BuiltinPermissionReports.Image"), System.Drawing.Image)
		Me.BuiltinPermissionReports.Name = "BuiltinPermissionReports"
		Me.BuiltinPermissionReports.Size = New System.Drawing.Size(187, 22)
		Me.BuiltinPermissionReports.Tag = "builtinpermissionreports"
		Me.BuiltinPermissionReports.Text = "Permissions"
		'
		'BuiltinResourceReports
		'
		Me.BuiltinResourceReports.Image = CType(resources.GetObject("BuiltinResourceReports.Image"), System.Drawing.Image)
		Me.BuiltinResourceReports.Name = "BuiltinResourceReports"
		Me.BuiltinResourceReports.Size = New System.Drawing.Size(187, 22)
		Me.BuiltinResourceReports.Tag = "builtinresourcereports"
		Me.BuiltinResourceReports.Text = "Shares and Resources"
		'
		'BuiltinInventoryReports
		'
		Me.BuiltinInventoryReports.Image = CType(resources.GetObject("BuiltinUserReports.Image"), System.Drawing.Image)
		Me.BuiltinInventoryReports.Name = "BuiltinUserReports"
		Me.BuiltinInventoryReports.Size = New System.Drawing.Size(187, 22)
		Me.BuiltinInventoryReports.Tag = "builtinuserreports"
		Me.BuiltinInventoryReports.Text = "Users and Groups"
		'
		'ReportCategoryMenuItem
		'
		Me.ReportCategoryMenuItem.Image = CType(resources.GetObject("BuiltinDomainReports.Image"), System.Drawing.Image)
		Me.ReportCategoryMenuItem.Name = "BuiltinDomainReports"
		Me.ReportCategoryMenuItem.Size = New System.Drawing.Size(187, 22)
		Me.ReportCategoryMenuItem.Tag = "builtindomainreports"
		Me.ReportCategoryMenuItem.Text = "Domains"
		'
		'standardreports
		'
		Me.standardreports.Image = CType(resources.GetObject("standardreports.Image"), System.Drawing.Image)
		Me.standardreports.Name = "standardreports"
		Me.standardreports.Size = New System.Drawing.Size(173, 22)
		Me.standardreports.Tag = "standardreports"
		Me.standardreports.Text = "Standard Reports..."
		'
		'_TbrMain_Button13_ButtonMenu3
		'
		Me._TbrMain_Button13_ButtonMenu3.Name = "_TbrMain_Button13_ButtonMenu3"
		Me._TbrMain_Button13_ButtonMenu3.Size = New System.Drawing.Size(170, 6)
		'
		'scheduledtasks
		'
		Me.scheduledtasks.Image = CType(resources.GetObject("scheduledtasks.Image"), System.Drawing.Image)
		Me.scheduledtasks.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.scheduledtasks.Name = "scheduledtasks"
		Me.scheduledtasks.Size = New System.Drawing.Size(173, 22)
		Me.scheduledtasks.Tag = "scheduledtasks"
		Me.scheduledtasks.Text = "Scheduled Tasks..."
		'
		'MainForm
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
		Me.Text = "SELLETO v1.0"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.SbrMain.ResumeLayout(False)
		Me.SbrMain.PerformLayout()
		Me.MainMenu1.ResumeLayout(False)
		Me.MainMenu1.PerformLayout()
		Me.mnuContectMenu.ResumeLayout(False)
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
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TbrMain.ResumeLayout(False)
		Me.TbrMain.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

End Sub
End Class
End Namespace
