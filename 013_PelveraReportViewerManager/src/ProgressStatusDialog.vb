''' <summary>
''' Modal window shown while Main builds a report with a window or interactive export. Once shown,
''' it runs the Generate... method that belongs to the named Create... method on its source, then
''' closes.
''' </summary>
Friend Class ProgressStatusDialog
    Inherits Form

    Private _main As Main
    Private _methodName As String
    Private _sourceRecordSet As Object
    Private _sourceFilePath As String
    Private _sourceDataTable As DataTable

    Private lblStatus As Label
    Private pbStatus As ProgressBar

    Public Sub New(ByVal main As Main, ByVal methodName As String, ByVal sourceRecordSet As Object, ByVal sourceFilePath As String, ByVal sourceDataTable As DataTable)
        _main = main
        _methodName = methodName
        _sourceRecordSet = sourceRecordSet
        _sourceFilePath = sourceFilePath
        _sourceDataTable = sourceDataTable
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        lblStatus = New Label
        pbStatus = New ProgressBar
        SuspendLayout()
        lblStatus.Text = "Generating the report, please wait..."
        lblStatus.SetBounds(12, 12, 336, 20)
        pbStatus.Style = ProgressBarStyle.Marquee
        pbStatus.SetBounds(12, 40, 336, 20)
        Controls.Add(lblStatus)
        Controls.Add(pbStatus)
        ClientSize = New Size(360, 74)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = _main.ReportGenerator.ComponentName
        ResumeLayout(False)
    End Sub

    Private Sub ProgressStatusDialog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            Refresh()
            Select Case _methodName
                Case "CreateReportUsingDataTable"
                    _main.GenereateReportDefinitionUsingDataTable(_sourceDataTable)
                Case "CreateReportUsingXmlFile"
                    _main.GenereateReportDefinitionUsingXmlFile(_sourceFilePath)
                Case "CreateReportUsingCsvFile"
                    _main.GenereateReportDefinitionUsingCsvFile(_sourceFilePath)
                Case "CreateReportUsingRecordSet"
                    _main.GenereateReportDefinitionUsingRecordSet(_sourceRecordSet)
            End Select
        Finally
            _sourceRecordSet = Nothing
            Close()
        End Try
    End Sub

End Class
