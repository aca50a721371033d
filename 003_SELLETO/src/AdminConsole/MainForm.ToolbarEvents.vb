' Menu, toolbar and status-strip handlers for the MDI main form, most of which pass work to the
' active child window and to ReportController. Toolbar buttons and status labels are routed by
' their Tag or text to the matching menu handler, so each action has one implementation. Export
' chooses one of three paths by the child form's name and report type. Some paths switch the
' shared back-end setting for a while and freeze the child's redraw, and a Finally block undoes
' both. The progress and preview routines read the shared data handler's domain, host and resource
' values to build what the status strip and the report titles show.
Imports SELLETO
Imports SELLETOCommon
Namespace Global.AdminConsole
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A DataGridView stands in as the status-strip progress display: ShowPbar positions and shows
    ''' it, and HidePbar drops its columns and hides it.
    ''' </summary>
    Public WithEvents fennodexProgBar As System.Windows.Forms.DataGridView
    Public WithEvents TbrMain As System.Windows.Forms.ToolStrip
    Public WithEvents domains As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents users As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents policies As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents services As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents builtin As System.Windows.Forms.ToolStripDropDownButton

#Region "Tool Bar Controls Click Event"
#Region "Status labels and tool bar buttons"
    ''' <summary>
    ''' All five status labels share this handler. Only a trimmed text of exactly "Filtered" or
    ''' "Customized" does anything: it opens the filter or customize dialog through its menu
    ''' handler. Any other label text is ignored.
    ''' </summary>
    Private Sub StatusLabelClick(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles StatusWarnLabel.Click, filterStatus.Click, custom.Click, StatusMessageLabel.Click, StatusProgressLabel.Click
        Dim strText As String
        Dim lblSender As ToolStripStatusLabel = CType(EventSender, ToolStripStatusLabel)
        strText = Trim(lblSender.Text)
        If strText = "Filtered" Then
            MnuToolFilter_Click(MnuToolFilter, New System.EventArgs())
        ElseIf strText = "Customized" Then
            MnuToolCustomize_Click(MnuToolCustomize, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Buttons are told apart by Tag, not by name, and each tag reuses its menu handler with that
    ''' menu item as sender. A tag not listed here, or a Nothing tag, does nothing. The "builtin"
    ''' tag opens reports, and "services" passes MnuServices rather than a MnuNew item.
    ''' </summary>
    Private Sub ToolbarItemClick(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs)
        Dim tbButtonSender As System.Windows.Forms.ToolStripItem = CType(EventSender, System.Windows.Forms.ToolStripItem)

        Select Case tbButtonSender.Tag
            Case "domains"
                MnuNewDomains_Click(MnuNewDomains, New System.EventArgs())
            Case "users"
                MnuNewUsers_Click(MnuNewUsers, New System.EventArgs())
            Case "resources"
                MnuNewResources_Click(MnuNewResources, New System.EventArgs())
            Case "print"
                mnuReportPrint_Click(MnuReportPrint, New System.EventArgs())
            Case "help"
                mnuHelpContents_Click(MnuHelpContents, New System.EventArgs)
            Case "builtin"
                MnuNewReports_Click(MnuNewReports, New System.EventArgs())
            Case "policies"
                MnuNewPolicy_Click(MnuNewPolicy, New System.EventArgs())
            Case "events"
                MnuNewEvents_Click(MnuNewEvents, New System.EventArgs())
            Case "services"
                MnuNewServices_Click(MnuServices, New System.EventArgs())
        End Select
    End Sub
