<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArchiveComparedSelect
    Inherits Pelvera.Office.Application.UI.FormView

    'ArchiveComparedSelect overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ArchiveComparedSelect))
        Me.spcontComparebyArchive = New System.Windows.Forms.SplitContainer
        Me.trvArchiveNameCompSelByArchives = New System.Windows.Forms.TreeView
        Me.spcontComparebyArchiveSeleItems = New System.Windows.Forms.SplitContainer
        Me.ChkSelallCompSelByArchives = New System.Windows.Forms.CheckBox
        Me.lstvArchiveNameCompSelByArchives = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.trvReportListCompSelByArchives = New System.Windows.Forms.TreeView
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripShowCompReports = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.spcontComparebyArchive.Panel1.SuspendLayout()
        Me.spcontComparebyArchive.Panel2.SuspendLayout()
        Me.spcontComparebyArchive.SuspendLayout()
        Me.spcontComparebyArchiveSeleItems.Panel1.SuspendLayout()
        Me.spcontComparebyArchiveSeleItems.Panel2.SuspendLayout()
        Me.spcontComparebyArchiveSeleItems.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStripShowCompReports.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcontComparebyArchive
        '
        Me.spcontComparebyArchive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcontComparebyArchive.Location = New System.Drawing.Point(0, 0)
        Me.spcontComparebyArchive.Name = "spcontComparebyArchive"
        '
        'spcontComparebyArchive.Panel1
        '
        Me.spcontComparebyArchive.Panel1.Controls.Add(Me.trvArchiveNameCompSelByArchives)
        '
        'spcontComparebyArchive.Panel2
        '
        Me.spcontComparebyArchive.Panel2.Controls.Add(Me.spcontComparebyArchiveSeleItems)
        Me.spcontComparebyArchive.Panel2.Controls.Add(Me.ToolStripShowCompReports)
        Me.spcontComparebyArchive.Size = New System.Drawing.Size(560, 255)
        Me.spcontComparebyArchive.SplitterDistance = 148
        Me.spcontComparebyArchive.TabIndex = 1
        '
        'trvArchiveNameCompSelByArchives
        '
        Me.trvArchiveNameCompSelByArchives.BackColor = System.Drawing.SystemColors.Window
        Me.trvArchiveNameCompSelByArchives.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvArchiveNameCompSelByArchives.FullRowSelect = True
        Me.trvArchiveNameCompSelByArchives.HideSelection = False
        Me.trvArchiveNameCompSelByArchives.ImageKey = "subnode"
        Me.trvArchiveNameCompSelByArchives.Indent = 21
        Me.trvArchiveNameCompSelByArchives.ItemHeight = 19
        Me.trvArchiveNameCompSelByArchives.Location = New System.Drawing.Point(0, 0)
        Me.trvArchiveNameCompSelByArchives.Name = "trvArchiveNameCompSelByArchives"
        Me.trvArchiveNameCompSelByArchives.SelectedImageKey = "subnode"
        Me.trvArchiveNameCompSelByArchives.Size = New System.Drawing.Size(148, 255)
        Me.trvArchiveNameCompSelByArchives.TabIndex = 12
        '
        'spcontComparebyArchiveSeleItems
        '
        Me.spcontComparebyArchiveSeleItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcontComparebyArchiveSeleItems.Location = New System.Drawing.Point(0, 0)
        Me.spcontComparebyArchiveSeleItems.Name = "spcontComparebyArchiveSeleItems"
        '
        'spcontComparebyArchiveSeleItems.Panel1
        '
        Me.spcontComparebyArchiveSeleItems.Panel1.Controls.Add(Me.ChkSelallCompSelByArchives)
        Me.spcontComparebyArchiveSeleItems.Panel1.Controls.Add(Me.lstvArchiveNameCompSelByArchives)
        Me.spcontComparebyArchiveSeleItems.Panel1.Controls.Add(Me.ToolStrip3)
        '
        'spcontComparebyArchiveSeleItems.Panel2
        '
        Me.spcontComparebyArchiveSeleItems.Panel2.Controls.Add(Me.trvReportListCompSelByArchives)
        Me.spcontComparebyArchiveSeleItems.Panel2.Controls.Add(Me.ToolStrip2)
        Me.spcontComparebyArchiveSeleItems.Size = New System.Drawing.Size(384, 255)
        Me.spcontComparebyArchiveSeleItems.SplitterDistance = 164
        Me.spcontComparebyArchiveSeleItems.TabIndex = 2
        '
        'ChkSelallCompSelByArchives
        '
        Me.ChkSelallCompSelByArchives.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChkSelallCompSelByArchives.AutoSize = True
        Me.ChkSelallCompSelByArchives.Location = New System.Drawing.Point(3, 235)
        Me.ChkSelallCompSelByArchives.Name = "ChkSelallCompSelByArchives"
        Me.ChkSelallCompSelByArchives.Size = New System.Drawing.Size(68, 17)
        Me.ChkSelallCompSelByArchives.TabIndex = 14
        Me.ChkSelallCompSelByArchives.Text = "Select all"
        Me.ChkSelallCompSelByArchives.UseVisualStyleBackColor = True
        '
        'lstvArchiveNameCompSelByArchives
        '
        Me.lstvArchiveNameCompSelByArchives.CheckBoxes = True
        Me.lstvArchiveNameCompSelByArchives.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.lstvArchiveNameCompSelByArchives.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstvArchiveNameCompSelByArchives.FullRowSelect = True
        Me.lstvArchiveNameCompSelByArchives.HideSelection = False
        Me.lstvArchiveNameCompSelByArchives.Location = New System.Drawing.Point(0, 0)
        Me.lstvArchiveNameCompSelByArchives.Name = "lstvArchiveNameCompSelByArchives"
        Me.lstvArchiveNameCompSelByArchives.Size = New System.Drawing.Size(164, 230)
        Me.lstvArchiveNameCompSelByArchives.TabIndex = 13
        Me.lstvArchiveNameCompSelByArchives.UseCompatibleStateImageBehavior = False
        Me.lstvArchiveNameCompSelByArchives.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Archives by date"
        Me.ColumnHeader4.Width = 363
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 230)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(164, 25)
        Me.ToolStrip3.TabIndex = 5
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'trvReportListCompSelByArchives
        '
        Me.trvReportListCompSelByArchives.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvReportListCompSelByArchives.FullRowSelect = True
        Me.trvReportListCompSelByArchives.HideSelection = False
        Me.trvReportListCompSelByArchives.Location = New System.Drawing.Point(0, 25)
        Me.trvReportListCompSelByArchives.Name = "trvReportListCompSelByArchives"
        Me.trvReportListCompSelByArchives.Size = New System.Drawing.Size(216, 230)
        Me.trvReportListCompSelByArchives.TabIndex = 15
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(216, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(90, 22)
        Me.ToolStripButton1.Text = "List of reports"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripShowCompReports
        '
        Me.ToolStripShowCompReports.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolStripShowCompReports.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripShowCompReports.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator4, Me.ToolStripButton3, Me.ToolStripSeparator3})
        Me.ToolStripShowCompReports.Location = New System.Drawing.Point(384, 0)
        Me.ToolStripShowCompReports.Name = "ToolStripShowCompReports"
        Me.ToolStripShowCompReports.Size = New System.Drawing.Size(24, 255)
        Me.ToolStripShowCompReports.TabIndex = 1
        Me.ToolStripShowCompReports.Text = "ToolStrip1"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(21, 6)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(21, 78)
        Me.ToolStripButton3.Text = "Show Reports"
        Me.ToolStripButton3.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(21, 6)
        '
        'ArchiveComparedSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcontComparebyArchive)
        Me.Name = "ArchiveComparedSelect"
        Me.Size = New System.Drawing.Size(560, 255)
        Me.spcontComparebyArchive.Panel1.ResumeLayout(False)
        Me.spcontComparebyArchive.Panel2.ResumeLayout(False)
        Me.spcontComparebyArchive.Panel2.PerformLayout()
        Me.spcontComparebyArchive.ResumeLayout(False)
        Me.spcontComparebyArchiveSeleItems.Panel1.ResumeLayout(False)
        Me.spcontComparebyArchiveSeleItems.Panel1.PerformLayout()
        Me.spcontComparebyArchiveSeleItems.Panel2.ResumeLayout(False)
        Me.spcontComparebyArchiveSeleItems.Panel2.PerformLayout()
        Me.spcontComparebyArchiveSeleItems.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStripShowCompReports.ResumeLayout(False)
        Me.ToolStripShowCompReports.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcontComparebyArchive As System.Windows.Forms.SplitContainer
    Friend WithEvents trvArchiveNameCompSelByArchives As System.Windows.Forms.TreeView
    Friend WithEvents spcontComparebyArchiveSeleItems As System.Windows.Forms.SplitContainer
    Friend WithEvents ChkSelallCompSelByArchives As System.Windows.Forms.CheckBox
    Friend WithEvents lstvArchiveNameCompSelByArchives As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents trvReportListCompSelByArchives As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Public WithEvents ToolStripShowCompReports As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

End Class
