Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Diagnostics.Process
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Soap
Imports ARKManager70.clsDataManage
Imports ARKManager70.clsFileHandling
Imports ArkDomainScanner70
Imports ARKManager70.ScheduleDirectorySelection
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Security.Permissions
Imports ARKManager70.GlobalFunctions
Imports ARKManager70.FileAuditConstants
Imports ARKManager70.clsUserMessages
Imports ARKManager70.ARKReportFramework
Imports ARKManager70.clsCollections
Imports ARKManager70.mGFunctions
Imports ARKManager70.mGFileAuditFileSecurity

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

#Region "Conversion specific"
    ' Variable Declarations
    Private Declare Function HideCaret Lib "user32" (ByVal hwnd As Integer) As Integer

#End Region

    'copied from frmDiskUsageReport
    Private IsActivated As Boolean

    ''' <summary>
    ''' Like the other String fields here, it holds Nothing until assigned, so code that reads it
    ''' before then must allow for Nothing.
    ''' </summary>
    Private mstr_SrcTaskType As String
    ''' <summary>
    ''' Declared As Object, as are mobjScheduledReportsRs and gobj_DataHandler, so any member used
    ''' on them is bound at run time, and a wrong name or type fails only when that line runs.
    ''' </summary>
    Private mobj_Cn As Object
    Private mblnContinue As Boolean
    Private mobjScheduledReportsRs As Object
    Private gobj_DataHandler As Object
    Private gstr_PrinterName As String
    Private gstr_EvalMesg As String
    ''' <summary>
    ''' Short tops out at 32767; going past it raises an overflow error under default integer
    ''' checks.
    ''' </summary>
    Private iServerCounter As Short
    ''' <summary>
    ''' Has the same Short range as iServerCounter above.
    ''' </summary>
    Private iDomainCounter As Short
    Private blnfrmLoaded As Boolean

    'for the access denial function to read the task name for access denial task
    Private mstr_SrcTask As String
    'for the account analysis function
    Private mstrFieldDisplayName As String
    Private mstrDomainNameForServerReportFileName As String
    ''' <summary>
    ''' Dim at class level declares a Private field, the same access as its neighbours; it is
    ''' Nothing until assigned.
    ''' </summary>
    Dim objFennodexProgressControl As FennodexProgressControl
    Private gblnEvalExpired As Boolean
    ''' <summary>
    ''' The only Public field in this group, so code outside the form may set it; until then it
    ''' reads False.
    ''' </summary>
    Public GB_FullVersion As Boolean

    'GUI services for scheduled reports
    Private mScheduledReportCategory As Short
    ''' <summary>
    ''' Both flags start False and stay so unless code sets them.
    ''' </summary>
    Private mblnHasReportRequiringUsersListSelection As Boolean
    Private mblnHasReportRequiringSharesListSelection As Boolean
    Private mstrFolderPermissionsRptDBName As String
    Private mstrFolderPermissionsRptQuery As String
    Private gFennodexEvalType As FENNODEXEvalType

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Only a Dispose(True) call may release child components; a finalizer call passes False
        ' and must skip them.
        If Disposing Then
            ' components is created in InitializeComponent, so it is still Nothing if construction
            ' failed before that point.
            If Not components Is Nothing Then
                ' Disposes each component the container owns; child controls in Controls are
                ' disposed by the base Dispose instead.
                components.Dispose()
            End If
        End If
        ' Called on both paths so the base form is released either way.
        MyBase.Dispose(Disposing)
    End Sub
    ''' <summary>
    ''' Read-only and borderless on the Control colour, so it reads like a label; it spans y=35 to
    ''' 105, right below txtStatus.
    ''' </summary>
    Public WithEvents txtFolderName As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Spans y=4 to 35, so its bottom edge meets the top of txtFolderName with no gap.
    ''' </summary>
    Public WithEvents txtStatus As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Added after both text boxes, so it lies behind them and they cover most of it.
    ''' </summary>
    Public WithEvents LblStatus As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Owned by components, so it is disposed through components.Dispose.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExporter))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtFolderName = New System.Windows.Forms.TextBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.Grd1 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fennodexProgBar = New System.Windows.Forms.DataGridView()
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fennodexProgBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFolderName
        '
        Me.txtFolderName.AcceptsReturn = True
        Me.txtFolderName.BackColor = System.Drawing.SystemColors.Control
        Me.txtFolderName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFolderName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFolderName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolderName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFolderName.Location = New System.Drawing.Point(2, 35)
        Me.txtFolderName.MaxLength = 0
        Me.txtFolderName.Multiline = True
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.ReadOnly = True
        Me.txtFolderName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolderName.Size = New System.Drawing.Size(319, 70)
        Me.txtFolderName.TabIndex = 3
        Me.txtFolderName.Text = "Text1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Text2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Text3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtStatus
        '
        Me.txtStatus.AcceptsReturn = True
        Me.txtStatus.BackColor = System.Drawing.SystemColors.Control
        Me.txtStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStatus.Location = New System.Drawing.Point(2, 4)
        Me.txtStatus.MaxLength = 0
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatus.Size = New System.Drawing.Size(319, 31)
        Me.txtStatus.TabIndex = 2
        Me.txtStatus.Text = "Text1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Text2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'LblStatus
        '
        Me.LblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.LblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblStatus.Location = New System.Drawing.Point(8, 15)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblStatus.Size = New System.Drawing.Size(305, 47)
        Me.LblStatus.TabIndex = 0
        Me.LblStatus.Text = "Status : "
        '
        'Grd1
        '
        Me.Grd1.AllowUserToAddRows = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grd1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.Grd1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Grd1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.Grd1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grd1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Grd1.Location = New System.Drawing.Point(200, 88)
        Me.Grd1.MultiSelect = False
        Me.Grd1.Name = "Grd1"
        Me.Grd1.ReadOnly = True
        Me.Grd1.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grd1.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.Grd1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grd1.Size = New System.Drawing.Size(121, 49)
        Me.Grd1.TabIndex = 4
        Me.Grd1.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Column2"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'fennodexProgBar
        '
        Me.fennodexProgBar.AllowUserToAddRows = False
        Me.fennodexProgBar.AllowUserToResizeColumns = False
        Me.fennodexProgBar.AllowUserToResizeRows = False
        Me.fennodexProgBar.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.fennodexProgBar.BackgroundColor = System.Drawing.SystemColors.Control
        Me.fennodexProgBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.fennodexProgBar.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.fennodexProgBar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.fennodexProgBar.ColumnHeadersVisible = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.HotTrack
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.fennodexProgBar.DefaultCellStyle = DataGridViewCellStyle3
        Me.fennodexProgBar.GridColor = System.Drawing.SystemColors.Control
        Me.fennodexProgBar.Location = New System.Drawing.Point(0, 88)
        Me.fennodexProgBar.Name = "fennodexProgBar"
        Me.fennodexProgBar.RowHeadersVisible = False
        Me.fennodexProgBar.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fennodexProgBar.Size = New System.Drawing.Size(323, 19)
        Me.fennodexProgBar.TabIndex = 12
        '
        'frmExporter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(323, 107)
        Me.ControlBox = False
        Me.Controls.Add(Me.fennodexProgBar)
        Me.Controls.Add(Me.txtFolderName)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.Grd1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExporter"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scheduled Report Generator"
        CType(Me.Grd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fennodexProgBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Hidden at design time and placed at (200,88) with height 49, so even if shown it would run
    ''' past the 107-pixel client area; added to Controls last, it lies beneath the other controls.
    ''' </summary>
    Public WithEvents Grd1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Fill mode splits the grid's 121-pixel width between this column and the next.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A DataGridView serves as the bar: 323x19 at y=88 fills the bottom strip of the 323x107
    ''' client area. It is added to Controls first, so it lies over txtFolderName, which reaches
    ''' y=105.
    ''' </summary>
    Public WithEvents fennodexProgBar As System.Windows.Forms.DataGridView
End Class
