' Stand-in for the Microsoft.Reporting.WinForms.ReportViewer control (the report viewer is a
' renderer that is not served here): only the members that Pelvera.ReportViewer.Manager calls.
' It shows the report's data table in a read-only grid.

Public Class ReportViewer
    Inherits UserControl

    Private _localReport As New LocalReport
    Private ReadOnly _grid As New DataGridView

    Public Sub New()
        _grid.Dock = DockStyle.Fill
        _grid.ReadOnly = True
        _grid.AllowUserToAddRows = False
        Controls.Add(_grid)
    End Sub

    Public ReadOnly Property LocalReport() As LocalReport
        Get
            Return _localReport
        End Get
    End Property

    ''' <summary>
    ''' Drops the loaded definition and data sources and empties the grid.
    ''' </summary>
    Public Sub Reset()
        _localReport.Dispose()
        _localReport = New LocalReport
        _grid.DataSource = Nothing
    End Sub

    Public Sub RefreshReport()
        _grid.DataSource = _localReport.GetReportTable()
    End Sub

    ''' <summary>
    ''' Rendering here is done at once, so there is never anything to cancel.
    ''' </summary>
    Public Function CancelRendering(ByVal millisecondsTimeout As Integer) As Boolean
        Return True
    End Function

End Class
