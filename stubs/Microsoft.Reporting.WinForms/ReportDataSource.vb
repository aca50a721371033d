' Stand-in for Microsoft.Reporting.WinForms.ReportDataSource, Warning and CreateStreamCallback
' (the report viewer is not served here): only the members that
' Pelvera.ReportViewer.Manager calls.

''' <summary>
''' A named data source of a report; Value is the DataTable whose rows the report shows.
''' </summary>
Public Class ReportDataSource
    Public Property Name As String
    Public Property Value As Object

    Public Sub New(ByVal name As String, ByVal dataSourceValue As Object)
        Me.Name = name
        Me.Value = dataSourceValue
    End Sub
End Class

''' <summary>
''' A warning raised while rendering. This stand-in raises none, so it has no members.
''' </summary>
Public Class Warning
End Class

''' <summary>
''' Asked by Render for the stream of each page it writes.
''' </summary>
Public Delegate Function CreateStreamCallback(ByVal name As String, ByVal extension As String, ByVal encoding As Encoding, ByVal mimeType As String, ByVal willSeek As Boolean) As Stream
