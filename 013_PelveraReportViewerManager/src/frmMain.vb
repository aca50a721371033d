''' <summary>
''' The report viewer window: a toolbar and the viewer control that shows the report Main loads.
''' Closing it releases the report through Main.FinalCleanup.
''' </summary>
Friend Class frmMain
    Inherits Form

    Private _main As Main

    Friend WithEvents tsMain As ToolStrip
    Friend WithEvents tsMainSepReportSettings As ToolStripSeparator
    Friend WithEvents tsMainbtnReportSettings As ToolStripButton
    Friend WithEvents rvMain As Microsoft.Reporting.WinForms.ReportViewer

    Public Sub New(ByVal main As Main)
        _main = main
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        tsMain = New ToolStrip
        tsMainSepReportSettings = New ToolStripSeparator
        tsMainbtnReportSettings = New ToolStripButton
        rvMain = New Microsoft.Reporting.WinForms.ReportViewer
        SuspendLayout()

        tsMainbtnReportSettings.Name = "tsMainbtnReportSettings"
        tsMainbtnReportSettings.Text = "Report Settings"
        tsMainbtnReportSettings.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsMainSepReportSettings.Name = "tsMainSepReportSettings"
        tsMain.Name = "tsMain"
        tsMain.Items.AddRange(New ToolStripItem() {tsMainSepReportSettings, tsMainbtnReportSettings})

        rvMain.Name = "rvMain"
        rvMain.Dock = DockStyle.Fill

        Controls.Add(rvMain)
        Controls.Add(tsMain)
        Name = "frmMain"
        ClientSize = New Size(800, 600)
        StartPosition = FormStartPosition.CenterScreen
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        _main.FinalCleanup()
    End Sub

End Class
