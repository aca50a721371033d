<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecipientPickerDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecipientPickerDialog))
        Me.RecipientsListview = New System.Windows.Forms.ListView()
        Me.ProgressLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.SelectedObjectLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.DescriptionPanel = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SearchLabel = New System.Windows.Forms.ToolStripLabel()
        Me.SearchTextbox = New System.Windows.Forms.ToolStripTextBox()
        Me.FindNowButton = New System.Windows.Forms.ToolStripButton()
        Me.ClearButton = New System.Windows.Forms.ToolStripButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.imgListReports = New System.Windows.Forms.ImageList(Me.components)
        Me.NoDataLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.DescriptionPanel.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RecipientsListview
        '
        Me.RecipientsListview.FullRowSelect = True
        Me.RecipientsListview.HideSelection = False
        Me.RecipientsListview.Location = New System.Drawing.Point(4, 82)
        Me.RecipientsListview.Name = "RecipientsListview"
        Me.RecipientsListview.Size = New System.Drawing.Size(503, 194)
        Me.RecipientsListview.TabIndex = 12
        Me.RecipientsListview.UseCompatibleStateImageBehavior = False
        Me.RecipientsListview.View = System.Windows.Forms.View.Details
        '
        'ProgressLabel
        '
        Me.ProgressLabel.AutoSize = False
        Me.ProgressLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(210, 17)
        Me.ProgressLabel.Spring = True
        Me.ProgressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Location = New System.Drawing.Point(67, 9)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(426, 32)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Select the desired recipient objects for which report has to be generated."
        '
        'SelectedObjectLabel
        '
        Me.SelectedObjectLabel.AutoSize = False
        Me.SelectedObjectLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SelectedObjectLabel.Name = "SelectedObjectLabel"
        Me.SelectedObjectLabel.Size = New System.Drawing.Size(180, 17)
        Me.SelectedObjectLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(358, 283)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 10
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'ProgressBar
        '
        Me.ProgressBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ProgressBar.AutoSize = False
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(100, 16)
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectedObjectLabel, Me.ProgressLabel, Me.ProgressBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 315)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(507, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 13
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'DescriptionPanel
        '
        Me.DescriptionPanel.BackColor = System.Drawing.SystemColors.Window
        Me.DescriptionPanel.BackgroundImage = CType(resources.GetObject("DescriptionPanel.BackgroundImage"), System.Drawing.Image)
        Me.DescriptionPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DescriptionPanel.Controls.Add(Me.GroupBox1)
        Me.DescriptionPanel.Controls.Add(Me.ToolStrip1)
        Me.DescriptionPanel.Controls.Add(Me.PictureBox1)
        Me.DescriptionPanel.Controls.Add(Me.lblDescription)
        Me.DescriptionPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DescriptionPanel.Location = New System.Drawing.Point(0, 0)
        Me.DescriptionPanel.Name = "DescriptionPanel"
        Me.DescriptionPanel.Size = New System.Drawing.Size(507, 76)
        Me.DescriptionPanel.TabIndex = 11
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(507, 2)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchLabel, Me.SearchTextbox, Me.FindNowButton, Me.ClearButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 51)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(507, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SearchLabel
        '
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(44, 22)
        Me.SearchLabel.Text = "&Search:"
        '
        'SearchTextbox
        '
        Me.SearchTextbox.Name = "SearchTextbox"
        Me.SearchTextbox.Size = New System.Drawing.Size(100, 25)
        '
        'FindNowButton
        '
        Me.FindNowButton.Image = CType(resources.GetObject("FindNowButton.Image"), System.Drawing.Image)
        Me.FindNowButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FindNowButton.Name = "FindNowButton"
        Me.FindNowButton.Size = New System.Drawing.Size(71, 22)
        Me.FindNowButton.Text = "Fi&nd Now"
        '
        'ClearButton
        '
        Me.ClearButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ClearButton.Image = CType(resources.GetObject("ClearButton.Image"), System.Drawing.Image)
        Me.ClearButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(36, 22)
        Me.ClearButton.Text = "Cl&ear"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(59, 47)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'imgListReports
        '
        Me.imgListReports.ImageStream = CType(resources.GetObject("imgListReports.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListReports.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imgListReports.Images.SetKeyName(0, "SiteConnector")
        Me.imgListReports.Images.SetKeyName(1, "Check_CR")
        Me.imgListReports.Images.SetKeyName(2, "Uncheck_CR")
        Me.imgListReports.Images.SetKeyName(3, "AdminGroup")
        Me.imgListReports.Images.SetKeyName(4, "Policies")
        Me.imgListReports.Images.SetKeyName(5, "AddressList")
        Me.imgListReports.Images.SetKeyName(6, "Contact_old")
        Me.imgListReports.Images.SetKeyName(7, "Mailbox-Enabled User_old")
        Me.imgListReports.Images.SetKeyName(8, "Mail-Enabled User_old")
        Me.imgListReports.Images.SetKeyName(9, "Mail-Enabled Group_old")
        Me.imgListReports.Images.SetKeyName(10, "Report")
        Me.imgListReports.Images.SetKeyName(11, "CReport1")
        Me.imgListReports.Images.SetKeyName(12, "CReport")
        Me.imgListReports.Images.SetKeyName(13, "Uncheck")
        Me.imgListReports.Images.SetKeyName(14, "Check")
        Me.imgListReports.Images.SetKeyName(15, "Favorites")
        Me.imgListReports.Images.SetKeyName(16, "InformationStore")
        Me.imgListReports.Images.SetKeyName(17, "PublicIS")
        Me.imgListReports.Images.SetKeyName(18, "SA")
        Me.imgListReports.Images.SetKeyName(19, "MTA")
        Me.imgListReports.Images.SetKeyName(20, "Connector")
        Me.imgListReports.Images.SetKeyName(21, "Newsfeed")
        Me.imgListReports.Images.SetKeyName(22, "Server")
        Me.imgListReports.Images.SetKeyName(23, "Site")
        Me.imgListReports.Images.SetKeyName(24, "Configuration")
        Me.imgListReports.Images.SetKeyName(25, "Mail-Enabled User")
        Me.imgListReports.Images.SetKeyName(26, "Mail-Enabled Group")
        Me.imgListReports.Images.SetKeyName(27, "Contact")
        Me.imgListReports.Images.SetKeyName(28, "Mailbox-Enabled User")
        Me.imgListReports.Images.SetKeyName(29, "Public Folder")
        Me.imgListReports.Images.SetKeyName(30, "Servers")
        Me.imgListReports.Images.SetKeyName(31, "Connections")
        Me.imgListReports.Images.SetKeyName(32, "CR")
        Me.imgListReports.Images.SetKeyName(33, "DL")
        Me.imgListReports.Images.SetKeyName(34, "MB")
        Me.imgListReports.Images.SetKeyName(35, "Organization")
        Me.imgListReports.Images.SetKeyName(36, "Protocols")
        Me.imgListReports.Images.SetKeyName(37, "Recipients")
        '
        'NoDataLabel
        '
        Me.NoDataLabel.BackColor = System.Drawing.SystemColors.Window
        Me.NoDataLabel.Location = New System.Drawing.Point(158, 113)
        Me.NoDataLabel.Name = "NoDataLabel"
        Me.NoDataLabel.Size = New System.Drawing.Size(162, 18)
        Me.NoDataLabel.TabIndex = 14
        Me.NoDataLabel.Text = "There are no objects to select."
        Me.NoDataLabel.Visible = False
        '
        'RecipientPickerDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 337)
        Me.Controls.Add(Me.DescriptionPanel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.RecipientsListview)
        Me.Controls.Add(Me.NoDataLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RecipientPickerDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Recipient Picker"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.DescriptionPanel.ResumeLayout(False)
        Me.DescriptionPanel.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RecipientsListview As System.Windows.Forms.ListView
    Friend WithEvents ProgressLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents SelectedObjectLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents DescriptionPanel As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents imgListReports As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SearchLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SearchTextbox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents FindNowButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ClearButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents NoDataLabel As System.Windows.Forms.Label
End Class