#End Region
#Region "Tool Export and Filter Click Event"
    ''' <summary>
    ''' Export takes one of three paths. Built-in and power-search reports use report services:
    ''' permission reports collect their own queries, and search or other reports get names and SQL
    ''' support set here. Every other child form uses the custom export with the domain and server
    ''' taken from its tree.
    ''' </summary>
    Public Sub MnuToolExport_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuToolExport.Click
        Dim strDomainName As String = String.Empty
        Dim strServerName As String = String.Empty
        Dim AExportSettingsInfoObj As New SELLETOCommon.ExportSettingsInfo
        Me.Refresh()
        If ActiveMdiChild Is Nothing Then Exit Sub
        ' Redraw of the active child is frozen during export. The call with 0 in the Finally block
        ' releases it even when an export step throws.
        Call ReportController.LockWindowUpdate(CObj(ActiveMdiChild).Handle.ToInt32)
        Try
        If ActiveMdiChild.Name = "frmBuiltinReport" Or ActiveMdiChild.Name = "frmPowerSearchReports" Then
            ' A report that is both a permission report and a search report goes to the search
            ' branch below.
            If CObj(ActiveMdiChild).BRSelectionInfoObject.IspermissionReport And Not CObj(ActiveMdiChild).BRSelectionInfoObject.IsSearchReport Then
                'To export the permission reports
                AExportSettingsInfoObj.ReportName = CObj(ActiveMdiChild).BRSelectionInfoObject.ReportName
                AExportSettingsInfoObj.Grd = CObj(ActiveMdiChild).Grd1
                AExportSettingsInfoObj.ParentForm = Me
                AExportSettingsInfoObj.ReportGenerateDate = CObj(ActiveMdiChild).ReportDate
                AExportSettingsInfoObj.ApplicationDirectoryPath = CurrentPath("", True)
                AExportSettingsInfoObj.IsSQLExportSupported = False
                'to check the backend management database is SQL or not
                If ADConnectionManager.BackEndDatabase = EnumBackEndType.SQL Then
                    'To collect the sql query from built in reports
                    CObj(ActiveMdiChild).CollectSQLExportQuery(AExportSettingsInfoObj)
                End If
                'To collect the query from builtin reports
                CObj(ActiveMdiChild).CollectExportQuery(AExportSettingsInfoObj)
                'To export the report rows
                ReportController.ExportReportUsingReportServices(AExportSettingsInfoObj, CObj(ActiveMdiChild).ReportDBName, CObj(ActiveMdiChild).ReportViewerSQLQuery)
            Else
                'To export the search reports
                If CObj(ActiveMdiChild).BRSelectionInfoObject.IsSearchReport Then
                    ' The unsaved-search marker is matched case-insensitively. The report header
                    ' and export name then use it without the angle brackets.
                    If String.Equals(CObj(ActiveMdiChild).BRSelectionInfoObject.SearchReportName, "<New search(unsaved)>", StringComparison.InvariantCultureIgnoreCase) Then
                        CObj(ActiveMdiChild).ReportHeaderName = "New search(unsaved)"
                        AExportSettingsInfoObj.ReportName = "New search(unsaved)"
                    Else
                        CObj(ActiveMdiChild).ReportHeaderName = CObj(ActiveMdiChild).BRSelectionInfoObject.SearchReportName
                        AExportSettingsInfoObj.ReportName = CObj(ActiveMdiChild).BRSelectionInfoObject.SearchReportName
                    End If
                    AExportSettingsInfoObj.IsSQLExportSupported = True 'to support export as sql query to search reports
                Else
                    AExportSettingsInfoObj.ReportName = CObj(ActiveMdiChild).BRSelectionInfoObject.ReportName
                    AExportSettingsInfoObj.IsSQLExportSupported = False
                End If
                'To execute the permission reports based on domains and users and groups according to the selection
                If ADConnectionManager.BackEndDatabase = EnumBackEndType.SQL And (CObj(ActiveMdiChild).BRSelectionInfoObject.ReportCategory = "Domains" Or CObj(ActiveMdiChild).BRSelectionInfoObject.ReportCategory = "Users and Groups") Then
                    ' With a SQL back end, Domains and Users and Groups reports are exported while
                    ' the shared setting reads XML. The SQL value is kept in BackEndDatabaseBackUp
                    ' so the Finally block can put it back.
                    ADConnectionManager.BackEndDatabaseBackUp = ADConnectionManager.BackEndDatabase
                    ADConnectionManager.BackEndDatabase = EnumBackEndType.XML
                End If
                AExportSettingsInfoObj.Grd = CObj(ActiveMdiChild).Grd1
                AExportSettingsInfoObj.ParentForm = Me
                AExportSettingsInfoObj.ReportGenerateDate = CObj(ActiveMdiChild).ReportDate
                AExportSettingsInfoObj.ApplicationDirectoryPath = CurrentPath("", True)
                ReportController.ExportReportUsingReportServices(AExportSettingsInfoObj, CObj(ActiveMdiChild).ReportDBName, CObj(ActiveMdiChild).ReportViewerSQLQuery)
            End If
            AExportSettingsInfoObj = Nothing
        Else
            ' Both strings start empty. Whatever GetDomainHost leaves in them, from the child's
            ' enterprise tree and the current resource, is copied into the export settings.
            ReportController.GetDomainHost(DirectCast(ActiveMdiChild, Object).tvwEnterprise, SharedState.GObj_DataHandler.GStr_Resource, strDomainName, strServerName)
            'To export the other reports using custom export
            AExportSettingsInfoObj.DomainName = strDomainName
            AExportSettingsInfoObj.ServerName = strServerName
            AExportSettingsInfoObj.ReportName = CObj(ActiveMdiChild).ReportHeaderName()
            AExportSettingsInfoObj.Grd = CObj(ActiveMdiChild).Grd1
            AExportSettingsInfoObj.ParentForm = Me
            AExportSettingsInfoObj.ReportGenerateDate = CObj(ActiveMdiChild).ReportDate
            AExportSettingsInfoObj.ApplicationDirectoryPath = CurrentPath("", True)
            ' Only the policies and services forms offer export as a SQL query on this
            ' custom-export path.
            If ActiveMdiChild.Name = "frmPolicies" Or ActiveMdiChild.Name = "frmServices" Then 'To export the derived reports of policies and services
                AExportSettingsInfoObj.IsSQLExportSupported = True
            Else
                AExportSettingsInfoObj.IsSQLExportSupported = False
            End If
            ReportController.ExportReportsUsingCustomExport(AExportSettingsInfoObj)
        End If
        Finally
        ' Runs on success or failure. It restores the back end only when a SQL value was saved,
        ' then resets the backup to 0 so a later export does not restore it again.
        If ADConnectionManager.BackEndDatabaseBackUp = EnumBackEndType.SQL Then
            ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseBackUp
            ADConnectionManager.BackEndDatabaseBackUp = 0
        End If

        Call ReportController.LockWindowUpdate(0)
        End Try
    End Sub
    ''' <summary>
    ''' The filter dialog is modal and owned by this form, so the caller resumes only after it
    ''' closes. StatusLabelClick relies on that when it reuses this handler.
    ''' </summary>
    Public Sub MnuToolFilter_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuToolFilter.Click
        Dim c As New FilterDialog

        c.ShowDialog(Me)
        c = Nothing
    End Sub
