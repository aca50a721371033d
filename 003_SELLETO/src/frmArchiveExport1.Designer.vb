Partial Class frmArchiveExport1
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents ImgListTvw As System.Windows.Forms.ImageList


    Public WithEvents txtPermissionsReportTitle0 As System.Windows.Forms.TextBox
    Public WithEvents txtUsersListServerName As System.Windows.Forms.TextBox
    Public WithEvents cmdDomainList2 As System.Windows.Forms.Button
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents fraServerSelForUserList As System.Windows.Forms.Panel
    Public WithEvents cmdAddAccntToList As System.Windows.Forms.Button
    Public WithEvents cmdRemoveAccntFromList As System.Windows.Forms.Button
    Public WithEvents txtPermissionsReportTitle1 As System.Windows.Forms.TextBox
    Public WithEvents lvwSelectedAccounts As System.Windows.Forms.ListView
    Public WithEvents lvwAccountsList As System.Windows.Forms.ListView
    Public WithEvents chkGlobalGroup As System.Windows.Forms.CheckBox
    Public WithEvents chkLocalGroup As System.Windows.Forms.CheckBox
    Public WithEvents chkUser As System.Windows.Forms.CheckBox
    Public WithEvents cmdShowAccounts As System.Windows.Forms.Button
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Frame12 As System.Windows.Forms.GroupBox
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents fraUserListSelection As System.Windows.Forms.Panel
    Public WithEvents cmdImportFolderUNCPathFromFile As System.Windows.Forms.Button
    Public WithEvents chkHideIdenticalPermissions As System.Windows.Forms.CheckBox
    Public WithEvents chkSelectAllFolders As System.Windows.Forms.CheckBox
    Public WithEvents txtPermissionsReportTitle2 As System.Windows.Forms.TextBox
    Public WithEvents cmdAddFolder As System.Windows.Forms.Button
    Public WithEvents txtFolderPath As System.Windows.Forms.TextBox
    Public WithEvents cmdEditFolderSettings As System.Windows.Forms.Button
    Public WithEvents cmdDomainList3 As System.Windows.Forms.Button
    Public WithEvents lvwFolders As System.Windows.Forms.ListView
    Public WithEvents lblHideIdenticalPerm As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents fraServerSelForShareList As System.Windows.Forms.Panel
    Public WithEvents Frame10 As System.Windows.Forms.GroupBox
    Public WithEvents cmdAdvanced As System.Windows.Forms.Button
    Public WithEvents TxtTaskName As System.Windows.Forms.TextBox
    Public WithEvents optGenReport0 As System.Windows.Forms.RadioButton
    Public WithEvents optGenReport1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdSetpassword As System.Windows.Forms.Button
    Public WithEvents txtRunas As System.Windows.Forms.TextBox
    Public WithEvents cboScheduleTask As System.Windows.Forms.ComboBox
    Public WithEvents chkday1 As System.Windows.Forms.CheckBox
    Public WithEvents chkday2 As System.Windows.Forms.CheckBox
    Public WithEvents chkday3 As System.Windows.Forms.CheckBox
    Public WithEvents chkday4 As System.Windows.Forms.CheckBox
    Public WithEvents chkday5 As System.Windows.Forms.CheckBox
    Public WithEvents chkday6 As System.Windows.Forms.CheckBox
    Public WithEvents chkday0 As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
#End Region
End Class
