' Holds part of a report-export form: its scheduling and selection controls, the name of the
' chosen built-in report, and the setup of the summary grid. The summary grid is rebuilt with six
' fixed columns, and changes in the day and week combo boxes both go through the shared
' PrepareLabel routine.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.DirectoryServices
Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public WithEvents UDWeek As System.Windows.Forms.NumericUpDown
    Public WithEvents UDMin As System.Windows.Forms.NumericUpDown
    Public WithEvents UDDay As System.Windows.Forms.NumericUpDown
    Public WithEvents UDMonthDay As System.Windows.Forms.NumericUpDown
    Public WithEvents OptExportType5 As System.Windows.Forms.RadioButton
    Public WithEvents OptExportType4 As System.Windows.Forms.RadioButton
    Public WithEvents DtpOnce As System.Windows.Forms.DateTimePicker
    Public WithEvents dtpStartTime As System.Windows.Forms.DateTimePicker
    Public WithEvents grdDomains As System.Windows.Forms.DataGridView
    Public WithEvents grdServers As System.Windows.Forms.DataGridView
    Public WithEvents grdSummary As System.Windows.Forms.DataGridView
    Public WithEvents tvwReports As System.Windows.Forms.TreeView
    Public WithEvents dgAccountList As System.Windows.Forms.DataGridView
#End Region

    ''' <summary>
    ''' WithEvents lets this form handle events raised by the processing dialog it holds.
    ''' </summary>
    Private WithEvents mobjProcessingDialog As ProcessingDialog


    ''' <summary>
    ''' Reads and writes the strSelectedBuiltinReportName field directly, with no validation, so any
    ''' string, including an empty one, is stored as given.
    ''' </summary>
    Public Property SelectedBuiltinReportName() As String
        Get
            SelectedBuiltinReportName = strSelectedBuiltinReportName
        End Get
        Set(ByVal Value As String)
            strSelectedBuiltinReportName = Value
        End Set
    End Property


    Private Sub SetSummaryGridProperties()
        With grdSummary
            ' Setting the count to zero first removes any existing columns, so calling this again
            ' rebuilds exactly six columns instead of adding to the old ones.
            .ColumnCount = 0
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ColumnCount = 6
            .Columns(0).HeaderText = "Report Name"
            .Columns(1).HeaderText = "Servers/Domains"
            .Columns(2).HeaderText = "Export As"
            .Columns(3).HeaderText = "Export Folder" & vbCrLf & "(Export Path\Task Name)"
            .Columns(4).HeaderText = "Printer"
            .Columns(5).HeaderText = "E-mail"
        End With
    End Sub
    ''' <summary>
    ''' The day and week selections both call PrepareLabel, so a change in either one refreshes it
    ''' the same way.
    ''' </summary>
    Private Sub cboday_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboday.SelectedIndexChanged
        PrepareLabel()
    End Sub
    Private Sub cboWeek_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWeek.SelectedIndexChanged
        PrepareLabel()
    End Sub
End Class
