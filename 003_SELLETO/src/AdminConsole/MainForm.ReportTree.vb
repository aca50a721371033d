' Connects the main MDI form's report tree and report menus to report windows. LoadReportTree
' fills the tree with built-in report categories and titles. OpenSelectedReport handles a selected
' node in one of two ways: it dispatches to a standard report menu handler by the node's Tag, or
' it opens a wizard dialog that fills a BuiltinReportSelectionInfo and then, unless cancelled, an
' MDI child frmBuiltinReport that collects the report. For domain and user reports while the back
' end is ADSI, ADConnectionManager is switched to Database and restored afterwards through
' BackEndDatabaseBackUp. The wizard menu items use RunWizardForTag, which picks the report
' category from the sender's Tag.
Option Strict Off
Option Explicit On

Imports SELLETO
Imports Pelvera.Management
Imports SELLETOCommon
Imports WelraTor

Namespace Global.AdminConsole
Partial Friend Class MainForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the report for the selected tree node. It does nothing when no node is selected. The
    ''' node's Tag, the parent's Tag and ImageKey, and the parent's Name decide whether a standard
    ''' report handler or a built-in report wizard runs.
    ''' </summary>
    Private Sub OpenSelectedReport(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If TvwActionStandard.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ' Clears the filter left by an earlier selection, so a handler only sees a filter set by
        ' this call.
        _pendingFilterText = String.Empty
        ' Only nodes with a parent and a Tag of "SR", "BR" or empty go further, so root nodes are
        ' skipped. With Option Strict Off, a node whose Tag is Nothing also matches "".
        If (TvwActionStandard.SelectedNode.Tag = "SR" Or TvwActionStandard.SelectedNode.Tag = "BR" Or TvwActionStandard.SelectedNode.Tag = "") AndAlso Not TvwActionStandard.SelectedNode.Parent Is Nothing Then
            If (ADConnectionManager.BackEndDatabase = Pelvera.Management.DBType.ADSI) Then
                ' Domain and user reports run against the Database back end. The ADSI value is
                ' saved first so that the block at the end of this method can put it back.
                Select Case TvwActionStandard.SelectedNode.Parent.Name
                    Case "domains", "users and groups"
                        ADConnectionManager.BackEndDatabaseBackUp = ADConnectionManager.BackEndDatabase
                        ADConnectionManager.BackEndDatabase = Pelvera.Management.DBType.Database
                End Select
            End If

            ' A parent tagged "SR", or a parent whose ImageKey is one of the standard report
            ' images, sends the node to a menu handler chosen by Tag. Any other parent, such as
            ' the "BR" category nodes built by LoadReportTree, takes the built-in wizard path
            ' below.
            If (TvwActionStandard.SelectedNode.Parent.Tag = "SR") Or TvwActionStandard.SelectedNode.Parent.ImageKey = "netconfigu" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "osconfigu" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "printers" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "hardwareinfonew" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "displayconfigu" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "Ieexplorer" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "statuscuurent" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "Envinfo" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "domains" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "users" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "ShareandResource" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "policies" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "eventlog" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "services" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "regedit" Or TvwActionStandard.SelectedNode.Parent.ImageKey = "ireports" Then
                ' Clears the pending flag and starts tmrAction before the handler runs. Refresh
                ' repaints the form before the handler call, which may take a while.
                _isActionTimerPending = False
                tmrAction.Start()
                Me.Refresh()
                ' Each report tag that is handled maps to one menu handler. When the node's Name
                ' differs from its tag, the Name becomes the pending filter; for example, Tag
                ' "userrpt" with Name "admins" sets _pendingFilterText to "admins" and then calls
                ' MnuNewUsers_Click.
                Select Case TvwActionStandard.SelectedNode.Tag
                    Case "domainrpt"
                        If TvwActionStandard.SelectedNode.Name <> "domainrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewDomains_Click(eventSender, New System.EventArgs())
                    Case "userrpt"
                        If TvwActionStandard.SelectedNode.Name <> "userrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewUsers_Click(eventSender, New System.EventArgs())
                    Case "resourcerpt"
                        If TvwActionStandard.SelectedNode.Name <> "resourcerpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewResources_Click(eventSender, New System.EventArgs())
                    Case "policierpt"
                        If TvwActionStandard.SelectedNode.Name <> "policierpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewPolicy_Click(eventSender, New System.EventArgs())
                    Case "eventrpt"
                        If TvwActionStandard.SelectedNode.Name <> "eventrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewEvents_Click(eventSender, New System.EventArgs())
                    Case "servicerpt"
                        If TvwActionStandard.SelectedNode.Name <> "servicerpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewServices_Click(eventSender, New System.EventArgs())
                    Case "resourcerpt"
                        If TvwActionStandard.SelectedNode.Name <> "resourcerpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewResources_Click(eventSender, New System.EventArgs())
                    Case "networkrpt" 'SR starts
                        If TvwActionStandard.SelectedNode.Name <> "networkrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call mnuSysInfoNetworkConfiguration_Click(eventSender, New System.EventArgs())
                    Case "osrpt"
                        If TvwActionStandard.SelectedNode.Name <> "osrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call mnuSysInfoOSHotFixes_Click(eventSender, New System.EventArgs())
                    Case "printerrpt"
                        If TvwActionStandard.SelectedNode.Name <> "printerrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call mnuSysInfoPrinterInfo_Click(eventSender, New System.EventArgs())
                    Case "hardwarerpt"
                        If TvwActionStandard.SelectedNode.Name <> "hardwarerpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call mnuSysInfoHardwareInfo_Click(eventSender, New System.EventArgs())
                    Case "displayrpt"
                        If TvwActionStandard.SelectedNode.Name <> "displayrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call mnuSysInfoDisplayConfiguration_Click(eventSender, New System.EventArgs())
                    Case "ierpt"
                        If TvwActionStandard.SelectedNode.Name <> "ierpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call mnuSysInfoIEConfiguration_Click(eventSender, New System.EventArgs())
                    Case "currentstatusrpt"
                        If TvwActionStandard.SelectedNode.Name <> "currentstatusrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call mnuSysInfoCurrentStatus_Click(eventSender, New System.EventArgs())
                        '******************************ENV*******************************
                    Case "environmentrpt"
                        If TvwActionStandard.SelectedNode.Name <> "environmentrpt" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call EnvironmentInfoClick(eventSender, New System.EventArgs())
                    Case "inventoryreports"
                        If TvwActionStandard.SelectedNode.Name <> "inventoryreports" Then
                            _pendingFilterText = TvwActionStandard.SelectedNode.Name
                        End If
                        Call MnuNewInventoryReports_Click(eventSender, New System.EventArgs())
                    ' A tag with no matching case is written to the log and no report opens.
                    Case Else
                        Call mGlob.WriteToLog(0, "Error in Action Pane calling methods", "mdiARK", "tvwActionStandard_AfterSelect")
                End Select

            Else
                ' The dialog is held as Object so that either wizard form can be assigned. Its
                ' properties are then set by late binding, which Option Strict Off allows.
                Dim objBRSelectionDialogForm As Object 'To show Wizard
                objBRSelectionDialogForm = Nothing
                Dim frmChildBR As frmBuiltinReport
                Dim BRSelectionInfoObject As BuiltinReportSelectionInfo
                ' GetNodeCount(True) counts every descendant, so category nodes exit here and only
                ' leaf reports open a wizard. This exit comes before the timer is started.
                If TvwActionStandard.SelectedNode.GetNodeCount(True) > 0 Then
                    Exit Sub
                End If
                _isActionTimerPending = False
                tmrAction.Start()

                BRSelectionInfoObject = New BuiltinReportSelectionInfo

                ' The report details come from the leaf: its Text is the display name and its Name
                ' is the key (LoadReportTree uses the report key as the node key). The parent's
                ' Text gives the category.
                BRSelectionInfoObject.ReportName = TvwActionStandard.SelectedNode.Text

                BRSelectionInfoObject.ReportKey = TvwActionStandard.SelectedNode.Name
                BRSelectionInfoObject.ReportCategory = TvwActionStandard.SelectedNode.Parent.Text
                ' Starts out as cancelled. The child report is opened only if the dialog has set
                ' this to False, so closing the wizard any other way opens nothing.
                BRSelectionInfoObject.IsDialogCancelled = True

                ' The "permissions" key is the lowercased category name given by LoadReportTree.
                ' These reports use the permission wizard and are always gathered with
                ' CollectReport.
                If TvwActionStandard.SelectedNode.Parent.Name = "permissions" Then
                    'To show Wizard Starts
                    BRSelectionInfoObject.IspermissionReport = True
                    objBRSelectionDialogForm = New frmBRWizardForPermission()
                    objBRSelectionDialogForm.BRSelectionInfoObject = BRSelectionInfoObject
                    objBRSelectionDialogForm.IsInputFromActionPane = True
                    objBRSelectionDialogForm.ShowDialog()
                    objBRSelectionDialogForm = Nothing
                    If BRSelectionInfoObject.IsDialogCancelled = False Then
                        frmChildBR = New frmBuiltinReport
                        frmChildBR.BRSelectionInfoObject = BRSelectionInfoObject
                        ' The child is hosted in this MDI form. It is shown, repainted and brought
                        ' to the front before collection starts, so the window is visible while
                        ' data is gathered.
                        frmChildBR.MdiParent = Me
                        frmChildBR.Show()
                        frmChildBR.Refresh()
                        frmChildBR.BringToFront()
                        frmChildBR.CollectReport(False)
                    End If
                    'To show Wizard Ends
                Else
                    BRSelectionInfoObject.IspermissionReport = False
                    objBRSelectionDialogForm = New frmBRWizard()
                    objBRSelectionDialogForm.BRSelectionInfoObject = BRSelectionInfoObject
                    objBRSelectionDialogForm.IsInputFromActionPane = True
                    objBRSelectionDialogForm.ShowDialog()
                    objBRSelectionDialogForm = Nothing
                    If BRSelectionInfoObject.IsDialogCancelled = False Then
                        frmChildBR = New frmBuiltinReport
                        frmChildBR.BRSelectionInfoObject = BRSelectionInfoObject
                        frmChildBR.MdiParent = Me
                        frmChildBR.Show()
                        frmChildBR.Refresh()
                        frmChildBR.BringToFront()
                        ' Domain and user categories gather data with Collect, except report key
                        ' "Report18", which uses CollectReport like every other category.
                        If (TvwActionStandard.SelectedNode.Parent.Name = "domains" Or TvwActionStandard.SelectedNode.Parent.Name = "users and groups") And BRSelectionInfoObject.ReportKey <> "Report18" Then
                            frmChildBR.Collect(False)
                        Else
                            frmChildBR.CollectReport(False)
                        End If
                    End If
                End If

                BRSelectionInfoObject = Nothing
                frmChildBR = Nothing
                objBRSelectionDialogForm = Nothing
            End If
            ' Restores the back end only when an ADSI value was saved. Resetting the backup to 0
            ' stops a later call from restoring it a second time.
            If ADConnectionManager.BackEndDatabaseBackUp = Pelvera.Management.DBType.ADSI Then
                ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseBackUp
                ADConnectionManager.BackEndDatabaseBackUp = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the main form is activated while a child window is open, ActivateChildWindow runs again
    ''' for that child.
    ''' </summary>
    Private Sub RefreshMdiChildState(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		If Me.ActiveMdiChild Is Nothing = False Then
			Call ActivateChildWindow()
		End If
	End Sub

    ''' <summary>
    ''' A right-click on the form shows the site context menu at the mouse position, but only while
    ''' a child window is active. When the active child is frmDomains or frmResources, this handler
    ''' shows nothing.
    ''' </summary>
    Private Sub ShowContextMenuOnRightClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
			If Me.ActiveMdiChild Is Nothing = False Then
				If Me.ActiveMdiChild.Name = "frmDomains" Or Me.ActiveMdiChild.Name = "frmResources" Then
				Else
                    ' Calls ReportController.SetMenuFor with "Main" before ContextMenu_Site is
                    ' attached and shown.
                    ReportController.SetMenuFor("Main", 0.0F, 0.0F)
                    Me.ContextMenuStrip = ContextMenu_Site
                    Me.ContextMenuStrip.Show(Me, New Point(eventArgs.X, eventArgs.Y))
				End If
			End If
		End If
	End Sub

    ''' <summary>
    ''' Selects the clicked node explicitly, so code that reads SelectedNode afterwards sees this
    ''' node rather than the previous one.
    ''' </summary>
    Private Sub OnTreeNodeMouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        TvwActionStandard.SelectedNode = eventArgs.Node
        ApplyTreeSearch(Me.TvwActionStandard, "Color")
	End Sub

    ''' <summary>
    ''' Adds one child under the first root node for each report category and one leaf for each
    ''' report title. Category nodes get the Tag "BR", which sends their leaves down the wizard path
    ''' in OpenSelectedReport.
    ''' </summary>
    Private Sub LoadReportTree()
        Dim intCategory, intTitle As Short
        Dim objReports As WelraTor.Reports = New WelraTor.Reports()
        objReports.GObj_DataHandler = SharedState.GObj_DataHandler
        Dim strCategories() As String = objReports.GetReportCategories
        Dim strReportKey, strReportName As String
        Dim objTitles As Object
        Dim nodeCategory, nodeReport As System.Windows.Forms.TreeNode
        For intCategory = 0 To UBound(strCategories, 1)
            ' The category name in lowercase is the node key, and the original name is its text
            ' and both image keys. For example, "Users and Groups" gets the key "users and
            ' groups", which OpenSelectedReport compares against.
            nodeCategory = TvwActionStandard.Nodes(0).Nodes.Add(strCategories(intCategory).ToLower(), strCategories(intCategory), strCategories(intCategory), strCategories(intCategory))
            nodeCategory.Tag = "BR"
            ' GetReportTitles takes no argument, so the category is chosen through GStr_Tab on the
            ' shared data handler. That value has to be set before the titles are read.
            SharedState.GObj_DataHandler.GStr_Tab = "Reports-" & strCategories(intCategory)
            objTitles = objReports.GetReportTitles
            For intTitle = 0 To UBound(objTitles, 1)
                ' Each title has the form "name;key" and is split at the first ";". For example,
                ' "Locked Users;Report18" gives the name "Locked Users" and the key "Report18".
                strReportName = Mid(objTitles(intTitle), 1, InStr(objTitles(intTitle), ";") - 1)
                strReportKey = Mid(objTitles(intTitle), InStr(objTitles(intTitle), ";") + 1)
                nodeReport = nodeCategory.Nodes.Add(strReportKey, strReportName, "Report", "Report")
                ' The leaf's Tag holds the report's description rather than a routing tag.
                nodeReport.Tag = objReports.GetReportDescription(strReportKey)
            Next
        Next
        ' These calls assume at least three root nodes and at least one category under the first
        ' root; otherwise the indexing fails.
        TvwActionStandard.Nodes(0).Expand()
        TvwActionStandard.Nodes(0).Nodes(0).Expand()
        TvwActionStandard.Nodes(1).Expand()
        TvwActionStandard.Nodes(2).Expand()
        objReports = Nothing
        objTitles = Nothing
        strCategories = Nothing
    End Sub

    ''' <summary>
    ''' Runs the selected node's report from a menu, passing mnuRunReport as the sender. It does
    ''' nothing when no node is selected.
    ''' </summary>
    Private Sub RunSelectedReport(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not TvwActionStandard.SelectedNode Is Nothing Then
            Call OpenSelectedReport(mnuRunReport, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Forwards the click with mnuStartupAlerts as the sender, whatever the actual sender was.
    ''' </summary>
    Private Sub ForwardToActionHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowStartupAlerts(mnuStartupAlerts, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Forwards the click with mnuAttachedItem as the sender.
    ''' </summary>
    Private Sub ForwardToAttachedHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call AttachedItemClick(mnuAttachedItem, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Each time the menu opens, the check mark on mnuContextShowSRs is set from
    ''' _isActionPaneVisible.
    ''' </summary>
    Private Sub SyncMenuCheckedState(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If _isActionPaneVisible Then
            mnuContextShowSRs.Checked = True
        Else
            mnuContextShowSRs.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the built-in report wizard from a menu item. The sender's Tag, read by late binding,
    ''' picks the category and the wizard form. The "domain" and "user" tags switch an ADSI back end
    ''' to Database for this run, as OpenSelectedReport does for its domain and user categories.
    ''' </summary>
    Private Sub RunWizardForTag(ByVal sender As Object, ByVal e As EventArgs) Handles BuiltinRPTToolStripMenuItem1.Click
        Dim BRSelectionInfoObject As BuiltinReportSelectionInfo
        Dim objBRSelectionDialogForm As Object = Nothing
        Dim frmChildBR As frmBuiltinReport = Nothing
        BRSelectionInfoObject = Nothing 'To show Wizard
        If ADConnectionManager.BackEndDatabase = Pelvera.Management.DBType.ADSI And (sender.tag = "domain" Or sender.tag = "user") Then
            ADConnectionManager.BackEndDatabaseBackUp = ADConnectionManager.BackEndDatabase
            ADConnectionManager.BackEndDatabase = Pelvera.Management.DBType.Database
        End If
        BRSelectionInfoObject = New BuiltinReportSelectionInfo
        Select Case sender.Tag
            Case "permission"
                BRSelectionInfoObject.ReportCategory = "Permissions"
                BRSelectionInfoObject.IspermissionReport = True 'To show Wizard Starts
                objBRSelectionDialogForm = New frmBRWizardForPermission
            Case "resource"
                BRSelectionInfoObject.ReportCategory = "Shares and Resources"
                BRSelectionInfoObject.IspermissionReport = False
                objBRSelectionDialogForm = New frmBRWizard
            Case "user"
                BRSelectionInfoObject.ReportCategory = "Users and Groups"
                BRSelectionInfoObject.IspermissionReport = False
                objBRSelectionDialogForm = New frmBRWizard
            Case "domain"
                BRSelectionInfoObject.ReportCategory = "Domains"
                BRSelectionInfoObject.IspermissionReport = False
                objBRSelectionDialogForm = New frmBRWizard
            Case Else
                BRSelectionInfoObject = Nothing
        End Select
        ' No report name or key is set here. The "Report18" check below therefore reads whatever
        ' key the object holds after the dialog closes. IsInputFromActionPane is False, which
        ' marks this as a menu launch.
        BRSelectionInfoObject.IsDialogCancelled = True
        objBRSelectionDialogForm.BRSelectionInfoObject = BRSelectionInfoObject
        objBRSelectionDialogForm.IsInputFromActionPane = False
        objBRSelectionDialogForm.ShowDialog()
        objBRSelectionDialogForm = Nothing
        If BRSelectionInfoObject.IsDialogCancelled = False Then
            frmChildBR = New frmBuiltinReport
            frmChildBR.BRSelectionInfoObject = BRSelectionInfoObject
            frmChildBR.MdiParent = Me
            frmChildBR.Show()
            frmChildBR.Refresh() 'To show Wizard Ends
            frmChildBR.BringToFront()
            ' This is the same collection rule as the tree path: domain and user reports use
            ' Collect unless the key is "Report18".
            If (sender.tag = "user" Or sender.tag = "domain") And BRSelectionInfoObject.ReportKey <> "Report18" Then
                frmChildBR.Collect(False)
            Else
                frmChildBR.CollectReport(False)
            End If
        End If
        ' Puts back the saved ADSI back end and clears the backup so it is not restored twice.
        If ADConnectionManager.BackEndDatabaseBackUp = Pelvera.Management.DBType.ADSI Then
            ADConnectionManager.BackEndDatabase = ADConnectionManager.BackEndDatabaseBackUp
            ADConnectionManager.BackEndDatabaseBackUp = 0
        End If
        BRSelectionInfoObject = Nothing
        frmChildBR = Nothing
        objBRSelectionDialogForm = Nothing
    End Sub

    ''' <summary>
    ''' Four more menu items share RunWizardForTag. Each item's Tag decides which category opens.
    ''' </summary>
    Private Sub OnWizardMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuiltinRPTToolStripMenuItem2.Click, BuiltinRPTToolStripMenuItem3.Click, BuiltinRPTToolStripMenuItem4.Click, BuiltinRPTToolStripMenuItem5.Click
        Call RunWizardForTag(sender, e)
    End Sub
End Class
End Namespace
