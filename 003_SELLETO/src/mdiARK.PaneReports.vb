' Runs the action pane of the main MDI form: a tree of system-information entries and built-in
' report categories, with its context menu and a find box. Opening a node does one of two things.
' It routes to an existing menu handler chosen by the node's Tag. For a report leaf, it fills a
' BuiltinReportSelectionInfo, shows a modal wizard that edits that same object, and then opens a
' frmBuiltinReport child that collects data unless the wizard was cancelled.
' LoadBuiltinReportsinActionPane tags category nodes "BR" and report leaves with a description,
' which cmdOpen_Click relies on to tell categories from leaves. Find state is kept between clicks
' in mNodecollection, filled by CallRecursive, and in a static index.
Partial Friend Class mdiARK
    Inherits System.Windows.Forms.Form

#Region "OpenClick"


    ''' <summary>
    ''' Used by the Open button and by the context menu's Open item. Nothing happens when no node is
    ''' selected, and grouping nodes tagged "SR" or "BR", or with an empty Tag, are skipped before
    ''' any work starts.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim bReport As BuiltinReportSelectionInfo
        Dim bfrmReport As frmBuiltinReport
        If Me.TvwActionStandard.SelectedNode Is Nothing Then
        Else
            ' Cleared on every open so a sub-entry name from an earlier open does not carry over.
            ' It is set below only when the node's Name differs from its Tag, that is, when a
            ' sub-entry rather than the entry itself was opened.
            mstrSelectedTabName = String.Empty
            If Me.TvwActionStandard.SelectedNode.Tag = "SR" Or _
                Me.TvwActionStandard.SelectedNode.Tag = "BR" Or _
                Me.TvwActionStandard.SelectedNode.Tag = "" Then
                Exit Sub

            End If
            ' The direct-call branch is taken when the parent is tagged "SR" or carries one of
            ' these image keys. Sub-entries under a system-info group therefore reach the same
            ' Select Case on their own Tag as the group's entries do.
            If Me.TvwActionStandard.SelectedNode.Parent.Tag = "SR" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "netconfigu" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "osconfigu" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "printers" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "hardwareinfonew" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "displayconfigu" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "Ieexplorer" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "statuscuurent" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "Envinfo" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "domains" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "users" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "ShareandResource" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "policies" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "eventlog" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "services" Or _
                        Me.TvwActionStandard.SelectedNode.Parent.ImageKey = "regedit" Then 'directly called

                ' Both branches clear blnExpand and start tmrAction before any work. Refresh
                ' repaints the form before the handler runs on this same thread.
                blnExpand = False
                Me.tmrAction.Start()
                Me.Refresh()

                ' Every case follows one pattern. For example, a node tagged "printerrpt" with
                ' Name "x" sets mstrSelectedTabName to "x" and calls mnuSysInfoPrinterInfo_Click.
                ' A node whose Name is also "printerrpt" leaves it empty.
                Select Case (Me.TvwActionStandard.SelectedNode.Tag)

                    Case "domainrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "domainrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        MnuNewDomains_Click((sender), New System.EventArgs)

                    Case "userrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "userrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        MnuNewUsers_Click((sender), New System.EventArgs)

                    Case "policierpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "policierpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        MnuNewPolicy_Click((sender), New System.EventArgs)

                    Case "eventrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "eventrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        MnuNewEvents_Click((sender), New System.EventArgs)

                    Case "servicerpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "servicerpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        MnuNewServices_Click((sender), New System.EventArgs)

                    Case "resourcerpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "resourcerpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        MnuNewResources_Click((sender), New System.EventArgs)

                    Case "registryrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "registryrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        MnuNewRegistry_Click((sender), New System.EventArgs)

                    Case "networkrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "networkrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        mnuSysInfoNetworkConfiguration_Click((sender), New System.EventArgs)

                    Case "osrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "osrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        mnuSysInfoOSHotFixes_Click((sender), New System.EventArgs)

                    Case "printerrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "printerrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        mnuSysInfoPrinterInfo_Click((sender), New System.EventArgs)

                    Case "hardwarerpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "hardwarerpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        mnuSysInfoHardwareInfo_Click((sender), New System.EventArgs)

                    Case "displayrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "displayrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        mnuSysInfoDisplayConfiguration_Click((sender), New System.EventArgs)

                    Case "ierpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "ierpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        mnuSysInfoIEConfiguration_Click((sender), New System.EventArgs)

                    Case "currentstatusrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "currentstatusrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        mnuSysInfoCurrentStatus_Click((sender), New System.EventArgs)

                    Case "environmentrpt"
                        '21-04-08
                        If Me.TvwActionStandard.SelectedNode.Name <> "environmentrpt" Then
                            mstrSelectedTabName = Me.TvwActionStandard.SelectedNode.Name
                        End If

                        EnvironmentInfoToolStripMenuItem_Click((sender), New System.EventArgs)

                    Case Else

                        ' An unmatched Tag is only written to the log; the user sees no message.
                        WriteToLog(0, "Error in Action Pane calling methods", "mdiARK", "tvwActionStandard_AfterSelect")

                End Select
            Else ' Reports
                ' Typed as Object, so the property sets below are late-bound: both wizard types
                ' must expose BRSelectionInfoObject and IsInputFromActionPane.
                Dim objWizardForm As Object = Nothing

                ' GetNodeCount(True) counts all descendants, so any node with children is treated
                ' as a grouping node and only leaves open a report.
                If Me.TvwActionStandard.SelectedNode.GetNodeCount(True) > 0 Then 'We are clicking on the Parent, so do nothing
                    Exit Sub
                End If

                Me.blnExpand = False
                Me.tmrAction.Start()

                'For showing the dialog box to select domains and targets ----------------------------------------------
                bReport = New BuiltinReportSelectionInfo()
                ' Given how LoadBuiltinReportsinActionPane adds leaves, Text holds the part of a
                ' title before ';' and Name holds the part after it.
                bReport.ReportName = Me.TvwActionStandard.SelectedNode.Text
                bReport.ReportKey = Me.TvwActionStandard.SelectedNode.Name
                bReport.ReportCategory = Me.TvwActionStandard.SelectedNode.Parent.Text
                ' Preset to cancelled. The wizard receives this same object, so the outcome is
                ' read back from it, and closing the wizard without clearing the flag counts as a
                ' cancel.
                bReport.IsDialogCancelled = True

                ' Category nodes get their Name from the lower-cased category text, so a category
                ' "Permissions" has Name "permissions" and takes this branch.
                If Me.TvwActionStandard.SelectedNode.Parent.Name = "permissions" Then 'For permission Reports
                    'to show interface for selecting domains, users, mixed etc.
                    bReport.IspermissionReport = True
                    objWizardForm = New frmBRWizardForPermission()
                    objWizardForm.BRSelectionInfoObject = bReport
                    objWizardForm.IsInputFromActionPane = True
                    ' Modal, so the flag check below runs only after the wizard has closed.
                    objWizardForm.ShowDialog()
                    objWizardForm = Nothing
                    If bReport.IsDialogCancelled = False Then
                        ' The report window is made an MDI child and shown, refreshed and brought
                        ' to front before Collect(False) runs, so it is visible while collection
                        ' starts.
                        bfrmReport = New frmBuiltinReport()
                        bfrmReport.BRSelectionInfoObject = bReport
                        bfrmReport.MdiParent = Me
                        bfrmReport.Show()
                        bfrmReport.Refresh()
                        bfrmReport.BringToFront()
                        bfrmReport.Collect(False)
                    Else
                    End If

                Else ' For non-permission Reports
                    ' Same flow as the permission branch, but with frmBRWizard and the flag set to
                    ' False.
                    bReport.IspermissionReport = False
                    objWizardForm = New frmBRWizard()
                    objWizardForm.BRSelectionInfoObject = bReport
                    objWizardForm.IsInputFromActionPane = True
                    objWizardForm.ShowDialog()
                    objWizardForm = Nothing
                    If bReport.IsDialogCancelled = False Then

                        bfrmReport = New frmBuiltinReport()
                        bfrmReport.BRSelectionInfoObject = bReport
                        bfrmReport.MdiParent = Me
                        bfrmReport.Show()
                        bfrmReport.Refresh()
                        bfrmReport.BringToFront()
                        bfrmReport.Collect(False)
                    End If

                End If
                bReport = Nothing
                bfrmReport = Nothing
                objWizardForm = Nothing

                '----------------------------------------------------------------------------------------------

            End If
        End If
    End Sub
