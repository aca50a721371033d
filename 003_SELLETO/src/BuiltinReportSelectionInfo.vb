Option Strict Off
Option Explicit On
''' <summary>
''' One built-in report run: mdiARK fills the report and category, the wizard (frmBRWizard or
''' frmBRWizardForPermission) fills the targets and clears IsDialogCancelled, and frmBuiltinReport
''' collects and shows the report from it.
''' </summary>
Public Class BuiltinReportSelectionInfo
    ''' <summary>
    ''' The report's title, e.g. "List of Windows Servers".
    ''' </summary>
    Public ReportName As String = String.Empty
    ''' <summary>
    ''' The report's ID, e.g. "Report3".
    ''' </summary>
    Public ReportKey As String = String.Empty
    Public ReportCategory As String = String.Empty
    Public IspermissionReport As Boolean
    Public IsDialogCancelled As Boolean = True
    ''' <summary>
    ''' Domains, servers ("\\NAME"), groups (with their two-letter type prefix) and shared folders
    ''' ("\\SERVER\share") as ARKManager70.Reports.Collect takes them; Nothing when not used.
    ''' </summary>
    Public Domains() As Object
    Public Servers() As Object
    Public Groups() As Object
    Public SharedFolders() As Object
    ''' <summary>
    ''' The checked report criteria, stored in tblReportConfig as Name (first list) and Detail
    ''' (second list) before each collection.
    ''' </summary>
    Public Criteria1() As Object
    Public Criteria2() As Object
End Class
