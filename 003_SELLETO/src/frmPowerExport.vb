Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkcompress As System.Windows.Forms.CheckBox
    Friend WithEvents cbofileformat As System.Windows.Forms.ComboBox
    Friend WithEvents lblexportformat As System.Windows.Forms.Label
    Friend WithEvents lbltoaddress As System.Windows.Forms.Label
    Friend WithEvents chkemail As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAdditionalSettings As System.Windows.Forms.Button
    Friend WithEvents cmdcheckname As System.Windows.Forms.Button
    Friend WithEvents txttoaddress As System.Windows.Forms.RichTextBox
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
    Friend WithEvents txtSpecifyAccountName As System.Windows.Forms.TextBox
    Friend WithEvents lblSpecifyAccountName As System.Windows.Forms.Label
    Friend WithEvents chkUsethisEnum As System.Windows.Forms.CheckBox
    Friend WithEvents cmdInfoHelp As System.Windows.Forms.Button
    Friend WithEvents cmdSpecifyAccountName As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmdEditAccountProf As System.Windows.Forms.Button
    Friend WithEvents cmdNewAccountProf As System.Windows.Forms.Button
    Friend WithEvents cboSavedAccProfile As System.Windows.Forms.ComboBox
    Friend WithEvents optProfUserGroup As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents lblEvalMsg As Label
#End Region 