#End Region
#Region "Tool Scan Profiles Click Event"

    Public Sub MnuToolScanProfiles_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuToolScanProfiles.Click

    End Sub
#End Region
#Region "Schedule settings"
    ''' <summary>
    ''' The shared data handler is snapshotted into a new object before the schedule dialog opens
    ''' and copied back afterwards. The shared handler therefore ends with its pre-dialog values,
    ''' whatever the dialog changed. Setting the default form instance to Nothing makes the next use
    ''' create a fresh schedule form.
    ''' </summary>
    Private Sub CopyScheduleSettings()
        Dim Conf As Object = New WelraTor.DataHandler
        Conf.Copy(SharedState.GObj_DataHandler)
        My.Forms.frmSchedule.ShowDialog()
        My.Forms.frmSchedule = Nothing
        SharedState.GObj_DataHandler.Copy(Conf)

        Conf = Nothing
    End Sub
#End Region
#Region "View Toolbar Click Event"
    ''' <summary>
    ''' The menu check mark is the single source of the toolbar's visibility, so the two cannot
    ''' drift apart.
    ''' </summary>
    Public Sub mnuviewtoolbar_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuViewToolbar.Click
        MnuViewToolbar.Checked = Not MnuViewToolbar.Checked
        TbrMain.Visible = (MnuViewToolbar.Checked)
    End Sub
