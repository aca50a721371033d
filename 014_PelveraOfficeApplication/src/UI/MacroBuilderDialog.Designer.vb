Namespace UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MacroBuilderDialog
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
        Me.BannerLabel = New System.Windows.Forms.Label
        Me.MacrotionaryView = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader("(none)"), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.InsertButton = New System.Windows.Forms.Button
        Me.ResultTextBox = New System.Windows.Forms.TextBox
        Me.ActionCancelButton = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.ResultLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BannerLabel
        '
        Me.BannerLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BannerLabel.Location = New System.Drawing.Point(1, 3)
        Me.BannerLabel.Name = "BannerLabel"
        Me.BannerLabel.Size = New System.Drawing.Size(391, 29)
        Me.BannerLabel.TabIndex = 4
        Me.BannerLabel.Text = "Macro Builder Text"
        '
        'MacrotionaryView
        '
        Me.MacrotionaryView.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.MacrotionaryView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MacrotionaryView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.MacrotionaryView.FullRowSelect = True
        Me.MacrotionaryView.Location = New System.Drawing.Point(4, 35)
        Me.MacrotionaryView.MultiSelect = False
        Me.MacrotionaryView.Name = "MacrotionaryView"
        Me.MacrotionaryView.Size = New System.Drawing.Size(390, 97)
        Me.MacrotionaryView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.MacrotionaryView.TabIndex = 5
        Me.MacrotionaryView.UseCompatibleStateImageBehavior = False
        Me.MacrotionaryView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Macro"
        Me.ColumnHeader1.Width = 189
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Value"
        Me.ColumnHeader2.Width = 194
        '
        'InsertButton
        '
        Me.InsertButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InsertButton.Enabled = False
        Me.InsertButton.Location = New System.Drawing.Point(319, 136)
        Me.InsertButton.Name = "InsertButton"
        Me.InsertButton.Size = New System.Drawing.Size(75, 23)
        Me.InsertButton.TabIndex = 6
        Me.InsertButton.Text = "&Insert"
        Me.InsertButton.UseVisualStyleBackColor = True
        '
        'ResultTextBox
        '
        Me.ResultTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultTextBox.Location = New System.Drawing.Point(4, 178)
        Me.ResultTextBox.Name = "ResultTextBox"
        Me.ResultTextBox.Size = New System.Drawing.Size(390, 21)
        Me.ResultTextBox.TabIndex = 1
        '
        'ActionCancelButton
        '
        Me.ActionCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActionCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ActionCancelButton.Location = New System.Drawing.Point(319, 205)
        Me.ActionCancelButton.Name = "ActionCancelButton"
        Me.ActionCancelButton.Size = New System.Drawing.Size(75, 23)
        Me.ActionCancelButton.TabIndex = 3
        Me.ActionCancelButton.Text = "&Cancel"
        Me.ActionCancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(238, 205)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'ResultLabel
        '
        Me.ResultLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultLabel.Location = New System.Drawing.Point(1, 162)
        Me.ResultLabel.Name = "ResultLabel"
        Me.ResultLabel.Size = New System.Drawing.Size(391, 13)
        Me.ResultLabel.TabIndex = 0
        Me.ResultLabel.Text = "Result"
        '
        'MacroBuilderDialog
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.CancelButton = Me.ActionCancelButton
        Me.ClientSize = New System.Drawing.Size(397, 245)
        Me.Controls.Add(Me.ResultLabel)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.ActionCancelButton)
        Me.Controls.Add(Me.ResultTextBox)
        Me.Controls.Add(Me.InsertButton)
        Me.Controls.Add(Me.MacrotionaryView)
        Me.Controls.Add(Me.BannerLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(405, 279)
        Me.Name = "MacroBuilderDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Macro Builder Dialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BannerLabel As System.Windows.Forms.Label
    Friend WithEvents MacrotionaryView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents ResultTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ActionCancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents ResultLabel As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class

End Namespace
