<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupInfo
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
	Public WithEvents optDom0 As System.Windows.Forms.RadioButton
	Public WithEvents optDom1 As System.Windows.Forms.RadioButton
	Public WithEvents txtDomName As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents txtAcctName As System.Windows.Forms.TextBox
	Public WithEvents fraAcctType As System.Windows.Forms.GroupBox
	Public WithEvents optAcctType0 As System.Windows.Forms.RadioButton
	Public WithEvents optAcctType1 As System.Windows.Forms.RadioButton
	Public WithEvents optAcctType2 As System.Windows.Forms.RadioButton
	Public WithEvents cmdAdd As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.optDom0 = New System.Windows.Forms.RadioButton
		Me.optDom1 = New System.Windows.Forms.RadioButton
		Me.txtDomName = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtAcctName = New System.Windows.Forms.TextBox
		Me.fraAcctType = New System.Windows.Forms.GroupBox
		Me.optAcctType0 = New System.Windows.Forms.RadioButton
		Me.optAcctType1 = New System.Windows.Forms.RadioButton
		Me.optAcctType2 = New System.Windows.Forms.RadioButton
		Me.cmdAdd = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.fraAcctType.SuspendLayout()
		Me.SuspendLayout()
		'
		'optDom0
		'
		Me.optDom0.Checked = True
		Me.optDom0.Location = New System.Drawing.Point(8, 8)
		Me.optDom0.Name = "optDom0"
		Me.optDom0.Size = New System.Drawing.Size(80, 21)
		Me.optDom0.TabIndex = 0
		Me.optDom0.TabStop = True
		Me.optDom0.Text = "Doma&in"
		'
		'optDom1
		'
		Me.optDom1.Location = New System.Drawing.Point(94, 8)
		Me.optDom1.Name = "optDom1"
		Me.optDom1.Size = New System.Drawing.Size(80, 21)
		Me.optDom1.TabIndex = 1
		Me.optDom1.Text = "Ser&ver"
		'
		'txtDomName
		'
		Me.txtDomName.Location = New System.Drawing.Point(180, 8)
		Me.txtDomName.Name = "txtDomName"
		Me.txtDomName.Size = New System.Drawing.Size(160, 21)
		Me.txtDomName.TabIndex = 2
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 39)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(166, 17)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "Account Name"
		'
		'txtAcctName
		'
		Me.txtAcctName.Location = New System.Drawing.Point(180, 36)
		Me.txtAcctName.Name = "txtAcctName"
		Me.txtAcctName.Size = New System.Drawing.Size(160, 21)
		Me.txtAcctName.TabIndex = 4
		'
		'fraAcctType
		'
		Me.fraAcctType.Controls.Add(Me.optAcctType2)
		Me.fraAcctType.Controls.Add(Me.optAcctType1)
		Me.fraAcctType.Controls.Add(Me.optAcctType0)
		Me.fraAcctType.Location = New System.Drawing.Point(8, 64)
		Me.fraAcctType.Name = "fraAcctType"
		Me.fraAcctType.Size = New System.Drawing.Size(332, 48)
		Me.fraAcctType.TabIndex = 5
		Me.fraAcctType.TabStop = False
		Me.fraAcctType.Text = "Account Type"
		'
		'optAcctType2
		'
		Me.optAcctType2.Location = New System.Drawing.Point(8, 19)
		Me.optAcctType2.Name = "optAcctType2"
		Me.optAcctType2.Size = New System.Drawing.Size(80, 21)
		Me.optAcctType2.TabIndex = 0
		Me.optAcctType2.Text = "&User"
		'
		'optAcctType1
		'
		Me.optAcctType1.Location = New System.Drawing.Point(94, 19)
		Me.optAcctType1.Name = "optAcctType1"
		Me.optAcctType1.Size = New System.Drawing.Size(110, 21)
		Me.optAcctType1.TabIndex = 1
		Me.optAcctType1.Text = "Lo&cal Group"
		'
		'optAcctType0
		'
		Me.optAcctType0.Checked = True
		Me.optAcctType0.Location = New System.Drawing.Point(210, 19)
		Me.optAcctType0.Name = "optAcctType0"
		Me.optAcctType0.Size = New System.Drawing.Size(110, 21)
		Me.optAcctType0.TabIndex = 2
		Me.optAcctType0.TabStop = True
		Me.optAcctType0.Text = "Gl&obal Group"
		'
		'cmdAdd
		'
		Me.cmdAdd.Location = New System.Drawing.Point(176, 120)
		Me.cmdAdd.Name = "cmdAdd"
		Me.cmdAdd.Size = New System.Drawing.Size(79, 25)
		Me.cmdAdd.TabIndex = 6
		Me.cmdAdd.Text = "&Add"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(261, 120)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(79, 25)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "Cancel"
		'
		'frmGroupInfo
		'
		Me.AcceptButton = Me.cmdAdd
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(348, 153)
		Me.Controls.Add(Me.optDom0)
		Me.Controls.Add(Me.optDom1)
		Me.Controls.Add(Me.txtDomName)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.txtAcctName)
		Me.Controls.Add(Me.fraAcctType)
		Me.Controls.Add(Me.cmdAdd)
		Me.Controls.Add(Me.cmdCancel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmGroupInfo"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Account"
		Me.fraAcctType.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
