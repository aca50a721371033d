' Handles the parent window's Tools, View and Window menus, its status bar panels and its toolbar,
' mostly by routing a click to another menu handler chosen from a panel's text or an item's Tag.
' Export and preview work on the active child window through late binding: they read its grid,
' query, database name, tree and category. Any child these run against must therefore expose those
' members, or a runtime error follows. Some dialogs run against the shared data handler object,
' and one path saves and restores it around the dialog. The progress bar helpers show and hide
' several status bar items together.
Option Strict Off
Option Explicit On

Imports ARKManager70
Imports Microsoft.Win32
Imports mGlob = SELLETO.modGlobal
Imports mVariables = SELLETO.modVariables
Imports mMain = SELLETO.modMain
Imports System.Drawing.Printing

Partial Class mdiARK
    Inherits System.Windows.Forms.Form

#Region " Declarations "

#End Region

#Region "Menu Click Events"

#Region "Tools"
    ''' <summary>
    ''' Sends the active child's data to the report viewer in export-dialog mode. For a permission
    ''' report, the child's grid is first saved to a temporary file and queried through its
    ''' tblPermissions table. Other built-in reports use the child's own query and database. Any
    ''' other child also passes a domain and server taken from its tree. The text "Nothing" is
    ''' passed as a literal string, not a null reference.
    ''' </summary>
    Public Sub MnuToolExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuToolExport.Click
        Dim LstrDomain As String = String.Empty
        Dim LstrServer As String = String.Empty
        ' Repaints the parent before painting of the child is suspended below.
        Refresh()
        If ActiveMdiChild Is Nothing Then
            Exit Sub
        End If
        ' Suspends painting of the child window while the viewer is prepared; the call with 0 at
        ' the end turns painting back on.
        LockWindowUpdate(ActiveMdiChild.Handle.ToInt32)
        If ActiveMdiChild.Name = "frmBuiltinReport" Then
            If CObj(ActiveMdiChild).BRSelectionInfoObject.IspermissionReport Then
                CObj(ActiveMdiChild).SavePermissionDataInMDBForReportViwer(CObj(ActiveMdiChild).Grd1)
                ShowReportViewerEX(ActiveMdiChild, "SELECT * FROM [tblPermissions]", mGlob.CurrentPath("TempPermissionForPrint.ark", True), mVariables.ReportViewerShowTypeEnum.ShowExportDialog, CObj(ActiveMdiChild).FieldDisplayName, "Nothing", "Nothing")
            Else
                ShowReportViewerEX(ActiveMdiChild, CObj(ActiveMdiChild).ReportViewerSQLQuery, CObj(ActiveMdiChild).ReportDBName, mVariables.ReportViewerShowTypeEnum.ShowExportDialog, CObj(ActiveMdiChild).FieldDisplayName, "Nothing", "Nothing")
            End If
        Else
            ' GetDomain_Host is given the two empty locals, and whatever they hold afterwards is
            ' what the viewer receives as domain and server.
            GetDomain_Host(CObj(ActiveMdiChild).tvwEnterprise, GObj_DataHandler.gstr_resource, LstrDomain, LstrServer)
            ShowReportViewerEX(ActiveMdiChild, CObj(ActiveMdiChild).ReportViewerSQLQuery, CObj(ActiveMdiChild).ReportDBName, mVariables.ReportViewerShowTypeEnum.ShowExportDialog, "", LstrDomain, LstrServer)
        End If
        LockWindowUpdate(0)
    End Sub

    Public Sub MnuToolFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuToolFilter.Click
        ' Opens the filter dialog modally, owned by this window; the reference is dropped once it
        ' closes.
        Dim LfrmFilter As New frmFilter()
        LfrmFilter.ShowDialog(Me)
        LfrmFilter = Nothing
    End Sub

    Public Sub MnuToolScanProfiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuToolScanProfiles.Click
    End Sub

    ''' <summary>
    ''' Takes a copy of the shared data handler before the schedule dialog and copies it back
    ''' afterwards. Any change the dialog makes to the shared handler is therefore undone once it
    ''' closes. Clearing the default frmSchedule instance makes the next use build a fresh form.
    ''' </summary>
    Private Sub MnuToolSchedule_Click()
        Dim LObjDataHandler As Object = New DataHandler
        LObjDataHandler.Copy(GObj_DataHandler)
        frmSchedule.ShowDialog()
        frmSchedule = Nothing
        GObj_DataHandler.Copy(LObjDataHandler)
        LObjDataHandler = Nothing
    End Sub

    Public Sub mnuviewtoolbar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuViewToolbar.Click
        ' Flips the check mark first, so toolbar visibility always matches the menu state.
        MnuViewToolbar.Checked = Not MnuViewToolbar.Checked
        TbrMain.Visible = MnuViewToolbar.Checked
    End Sub

    ''' <summary>
    ''' With no child open, the tree item is hidden and the active-window count is reset to 0.
    ''' Otherwise the check mark is flipped, and the child's tree is shown or hidden to match it.
    ''' </summary>
    Public Sub mnuViewTree_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuViewTree.Click
        If ActiveMdiChild Is Nothing Then
            MnuViewTree.Visible = False
            GI_ActiveWindows = 0
        Else
            If MnuViewTree.Checked = True Then
                MnuViewTree.Checked = False
                SetTreeVisible(ActiveMdiChild, False)
            Else
                MnuViewTree.Checked = True
                SetTreeVisible(ActiveMdiChild, True)
            End If
        End If
    End Sub

