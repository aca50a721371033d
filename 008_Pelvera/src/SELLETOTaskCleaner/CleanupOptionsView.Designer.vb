Namespace SELLETOTaskCleaner
	<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
	Partial Class CleanupOptionsView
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
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.UninstallNTFSAuditorOption = New System.Windows.Forms.RadioButton()
            Me.CleanupWorkerFilesOption = New System.Windows.Forms.RadioButton()
            Me.CleanEntireDatabaseOption = New System.Windows.Forms.CheckBox()
            CType(Me.FormViewError, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'Label1
            '
            Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label1.Location = New System.Drawing.Point(60, 107)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(510, 31)
            Me.Label1.TabIndex = 1
            Me.Label1.Text = "Remove all application files and uninstall SELLETO application from the machine.  " & _
                "Also cleanup all scheduled tasks, log file, exported files and other reports set" & _
                "tings."
            '
            'Label2
            '
            Me.Label2.AutoSize = True
            Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label2.Location = New System.Drawing.Point(63, 55)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(446, 13)
            Me.Label2.TabIndex = 7
            Me.Label2.Text = "Remove all application files and uninstall SELLETO application from the machine."
            '
            'UninstallNTFSAuditorOption
            '
            Me.UninstallNTFSAuditorOption.AutoSize = True
            Me.UninstallNTFSAuditorOption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.UninstallNTFSAuditorOption.Location = New System.Drawing.Point(26, 35)
            Me.UninstallNTFSAuditorOption.Name = "UninstallNTFSAuditorOption"
            Me.UninstallNTFSAuditorOption.Size = New System.Drawing.Size(264, 17)
            Me.UninstallNTFSAuditorOption.TabIndex = 8
            Me.UninstallNTFSAuditorOption.TabStop = False
            Me.UninstallNTFSAuditorOption.Text = "Uninstall SELLETO application"
            Me.UninstallNTFSAuditorOption.UseVisualStyleBackColor = True
            '
            'CleanupWorkerFilesOption
            '
            Me.CleanupWorkerFilesOption.AutoSize = True
            Me.CleanupWorkerFilesOption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.CleanupWorkerFilesOption.Location = New System.Drawing.Point(26, 87)
            Me.CleanupWorkerFilesOption.Name = "CleanupWorkerFilesOption"
            Me.CleanupWorkerFilesOption.Size = New System.Drawing.Size(449, 17)
            Me.CleanupWorkerFilesOption.TabIndex = 9
            Me.CleanupWorkerFilesOption.TabStop = False
            Me.CleanupWorkerFilesOption.Text = "Uninstall SELLETO application and cleanup application settings"
            Me.CleanupWorkerFilesOption.UseVisualStyleBackColor = True
            '
            'CleanEntireDatabaseOption
            '
            Me.CleanEntireDatabaseOption.AutoSize = True
            Me.CleanEntireDatabaseOption.Location = New System.Drawing.Point(63, 143)
            Me.CleanEntireDatabaseOption.Name = "CleanEntireDatabaseOption"
            Me.CleanEntireDatabaseOption.Size = New System.Drawing.Size(241, 17)
            Me.CleanEntireDatabaseOption.TabIndex = 10
            Me.CleanEntireDatabaseOption.Text = "Delete entire SELLETO database"
            Me.CleanEntireDatabaseOption.UseVisualStyleBackColor = True
            '
            'CleanupOptionsView
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.CleanEntireDatabaseOption)
            Me.Controls.Add(Me.CleanupWorkerFilesOption)
            Me.Controls.Add(Me.UninstallNTFSAuditorOption)
            Me.Controls.Add(Me.Label2)
            Me.Controls.Add(Me.Label1)
            Me.Description = "Cleaning up the information based on your selection"
            Me.Name = "CleanupOptionsView"
            Me.Size = New System.Drawing.Size(582, 247)
            Me.Title = "Cleanup Options"
            CType(Me.FormViewError, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents UninstallNTFSAuditorOption As System.Windows.Forms.RadioButton
        Friend WithEvents CleanupWorkerFilesOption As System.Windows.Forms.RadioButton
        Friend WithEvents CleanEntireDatabaseOption As System.Windows.Forms.CheckBox
    End Class
End Namespace
