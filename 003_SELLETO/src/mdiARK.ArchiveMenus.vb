' Runs the MDI main window's tree search and many of its menu commands. Both finding and colour
' clearing walk TvwActionStandard through CallRecursive, which picks one of two depth-first
' helpers by a string argument. Search matches collect in the shared mNodecollection array.
' Editing the find box resets node colours and sets cmdFind's Tag to "Find", and Enter runs
' cmdFind_Click. The report menu items build a ScheduledTask in "Create" mode, pass it through
' mGlob.MoveDataForTaskEx with "Temp", and hand it to frmArchiveExport shown modally, while other
' items open info, history, comparison, configuration, e-mail and profile windows.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports Pelvera.ReportViewer.Manager
Imports VB = Microsoft.VisualBasic
Imports System.IO.Path
Imports Microsoft.Win32
Imports ARKEasEx
Partial Friend Class mdiARK
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Depth-first reset of a node and all its descendants to the default window background and
    ''' text colours, so any colours set earlier are cleared.
    ''' </summary>
    Private Sub ClearColorRecursive(ByRef treeNode As TreeNode)
        treeNode.BackColor = System.Drawing.SystemColors.Window
        treeNode.ForeColor = System.Drawing.SystemColors.WindowText
        For Each node As TreeNode In treeNode.Nodes
            ClearColorRecursive(node)
        Next
    End Sub

    ''' <summary>
    ''' Case-insensitive substring test against txtFind, checking the node before its children, so
    ''' matches are appended in pre-order. An empty find text matches every node because Contains of
    ''' an empty string is true. mNodecollection is only appended to here, so it must be set to
    ''' Nothing elsewhere before a new search or the results accumulate.
    ''' </summary>
    Private Sub FindRecursive(ByRef treeNode As TreeNode)
        If (treeNode.Text.ToLower.Contains(txtFind.Text.ToLower)) Then
            If mNodecollection Is Nothing Then
                ReDim mNodecollection(0)
            Else
                ' Grows the array by exactly one slot so the new match lands at the last index,
                ' e.g. with 3 matches UBound is 2, the array becomes 4 long and index 3 receives
                ' the node.
                ReDim Preserve mNodecollection(UBound(mNodecollection) + 1)
            End If
            mNodecollection(mNodecollection.Length - 1) = treeNode
        End If
        For Each node As TreeNode In treeNode.Nodes
            FindRecursive(node)
        Next
    End Sub

    ''' <summary>
    ''' Applies one operation to each root node, and the recursive helpers then reach the
    ''' descendants. Any strPropertyName other than "Find" or "Color", including the default empty
    ''' string, does nothing.
    ''' </summary>
    Private Sub CallRecursive(ByVal treeView As TreeView, Optional ByVal strPropertyName As String = "")
        Dim treeNodeCollection As TreeNodeCollection
        treeNodeCollection = treeView.Nodes
        For Each treenode As TreeNode In treeNodeCollection
            If strPropertyName = "Find" Then
                FindRecursive(treenode)

            ElseIf strPropertyName = "Color" Then
                ClearColorRecursive(treenode)
            End If
        Next
    End Sub

    Private Sub txtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        ' ChrW(13) is carriage return, so pressing Enter in the find box runs the same search as
        ' clicking cmdFind.
        If e.KeyChar = ChrW(13) Then
            cmdFind_Click(Me, New EventArgs())
        End If
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        Me.cmdFind.Tag = "Find"
        CallRecursive(TvwActionStandard, "Color")
    End Sub

    ''' <summary>
    ''' Shows the system info window modelessly for the EnvironmentInfos category. A pending tab
    ''' name is forwarded only when non-empty and is then cleared, so it applies to this one
    ''' opening.
    ''' </summary>
    Private Sub EnvironmentInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnvironmentInfoToolStripMenuItem.Click
        Dim frmObject As frmSystemInfo
        frmObject = New frmSystemInfo
        frmObject.ResourceCategoryName = "EnvironmentInfos"
        If ISEmpty(mstrSelectedTabName) = False Then
            frmObject.SelectedTabNameFromAP = mstrSelectedTabName
        End If
        Me.Refresh()
        frmObject.Show()
        mstrSelectedTabName = String.Empty

    End Sub

    Private Sub MnuHelpContents_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHelpContents.Click
    End Sub

    ''' <summary>
    ''' One handler serves four menu items, told apart by the sender's Tag string, which is compared
    ''' through late binding because sender is Object. The permission tag selects the permissions
    ''' category. Every other tag gets the domain/user/resource category, and only the three known
    ''' tags also set a built-in report name on the frmArchiveExport default instance.
    ''' </summary>
    Private Sub ARKHiveBuiltinreports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARKHIVEResourcesMenuItem2.Click, ARKHIVEUsergroupsMenuItem3.Click, ARKHIVEDomainsMenuItem4.Click, ARKHIVEPermissionMenuItem1.Click
        Dim objTaskSettings As ScheduledTask
        Me.Refresh()

        objTaskSettings = New ScheduledTask
        objTaskSettings.Mode = "Create"
        objTaskSettings.TaskType = mGlob.TaskTypeEnum.TaskTypeBuiltin
        If sender.Tag = "arkhivebuiltinpermissionreports" Then
            objTaskSettings.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS
        Else
            objTaskSettings.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
            If (sender.Tag = "arkhivebuiltinresourcereports") Then
                frmArchiveExport.SelectedBuiltinReportName = "Shares and Resources"
            ElseIf (sender.Tag = "arkhivebuiltinusergroupreports") Then
                frmArchiveExport.SelectedBuiltinReportName = "Users and Groups"

            ElseIf (sender.Tag = "arkhivebuiltindomainreports") Then
                frmArchiveExport.SelectedBuiltinReportName = "Domains"
            End If
        End If
        ' The settings go through MoveDataForTaskEx with "Temp" before the form receives them, and
        ' ShowDialog blocks until the export form closes.
        mGlob.MoveDataForTaskEx("Temp", objTaskSettings)
        frmArchiveExport.gTaskSettings = objTaskSettings
        frmArchiveExport.ShowDialog()
        objTaskSettings = Nothing
        ' Setting the default-instance reference to Nothing makes the next use of frmArchiveExport
        ' construct a new form.
        frmArchiveExport = Nothing
    End Sub


    ''' <summary>
    ''' Same flow as the built-in report handler but with the standard task type and no report
    ''' category. Exceptions are logged through WriteToLog using the Err values.
    ''' </summary>
    Private Sub ARKHiveStandardReportsMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARKHiveStandardReportsMenuItem1.Click
        Try
            Dim objTaskSettings As ScheduledTask
            objTaskSettings = New ScheduledTask
            objTaskSettings.Mode = "Create"
            objTaskSettings.TaskType = mGlob.TaskTypeEnum.TaskTypeStandard
            mGlob.MoveDataForTaskEx("Temp", objTaskSettings)
            Dim frmObject As frmArchiveExport
            frmObject = New frmArchiveExport
            frmArchiveExport.gTaskSettings = objTaskSettings
            frmArchiveExport.ShowDialog()
            objTaskSettings = Nothing
            frmArchiveExport = Nothing
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "ARKHiveStandardReportsMenuItem1", "ARKHiveStandardReportsMenuItem1_Click")
        End Try
    End Sub

    Private Sub CompareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompareToolStripMenuItem.Click
        Dim frm1 As frmArchiveComparisonwizard = Nothing
        frm1 = New frmArchiveComparisonwizard
        frm1.ShowDialog()
        frm1 = Nothing

    End Sub

    Private Sub Picture2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint

    End Sub

    Private Sub HistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HistoryToolStripMenuItem.Click

        Dim frmObject As frmHistoryWindow
        frmObject = New frmHistoryWindow
        frmObject.MdiParent = Me
        frmObject.Show()
    End Sub

    Private Sub RegistryTestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub MnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHelp.Click

    End Sub

    ''' <summary>
    ''' Shows configuration settings modally, then discards the default instance so the next opening
    ''' starts from a newly built form.
    ''' </summary>
    Private Sub ConfigurationSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurationSettingsToolStripMenuItem.Click
        frmConfigurationSettings.ShowDialog()
        frmConfigurationSettings = Nothing
    End Sub

    ''' <summary>
    ''' E-mails the data behind the active MDI child. An active child must exist, and its members
    ''' are reached through CObj late binding, so the child must expose them at run time.
    ''' LockWindowUpdate freezes painting of that child during the work and is released by passing 0
    ''' at the end.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailToolStripMenuItem.Click
        Dim struname As String = String.Empty
        Dim strdom As String = String.Empty
        Dim objMailWindow As frmE_MailWindow
        objMailWindow = New frmE_MailWindow
        Me.Refresh()
        LockWindowUpdate(ActiveMdiChild.Handle.ToInt32)
        If ActiveMdiChild.Name = "frmBuiltinReport" Then
            ' For permission reports the grid is first saved to a database file, and then
            ' tblPermissions in TempPermissionForPrint.ark is queried. Other built-in reports use
            ' the child's own query and database.
            If CObj(ActiveMdiChild).BRSelectionInfoObject.IspermissionReport Then
                CObj(ActiveMdiChild).SavePermissionDataInMDBForReportViwer(CObj(ActiveMdiChild).Grd1)
                EmailReportViewerDataEX(ActiveMdiChild, "SELECT * FROM [tblPermissions]", CurrentPath("TempPermissionForPrint.ark", True), CObj(ActiveMdiChild).FieldDisplayName)
            Else
                EmailReportViewerDataEX(ActiveMdiChild, CObj(ActiveMdiChild).ReportViewerSQLQuery, CObj(ActiveMdiChild).ReportDBName, CObj(ActiveMdiChild).FieldDisplayName)
            End If

        Else

            ' For any other child, the user and domain are resolved from its tvwEnterprise tree
            ' and gstr_resource into struname and strdom. These are passed on with an empty field
            ' display name.
            GetDomain_Host(CObj(ActiveMdiChild).tvwEnterprise, GObj_DataHandler.gstr_resource, struname, strdom)
            EmailReportViewerDataEX(ActiveMdiChild, CObj(ActiveMdiChild).ReportViewerSQLQuery, CObj(ActiveMdiChild).ReportDBName, "", struname, strdom)

        End If

        LockWindowUpdate(0)
    End Sub

    Private Sub ARKHiveBuiltinreportsMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ARKHiveBuiltinreportsMenuItem1.Click

    End Sub

    Private Sub UserProfileManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserProfileManager.Click

    End Sub

    Private Sub UserProfilesManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim blnResult As Boolean
        Dim dialogResult As mVariables.ScanProfileDialogResultEnum
        blnResult = mGlob.InvokeScanProfileMgr(mVariables.ScanProfileDialogStyleEnum.spDialogStyleClose, dialogResult)

    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Any failure jumps to ErrHandler, which logs Err's number and description. Exit Sub keeps
        ' the success path from falling into the handler.
        On Error GoTo ErrHandler
        mGlob.InvokeScanProfileMgr(mVariables.ScanProfileDialogStyleEnum.spDialogStyleClose, Nothing)
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, Me.Name, "MnuToolScanProfiles_Click")
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click

        ' Gives the user profile component the application path and error log file before opening
        ' its dialog. Exceptions are logged rather than propagated.
        Dim objUserProfile As ArkDomainScanner70.UserProfile
        Try
            objUserProfile = New ArkDomainScanner70.UserProfile
            objUserProfile.AppPath = CurrentPath("")
            objUserProfile.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
            objUserProfile.InvokeUserProfileDialog()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mdifrm", "UserProfilesManager_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Same setup as ToolStripMenuItem4_Click but without a Try block, so an exception propagates
    ''' out of this handler.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Dim objUserProfile As ArkDomainScanner70.UserProfile
        objUserProfile = New ArkDomainScanner70.UserProfile
        objUserProfile.AppPath = CurrentPath("")
        objUserProfile.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
        objUserProfile.InvokeUserProfileDialog()
    End Sub
End Class