#Region "Constants"
    ''' <summary>
    ''' This holds the class name as a literal, so renaming the class does not change it.
    ''' </summary>
    Private Const MODULE_NAME As String = "frmPowerExport"

    ''' <summary>
    ''' TreeNodeCollection key lookups ignore case, so a key that differs only in case finds the
    ''' same node. Apart from case, the text must match character for character, including the space
    ''' in "Servers Reports".
    ''' </summary>
    Private Const DOMAIN_REPORTS_NODE_KEY As String = "Domains"
    Private Const SERVER_REPORTS_NODE_KEY As String = "Servers Reports"

    ''Constants for steps in the PowerReporter Wizard
    Private Const STEP_SELECT_REPORTTYPE As String = "Select the type of report you want to schedule."
    ''' <summary>
    ''' Each step caption starts with ": ", so it reads as a suffix to text placed before it rather
    ''' than as a standalone title.
    ''' </summary>
    Private Const STEP_SELECT_REPORT As String = ": Report Selection"
    Private Const STEP_SELECT_DOMAIN As String = ": Domain Selection"
    Private Const STEP_SELECT_SERVER As String = ": Server Selection"
    Private Const STEP_SPECIFY_CRITERIA As String = ": Report Criteria (Optional)"
    Private Const STEP_SPECIFY_EXPORTOPTIONS As String = ": Delivery Options"
    Private Const STEP_SPECIFY_SCHEDULE As String = ": Schedule Settings"
    Private Const STEP_TASK_SUMMARY As String = ": Summary"

    '' Constants used while displaying different user selection steps for permissions reporting - starts.
    Private Const STEP_SELECT_ACCOUNTS As String = ": User/Group Selection"
    Private Const STEP_SELECT_FOLDERS As String = ": Shared Folder Selection"
    '' Constants used while displaying different user selection steps for permissions reporting - ends.

    ''Constants for textual description of steps in the PowerReporter Wizard
    Private Const STEP_SELECT_REPORT_CATEGORY As String = "Select report category"
    Private Const DESC_SELECT_REPORT_CATEGORY As String = _
     "Note: The reports have been categorized based on the steps that the wizard follows for certain " & _
     "reports. Reports for which the steps are similar have been grouped together."

    Private Const DESC_SELECT_REPORT As String = _
     "Select the desired report(s) using the checkboxes given below."

    '' Constants used in the steps displayed within Shared Folder Permissions report task
    Private Const DESC_SELECT_PERMISSION_REPORT As String = _
     "Select the desired report to proceed."

    ''' <summary>
    ''' The text names the "Add Domains" caption and promises a separate file per domain. Neither is
    ''' tied to this string, so changing the button or the export behaviour leaves this text out of
    ''' date.
    ''' </summary>
    Private Const DESC_SELECT_DOMAIN As String = _
     "For each of the following reports, please select the list of domains for which you " & _
     "would like to generate the report. Double-click on a Report or click Add Domains. " & _
     "The report for each of the selected domains will be exported as a separate file."

    ''' <summary>
    ''' The text names the "Add Servers" caption and promises a separate file per server. Neither is
    ''' tied to this string, so a change to either must be repeated here by hand.
    ''' </summary>
    Private Const DESC_SELECT_SERVER As String = _
     "For each of the following reports, please select the list of servers for which you " & _
     "would like to generate the report. Double-click on a Report or click Add Servers. " & _
     "The report for each of the selected servers will be exported as a separate file."

    Private Const DESC_SPECIFY_CRITERIA As String = _
     "You may specify a criteria for each of the following reports to filter data. " & _
     "Click Next to keep the current criteria as described under Criteria Description " & _
     "or click Edit Criteria to modify it."

    ''' <summary>
    ''' The leading space is part of the text. Each doubled quote yields one literal quote mark, so
    ''' the format appears to the user as "yyyy-mm-dd hh.mm.ss" in quotes. This string only
    ''' describes the folder layout and does not produce it.
    ''' </summary>
    Private Const DESC_SPECIFY_EXPORTOPTIONS As String = _
     " Select the report delivery options. You can Export, E-mail and Print the reports using " _
     & "the options below. In case of export option, for each task, a sub-folder with the task " _
     & "name will be created under the specified export path. All selected reports will be exported " _
     & "to a time-stamped folder in the format ""yyyy-mm-dd hh.mm.ss"" under the task name folder."

    Private Const DESC_SPECIFY_SCHEDULE As String = _
     "Enter a unique task name and specify its schedule settings. "

    Private Const DESC_TASK_SUMMARY As String = _
     "Click Finish to save the task details."

    '' Constants used in the steps displayed within Shared Folder Permissions report task - starts.
    Private Const DESC_SELECT_SERVER_FOR_USER_LIST As String = _
     "Select a server or a Scan Profile (Computers) or a Scan Profile (Users/Groups) to retrieve available users and groups from."

    Private Const DESC_SELECT_SERVER_FOR_USER_LIST1 As String = _
     "Select a server to view available users and groups. Click Select Server."

    Private Const DESC_SELECT_ACCOUNTS As String = _
     "Select the list of users and groups for which you would like to generate the " & _
     "permissions report. To view only a desired set of accounts, select the account type " & _
     "using the checkboxes given below and then click Refresh Accounts."

    ''' <summary>
    ''' The captions quoted here (Add From, Import, Add, Edit Folder Options) are plain text, not
    ''' references to the buttons, so renaming a button does not update them.
    ''' </summary>
    Private Const DESC_SELECT_FOLDERS As String = _
     "Click Add From and then select servers for which you would like to enumerate the list of " & _
     "available shares for selection. Click Import to import a list of UNC folder paths from a " & _
     "text file. You may also enter the UNC path of a folder and Click Add to add it to the list for selection. " & _
     "Select the shares from the enumerated list using the checkboxes. " & _
     "Click Edit Folder Options to modify the default properties for scanning each Folder."

    '' Constants used in the steps displayed within Shared Folder Permissions report task - ends.

    '' Constants used while displaying different user selection steps for Edit permissions report task - starts.
    Private Const DESC_EDIT_PERMISSIONS_REPORT_TASK As String = "You cannot change the scheduled report " _
    & "for 'Permissions Reports' category during edit operation." & vbCrLf _
    & "Click Next to proceed."

    Private Const DESC_SELECT_ONE_REPORT As String = _
        "Only one report may be selected in this category."

    Private Const DESC_SELECT_MULTIPLE_REPORTS As String = _
        "More than one report may be selected in this category."

#End Region

