' Declares the designer half of a Windows Forms dialog: a constructor that builds the controls, a
' Dispose override that releases the component container, and the Public WithEvents control
' fields. It also declares private fields for step counts, counters, flags, tooltip text and
' report settings, which the members of the partial class share. Option Explicit On requires every
' variable to be declared.
Option Explicit On

Imports SELLETO.mVariables
Imports SELLETO.mErrorHandler

Imports SELLETO.ARKCommonFunctions
Imports VB = Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmARKBuiltinReport
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' MyBase.New runs first so the base Form is constructed before InitializeComponent creates the
    ''' controls and assigns them to the fields below.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The component container is disposed only on an explicit Dispose call (Disposing is
        ' True), never during finalization, and is skipped when it is Nothing; MyBase.Dispose
        ' always runs last.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' With WithEvents, methods can attach to these controls through Handles clauses, and assigning
	''' a different control to a field moves those handlers onto it.
	''' </summary>
	Public WithEvents Frame11 As System.Windows.Forms.GroupBox
	Public WithEvents cmdRefresh As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents Frame10 As System.Windows.Forms.GroupBox
    Public WithEvents cmdPreview As System.Windows.Forms.Button
	Public WithEvents cmdExport As System.Windows.Forms.Button
    Public WithEvents ImgListTvw As System.Windows.Forms.ImageList
	Public WithEvents cmdImportFolderUNCPathFromFile As System.Windows.Forms.Button
    Public WithEvents chkHideIdenticalPermissions As System.Windows.Forms.CheckBox
	Public WithEvents chkSelectAllFolders As System.Windows.Forms.CheckBox
	Public WithEvents cmdEditFolderSettings As System.Windows.Forms.Button
	Public WithEvents txtFolderPath As System.Windows.Forms.TextBox
	Public WithEvents cmdAddFolder As System.Windows.Forms.Button
    Public WithEvents lvwFolders As System.Windows.Forms.ListView
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents frFolders As System.Windows.Forms.Panel
	Public WithEvents txtCurrentlyProcessedFolderName As System.Windows.Forms.TextBox
	Public WithEvents txtStatus As System.Windows.Forms.TextBox
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents frStatus As System.Windows.Forms.Panel
	Public WithEvents frSettings As System.Windows.Forms.Panel
    ''' <summary>
    ''' These grid columns are Friend rather than Public, so only code in this assembly can reach
    ''' them.
    ''' </summary>
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    'End of the Windows Form Designer generated code

#End Region

	Private strTip1 As String
	Private strTip2 As String
	Private strTip3 As String

	''' <summary>
	''' This text is fixed as a constant, while strTip1 to strTip3 can change at run time.
	''' </summary>
	Private Const ReportTip1 As String = "You can either generate the report across domains by selecting All Domains or for a specific domain"
	''' <summary>
	''' Short fields start at 0. VB checks integer overflow by default, so raising one past 32767
	''' throws OverflowException instead of wrapping.
	''' </summary>
	Private iMaxSteps As Short
	Private iCurrentStep As Short
    ''' <summary>
    ''' Dim at class level makes these fields Private, and both flags start as False.
    ''' </summary>
    Dim blnIsFromNodeClick As Boolean
    Dim blnIsFromKeyBoard As Boolean
	Private iSelNodeCount As Short
	Private iCriteria1Cnt As Short
	Private iCriteria2Cnt As Short
	Private iDomainCounter As Short
	Private iDomainCtrCopy As Short
	Private iServerCounter As Short
	Private iServerCtrCopy As Short

	Private blnOnlyDomainReport As Boolean
	Private MbHasPrinter As Boolean
	Private mbRefresh As Boolean

	Private Const SHARES_NODE As String = "shares"
	Private Const DC_NODE As String = "dc"
	Private Const MAX_DC_SERVERS As Short = 1
	Private Const ReportTip2 As String = "Select one or more server(s) to enumerate the shared folders and a server to view all the user/group accounts available."

	''' <summary>
	''' A VB Collection is 1-based and stays Nothing until assigned, so any member call before New
	''' Collection throws NullReferenceException.
	''' </summary>
	Private colSharedFoldersInfo As Collection
    Private strPrevSelectedReport As String
	Private PermReportObjectType As ObjectTypeEnum
	Private blnShowFilePermWarnMsg As Boolean
	Private mstrFolderUNCPathFileName As String
	'UPGRADE_NOTE: Object mobjProcessingDialog may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
    ''' <summary>
    ''' These three Dim fields are Private and start as Nothing.
    ''' </summary>
    Dim mstrReportHeaderName As String
    Dim mstrReportViewerSQLQuery As String

    Dim mstrReportDBName As String
End Class
