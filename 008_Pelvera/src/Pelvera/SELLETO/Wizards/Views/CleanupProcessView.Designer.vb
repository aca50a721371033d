Namespace Pelvera.SELLETO.Wizards.Views
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class CleanupProcessView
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
        Me.CleanupProcessLabel = New System.Windows.Forms.Label()
        Me.CleanupProgress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'CleanupProcessLabel
        '
        Me.CleanupProcessLabel.Location = New System.Drawing.Point(3, 9)
        Me.CleanupProcessLabel.Name = "CleanupProcessLabel"
        Me.CleanupProcessLabel.Size = New System.Drawing.Size(576, 29)
        Me.CleanupProcessLabel.TabIndex = 0
        Me.CleanupProcessLabel.Text = "Click 'Finish' button to proceed with the cleanup process or click 'Cancel' butt" & _
            "on to terminate the uninstall wizard."
        '
        'CleanupProgress
        '
        Me.CleanupProgress.Location = New System.Drawing.Point(6, 41)
        Me.CleanupProgress.MarqueeAnimationSpeed = 30
        Me.CleanupProgress.Name = "CleanupProgress"
        Me.CleanupProgress.Size = New System.Drawing.Size(571, 19)
        Me.CleanupProgress.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.CleanupProgress.TabIndex = 1
        Me.CleanupProgress.Visible = False
        '
        'CleanupProcessView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CleanupProgress)
        Me.Controls.Add(Me.CleanupProcessLabel)
        Me.Description = "Cleaning up the information based on your selection"
        Me.Name = "CleanupProcessView"
        Me.Size = New System.Drawing.Size(582, 247)
        Me.Title = "Cleanup Process"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CleanupProcessLabel As System.Windows.Forms.Label
    Friend WithEvents CleanupProgress As System.Windows.Forms.ProgressBar

End Class
End Namespace
