Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports ARKManager70.MSEntMgr
Imports ARKManager70.MSGrpMgr
Imports ARKManager70.MSNodeMgr
Imports ARKManager70.MSShareMgr
Imports ARKUtilities

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmArchiveExport
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' DebuggerNonUserCode makes the debugger step over this designer code unless Just My Code is
	''' turned off.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		' The base Form must be built before InitializeComponent creates and adds controls. Until
		' InitializeComponent returns, every WithEvents control field is Nothing.
		MyBase.New()
		InitializeComponent()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Managed members are released only on an explicit Dispose. On the finalizer path
		' (Disposing False) other managed objects may already be finalized, so they are left
		' alone.
		If Disposing Then
			' components stays Nothing when the designer put nothing in the container, so it is
			' tested before Dispose.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Called on both paths so the base Form always releases its window handle and its own
		' resources.
		MyBase.Dispose(Disposing)
	End Sub

	''' <summary>
	''' Container for designer-created components that need disposing. It is released in Dispose.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Public rather than Friend, so code outside this assembly that holds the form can reach it.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents optSelectScanProfile As System.Windows.Forms.RadioButton
	Friend WithEvents optSelectServer As System.Windows.Forms.RadioButton
	Friend WithEvents cboSavedProfiles As System.Windows.Forms.ComboBox
	Friend WithEvents cmdEditProfile As System.Windows.Forms.Button
	Friend WithEvents cmdNewProfile As System.Windows.Forms.Button
	Friend WithEvents cmdDomainList2 As System.Windows.Forms.Button
	Friend WithEvents txtUsersListServerName As System.Windows.Forms.TextBox
	Friend WithEvents lblServerName As System.Windows.Forms.Label
	Friend WithEvents lblProfileName As System.Windows.Forms.Label
	Friend WithEvents txttoaddress As System.Windows.Forms.RichTextBox
	Friend WithEvents cmdAdditionalSettings As System.Windows.Forms.Button
	Friend WithEvents cmdcheckname As System.Windows.Forms.Button
	Friend WithEvents chkcompress As System.Windows.Forms.CheckBox
	Friend WithEvents cbofileformat As System.Windows.Forms.ComboBox
	Friend WithEvents lblexportformat As System.Windows.Forms.Label
	Friend WithEvents lbltoaddress As System.Windows.Forms.Label
	Friend WithEvents chkemail As System.Windows.Forms.CheckBox

#Region "Auto-Gen'd Members"
	Private blnCheckTaskInfo As Boolean
	'gTaskSettings object is made Public so that it can be accessed from
	'other forms like frmArchiveExportTaskSummary
	Public gTaskSettings As ScheduledTask
    Private blnSaveExportOptions As Boolean
    Private strDefaultPrinter As String 'variable to store default printer
    Private strExportFormat As String = "Archive" 'variable to store export format of file
    ''' <summary>
    ''' Step count for standard reports. Keep it in step with the number of wizard panels a standard
    ''' report walks through.
    ''' </summary>
    Private Const MAXSTANDARDREPORTSTEPS As Short = 6
    ''' <summary>
    ''' One more step than standard reports, matching the extra step listed under builtin reports
    ''' below.
    ''' </summary>
    Private Const MAXBUILTINREPORTSTEPS As Short = 7
    ''' <summary>
    ''' Step count for the Folder Permissions path. It happens to equal the builtin count, but the
    ''' two are separate constants and can change independently.
    ''' </summary>
    Private Const MAX_FOLDERPERMISSIONS_REPORT_STEPS As Short = 7
    Private Const MAX_SUMMARY_GRID_COLS As Short = 6
    Private Const ADDITIONAL_FOLDER_PERMISSION_REPORT_STEPS As Short = 4
    ''' <summary>
    ''' Bracketed label text. The two values must stay different from each other to keep full and
    ''' restricted scans apart wherever they are compared.
    ''' </summary>
    Private Const SCAN_SCOPE_ALL As String = "[Full Scan]"
    Private Const SCAN_SCOPE_RESTRICTED As String = "[Restricted Scan]"
    ''' <summary>
    ''' Unlike objReportSettings, this is declared without New, so it stays Nothing until code
    ''' assigns a Collection. Touching it earlier throws NullReferenceException.
    ''' </summary>
    Private colExportSettings As Collection
    ''' <summary>
    ''' As New makes this object when the form is constructed, so it is never Nothing before first
    ''' use. It is a separate instance from objExportSettings, and changes to one do not show in the
    ''' other.
    ''' </summary>
    Private objReportSettings As New ReportSettings
    Private objExportSettings As New ReportSettings
    Private Const MODULE_NAME As String = "SELLETO-frmArchiveExport"
    ''' <summary>
    ''' Node key text. Changing it changes the key that any node lookup by this constant relies on.
    ''' </summary>
    Private Const DOMAIN_REPORTS_NODE_KEY As String = "Domains"
    Private Const SERVER_REPORTS_NODE_KEY As String = "Servers Reports"
    ''' <summary>
    ''' Unlike the step captions, this is a complete sentence with no leading ": ".
    ''' </summary>
    Private Const STEP_SELECT_REPORTTYPE As String = "Select the type of report you want to schedule."
    'steps of standard reports
    Private Const STEP_SELECT_REPORT As String = ": Report Selection"
    Private Const STEP_SELECT_DOMAIN As String = ": Domain Selection"
    Private Const STEP_SELECT_SERVER As String = ": Server Selection"
    Private Const STEP_SPECIFY_CRITERIA As String = ": Report Criteria (Optional)"
    Private Const STEP_SPECIFY_EXPORTOPTIONS As String = ": Delivery Options"
    Private Const STEP_SPECIFY_SCHEDULE As String = ": Schedule Settings"
    Private Const STEP_TASK_SUMMARY As String = ": Summary"
    'steps of builtin reports
    'Below steps are extra in builtin reports
    Private Const STEP_SELECT_ACCOUNTS As String = ": User/Group Selection"
    'steps of Folder Permission Reports
    Private Const STEP_SELECT_FOLDERS As String = ": Shared Folder Selection"
    ' Step descriptions
    Private Const STEP_SELECT_REPORT_CATEGORY As String = "Select report category"
    Private Const DESC_SELECT_REPORT_CATEGORY As String = "Note: The reports have been categorized based on the steps that the wizard follows for certain reports. Reports for which the steps are similar have been grouped together."
    Private Const DESC_SELECT_REPORT As String = "Select the desired report(s) using the checkboxes given below."
    Private Const DESC_SELECT_PERMISSION_REPORT As String = "Select the desired report to proceed."
    Private Const DESC_SELECT_DOMAIN As String = "For each of the following reports, please select the list of domains for which you would like to generate the report. Double-click on a Report or click Add Domains. The report for each of the selected domains will be exported as a separate file."
    Private Const DESC_SELECT_SERVER As String = "For each of the following reports, please select the list of servers for which you would like to generate the report. Double-click on a Report or click Add Servers. The report for each of the selected servers will be exported as a separate file."
    Private Const DESC_SPECIFY_CRITERIA As String = "You may specify a criteria for each of the following reports to filter data. Click Next to keep the current criteria as described under Criteria Description or click Edit Criteria to modify it."
    ''' <summary>
    ''' The doubled quotes inside the literal produce one quote character each in the shown text.
    ''' The date pattern here is only text for the user, not a format string.
    ''' </summary>
    Private Const DESC_SPECIFY_EXPORTOPTIONS As String = " Select the report delivery options. You can Export the reports using the options below. In case of export option, for each task, a sub-folder with the task name will be created under the specified export path. All selected reports will be exported to a time-stamped folder in the format ""yyyy-mm-dd hh.mm.ss"" under the task name folder."
    Private Const DESC_SPECIFY_SCHEDULE As String = "Enter a unique task name and specify its schedule settings. "
    Private Const DESC_TASK_SUMMARY As String = "Click Finish to save the task details."
    Private Const DESC_SELECT_SERVER_FOR_USER_LIST As String = "Select a server to view available users and groups. Click Select Server."
    'Built in reports specific step descriptions
    Private Const DESC_SELECT_ACCOUNTS As String = "Select the list of users and groups for which you would like to generate the permissions report. To view only a desired set of accounts, select the account type using the checkboxes given below and then click Refresh Accounts."
    'Folder permission report specific step descriptions
    Private Const DESC_SELECT_FOLDERS As String = "Click Add From and then select servers for which you would like to enumerate the list of available shares for selection. Click Import to import a list of UNC folder paths from a text file. You may also enter the UNC path of a folder and Click Add to add it to the list for selection. Select the shares from the enumerated list using the checkboxes. Click Edit Folder Options to modify the default properties for scanning each Folder."
    ''' <summary>
    ''' vbNewLine splits this message over two lines when shown.
    ''' </summary>
    Private Const DESC_EDIT_PERMISSIONS_REPORT_TASK As String = "You cannot change the scheduled report for 'Permissions Reports' category during edit operation." & vbNewLine & "Click Next to proceed."
    ''' <summary>
    ''' This and the next message are alternatives. Only one of them applies to a given category.
    ''' </summary>
    Private Const DESC_SELECT_ONE_REPORT As String = "Only one report may be selected in this category."
    Private Const DESC_SELECT_MULTIPLE_REPORTS As String = "More than one report may be selected in this category."
    ''' <summary>
    ''' Nothing until a ScheduleInfo is assigned.
    ''' </summary>
    Private objScheduleInfo As ScheduleInfo
    ''' <summary>
    ''' Short, so it holds indexes up to 32767.
    ''' </summary>
    Private iUserInputRepIdx As Short 'variable which keeps track of listview item on which user clicked or right-clicked
    Private blnIgnoreKeyBoardInput As Boolean 'variable used to identify that Click or Double click action is invoked by keyboard
    Private blnIgnoreReportClick As Boolean 'this variable is used to control the execution of click event of Reports Treeview
    ''' <summary>
    ''' Holds one of the MAX*STEPS constants below. It is Short like them, so comparing it with
    ''' iCurrentStep needs no conversion.
    ''' </summary>
    Private iMaxSteps As Short 'Update: It is assigned MAXSTEPS based upon the report type selected.
    ''' <summary>
    ''' Short like iMaxSteps. It starts at 0 until set, since numeric fields default to zero.
    ''' </summary>
    Private iCurrentStep As Short
    'Variable to Track the current number of domains added for the Selected Reports
    Private iDomainCounter As Short
    Private iDomainCtrCopy As Short
    'Variable to Track the current number of servers added for the Selected Reports
    Private iServerCounter As Short
    Private iServerCtrCopy As Short
    Private iSelNodeCount As Short
    'Variable used for Selected reports list
    Private iSelReportCtr As Short
    'Variable used to identify whether the report selected in Treeview is standard or builtin
    Private blnIsStandardReport As Boolean
    'variable used for setting TagData for Report Node in Drill down treeview
    Private blnIsReportLoaded As Boolean
    Private blnDomainReportSelected As Boolean
    Private blnServerReportSelected As Boolean
    ' Limit more reports to servers
    Private blnReportSelChanged As Boolean
    Private blnServerReportSelChanged As Boolean
    ''' <summary>
    ''' Boolean fields start False, so code that tests this sees False until it is set explicitly.
    ''' </summary>
    Private blnFormActivated As Boolean
    Private blnIsDomainReport As Boolean
    'Multi-select Folder Permissions Report
    Private Const PERMISSIONS_REPORT_KEY As String = "Permissions Reports"
    Private blnUsersListSelectionReportSelected As Boolean
    Private blnShareListSelectionReportSelected As Boolean
    Private blnPermisionsReportSelected As Boolean
    'Variable used to store shared folders information
    Private colSharedFoldersInfo As Collection
    Private blnCheckSharedFolderSelection As Boolean
    Private blnSharedFoldersLoaded As Boolean
    ''' <summary>
    ''' Starts False, like every Boolean field here.
    ''' </summary>
    Private blnFormInitialized As Boolean
    ''' <summary>
    ''' Created by the field initializer, so it already exists when InitializeComponent runs. Field
    ''' initializers run after MyBase.New and before the rest of the constructor body. One instance
    ''' serves this form for its whole life.
    ''' </summary>
    Private objadditonalsettings As New frmAdditionalMailSettings
    'Variable used to store permissions report object type
    Private PermReportObjectType As mVariables.ObjectTypeEnum
    ' Variable to keep track of check/uncheck of printer option
    Private blnIsPrintCheckAutomatic As Boolean
    Private mstrFolderUNCPathFileName As String
    ''' <summary>
    ''' Dim at class level is Private. WithEvents ties any Handles mobjProcessingDialog handlers to
    ''' whatever object is assigned here. Assigning Nothing detaches them, and replacing the object
    ''' moves them to the new one.
    ''' </summary>
    Dim WithEvents mobjProcessingDialog As ProcessingDialog
    ''' <summary>
    ''' Starts False. It stays False until code sets it.
    ''' </summary>
    Private blnFinishClicked As Boolean
    Private blnPrintOptionAlertShown As Boolean
    Private strSelectedBuiltinReportName As String

#End Region 'Auto-Gen'd Members
End Class
