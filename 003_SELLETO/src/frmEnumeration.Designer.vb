<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnumeration
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnumeration))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblDescription = New System.Windows.Forms.Label
        Me.cboUserName = New System.Windows.Forms.ComboBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.chkStoreApplet = New System.Windows.Forms.CheckBox
        Me.cboDomainList = New System.Windows.Forms.ComboBox
        Me.optSelectDomain = New System.Windows.Forms.RadioButton
        Me.lblDomainName = New System.Windows.Forms.Label
        Me.OptDomainName = New System.Windows.Forms.RadioButton
        Me.txtDomainName = New System.Windows.Forms.TextBox
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.lblSelectDomainName = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.chkConnectas = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.StatusTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 47)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblDescription)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(383, 47)
        Me.Panel1.TabIndex = 0
        Me.Panel1.TabStop = True
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(48, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(335, 47)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Specify a domain or select a domain from the drop-down list. Check 'Log on using " & _
            "current user' to specify alternate credential for connecting to the domain."
        '
        'cboUserName
        '
        Me.cboUserName.FormattingEnabled = True
        Me.cboUserName.Location = New System.Drawing.Point(137, 207)
        Me.cboUserName.Name = "cboUserName"
        Me.cboUserName.Size = New System.Drawing.Size(164, 21)
        Me.cboUserName.TabIndex = 7
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.InitialImage = Nothing
        Me.PictureBox2.Location = New System.Drawing.Point(317, 268)
        Me.PictureBox2.Name = "PictureBox2"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox2, True)
        Me.PictureBox2.Size = New System.Drawing.Size(27, 23)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        '
        'chkStoreApplet
        '
        Me.chkStoreApplet.AutoSize = True
        Me.chkStoreApplet.Location = New System.Drawing.Point(56, 268)
        Me.chkStoreApplet.Name = "chkStoreApplet"
        Me.chkStoreApplet.Size = New System.Drawing.Size(263, 30)
        Me.chkStoreApplet.TabIndex = 9
        Me.chkStoreApplet.Text = "Store the above credentials in Microsoft Windows " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Stored User Name and Passwords applet"
        Me.chkStoreApplet.UseVisualStyleBackColor = True
        '
        'cboDomainList
        '
        Me.cboDomainList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDomainList.FormattingEnabled = True
        Me.cboDomainList.Location = New System.Drawing.Point(136, 147)
        Me.cboDomainList.Name = "cboDomainList"
        Me.cboDomainList.Size = New System.Drawing.Size(165, 21)
        Me.cboDomainList.TabIndex = 4
        '
        'optSelectDomain
        '
        Me.optSelectDomain.AutoSize = True
        Me.optSelectDomain.Location = New System.Drawing.Point(30, 124)
        Me.optSelectDomain.Name = "optSelectDomain"
        Me.optSelectDomain.Size = New System.Drawing.Size(125, 17)
        Me.optSelectDomain.TabIndex = 2
        Me.optSelectDomain.Text = "Select Domain Name"
        Me.optSelectDomain.UseVisualStyleBackColor = True
        '
        'lblDomainName
        '
        Me.lblDomainName.AutoSize = True
        Me.lblDomainName.Location = New System.Drawing.Point(53, 88)
        Me.lblDomainName.Name = "lblDomainName"
        Me.lblDomainName.Size = New System.Drawing.Size(77, 13)
        Me.lblDomainName.TabIndex = 20
        Me.lblDomainName.Text = "Domain Name:"
        '
        'OptDomainName
        '
        Me.OptDomainName.AutoSize = True
        Me.OptDomainName.Checked = True
        Me.OptDomainName.Location = New System.Drawing.Point(30, 62)
        Me.OptDomainName.Name = "OptDomainName"
        Me.OptDomainName.Size = New System.Drawing.Size(130, 17)
        Me.OptDomainName.TabIndex = 1
        Me.OptDomainName.TabStop = True
        Me.OptDomainName.Text = "Specify Domain Name"
        Me.OptDomainName.UseVisualStyleBackColor = True
        '
        'txtDomainName
        '
        Me.txtDomainName.Location = New System.Drawing.Point(137, 86)
        Me.txtDomainName.Name = "txtDomainName"
        Me.txtDomainName.Size = New System.Drawing.Size(164, 20)
        Me.txtDomainName.TabIndex = 3
        Me.txtDomainName.TabStop = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(304, 147)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(71, 21)
        Me.cmdRefresh.TabIndex = 5
        Me.cmdRefresh.Text = "&Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'lblSelectDomainName
        '
        Me.lblSelectDomainName.AutoSize = True
        Me.lblSelectDomainName.Location = New System.Drawing.Point(53, 151)
        Me.lblSelectDomainName.Name = "lblSelectDomainName"
        Me.lblSelectDomainName.Size = New System.Drawing.Size(77, 13)
        Me.lblSelectDomainName.TabIndex = 22
        Me.lblSelectDomainName.Text = "Domain Name:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(135, 242)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(166, 20)
        Me.txtPassword.TabIndex = 8
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(55, 245)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 16
        Me.lblPassword.Text = "Password:"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(55, 210)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(63, 13)
        Me.lblUserName.TabIndex = 15
        Me.lblUserName.Text = "User Name:"
        '
        'chkConnectas
        '
        Me.chkConnectas.AutoSize = True
        Me.chkConnectas.Checked = True
        Me.chkConnectas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConnectas.Location = New System.Drawing.Point(28, 184)
        Me.chkConnectas.Name = "chkConnectas"
        Me.chkConnectas.Size = New System.Drawing.Size(146, 17)
        Me.chkConnectas.TabIndex = 6
        Me.chkConnectas.Text = "Log on using current user"
        Me.chkConnectas.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(0, 304)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(401, 2)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "GroupBox3"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(304, 312)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(223, 312)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmEnumeration
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(383, 337)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cboUserName)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkStoreApplet)
        Me.Controls.Add(Me.OptDomainName)
        Me.Controls.Add(Me.cboDomainList)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.optSelectDomain)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblDomainName)
        Me.Controls.Add(Me.chkConnectas)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.txtDomainName)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblSelectDomainName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnumeration"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select domain"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents cboDomainList As System.Windows.Forms.ComboBox
    Public WithEvents optSelectDomain As System.Windows.Forms.RadioButton
    Public WithEvents lblDomainName As System.Windows.Forms.Label
    Public WithEvents OptDomainName As System.Windows.Forms.RadioButton
    Public WithEvents txtDomainName As System.Windows.Forms.TextBox
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Public WithEvents lblSelectDomainName As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents chkConnectas As System.Windows.Forms.CheckBox
    Friend WithEvents chkStoreApplet As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents cboUserName As System.Windows.Forms.ComboBox
    Friend WithEvents StatusTip As System.Windows.Forms.ToolTip
End Class
