Imports SELLETO
Imports SELLETOCommon

Namespace Global.AdminConsole
    Partial Friend Class MainForm
        Inherits System.Windows.Forms.Form
        Friend WithEvents NewDomainsMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents NewEventsAppMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents NewResourcesMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents SysInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ReportPreviewMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ReportPrintMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ReportRefreshMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ReportExitMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolsMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents WindowMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents NewInventoryReportsMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ScheduleMenuItem As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' Errors during initialisation are shown in a message box and not raised, so the form can
        ''' still be created with some controls not set up.
        ''' </summary>
        Public Sub New()
            Try
                InitializeComponent()
            Catch caught As Exception
                MsgBox(caught.Message)
            End Try
        End Sub

#Region "Variable Declaration"

        Private _isActionTimerPending As Boolean = False
        ''The below variable is used to track the availability of the ptrinter.
        Public Property ISPrinterAvailable() As Boolean
            Get
                Return _printerAvailable
            End Get
            Set(ByVal value As Boolean)
                _printerAvailable = value
            End Set
        End Property

#End Region

#Region "Common Functions"

        ''' Purpose   : To Mark the selected window as active in an MDI application
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 20-Dec-2005
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ActivateChildWindow()
            ''Disable graphical updation.
            ReportController.LockWindowUpdate(Handle.ToInt32)
            ''Set the current child window active
            Select Case LCase(ActiveMdiChild.Name)
                ' Form names are compared in lowercase, so the case of a child's Name does not
                ' matter. A child whose name is not listed gets no FormActivate call, but the
                ' window lock is still released.
                Case "frmuser"
                    ReportController.FormActivate(ActiveMdiChild, "Users")
                Case "frmsysteminfo"
                    ' System information windows pass their own category, so one form class can
                    ' serve several categories.
                    ReportController.FormActivate(ActiveMdiChild, ActiveMdiChild.ResourceCategoryName)
                Case "frmservices"
                    ReportController.FormActivate(ActiveMdiChild, "Services")
                Case "frmresources"
                    ReportController.FormActivate(ActiveMdiChild, "Resources")
                Case "frmregistry"
                    ReportController.FormActivate(ActiveMdiChild, "Registrys")
                Case "frmpolicies"
                    ReportController.FormActivate(ActiveMdiChild, "Policies")
                Case "frmevents"
                    ReportController.FormActivate(ActiveMdiChild, "Events")
                Case "frmdomains"
                    ReportController.FormActivate(ActiveMdiChild, "Domains")
                Case "frmbuiltinreport"
                    ReportController.FormActivate(ActiveMdiChild, "Reports")
                Case "frminventoryreports"
                    ReportController.FormActivate(ActiveMdiChild, "Inventory Summary")
            End Select
            ''Enable graphical updation.
            ReportController.LockWindowUpdate(0)

        End Sub

        ''' Purpose   : To set the images of the report menu items
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 20-Dec-2005
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SetReportImageKeys()
            '' Load the Image(Icons) list for the tool bar.
            TbrMain.ImageList = Me.ImgToolBar

            '' Load the Images for the reports menu items
            Dim i As Short
            With Me.newreports.DropDownItems
                For i = 0 To .Count - 1
                    ' Only items whose Tag is set and not empty get an image. The Tag is used as
                    ' the image key, so it must match a key in the image list.
                    If .Item(i).Tag <> "" Then .Item(i).ImageKey = .Item(i).Tag
                Next
            End With
        End Sub

        ''' Purpose   : To set the images of the tool bar items
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 20-Dec-2005
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SetToolbarImageKeys()
            ' An error on one toolbar item moves on to the next statement, so the remaining items
            ' still get their images.
            On Error Resume Next

            '' Load the Image(Icons) list for the tool bar.
            TbrMain.ImageList = Me.ImgToolBar

            '' Load the Images for the tool bar items
            Dim i As Short
            With TbrMain.Items
                For i = 0 To .Count - 1
                    If .Item(i).Tag <> "" Then .Item(i).ImageKey = .Item(i).Tag
                Next
            End With

        End Sub

        ''' Purpose   : To enable disable filter and customize menu/toolbar items
        ''' Parameter : ABFilteredFlag (byRef Boolean)
        ''' Returns   : Nothing
        ''' Date      : 20-Dec-2005
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SetFiltered(ByRef ABFilteredFlag As Boolean)
            filterStatus.Visible = ABFilteredFlag
        End Sub

        ''' Purpose   : To Enable or disable the view menu items based on the number of
        ''' :           no of rows available in the grid.
        ''' Parameter : ABFlag (byRef Boolean) : Flag to disable or enable the menu
        ''' Returns   : Nothing
        ''' Date      : 20-Dec-2005
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SetDataAvailable(ByRef ABFlag As Boolean)
            ' Any error in this routine is written to the log and not raised. Items already
            ' switched before the error keep their new state.
            On Error GoTo ErrHandler

            ' Registry views never allow filtering. The filter status is hidden and both filter
            ' commands are disabled whatever ABFlag says.
            If SharedState.GObj_DataHandler.GStr_Resource <> "Registrys" Then
                'Set Filtered button disable when there is no data in the grid
                filter.Enabled = ABFlag
                MnuToolFilter.Enabled = ABFlag
            Else
                ' False is passed because registry views never show the filter status.
                Call SetFiltered(False)
                'Disable the filterstatus bar
                filter.Enabled = False
                MnuToolFilter.Enabled = False
            End If

            'Enable or Disable the customized button based on the operator setting.
            customize.Enabled = ABFlag
            MnuToolCustomize.Enabled = ABFlag


            ' With no open child windows every output command is switched off, because the other
            ' branch reads ActiveMdiChild.Grd1 and needs an active child.
            If ReportController.GI_ActiveWindows = 0 Then
                MnuReportRefresh.Enabled = False
                print.Enabled = False
                MnuReportPrint.Enabled = False
                preview.Enabled = False
                export.Enabled = False
                MnuToolExport.Enabled = False
                EmailToolStripMenuItem.Enabled = False
            Else
                ' Refresh only needs the grid to have columns, so an empty grid with columns can
                ' still be refreshed; print, preview, export and email need at least one row.
                MnuReportRefresh.Enabled = (ActiveMdiChild.Grd1.columncount > 0)
                print.Enabled = (ActiveMdiChild.Grd1.RowCount >= 1)
                MnuReportPrint.Enabled = (ActiveMdiChild.Grd1.RowCount >= 1)
                preview.Enabled = (ActiveMdiChild.Grd1.RowCount >= 1)
                export.Enabled = (ActiveMdiChild.Grd1.RowCount >= 1)
                MnuToolExport.Enabled = (ActiveMdiChild.Grd1.RowCount >= 1)
                EmailToolStripMenuItem.Enabled = (ActiveMdiChild.Grd1.RowCount >= 1)
            End If

            ' This keeps the normal path from falling into the error handler.
            Exit Sub

