Namespace UI

Partial Class FormView
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.FormViewError = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.FormViewError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FormViewError
        '
        Me.FormViewError.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.FormViewError.ContainerControl = Me
        '
        'FormView
        '
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FormView"
        Me.Size = New System.Drawing.Size(544, 224)
        CType(Me.FormViewError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents FormViewError As System.Windows.Forms.ErrorProvider

End Class

End Namespace