#End Region

#Region "MouseDown"
    ''' <summary>
    ''' Right-clicking the form background prepares the menu with SetMenuFor("Main", 0, 0) first,
    ''' then shows it at the click point, which is in form client coordinates.
    ''' </summary>
    Private Sub mdiARK_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SetMenuFor("Main", 0, 0)
            Me.ContextMenuStrip = Me.mnuContextMenu
            Me.ContextMenuStrip.Show(Me, New Point(e.X, e.Y))
        End If
    End Sub
#End Region

#Region "Mouse Click"
    ''' <summary>
    ''' Selecting the clicked node makes context-menu actions such as Open apply to it. It then runs
    ''' the same "Color" pass that cmdFind_Click runs before highlighting a match.
    ''' </summary>
    Private Sub TvwActionStandard_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TvwActionStandard.NodeMouseClick
        Me.TvwActionStandard.SelectedNode = e.Node
        CallRecursive(Me.TvwActionStandard, "Color")

    End Sub
#End Region

#Region "LoadBuiltinReportInActionPane"

    ''' <summary>
    ''' Adds one child of the first root node per report category and, under each, one leaf per
    ''' report title. It then expands the first root, its first child and the second and third
    ''' roots, so it needs at least three root nodes.
    ''' </summary>
    Private Sub LoadBuiltinReportsinActionPane()
        'Add builtin reports nodes to ActionPane
        Dim lngLowCategories As Short
        Dim lngTitles As Short
        Dim objReports As New ARKManager70.Reports()
        ' The shared data handler is assigned before any Reports call.
        objReports.GObj_DataHandler = GObj_DataHandler
        Dim strReportName As String
        Dim strReportKey As String
        Dim vtTitles As Object

        Dim RootCategories() As String
        RootCategories = objReports.GetReportCategories

        For lngLowCategories = 0 To UBound(RootCategories)
            Dim TvwBuiltinChild As TreeNode
            ' Nodes.Add(key, text, imageKey, selectedImageKey): the key is the lower-cased
            ' category and the image key is the category text itself, for example "Permissions"
            ' gives Name "permissions".
            TvwBuiltinChild = Me.TvwActionStandard.Nodes(0).Nodes.Add(RootCategories(lngLowCategories).ToLower, RootCategories(lngLowCategories), RootCategories(lngLowCategories), RootCategories(lngLowCategories))
            TvwBuiltinChild.Tag = "BR"
            ' GetReportTitles takes no argument and is called once per category right after
            ' GStr_Tab is set. The per-category result therefore depends on this value on the
            ' shared handler, and the order of these two lines matters.
            GObj_DataHandler.GStr_Tab = "Reports-" & RootCategories(lngLowCategories)

            vtTitles = objReports.GetReportTitles

            For lngTitles = 0 To UBound(vtTitles)
                ' Each title is split at its first ';'. For example, "A;B" gives InStr 2, key "A"
                ' from Mid(…,1,1) and name "B" from Mid(…,3). A title with no ';' gives a length
                ' of -1, which Mid rejects with an exception.
                strReportKey = Mid(vtTitles(lngTitles), 1, InStr(vtTitles(lngTitles), ";") - 1)
                strReportName = Mid(vtTitles(lngTitles), InStr(vtTitles(lngTitles), ";") + 1)

                Dim chdReports As TreeNode
                ' The name becomes the node's Name and the key its displayed Text, which is what
                ' cmdOpen_Click reads back.
                chdReports = TvwBuiltinChild.Nodes.Add(strReportName, strReportKey, "Report", "Report")
                ' A non-empty description also makes the Tag pass the "SR"/"BR"/empty check in
                ' cmdOpen_Click.
                chdReports.Tag = objReports.GetReportDescription(strReportName)
            Next
        Next

        Me.TvwActionStandard.Nodes(0).Expand()
        Me.TvwActionStandard.Nodes(0).Nodes(0).Expand()

        'to expand data node
        Me.TvwActionStandard.Nodes(1).Expand()
        'to expand system node
        Me.TvwActionStandard.Nodes(2).Expand()

        objReports = Nothing
        vtTitles = Nothing
        RootCategories = Nothing
    End Sub

#End Region 'LoadBuiltinReportInActionPane

#Region "Close"

    ''' <summary>
    ''' Passes cmdOpen as the sender so the shared open logic runs exactly as for the button, and
    ''' only when a node is selected.
    ''' </summary>
    Private Sub cmnuActionOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuActionOpen.Click
        If Not Me.TvwActionStandard.SelectedNode Is Nothing Then
            cmdOpen_Click(cmdOpen, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Forwards to the pane's close picture-box handler.
    ''' </summary>
    Private Sub cmnuActionClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuActionClose.Click
        pbClose_Click(pbClose, New EventArgs())
    End Sub

    ''' <summary>
    ''' Forwards to the pane's auto-hide picture-box handler.
    ''' </summary>
    Private Sub cmnuActionAutoHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuActionAutoHide.Click
        pbAutoHide_Click(pbAutoHide, New EventArgs())
    End Sub

#End Region 'Close

#Region "Opening"

    ''' <summary>
    ''' The check mark is re-synced from blnAutoHideMode each time the menu opens, so it reflects
    ''' changes made elsewhere.
    ''' </summary>
    Private Sub CMenuForActonPane_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMenuForActonPane.Opening

        If Me.blnAutoHideMode = True Then
            Me.cmnuActionAutoHide.Checked = True
        Else
            Me.cmnuActionAutoHide.Checked = False
        End If

    End Sub

#End Region 'Opening

#Region "BuiltinReports"

    ''' <summary>
    ''' Shared by four buttons: the sender's Tag, read late-bound, picks the category and the wizard
    ''' type. Unlike the action-pane path, only ReportCategory is filled, and IsInputFromActionPane
    ''' is False.
    ''' </summary>
    Private Sub PermissionReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tblBuiltinResource.Click, tblBuiltinUser.Click, tblBuiltinDomain.Click, tblBuiltinPermission.Click
        Dim bReport As BuiltinReportSelectionInfo
        Dim objWizardForm As Object = Nothing
        Dim bfrmReport As frmBuiltinReport
        bfrmReport = Nothing
        bReport = Nothing

        bReport = New BuiltinReportSelectionInfo()
        Select Case sender.Tag
            Case "permission"
                bReport.ReportCategory = "Permissions"
                bReport.IspermissionReport = True
                objWizardForm = New frmBRWizardForPermission()
            Case "resource"
                bReport.ReportCategory = "Shares and Resources"
                bReport.IspermissionReport = False
                objWizardForm = New frmBRWizard()
            Case "user"
                bReport.ReportCategory = "Users and Groups"
                bReport.IspermissionReport = False
                objWizardForm = New frmBRWizard()
            Case "domain"
                bReport.ReportCategory = "Domains"
                bReport.IspermissionReport = False
                objWizardForm = New frmBRWizard()
            Case Else
                bReport = Nothing
        End Select

        ' Preset to cancelled; as in cmdOpen_Click, the wizard reports its outcome by changing
        ' this flag on the shared object.
        bReport.IsDialogCancelled = True
        'To showing the Dialog

        objWizardForm.BRSelectionInfoObject = bReport
        objWizardForm.IsInputFromActionPane = False
        objWizardForm.ShowDialog()

        objWizardForm = Nothing
        If bReport.IsDialogCancelled = False Then

            bfrmReport = New frmBuiltinReport()
            bfrmReport.BRSelectionInfoObject = bReport
            bfrmReport.MdiParent = Me
            bfrmReport.Show()
            bfrmReport.Refresh()
            bfrmReport.BringToFront()
            bfrmReport.Collect(False)
        Else
        End If
        bReport = Nothing
        bfrmReport = Nothing
        objWizardForm = Nothing
    End Sub

    ''' <summary>
    ''' The menu items reuse the toolbar handler, so their Tags must use the same four values:
    ''' "permission", "resource", "user" and "domain".
    ''' </summary>
    Private Sub mnuBuiltinPermission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuiltinPermission.Click, mnuBuiltinResource.Click, mnuBuiltinUser.Click, mnuBuiltinDomain.Click
        PermissionReportsToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Builds a new built-in scheduled task in "Create" mode and picks its category from the
    ''' sender's Tag. Only the non-permission Tags also set SelectedBuiltinReportName on the export
    ''' form.
    ''' </summary>
    Private Sub BuiltinOtherReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuiltinResourceReports.Click, BuiltinPermissionReports.Click, BuiltinUserReports.Click, BuiltinDomainReports.Click
        Me.Refresh()

        Dim TaskSettingsScheduled As ScheduledTask
        TaskSettingsScheduled = New ScheduledTask()
        TaskSettingsScheduled.Mode = "Create"
        TaskSettingsScheduled.TaskType = TaskTypeEnum.TaskTypeBuiltin
        If sender.Tag = "builtinpermissionreports" Then
            TaskSettingsScheduled.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS
        Else
            TaskSettingsScheduled.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
            If sender.Tag = "builtinresourcereports" Then
                frmPowerExport.SelectedBuiltinReportName = "Shares and Resources"
            ElseIf sender.Tag = "builtinuserreports" Then
                frmPowerExport.SelectedBuiltinReportName = "Users and Groups"
            ElseIf sender.Tag = "builtindomainreports" Then
                frmPowerExport.SelectedBuiltinReportName = "Domains"
            End If
        End If
        ' Runs before the task settings are handed to the export form.
        MoveDataForTaskEx("Temp", TaskSettingsScheduled)

        frmPowerExport.gTaskSettings = TaskSettingsScheduled

        ' frmPowerExport is used through its default instance. Setting it to Nothing afterwards
        ' disposes that instance, so the next use starts from a fresh form.
        frmPowerExport.ShowDialog()
        TaskSettingsScheduled = Nothing
        frmPowerExport = Nothing

    End Sub

    'This is the scanprofile call from the menu strip
    'to open the Scan manager
    Private Sub ScanProfileManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanProfileManager111.Click
        ' Opens the scan profile manager in close style with no combo box sender. Neither the
        ' return value nor eScanDlgRes is read afterwards.
        Dim bRet As Boolean
        Dim eScanDlgRes As ScanProfileDialogResultEnum
        Dim objSender As System.Windows.Forms.ComboBox = Nothing
        bRet = InvokeScanProfileMgr(ScanProfileDialogStyleEnum.spDialogStyleClose, eScanDlgRes, _
                                    objSender, "IsMissing", "IsMissing")
    End Sub

#End Region 'BuiltinReports

#Region "Find"

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        ' Static, so the position in the match list survives between clicks; cmdFind.Tag switches
        ' between "Find" and "Find Next" to decide whether to search again or step on.
        Static i As Integer
        Me.TvwActionStandard.SelectedNode = Nothing
        If mGlob.ISEmpty(txtFind.Text) = True Then Exit Sub

        If cmdFind.Tag = "Find" Then
            ' A new search resets the list and the index. The "Find" pass of CallRecursive fills
            ' mNodecollection and leaves it Nothing when nothing matched.
            mNodecollection = Nothing
            i = 0

            CallRecursive(Me.TvwActionStandard, "Find")

            If mNodecollection Is Nothing Then
                MessageBox.Show("The following specified text was not found" + vbCrLf + txtFind.Text, "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A non-Nothing empty list shows nothing and leaves the Tag at "Find".
            If mNodecollection.Length > 0 Then
                CallRecursive(Me.TvwActionStandard, "Color")
                mNodecollection(i).BackColor = Color.DarkBlue
                mNodecollection(i).ForeColor = Color.White

                ' A match at the root has no parent to expand, but it is scrolled into view like
                ' any other.
                If Not mNodecollection(i).Parent Is Nothing Then
                    mNodecollection(i).Parent.Expand()
                End If
                mNodecollection(i).EnsureVisible()

                ' i now points at the next match to show on "Find Next".
                i = i + 1

                cmdFind.Tag = "Find Next"
            End If

        Else
            ' Wraps around: with 3 matches, after index 2 is shown i becomes 3, which equals
            ' Length, so the next click returns to index 0. Both branches otherwise highlight
            ' match i the same way.
            If i = mNodecollection.Length Then
                i = 0
                CallRecursive(Me.TvwActionStandard, "Color")
                mNodecollection(i).BackColor = Color.DarkBlue
                mNodecollection(i).ForeColor = Color.White

                If Not mNodecollection(i).Parent Is Nothing Then
                    mNodecollection(i).Parent.Expand()
                End If
                mNodecollection(i).EnsureVisible()

                i = i + 1

            Else
                CallRecursive(Me.TvwActionStandard, "Color")
                mNodecollection(i).BackColor = Color.DarkBlue
                mNodecollection(i).ForeColor = Color.White

                If Not mNodecollection(i).Parent Is Nothing Then
                    mNodecollection(i).Parent.Expand()
                End If
                mNodecollection(i).EnsureVisible()

                i = i + 1

            End If

        End If

    End Sub

    ''' <summary>
    ''' Resets each given node to the system window background and text colours.
    ''' </summary>
    Private Sub ClearNodeColors(ByVal NodeCollection() As System.Windows.Forms.TreeNode)
        Dim objNode As System.Windows.Forms.TreeNode

        For Each objNode In NodeCollection
            objNode.BackColor = SystemColors.Window
            objNode.ForeColor = SystemColors.WindowText
        Next objNode

    End Sub

#End Region 'Find

End Class