ErrHandler:
            mGlob.WriteToLog(Err.Number, Err.Description, "mdiARK", "SetDataAvailable")
        End Sub

        ''' Purpose   : To enable disable filter and customize menu/toolbar items
        ''' Parameter : ABFilteredFlag (byRef Boolean)
        ''' Returns   : Nothing
        ''' Date      : 20-Dec-2005
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SetCustomized(ByRef ABFilteredFlag As Boolean)
            custom.Visible = ABFilteredFlag
        End Sub

#End Region

#Region "Menu Events"

        ''' Purpose   : To Show the about dialog to view the version and copy right information.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 25/06/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub mnuHelpAbout_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuHelpAbout.Click

            Call mGlob.ShowAboutDialog(Me, My.Resources.ARK1, False)
            ' This is checked after the dialog returns, so a path change made while it was open
            ' re-initialises the shared state before the title is rebuilt.
            If mGlob.blnIsPathChanged Then
                Call SharedState.InitializeForAppChanges()
                mGlob.blnIsPathChanged = False
            End If

            'Checking evaluation & Modifying the title
            If mGlob.gFennodexEvalType = mGlob.FENNODEXEvalType.FENNODEXEvalTypeUnlimited Or mGlob.gFennodexEvalType = mGlob.FENNODEXEvalType.FENNODEXEvalTypeLimited Then
                ' Both limited and unlimited evaluation types show the evaluation title.
                Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v8.4 (Evaluation Version)"
            Else
                Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v8.4"
            End If

            'If the evaluation has expired, close the application
            If mGlob.gFennodexEvalType = mGlob.FENNODEXEvalType.FENNODEXEvalTypeExpired Or mGlob.gblnEvalExpired = True Or IsNothing(mGlob.gstrLicenseType) Then
                Me.Close()
            End If
        End Sub

        ''' Purpose   : To Show the Help file for SELLETO
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 20-Dec-2005
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub mnuHelpContents_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuHelpContents.Click
            Dim strHelpFilePath As String
            Try
                ' The help file is looked up through ProgramFilePath. A missing file gives a
                ' warning naming the folder that was searched, and any other failure is caught and
                ' shown as an error.
                strHelpFilePath = ReportController.ProgramFilePath("SELLETO.chm", True)
                If System.IO.File.Exists(strHelpFilePath) Then
                    System.Windows.Forms.Help.ShowHelp(Me, strHelpFilePath)
                Else
                    System.Windows.Forms.MessageBox.Show("Unable to show help contents as help document() 'SELLETO.chm' is not found in '" & ReportController.ProgramFilePath("", True) & "'.", "Admin Report Kit for Windows Enterprise", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show("The following error occurred while  launching help file: " & vbCrLf & ex.Message, "Admin Report Kit for Windows Enterprise", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' Purpose   : To Show the Read Me for SELLETO
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : Oct-2010
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MnuHelpReadMe_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuHelpReadMe.Click
            ' Setting the default instance to Nothing after the modal dialog closes disposes it,
            ' so the next open builds a fresh form.
            frmReadMe.ShowDialog()
            frmReadMe = Nothing
        End Sub

        ''' Purpose   : To Open the Tips dialog to view the tips on SELLETO.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 25/06/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MnuHelpTips_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuHelpTips.Click
            ' The form is reset here for the same reason as the Read Me form.
            frmTips.ShowDialog()
            frmTips = Nothing
        End Sub

        ''' Purpose   : To Show the Domain Managment form in SELLETO.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MnuNewDomains_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

            ' Each click creates a new window, so repeated clicks open several domain windows.
            With New DomainsForm
                Me.Refresh()

                ' The pending text is passed as the tab to select only when it is not empty. It is
                ' cleared after Show, so it applies to one window only.
                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With

        End Sub

        ''' Purpose   : To Show the built-in reports form in SELLETO.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MnuNewReports_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

            ' The default instance is reused, so repeated clicks bring back the same reports
            ' window instead of opening another.
            frmViewBuiltinReports.MdiParent = Me
            Me.Refresh()
            frmViewBuiltinReports.Show()

        End Sub

        ''' Purpose   : To Show the Resources form in SELLETO.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MnuNewResources_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

            With New ResourcesForm

                ' The pending text is applied and cleared the same way as for domains.
                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With

        End Sub

        ''' Purpose   : To close the main window of SELLETO.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MnuReportExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuReportExit.Click
            Me.Close()
        End Sub

        ''' Purpose   : Report preview menu item (no action).
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub mnuReportPreview_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuReportPrint.Click
        End Sub

        ''' Purpose   : Report print menu item (no action).
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub mnuReportPrint_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuReportPrint.Click
        End Sub

        ''' Purpose   : To get data from data base again.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MnuReportRefresh_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuReportRefresh.Click
            Call ReportController.RefreshData(116, RefreshSources.RefreshSource.SourceControlNothing)
        End Sub

        ' Changes         : Current Status for Task Manager
        ''' Purpose   : To Show the System Information in SELLETO.
        ''' Parameter : NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub mnuSysInfoCurrentStatus_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuSysInfoCurrentStatus.Click

            With New SystemInfoForm
                ' The category must be set before Show so the window loads the right data.
                .ResourceCategoryName = "ComputerStatusInfos"

                ' The pending text is cleared after Show, so it applies to one window only.
                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With

        End Sub
        Public Sub mnuSysInfoDisplayConfiguration_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuSysInfoDisplayConfiguration.Click
            With New SystemInfoForm
                .ResourceCategoryName = "DisplayConfigurations"

                ' The pending text is applied to the new window and cleared after Show.
                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With
        End Sub
        Public Sub mnuSysInfoHardwareInfo_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuSysInfoHardwareInfo.Click
            With New SystemInfoForm
                .ResourceCategoryName = "HardwareInfos"

                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With
        End Sub
        Public Sub mnuSysInfoIEConfiguration_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuSysInfoIEConfiguration.Click
            With New SystemInfoForm
                .ResourceCategoryName = "IEConfigurations"

                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With
        End Sub
        Public Sub mnuSysInfoNetworkConfiguration_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuSysInfoNetworkConfiguration.Click
            With New SystemInfoForm
                .ResourceCategoryName = "NetworkConfigurations"

                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With
        End Sub
        Public Sub mnuSysInfoOSHotFixes_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuSysInfoOSHotFixes.Click
            With New SystemInfoForm
                .ResourceCategoryName = "OSInfos"

                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With
        End Sub
        Public Sub mnuSysInfoPrinterInfo_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuSysInfoPrinterInfo.Click
            With New SystemInfoForm
                .ResourceCategoryName = "PrinterInfos"

                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With
        End Sub

        Private Sub EnvironmentInfoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSysInfoEnvironmentInfo.Click
            With New SystemInfoForm
                .ResourceCategoryName = "EnvironmentInfos"

                If Not ReportController.ISEmpty(_pendingFilterText) Then .SelectedTabNameFromAP = _pendingFilterText

                Me.Refresh()
                .Show()
                ' REM : Make AP tab name blank  after opening the form
                _pendingFilterText = String.Empty
            End With
        End Sub

        ''' Purpose   : To Do Operations related to Few Tool Bar buttons and menu items
        ''' Parameter: NIL
        ''' Returns   : NIL
        ''' Date      : 22/07/2015
        ''' Changes         : Environment info is added 
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ToolbarItemClick2(ByVal sender As Object, ByVal e As System.EventArgs) Handles builtinreports.Click, standardreports.Click, scheduledtasks.Click, arkhivestandardreports.Click, customize.Click, filter.Click, preview.Click, export.Click, exportplus.Click, printplus.Click, schedule.Click, compare.Click, customreport.Click, favorites.Click, print.Click, networkconfiguration.Click, operatingsystemandhotfixes.Click, printerinfo.Click, hardwareinfo.Click, displayconfiguration.Click, internetexplorerconfiguration.Click, currentstatus.Click, environmentinfo.Click
            ' The sender is cast to ToolStripMenuItem, so this handler only works for menu-style
            ' items; any other item type makes the cast fail.
            Dim x As System.Windows.Forms.ToolStripItem
            x = CType(sender, System.Windows.Forms.ToolStripMenuItem)
            ' The item's Tag picks the action. Tags with no matching case, such as compare,
            ' favorites, print or printplus, do nothing here.
            Select Case x.Tag
                Case "customize"
                    MnuToolCustomize_Click((MnuToolCustomize), New System.EventArgs())
                Case "filter"
                    MnuToolFilter_Click(MnuToolFilter, New System.EventArgs())
                Case "preview"
                    ' Preview is routed to the preview handler with MnuReportPrint as the sender.
                    mnuReportPreview_Click(MnuReportPrint, New System.EventArgs())
                Case "export"
                    MnuToolExport_Click(MnuToolExport, New System.EventArgs())
                Case "schedule"
                    CopyScheduleSettings()
                Case "standardreports"
                    Dim StandardTask As ReportTask = New ReportTask()
                    StandardTask.Mode = "Create"
                    StandardTask.TaskType = ReportController.TaskTypes.TaskTypeStandard
                    ' The new task is filled from the "Temp" data before the export dialog is
                    ' given it as its settings.
                    ReportController.MoveDataForTaskEx("Temp", StandardTask)

                    Dim obj As PowerExportForm = New PowerExportForm()
                    frmPowerExport.gTaskSettings = StandardTask
                    frmPowerExport.ShowDialog()
                    StandardTask = Nothing
                    ' Clearing the default instance makes the next standard report open a fresh
                    ' export dialog, with no settings left over from this one.
                    frmPowerExport = Nothing

                Case "scheduledtasks"
                    frmSchedule.ShowDialog()
                ' The system information tags are matched against the lowercase form of these
                ' labels, so the Tag must be exactly that lowercase text, for example "network
                ' configuration".
                Case LCase("Network Configuration")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "NetworkConfigurations"
                    objsysinfo.Show()
                Case LCase("Operating System & Hot Fixes")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "OSInfos"
                    objsysinfo.Show()
                Case LCase("Printer Info")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "PrinterInfos"
                    objsysinfo.Show()
                Case LCase("Hardware Info")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "HardwareInfos"
                    objsysinfo.Show()
                Case LCase("Display Configuration")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "DisplayConfigurations"
                    objsysinfo.Show()
                Case LCase("Internet Explorer Configuration")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "IEConfigurations"
                    objsysinfo.Show()
                Case LCase("Current Status")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "ComputerStatusInfos"
                    objsysinfo.Show()
                Case LCase("Environment Info")
                    Dim objsysinfo As SystemInfoForm = Nothing
                    objsysinfo = New SystemInfoForm()
                    objsysinfo.ResourceCategoryName = "EnvironmentInfos"
                    objsysinfo.Show()
                ' This prepares the task the same way as standard reports, but opens no dialog.
                Case "arkhivestandardreports"
                    Dim StandardTask As ReportTask = New ReportTask()
                    StandardTask.Mode = "Create"
                    StandardTask.TaskType = ReportController.TaskTypes.TaskTypeStandard
                    ReportController.MoveDataForTaskEx("Temp", StandardTask)
                    StandardTask = Nothing
            End Select
        End Sub
        Public Sub MnuToolCustomize_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MnuToolCustomize.Click

            ' AndAlso checks for an active child before its Name is read. The customize dialog is
            ' never shown for frmADReports.
            If ActiveMdiChild IsNot Nothing AndAlso ActiveMdiChild.Name <> "frmADReports" Then
                frmCustomView.ShowDialog()
            End If

        End Sub

#End Region

    End Class
End Namespace
