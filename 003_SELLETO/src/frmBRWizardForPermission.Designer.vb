<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBRWizardForPermission
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents lblReports As System.Windows.Forms.Label
	Public WithEvents lstReports As System.Windows.Forms.ListBox
	Public WithEvents txtDescription As System.Windows.Forms.TextBox
	Public WithEvents frSelectAccounts As System.Windows.Forms.GroupBox
	Public WithEvents txtAcctName As System.Windows.Forms.TextBox
	Public WithEvents cmdAddAccntToList As System.Windows.Forms.Button
	Public WithEvents cmdRemoveAccntFromList As System.Windows.Forms.Button
	Public WithEvents lvwSelectedAccounts As System.Windows.Forms.ListView
	Public WithEvents frFolders As System.Windows.Forms.GroupBox
	Public WithEvents txtFolderPath As System.Windows.Forms.TextBox
	Public WithEvents cmdAddFolder As System.Windows.Forms.Button
	Public WithEvents lvwFolders As System.Windows.Forms.ListView
	Public WithEvents chkIncludeSubFolders As System.Windows.Forms.CheckBox
	Public WithEvents chkHideIdenticalPermissions As System.Windows.Forms.CheckBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblReports = New System.Windows.Forms.Label
		Me.lstReports = New System.Windows.Forms.ListBox
		Me.txtDescription = New System.Windows.Forms.TextBox
		Me.frSelectAccounts = New System.Windows.Forms.GroupBox
		Me.txtAcctName = New System.Windows.Forms.TextBox
		Me.cmdAddAccntToList = New System.Windows.Forms.Button
		Me.cmdRemoveAccntFromList = New System.Windows.Forms.Button
		Me.lvwSelectedAccounts = New System.Windows.Forms.ListView
		Me.frFolders = New System.Windows.Forms.GroupBox
		Me.txtFolderPath = New System.Windows.Forms.TextBox
		Me.cmdAddFolder = New System.Windows.Forms.Button
		Me.lvwFolders = New System.Windows.Forms.ListView
		Me.chkIncludeSubFolders = New System.Windows.Forms.CheckBox
		Me.chkHideIdenticalPermissions = New System.Windows.Forms.CheckBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.frSelectAccounts.SuspendLayout()
		Me.frFolders.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblReports
		'
		Me.lblReports.Location = New System.Drawing.Point(8, 8)
		Me.lblReports.Name = "lblReports"
		Me.lblReports.Size = New System.Drawing.Size(300, 17)
		Me.lblReports.TabIndex = 0
		Me.lblReports.Text = "&Report:"
		'
		'lstReports
		'
		Me.lstReports.Location = New System.Drawing.Point(8, 26)
		Me.lstReports.Name = "lstReports"
		Me.lstReports.Size = New System.Drawing.Size(300, 121)
		Me.lstReports.TabIndex = 1
		'
		'txtDescription
		'
		Me.txtDescription.Location = New System.Drawing.Point(8, 153)
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.ReadOnly = True
		Me.txtDescription.Size = New System.Drawing.Size(300, 48)
		Me.txtDescription.TabIndex = 2
		'
		'frSelectAccounts
		'
		Me.frSelectAccounts.Controls.Add(Me.txtAcctName)
		Me.frSelectAccounts.Controls.Add(Me.cmdAddAccntToList)
		Me.frSelectAccounts.Controls.Add(Me.cmdRemoveAccntFromList)
		Me.frSelectAccounts.Controls.Add(Me.lvwSelectedAccounts)
		Me.frSelectAccounts.Location = New System.Drawing.Point(8, 207)
		Me.frSelectAccounts.Name = "frSelectAccounts"
		Me.frSelectAccounts.Size = New System.Drawing.Size(300, 200)
		Me.frSelectAccounts.TabIndex = 3
		Me.frSelectAccounts.TabStop = False
		Me.frSelectAccounts.Text = "User/Group accounts (domain\name)"
		'
		'txtAcctName
		'
		Me.txtAcctName.Location = New System.Drawing.Point(8, 20)
		Me.txtAcctName.Name = "txtAcctName"
		Me.txtAcctName.Size = New System.Drawing.Size(200, 21)
		Me.txtAcctName.TabIndex = 0
		'
		'cmdAddAccntToList
		'
		Me.cmdAddAccntToList.Location = New System.Drawing.Point(214, 18)
		Me.cmdAddAccntToList.Name = "cmdAddAccntToList"
		Me.cmdAddAccntToList.Size = New System.Drawing.Size(78, 25)
		Me.cmdAddAccntToList.TabIndex = 1
		Me.cmdAddAccntToList.Text = "&Add"
		'
		'cmdRemoveAccntFromList
		'
		Me.cmdRemoveAccntFromList.Location = New System.Drawing.Point(214, 49)
		Me.cmdRemoveAccntFromList.Name = "cmdRemoveAccntFromList"
		Me.cmdRemoveAccntFromList.Size = New System.Drawing.Size(78, 25)
		Me.cmdRemoveAccntFromList.TabIndex = 3
		Me.cmdRemoveAccntFromList.Text = "Re&move"
		'
		'lvwSelectedAccounts
		'
		Me.lvwSelectedAccounts.Location = New System.Drawing.Point(8, 49)
		Me.lvwSelectedAccounts.Name = "lvwSelectedAccounts"
		Me.lvwSelectedAccounts.Size = New System.Drawing.Size(200, 143)
		Me.lvwSelectedAccounts.TabIndex = 2
		Me.lvwSelectedAccounts.View = System.Windows.Forms.View.List
		'
		'frFolders
		'
		Me.frFolders.Controls.Add(Me.txtFolderPath)
		Me.frFolders.Controls.Add(Me.cmdAddFolder)
		Me.frFolders.Controls.Add(Me.lvwFolders)
		Me.frFolders.Controls.Add(Me.chkIncludeSubFolders)
		Me.frFolders.Controls.Add(Me.chkHideIdenticalPermissions)
		Me.frFolders.Location = New System.Drawing.Point(318, 8)
		Me.frFolders.Name = "frFolders"
		Me.frFolders.Size = New System.Drawing.Size(300, 399)
		Me.frFolders.TabIndex = 4
		Me.frFolders.TabStop = False
		Me.frFolders.Text = "Shared folders (\\server\share\folder)"
		'
		'txtFolderPath
		'
		Me.txtFolderPath.Location = New System.Drawing.Point(8, 20)
		Me.txtFolderPath.Name = "txtFolderPath"
		Me.txtFolderPath.Size = New System.Drawing.Size(200, 21)
		Me.txtFolderPath.TabIndex = 0
		'
		'cmdAddFolder
		'
		Me.cmdAddFolder.Location = New System.Drawing.Point(214, 18)
		Me.cmdAddFolder.Name = "cmdAddFolder"
		Me.cmdAddFolder.Size = New System.Drawing.Size(78, 25)
		Me.cmdAddFolder.TabIndex = 1
		Me.cmdAddFolder.Text = "A&dd"
		'
		'lvwFolders
		'
		Me.lvwFolders.CheckBoxes = True
		Me.lvwFolders.Location = New System.Drawing.Point(8, 49)
		Me.lvwFolders.Name = "lvwFolders"
		Me.lvwFolders.Size = New System.Drawing.Size(284, 290)
		Me.lvwFolders.TabIndex = 2
		Me.lvwFolders.View = System.Windows.Forms.View.List
		'
		'chkIncludeSubFolders
		'
		Me.chkIncludeSubFolders.Location = New System.Drawing.Point(8, 345)
		Me.chkIncludeSubFolders.Name = "chkIncludeSubFolders"
		Me.chkIncludeSubFolders.Size = New System.Drawing.Size(284, 21)
		Me.chkIncludeSubFolders.TabIndex = 3
		Me.chkIncludeSubFolders.Text = "&Include sub-folders"
		'
		'chkHideIdenticalPermissions
		'
		Me.chkHideIdenticalPermissions.Location = New System.Drawing.Point(8, 370)
		Me.chkHideIdenticalPermissions.Name = "chkHideIdenticalPermissions"
		Me.chkHideIdenticalPermissions.Size = New System.Drawing.Size(284, 21)
		Me.chkHideIdenticalPermissions.TabIndex = 4
		Me.chkHideIdenticalPermissions.Text = "&Hide sub-folders with permissions identical to the parent"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(454, 415)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(79, 25)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(539, 415)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "Cancel"
		'
		'frmBRWizardForPermission
		'
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(626, 448)
		Me.Controls.Add(Me.lblReports)
		Me.Controls.Add(Me.lstReports)
		Me.Controls.Add(Me.txtDescription)
		Me.Controls.Add(Me.frSelectAccounts)
		Me.Controls.Add(Me.frFolders)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmBRWizardForPermission"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Built-in Reports - Permissions"
		Me.frSelectAccounts.ResumeLayout(False)
		Me.frSelectAccounts.PerformLayout()
		Me.frFolders.ResumeLayout(False)
		Me.frFolders.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
