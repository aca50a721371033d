<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAppEvalDomainSelection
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
	Public WithEvents lblBanner As System.Windows.Forms.Label
	Public WithEvents fraBanner As System.Windows.Forms.Panel
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cboDomain As System.Windows.Forms.ComboBox
	Public WithEvents cmdRefreshDomains As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblSelectDomainName As System.Windows.Forms.Label
	Public WithEvents lblNetBiosNote As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraBanner = New System.Windows.Forms.Panel
        Me.lblBanner = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cboDomain = New System.Windows.Forms.ComboBox
        Me.cmdRefreshDomains = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblSelectDomainName = New System.Windows.Forms.Label
        Me.lblNetBiosNote = New System.Windows.Forms.Label
        Me.fraBanner.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraBanner
        '
        Me.fraBanner.BackColor = System.Drawing.Color.White
        Me.fraBanner.Controls.Add(Me.lblBanner)
        Me.fraBanner.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraBanner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanner.Location = New System.Drawing.Point(0, 0)
        Me.fraBanner.Name = "fraBanner"
        Me.fraBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBanner.Size = New System.Drawing.Size(371, 52)
        Me.fraBanner.TabIndex = 7
        Me.fraBanner.Text = "Frame1"
        '
        'lblBanner
        '
        Me.lblBanner.BackColor = System.Drawing.Color.Transparent
        Me.lblBanner.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBanner.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanner.Location = New System.Drawing.Point(4, 4)
        Me.lblBanner.Name = "lblBanner"
        Me.lblBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBanner.Size = New System.Drawing.Size(363, 45)
        Me.lblBanner.TabIndex = 8
        Me.lblBanner.Text = "Descriptive Text"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(-4, 52)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(383, 4)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        '
        'cboDomain
        '
        Me.cboDomain.BackColor = System.Drawing.SystemColors.Window
        Me.cboDomain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDomain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDomain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDomain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDomain.Location = New System.Drawing.Point(89, 68)
        Me.cboDomain.Name = "cboDomain"
        Me.cboDomain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDomain.Size = New System.Drawing.Size(192, 21)
        Me.cboDomain.TabIndex = 1
        '
        'cmdRefreshDomains
        '
        Me.cmdRefreshDomains.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefreshDomains.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefreshDomains.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefreshDomains.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefreshDomains.Location = New System.Drawing.Point(289, 67)
        Me.cmdRefreshDomains.Name = "cmdRefreshDomains"
        Me.cmdRefreshDomains.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefreshDomains.Size = New System.Drawing.Size(73, 22)
        Me.cmdRefreshDomains.TabIndex = 2
        Me.cmdRefreshDomains.Text = "&Refresh"
        Me.cmdRefreshDomains.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(289, 134)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 24)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(209, 134)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 24)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblSelectDomainName
        '
        Me.lblSelectDomainName.AutoSize = True
        Me.lblSelectDomainName.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelectDomainName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelectDomainName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectDomainName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelectDomainName.Location = New System.Drawing.Point(9, 70)
        Me.lblSelectDomainName.Name = "lblSelectDomainName"
        Me.lblSelectDomainName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelectDomainName.Size = New System.Drawing.Size(76, 13)
        Me.lblSelectDomainName.TabIndex = 0
        Me.lblSelectDomainName.Text = "Do&main Name:"
        '
        'lblNetBiosNote
        '
        Me.lblNetBiosNote.AutoSize = True
        Me.lblNetBiosNote.BackColor = System.Drawing.SystemColors.Control
        Me.lblNetBiosNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNetBiosNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetBiosNote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNetBiosNote.Location = New System.Drawing.Point(9, 96)
        Me.lblNetBiosNote.Name = "lblNetBiosNote"
        Me.lblNetBiosNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNetBiosNote.Size = New System.Drawing.Size(358, 13)
        Me.lblNetBiosNote.TabIndex = 3
        Me.lblNetBiosNote.Text = "Note: Ensure NetBIOS over TCP/IP is enabled to view the list of domains."
        '
        'frmAppEvalDomainSelection
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(371, 162)
        Me.ControlBox = False
        Me.Controls.Add(Me.fraBanner)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cboDomain)
        Me.Controls.Add(Me.cmdRefreshDomains)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblSelectDomainName)
        Me.Controls.Add(Me.lblNetBiosNote)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmAppEvalDomainSelection"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Domain"
        Me.fraBanner.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
