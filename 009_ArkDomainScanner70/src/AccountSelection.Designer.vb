<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountSelection
    Inherits Pelvera.Office.Application.UI.FormView

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountSelection))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpAccountType = New System.Windows.Forms.GroupBox()
        Me.cmdRefreshAccounts = New System.Windows.Forms.Button()
        Me.chkGlobalGroup = New System.Windows.Forms.CheckBox()
        Me.chkLocalGroup = New System.Windows.Forms.CheckBox()
        Me.chkUserAccount = New System.Windows.Forms.CheckBox()
        Me.grpAddAccounts = New System.Windows.Forms.GroupBox()
        Me.cmdInfo = New System.Windows.Forms.Button()
        Me.cmdAddAccount = New System.Windows.Forms.Button()
        Me.txtSpecifyAccountName = New System.Windows.Forms.TextBox()
        Me.lblAccountName = New System.Windows.Forms.Label()
        Me.pnlAccounts = New System.Windows.Forms.Panel()
        Me.dgAccounts = New System.Windows.Forms.DataGridView()
        Me.lblAvailAccounts = New System.Windows.Forms.Label()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemoveAccntFromList = New System.Windows.Forms.Button()
        Me.lvwSelectedAccounts = New System.Windows.Forms.ListView()
        Me.lblSelectedAccounts = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblProfileName = New System.Windows.Forms.Label()
        Me.txtProfileName = New System.Windows.Forms.TextBox()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpAccountType.SuspendLayout()
        Me.grpAddAccounts.SuspendLayout()
        Me.pnlAccounts.SuspendLayout()
        CType(Me.dgAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpAccountType
        '
        Me.grpAccountType.Controls.Add(Me.cmdRefreshAccounts)
        Me.grpAccountType.Controls.Add(Me.chkGlobalGroup)
        Me.grpAccountType.Controls.Add(Me.chkLocalGroup)
        Me.grpAccountType.Controls.Add(Me.chkUserAccount)
        Me.grpAccountType.Location = New System.Drawing.Point(14, 30)
        Me.grpAccountType.Name = "grpAccountType"
        Me.grpAccountType.Size = New System.Drawing.Size(290, 70)
        Me.grpAccountType.TabIndex = 0
        Me.grpAccountType.TabStop = False
        Me.grpAccountType.Text = "Account Type"
        '
        'cmdRefreshAccounts
        '
        Me.cmdRefreshAccounts.Location = New System.Drawing.Point(83, 43)
        Me.cmdRefreshAccounts.Name = "cmdRefreshAccounts"
        Me.cmdRefreshAccounts.Size = New System.Drawing.Size(102, 23)
        Me.cmdRefreshAccounts.TabIndex = 3
        Me.cmdRefreshAccounts.Text = "&Refresh Accounts"
        Me.cmdRefreshAccounts.UseVisualStyleBackColor = True
        '
        'chkGlobalGroup
        '
        Me.chkGlobalGroup.AutoSize = True
        Me.chkGlobalGroup.Checked = True
        Me.chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGlobalGroup.Location = New System.Drawing.Point(194, 20)
        Me.chkGlobalGroup.Name = "chkGlobalGroup"
        Me.chkGlobalGroup.Size = New System.Drawing.Size(87, 17)
        Me.chkGlobalGroup.TabIndex = 2
        Me.chkGlobalGroup.Text = "Global Group"
        Me.chkGlobalGroup.UseVisualStyleBackColor = True
        '
        'chkLocalGroup
        '
        Me.chkLocalGroup.AutoSize = True
        Me.chkLocalGroup.Checked = True
        Me.chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLocalGroup.Location = New System.Drawing.Point(105, 20)
        Me.chkLocalGroup.Name = "chkLocalGroup"
        Me.chkLocalGroup.Size = New System.Drawing.Size(82, 17)
        Me.chkLocalGroup.TabIndex = 1
        Me.chkLocalGroup.Text = "Local Group"
        Me.chkLocalGroup.UseVisualStyleBackColor = True
        '
        'chkUserAccount
        '
        Me.chkUserAccount.AutoSize = True
        Me.chkUserAccount.Checked = True
        Me.chkUserAccount.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUserAccount.Location = New System.Drawing.Point(9, 20)
        Me.chkUserAccount.Name = "chkUserAccount"
        Me.chkUserAccount.Size = New System.Drawing.Size(90, 17)
        Me.chkUserAccount.TabIndex = 0
        Me.chkUserAccount.Text = "User Account"
        Me.chkUserAccount.UseVisualStyleBackColor = True
        '
        'grpAddAccounts
        '
        Me.grpAddAccounts.Controls.Add(Me.cmdInfo)
        Me.grpAddAccounts.Controls.Add(Me.cmdAddAccount)
        Me.grpAddAccounts.Controls.Add(Me.txtSpecifyAccountName)
        Me.grpAddAccounts.Controls.Add(Me.lblAccountName)
        Me.grpAddAccounts.Location = New System.Drawing.Point(329, 30)
        Me.grpAddAccounts.Name = "grpAddAccounts"
        Me.grpAddAccounts.Size = New System.Drawing.Size(288, 70)
        Me.grpAddAccounts.TabIndex = 1
        Me.grpAddAccounts.TabStop = False
        Me.grpAddAccounts.Text = "Add Accounts"
        '
        'cmdInfo
        '
        Me.cmdInfo.BackColor = System.Drawing.Color.Transparent
        Me.cmdInfo.Image = CType(resources.GetObject("cmdInfo.Image"), System.Drawing.Image)
        Me.cmdInfo.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdInfo.Location = New System.Drawing.Point(252, 23)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(27, 23)
        Me.cmdInfo.TabIndex = 3
        Me.cmdInfo.UseVisualStyleBackColor = False
        '
        'cmdAddAccount
        '
        Me.cmdAddAccount.Image = CType(resources.GetObject("cmdAddAccount.Image"), System.Drawing.Image)
        Me.cmdAddAccount.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAddAccount.Location = New System.Drawing.Point(215, 23)
        Me.cmdAddAccount.Name = "cmdAddAccount"
        Me.cmdAddAccount.Size = New System.Drawing.Size(31, 23)
        Me.cmdAddAccount.TabIndex = 2
        Me.ToolTip2.SetToolTip(Me.cmdAddAccount, "Add account")
        Me.cmdAddAccount.UseVisualStyleBackColor = True
        '
        'txtSpecifyAccountName
        '
        Me.txtSpecifyAccountName.Location = New System.Drawing.Point(92, 25)
        Me.txtSpecifyAccountName.Name = "txtSpecifyAccountName"
        Me.txtSpecifyAccountName.Size = New System.Drawing.Size(117, 21)
        Me.txtSpecifyAccountName.TabIndex = 1
        '
        'lblAccountName
        '
        Me.lblAccountName.AutoSize = True
        Me.lblAccountName.Location = New System.Drawing.Point(6, 28)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(80, 13)
        Me.lblAccountName.TabIndex = 0
        Me.lblAccountName.Text = "Account Name:"
        '
        'pnlAccounts
        '
        Me.pnlAccounts.Controls.Add(Me.dgAccounts)
        Me.pnlAccounts.Location = New System.Drawing.Point(23, 119)
        Me.pnlAccounts.Name = "pnlAccounts"
        Me.pnlAccounts.Size = New System.Drawing.Size(239, 203)
        Me.pnlAccounts.TabIndex = 2
        '
        'dgAccounts
        '
        Me.dgAccounts.AllowUserToAddRows = False
        Me.dgAccounts.AllowUserToDeleteRows = False
        Me.dgAccounts.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.dgAccounts.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgAccounts.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgAccounts.Location = New System.Drawing.Point(0, 0)
        Me.dgAccounts.Name = "dgAccounts"
        Me.dgAccounts.ReadOnly = True
        Me.dgAccounts.RowHeadersVisible = False
        Me.dgAccounts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAccounts.Size = New System.Drawing.Size(239, 203)
        Me.dgAccounts.TabIndex = 0
        '
        'lblAvailAccounts
        '
        Me.lblAvailAccounts.Location = New System.Drawing.Point(20, 103)
        Me.lblAvailAccounts.Name = "lblAvailAccounts"
        Me.lblAvailAccounts.Size = New System.Drawing.Size(109, 13)
        Me.lblAvailAccounts.TabIndex = 3
        Me.lblAvailAccounts.Text = "Available Accounts:"
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Location = New System.Drawing.Point(20, 333)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(27, 13)
        Me.lblFind.TabIndex = 4
        Me.lblFind.Text = "Find"
        Me.lblFind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(53, 330)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(180, 21)
        Me.txtFind.TabIndex = 5
        '
        'cmdFind
        '
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(239, 328)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(23, 23)
        Me.cmdFind.TabIndex = 6
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(268, 171)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(55, 23)
        Me.cmdAdd.TabIndex = 7
        Me.cmdAdd.Text = "&Add>>"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemoveAccntFromList
        '
        Me.cmdRemoveAccntFromList.Location = New System.Drawing.Point(268, 215)
        Me.cmdRemoveAccntFromList.Name = "cmdRemoveAccntFromList"
        Me.cmdRemoveAccntFromList.Size = New System.Drawing.Size(55, 23)
        Me.cmdRemoveAccntFromList.TabIndex = 8
        Me.cmdRemoveAccntFromList.Text = "R&emove"
        Me.cmdRemoveAccntFromList.UseVisualStyleBackColor = True
        '
        'lvwSelectedAccounts
        '
        Me.lvwSelectedAccounts.HideSelection = False
        Me.lvwSelectedAccounts.Location = New System.Drawing.Point(338, 119)
        Me.lvwSelectedAccounts.Name = "lvwSelectedAccounts"
        Me.lvwSelectedAccounts.Size = New System.Drawing.Size(279, 203)
        Me.lvwSelectedAccounts.TabIndex = 9
        Me.lvwSelectedAccounts.UseCompatibleStateImageBehavior = False
        Me.lvwSelectedAccounts.View = System.Windows.Forms.View.Details
        '
        'lblSelectedAccounts
        '
        Me.lblSelectedAccounts.AutoSize = True
        Me.lblSelectedAccounts.Location = New System.Drawing.Point(335, 103)
        Me.lblSelectedAccounts.Name = "lblSelectedAccounts"
        Me.lblSelectedAccounts.Size = New System.Drawing.Size(99, 13)
        Me.lblSelectedAccounts.TabIndex = 10
        Me.lblSelectedAccounts.Text = "Selected Accounts:"
        '
        'lblProfileName
        '
        Me.lblProfileName.AutoSize = True
        Me.lblProfileName.Location = New System.Drawing.Point(20, 6)
        Me.lblProfileName.Name = "lblProfileName"
        Me.lblProfileName.Size = New System.Drawing.Size(71, 13)
        Me.lblProfileName.TabIndex = 11
        Me.lblProfileName.Text = "Profile Name:"
        '
        'txtProfileName
        '
        Me.txtProfileName.Location = New System.Drawing.Point(97, 3)
        Me.txtProfileName.Name = "txtProfileName"
        Me.txtProfileName.Size = New System.Drawing.Size(207, 21)
        Me.txtProfileName.TabIndex = 12
        '
        'AccountSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtProfileName)
        Me.Controls.Add(Me.lblProfileName)
        Me.Controls.Add(Me.lblSelectedAccounts)
        Me.Controls.Add(Me.lvwSelectedAccounts)
        Me.Controls.Add(Me.cmdRemoveAccntFromList)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.lblAvailAccounts)
        Me.Controls.Add(Me.pnlAccounts)
        Me.Controls.Add(Me.grpAddAccounts)
        Me.Controls.Add(Me.grpAccountType)
        Me.Description = resources.GetString("$this.Description")
        Me.DoubleBuffered = True
        Me.Name = "AccountSelection"
        Me.Size = New System.Drawing.Size(621, 356)
        Me.Title = "Select User/Group Account(s)"
        Me.grpAccountType.ResumeLayout(False)
        Me.grpAccountType.PerformLayout()
        Me.grpAddAccounts.ResumeLayout(False)
        Me.grpAddAccounts.PerformLayout()
        Me.pnlAccounts.ResumeLayout(False)
        CType(Me.dgAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpAccountType As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRefreshAccounts As System.Windows.Forms.Button
    Friend WithEvents chkGlobalGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkLocalGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserAccount As System.Windows.Forms.CheckBox
    Friend WithEvents grpAddAccounts As System.Windows.Forms.GroupBox
    Friend WithEvents lblAccountName As System.Windows.Forms.Label
    Friend WithEvents cmdAddAccount As System.Windows.Forms.Button
    Friend WithEvents txtSpecifyAccountName As System.Windows.Forms.TextBox
    Friend WithEvents cmdInfo As System.Windows.Forms.Button
    Friend WithEvents pnlAccounts As System.Windows.Forms.Panel
    Friend WithEvents lblAvailAccounts As System.Windows.Forms.Label
    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAccntFromList As System.Windows.Forms.Button
    Friend WithEvents lblSelectedAccounts As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblProfileName As System.Windows.Forms.Label
    Friend WithEvents txtProfileName As System.Windows.Forms.TextBox
    Public WithEvents lvwSelectedAccounts As System.Windows.Forms.ListView
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents dgAccounts As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
End Class
