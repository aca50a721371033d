' Declares the controls and working state of a Windows Forms wizard that compares archives,
' through either a date path or a reports path. Field initializers create the lists, the
' dictionary and the helper dialogs when the form object is built. The constructor then calls
' InitializeComponent to build the controls, and Dispose releases the component container before
' handing off to the base form.
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets other code in the assembly reach these controls and lets handlers
    ''' attach to them with Handles clauses.
    ''' </summary>
    Friend WithEvents spCon3ByArchives As System.Windows.Forms.SplitContainer
    Friend WithEvents lstRefArchiveNameSelectionByArchives As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents trvReportlistRefSeleByArchives As System.Windows.Forms.TreeView
    Friend WithEvents ToolStripReports As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TlbutHide As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolstripShowReport As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolstripShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents spcontComparebyArchiveSeleItems As System.Windows.Forms.SplitContainer
    Friend WithEvents ChkSelallCompSelByArchives As System.Windows.Forms.CheckBox
    Friend WithEvents lstvArchiveNameCompSelByArchives As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents trvReportListCompSelByArchives As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

#Region "Intialize"
    Public Const MODULE_NAME As String = "SELLETO-frmArchiveComparisonwizard"
    ''' <summary>
    ''' The step counter starts at 1, and the two limits below are fixed at 5 and 7.
    ''' </summary>
    Dim Currentstep As Integer = 1
    Dim Max_STEPS_DATE As Integer = 5
    Dim Max_STEPS_REPORTS As Integer = 7
    ''' <summary>
    ''' These lists start empty, never Nothing, so code can add to them or count them without a null
    ''' check.
    ''' </summary>
    Dim referencereports As New List(Of String) 'Contains the Reference Report names
    Dim comparedArchives As New List(Of String) 'Contains the arhcive names to be compared
    Dim Absoluteereportlist As New List(Of String)
    Dim Invalidreportlist As New List(Of String)
    Dim referencearhive As String = String.Empty
    Dim _tempreferencearchive As String = String.Empty
    Dim ValidComparedarchives As New List(Of String)
    Dim validpathlist As New List(Of String)
    Dim tempreportlist As New List(Of String)
    Dim _tempreferencearchive_byreports As String = String.Empty
    Dim referencearchive_byreports As String = String.Empty
    Dim ValidComparedarchives_byreports As New List(Of String)
    ''' <summary>
    ''' Field initializers run before the constructor body, so these dialog objects exist before
    ''' InitializeComponent creates any control.
    ''' </summary>
    Dim objProcessingDlg As New ProcessingDialog
    Dim _Itemtoload As String = String.Empty
    Dim _validreportlist As New List(Of String)

    ''' <summary>
    ''' Because the field is WithEvents, any handler declared with Handles on it stays attached when
    ''' a new instance is assigned.
    ''' </summary>
    Private WithEvents objProgressDlg As New frmServerSelection

    Private WithEvents objtimeperiodselection As New frmTimePeriodSelectionByreports
    Private _isUserInput As Boolean = False
    Private _InvalidServerList As New List(Of String)
    Dim InvalidReferenceReportList As New List(Of String)
    Dim _showInvalidreportgroup As Boolean = False
    Dim commondictionary As New Dictionary(Of String, String)
#End Region

    ''' <summary>
    ''' InitializeComponent must run here; without it every control field above stays Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is only touched on an explicit Dispose, not during finalization, and
            ' it may be Nothing when the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
