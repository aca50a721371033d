' Implements the main window's startup, its menu and toolbar commands, and the logic that turns
' commands on or off. Load prepares help, the title, toolbar images and status indicators, places
' the progress bar inside the status bar, and applies the saved action pane settings. Each File |
' New and System Info handler creates a new child window, hands it mstrSelectedTabName if one is
' pending, shows it, and then clears that field, so a pending tab choice is used by one window
' only. SetDataAvailable and MDIFormActivated read late-bound members of the active child, such as
' Grd1 and ResourceCategoryName, and the print handler passes the child's query and database to
' ShowReportViewerEX. Several handlers call LockWindowUpdate with a handle before their work and
' with 0 after it, so the screen is not redrawn part way through.
Partial Friend Class mdiARK
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lowercases the active child's Name and matches it, so "frmUser" matches "frmuser", then
    ''' passes the resource label for that window to FormActivate. A child whose name is not listed
    ''' gets no FormActivate call, but the redraw lock is still released at the end.
    ''' </summary>
    Private Sub MDIFormActivated()
        ' Stops this window from redrawing until the LockWindowUpdate(0) call at the end, so the
        ' activation changes appear in one step.
        Call LockWindowUpdate([Handle].ToInt32)

        Select Case LCase(Me.ActiveMdiChild.Name)
            Case "frmuser"
                Call FormActivate(Me.ActiveMdiChild, "Users")
            Case "frmsysteminfo"
                ' One frmSystemInfo class serves several categories, so the label comes from the
                ' child's own ResourceCategoryName, which the System Info handlers set (for
                ' example "OSInfos"). It is read late-bound through CObj.
                Call FormActivate(Me.ActiveMdiChild, CObj(Me.ActiveMdiChild).ResourceCategoryName)
            Case "frmservices"
                Call FormActivate(Me.ActiveMdiChild, "Services")
            Case "frmresources"
                Call FormActivate(Me.ActiveMdiChild, "Resources")
            Case "frmregistry"
                Call FormActivate(Me.ActiveMdiChild, "Registrys")
            Case "frmpolicies"
                Call FormActivate(Me.ActiveMdiChild, "Policies")
            Case "frmevents"
                Call FormActivate(Me.ActiveMdiChild, "Events")
            Case "frmdomains"
                Call FormActivate(Me.ActiveMdiChild, "Domains")
            Case "frmbuiltinreport"
                Call FormActivate(Me.ActiveMdiChild, "Reports")
        End Select

        Call LockWindowUpdate(0)

    End Sub


    ''' <summary>
    ''' The steps run in order. Because of On Error GoTo hell, any failure shows its message and
    ''' skips every step after it, including the database check and the enum setup.
    ''' </summary>
    Private Sub mdiARK_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo hell
        Dim l_ActionPaneVisiblity As String = String.Empty
        Dim l_ActionPaneAutoHideSetting As String = String.Empty


        ' Set first, because mdiARK_Resize places the progress bar only when this flag is True.
        ' That includes the direct call further down.
        blnIsFormInitialized = True

        MbActivated = False

        mnuContextMenu.Visible = False

        With hlpHelpProvider
            ' Points the form's help provider at the compiled help file that CurrentPath resolves.
            ' The Help | Contents handler resolves the same file through ProgramFilePath instead.
            .HelpNamespace = CurrentPath("SELLETO7.chm", True)
        End With

        Text = "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1"

        ' Two evaluation types, Eval and FullFeature, both add the evaluation suffix. The About
        ' handler makes the same test when it rebuilds the title.
        If gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval Or gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFullFeature Then 'Check for the Eval/NFR/FF version
            Text = Text & " (Evaluation Version)"
        End If

        Call SetImages()

        'hide the filter and customize button in the toolbar and menubar initially
        Call SetCancelled(False)
        ' The filter and customize indicators start hidden. Later calls to SetFiltered and
        ' SetCustomized show them when a window's data is filtered or customized.
        Call SetFiltered(False)
        Call SetCustomized(False)

        'Disabling buttons when there is no data
        Call SetDataAvailable(False)

        ' The Win32 SetParent call makes the progress bar a child window of the status bar, so it
        ' is drawn inside it. mdiARK_Resize then sets its position from the status bar's size.
        Call SetParent(fennodexProgBar.Handle.ToInt32, SbrMain.Handle.ToInt32)

        Call HidePbar()

        Call LoadBuiltinReportsinActionPane()

        'for ActionPane buttons tooltip.
        ToolTip1.SetToolTip(pbClose, "Close")
        ToolTip1.SetToolTip(pbAutoHide, "Auto Hide")


        ' The action pane starts unchecked, so the If below hides tbAction here. The stored
        ' setting read further down decides the final state.
        mnuActionPane.Checked = False

        If mnuActionPane.Checked = True Then
            tbAction.Visible = True
        Else
            tbAction.Visible = False
        End If


        MnuViewTree.Enabled = False

        ' Calls the resize handler directly to place the progress bar once, because the form may
        ' not have raised Resize since the flag was set.
        Call mdiARK_Resize(Me, New System.EventArgs())

        Call ActivateMDIForm()

        ' Only when GetActionPaneSetting returns True are the two strings read as "Y" flags.
        ' Visible plus auto-hide runs the auto-hide click handler and shows tbAction. Visible
        ' without auto-hide hides tbAction. Not visible hides the whole fraActionPane.
        If GetActionPaneSetting(l_ActionPaneVisiblity, l_ActionPaneAutoHideSetting, "") Then

            ' Only an exact "Y" counts as True. Any other value, including "y" or an empty string,
            ' leaves the pane unchecked.
            mnuActionPane.Checked = CBool(IIf(l_ActionPaneVisiblity = "Y", True, False))

            If mnuActionPane.Checked = True Then
                If CBool(IIf(l_ActionPaneAutoHideSetting = "Y", True, False)) Then
                    pbAutoHide_Click(Me.pbAutoHide, New System.EventArgs)
                    tbAction.Visible = True
                Else
                    tbAction.Visible = False
                End If
            Else
                fraActionPane.Visible = False
            End If
        End If


        Me.Refresh()


        ' Checks the "Reports" database through the shared data handler after the window is set up
        ' and drawn.
        GObj_DataHandler.CheckDB("Reports")


        Call InitializeEnumSettings()

        Exit Sub
' Errors are shown to the user rather than logged. Load then ends with the form in whatever state
' the failed step left it.
hell:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub


    ''' <summary>
    ''' Gives each dropdown item under newreports the image whose key is stored in its Tag. Items
    ''' with an empty Tag keep their current image.
    ''' </summary>
    Private Sub SetNewReportsImages()

        TbrMain.ImageList = ImgToolBar

        Dim Ln_Other As Short

        With newreports.DropDownItems
            For Ln_Other = 0 To .Count - 1
                ' The Tag holds the image key, so the key must exist in ImgToolBar for an image to
                ' appear.
                If .Item(Ln_Other).Tag <> "" Then .Item(Ln_Other).ImageKey = .Item(Ln_Other).Tag
            Next
        End With
    End Sub


    ''' <summary>
    ''' Assigns toolbar button images the same way. Each TbrMain item with a non-empty Tag gets
    ''' ImageKey = Tag from ImgToolBar.
    ''' </summary>
    Private Sub SetImages()
        ' With Resume Next, an item that raises an error is skipped and the loop goes on to the
        ' next button.
        On Error Resume Next

        TbrMain.ImageList = ImgToolBar

        Dim Ln_Other As Short
        With TbrMain.Items
            For Ln_Other = 0 To .Count - 1
                If .Item(Ln_Other).Tag <> "" Then .Item(Ln_Other).ImageKey = .Item(Ln_Other).Tag
            Next
        End With
    End Sub

    ''' <summary>
    ''' Shows or hides the filter status indicator. The argument is ByRef but is only read.
    ''' </summary>
    Public Sub SetFiltered(ByRef ABFilteredFlag As Boolean)
        filterStatus.Visible = ABFilteredFlag
    End Sub

    ''' <summary>
    ''' Sets command availability. Refresh needs the active grid to have at least one column, while
    ''' print, preview, export and e-mail need at least one row. For example, a grid with 5 columns
    ''' and 0 rows enables Refresh only. With GI_ActiveWindows = 0, all of these are disabled
    ''' whatever the flag is.
    ''' </summary>
    Public Sub SetDataAvailable(ByRef ABFlag As Boolean)

        On Error GoTo ErrHandler


        ' The "Registrys" resource never allows filtering, so the flag is ignored there and the
        ' filter indicator is also cleared.
        If GObj_DataHandler.gstr_resource <> "Registrys" Then
            filter.Enabled = ABFlag
            MnuToolFilter.Enabled = ABFlag
        Else
            SetFiltered(False)
            filter.Enabled = False
            MnuToolFilter.Enabled = False
        End If

        customize.Enabled = ABFlag
        MnuToolCustomize.Enabled = ABFlag

        If GI_ActiveWindows = 0 Then
            MnuReportRefresh.Enabled = False
            print.Enabled = False
            MnuReportPrint.Enabled = False
            preview.Enabled = False
            export.Enabled = False
            MnuToolExport.Enabled = False
            EmailToolStripMenuItem.Enabled = False
        Else
            ' Late-bound, so the active child must expose Grd1 with columncount and RowCount.
            ' Otherwise the error goes to the log, and the commands already set keep their new
            ' state.
            MnuReportRefresh.Enabled = (CObj(Me.ActiveMdiChild).Grd1.columncount > 0)
            print.Enabled = (CObj(Me.ActiveMdiChild).Grd1.RowCount >= 1)
            MnuReportPrint.Enabled = (CObj(Me.ActiveMdiChild).Grd1.RowCount >= 1)
            preview.Enabled = (CObj(Me.ActiveMdiChild).Grd1.RowCount >= 1)
            export.Enabled = (CObj(Me.ActiveMdiChild).Grd1.RowCount >= 1)
            MnuToolExport.Enabled = (CObj(Me.ActiveMdiChild).Grd1.RowCount >= 1)
            EmailToolStripMenuItem.Enabled = (CObj(Me.ActiveMdiChild).Grd1.RowCount >= 1)
        End If

        Exit Sub
