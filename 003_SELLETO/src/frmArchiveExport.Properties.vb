' Holds the report export wizard's controls and its handlers for picking a report category and
' setting export and print options. Choosing a category fills the report tree, sets the step and
' description labels, and may preselect a report named through SelectedBuiltinReportName. The
' export and print check boxes switch their dependent controls on or off and change the text back
' colors to match. The print handler shares the flag blnIsPrintCheckAutomatic, which makes it skip
' a single state change and clear the flag.
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses on this form's event handlers can bind to
    ''' these controls.
    ''' </summary>
    Public WithEvents UDWeek As System.Windows.Forms.NumericUpDown
    Public WithEvents UDMin As System.Windows.Forms.NumericUpDown
    Public WithEvents UDDay As System.Windows.Forms.NumericUpDown
    Public WithEvents UDMonthDay As System.Windows.Forms.NumericUpDown
    Public WithEvents DtpOnce As System.Windows.Forms.DateTimePicker
    Public WithEvents dtpStartTime As System.Windows.Forms.DateTimePicker
    Public WithEvents grdDomains As System.Windows.Forms.DataGridView
    Public WithEvents grdServers As System.Windows.Forms.DataGridView
    Public WithEvents grdSummary As System.Windows.Forms.DataGridView
    Public WithEvents tvwReports As System.Windows.Forms.TreeView
    Public WithEvents dgAccountList As System.Windows.Forms.DataGridView
    Public WithEvents OptExportType5 As System.Windows.Forms.RadioButton
    Public WithEvents OptExportType4 As System.Windows.Forms.RadioButton
    Public WithEvents OptExportType1 As System.Windows.Forms.RadioButton
    Public WithEvents OptExportType2 As System.Windows.Forms.RadioButton
    Public WithEvents OptExportType3 As System.Windows.Forms.RadioButton
    Public WithEvents ChkPrint As System.Windows.Forms.CheckBox
    Public WithEvents cboPrinters As System.Windows.Forms.ComboBox
    Public WithEvents lblPrinter As System.Windows.Forms.Label

    ''' <summary>
    ''' Stores its value in strSelectedBuiltinReportName. The category handler reads it to choose
    ''' which tree node to select after category 1 loads.
    ''' </summary>
    Public Property SelectedBuiltinReportName() As String
        Get
            Return strSelectedBuiltinReportName
        End Get
        Set(ByVal value As String)
            strSelectedBuiltinReportName = value
        End Set
    End Property

    Private Sub SetSummaryGridProperties()

        With grdSummary
            ' Setting the count to zero first removes any existing columns, so each call rebuilds
            ' exactly four columns instead of keeping old ones.
            .ColumnCount = 0
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ColumnCount = 4
            .Columns(0).HeaderText = "Report Name"
            .Columns(1).HeaderText = "Servers/Domains"
            .Columns(2).HeaderText = "Export As"
            ' The header holds a line break, so it shows on two lines.
            .Columns(3).HeaderText = "Export Folder" & vbNewLine & "(Export Path\Task Name)"

        End With

    End Sub

    ''' <summary>
    ''' Changes to the day and week combos both rebuild the label through PrepareLabel.
    ''' </summary>
    Private Sub cboday_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboday.SelectedIndexChanged
        Call PrepareLabel()
    End Sub

    Private Sub cboWeek_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWeek.SelectedIndexChanged
        Call PrepareLabel()
    End Sub

    Private Sub cboReportCategory_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReportCategory.SelectedIndexChanged

        Dim iCategoryID As Short
        Dim nodeEx As TreeNode
        Dim hwndPrevious As IntPtr

        lblAction.Text = ""
        lblDescription.Text = ""
        lblInfo.Text = ""

        ' The category ID comes from the selected entry's item data. IDs 1 and 2 load reports, and
        ' any other value resets the wizard to its "select a category" state.
        iCategoryID = GetItemData(cboReportCategory, cboReportCategory.SelectedIndex)

        If iCategoryID = 1 Then

            lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
            SetActionCaption()
            SetDescription()
            LoadBuiltinReportsEx(iCategoryID, True, "unchecked")

            'Set selection of a particular report
            If Not ISEmpty(Me.SelectedBuiltinReportName) Then
                ' Find with True searches every level of the tree by node key, and the first match
                ' becomes the selected node.
                nodeEx = tvwReports.Nodes.Find(Me.SelectedBuiltinReportName, True)(0)
                tvwReports.SelectedNode = nodeEx
            End If
            ' With HideSelection True the preselected node shows no highlight once the tree loses
            ' focus, while category 2 below keeps the highlight visible.
            tvwReports.HideSelection = True
        ElseIf iCategoryID = 2 Then
            lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
            SetActionCaptionForPermissionsBuiltinReport()
            SetDescriptionForPermissionsBuiltinReport()
            LoadBuiltinReportsEx(iCategoryID, False, "Report")
            tvwReports.HideSelection = False
        Else
            lblAction.Text = Nothing
            lblDescription.Text = DESC_SELECT_REPORT_CATEGORY
            lblInfo.Text = STEP_SELECT_REPORT_CATEGORY
            cmdNext.Enabled = False
            hwndPrevious = tvwReports.Handle

            LockWindowUpdate(hwndPrevious.ToInt32)
            tvwReports.Nodes.Clear()
            tvwReports.Nodes.Add("No report category selected")
            LockWindowUpdate(0)
        End If

        ' Back is disabled on every path, and EnableNextButton then sets the Next button from the
        ' current state.
        cmdBack.Enabled = False
        EnableNextButton()

    End Sub

    Private Sub ChkExport_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkExport.CheckStateChanged
        Dim bEnabled As Boolean

        If ToolTip1.Active Then
            ToolTip1.Hide(txttoaddress)
        End If
        ' Only Checked counts as enabled, so an Indeterminate state disables the export controls.
        bEnabled = ChkExport.CheckState = CheckState.Checked

        lblExportPath.Enabled = bEnabled
        lblExportType.Enabled = bEnabled

        CmdBrowse.Enabled = bEnabled
        txtExportPath.Enabled = bEnabled
        ' IIf evaluates both colors and returns an OLE value, which FromOle turns back into a
        ' Color. Enabled fields get the Window color and disabled ones the Control color.
        txtExportPath.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(bEnabled, System.Drawing.ColorTranslator.ToOle(SystemColors.Window), System.Drawing.ColorTranslator.ToOle(SystemColors.Control)))
        OptExportType0.Enabled = bEnabled
    End Sub

    Private Sub ChkPrint_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkPrint.CheckStateChanged
        Dim bEnabled As Boolean

        ' A set flag swallows this one change: it is cleared and the printer controls are left as
        ' they were.
        If blnIsPrintCheckAutomatic = True Then
            blnIsPrintCheckAutomatic = False
            Exit Sub
        End If

        If ToolTip1.Active Then
            ToolTip1.Hide(txttoaddress)
        End If

        bEnabled = ChkPrint.CheckState = CheckState.Checked

        lblPrinter.Enabled = bEnabled
        cboPrinters.Enabled = bEnabled
        cboPrinters.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(bEnabled, System.Drawing.ColorTranslator.ToOle(SystemColors.Window), System.Drawing.ColorTranslator.ToOle(SystemColors.Control)))
    End Sub

    Private Sub chkSelectAllFolders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSelectAllFolders.CheckStateChanged
        ' Every item in lvwFolders is set to the box's new state, and Indeterminate is passed as
        ' unchecked.
        Call ModifyListItemCheckState(lvwFolders, chkSelectAllFolders.CheckState = CheckState.Checked)
    End Sub
End Class
