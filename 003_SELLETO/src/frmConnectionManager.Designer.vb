<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectionManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectionManager))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.dgConnectEntries = New System.Windows.Forms.DataGridView
        Me.DomainName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.UserName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Password = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ConnectionStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OptionsStrip = New System.Windows.Forms.ToolStrip
        Me.NewConnection = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.EditConnection = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteConnection = New System.Windows.Forms.ToolStripButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgConnectEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionsStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdCancel)
        Me.GroupBox1.Controls.Add(Me.CmdOK)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 325)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(550, 42)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(472, 12)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(391, 12)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(75, 24)
        Me.CmdOK.TabIndex = 0
        Me.CmdOK.Text = "C&onnect"
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(550, 325)
        Me.SplitContainer1.SplitterDistance = 33
        Me.SplitContainer1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(37, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(513, 33)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Use the Connection Manager to manage domains through SELLETO. Click Add to add a ne" & _
            "w domain. Select a domain in the list to Edit/Delete/Verify connection and conne" & _
            "ct to the domain."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(37, 33)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(6, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.AutoScroll = True
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgConnectEntries)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.OptionsStrip)
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer2.Size = New System.Drawing.Size(541, 282)
        Me.SplitContainer2.SplitterDistance = 502
        Me.SplitContainer2.SplitterWidth = 1
        Me.SplitContainer2.TabIndex = 0
        '
        'dgConnectEntries
        '
        Me.dgConnectEntries.AllowUserToAddRows = False
        Me.dgConnectEntries.AllowUserToDeleteRows = False
        Me.dgConnectEntries.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.dgConnectEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgConnectEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DomainName, Me.UserName, Me.Password, Me.ConnectionStatus})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgConnectEntries.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgConnectEntries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgConnectEntries.Location = New System.Drawing.Point(0, 0)
        Me.dgConnectEntries.MultiSelect = False
        Me.dgConnectEntries.Name = "dgConnectEntries"
        Me.dgConnectEntries.ReadOnly = True
        Me.dgConnectEntries.RowHeadersVisible = False
        Me.dgConnectEntries.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgConnectEntries.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgConnectEntries.Size = New System.Drawing.Size(502, 282)
        Me.dgConnectEntries.StandardTab = True
        Me.dgConnectEntries.TabIndex = 0
        '
        'DomainName
        '
        Me.DomainName.HeaderText = "Domain Name"
        Me.DomainName.Name = "DomainName"
        Me.DomainName.ReadOnly = True
        Me.DomainName.Width = 125
        '
        'UserName
        '
        Me.UserName.HeaderText = "User Name"
        Me.UserName.Name = "UserName"
        Me.UserName.ReadOnly = True
        Me.UserName.Width = 125
        '
        'Password
        '
        Me.Password.HeaderText = "Password"
        Me.Password.Name = "Password"
        Me.Password.ReadOnly = True
        Me.Password.Width = 125
        '
        'ConnectionStatus
        '
        Me.ConnectionStatus.HeaderText = "Status"
        Me.ConnectionStatus.Name = "ConnectionStatus"
        Me.ConnectionStatus.ReadOnly = True
        Me.ConnectionStatus.Width = 125
        '
        'OptionsStrip
        '
        Me.OptionsStrip.AutoSize = False
        Me.OptionsStrip.CanOverflow = False
        Me.OptionsStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.OptionsStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.OptionsStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewConnection, Me.ToolStripSeparator4, Me.EditConnection, Me.ToolStripSeparator1, Me.DeleteConnection})
        Me.OptionsStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.OptionsStrip.Location = New System.Drawing.Point(7, 2)
        Me.OptionsStrip.Name = "OptionsStrip"
        Me.OptionsStrip.Size = New System.Drawing.Size(23, 87)
        Me.OptionsStrip.TabIndex = 0
        Me.OptionsStrip.Text = "ToolStrip1"
        '
        'NewConnection
        '
        Me.NewConnection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewConnection.Image = CType(resources.GetObject("NewConnection.Image"), System.Drawing.Image)
        Me.NewConnection.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.NewConnection.Name = "NewConnection"
        Me.NewConnection.Size = New System.Drawing.Size(21, 20)
        Me.NewConnection.Tag = "newconnection"
        Me.NewConnection.Text = "ToolStripButton1"
        Me.NewConnection.ToolTipText = "New Connection"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(21, 6)
        '
        'EditConnection
        '
        Me.EditConnection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EditConnection.Image = CType(resources.GetObject("EditConnection.Image"), System.Drawing.Image)
        Me.EditConnection.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.EditConnection.Name = "EditConnection"
        Me.EditConnection.Size = New System.Drawing.Size(21, 20)
        Me.EditConnection.Tag = "editconnection"
        Me.EditConnection.Text = "ToolStripButton2"
        Me.EditConnection.ToolTipText = "Edit Connection"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(21, 6)
        '
        'DeleteConnection
        '
        Me.DeleteConnection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteConnection.Image = CType(resources.GetObject("DeleteConnection.Image"), System.Drawing.Image)
        Me.DeleteConnection.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DeleteConnection.Name = "DeleteConnection"
        Me.DeleteConnection.Size = New System.Drawing.Size(21, 20)
        Me.DeleteConnection.Tag = "deleteconnection"
        Me.DeleteConnection.ToolTipText = "Delete Connection"
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(4, -2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(30, 94)
        Me.TabControl1.TabIndex = 3
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "t")
        '
        'frmConnectionManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 367)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.GroupBox1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnectionManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connection Manager"
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgConnectEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionsStrip.ResumeLayout(False)
        Me.OptionsStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Public WithEvents OptionsStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewConnection As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditConnection As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteConnection As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgConnectEntries As System.Windows.Forms.DataGridView
    Friend WithEvents DomainName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UserName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Password As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConnectionStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
End Class
