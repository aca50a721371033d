Imports SELLETO
Namespace Global.AdminConsole
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents OpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSeparator As System.Windows.Forms.ToolStripSeparator
    Public WithEvents powerexport As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents builtinreports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BuiltinPermissionReports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BuiltinResourceReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuiltinInventoryReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportCategoryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents standardreports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button13_ButtonMenu3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents scheduledtasks As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button12 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _TbrMain_Button14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolbarSeparator As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ScanProfileManager As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshButton As System.Windows.Forms.ToolStripButton
    Public WithEvents ARKHIVE As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ArchiveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArchiveOptionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArchiveUserGroupsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoryCleanupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigOptionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ScanProfileManager111 As System.Windows.Forms.ToolStripButton
    Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tools As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents customize As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents filter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents preview As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents export As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents exportplus As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents printplus As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu10 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents schedule As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents compare As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents customreport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu14 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents favorites As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button16 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents print As System.Windows.Forms.ToolStripButton
    Public WithEvents _TbrMain_Button18 As System.Windows.Forms.ToolStripSeparator
    Public Shadows WithEvents HelpButton As System.Windows.Forms.ToolStripButton
    Public WithEvents applications As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents networkconfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents operatingsystemandhotfixes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents printerinfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents hardwareinfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents displayconfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents internetexplorerconfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents currentstatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuReport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OverviewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OverviewDetailMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OverviewSummaryMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
