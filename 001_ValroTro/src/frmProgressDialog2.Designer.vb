<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmProgressDialog2
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents pbrProgress As System.Windows.Forms.ProgressBar
    Public WithEvents txtOverallProcessDescription As System.Windows.Forms.RichTextBox
    Public WithEvents txtHidden As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtCurrentProcessDescription As System.Windows.Forms.RichTextBox
    Public WithEvents lblCurrentProcessDescription As System.Windows.Forms.Label
    Public WithEvents lblOverallProcessDescription As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgressDialog2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.pbrProgress = New System.Windows.Forms.ProgressBar
        Me.txtOverallProcessDescription = New System.Windows.Forms.RichTextBox
        Me.txtHidden = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtCurrentProcessDescription = New System.Windows.Forms.RichTextBox
        Me.lblCurrentProcessDescription = New System.Windows.Forms.Label
        Me.lblOverallProcessDescription = New System.Windows.Forms.Label
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(7, 8)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(33, 31)
        Me.Picture1.TabIndex = 7
        Me.Picture1.TabStop = False
        '
        'pbrProgress
        '
        Me.pbrProgress.Location = New System.Drawing.Point(11, 86)
        Me.pbrProgress.Name = "pbrProgress"
        Me.pbrProgress.Size = New System.Drawing.Size(255, 19)
        Me.pbrProgress.TabIndex = 6
        '
        'txtOverallProcessDescription
        '
        Me.txtOverallProcessDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOverallProcessDescription.Location = New System.Drawing.Point(44, 14)
        Me.txtOverallProcessDescription.Name = "txtOverallProcessDescription"
        Me.txtOverallProcessDescription.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.txtOverallProcessDescription.Size = New System.Drawing.Size(207, 29)
        Me.txtOverallProcessDescription.TabIndex = 4
        Me.txtOverallProcessDescription.Text = ""
        '
        'txtHidden
        '
        Me.txtHidden.AcceptsReturn = True
        Me.txtHidden.BackColor = System.Drawing.SystemColors.Window
        Me.txtHidden.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHidden.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHidden.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHidden.Location = New System.Drawing.Point(12, 132)
        Me.txtHidden.MaxLength = 0
        Me.txtHidden.Name = "txtHidden"
        Me.txtHidden.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHidden.Size = New System.Drawing.Size(75, 20)
        Me.txtHidden.TabIndex = 3
        Me.txtHidden.Text = "Hidden textbox"
        Me.txtHidden.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(108, 107)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseMnemonic = False
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtCurrentProcessDescription
        '
        Me.txtCurrentProcessDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurrentProcessDescription.Location = New System.Drawing.Point(44, 70)
        Me.txtCurrentProcessDescription.Name = "txtCurrentProcessDescription"
        Me.txtCurrentProcessDescription.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.txtCurrentProcessDescription.Size = New System.Drawing.Size(19, 29)
        Me.txtCurrentProcessDescription.TabIndex = 5
        Me.txtCurrentProcessDescription.Text = ""
        '
        'lblCurrentProcessDescription
        '
        Me.lblCurrentProcessDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrentProcessDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrentProcessDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentProcessDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrentProcessDescription.Location = New System.Drawing.Point(15, 68)
        Me.lblCurrentProcessDescription.Name = "lblCurrentProcessDescription"
        Me.lblCurrentProcessDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrentProcessDescription.Size = New System.Drawing.Size(263, 13)
        Me.lblCurrentProcessDescription.TabIndex = 2
        '
        'lblOverallProcessDescription
        '
        Me.lblOverallProcessDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblOverallProcessDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOverallProcessDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOverallProcessDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOverallProcessDescription.Location = New System.Drawing.Point(44, 10)
        Me.lblOverallProcessDescription.Name = "lblOverallProcessDescription"
        Me.lblOverallProcessDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOverallProcessDescription.Size = New System.Drawing.Size(233, 55)
        Me.lblOverallProcessDescription.TabIndex = 1
        '
        'frmProgressDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(282, 133)
        Me.ControlBox = False
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.pbrProgress)
        Me.Controls.Add(Me.txtOverallProcessDescription)
        Me.Controls.Add(Me.txtHidden)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtCurrentProcessDescription)
        Me.Controls.Add(Me.lblCurrentProcessDescription)
        Me.Controls.Add(Me.lblOverallProcessDescription)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgressDialog"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "0% "
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