#Region "Variable Declarations"

    ''Variable public to the form, to store report settings for scheduling
    Public gTaskSettings As ScheduledTask

    ''Private variable to store the schedule info
    Private objScheduleInfo As ScheduleInfo
    ''' <summary>
    ''' Boolean fields start False and Short fields start 0, so they need no explicit reset when the
    ''' form is constructed.
    ''' </summary>
    Private blnCheckTaskInfo As Boolean
    Private blnSaveExportOptions As Boolean
    ''' <summary>
    ''' String fields start as Nothing, and members such as Length throw NullReferenceException
    ''' until a value is assigned. VB's = "" comparison treats Nothing as equal to an empty string.
    ''' </summary>
    Private strDefaultPrinter As String
    Private strExportFormat As String

    Private Const MAXSTANDARDREPORTSTEPS As Short = 6
    Private Const MAXBUILTINREPORTSTEPS As Short = 7

    Private Const MAX_FOLDERPERMISSIONS_REPORT_STEPS As Short = 7
    Private Const MAX_SUMMARY_GRID_COLS As Short = 6
    Private Const ADDITIONAL_FOLDER_PERMISSION_REPORT_STEPS As Short = 4

    Private Const SCAN_SCOPE_ALL As String = "[Full Scan]"
    Private Const SCAN_SCOPE_RESTRICTED As String = "[Restricted Scan]"

    ''' <summary>
    ''' This field is Nothing until a collection is assigned. A Microsoft.VisualBasic.Collection is
    ''' indexed from 1, its string keys ignore case, and adding a key that already exists throws
    ''' ArgumentException.
    ''' </summary>
    Private colExportSettings As Collection
    Private objReportSettings As ReportSettings
    Private objExportSettings As ReportSettings

    ''' <summary>
    ''' Dim at class level declares a Private field, so this has the same access as the Private
    ''' fields around it.
    ''' </summary>
    Dim iUserInputRepIdx As Short

    Private blnIgnoreKeyBoardInput As Boolean ''To ignore key press events
    Private blnIgnoreReportClick As Boolean

    ''Variables to keep track of various reports selections
    Private iMaxSteps As Short
    ''' <summary>
    ''' These counters are Short, so the highest value they hold is 32,767. VB's default checked
    ''' arithmetic raises OverflowException instead of wrapping, so 32,767 + 1 fails rather than
    ''' becoming negative.
    ''' </summary>
    Private iCurrentStep As Short
    Private iDomainCounter As Short
    Private iDomainCtrCopy As Short
    Private iServerCounter As Short
    Private iServerCtrCopy As Short
    Private iSelNodeCount As Short
    Private iSelReportCtr As Short

    ''Used to determined if a standard report has been selected by the user
    Private blnIsStandardReport As Boolean
    Private blnIsReportLoaded As Boolean

    ''Flags to indicate if user has switched between domain and server level selections
    Private blnDomainReportSelected As Boolean
    Private blnServerReportSelected As Boolean
    Private blnReportSelChanged As Boolean
    Private blnServerReportSelChanged As Boolean

    ''Flags used in the form load routine
    Private blnFormActivated As Boolean
    Private blnIsDomainReport As Boolean

    ''Flag used for printing report
    Dim blnIsPrintCheckAutomatic As Boolean

    ''Constant used to refer to Permissions report node of the report tree view
    Private Const PERMISSIONS_REPORT_KEY As String = "Permissions Reports"
    Private blnUsersListSelectionReportSelected As Boolean
    Private blnShareListSelectionReportSelected As Boolean
    Private blnPermisionsReportSelected As Boolean
    ''' <summary>
    ''' The same Collection rules apply here: the field starts as Nothing, indexing starts at 1,
    ''' keys ignore case, and a duplicate key is rejected with ArgumentException.
    ''' </summary>
    Private colSharedFoldersInfo As Collection
    Private blnCheckSharedFolderSelection As Boolean
    Private blnSharedFoldersLoaded As Boolean

    Private blnFormInitialized As Boolean
    ''' <summary>
    ''' This stays Nothing until a settings form instance is assigned, so any member access before
    ''' then throws NullReferenceException.
    ''' </summary>
    Private objadditonalsettings As frmAdditionalMailSettings

    ''Variable to store the type of report - standard or property access report
    Private PermReportObjectType As mVariables.ObjectTypeEnum

    ''Variable to store the file name for importing folder UNC path from a file.
    Private mstrFolderUNCPathFileName As String



    ''flag to indicate whether finish button had been clicked
    Private blnFinishClicked As Boolean

    ''Flag used to track if print option is selected and Desktop instance is local then show the message to the user about 
    ''print option to be selected before viewing the report.
    Private blnPrintOptionAlertShown As Boolean


    ''Property to get the information of the selected builtin report name when cboReports value changed
    Private strSelectedBuiltinReportName As String

#End Region

End Class
