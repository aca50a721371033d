<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExportInput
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
	Public WithEvents txtFileName As System.Windows.Forms.TextBox
	Public WithEvents OptXML As System.Windows.Forms.RadioButton
	Public WithEvents OptHTML As System.Windows.Forms.RadioButton
	Public WithEvents OptMDB As System.Windows.Forms.RadioButton
	Public WithEvents OptCSV As System.Windows.Forms.RadioButton
	Public WithEvents TxtLocTo As System.Windows.Forms.TextBox
	Public WithEvents CmdBrowse As System.Windows.Forms.Button
	Public WithEvents LblExport As System.Windows.Forms.Label
	Public WithEvents LblExportAs As System.Windows.Forms.Label
	Public WithEvents LblLocTo As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Public WithEvents CmdOk As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.OptXML = New System.Windows.Forms.RadioButton
        Me.OptHTML = New System.Windows.Forms.RadioButton
        Me.OptMDB = New System.Windows.Forms.RadioButton
        Me.OptCSV = New System.Windows.Forms.RadioButton
        Me.TxtLocTo = New System.Windows.Forms.TextBox
        Me.CmdBrowse = New System.Windows.Forms.Button
        Me.LblExport = New System.Windows.Forms.Label
        Me.LblExportAs = New System.Windows.Forms.Label
        Me.LblLocTo = New System.Windows.Forms.Label
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdOk = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtFileName)
        Me.Frame1.Controls.Add(Me.OptXML)
        Me.Frame1.Controls.Add(Me.OptHTML)
        Me.Frame1.Controls.Add(Me.OptMDB)
        Me.Frame1.Controls.Add(Me.OptCSV)
        Me.Frame1.Controls.Add(Me.TxtLocTo)
        Me.Frame1.Controls.Add(Me.CmdBrowse)
        Me.Frame1.Controls.Add(Me.LblExport)
        Me.Frame1.Controls.Add(Me.LblExportAs)
        Me.Frame1.Controls.Add(Me.LblLocTo)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(2, -2)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(359, 101)
        Me.Frame1.TabIndex = 12
        Me.Frame1.TabStop = False
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        Me.txtFileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileName.Location = New System.Drawing.Point(60, 22)
        Me.txtFileName.MaxLength = 250
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileName.Size = New System.Drawing.Size(263, 19)
        Me.txtFileName.TabIndex = 1
        '
        'OptXML
        '
        Me.OptXML.AutoSize = True
        Me.OptXML.BackColor = System.Drawing.SystemColors.Control
        Me.OptXML.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptXML.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptXML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptXML.Location = New System.Drawing.Point(118, 76)
        Me.OptXML.Name = "OptXML"
        Me.OptXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptXML.Size = New System.Drawing.Size(44, 17)
        Me.OptXML.TabIndex = 7
        Me.OptXML.TabStop = True
        Me.OptXML.Text = "&XML"
        Me.OptXML.UseVisualStyleBackColor = False
        '
        'OptHTML
        '
        Me.OptHTML.AutoSize = True
        Me.OptHTML.BackColor = System.Drawing.SystemColors.Control
        Me.OptHTML.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptHTML.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptHTML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptHTML.Location = New System.Drawing.Point(61, 76)
        Me.OptHTML.Name = "OptHTML"
        Me.OptHTML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptHTML.Size = New System.Drawing.Size(51, 17)
        Me.OptHTML.TabIndex = 6
        Me.OptHTML.TabStop = True
        Me.OptHTML.Text = "&HTML"
        Me.OptHTML.UseVisualStyleBackColor = False
        '
        'OptMDB
        '
        Me.OptMDB.AutoSize = True
        Me.OptMDB.BackColor = System.Drawing.SystemColors.Control
        Me.OptMDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMDB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMDB.Location = New System.Drawing.Point(175, 76)
        Me.OptMDB.Name = "OptMDB"
        Me.OptMDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMDB.Size = New System.Drawing.Size(46, 17)
        Me.OptMDB.TabIndex = 8
        Me.OptMDB.TabStop = True
        Me.OptMDB.Text = "&MDB"
        Me.OptMDB.UseVisualStyleBackColor = False
        '
        'OptCSV
        '
        Me.OptCSV.AutoSize = True
        Me.OptCSV.BackColor = System.Drawing.SystemColors.Control
        Me.OptCSV.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCSV.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCSV.Location = New System.Drawing.Point(232, 76)
        Me.OptCSV.Name = "OptCSV"
        Me.OptCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCSV.Size = New System.Drawing.Size(44, 17)
        Me.OptCSV.TabIndex = 9
        Me.OptCSV.TabStop = True
        Me.OptCSV.Text = "&CSV"
        Me.OptCSV.UseVisualStyleBackColor = False
        '
        'TxtLocTo
        '
        Me.TxtLocTo.AcceptsReturn = True
        Me.TxtLocTo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLocTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLocTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLocTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtLocTo.Location = New System.Drawing.Point(60, 48)
        Me.TxtLocTo.MaxLength = 0
        Me.TxtLocTo.Name = "TxtLocTo"
        Me.TxtLocTo.ReadOnly = True
        Me.TxtLocTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLocTo.Size = New System.Drawing.Size(263, 19)
        Me.TxtLocTo.TabIndex = 3
        '
        'CmdBrowse
        '
        Me.CmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdBrowse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBrowse.Location = New System.Drawing.Point(326, 48)
        Me.CmdBrowse.Name = "CmdBrowse"
        Me.CmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdBrowse.Size = New System.Drawing.Size(23, 21)
        Me.CmdBrowse.TabIndex = 4
        Me.CmdBrowse.Text = "..."
        Me.CmdBrowse.UseVisualStyleBackColor = False
        '
        'LblExport
        '
        Me.LblExport.AutoSize = True
        Me.LblExport.BackColor = System.Drawing.SystemColors.Control
        Me.LblExport.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblExport.Location = New System.Drawing.Point(6, 22)
        Me.LblExport.Name = "LblExport"
        Me.LblExport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblExport.Size = New System.Drawing.Size(60, 13)
        Me.LblExport.TabIndex = 0
        Me.LblExport.Text = "File Name :"
        '
        'LblExportAs
        '
        Me.LblExportAs.AutoSize = True
        Me.LblExportAs.BackColor = System.Drawing.SystemColors.Control
        Me.LblExportAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblExportAs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExportAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblExportAs.Location = New System.Drawing.Point(25, 78)
        Me.LblExportAs.Name = "LblExportAs"
        Me.LblExportAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblExportAs.Size = New System.Drawing.Size(29, 13)
        Me.LblExportAs.TabIndex = 5
        Me.LblExportAs.Text = "&As : "
        Me.LblExportAs.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblLocTo
        '
        Me.LblLocTo.AutoSize = True
        Me.LblLocTo.BackColor = System.Drawing.SystemColors.Control
        Me.LblLocTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLocTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLocTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLocTo.Location = New System.Drawing.Point(6, 50)
        Me.LblLocTo.Name = "LblLocTo"
        Me.LblLocTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLocTo.Size = New System.Drawing.Size(62, 14)
        Me.LblLocTo.TabIndex = 2
        Me.LblLocTo.Text = "Export &To : "
        Me.LblLocTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Location = New System.Drawing.Point(286, 104)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(73, 23)
        Me.CmdCancel.TabIndex = 11
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.CmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOk.Location = New System.Drawing.Point(212, 104)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOk.Size = New System.Drawing.Size(73, 23)
        Me.CmdOk.TabIndex = 10
        Me.CmdOk.Text = "OK"
        Me.CmdOk.UseVisualStyleBackColor = False
        '
        'frmExportInput
        '
        Me.AcceptButton = Me.CmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(362, 132)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportInput"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Settings"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
