' Handlers on the main form open report, profile, history, configuration and category windows, and
' run a text search over the action tree. Built-in report creation fills a ReportTask, shows the
' export dialog modally, and for user and domain reports switches BackEndDatabase from 1 to 0
' until the dialog closes. Category menu items pass their Tag through the shared
' _pendingFilterText field to a MnuNew*_Click method, which hands it to the new form and then
' clears it. Tree search keeps its matches in _foundNodes and the next position in _foundIndex,
' and cmdFind.Tag selects between rebuilding the list ("Find") and advancing through it ("Find
' Next"). Load applies saved pane, enumeration and wizard settings and checks the report database;
' closing deletes the .ark files in the application folder.
Imports SELLETO
Namespace Global.AdminConsole
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Tag holds the search state read by FindNextMatch: "Find" rebuilds the match list, and
    ''' "Find Next" moves to the next stored match.
    ''' </summary>
    Public WithEvents cmdFind As System.Windows.Forms.Button

    ''' <summary>
    ''' The sender's Tag picks the report category and the preselected report name. sender.Tag is
    ''' late-bound, so any sender that has a Tag property is accepted.
    ''' </summary>
    Private Sub CreateBuiltinReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuiltinPermissionReports.Click, BuiltinResourceReports.Click, BuiltinUserReports.Click, BuiltinDomainReports.Click
        Dim tagValue As Object
        Me.Refresh()
        Dim objTask As New ReportTask()
        objTask.Mode = "Create"
        objTask.TaskType = AppHelpers.TaskTypes.TaskTypeBuiltin
        If SELLETOCommon.ADConnectionManager.BackEndDatabase = 1 Then
            tagValue = sender.tag
            If CBool(tagValue = "builtinuserreports") OrElse CBool(tagValue = "builtindomainreports") Then
                SELLETOCommon.ADConnectionManager.BackEndDatabaseBackUp = SELLETOCommon.ADConnectionManager.BackEndDatabase
                SELLETOCommon.ADConnectionManager.BackEndDatabase = 0
            End If
        End If
        ' Only the permission tag gets the permissions category; all three other tags share the
        ' domain/user/resource category and differ only in the report name set below.
        If sender.Tag = "builtinpermissionreports" Then
            objTask.ScheduledReportCategory = ExportOptions.BuiltinReportCategories.BuiltinReportCategory_PERMISSIONS_REPORTS
        Else
            objTask.ScheduledReportCategory = ExportOptions.BuiltinReportCategories.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
            If sender.Tag = "builtinresourcereports" Then
                My.Forms.frmPowerExport.SelectedBuiltinReportName = "Shares and Resources"
            ElseIf sender.Tag = "builtinuserreports" Then
                My.Forms.frmPowerExport.SelectedBuiltinReportName = "Users and Groups"
            ElseIf sender.Tag = "builtindomainreports" Then
                My.Forms.frmPowerExport.SelectedBuiltinReportName = "Domains"
            End If
        End If
        AppHelpers.MoveDataForTaskEx("Temp", objTask)

        My.Forms.frmPowerExport.gTaskSettings = objTask
        My.Forms.frmPowerExport.ShowDialog()
        If SELLETOCommon.ADConnectionManager.BackEndDatabaseBackUp = 1 Then
            SELLETOCommon.ADConnectionManager.BackEndDatabase = SELLETOCommon.ADConnectionManager.BackEndDatabaseBackUp
            SELLETOCommon.ADConnectionManager.BackEndDatabaseBackUp = 0
        End If
        objTask = Nothing
        ' Setting the My.Forms default instance to Nothing disposes it, so the next report click
        ' builds a fresh dialog instead of reusing the old task and report name.
        My.Forms.frmPowerExport = Nothing
    End Sub

    Private Sub OpenScanProfileManager(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanProfileManager111.Click
        Dim blnResult As Boolean = InvokeScanProfileMgr(ConnectionHub.ScanProfileKind.ScanProfileManagement_ScheduleReports, Nothing, Nothing, "IsMissing", "IsMissing")
    End Sub

    ''' <summary>
    ''' The first call in "Find" mode collects every node whose text contains the search box text
    ''' and highlights the first one. Each later call highlights the next match and wraps to the
    ''' start after the last. For example, with 3 matches, Find highlights index 0 and sets
    ''' _foundIndex to 1. Later presses highlight 1 and then 2, which leaves _foundIndex at 3. The
    ''' next press sees 3 = Length, resets to 0, highlights node 0 and leaves the index at 1.
    ''' </summary>
    Private Sub FindNextMatch(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clearing the selection keeps the tree's own selection highlight from hiding the custom
        ' back and fore colours applied below.
        Me.TvwActionStandard.SelectedNode = Nothing
        If ISEmpty(Me.txttreesearch.Text) Then
            Exit Sub
        End If
        If Me.cmdFind.Tag = "Find" Then
            'this is for Find
            Me._foundNodes = Nothing
            Me._foundIndex = 0
            ApplyTreeSearch(Me.TvwActionStandard, "Find")
            If Me._foundNodes Is Nothing Then
                MessageBox.Show("The following specified text was not found" & vbNewLine & Me.txttreesearch.Text, _
                                "SELLETO", MessageBoxButtons.OK, _
                               MessageBoxIcon.Information)
                Exit Sub
            End If
            If Me._foundNodes.Length > 0 Then
                'jump to the first node and change the bg color and font color
                'first clear all backcolors and colors
                ApplyTreeSearch(Me.TvwActionStandard, "Color")
                'now color the first node
                Me._foundNodes(Me._foundIndex).BackColor = Color.DarkBlue
                ' White text on dark blue marks the current match. The "Color" pass before it
                ' clears the whole tree, so only one node is highlighted at a time.
                Me._foundNodes(Me._foundIndex).ForeColor = Color.White
                ' Only a nested match needs its parent expanded, and every match is scrolled
                ' into view.
                If Not Me._foundNodes(Me._foundIndex).Parent Is Nothing Then
                    Me._foundNodes(Me._foundIndex).Parent.Expand()
                End If
                Me._foundNodes(Me._foundIndex).EnsureVisible()
                ' _foundIndex always points at the match to show next, not the one on screen. This
                ' is why the wrap test compares it with Length rather than Length - 1.
                Me._foundIndex += 1
                ' The tag becomes "Find Next" only after a Find that stored at least one match, so
                ' the else branch can index _foundNodes without a Nothing check.
                Me.cmdFind.Tag = "Find Next"
            End If
        Else
            'this is for find next
            If Me._foundIndex = Me._foundNodes.Length Then
                'past the last matching node, start again with the first one
                'first clear all backcolors and colors
                Me._foundIndex = 0
                ' Wrapping repaints the tree first so the last match's highlight is removed before
                ' the first match is coloured again.
                ApplyTreeSearch(Me.TvwActionStandard, "Color")
                Me._foundNodes(Me._foundIndex).BackColor = Color.DarkBlue
                Me._foundNodes(Me._foundIndex).ForeColor = Color.White
                If Not Me._foundNodes(Me._foundIndex).Parent Is Nothing Then
                    Me._foundNodes(Me._foundIndex).Parent.Expand()
                End If
                Me._foundNodes(Me._foundIndex).EnsureVisible()
                Me._foundIndex += 1
                Exit Sub
            End If
            ' Ordinary advance: clear the previous highlight, colour the match at _foundIndex,
            ' reveal it, then step the index.
            ApplyTreeSearch(Me.TvwActionStandard, "Color")
            Me._foundNodes(Me._foundIndex).BackColor = Color.DarkBlue
            Me._foundNodes(Me._foundIndex).ForeColor = Color.White
            If Not Me._foundNodes(Me._foundIndex).Parent Is Nothing Then
                Me._foundNodes(Me._foundIndex).Parent.Expand()
            End If
            Me._foundNodes(Me._foundIndex).EnsureVisible()
            Me._foundIndex += 1
        End If
    End Sub
    ''' <summary>
    ''' Resets only the nodes passed in, without visiting their children, unlike
    ''' ResetNodeColorsRecursive.
    ''' </summary>
    Private Sub ResetNodeColors(ByVal nodes() As System.Windows.Forms.TreeNode)
        For Each node As System.Windows.Forms.TreeNode In nodes
            node.BackColor = SystemColors.Window
            node.ForeColor = SystemColors.WindowText
        Next
    End Sub
    ''' <summary>
    ''' Walks the subtree depth-first and restores the system window colours on every node, which
    ''' removes any search highlight below the starting node.
    ''' </summary>
    Private Sub ResetNodeColorsRecursive(ByRef node As System.Windows.Forms.TreeNode)
        node.BackColor = SystemColors.Window
        node.ForeColor = SystemColors.WindowText
        Dim child As System.Windows.Forms.TreeNode
        For Each child In node.Nodes
            ResetNodeColorsRecursive(child)
        Next
    End Sub
    ''' <summary>
    ''' The match is a case-insensitive substring test, done by lower-casing both strings. The walk
    ''' is pre-order (the node before its children), so _foundNodes lists matches in the order they
    ''' appear in the expanded tree. The array grows by one slot per match through ReDim Preserve,
    ''' and the first match allocates a one-element array.
    ''' </summary>
    Private Sub CollectMatchingNodes(ByRef node As System.Windows.Forms.TreeNode)
        If node.Text.ToLower.Contains(Me.txttreesearch.Text.ToLower) Then
            If Me._foundNodes Is Nothing Then
                ReDim Me._foundNodes(0)
            Else
                ReDim Preserve Me._foundNodes(UBound(Me._foundNodes) + 1)
            End If
            Me._foundNodes(Me._foundNodes.Length - 1) = node
        End If
        Dim child As System.Windows.Forms.TreeNode
        For Each child In node.Nodes
            CollectMatchingNodes(child)
        Next child
    End Sub

    ''' <summary>
    ''' Runs the chosen helper on every root node, and the helpers recurse into the children. "Find"
    ''' appends to _foundNodes and "Color" clears highlights. Any other mode, including the default
    ''' empty string, does nothing.
    ''' </summary>
    Private Sub ApplyTreeSearch(ByVal tree As System.Windows.Forms.TreeView, Optional ByVal mode As String = "")
        Dim node As System.Windows.Forms.TreeNode
        For Each node In tree.Nodes
            If mode = "Find" Then
                CollectMatchingNodes(node)
            ElseIf mode = "Color" Then
                ResetNodeColorsRecursive(node)
            End If
        Next node
    End Sub

    Private Sub OnSearchKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter in the search box acts like pressing the find button, so repeated Enter presses
        ' step through the matches.
        If e.KeyChar = Chr(Keys.Enter) Then
            FindNextMatch(Me, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Changing the text forces the next search to rebuild its match list. The old _foundNodes
    ''' stays in memory until that Find replaces it, but it cannot be used because the tag is back
    ''' to "Find".
    ''' </summary>
    Private Sub ResetFindButton(ByVal sender As Object, ByVal e As System.EventArgs)
        'user has changed text
        'check if it needs to be set to Find mode
        Me.cmdFind.Tag = "Find"
        'reset colors for the entire maintree first level nodes
        ApplyTreeSearch(Me.TvwActionStandard, "Color")
    End Sub


    ''' <summary>
    ''' Builds a standard-type task in Create mode and hands it to MoveDataForTaskEx. Unlike
    ''' built-in reports, no dialog is opened here and the backend flag is not changed. Any
    ''' exception is written to the log through the Err object.
    ''' </summary>
    Private Sub CreateStandardReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles ARKHiveStandardReportsMenuItem1.Click
        Try

            Dim Task As New ReportTask
            Task.Mode = "Create"
            Task.TaskType = AppHelpers.TaskTypes.TaskTypeStandard
            MoveDataForTaskEx("Temp", Task)
            Task = Nothing
        Catch er As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "ARKHiveStandardReportsMenuItem1", "ARKHiveStandardReportsMenuItem1_Click")
        End Try
    End Sub


    Private Sub HandleEmptyEventA(ByVal sender As Object, ByVal e As System.EventArgs) Handles dzr.Click

    End Sub

    Private Sub OnPlaceholderPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint

    End Sub


    ''' <summary>
    ''' A new history window is created on each click and shown as a non-modal MDI child of this
    ''' form.
    ''' </summary>
    Private Sub OpenHistoryWindow(ByVal sender As Object, ByVal e As System.EventArgs) Handles HistoryToolStripMenuItem.Click
        Dim frmHistoryWindow As New SELLETO.frmHistoryWindow
        frmHistoryWindow.MdiParent = Me
        frmHistoryWindow.Show()
    End Sub

    ''' <summary>
    ''' After the modal configuration dialog closes, its default instance is discarded so the next
    ''' open starts from freshly loaded settings.
    ''' </summary>
    Private Sub ShowConfigurationSettings(ByVal sender As Object, ByVal e As System.EventArgs)
        My.Forms.frmConfigurationSettings.ShowDialog()
        My.Forms.frmConfigurationSettings = Nothing
    End Sub

    Private Sub HandleEmptyEventB(ByVal sender As Object, ByVal e As System.EventArgs) Handles dzp.Click

    End Sub

    Private Sub OpenScanProfileManagerFromMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim blnResult As Boolean = InvokeScanProfileMgr(ConnectionHub.ScanProfileKind.ScanProfileManagement_ScheduleReports, Nothing, Nothing, "IsMissing", "IsMissing")
    End Sub

    ''' <summary>
    ''' On any error the scan profile call is abandoned and the failure is logged instead of being
    ''' shown to the user.
    ''' </summary>
    Private Sub OpenScanProfileManagerChecked(ByVal sender As Object, ByVal e As System.EventArgs)

        On Error GoTo Err_Handler
        InvokeScanProfileMgr(ConnectionHub.ScanProfileKind.ScanProfileManagement_ScheduleReports, Nothing, Nothing, "IsMissing", "IsMissing")
        Exit Sub

Err_Handler:
        SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "mdiARK", "MnuToolScanProfiles_Click")
    End Sub

    Private Sub OpenUserProfiles(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim objUserProfile As New SELLETODomainScanner.UserProfile
            objUserProfile.AppPath = SELLETOCommon.mGlob.CurrentPath("", False)
            objUserProfile.ErrorLogFileName = SELLETOCommon.mGlob.CurrentPath("SELLETOErrorLog.Log", True)
            objUserProfile.InvokeUserProfileDialog()

        Catch er As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "mdifrm", "UserProfilesManager_Click")
        End Try
    End Sub

    Private Sub OpenUserProfilesFromTool(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Try
            Dim objUserProfile As New SELLETODomainScanner.UserProfile
            objUserProfile.AppPath = SELLETOCommon.mGlob.CurrentPath("", False)
            objUserProfile.ErrorLogFileName = SELLETOCommon.mGlob.CurrentPath("SELLETOErrorLog.Log", True)
            objUserProfile.InvokeUserProfileDialog()
        Catch er As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ToolStripMenuItem3_Click")
        End Try
    End Sub

    Private Sub HandleEmptyEventC(ByVal sender As Object, ByVal e As System.EventArgs) Handles scheduledtasks.Click

    End Sub
    ''' <summary>
    ''' The share profile dialog is modal and is disposed explicitly, because forms shown with
    ''' ShowDialog are not disposed when they close.
    ''' </summary>
    Private Sub OpenShareProfileDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles rVpzTZ.Click
        Dim gObjSearchInfo As New SELLETOCommon.SearchInfo
        Dim frmObj As New SELLETODomainScanner.frmShareProfile
        frmObj.ShowDialog()
        frmObj.Dispose()

    End Sub

    ''' <summary>
    ''' The resource and tab labels are set on the shared data handler before the enumerator
    ''' receives it. The enumerator's storage is checked according to the backend: 0 uses CheckDb, 1
    ''' uses CheckSQLDBTables, and other values skip the check. The stored credentials for
    ''' DomainName are then looked up and passed to the enumerator.
    ''' </summary>
    Private Sub CollectUserAndGroupAccounts(ByVal gAppPath As String, ByVal DomainName As String)

        Try
            GObj_DataHandler.GStr_Resource = "Reports"
            GObj_DataHandler.GStr_Tab = "Reports-Enumeration-UserGroups"
            Dim objEnumerator As New WelraTor.Enumerator()
            objEnumerator.GObj_DataHandler = GObj_DataHandler
            If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                GObj_DataHandler.CheckDb("Enumerator")
            ElseIf SELLETOCommon.ADConnectionManager.BackEndDatabase = 1 Then
                GObj_DataHandler.CheckSQLDBTables("Enumerator")
            End If

            Dim strUserName, strPassword As String
            strUserName = String.Empty
            strPassword = String.Empty
            ' The user name and password are filled through their arguments; they start empty so
            ' the enumerator still gets strings if no credentials are stored.
            SELLETOCommon.ADConnectionManager.GetUserNamePasswordForDomain(DomainName, strUserName, strPassword)
            objEnumerator.CollectUsersAndGroups(gAppPath, DomainName, strUserName, strPassword, False)
            objEnumerator = Nothing
        Catch er As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectAllUserAndGroupAccounts")
        End Try

    End Sub

    Private Sub HandleEmptyEventD(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter

    End Sub

    Private Sub HandleEmptyEventE(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub HandleEmptyEventF(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OpenStartupWizard(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim objfrmStartupWizard As New SELLETO.frmStartupWizard(True)
            objfrmStartupWizard.ShowDialog()
            objfrmStartupWizard.Dispose()
            objfrmStartupWizard = Nothing
        Catch er As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, "mdifrm", "ConfigurationWizardToolStripMenuItem")
        End Try

    End Sub

    Private Sub HandleEmptyEventG(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub

    Private Sub OpenShareProfileManager(ByVal sender As Object, ByVal e As System.EventArgs) Handles nrkRU.Click
        Try
            Dim objShareProfile As New SELLETODomainScanner.ShareProfile
            objShareProfile.ErrorLogFileName = SELLETOCommon.mGlob.CurrentPath("SELLETOErrorLog.Log", True)
            objShareProfile.AppPath = SELLETOCommon.mGlob.CurrentPath("", False)
            objShareProfile.InvokeShareProfileManager()
        Catch er As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ToolStripMenuItem3_Click")
        End Try
    End Sub


    ''' <summary>
    ''' A tab name left in _pendingFilterText by OpenServicesFromTag makes the new form open on that
    ''' tab. Clearing it afterwards stops a later plain menu open from reusing the tab.
    ''' </summary>
    Public Sub MnuNewServices_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim objfrmNewServices As New ServicesForm

        If Not ISEmpty(_pendingFilterText) Then
            objfrmNewServices.SelectedTabNameFromAP = _pendingFilterText
        End If

        Me.Refresh()
        objfrmNewServices.Show()
        _pendingFilterText = String.Empty
    End Sub

    Public Sub MnuNewUsers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim objfrmNewUsers As New UserForm
        If Not ISEmpty(_pendingFilterText) Then
            objfrmNewUsers.SelectedTabNameFromAP = _pendingFilterText
        End If
        Me.Refresh()
        objfrmNewUsers.Show()
        _pendingFilterText = String.Empty
    End Sub

    Public Sub MnuNewPolicy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim objfrmNewPolicy As New PoliciesForm
        Call LockWindowUpdate(Me.Handle.ToInt32)

        If Not ISEmpty(_pendingFilterText) Then
            objfrmNewPolicy.SelectedTabNameFromAP = _pendingFilterText
        End If
        Me.Refresh()
        objfrmNewPolicy.Show()
        _pendingFilterText = String.Empty
        Call LockWindowUpdate(0)
    End Sub

    Public Sub MnuNewEvents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim objfrmNewEvents As New EventsForm
        ' Same locked-repaint pattern as MnuNewPolicy_Click, held until the events form has been
        ' shown.
        Call LockWindowUpdate(Me.Handle.ToInt32)
        If Not ISEmpty(_pendingFilterText) Then
            objfrmNewEvents.SelectedTabNameFromAP = _pendingFilterText
        End If
        Me.Refresh()
        objfrmNewEvents.Show()
        _pendingFilterText = String.Empty

        Call LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' Each menu item's Tag names the tab to select. An item with an empty Tag does nothing, and a
    ''' sender that is not a ToolStripMenuItem makes CType throw.
    ''' </summary>
    Private Sub OpenDomainsFromTag(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles domSummary.Click, domTrust.Click, domShares.Click, domApplications.Click, mnuDomSummary.Click, mnuDomTrust.Click, mnuDomShares.Click, mnuDomApps.Click

        Dim ix As ToolStripItem = CType(sender, ToolStripMenuItem)
        If Not String.IsNullOrEmpty(ix.Tag) Then
            'if the tag is not empty, highlight the tab based on tag
            _pendingFilterText = ix.Tag
            ' MnuNewDomains_Click reads _pendingFilterText while building its form, so the field
            ' must be set before this call and cleared after it.
            MnuNewDomains_Click(sender, New System.EventArgs())
            'clear the tag to empty
            _pendingFilterText = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Same tag-to-tab routing as OpenDomainsFromTag, sending the tab name to the users form.
    ''' </summary>
    Private Sub OpenUsersFromTag(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles userGeneral.Click, userStatus.Click, userLogon.Click, userPriv.Click, userGroups.Click, userGroupMemb.Click, mnuUsersGen.Click, mnuUsersStatus.Click, mnuUsersLogon.Click, mnuUsersPriv.Click, mnuUsersGrps.Click, mnuUsersGrpMembs.Click

        Dim ix As ToolStripItem = CType(sender, ToolStripMenuItem)
        If Not String.IsNullOrEmpty(ix.Tag) Then
            _pendingFilterText = ix.Tag
            MnuNewUsers_Click(sender, New System.EventArgs())
            _pendingFilterText = ""
        End If
    End Sub
    ''' <summary>
    ''' Routes the resource menu items' tags to the resources form as the tab to open.
    ''' </summary>
    Private Sub OpenResourcesFromTag(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles resShares.Click, resFolders.Click, resFiles.Click, mnuResShares.Click, mnuResFolders.Click, mnuResFiles.Click

        Dim ix As ToolStripItem = CType(sender, ToolStripMenuItem)
        If Not String.IsNullOrEmpty(ix.Tag) Then
            _pendingFilterText = ix.Tag
            MnuNewResources_Click(sender, New System.EventArgs())
            _pendingFilterText = ""
        End If
    End Sub
    ''' <summary>
    ''' Routes the policy menu items' tags to the policies form, which opens under a repaint lock.
    ''' </summary>
    Private Sub OpenPolicyFromTag(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles polPassword.Click, polAccLock.Click, polAudit.Click, polUserRights.Click, polSecurity.Click, polIP.Click, mnuPolicyPass.Click, mnuPolicyAcc.Click, mnuPolicyAudit.Click, mnuPolicyUsers.Click, mnuPolicySecurity.Click, mnuPolicyIP.Click

        Dim ix As ToolStripItem = CType(sender, ToolStripMenuItem)
        If Not String.IsNullOrEmpty(ix.Tag) Then
            _pendingFilterText = ix.Tag
            MnuNewPolicy_Click(sender, New System.EventArgs())
            _pendingFilterText = ""
        End If
    End Sub
    ''' <summary>
    ''' Routes the event log menu items' tags to the events form.
    ''' </summary>
    Private Sub OpenEventsFromTag(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles eventsApplication.Click, eventsSecurity.Click, eventsSystem.Click, eventsSaved.Click, mnuEventsApp.Click, mnuEventsSecurity.Click, mnuEventsSystem.Click, mnuEventsSaved.Click
        Dim ix As ToolStripItem = CType(sender, ToolStripMenuItem)
        If Not String.IsNullOrEmpty(ix.Tag) Then
            _pendingFilterText = ix.Tag
            MnuNewEvents_Click(sender, New System.EventArgs())
            _pendingFilterText = ""
        End If
    End Sub
    ''' <summary>
    ''' Routes the service menu items' tags to the services form.
    ''' </summary>
    Private Sub OpenServicesFromTag(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles serviceGen.Click, serviceControl.Click, serviceDepend.Click, mnuServiceGeneral.Click, mnuServiceControl.Click, mnuServiceDepend.Click

        Dim ix As ToolStripItem = CType(sender, ToolStripMenuItem)
        If Not String.IsNullOrEmpty(ix.Tag) Then
            _pendingFilterText = ix.Tag
            MnuNewServices_Click(sender, New System.EventArgs())
            _pendingFilterText = ""
        End If
    End Sub
    Public Sub MnuNewInventoryReports_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles inventorysummary.Click

        Try
            Dim objfrmNewInventoryReports As New SELLETO.frmInventoryReports
            objfrmNewInventoryReports.ResourceCategoryName = "Inventory Summary"
            Me.Refresh()
            If Not ISEmpty(_pendingFilterText) Then
                objfrmNewInventoryReports.SelectedTabNameFromAP = _pendingFilterText
            End If
            objfrmNewInventoryReports.MdiParent = Me
            objfrmNewInventoryReports.Show()
            _pendingFilterText = String.Empty
        Catch ex As Exception
            SELLETOCommon.mGlob.WriteToLog(Err.Number, ex.Message, MODULE_NAME, "MnuNewInventoryReports_Click")
        End Try

    End Sub
    Private Sub OnFormClosedCleanup(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Resume Next lets every cleanup step run even if an earlier one fails, for example when
        ' Kill finds no matching .ark file.
        On Error Resume Next
        GObj_DataHandler = Nothing
        Kill(SELLETOCommon.mGlob.CurrentPath("", False) & "\*.ark")
        gobjConnectionMGR = Nothing
        My.Forms.frmSplash.Close()
    End Sub

    ''' <summary>
    ''' Startup order: reset the form and status flags, place and hide the progress bar, load the
    ''' report tree and activate the MDI form. It then applies the saved action pane and enumeration
    ''' settings, shows the startup wizard if required, and checks the report database. Any error
    ''' jumps to Err_Handler, which shows the message and skips every later step.
    ''' </summary>
    Private Sub OnMainFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error GoTo Err_Handler

        Dim strActionPaneSetting As String = ""
        Dim strResourceNode As String = ""
        Dim strPbarSetting As String = ""
        Dim strEnumerationMode As String = ""

        ' check the pane and resource node flags
        _isAutoHidden = True
        _isActivated = False
        mnuContextMenu.Visible = False
        Me.HelpProvider1.HelpNamespace = SELLETOCommon.mGlob.CurrentPath("SELLETO.chm", True)

        ' Either of the two setup evaluation types adds the evaluation suffix to the window title.
        If SELLETOCommon.mGlob.gFennodexEvalType = SELLETOCommon.mGlob.FENNODEXEvalType.FennodexEval_Setup Or SELLETOCommon.mGlob.gFennodexEvalType = SELLETOCommon.mGlob.FENNODEXEvalType.FennodexEval_SetupNoNag Then
            Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v8.4" & " (Evaluation Version)"
        Else
            Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v8.4"
        End If


        Call SetToolbarImageKeys()
        SetCancelled(False)
        SetFiltered(False)
        SetCustomized(False)
        SetDataAvailable(False)
        SetParent(fennodexProgBar.Handle.ToInt32, SbrMain.Handle.ToInt32)
        Call HidePbar()
        Call LoadReportTree()


        ToolTip1.SetToolTip(Me.pbClose, "Close")
        ToolTip1.SetToolTip(Me.pbAutoHide, "Auto Hide")


        Me.mnuActionPane.Checked = False
        Me.MnuViewTree.Enabled = False

        Call ActivateMDIForm()

        ''check if the Action Pane should be on or off
        If GetActionPaneSetting(strActionPaneSetting, strResourceNode, "", strEnumerationMode) = True Then

            ' "Y" turns the action pane menu check on, and any other value turns it off. If
            ' GetActionPaneSetting returns False, this whole block is skipped and the defaults set
            ' above stay in place.
            If IIf(strActionPaneSetting = "Y", True, False) Then
                mnuActionPane.Checked = True
            Else
                Me.mnuActionPane.Checked = False
            End If


            ' "B" maps to enumeration mode 0 and "A" to 1; any other value leaves the current mode
            ' unchanged.
            If strEnumerationMode = "B" Then
                SELLETOCommon.ADConnectionManager.EnumerationMode = 0
            ElseIf strEnumerationMode = "A" Then
                SELLETOCommon.ADConnectionManager.EnumerationMode = 1
            End If

            If mnuActionPane.Checked Then
                ' A resource-node value of "Y" runs the auto-hide click handler and shows the
                ' tbAction toolbar; with the pane unchecked, the whole action pane frame is hidden
                ' instead.
                If IIf(strResourceNode = "Y", True, False) Then
                    Call pbAutoHide_Click(pbAutoHide, New System.EventArgs())
                    tbAction.Visible = True

                Else
                    tbAction.Visible = False
                End If
            Else
                fraActionPane.Visible = False
            End If

        End If

        'check if startup wizard should be on or off
        If IsFirstTimeLoad = False Then
            ' On later runs the wizard appears only when its saved setting is "Y", and the menu
            ' check mirrors that setting.
            If GetStartupWizardSetting(strPbarSetting, "") = True Then
                If IIf(strPbarSetting = "Y", True, False) Then
                    tsmnuShowWizard.Checked = True
                    'show the startup wizard
                    Dim objfrmStartupWizard = New SELLETO.frmStartupWizard(True)
                    objfrmStartupWizard.ShowDialog()
                    objfrmStartupWizard = Nothing
                Else
                    tsmnuShowWizard.Checked = False
                End If
            End If


        Else
            ' On the first load the wizard is always shown and its menu item is checked, whatever
            ' the saved setting.
            Dim objfrmStartupWizard = New SELLETO.frmStartupWizard(True)
            objfrmStartupWizard.ShowDialog()
            objfrmStartupWizard = Nothing
            tsmnuShowWizard.Checked = True
        End If

        Me.Refresh()

        ' Any backend value other than 0 is treated as SQL here, unlike
        ' CollectUserAndGroupAccounts, which checks only for 1.
        If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
            GObj_DataHandler.CheckDb("Reports")
        Else
            GObj_DataHandler.CheckSQLDBTables("Reports")
        End If

        ArrangeProgressBar(Me, New System.EventArgs())
        Exit Sub

Err_Handler:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub


    Private Sub ArrangeProgressBar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If _isAutoHidden Then
            With Me.fennodexProgBar
                ' The bar is placed at a fixed offset from the status bar's right edge, just above
                ' its top. For example, a status bar 800 wide and at Top 500 puts the bar at Left
                ' 586 and Top 497.
                .Left = Me.SbrMain.Width - 214
                .Top = Me.SbrMain.Top - 3
            End With
        End If
    End Sub

    Private Sub OpenInventorySummary(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSysInfoInventorySummary.Click

        Try
            Dim objfrmNewInventoryReports As New SELLETO.frmInventoryReports
            objfrmNewInventoryReports.ResourceCategoryName = "Inventory Summary"
            Me.Refresh()
            If Not ISEmpty(_pendingFilterText) Then
                objfrmNewInventoryReports.SelectedTabNameFromAP = _pendingFilterText
            End If
            objfrmNewInventoryReports.MdiParent = Me
            objfrmNewInventoryReports.Show()
            _pendingFilterText = String.Empty
        Catch exKP As Exception
            ' This logs the exception message, not Err.Description, together with this handler's
            ' name.
            SELLETOCommon.mGlob.WriteToLog(Err.Number, exKP.Message, MODULE_NAME, "mnuSysInfoInventorySummary_Click")
        End Try
    End Sub

End Class
End Namespace
