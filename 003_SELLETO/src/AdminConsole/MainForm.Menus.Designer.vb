Imports SELLETO
Namespace Global.AdminConsole
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuFileOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewDomains As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewUsers As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewResources As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewPolicy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewEvents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuServices As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewSystemInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoNetworkConfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoOSHotFixes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoPrinterInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoHardwareInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoDisplayConfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoIEConfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoCurrentStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuEnvironmentInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewRegistry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuViewRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuViewFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuViewSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuViewColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsRestart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsArchive As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsRestore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsVerify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsRefreshAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsUnlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsMonitor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsAudit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsNotify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsSchedule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsBackup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsDisable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsEnable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsApprove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsReject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsPin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsUnpin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsShare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsSend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsSnooze As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsCopyTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuActionsGroup As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
