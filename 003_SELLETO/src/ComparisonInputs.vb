Option Strict Off
Option Explicit On
''' <summary>
''' What frmArchiveComparisonwizard hands to frmComparison: the reference archive folder, the
''' archive folders compared with it, the reports (CSV file names without extension) to compare
''' and the folder the results are exported to.
''' </summary>
Public Class ComparisonInputs
    Public ReferenceArchive As String = String.Empty
    Public CompareArchive As New List(Of String)
    Public Absolutereports As New List(Of String)
    Public Exportpath As String = String.Empty
End Class
