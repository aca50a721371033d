' Declares the controls, menu items, dialogs and components of a Windows Forms main window as
' fields, together with one shared constant and seven private state fields; it contains no
' methods. Most fields are declared WithEvents, so any method of the class can attach to their
' events with a Handles clause. Fields declared Friend can be reached from any code in the same
' assembly, and the Public ones are also limited to the assembly because the class itself is
' Friend. Option Strict Off allows implicit narrowing conversions and late binding in this file,
' while Option Explicit On still requires every variable to be declared.
Option Strict Off
Option Explicit On
Imports SELLETO
Namespace Global.AdminConsole

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    ''' <summary>
    ''' ToolTip1 and CdlgPrint are declared without WithEvents, so no method can attach to their
    ''' events with a Handles clause. A handler for either of them has to be wired with AddHandler.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents has a further effect here and on every field declared the same way. Assigning a
    ''' new object to the field detaches the Handles-based handlers from the old object and attaches
    ''' them to the new one. Assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents custom As System.Windows.Forms.ToolStripStatusLabel
    Public CdlgPrint As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' A HelpProvider shows help for a control only after that control has been registered with it,
    ''' for example through SetHelpString or SetShowHelp. Declaring the field alone adds no help to
    ''' any control.
    ''' </summary>
    Friend WithEvents hlpHelpProvider As System.Windows.Forms.HelpProvider
    ''' <summary>
    ''' OpenFileDialog shows nothing until ShowDialog is called. The chosen path is only meaningful
    ''' when ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents dlgOpenFileDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A ContextMenuStrip appears only when a control's ContextMenuStrip property points to it or
    ''' when Show is called on it. The field declaration by itself does not link it to any control.
    ''' </summary>
    Friend WithEvents mnuContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MnuPopupRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuPopupCustomize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuPopupExportP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupPrintP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuPopupPowerExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupCompare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuPopupFav As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPopupExport As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' An ImageList keeps its images in order. Controls that use it refer to those images by index
    ''' or key, so inserting or removing an image can shift every index-based reference that comes
    ''' after it.
    ''' </summary>
    Friend WithEvents img As System.Windows.Forms.ImageList
    Friend WithEvents sbrPanel As System.Windows.Forms.Panel
    Friend WithEvents pbDown As System.Windows.Forms.PictureBox
    Friend WithEvents pbUP As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The Panel and PictureBox fields from here on are ordinary controls. Their placement, docking
    ''' and visibility are set by property values, not by these declarations.
    ''' </summary>
    Friend WithEvents fraStandardAction As System.Windows.Forms.Panel
    Friend WithEvents pbHideOFF As System.Windows.Forms.PictureBox
    Friend WithEvents fraActionTitle As System.Windows.Forms.Panel
    Friend WithEvents pbClose As System.Windows.Forms.PictureBox
    Friend WithEvents pbAutoHide As System.Windows.Forms.PictureBox
    Friend WithEvents lblActionTitle As System.Windows.Forms.Label
    Friend WithEvents pbHideON As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Items shown on a ToolStrip belong to its Items collection. Declaring an item as a field of
    ''' the form does not place it on any strip.
    ''' </summary>
    Friend WithEvents tbAction As System.Windows.Forms.ToolStrip
    Friend WithEvents tlpShowActionFrame As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A FileSystemWatcher raises no events until EnableRaisingEvents is True. Unless its
    ''' SynchronizingObject is set, it raises events on thread pool threads. A handler that touches
    ''' controls on this form from such a thread must marshal the call through Invoke or
    ''' BeginInvoke.
    ''' </summary>
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImgListTvw As System.Windows.Forms.ImageList
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents fraActionOpenButton As System.Windows.Forms.Panel
    Friend WithEvents CMenuForActonPane As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuActionOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuActionAutoHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuActionClose As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A TextBox raises TextChanged on every edit, including edits made in code by assigning Text.
    ''' A Handles-based handler on this field therefore also runs when the program sets the text
    ''' itself.
    ''' </summary>
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents ConfigurationSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents iml16by16BMPbackup As System.Windows.Forms.ImageList
    Friend WithEvents tsmnuShowWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurationWizardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SharesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripDropDownButton opens its DropDownItems when clicked. Items placed in that
    ''' collection raise their own Click events, separate from the button.
    ''' </summary>
    Friend WithEvents newreports As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents resourcesEx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents eventsEX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents registry As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This field is typed ToolStripSeparator even though its name ends in Button8. It draws a
    ''' divider and cannot be selected, so it never behaves as a clickable button. The same holds
    ''' for the field on the next line.
    ''' </summary>
    Friend WithEvents _TbrMain_Button8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _TbrMain_Button10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tblBuiltinPermission As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tblBuiltinResource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tblBuiltinUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tblBuiltinDomain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BuiltinUserReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuiltinDomainReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SharesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripButton raises Click on a single press. It toggles between checked and unchecked
    ''' only when CheckOnClick is True.
    ''' </summary>
    Friend WithEvents CollectUsers As System.Windows.Forms.ToolStripButton
    Friend WithEvents ARKHiveBuiltinreportsMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEPermissionMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEResourcesMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEUsergroupsMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEDomainsMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHiveStandardReportsMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ArchiveSchedulesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents environmentinfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinPermission As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinResource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinDomain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnvironmentInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents domSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents domTrust As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents domShares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents domApplications As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents userGeneral As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents userStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents userLogon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents userPriv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents userGroups As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents userGroupMemb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents resShares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents resFolders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents resFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents polPassword As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents polAccLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents polAudit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents polUserRights As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents polSecurity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents polIP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents eventsApplication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents eventsSecurity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents eventsSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents eventsSaved As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serviceGen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serviceControl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serviceDepend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDomSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDomTrust As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDomShares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDomApps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsersGen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsersStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsersLogon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsersPriv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsersGrps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsersGrpMembs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResShares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResFolders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolicyPass As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolicyAcc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolicyAudit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolicyUsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolicySecurity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolicyIP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEventsApp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEventsSecurity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEventsSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEventsSaved As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServiceGeneral As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServiceControl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServiceDepend As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The menu item fields from here to the end of the list are declared alike. Each one raises
    ''' Click on its own, so every item needs its own handler unless one method lists several of
    ''' them in its Handles clause.
    ''' </summary>
    Friend WithEvents optInventoryReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optSystemSoftwareInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optSystemInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents inventorysummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSysInfoInventorySummary As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' A Const in a class is implicitly Shared, so code reads it as MainForm.MODULE_NAME without
    ''' needing an instance. Its value is fixed at compile time.
    ''' </summary>
    Public Const MODULE_NAME As String = "SELLETO-MDIArk"
    ''' <summary>
    ''' A class-level Dim is Private, so this field and the six after it can only be read or written
    ''' inside MainForm. Each Boolean among them starts as False until code sets it.
    ''' </summary>
    Dim _isActivated As Boolean
    Dim _printerAvailable As Boolean
    Dim _isAutoHidden As Boolean
    Dim _isActionPaneVisible As Boolean
    ''' <summary>
    ''' The field starts as Nothing. Reading Length or indexing it before an array is assigned
    ''' throws NullReferenceException. Because TreeNode is a class, the array holds references to
    ''' nodes rather than copies of them.
    ''' </summary>
    Dim _foundNodes() As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' The field starts as Nothing rather than an empty string. Calling an instance method such as
    ''' Trim or Length on it before it is assigned throws.
    ''' </summary>
    Dim _pendingFilterText As String
    ''' <summary>
    ''' The field starts at 0, which is also the first valid index of any array. The initial value
    ''' alone therefore cannot be told apart from a position that points at the first element.
    ''' </summary>
    Dim _foundIndex As Integer
End Class
End Namespace
