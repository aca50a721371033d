Imports System.ComponentModel

Namespace Pelvera.SELLETO.Wizards.Views
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeView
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
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(WelcomeView))
        Me.FileSystemFolderBrowserDialog = New Windows.Forms.FolderBrowserDialog()
        Me.DescriptionLabel = New Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Dock = Windows.Forms.DockStyle.Top
        Me.DescriptionLabel.FlatStyle = Windows.Forms.FlatStyle.System
        Me.DescriptionLabel.Location = New Point(6, 6)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New Size(570, 137)
        Me.DescriptionLabel.TabIndex = 3
        Me.DescriptionLabel.Text = resources.GetString("DescriptionLabel.Text")
        '
        'WelcomeView
        '
        Me.AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Description = "This wizard helps you to cleanup and uninstall SELLETO completely."
        Me.Name = "WelcomeView"
        Me.Padding = New Padding(6)
        Me.Size = New Size(582, 247)
        Me.Title = "Welcome to SELLETO Uninstall Wizard"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FileSystemFolderBrowserDialog As FolderBrowserDialog
    Private WithEvents DescriptionLabel As Label
End Class
End Namespace
