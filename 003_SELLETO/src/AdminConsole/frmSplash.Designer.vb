Imports SELLETO
Namespace Global.AdminConsole
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ''This call is required by the Windows Form Designer.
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
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Lbldbcheck As System.Windows.Forms.Label
    Public WithEvents lblCopyright As System.Windows.Forms.Label
    Public WithEvents lblLicenseInfo As System.Windows.Forms.Label
    Public WithEvents lblProductName As System.Windows.Forms.Label
    Public WithEvents frSplash As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.frSplash = New System.Windows.Forms.GroupBox()
Me.imLogo = New System.Windows.Forms.PictureBox()
Me.Lbldbcheck = New System.Windows.Forms.Label()
Me.lblCopyright = New System.Windows.Forms.Label()
Me.lblLicenseInfo = New System.Windows.Forms.Label()
Me.lblProductName = New System.Windows.Forms.Label()
Me.frSplash.SuspendLayout()
CType(Me.imLogo, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'frSplash
'
Me.frSplash.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer))
Me.frSplash.Controls.Add(Me.imLogo)
Me.frSplash.Controls.Add(Me.Lbldbcheck)
Me.frSplash.Controls.Add(Me.lblCopyright)
Me.frSplash.Controls.Add(Me.lblLicenseInfo)
Me.frSplash.Controls.Add(Me.lblProductName)
Me.frSplash.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.frSplash.ForeColor = System.Drawing.SystemColors.ControlText
Me.frSplash.Location = New System.Drawing.Point(2, 2)
Me.frSplash.Name = "frSplash"
Me.frSplash.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.frSplash.Size = New System.Drawing.Size(472, 310)
Me.frSplash.TabIndex = 0
Me.frSplash.TabStop = False
'
'imLogo
'
Me.imLogo.Cursor = System.Windows.Forms.Cursors.Default
Me.imLogo.Image = CType(resources.GetObject("imLogo.Image"), System.Drawing.Image)
Me.imLogo.Location = New System.Drawing.Point(7, 77)
Me.imLogo.Name = "imLogo"
Me.imLogo.Size = New System.Drawing.Size(106, 105)
Me.imLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
Me.imLogo.TabIndex = 6
Me.imLogo.TabStop = False
'
'Lbldbcheck
'
Me.Lbldbcheck.BackColor = System.Drawing.Color.Transparent
Me.Lbldbcheck.Cursor = System.Windows.Forms.Cursors.Default
Me.Lbldbcheck.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Lbldbcheck.ForeColor = System.Drawing.SystemColors.WindowText
Me.Lbldbcheck.Location = New System.Drawing.Point(6, 208)
Me.Lbldbcheck.Name = "Lbldbcheck"
Me.Lbldbcheck.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Lbldbcheck.Size = New System.Drawing.Size(432, 18)
Me.Lbldbcheck.TabIndex = 4
Me.Lbldbcheck.Text = "s"
'
'lblCopyright
'
Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
Me.lblCopyright.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblCopyright.Location = New System.Drawing.Point(6, 262)
Me.lblCopyright.Name = "lblCopyright"
Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblCopyright.Size = New System.Drawing.Size(454, 33)
Me.lblCopyright.TabIndex = 3
Me.lblCopyright.Text = "Copyright"
'
'lblLicenseInfo
'
Me.lblLicenseInfo.BackColor = System.Drawing.Color.Transparent
Me.lblLicenseInfo.Cursor = System.Windows.Forms.Cursors.Default
Me.lblLicenseInfo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblLicenseInfo.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblLicenseInfo.Location = New System.Drawing.Point(8, 8)
Me.lblLicenseInfo.Name = "lblLicenseInfo"
Me.lblLicenseInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblLicenseInfo.Size = New System.Drawing.Size(452, 70)
Me.lblLicenseInfo.TabIndex = 2
Me.lblLicenseInfo.Text = "NFR License to:"
'
'lblProductName
'
Me.lblProductName.AutoSize = True
Me.lblProductName.BackColor = System.Drawing.Color.Transparent
Me.lblProductName.Cursor = System.Windows.Forms.Cursors.Default
Me.lblProductName.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblProductName.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblProductName.Location = New System.Drawing.Point(112, 112)
Me.lblProductName.Name = "lblProductName"
Me.lblProductName.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblProductName.Size = New System.Drawing.Size(121, 19)
Me.lblProductName.TabIndex = 1
Me.lblProductName.Text = "Product Name"
'
'frmSplash
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer))
Me.ClientSize = New System.Drawing.Size(474, 314)
Me.ControlBox = False
Me.Controls.Add(Me.frSplash)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmSplash"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowIcon = False
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.frSplash.ResumeLayout(False)
Me.frSplash.PerformLayout()
CType(Me.imLogo, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub
    Public WithEvents imLogo As System.Windows.Forms.PictureBox
#End Region 
End Class
End Namespace