#End Region
#Region "ToobarMain Events"

    Public Sub mnuWindowArrange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuWindowArrange.Click
        ' Lines up the icons of minimized child windows.
        LayoutMdi(System.Windows.Forms.MdiLayout.ArrangeIcons)
    End Sub

    Public Sub MnuWindowCascade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuWindowCascade.Click
        LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)
    End Sub

    Public Sub MnuWindowTileHoriz_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuWindowTileHoriz.Click
        LayoutMdi(System.Windows.Forms.MdiLayout.TileHorizontal)
    End Sub

    Public Sub MnuWindowTileVert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuWindowTileVert.Click
        LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
    End Sub

#End Region
#Region "SbrMain Events"

    ''' <summary>
    ''' Routes a status bar panel click by the panel's trimmed text. A panel reading " Filtered "
    ''' reopens the filter dialog, and "Customized" reopens customization. Any other text, including
    ''' an empty panel, does nothing.
    ''' </summary>
    Private Sub SbrMain_PanelClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles warn.Click, filterStatus.Click, custom.Click, msg.Click, pb.Click
        Dim Panel As System.Windows.Forms.ToolStripStatusLabel = eventSender

        Select Case Trim(Panel.Text)
            Case "Filtered"
                MnuToolFilter_Click(MnuToolFilter, New System.EventArgs())
            Case "Customized"
                MnuToolCustomize_Click(MnuToolCustomize, New System.EventArgs())
        End Select
    End Sub

#End Region
#Region "TbrMain Events"

    ''' <summary>
    ''' Routes a toolbar button click by its Tag to the matching menu handler. With Option Strict
    ''' Off, the Object Tag is compared to each string. A button whose Tag matches no case does
    ''' nothing.
    ''' </summary>
    Private Sub TbrMain_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles applications.Click, powerexport.Click, tools.Click, print.Click, help.Click, domains.Click, users.Click, policies.Click, eventsEX.Click, services.Click, resourcesEx.Click, registry.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender

        Select Case Button.Tag
            Case "domains"
                MnuNewDomains_Click(MnuNewDomains, New System.EventArgs())
            Case "users"
                MnuNewUsers_Click(MnuNewUsers, New System.EventArgs())
            Case "policies"
                MnuNewPolicy_Click(MnuNewPolicy, New System.EventArgs())
            Case "events"
                MnuNewEvents_Click(MnuNewEvents, New System.EventArgs())
            Case "services"
                MnuNewServices_Click(MnuNewServices, New System.EventArgs())
            Case "resources"
                MnuNewResources_Click(MnuNewResources, New System.EventArgs())
            Case "print"
                mnuReportPrint_Click(MnuReportPrint, New System.EventArgs())
            Case "help"
                mnuHelpContents_Click(MnuHelpContents, New System.EventArgs())
            Case "registry"
                MnuNewRegistry_Click(MnuNewRegistry, New System.EventArgs())
            Case "builtin"
                MnuNewReports_Click(MnuNewReports, New System.EventArgs())
        End Select
    End Sub

    ''' <summary>
    ''' Routes toolbar drop-down items by Tag. The system-information cases compare against
    ''' lower-cased titles, so an item must carry a Tag such as "network configuration" for its case
    ''' to match.
    ''' </summary>
    Private Sub TbrMain_ButtonMenuClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles networkconfiguration.Click, operatingsystemandhotfixes.Click, printerinfo.Click, hardwareinfo.Click, displayconfiguration.Click, internetexplorerconfiguration.Click, currentstatus.Click, builtinreports.Click, standardreports.Click, scheduledtasks.Click, customize.Click, filter.Click, preview.Click, export.Click, exportplus.Click, printplus.Click, schedule.Click, compare.Click, customreport.Click, favorites.Click, print.Click, environmentinfo.Click, ArchiveSchedulesToolStripMenuItem.Click
        Dim Button As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)
        Select Case Button.Tag

            Case "customize"
                MnuToolCustomize_Click(MnuToolCustomize, New System.EventArgs())
            Case "filter"
                MnuToolFilter_Click(MnuToolFilter, New System.EventArgs())
            Case "preview"
                mnuReportPreview_Click(MnuReportPrint, New System.EventArgs())
            Case "export"
                MnuToolExport_Click(MnuToolExport, New System.EventArgs())
            Case "schedule"
                ' Goes through the schedule handler, so the shared data handler is restored after
                ' the dialog.
                MnuToolSchedule_Click()
            Case "standardreports"
                ' Builds a new standard-type task in Create mode and fills it through
                ' MoveDataForTaskEx with "Temp". It then hands the task to the default
                ' frmPowerExport instance before showing it modally. Clearing that instance
                ' afterwards means the next run starts from a new form.
                Dim LobjTaskForExport As New ScheduledTask
                LobjTaskForExport.Mode = "Create"
                LobjTaskForExport.TaskType = mGlob.TaskTypeEnum.TaskTypeStandard
                mGlob.MoveDataForTaskEx("Temp", LobjTaskForExport)
                Dim LFrmTemp As New frmPowerExport
                frmPowerExport.gTaskSettings = LobjTaskForExport
                frmPowerExport.ShowDialog()
                LobjTaskForExport = Nothing
                frmPowerExport = Nothing
            Case "scheduledtasks"
                ' Unlike the schedule item, this opens the schedule dialog with no saved copy of
                ' the shared data handler.
                frmSchedule.ShowDialog()

            Case LCase("Network Configuration")
                ' Each system-information item opens a new non-modal window for one resource
                ' category, so several can be open at once.
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "NetworkConfigurations"
                LfrmTempSystemInfo.Show()

            Case LCase("Operating System & Hot Fixes")
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "OSInfos"
                LfrmTempSystemInfo.Show()

            Case LCase("Printer Info")
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "PrinterInfos"
                LfrmTempSystemInfo.Show()
            Case LCase("Hardware Info")
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "HardwareInfos"
                LfrmTempSystemInfo.Show()
            Case LCase("Display Configuration")
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "DisplayConfigurations"
                LfrmTempSystemInfo.Show()
            Case LCase("Internet Explorer Configuration")
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "IEConfigurations"
                LfrmTempSystemInfo.Show()
            Case LCase("Current Status")
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "ComputerStatusInfos"
                LfrmTempSystemInfo.Show()
            Case LCase("Environment Info")
                Dim LfrmTempSystemInfo As frmSystemInfo = Nothing
                LfrmTempSystemInfo = New frmSystemInfo
                LfrmTempSystemInfo.ResourceCategoryName = "EnvironmentInfos"
                LfrmTempSystemInfo.Show()
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Shows the progress panel, the progress control and the message panel together. Left is the
    ''' status bar width minus 284, so the control starts 284 pixels before the bar's right end; a
    ''' bar 1000 wide gives Left 716. BringToFront keeps the control drawn above the status bar.
    ''' </summary>
    Public Sub ShowPbar()
        With fennodexProgBar
            pb.Visible = True
            .Left = SbrMain.Width - 284
            .Visible = True
            msg.Visible = True
            .BringToFront()
            SbrMain.Refresh()
        End With
    End Sub


    ''' <summary>
    ''' Undoes ShowPbar, and also sets the progress control's column count to 0 and empties the
    ''' message text.
    ''' </summary>
    Public Sub HidePbar()
        fennodexProgBar.ColumnCount = 0
        fennodexProgBar.Visible = False
        pb.Visible = False
        msg.Text = ""
        msg.Visible = False
        SbrMain.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the warning panel only while the flag is True; the flag itself is left unchanged.
    ''' </summary>
    Public Sub SetCancelled(ByRef ABCancelledFlag As Boolean)
        warn.Visible = ABCancelledFlag
    End Sub

#End Region

    ''' <summary>
    ''' Builds a print preview of the active child's grid. It requires an attached printer and
    ''' titles the preview with the domain or server and the resource.
    ''' </summary>
    Public Sub PreviewReport()
        ' Errors never reach the caller. Up to the choice of printer a failing statement is skipped;
        ' from there a failure ends the preview and is shown to the user.
        On Error Resume Next
        If ActiveMdiChild Is Nothing Then
            Exit Sub
        End If
        'Check for Printer Name
        If MbHasPrinter = False Then
            MsgBox("Unable to show preview as no printer is attached to this system.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "SELLETO")
            Exit Sub
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default

        Dim ObjPrinter As Object
        If CObj(ActiveMdiChild).ResourceCategoryName <> "Resources" Then
            ' The "Resources" category uses a different late-bound preview class; every other
            ' category uses the first one.
            ObjPrinter = CreateObject("ARKPreview.IARKPrinter")
        Else
            ObjPrinter = CreateObject("ARKPreview_MSH.IARKPrinter_MSH")
        End If
        ' If CreateObject failed above, ObjPrinter is still Nothing, so the first property set
        ' raises an error and lands in PreviewError.
        On Error GoTo PreviewError
        ObjPrinter.ProductName = "SELLETO"
        ObjPrinter.EvalMsg = gStr_EvalMesg & " Please purchase the product to activate all features. Thank you for evaluating SELLETO."
        ObjPrinter.Evalversion = False
        ObjPrinter.FixedColShade = True
        ObjPrinter.FixedRowShade = True
        ObjPrinter.Title1("Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1", , , 14)

        Dim CurrTitle As String
        'Find Domain/Server Name and assign it to CurrTitle
        If Not ActiveMdiChild Is Nothing And GObj_DataHandler.gstr_resource <> "Reports" Then
            Dim LfrmTempActiveformTreeView As TreeView = CObj(ActiveMdiChild).tvwEnterprise
            SetDomain_Host(LfrmTempActiveformTreeView, GObj_DataHandler.gstr_resource)
            CObj(ActiveMdiChild).tvwEnterprise = LfrmTempActiveformTreeView
        End If
        ' A domain takes precedence; an empty domain falls back to the host. With no domain and
        ' host SRV1, the title reads "Server : SRV1     Resource : " followed by the display tab.
        If GObj_DataHandler.GStr_Domain <> ("") Then
            CurrTitle = "Domain : " & GObj_DataHandler.GStr_Domain
        Else
            CurrTitle = "Server : " & GObj_DataHandler.gstr_host
        End If

        CurrTitle = CurrTitle & "     Resource : " & GObj_DataHandler.DisplayTab

        ObjPrinter.Title2(CurrTitle, , , 10)
        ' The date line uses today's date in the default format.
        ObjPrinter.Title3("Date: " & Today, 1, , 10)
        ObjPrinter.TitleSeprator = True
        ' The preview prints straight from the child's Grd1 grid.
        ObjPrinter.SourceGrid = CObj(ActiveMdiChild).Grd1
        Cursor.Current = System.Windows.Forms.Cursors.Default

        ObjPrinter.ShowPreview()
        ObjPrinter = Nothing
        Exit Sub
' The object is released before the message so the failed preview is not kept; the error text is
' appended to the message.
PreviewError:
        ObjPrinter = Nothing
        MsgBox("Unable to show preview. " & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "SELLETO")
    End Sub

End Class