ErrHandler:
        Call WriteToLog(Err.Number, Err.Description, "mdiARK", "SetDataAvailable")
    End Sub

    ''' <summary>
    ''' Shows or hides the customized indicator. The parameter name is reused from SetFiltered, but
    ''' here it drives the custom label.
    ''' </summary>
    Public Sub SetCustomized(ByRef ABFilteredFlag As Boolean)
        custom.Visible = ABFilteredFlag
    End Sub


    ''' <summary>
    ''' Before Load sets blnIsFormInitialized, nothing is moved. After that, the progress bar sits
    ''' 214 pixels left of the status bar's width and 3 pixels above its Top. For example, a width
    ''' of 800 gives Left = 586.
    ''' </summary>
    Private Sub mdiARK_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        If blnIsFormInitialized Then
            With fennodexProgBar
                .Left = SbrMain.Width - 214
                .Top = SbrMain.Top - 3
            End With
        End If
    End Sub

    Private Sub mdiARK_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Resume Next lets the steps that follow still run if the delete fails, for example when
        ' there are no .ark files or one is locked.
        On Error Resume Next       'To kill the temp file for in report viewer. for Permissions report. i.e TempPermissionForPrint.ark

        'Destroy the active architecture DataHandler OBject and also

        GObj_DataHandler = Nothing
        ' The wildcard removes every .ark file in that folder, including
        ' TempPermissionForPrint.ark, which the print handler writes for permission reports.
        Call Kill(CurrentPath("", False) & "\*.ark")

        gobjConnectionMGR = Nothing
        ' The splash form is closed last, after the shared data handler and connection manager
        ' references are cleared.
        frmSplash.Close()

    End Sub

    Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuHelpAbout.Click
        'HELP | ABOUT - bring up the about form

        Dim obj As New frmAbout

        ' Shows the About form modally with only a Close button. The title and licence checks
        ' below run after the dialog returns.
        obj.DialogButtonStyle = DialogButtonStyleEnum.DialogButtonClose
        obj.ShowDialog()
        obj = Nothing

        If gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval Or gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFullFeature Then 'Check for the Eval/NFR/FF version
            ' The title is rebuilt with the same evaluation-type test used in Load.
            Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1 (Evaluation Version)"
        Else
            Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1"
        End If


        ' Or (not OrElse) evaluates all three tests. An expired evaluation, the expired flag, or a
        ' missing licence type closes the main window.
        If gFennodexEvalType = FENNODEXEvalType.FENNODEXEvalTypeExpired Or gblnEvalExpired = True Or IsNothing(gstrLicenseType) Then
            Me.Close()
        End If
    End Sub

    Public Sub mnuHelpContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuHelpContents.Click

        'KB.U2INMLY Help File displying problem on localized OS
        Try

            Dim strHelpFilePath As String

            ' Resolves the help file with ProgramFilePath, and checks that it exists before
            ' calling ShowHelp, so a missing file gives a warning instead of an exception.
            strHelpFilePath = ProgramFilePath("SELLETO7.chm", True)

            If System.IO.File.Exists(strHelpFilePath) = True Then
                System.Windows.Forms.Help.ShowHelp(Me, strHelpFilePath)
            Else
                MessageBox.Show("Unable to show help contents as help document() 'SELLETO7.chm' is not found in '" & ProgramFilePath("", True) & "'.", "Admin Report Kit for Windows Enterprise", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            ' Any other failure while opening help is reported in a message box and not passed on.
            MessageBox.Show("The following error occurred while  launching help file: " & vbCrLf & ex.Message, "Admin Report Kit for Windows Enterprise", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Public Sub MnuHelpReadMe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuHelpReadMe.Click
        'HELP | READ ME - bring up the Read Me file
        frmReadMe.ShowDialog()
        ' Setting the default form instance to Nothing discards it, so the next call creates a
        ' fresh dialog.
        frmReadMe = Nothing
    End Sub

    Public Sub MnuHelpTips_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuHelpTips.Click
        'HELP | TIPS - bring up the Help | Tips dialog
        frmTips.ShowDialog()
        frmTips = Nothing
    End Sub

    Public Sub MnuNewDomains_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuNewDomains.Click
        'FILE | NEW | DOMAINS - create a new Domains window
        Dim frm As New frmDomains 'Domain Window

        Me.Refresh()

        ' A tab name pending from the action pane is handed to the new window before it is shown.
        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        frm.Show()

        ' Cleared after Show so that a later window opened from the menu does not reuse this tab
        ' choice.
        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub MnuNewEvents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuNewEvents.Click
        'FILE | NEW | EVENTS - create a new Events window
        Dim frm As New frmEvents 'Events Window

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub MnuNewPolicy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuNewPolicy.Click
        'FILE | NEW | POLICY - create a new Policy window
        Dim frm As New frmPolicies

        ' Unlike its sibling handlers, this one also locks redraw while the policies window is
        ' created and shown.
        Call LockWindowUpdate(Me.Handle.ToInt32)

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

        Call LockWindowUpdate(0)

    End Sub

    Public Sub MnuNewRegistry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuNewRegistry.Click
        'FILE | NEW | REGISTRY - create a new Registry window
        Dim frm As New frmRegistry

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when called by name. It uses the default
    ''' frmBuiltinReport instance, so repeated calls show that same window instead of creating new
    ''' ones, and it ignores mstrSelectedTabName.
    ''' </summary>
    Public Sub MnuNewReports_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        'FILE | NEW | REPORT - create a new Reports window

        frmBuiltinReport.MdiParent = Me
        Me.Refresh()
        frmBuiltinReport.Show()

    End Sub

    Public Sub MnuNewResources_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuNewResources.Click
        'FILE | NEW | RESOURCE - add the ALL Resource 

        Dim frm As New frmResources

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub MnuNewServices_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuNewServices.Click
        'FILE | NEW | SERVICES - create a new Services window
        Dim frm As New frmServices

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub MnuNewUsers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuNewUsers.Click
        'FILE | NEW | USERS - create a new User Summary window
        Dim frm As New frmUser


        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub MnuReportExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuReportExit.Click
        'REPORT | EXIT - exit the report writer
        Me.Close()
    End Sub

    Public Sub mnuReportPreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuReportPrint.Click
    End Sub

    ''' <summary>
    ''' Locks redraw of the active child and opens the report viewer on its data. Built-in reports
    ''' pass the child's FieldDisplayName, while other windows pass an empty field list plus the
    ''' domain and host from their tree. The last two arguments are the literal text "Nothing", not
    ''' a null value.
    ''' </summary>
    Public Sub mnuReportPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuReportPrint.Click

        Dim strDomain As String = String.Empty
        Dim Strhost As String = String.Empty

        Me.Refresh()
        Call LockWindowUpdate(Me.ActiveMdiChild.Handle.ToInt32)


        'We handled the Permissions reporting as a special case in the Grid Class. 
        'It Generates a hidden .ark file under the ARK folder with name TempPermissionForPrint.ark which is used as datasource for the report

        If Me.ActiveMdiChild.Name = "frmBuiltinReport" Then
            ' Permission reports first save the grid into tblPermissions inside
            ' TempPermissionForPrint.ark, and the viewer then reads that table. The order matters,
            ' because the viewer reads the file that the save call writes.
            If CObj(Me.ActiveMdiChild).BRSelectionInfoObject.IspermissionReport = True Then
                Call CObj(ActiveMdiChild).SavePermissionDataInMDBForReportViwer(CObj(Me.ActiveMdiChild).Grd1)
                Call ShowReportViewerEX(Me.ActiveMdiChild, "SELECT * FROM [tblPermissions]", CurrentPath("TempPermissionForPrint.ark", True), ReportViewerShowTypeEnum.ShowReportViewWindow, CObj(Me.ActiveMdiChild).FieldDisplayName, "Nothing", "Nothing")
            Else
                Call ShowReportViewerEX(Me.ActiveMdiChild, CObj(Me.ActiveMdiChild).ReportViewerSQLQuery, CObj(Me.ActiveMdiChild).ReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, CObj(Me.ActiveMdiChild).FieldDisplayName, "Nothing", "Nothing")
            End If
        Else
            ' GetDomain_Host receives the child's tvwEnterprise tree and the current resource
            ' along with strDomain and Strhost. Those two strings are then passed to the viewer.
            GetDomain_Host(CObj(Me.ActiveMdiChild).tvwEnterprise, GObj_DataHandler.gstr_resource, strDomain, Strhost)
            Call ShowReportViewerEX(Me.ActiveMdiChild, CObj(Me.ActiveMdiChild).ReportViewerSQLQuery, CObj(Me.ActiveMdiChild).ReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, "", strDomain, Strhost)
        End If

        Call LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' Hands the refresh to RefreshData with no source control.
    ''' </summary>
    Public Sub MnuReportRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuReportRefresh.Click
        'REPORT | REFRESH - refresh the data
        Call RefreshData(116, SourceControlEnum.SourceControlNothing)
    End Sub

    ''' <summary>
    ''' Has no parameters and no Handles clause, so it runs only when called by name. It shows the
    ''' export dialog modally.
    ''' </summary>
    Private Sub mnuSchedule_Click()
        frmPowerExport.ShowDialog()
    End Sub

    Public Sub mnuSysInfoCurrentStatus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSysInfoCurrentStatus.Click
        'System Info | Current Status - view computer status information
        Dim frm As New frmSystemInfo

        ' The category set here is what MDIFormActivated later passes to FormActivate when this
        ' window becomes active.
        frm.ResourceCategoryName = "ComputerStatusInfos"

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub mnuSysInfoDisplayConfiguration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSysInfoDisplayConfiguration.Click
        'System Info | Display Configuration - view display configuration
        Dim frm As New frmSystemInfo

        ' Same pattern as the other System Info handlers, with the display configuration category.
        frm.ResourceCategoryName = "DisplayConfigurations"

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub mnuSysInfoHardwareInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSysInfoHardwareInfo.Click
        'System Info | Hardware Info - view system information
        Dim frm As New frmSystemInfo

        'view the Hardware Information form
        frm.ResourceCategoryName = "HardwareInfos"

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub mnuSysInfoIEConfiguration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSysInfoIEConfiguration.Click
        'System Info | IE Configuration - view Internet Explorer configuration
        Dim frm As New frmSystemInfo

        ' Same pattern, with the browser configuration category.
        frm.ResourceCategoryName = "IEConfigurations"

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub mnuSysInfoNetworkConfiguration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSysInfoNetworkConfiguration.Click
        Dim frm As New frmSystemInfo


        ' Same pattern, with the network configuration category.
        frm.ResourceCategoryName = "NetworkConfigurations" 'Change the ResourceCategory

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub mnuSysInfoOSHotFixes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSysInfoOSHotFixes.Click
        'System Info | OS Hot Fixes - view OS Information
        Dim frm As New frmSystemInfo

        ' Same pattern, with the OS category.
        frm.ResourceCategoryName = "OSInfos"

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    Public Sub mnuSysInfoPrinterInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSysInfoPrinterInfo.Click
        'System Info | Printer Info - view Printer Information
        Dim frm As New frmSystemInfo

        ' Same pattern, with the printer category.
        frm.ResourceCategoryName = "PrinterInfos"

        If mGlob.ISEmpty(mstrSelectedTabName) = False Then
            frm.SelectedTabNameFromAP = mstrSelectedTabName
        End If

        Me.Refresh()
        frm.Show()

        mstrSelectedTabName = String.Empty

    End Sub

    ''' <summary>
    ''' Opens the custom view dialog modally, but only when a child window is active and it is not
    ''' frmADReports.
    ''' </summary>
    Public Sub MnuToolCustomize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuToolCustomize.Click

        If Not ActiveMdiChild Is Nothing Then
            If ActiveMdiChild.Name <> "frmADReports" Then
                frmCustomView.ShowDialog()
            End If
        End If

    End Sub

End Class
