<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSampleScreen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents lblText As System.Windows.Forms.Label
    Public WithEvents imgIPAddressList As System.Windows.Forms.PictureBox
    Public WithEvents imgComputerList As System.Windows.Forms.PictureBox
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSampleScreen))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblText = New System.Windows.Forms.Label
        Me.imgIPAddressList = New System.Windows.Forms.PictureBox
        Me.imgComputerList = New System.Windows.Forms.PictureBox
        CType(Me.imgIPAddressList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgComputerList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.BackColor = System.Drawing.SystemColors.Control
        Me.lblText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblText.Location = New System.Drawing.Point(0, 26)
        Me.lblText.Name = "lblText"
        Me.lblText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblText.Size = New System.Drawing.Size(265, 19)
        Me.lblText.TabIndex = 0
        Me.lblText.Text = "No Sample Available."
        '
        'imgIPAddressList
        '
        Me.imgIPAddressList.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgIPAddressList.Image = CType(resources.GetObject("imgIPAddressList.Image"), System.Drawing.Image)
        Me.imgIPAddressList.Location = New System.Drawing.Point(0, 0)
        Me.imgIPAddressList.Name = "imgIPAddressList"
        Me.imgIPAddressList.Size = New System.Drawing.Size(265, 71)
        Me.imgIPAddressList.TabIndex = 1
        Me.imgIPAddressList.TabStop = False
        '
        'imgComputerList
        '
        Me.imgComputerList.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgComputerList.Image = CType(resources.GetObject("imgComputerList.Image"), System.Drawing.Image)
        Me.imgComputerList.Location = New System.Drawing.Point(0, 0)
        Me.imgComputerList.Name = "imgComputerList"
        Me.imgComputerList.Size = New System.Drawing.Size(265, 71)
        Me.imgComputerList.TabIndex = 2
        Me.imgComputerList.TabStop = False
        '
        'frmSampleScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(265, 72)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.imgIPAddressList)
        Me.Controls.Add(Me.imgComputerList)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSampleScreen"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sample"
        CType(Me.imgIPAddressList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgComputerList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
