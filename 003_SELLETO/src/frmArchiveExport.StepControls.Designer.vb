Partial Class frmArchiveExport
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    Public WithEvents chkday6 As System.Windows.Forms.CheckBox
    Public WithEvents chkday0 As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents FrmScheduleInfo1 As System.Windows.Forms.GroupBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents FrmScheduleInfo4 As System.Windows.Forms.GroupBox
    Public WithEvents cmdMonths As System.Windows.Forms.Button
    Public WithEvents OptDay As System.Windows.Forms.RadioButton
    Public WithEvents OptThe As System.Windows.Forms.RadioButton
    Public WithEvents cboWeek As System.Windows.Forms.ComboBox
    Public WithEvents cboday As System.Windows.Forms.ComboBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents FrmScheduleInfo2 As System.Windows.Forms.GroupBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents FrmScheduleInfo3 As System.Windows.Forms.GroupBox
    Public WithEvents lblEvery As System.Windows.Forms.Label
    Public WithEvents lblDays As System.Windows.Forms.Label
    Public WithEvents FrmScheduleInfo0 As System.Windows.Forms.GroupBox
    Public WithEvents lblStartTime As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblScheduledTask As System.Windows.Forms.Label
    Public WithEvents fraScheduleSettings As System.Windows.Forms.Panel
    Public WithEvents cboReportCategory As System.Windows.Forms.ComboBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents fraReports As System.Windows.Forms.Panel
    Public WithEvents optReportType1 As System.Windows.Forms.RadioButton
    Public WithEvents optReportType0 As System.Windows.Forms.RadioButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents fraReportType As System.Windows.Forms.Panel
    Public WithEvents tvwDomainReports As System.Windows.Forms.TreeView
    Public WithEvents cmdDomainList0 As System.Windows.Forms.Button
    Public WithEvents fraDomainReport As System.Windows.Forms.Panel
    Public WithEvents tvwServerReports As System.Windows.Forms.TreeView
    Public WithEvents cmdDomainList1 As System.Windows.Forms.Button
    Public WithEvents fraServerReport As System.Windows.Forms.Panel
    Public WithEvents txtCriteriaDesc As System.Windows.Forms.TextBox
    Public WithEvents cmdCriteriaSettings As System.Windows.Forms.Button
    Public WithEvents tvwCriteriaSettings As System.Windows.Forms.TreeView
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents fraCriteria As System.Windows.Forms.Panel
    Public WithEvents OptExportType0 As System.Windows.Forms.RadioButton
    Public WithEvents ChkExport As System.Windows.Forms.CheckBox
    Public WithEvents txtExportPath As System.Windows.Forms.TextBox
    Public WithEvents CmdBrowse As System.Windows.Forms.Button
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
#End Region
End Class
