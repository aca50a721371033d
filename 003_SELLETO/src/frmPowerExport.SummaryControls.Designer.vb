Partial Class frmPowerExport
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents CmdBrowse As System.Windows.Forms.Button
	Public WithEvents lblPrinter As System.Windows.Forms.Label
	Public WithEvents lblExportPath As System.Windows.Forms.Label
	Public WithEvents lblExportType As System.Windows.Forms.Label
	Public WithEvents fraExportSettings As System.Windows.Forms.Panel
	Public WithEvents txtSchedule As System.Windows.Forms.TextBox
	Public WithEvents lblCaption As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents lblReportType As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents lblTaskName As System.Windows.Forms.Label
	Public WithEvents lblRunAs As System.Windows.Forms.Label
	Public WithEvents fraSummary As System.Windows.Forms.Panel
	Public WithEvents lblSelected As System.Windows.Forms.Label
#End Region 
End Class
