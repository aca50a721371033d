' Declares the designer-side half of a wizard form for scheduling report export tasks: the
' controls, step captions, help texts and the state fields that track the wizard's progress. The
' step captions cover report category, report, domain, server, criteria, export/print options,
' schedule, summary, users/groups and shared folders. Step-count constants give different totals
' for different report kinds. The constructor builds the controls, and Dispose releases the
' component container before handing off to the base form. Counters, Boolean flags and settings
' objects hold what the user picks from step to step.
#Region "Import Directives"
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility

Imports ARKDLLWrapper
Imports System.DirectoryServices
Imports System.Collections.Generic
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' The designer pattern requires that the base Form is constructed first and then
	''' InitializeComponent creates the controls declared below, so those control fields stay
	''' Nothing until InitializeComponent returns.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, so managed components are released
		' only then and not on the finalizer path.
		If Disposing Then
			' components can be Nothing when the form has no component that needs a container, so
			' it is checked before use.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base Dispose runs on both paths, whatever the value of Disposing.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' ToolTip1 lacks WithEvents, so no Handles clause can bind to its events.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' Fields declared WithEvents let methods attach to their events with Handles clauses;
	''' reassigning such a field moves those handlers to the new object.
	''' </summary>
	Public WithEvents cboReports As System.Windows.Forms.ComboBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents FraBottomsep As System.Windows.Forms.GroupBox
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents lblAction As System.Windows.Forms.Label
	Public WithEvents lblInfo As System.Windows.Forms.Label
	Public WithEvents fraBanner As System.Windows.Forms.Panel
	Public WithEvents UDWeek As System.Windows.Forms.NumericUpDown
	Public WithEvents UDMin As System.Windows.Forms.NumericUpDown
	Public WithEvents UDDay As System.Windows.Forms.NumericUpDown
	Public WithEvents UDMonthDay As System.Windows.Forms.NumericUpDown
	Public WithEvents DtpOnce As System.Windows.Forms.DateTimePicker
	Public WithEvents dtpStartTime As System.Windows.Forms.DateTimePicker
	''' <summary>
	''' Each of the three grids below declares its own pair of text columns.
	''' </summary>
	Public WithEvents grdDomains As System.Windows.Forms.DataGridView
	Public WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents grdServers As System.Windows.Forms.DataGridView
	Public WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents grdSummary As System.Windows.Forms.DataGridView
	Public WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents dgAccountList As System.Windows.Forms.DataGridView
#End Region

    Private Const MODULE_NAME As String = "frmArchiveExport"


    ''' <summary>
    ''' Key strings, kept in one place so every lookup uses the same text.
    ''' </summary>
    Private Const DOMAIN_REPORTS_NODE_KEY As String = "Domains"
    Private Const SERVER_REPORTS_NODE_KEY As String = "Servers Reports"
    ''' <summary>
    ''' Most step titles start with a colon and a space, so they read as suffixes to text placed in
    ''' front of them. This one and the report-category title are complete captions.
    ''' </summary>
    Private Const STEP_SELECT_REPORTTYPE As String = "Select the type of report you want to schedule."
    Private Const STEP_SELECT_REPORT As String = ": Report Selection"
    Private Const STEP_SELECT_DOMAIN As String = ": Domain Selection"
    Private Const STEP_SELECT_SERVER As String = ": Server Selection"
    Private Const STEP_SPECIFY_CRITERIA As String = ": Report Criteria (Optional)"
    Private Const STEP_SPECIFY_EXPORTOPTIONS As String = ": Export/Print Options"
    Private Const STEP_SPECIFY_SCHEDULE As String = ": Schedule Settings"
    Private Const STEP_TASK_SUMMARY As String = ": Summary"
    Private Const STEP_SELECT_ACCOUNTS As String = ": Select Users/Groups"
    Private Const STEP_SELECT_FOLDERS As String = ": Select Shared Folders"
    Private Const STEP_SELECT_REPORT_CATEGORY As String = "Select report category"


    ''' <summary>
    ''' Help texts shown with the matching step; each DESC_ constant pairs with a STEP_ title.
    ''' </summary>
    Private Const DESC_SELECT_REPORT_CATEGORY As String = "Note: The reports have been categorized based on the steps that the wizard follows for certain reports. Reports for which the steps are similar have been grouped together."

    Private Const DESC_SELECT_REPORT As String = "Select the desired report(s) using the checkboxes given below."
    Private Const DESC_SELECT_PERMISSION_REPORT As String = "Select the desired report to proceed."
    Private Const DESC_SELECT_DOMAIN As String = "For each of the following reports, please select the list of domains for which you would like to generate the report. Double-click on a Report or click Add Domains. The report for each of the selected domains will be exported as a separate file."
    Private Const DESC_SELECT_SERVER As String = "For each of the following reports, please select the list of servers for which you would like to generate the report. Double-click on a Report or click Add Servers. The report for each of the selected servers will be exported as a separate file."
    Private Const DESC_SPECIFY_CRITERIA As String = "You may specify a criteria for each of the following reports to filter data. Click Next to keep the current criteria as described under Criteria Description or click Edit Criteria to modify it."
    Private Const DESC_SPECIFY_EXPORTOPTIONS As String = "Specify Export and/or Print settings. These settings will apply to all the selected report(s)."
    ''' <summary>
    ''' A doubled quote inside a VB string literal yields one literal quote character, so the format
    ''' appears in quotes on screen.
    ''' </summary>
    Private Const DESC_SPECIFY_SCHEDULE As String = "Enter a unique task name and specify its schedule settings. For each task, a sub-folder with the task name will be created under the Export Path specified in the previous step. All selected Reports will be exported to a time-stamped folder, in the format ""yyyy-mm-dd hh.mm.ss"", under the task name folder."
    Private Const DESC_TASK_SUMMARY As String = "Click Finish to save the task details."
    Private Const DESC_SELECT_SERVER_FOR_USER_LIST As String = "Select a server to view available users and groups. Click Select Server."
    Private Const DESC_SELECT_ACCOUNTS As String = "Select the list of users and groups for which you would like to generate the permissions report. To view only a desired set of accounts, select the account type using the checkboxes given below, and then Click Refresh Accounts."
    Private Const DESC_SELECT_FOLDERS As String = "Click Add From and then select servers for which you would like to enumerate the list of available shares for selection. Click Import to import a list of UNC folder paths from a text file. You may also enter the UNC path of a folder and Click Add to add it to the list for selection. Select the shares from the enumerated list using the checkboxes. Click Edit Folder Options to modify the default properties for scanning each Folder."
    ''' <summary>
    ''' The vbCrLf concatenation splits this message across two lines; the value is still fixed when
    ''' compiled.
    ''' </summary>
    Private Const DESC_EDIT_PERMISSIONS_REPORT_TASK As String = "You cannot change the scheduled report for 'Permissions Reports' category during edit operation." & vbCrLf & _
                                                                "Click Next to proceed."
    ''' <summary>
    ''' These two texts state the selection rule for a report category: one report only, or several.
    ''' </summary>
    Private Const DESC_SELECT_ONE_REPORT As String = "Only one report may be selected in this category."
    Private Const DESC_SELECT_MULTIPLE_REPORTS As String = "More than one report may be selected in this category."

    ''' <summary>
    ''' Public, so code outside the form can read or set the task being scheduled or edited.
    ''' </summary>
    Public gTaskSettings As ScheduledTask


    Private objScheduleInfo As ScheduleInfo
    Private blnCheckTaskInfo As Boolean
    Private blnSaveExportOptions As Boolean
    Private strDefaultPrinter As String
    Private strExportFormat As String


    ''' <summary>
    ''' Standard reports take 6 steps, built-in reports take 7, and folder-permission reports take
    ''' 7; ADDITIONAL_FOLDER_PERMISSION_REPORT_STEPS adds 4 more.
    ''' </summary>
    Private Const MAXSTANDARDREPORTSTEPS As Short = 6
    Private Const MAXBUILTINREPORTSTEPS As Short = 7
    Private Const MAX_FOLDERPERMISSIONS_REPORT_STEPS As Short = 7
    Private Const MAX_SUMMARY_GRID_COLS As Short = 5

    Private Const ADDITIONAL_FOLDER_PERMISSION_REPORT_STEPS As Short = 4

    ''' <summary>
    ''' Bracketed labels that show a folder's scan scope as text.
    ''' </summary>
    Private Const SCAN_SCOPE_ALL As String = "[Full Scan]"
    Private Const SCAN_SCOPE_RESTRICTED As String = "[Restricted Scan]"

    ''' <summary>
    ''' Declared without New, so this collection, like colSharedFoldersInfo, is Nothing until it is
    ''' assigned.
    ''' </summary>
    Private colExportSettings As Collection 'ExportOption collections
    ''' <summary>
    ''' Created by field initializers, which VB runs right after MyBase.New, so both settings
    ''' objects exist before InitializeComponent.
    ''' </summary>
    Private objReportSettings As New ReportSettings
    Private objExportSettings As New ReportSettings
    ''' <summary>
    ''' Short fields are 16-bit, so indexes and counters held here top out at 32767.
    ''' </summary>
    Private iUserInputRepIdx As Short
    Private blnIgnoreKeyBoardInput As Boolean
    Private blnIgnoreReportClick As Boolean

    ''' <summary>
    ''' One-based: with MAXSTANDARDREPORTSTEPS the steps count 1 to 6, not 0 to 5.
    ''' </summary>
    Private iMaxSteps As Short 'Holds the no. of steps this report has. Index will be 1 based.
    Private iCurrentStep As Short
    ''' <summary>
    ''' Each counter has a paired Copy field, so two values of the same counter can be kept side by
    ''' side.
    ''' </summary>
    Private iDomainCounter As Short
    Private iDomainCtrCopy As Short
    Private iServerCounter As Short
    Private iServerCtrCopy As Short

    Private iSelNodeCount As Short
    Private iSelReportCtr As Short

    'Flags
    Private blnIsStandardReport As Boolean
    ''' <summary>
    ''' Boolean fields start as False, so every flag below begins cleared when the form is created.
    ''' </summary>
    Private blnIsReportLoaded As Boolean
    Private blnDomainReportSelected As Boolean
    Private blnServerReportSelected As Boolean
    Private blnReportSelChanged As Boolean
    Private blnServerReportSelChanged As Boolean
    Private blnFormActivated As Boolean
    Private blnIsDomainReport As Boolean
    Private blnIsPrintCheckAutomatic As Boolean

    ' For managing 'Permissions Reports' list selection
    Private Const PERMISSIONS_REPORT_KEY As String = "Permissions Reports"
    ''' <summary>
    ''' These flags and fields serve the report category keyed by PERMISSIONS_REPORT_KEY.
    ''' </summary>
    Private blnUsersListSelectionReportSelected As Boolean
    Private blnShareListSelectionReportSelected As Boolean
    Private blnPermisionsReportSelected As Boolean
    Private colSharedFoldersInfo As Collection
    Private blnCheckSharedFolderSelection As Boolean
    Private blnSharedFoldersLoaded As Boolean
    Private blnFormInitialized As Boolean
    ''' <summary>
    ''' Typed by mVariables.ObjectTypeEnum, so it holds only a value of that enum and starts as its
    ''' zero member.
    ''' </summary>
    Private PermReportObjectType As mVariables.ObjectTypeEnum
    Private mstrFolderUNCPathFileName As String

    ''' <summary>
    ''' WithEvents lets this form handle the processing dialog's events; the field is Nothing until
    ''' a dialog is assigned to it.
    ''' </summary>
    Private WithEvents mobjProcessingDialog As ProcessingDialog
    ''' <summary>
    ''' Like the other Boolean flags, these two start as False until set.
    ''' </summary>
    Private blnFinishClicked As Boolean
    Private blnPrintOptionAlertShown As Boolean
    Private strSelectedBuiltinReportName As String
End Class
