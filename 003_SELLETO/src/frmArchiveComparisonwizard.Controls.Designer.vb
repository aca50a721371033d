Partial Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlBanner As System.Windows.Forms.Panel
    Friend WithEvents lblStepDescription As System.Windows.Forms.Label
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdFinish As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents pnlCategorySelection As System.Windows.Forms.Panel
    Friend WithEvents optByreport As System.Windows.Forms.RadioButton
    Friend WithEvents optByDate As System.Windows.Forms.RadioButton
    Friend WithEvents pnlRefSelByArchives As System.Windows.Forms.Panel
    Friend WithEvents spcont2RefSelection As System.Windows.Forms.SplitContainer
    Friend WithEvents trvRefNameSelByArchives As System.Windows.Forms.TreeView
    Friend WithEvents pnlExportSettings As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents spcontComparebyArchive As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlCompSelByArchives As System.Windows.Forms.Panel
    Friend WithEvents trvArchiveNameCompSelByArchives As System.Windows.Forms.TreeView
    Friend WithEvents optShowresults As System.Windows.Forms.RadioButton
    Friend WithEvents optExportresults As System.Windows.Forms.RadioButton
    Friend WithEvents gbExport As System.Windows.Forms.GroupBox
    Friend WithEvents cmdExportBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportpath As System.Windows.Forms.TextBox
    Friend WithEvents lblformat As System.Windows.Forms.Label
    Friend WithEvents lblExportFormat As System.Windows.Forms.Label
    Friend WithEvents lblExportPath As System.Windows.Forms.Label
    Friend WithEvents SummaryPanel As System.Windows.Forms.Panel
    Friend WithEvents SummaryRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents imgTreeImages As System.Windows.Forms.ImageList

    Friend WithEvents PnlRepSelByReports As System.Windows.Forms.Panel
    Friend WithEvents SpCon4RepSeleByReports As System.Windows.Forms.SplitContainer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CboRepSelByreports As System.Windows.Forms.ComboBox
    Friend WithEvents trvRepSelByreports As System.Windows.Forms.TreeView
    Friend WithEvents PnlServerSelByreports As System.Windows.Forms.Panel
    Friend WithEvents SpCon5ServerSelByreports As System.Windows.Forms.SplitContainer
    Friend WithEvents trvSerSettingsByreports As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents CloseToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgServerSelByreports As System.Windows.Forms.DataGridView
    Friend WithEvents ReportName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlRefServerTimeSelByreports As System.Windows.Forms.Panel
    Friend WithEvents spconRefServerTimeSelByreports As System.Windows.Forms.SplitContainer
    Friend WithEvents trvRefServerTimeSelByreports As System.Windows.Forms.TreeView
    Friend WithEvents cmdRemoveRefServerTimeByreports As System.Windows.Forms.Button
    Friend WithEvents cmdAddRefServerTimeByreports As System.Windows.Forms.Button
    Friend WithEvents pnlCompTimeSelection As System.Windows.Forms.Panel
    Friend WithEvents spconCompTimeSelectByreports As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdAddComparedTimeByreports As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents trvCompTimeSelection As System.Windows.Forms.TreeView

End Class
