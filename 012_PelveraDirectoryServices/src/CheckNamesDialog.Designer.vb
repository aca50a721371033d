<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckNamesDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckNamesDialog))
        Me.tvwUser = New System.Windows.Forms.TreeView()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.optChangeTo = New System.Windows.Forms.RadioButton()
        Me.optDeleteThisList = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.PropertiesButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tvwUser
        '
        Me.tvwUser.FullRowSelect = True
        Me.tvwUser.HideSelection = False
        Me.tvwUser.ItemHeight = 18
        Me.tvwUser.Location = New System.Drawing.Point(39, 110)
        Me.tvwUser.Name = "tvwUser"
        Me.tvwUser.ShowLines = False
        Me.tvwUser.ShowPlusMinus = False
        Me.tvwUser.ShowRootLines = False
        Me.tvwUser.Size = New System.Drawing.Size(374, 145)
        Me.tvwUser.TabIndex = 4
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(419, 77)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(99, 26)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OK_Button.Location = New System.Drawing.Point(419, 45)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(99, 26)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "OK"
        '
        'optChangeTo
        '
        Me.optChangeTo.AutoSize = True
        Me.optChangeTo.Checked = True
        Me.optChangeTo.Location = New System.Drawing.Point(25, 87)
        Me.optChangeTo.Name = "optChangeTo"
        Me.optChangeTo.Size = New System.Drawing.Size(74, 17)
        Me.optChangeTo.TabIndex = 3
        Me.optChangeTo.TabStop = True
        Me.optChangeTo.Text = "Change to"
        Me.optChangeTo.UseVisualStyleBackColor = True
        '
        'optDeleteThisList
        '
        Me.optDeleteThisList.AutoSize = True
        Me.optDeleteThisList.Location = New System.Drawing.Point(25, 64)
        Me.optDeleteThisList.Name = "optDeleteThisList"
        Me.optDeleteThisList.Size = New System.Drawing.Size(184, 17)
        Me.optDeleteThisList.TabIndex = 2
        Me.optDeleteThisList.Text = "Delete this Recipients from the list"
        Me.optDeleteThisList.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Do you want to:"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Contact")
        Me.ImageList1.Images.SetKeyName(1, "User")
        Me.ImageList1.Images.SetKeyName(2, "Group")
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(4, 15)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(298, 13)
        Me.DescriptionLabel.TabIndex = 0
        Me.DescriptionLabel.Text = "Admin Report Kit for Exchange Server Founds more than one "
        '
        'PropertiesButton
        '
        Me.PropertiesButton.Image = CType(resources.GetObject("PropertiesButton.Image"), System.Drawing.Image)
        Me.PropertiesButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PropertiesButton.Location = New System.Drawing.Point(419, 110)
        Me.PropertiesButton.Name = "PropertiesButton"
        Me.PropertiesButton.Size = New System.Drawing.Size(99, 26)
        Me.PropertiesButton.TabIndex = 7
        Me.PropertiesButton.Text = "Properties..."
        Me.PropertiesButton.UseVisualStyleBackColor = True
        '
        'CheckNamesDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(522, 267)
        Me.Controls.Add(Me.tvwUser)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.optChangeTo)
        Me.Controls.Add(Me.optDeleteThisList)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.PropertiesButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CheckNamesDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Check Names"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvwUser As System.Windows.Forms.TreeView
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents optChangeTo As System.Windows.Forms.RadioButton
    Friend WithEvents optDeleteThisList As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents PropertiesButton As System.Windows.Forms.Button

End Class