#End Region
#Region "mnuViewTree Click Event"
    ''' <summary>
    ''' With no child window open, the tree item is hidden and the controller's active-window count
    ''' is reset to 0. Otherwise the check mark flips and the child's tree is shown or hidden to
    ''' match.
    ''' </summary>
    Public Sub mnuViewTree_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuViewTree.Click
        If ActiveMdiChild Is Nothing Then
            MnuViewTree.Visible = False
            ReportController.GI_ActiveWindows = 0
        Else
            If MnuViewTree.Checked Then
                MnuViewTree.Checked = False
                ReportController.SetTreeVisible(ActiveMdiChild, False)
            Else
                MnuViewTree.Checked = True
                ReportController.SetTreeVisible(ActiveMdiChild, True)
            End If
        End If
    End Sub
#End Region
#Region "Menu click events of Window menu"
    Public Sub mnuWindowArrange_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuWindowArrange.Click
        ' ArrangeIcons only lines up minimized children. The other three layouts resize the open
        ' ones.
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub
    Public Sub MnuWindowCascade_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuWindowCascade.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub
    Public Sub MnuWindowTileHoriz_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuWindowTileHoriz.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub
    Public Sub MnuWindowTileVert_Click(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles MnuWindowTileVert.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub
#End Region

#End Region
#Region "  Progress bar display on the Status strip"
    '-----------------------------------------------------------
    '   Status bar display routine
    '-----------------------------------------------------------
    Public Sub ShowPbar()
        Dim fennodexPbar As System.Windows.Forms.DataGridView
        fennodexPbar = fennodexProgBar
        StatusProgressLabel.Visible = True
        ' The grid is placed 284 pixels in from the right edge of the status strip. For example, a
        ' strip 1000 wide gives Left = 716. BringToFront keeps it above the labels it overlaps.
        fennodexPbar.Left = SbrMain.Width - 284
        fennodexPbar.Visible = True
        StatusMessageLabel.Visible = True
        fennodexPbar.BringToFront()
        SbrMain.Refresh()
        fennodexPbar = Nothing
    End Sub

    Public Sub HidePbar()
        ' Setting ColumnCount to 0 discards the grid's columns, so the next use of the progress
        ' display starts from an empty grid.
        fennodexProgBar.ColumnCount = 0
        fennodexProgBar.Visible = False
        StatusProgressLabel.Visible = False
        StatusMessageLabel.Text = ""
        StatusMessageLabel.Visible = False
        SbrMain.Refresh()
    End Sub

    Public Sub SetCancelled(ByRef ABCancelledFlag As Boolean)
        ' The warning label is shown exactly when the flag is True. The flag is only read, even
        ' though it is passed ByRef.
        StatusWarnLabel.Visible = (ABCancelledFlag)
    End Sub
#End Region
#Region "Preview report"
    ''' <summary>
    ''' Builds a print preview of the active child's grid. It stops early when no child is open or
    ''' no printer was detected, then chooses the preview object by the child's resource category.
    ''' It sets the titles from the shared domain, host and tab values before showing the preview.
    ''' </summary>
    Public Sub PreviewReport()
        ' two object variables will be used here
        ' one for the active window and another for the preview control
        On Error Resume Next
        Dim MyObj As Object
        Dim PObj As Object
        If ActiveMdiChild Is Nothing Then
            Exit Sub
        End If
        If _printerAvailable = False Then
            MsgBox("Unable to show preview as no printer is attached to this system.", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        Cursor.Current = Cursors.Default
        If CObj(ActiveMdiChild).ResourceCategoryName() <> "Resources" Then
            ' While Resume Next is active, a failed CreateObject leaves PObj as Nothing. The first
            ' property set below then raises an error that the handler at the end reports.
            PObj = CreateObject("ARKPreview.IARKPrinter")
        Else
            PObj = CreateObject("ARKPreview_MSH.IARKPrinter_MSH")
        End If
        ' A child without ResourceCategoryName gets the standard preview above; from here on
        ' errors go to the handler at the end, which tells the user.
        On Error GoTo PreviewError
        PObj.ProductName = "SELLETO"
        PObj.EvalMsg = gStr_EvalMesg + " Please purchase the product to activate all features. Thank you for evaluating SELLETO."
        PObj.Evalversion = False
        PObj.FixedColShade = True
        PObj.FixedRowShade = True
        PObj.Title1("Admin Report Kit for Windows Enterprise (SELLETO) v8.4", , , 14)
        Dim strDomainHost As String
        ' The domain and host are refreshed from the child's tree except for the Reports resource,
        ' which keeps whatever the shared handler already holds.
        If Not ActiveMdiChild Is Nothing And SharedState.GObj_DataHandler.GStr_Resource <> "Reports" Then
            MyObj = ActiveMdiChild
            ReportController.SetDomain_Host(MyObj.tvwEnterprise, SharedState.GObj_DataHandler.GStr_Resource)
        End If
        ' A non-empty domain takes priority. The second title reads "Domain : x" when there is
        ' one, and "Server : y" with the host otherwise, followed by the resource tab name.
        If SharedState.GObj_DataHandler.GStr_Domain <> "" Then
            strDomainHost = "Domain : " & SharedState.GObj_DataHandler.GStr_Domain
        Else
            strDomainHost = "Server : " & SharedState.GObj_DataHandler.GStr_Host
        End If
        strDomainHost = strDomainHost & "     Resource : " & SharedState.GObj_DataHandler.DisplayTab
        PObj.Title2(strDomainHost, , , 10)
        ' Today is turned into text with the current culture's date format.
        PObj.Title3("Date: " & Today, 1, , 10)
        PObj.TitleSeprator = True
        PObj.SourceGrid = CObj(ActiveMdiChild).Grd1
        Cursor.Current = Cursors.Default
        PObj.ShowPreview()
        PObj = Nothing
        ' This exit keeps the success path from falling through into the error label below.
        Exit Sub
PreviewError:
        MsgBox("Unable to show preview. " & Err.Description, MsgBoxStyle.Exclamation, "SELLETO")
        PObj = Nothing
    End Sub
#End Region
End Class
End Namespace
