<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorMsg
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwErrors = New System.Windows.Forms.ListView
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwErrors
        '
        Me.lvwErrors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwErrors.FullRowSelect = True
        Me.lvwErrors.Location = New System.Drawing.Point(8, 8)
        Me.lvwErrors.Name = "lvwErrors"
        Me.lvwErrors.Size = New System.Drawing.Size(576, 248)
        Me.lvwErrors.TabIndex = 0
        Me.lvwErrors.View = System.Windows.Forms.View.Details
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(504, 264)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 25)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'frmErrorMsg
        '
        Me.AcceptButton = Me.cmdClose
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(592, 297)
        Me.Controls.Add(Me.lvwErrors)
        Me.Controls.Add(Me.cmdClose)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Name = "frmErrorMsg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SELLETO - Errors"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwErrors As System.Windows.Forms.ListView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
