' Host-selection dialog for reports. The user either checks domains and servers in the enterprise
' tree or picks a saved scan profile, and OK writes that choice to the schedule databases for the
' current report and for every report listed in tvwApplyToReports. Load reads the stored input
' option for the report and checks the matching option button. Activated runs once: it fills the
' tree with domains, loads the profile list and re-checks previously saved domains or servers by
' replaying node clicks. Node clicks keep iSelNodeCtr and parent/child check states in step, and
' cmdOK relies on both. gobjReportInfo must be set before the form loads, because Load and
' Activated read it straight away.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmEnterprise
    Inherits System.Windows.Forms.Form
    '-------------------------------------------------------------------------------
    'Module Name: frmEnterprise.frm
    '
    'Description : Generic Host List
    '-------------------------------------------------------------------------------

    Private Const MODULE_NAME As String = "frmEnterprise"
    ''' <summary>
    ''' Load picks one of these texts by HostSelectionDescriptionType. For a report that is both a
    ''' domain report and a standard report, DESC_DOMAINSCANOPTION is appended directly to the
    ''' chosen text, with no separator.
    ''' </summary>
    Private Const DESC_APPLYTO As String = "Select one or more domains. Click on the Apply To button in order to apply the same list of domains for all the selected Reports."
    Private Const DESC_DOMAINSCANOPTION As String = "To generate the report for all servers in a domain, select the domain, or select a set of servers to restrict the domain scan. Or you may select a Scan Profile."
    Private Const DESC_USER_LIST_HOST_SELECTION As String = "Please select a server to view available users and groups."
    Private Const DESC_SHARE_LIST_HOST_SELECTION As String = "Please select one or more servers to view available shared folders."

    '-------------------------------------------------------------------------------
    'Local member variables declarations starts from here.
    '-------------------------------------------------------------------------------

    Private blnFormActivated As Boolean 'This boolean variable used to avoid the form activate to invoke again.
    ''' <summary>
    ''' Set by KeyDown from IgnoreKeyboardInputForNodeSelection and by MouseDown from the button
    ''' code. While it is True, NodeClick returns at once, so any code that replays a click must
    ''' clear it first.
    ''' </summary>
    Private blnIgnoreKeyBoardInput As Boolean
    ''' <summary>
    ''' NodeClick raises or lowers this count. In single-server mode IsAnyHostSelected treats only
    ''' the value 1 as a selection. In multi-select mode the count is kept up to date but selection
    ''' is found by scanning the tree.
    ''' </summary>
    Private iSelNodeCtr As Short ' This number stores how many servers are selected.
    ''' <summary>
    ''' This flag and blnIsServerSelected are set while PrepareSelectedHostsList runs and read by
    ''' SelectedHostsValidForReports. Only Load resets them, so they carry over between OK clicks
    ''' that fail validation.
    ''' </summary>
    Private blnIsDomainSelected As Boolean ' This boolean variable indicating user has selected some domains during report creation
    Private blnIsServerSelected As Boolean ' This boolean variable indicating user has selected some servers during report creation

    ''' <summary>
    ''' Supplies report identity, mode flags and the source reports tree; FormClosed clears its
    ''' ReportsTreeview on every close path.
    ''' </summary>
    Public gobjReportInfo As ReportInfo 'This class holds all the requird information for this dialog.

    Private blnAllowDomainSel As Boolean ' This variable keeps on track the value set in gobjReportInfo.AllowDomainSelection property
    ''' <summary>
    ''' True when MaximumServerSelection is -1, meaning no limit. It decides whether computers load
    ''' as check-box style nodes or as single-select "greencomputer" nodes, and how
    ''' IsAnyHostSelected tests for a selection.
    ''' </summary>
    Private blnAllowMultipleServSel As Boolean ' This variable indicates if multiple servers selection is allowed
    ''' <summary>
    ''' Loaded from the database in Load, then reassigned by optScanOption_CheckedChanged whenever
    ''' an option button turns on. Every branch in cmdOK and the restore step in Activated depend on
    ''' it.
    ''' </summary>
    Private mHostInputOption As ReportHostInputOptionEnum ' Used to save the option Report 'Interactive/Scan profile'
    ''' <summary>
    ''' This field and mScanProfileType are filled by reference in Load. Activated uses the name to
    ''' reselect the stored profile in the combo box.
    ''' </summary>
    Private mstrScanProfileName As String
    Private mScanProfileType As ScanProfileTypeEnum
    ''' <summary>
    ''' For each report node, clears its tblSchedules rows, records the profile input option through
    ''' SetReportHostInputOption and inserts exactly one row carrying the profile name instead of
    ''' host names. RLevel is the part of the report key before the first hyphen.
    ''' </summary>
    Private Sub ApplyScanProfileToSelectedReports(ByRef ApplyToReportsTree As Object, _
                                                      ByRef HostInputOption As ReportHostInputOptionEnum, _
                                                      ByRef strProfileName As String, _
                                                      ByRef ProfileType As ScanProfileTypeEnum)

        ' Any failure jumps to L1, which logs it and resumes at L0 to release the objects. Rows
        ' already written for earlier reports in the loop stay written.
        On Error GoTo L1

        Dim iReportIdx As Short
        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim strReportName As String
        Dim strReportLevel As String

        objConnection = CreateObject("ADODB.Connection")
        objRS = CreateObject("ADODB.Recordset")

        ' Nothing is written if the TempScheduleInfo database cannot be opened; the objects are
        ' still released at L0.
        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            For iReportIdx = 0 To ApplyToReportsTree.Nodes.Count - 1
                ' Deleting the report's rows first means a repeated OK replaces the stored
                ' selection instead of adding to it.
                strReportName = ApplyToReportsTree.Nodes(iReportIdx).Name

                'First delete all the records for this report
                objConnection.Execute("Delete from tblSchedules where [STab] = " & Quotes(strReportName), , adExecuteNoRecords)

                Call SetReportHostInputOption(strReportName, Nothing, True, HostInputOption, strProfileName, ProfileType)

                ' WHERE 1=2 matches no rows, so this yields an empty updatable recordset with the
                ' table's columns, used only for AddNew.
                If OpenRecordSet(objRS, "SELECT * FROM tblSchedules WHERE 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    objRS.AddNew()
                    objRS.Fields("Src Name").value = strProfileName   'store the name of host file as it is selected
                    ' Example: key "Server-Disk" gives RLevel "Server". A key with no hyphen, such
                    ' as "Summary", is used whole.
                    If strReportName.Contains("-") Then
                        strReportLevel = Mid(strReportName, 1, InStr(strReportName, "-") - 1)
                    Else
                        strReportLevel = strReportName
                    End If
                    objRS.Fields("RLevel").value = strReportLevel
                    objRS.Fields("STab").value = strReportName
                    objRS.Fields("Host Input Option").value = HostInputOption  'store the option scan profile/interactive only 
                    objRS.Update()
                    ' The recordset is closed for each report and reopened on the next pass of the
                    ' loop.
                    objRS.Close()
                End If
            Next iReportIdx
        End If

L0:
        ' Both the recordset and the connection go through CloseConnection on the success path and
        ' the error path alike.
        CloseConnection(objRS)
        CloseConnection(objConnection)

        Exit Sub
L1:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ApplyScanProfileToSelectedReports")
        Resume L0
    End Sub

    'This method returns true only if selected Scan profile is not for Domains-Trust report.
    Private Function IsScanProfileApplicableForSelectedReports(ByRef ApplyToReportsTree As Object, ByRef blnDomainReport As Boolean) As Boolean
        ' Returns False straight away when blnDomainReport is False; cmdOK calls this only for
        ' domain reports. Otherwise every report node is checked, a message is shown for each
        ' "Domains-Trust" node found, and the result is False if any was found.
        IsScanProfileApplicableForSelectedReports = False
        Dim iRpt As Short
        Dim blnIsApplicable As Boolean = True

        If Not blnDomainReport Then
            Exit Function
        End If
        For iRpt = 0 To ApplyToReportsTree.Nodes.Count - 1
            If ApplyToReportsTree.Nodes(iRpt).Name = "Domains-Trust" Then
                MsgBox("A Scan Profile cannot be applied to " & Quotes(ApplyToReportsTree.Nodes(iRpt).Text) & " report.", MsgBoxStyle.Information, "SELLETO")
                blnIsApplicable = False
            End If
        Next iRpt

        IsScanProfileApplicableForSelectedReports = blnIsApplicable
    End Function

    ''' <summary>
    ''' In interactive mode OK is always enabled. In profile mode, OK and Edit follow whether the
    ''' selected entry's ItemData is -1. An empty profile list leaves both buttons as they were.
    ''' </summary>
    Private Sub EnableOKButton()
        If optScanOption0.Checked = True Then
            cmdOK.Enabled = True
        ElseIf optScanOption1.Checked = True Then
            If cboScanProfiles.Items.Count > 0 Then
                ' An ItemData of -1 marks a list entry that is not a real profile, so it cannot be
                ' accepted or edited.
                If GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                    cmdOK.Enabled = False
                    cmdEditProfile.Enabled = False
                Else
                    cmdOK.Enabled = True
                    cmdEditProfile.Enabled = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the profile dialog in edit mode only when a real profile (ItemData not -1) is
    ''' selected. The combo box is passed along, so the dialog works against the same list.
    ''' </summary>
    Private Sub cmdEditProfile_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdEditProfile.Click
        Dim strCurProfile As String
        Dim strNewProfile As String


        strCurProfile = ""
        strNewProfile = ""

        'Retrieve current selected profile

        If cboScanProfiles.Items.Count > 0 Then
            ' With no selection, or with a placeholder entry selected, the dialog is not opened at
            ' all.
            If cboScanProfiles.SelectedIndex >= 0 Then
                If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                    strCurProfile = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                    InvokeScanProfileDialog(cboScanProfiles, strCurProfile, ScanProfileCreationDispositionEnum.spDispositionEditExisting, strNewProfile, 1)
                End If
            End If
        End If

        ' Focus is returned to Edit only while it is still enabled and visible after the dialog.
        If cmdEditProfile.Enabled And cmdEditProfile.Visible = True Then
            cmdEditProfile.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the profile dialog in create-new mode. The name of the selected real profile is passed
    ''' as the current profile; the empty string is passed when none is selected.
    ''' </summary>
    Private Sub cmdNewProfile_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdNewProfile.Click
        Dim strCurProfile As String
        Dim strNewProfile As String

        strCurProfile = ""
        strNewProfile = ""

        If cboScanProfiles.Items.Count > 0 Then
            If cboScanProfiles.SelectedIndex >= 0 Then
                If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                    strCurProfile = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                End If
            End If
        End If

        ' Runs even when the list is empty, so a first profile can always be created.
        InvokeScanProfileDialog(cboScanProfiles, strCurProfile, ScanProfileCreationDispositionEnum.spDispositionCreateNew, strNewProfile, 1)

    End Sub

    ''' <summary>
    ''' Hides the scan-option controls for non-standard reports and stretches the tree over the
    ''' freed area. Sizes are computed in twips with a 100-twip margin and converted back to pixels.
    ''' </summary>
    Private Sub InvalidateUI_orginal(ByVal blnDomainReport As Boolean, ByVal blnStandardReport As Boolean)
        If blnStandardReport = False Then
            optScanOption0.Visible = False
            optScanOption1.Visible = False
            cboScanProfiles.Visible = False
            cmdNewProfile.Visible = False
            cmdEditProfile.Visible = False

            ' The tree moves up to the top of the first option button; that button keeps its
            ' position while hidden, so its Top still serves as a reference.
            tvwEnterprise.Left = TwipsToPixelsX(100)
            tvwEnterprise.Top = (optScanOption0.Top)     'Align tree top same as option1 top
            ' Example: separator top 3000 twips and tree top 500 twips give height 3000 - (500 +
            ' 100) = 2400 twips. The width calculation below leaves the same 100-twip margin on
            ' the right.
            tvwEnterprise.Height = TwipsToPixelsY(PixelsToTwipsY(FraSeparator.Top) - (PixelsToTwipsY(tvwEnterprise.Top) + 100)) 'Increase the treeview height until separator
            tvwEnterprise.Width = TwipsToPixelsX(PixelsToTwipsX(Me.ClientRectangle.Width) - (PixelsToTwipsX(tvwEnterprise.Left) + 100))
        End If
    End Sub

    ''' <summary>
    ''' Changes the layout only for permissions reports in initial mode (OperationMode False) whose
    ''' ReportID is one of the four listed, and only at step 2. In that case the scan-option
    ''' controls are hidden and the tree fills the space, using the same twip arithmetic as above.
    ''' blnDomainReport and blnStandardReport do not affect the result.
    ''' </summary>
    Private Sub InvalidateUI(ByVal blnDomainReport As Boolean, ByVal blnStandardReport As Boolean, ByVal blnPermissionreport As Boolean)
        If blnPermissionreport Then
            If gobjReportInfo.OperationMode = False Then
                ' Any other report ID keeps the full layout with both input options.
                If gobjReportInfo.ReportID = "Report222" Or gobjReportInfo.ReportID = "Report223" Or gobjReportInfo.ReportID = "Report224" Or gobjReportInfo.ReportID = "Report225" Then
                    If gobjReportInfo.Currentstep = 2 Then
                        optScanOption0.Visible = False
                        optScanOption1.Visible = False
                        cboScanProfiles.Visible = False
                        cmdNewProfile.Visible = False
                        cmdEditProfile.Visible = False

                        tvwEnterprise.Left = TwipsToPixelsX(100)
                        tvwEnterprise.Top = (optScanOption0.Top)     'Align tree top same as option1 top
                        tvwEnterprise.Height = TwipsToPixelsY(PixelsToTwipsY(FraSeparator.Top) - (PixelsToTwipsY(tvwEnterprise.Top) + 100)) 'Increase the treeview height until separator
                        tvwEnterprise.Width = TwipsToPixelsX(PixelsToTwipsX(Me.ClientRectangle.Width) - (PixelsToTwipsX(tvwEnterprise.Left) + 100))
                    End If

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Picking another profile re-evaluates whether OK and Edit may be enabled.
    ''' </summary>
    Private Sub cboScanProfiles_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboScanProfiles.SelectedIndexChanged
        EnableOKButton()
    End Sub

    ''' <summary>
    ''' Hands tvwApplyToReports and the caller's reports tree to frmApplyTo. cmdOK then writes host
    ''' selections for every node in tvwApplyToReports, so the nodes left there after this dialog
    ''' decide which reports are updated.
    ''' </summary>
    Private Sub cmdApplyTo_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdApplyTo.Click

        frmApplyTo.gApplyToReportsTree = tvwApplyToReports
        frmApplyTo.gSourceTree = gobjReportInfo.ReportsTreeview
        frmApplyTo.ShowDialog()

    End Sub

    ''' <summary>
    ''' Closes without writing anything; FormClosed still clears gobjReportInfo.ReportsTreeview.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    'Prepare a list of selected servers
    Private Sub PrepareSelectedHostsList(ByRef TreeView As Object, ByRef blnStandardReport As Boolean)
        ' Rebuilds tvwSelected from the check states in TreeView. Domain reports collect checked
        ' domains, or the checked servers under unchecked domains. Server reports collect servers,
        ' loading a checked domain's computers first when they are not yet in the tree.
        Dim objDomainNode As Windows.Forms.TreeNode ' Represents the domain node in the tree

        'Clear the previous list if any
        tvwSelected.Nodes.Clear()

        ' Reads the first root node directly, so the tree must hold at least one node.
        objDomainNode = TreeView.Nodes(0) 'Get the first domain node

        ' Standard domain reports handle each domain in one of two ways. A checked domain is
        ' stored whole and gets scan option 0. An unchecked domain may contribute its checked
        ' servers, and PrepareSelectedServersListForDomain then stores scan option 1.
        If gobjReportInfo.IsDomainReport Then
            While Not objDomainNode Is Nothing
                If blnStandardReport Then
                    If objDomainNode.Checked Then
                        blnIsDomainSelected = True
                        tvwSelected.Nodes.Add(objDomainNode.Name, objDomainNode.Text)

                        Call SaveScanOptionForStandardDomainReports(tvwApplyToReports, objDomainNode.Text, 0)
                    Else
                        Call PrepareSelectedServersListForDomain(objDomainNode, blnStandardReport)
                    End If
                Else 'Advance reports
                    ' Advanced domain reports take checked domain nodes only; servers under
                    ' unchecked domains are ignored.
                    If objDomainNode.Checked Then
                        tvwSelected.Nodes.Add(objDomainNode.Name, objDomainNode.Text)
                    End If
                End If
                objDomainNode = objDomainNode.NextNode
            End While
        Else
            ' Checking whether "Maximum servers in report" has not been set. -1 = no pre-defined limit
            If gobjReportInfo.MaximumServerSelection = -1 Then
                ' Without a limit, domains are walked and their checked servers collected. With a
                ' limit set, only tvwEnterprise.SelectedNode is added, so a node must be selected
                ' at that point.
                While Not objDomainNode Is Nothing
                    If objDomainNode.Checked Then
                        'add the all computer accounts under this node
                        If objDomainNode.GetNodeCount(False) > 0 Then

                            ' A first child with the "torch" image is the placeholder of a domain
                            ' whose computers were never loaded. The computers are loaded and all
                            ' checked, so a checked domain contributes every server it has.
                            If objDomainNode.FirstNode.ImageKey = "torch" Then 'Means domains are not browsed yet
                                FillTreeWithComputersEX(tvwEnterprise, objDomainNode, False, "unchecked", "", True)
                                SetChildNodes(objDomainNode, objDomainNode.Checked)    'if checked then select all the child nodes
                            End If
                        End If
                        Call PrepareSelectedServersListForDomain(objDomainNode, blnStandardReport)
                    Else
                        ' An unchecked domain still holding its placeholder cannot have checked
                        ' servers, so it is skipped without loading the network.
                        If objDomainNode.GetNodeCount(False) > 0 Then
                            If Not (objDomainNode.FirstNode.ImageKey = "torch") Then  'Means already these servers are evaluated 
                                'add the selected computer accounts under this node 
                                Call PrepareSelectedServersListForDomain(objDomainNode, blnStandardReport)
                            End If
                        End If

                    End If

                    objDomainNode = objDomainNode.NextNode
                End While
            Else
                ' Maximum number has been set
                tvwSelected.Nodes.Add(tvwEnterprise.SelectedNode.Name, tvwEnterprise.SelectedNode.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores iScanOption for the domain against every report in the apply-to list except
    ''' "Domains-Trust". By the option table above SelectDomainsInTreeForReport, 0 means the whole
    ''' domain and 1 means selected servers only.
    ''' </summary>
    Private Sub SaveScanOptionForStandardDomainReports(ByRef ApplyToReportsTree As Object, ByRef strDomainName As String, ByRef iScanOption As Short)

        Dim iReportIdx As Short
        Dim strReportName As String

        ' The report key comes from the node's Name, not its displayed Text.
        For iReportIdx = 0 To ApplyToReportsTree.Nodes.Count - 1
            strReportName = ApplyToReportsTree.Nodes(iReportIdx).Name
            If strReportName <> "Domains-Trust" Then
                Call SetDomainScanOption(strDomainName, iScanOption, strReportName, "", True)
            End If
        Next iReportIdx

    End Sub

    Private Sub PrepareSelectedServersListForDomain(ByRef DomainNode As Windows.Forms.TreeNode, ByRef blnStandardReport As Boolean)

        Dim objComputerNode As Windows.Forms.TreeNode ' Represents the computer node in the tree
        Dim blnSaveSelectedNode As Boolean
        Dim varComputerList As New Collection

        objComputerNode = DomainNode.FirstNode
        blnSaveSelectedNode = False

        ' Only direct children are visited; deeper nodes are not examined.
        While Not objComputerNode Is Nothing
            If objComputerNode.Checked Then
                blnIsServerSelected = True
                If gobjReportInfo.IsDomainReport And blnStandardReport Then
                    ' One tvwSelected entry per domain is enough, because
                    ' AddHostsForDomainReportsInDB derives the domain name from the entry's key
                    ' and writes one row for it.
                    If Not blnSaveSelectedNode Then
                        tvwSelected.Nodes.Add(objComputerNode.Name, objComputerNode.Text)
                        blnSaveSelectedNode = True
                    End If
                Else
                    tvwSelected.Nodes.Add(objComputerNode.Name, objComputerNode.Text)
                End If
                ' Keeps the text after the first backslash. Example: key "DCORP\SRV01" stores
                ' "SRV01".
                varComputerList.Add(Mid(objComputerNode.Name, InStr(objComputerNode.Name, "\") + 1))

            End If
            objComputerNode = objComputerNode.NextNode
        End While

        ' With no checked servers, nothing is saved, and the domain keeps whatever host list and
        ' scan option it had before.
        If gobjReportInfo.IsDomainReport And blnStandardReport Then
            If varComputerList.Count > 0 Then
                Call SaveHostsListForDomain(DomainNode.Text, varComputerList)
                Call SaveScanOptionForStandardDomainReports(tvwApplyToReports, DomainNode.Text, 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces the stored host list for one domain: it deletes the domain's rows, then inserts one
    ''' row per collection item. The collection is consumed as rows are written, so the caller's
    ''' collection is empty afterwards.
    ''' </summary>
    Private Sub SaveHostsListForDomain(ByRef strDomainName As String, ByRef colComputers As Collection)

        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing

        objConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            ' The delete runs even if opening the insert recordset then fails, which leaves the
            ' domain with no stored hosts.
            objConnection.Execute("Delete from tblDomainSummaryHostsList where [Domain Name] = " & Quotes(strDomainName), , adExecuteNoRecords)

            objRS = CreateObject("ADODB.Recordset")

            If OpenRecordSet(objRS, "Select * from tblDomainSummaryHostsList where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                ' A VB Collection is 1-based. The loop writes item 1 and removes it until Count
                ' reaches zero.
                While colComputers.Count <> 0
                    objRS.AddNew()
                    objRS.Fields("Domain Name").value = strDomainName
                    objRS.Fields("Host Name").value = colComputers.Item(1)
                    objRS.Update()
                    colComputers.Remove((1))
                End While
                CloseRecordset(objRS, True)
            End If
            CloseConnection(objConnection)

        End If
    End Sub


    ''' <summary>
    ''' Validates the selection, makes sure tvwApplyToReports holds at least the current report and
    ''' fills tvwSelected in interactive mode. It then writes the host rows for the report type:
    ''' domain, server, or permissions in initial or later mode. Any failed check exits with the
    ''' dialog still open; only the full path reaches Close.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click

        Dim blnValid As Boolean
        Dim strDomainName As String
        Dim strReportName As String
        Dim strParentNodeKey As String
        Dim enumProfileType As ScanProfileTypeEnum

        ' Mode Interactive
        ' Host list is either domain or servers
        ' Standard report/Advanced report
        ' Mode scan profile
        ' Host list is either domain or servers
        ' Standard report/Advanced report


        If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then
            ' An interactive OK with nothing selected is rejected before any state changes.
            If IsAnyHostSelected() = False Then
                If gobjReportInfo.AllowDomainSelection Then
                    MsgBox("Select a domain/server", MsgBoxStyle.Exclamation, "SELLETO")
                Else
                    MsgBox("Select a server", MsgBoxStyle.Exclamation, "SELLETO")
                End If
                Exit Sub
            End If
        End If


        If Not GB_FullVersion Then
            If Not gobjReportInfo.IsPermissionsReport Then
                If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then  ''	Mode Interactive
                    ' Do nothing
                ElseIf mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then  ''	Mode scan profile
                    If cboScanProfiles.Items.Count > 0 Then
                        If cboScanProfiles.SelectedIndex > -1 Then
                            If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                                strDomainName = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                            End If
                        End If
                    End If
                End If

            Else
                If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then  ''	Mode Interactive
                    If Not gobjReportInfo.AllowDomainSelection Then
                        If Not tvwEnterprise.SelectedNode Is Nothing Then
                        End If
                    Else
                    End If
                ElseIf mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then  ''	Mode scan profile
                    If cboScanProfiles.Items.Count > 0 Then
                        If cboScanProfiles.SelectedIndex > -1 Then
                            If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                                strDomainName = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                            End If
                        End If
                    End If
                End If
            End If

        End If

        ' When Apply To was never used, the current report becomes the only target. A ReportName
        ' of "Disk Usage|Server-Disk" gives node key "Server-Disk" and text "Disk Usage"; a name
        ' with no "|" serves as both key and text.
        If tvwApplyToReports.Nodes.Count = 0 Then
            'Add default report 
            If Not InStr(gobjReportInfo.ReportName, "|") = 0 Then   'Advance reports
                ' Here strDomainName holds the report key taken from after the "|", not a domain.
                strReportName = Mid(gobjReportInfo.ReportName, 1, InStr(gobjReportInfo.ReportName, "|") - 1)
                strDomainName = Mid(gobjReportInfo.ReportName, InStr(gobjReportInfo.ReportName, "|") + 1)
                tvwApplyToReports.Nodes.Add(strDomainName, strReportName)
            Else
                tvwApplyToReports.Nodes.Add(gobjReportInfo.ReportName, gobjReportInfo.ReportName)
            End If
        End If

        ' In interactive mode the tree is turned into the tvwSelected list, which also sets the
        ' domain and server flags used by the validation below. In profile mode the combo box
        ' selection already is the host source.
        If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then  ''	Mode Interactive
            If IsAnyHostSelected() = False Then
                If gobjReportInfo.AllowDomainSelection Then
                    MsgBox("Select a domain/server", MsgBoxStyle.Exclamation, "SELLETO")
                Else
                    MsgBox("Select a server", MsgBoxStyle.Exclamation, "SELLETO")
                End If
                Exit Sub
            End If
            'this loop goes thrgough domain/servers all the nodes

            PrepareSelectedHostsList(tvwEnterprise, (gobjReportInfo.IsStandardReport))
        Else  'profile based
            ' no action required as host file selction has been made
        End If
        '---------------------------------------------------------------------
        'Add records in the DB for the selected Reports and selected servers.
        '---------------------------------------------------------------------
        If gobjReportInfo.IsDomainReport Then
            ' Interactive domain reports are checked against "Domains-Trust" before any rows are
            ' rewritten.
            If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then  ''	Mode Interactive
                ''Check if selected Servers support selected reports.
                blnValid = SelectedHostsValidForReports(tvwApplyToReports, gobjReportInfo.IsDomainReport)
                ' A failed check leaves the database untouched.
                If blnValid = False Then
                    Exit Sub
                End If
                ' Uses the list built by PrepareSelectedHostsList and the input option chosen in
                ' the dialog.
                AddHostsForDomainReportsInDB(tvwApplyToReports, tvwSelected, (gobjReportInfo.IsStandardReport), mHostInputOption)
            Else
                ' A scan profile is refused for a domain-report set that includes "Domains-Trust".
                If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then  ''	Mode scan profile, thi e. host list is file
                    ''Check if selected scan profile is applicable or not
                    ' Scan profile which includes servers, cannot be applied to Advance reports, For domain reports.
                    blnValid = IsScanProfileApplicableForSelectedReports(tvwApplyToReports, gobjReportInfo.IsDomainReport)

                    If blnValid = False Then
                        Exit Sub
                    End If

                    ' A profile is applied only when a real entry (ItemData not -1) is selected;
                    ' otherwise nothing is written and the dialog still closes.
                    If cboScanProfiles.Items.Count > 0 Then
                        If cboScanProfiles.SelectedIndex > -1 Then
                            If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                                strDomainName = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                                ' The profile's type must be readable, because it is stored with
                                ' the report's input option.
                                If GetScanProfileType(strDomainName, enumProfileType) = False Then
                                    MsgBox("Unable to retrive profile type for " & Quotes(strDomainName) & ". The profile cannot be applied.", MsgBoxStyle.Exclamation, "SELLETO")
                                    Exit Sub
                                End If
                                ' strDomainName holds the profile name here.
                                ApplyScanProfileToSelectedReports(tvwApplyToReports, mHostInputOption, strDomainName, enumProfileType)
                            End If
                        End If
                    End If
                End If

            End If

        Else
            ' Server reports use the same two modes as domain reports but skip the "Domains-Trust"
            ' check.
            If gobjReportInfo.IsPermissionsReport = False Then
                If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then  ''	Mode Interactive
                    ' Each selected server is written under its full tree key.
                    AddHostsForServerReportsInDB(tvwApplyToReports, tvwSelected, gobjReportInfo.IsStandardReport, mHostInputOption)
                Else
                    If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then  ''	Mode scan profile, thi e. host list is file
                        If cboScanProfiles.Items.Count > 0 Then
                            If cboScanProfiles.SelectedIndex > -1 Then
                                If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                                    strDomainName = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                                    If GetScanProfileType(strDomainName, enumProfileType) = False Then
                                        MsgBox("Unable to retrive profile type for " & Quotes(strDomainName) & ". The profile cannot be applied.", MsgBoxStyle.Exclamation, "SELLETO")
                                        Exit Sub
                                    End If
                                    ' Applies the profile to every report in the apply-to list,
                                    ' one row per report.
                                    Call ApplyScanProfileToSelectedReports(tvwApplyToReports, mHostInputOption, strDomainName, enumProfileType)
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                'Code for permissions reports 
                If gobjReportInfo.OperationMode = False Then  'Initial mode

                    ' Permissions reports in initial mode store their hosts per report in
                    ' tblHostsListForObjectEnum of the TempScheduleInfo database.
                    If mHostInputOption <> ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then  ''	Mode Interactive
                        ' Any option other than scan profile is treated as interactive here.
                        AddHostsForPermissionsReportsInDB(tvwApplyToReports, tvwSelected, gobjReportInfo.EnumObjectType)
                    Else
                        If cboScanProfiles.Items.Count > 0 Then
                            If cboScanProfiles.SelectedIndex > -1 Then
                                If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                                    strDomainName = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                                    If GetScanProfileType(strDomainName, enumProfileType) = False Then
                                        MsgBox("Unable to retrive profile type for " & Quotes(strDomainName) & ". The profile cannot be applied.", MsgBoxStyle.Exclamation, "SELLETO")
                                        Exit Sub
                                    End If
                                    ' The profile's domains and their computers are expanded into
                                    ' tree-style keys "D<domain>\<computer>", the same form the
                                    ' interactive tree uses.
                                    Dim objServerListForPermissionsReports As New System.Collections.Generic.List(Of String)
                                    Dim varDomainList As Object = Nothing
                                    Dim varComputerList As Object = Nothing
                                    Dim varDomainEntriesRead As Object = Nothing
                                    Dim varcomputerEntriesRead As Object = Nothing
                                    Dim iLoopIndex As Integer

                                    ' A domain whose computer list cannot be read is skipped, and
                                    ' the loop goes on with the next domain.
                                    If GetDomainListForScanProfile(strDomainName, varDomainList, varDomainEntriesRead) Then
                                        If Not IsNothing(varDomainList) Then
                                            ' UBound over the first dimension assumes the returned
                                            ' arrays start at index 0.
                                            For iLoopIndex = 0 To UBound(varDomainList, 1)
                                                'Read computers
                                                If GetComputerListForScanProfile(strDomainName, varDomainList(iLoopIndex), varComputerList, varcomputerEntriesRead) Then
                                                    If Not IsNothing(varComputerList) Then
                                                        For iLoopIndex2 As Integer = 0 To UBound(varComputerList, 1)
                                                            ' The Contains test keeps each key once. A computer
                                                            ' returned twice for the same domain yields one
                                                            ' entry; the same computer under two domains yields
                                                            ' two.
                                                            If Not (objServerListForPermissionsReports.Contains("D" & varDomainList(iLoopIndex) & "\" & varComputerList(iLoopIndex2))) Then
                                                                objServerListForPermissionsReports.Add("D" & varDomainList(iLoopIndex) & "\" & varComputerList(iLoopIndex2))
                                                            End If

                                                        Next
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' An empty expansion writes no hosts, so the reports keep
                                    ' their previous host rows while the input option below still
                                    ' changes to profile.
                                    If objServerListForPermissionsReports.Count > 0 Then
                                        AddHostsForPermissionsReportsInDB_ScanProfile(tvwApplyToReports, gobjReportInfo.EnumObjectType, objServerListForPermissionsReports)
                                    End If

                                    ' Always True on this branch, so the option is saved for each
                                    ' apply-to report.
                                    If gobjReportInfo.IsPermissionsReport Then
                                        strParentNodeKey = String.Empty
                                        ' The input option is saved for each report in
                                        ' tvwApplyToReports. The list has at least one node here
                                        ' because a default report is added above when it is
                                        ' empty.
                                        For i As Integer = 0 To tvwApplyToReports.Nodes.Count - 1
                                            ' The key of each report node identifies the row that
                                            ' SaveReportHostInputOption writes.
                                            strParentNodeKey = tvwApplyToReports.Nodes.Item(i).Name
                                            'Save Report-Host list input option to DB
                                            SaveReportHostInputOption(strParentNodeKey, Nothing, True, mHostInputOption, strDomainName, enumProfileType)
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else

                    ' In later mode (OperationMode True), a single report identified by ReportName
                    ' is written to the Reports database, not the per-report apply-to list.
                    If mHostInputOption <> ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then  ''	Mode Interactive
                        ' Saves the network input option for this report, at step 0.
                        AddServersForPermissionsReportsInDB_Interactive(tvwSelected, gobjReportInfo.EnumObjectType, gobjReportInfo.ReportName)

                    ElseIf cboScanProfiles.Items.Count > 0 Then 'Scan profile
                        If cboScanProfiles.SelectedIndex > -1 Then
                            If Not GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                                strDomainName = GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                                If GetScanProfileType(strDomainName, enumProfileType) = False Then
                                    MsgBox("Unable to retrive profile type for " & Quotes(strDomainName) & ". The profile cannot be applied.", MsgBoxStyle.Exclamation, "SELLETO")
                                    Exit Sub
                                End If
                                ' Expands the profile into the same deduplicated
                                ' "D<domain>\<computer>" list as the initial-mode branch above.
                                Dim objServerListForPermissionsReports As New System.Collections.Generic.List(Of String)
                                Dim varDomainList As Object = Nothing
                                Dim varComputerList As Object = Nothing
                                Dim varDomainEntriesRead As Object = Nothing
                                Dim varcomputerEntriesRead As Object = Nothing
                                Dim iLoopIndex As Integer

                                If GetDomainListForScanProfile(strDomainName, varDomainList, varDomainEntriesRead) Then
                                    If Not IsNothing(varDomainList) Then
                                        For iLoopIndex = 0 To UBound(varDomainList, 1)
                                            'Read computers
                                            If GetComputerListForScanProfile(strDomainName, varDomainList(iLoopIndex), varComputerList, varcomputerEntriesRead) Then
                                                If Not IsNothing(varComputerList) Then
                                                    For iLoopIndex2 As Integer = 0 To UBound(varComputerList, 1)
                                                        If Not (objServerListForPermissionsReports.Contains("D" & varDomainList(iLoopIndex) & "\" & varComputerList(iLoopIndex2))) Then
                                                            objServerListForPermissionsReports.Add("D" & varDomainList(iLoopIndex) & "\" & varComputerList(iLoopIndex2))
                                                        End If

                                                    Next
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                                ' As above, an empty list writes no hosts.
                                If objServerListForPermissionsReports.Count > 0 Then
                                    ' Rows are keyed by ReportName, not by the apply-to nodes.
                                    AddHostsForPermissionsReportsInDB_InteractiveScanProfile(gobjReportInfo.EnumObjectType, objServerListForPermissionsReports, gobjReportInfo.ReportName)
                                End If

                                If gobjReportInfo.IsPermissionsReport Then
                                    strParentNodeKey = String.Empty
                                    For i As Integer = 0 To tvwApplyToReports.Nodes.Count - 1
                                        strParentNodeKey = tvwApplyToReports.Nodes.Item(i).Name
                                    Next
                                    'Save Report-Host list input option to DB
                                    With gobjReportInfo
                                        ' The option is stored against ReportName together with
                                        ' the current step number.
                                        SavePermissionReportHostInputOption(.ReportName, mHostInputOption, strDomainName, enumProfileType, gobjReportInfo.Currentstep)
                                    End With
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Reached only after all writes; every early Exit Sub leaves the dialog open for another
        ' try.
        Me.Close()
    End Sub
    'Purpose: This method checks that selected hosts are support selected reports
    Private Function SelectedHostsValidForReports(ByRef ApplyToReportsTree As Object, ByRef blnDomainReport As Boolean) As Boolean
        ' Returns False straight away for non-domain reports. For domain reports it fails when
        ' "Domains-Trust" is a target and servers were chosen without any whole domain, since that
        ' report works per domain.
        SelectedHostsValidForReports = False

        Dim iRpt As Short
        Dim blnERROR_FOUND As Boolean = True

        If Not blnDomainReport Then
            Exit Function
        End If
        For iRpt = 0 To ApplyToReportsTree.Nodes.Count - 1
            If ApplyToReportsTree.Nodes(iRpt).Name = "Domains-Trust" Then
                ' Depends on the flags set during PrepareSelectedHostsList, so it must run after
                ' that call.
                If blnIsServerSelected And blnIsDomainSelected = False Then
                    MsgBox("Selected server(s) may not be applicable for all the reports", MsgBoxStyle.Information, "SELLETO")
                    blnERROR_FOUND = False
                End If
            End If
        Next iRpt

        ' Only the "Domains-Trust" case can turn the result to False.
        SelectedHostsValidForReports = blnERROR_FOUND
    End Function
    ''' <summary>
    ''' For each target report, it replaces the tblSchedules rows with one row per distinct
    ''' tvwSelected entry. Rows for "Domains-Trust" are left untouched when the domain/server check
    ''' fails. The input option is saved for every report regardless of that check.
    ''' </summary>
    Private Sub AddHostsForDomainReportsInDB(ByRef ApplyToReportsTree As Object, ByRef SourceTreeView As Object, ByRef blnStandardReport As Boolean, ByRef HostInputOption As ReportHostInputOptionEnum, Optional ByVal strProfileName As String = "", Optional ByVal ProfileType As ScanProfileTypeEnum = ScanProfileTypeEnum.spTypeUnknown)

        Dim iReportIdx As Short
        Dim strReportName As String
        Dim strDomainName As String
        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim iHostIndex As Short

        Dim blnValid As Boolean
        Dim blnMakeEntry As Boolean

        ''Check if selected Servers support selected reports.
        blnValid = SelectedHostsValidForReports(tvwApplyToReports, gobjReportInfo.IsDomainReport)

        ' The result of the check just above decides only whether "Domains-Trust" is rewritten;
        ' the other reports are always written.
        objConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            ' One connection serves all reports, and a new recordset is created for each report.
            For iReportIdx = 0 To ApplyToReportsTree.Nodes.Count - 1
                strReportName = ApplyToReportsTree.Nodes(iReportIdx).Name
                blnMakeEntry = True
                ' When the check fails, blnMakeEntry is False for "Domains-Trust", so its old rows
                ' are neither deleted nor replaced.
                If strReportName = "Domains-Trust" Then
                    blnMakeEntry = blnValid
                End If
                If blnMakeEntry Then
                    objConnection.Execute("Delete from tblSchedules where [STab] = " & Quotes(strReportName), , adExecuteNoRecords)
                End If
                ' Saved even when blnMakeEntry is False.
                Call SaveReportHostInputOption(strReportName, Nothing, True, HostInputOption, strProfileName, ProfileType)

                objRS = CreateObject("ADODB.Recordset")

                If OpenRecordSet(objRS, "Select * from tblSchedules where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    For iHostIndex = 0 To SourceTreeView.Nodes.Count - 1
                        ' A key without a backslash is a domain node, whose displayed text is the
                        ' domain name.
                        If InStr(SourceTreeView.Nodes(iHostIndex).Name, "\") = 0 Then
                            strDomainName = SourceTreeView.Nodes(iHostIndex).Text
                        Else
                            ' Server keys look like "D<domain>\<host>". The domain is taken from
                            ' the second character up to just before the backslash, so
                            ' "DCORP\SRV01" gives "CORP".
                            strDomainName = Mid(SourceTreeView.Nodes(iHostIndex).Name, 2, InStr(SourceTreeView.Nodes(iHostIndex).Name, "\") - 2)
                        End If
                        If blnMakeEntry Then
                            ' Skips empty names and the tree's "No Servers/Workstations found"
                            ' placeholder, compared without regard to case.
                            If Not (ISEmpty(strDomainName)) And Not (strDomainName.ToLower = "No Servers/Workstations found".ToLower) Then
                                objRS.AddNew()
                                ' Standard rows store RLevel from the report key and the input
                                ' option. Advanced rows store the fixed level "Reports" with
                                ' Option "Selected".
                                If blnStandardReport Then
                                    objRS.Fields("Src Name").value = strDomainName
                                    objRS.Fields("RLevel").value = Mid(strReportName, 1, InStr(strReportName, "-") - 1)
                                    objRS.Fields("STab").value = strReportName
                                    objRS.Fields("Host Input Option").value = HostInputOption     '1 Value stands for zinput is from network 
                                Else

                                    objRS.Fields("Src Name").value = strDomainName
                                    objRS.Fields("RLevel").value = "Reports"
                                    objRS.Fields("STab").value = strReportName
                                    objRS.Fields("Option").value = "Selected"
                                End If
                                objRS.Update()
                            End If
                        End If
                    Next iHostIndex

                    Call CloseRecordset(objRS, True)
                End If
            Next iReportIdx
            Call CloseConnection(objConnection)
        End If
    End Sub

    ''' <summary>
    ''' Like AddHostsForDomainReportsInDB, but each row stores the full tvwSelected key, such as
    ''' "DCORP\SRV01", as Src Name. Every report is rewritten; there is no "Domains-Trust" exception
    ''' here.
    ''' </summary>
    Private Sub AddHostsForServerReportsInDB(ByRef ApplyToReportsTree As Object, ByRef SourceTreeView As Object, ByRef blnStandardReport As Boolean, ByRef HostInputOption As ReportHostInputOptionEnum, Optional ByVal strProfileName As String = "", Optional ByVal ProfileType As ScanProfileTypeEnum = ScanProfileTypeEnum.spTypeUnknown)

        Dim iReportIdx As Short
        Dim strReportName As String
        Dim strDomainName As String
        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim iHostIndex As Short
        Dim strHostName As String

        objConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            For iReportIdx = 0 To ApplyToReportsTree.Nodes.Count - 1
                strReportName = ApplyToReportsTree.Nodes(iReportIdx).Name

                ' Old rows for the report are deleted before the new ones are written.
                objConnection.Execute("Delete from tblSchedules where [STab] = " & Quotes(strReportName), , adExecuteNoRecords)
                Call SaveReportHostInputOption(strReportName, Nothing, True, HostInputOption, strProfileName, ProfileType)
                objRS = CreateObject("ADODB.Recordset")

                If OpenRecordSet(objRS, "Select * from tblSchedules where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    For iHostIndex = 0 To SourceTreeView.Nodes.Count - 1
                        strDomainName = Nothing
                        ' Empty names and the placeholder node text are filtered out just below.
                        strHostName = SourceTreeView.Nodes(iHostIndex).Name

                        strDomainName = Mid(strHostName, InStr(strHostName, "\") + 1)


                        If Not (ISEmpty(strHostName)) And Not (strHostName.ToLower = "No Servers/Workstations found".ToLower) Then
                            objRS.AddNew()
                            ' Standard and advanced rows differ in the same fields as in the
                            ' domain variant.
                            If blnStandardReport Then
                                objRS.Fields("Src Name").value = strHostName
                                objRS.Fields("RLevel").value = Mid(strReportName, 1, InStr(strReportName, "-") - 1)
                                objRS.Fields("STab").value = strReportName
                                objRS.Fields("Host Input Option").value = HostInputOption     '1 Value stands for zinput is from network 
                            Else
                                objRS.Fields("Src Name").value = strHostName
                                objRS.Fields("RLevel").value = "Reports"
                                objRS.Fields("STab").value = strReportName
                                objRS.Fields("Option").value = "Selected"
                            End If
                            objRS.Update()
                        End If
                    Next iHostIndex
                    Call CloseRecordset(objRS, True)
                End If
            Next iReportIdx

            Call CloseConnection(objConnection)
        End If
    End Sub

    'This function returns true when at least one host is selected
    Private Function IsAnyHostSelected() As Boolean
        ' Multi-select mode scans the tree for any checked node at any depth. Single-select mode
        ' trusts iSelNodeCtr being exactly 1.
        IsAnyHostSelected = False

        ' A checked root is enough; otherwise its subtree is searched, and the scan stops at the
        ' first hit.
        If blnAllowMultipleServSel Then
            Dim tvwNode As Windows.Forms.TreeNode
            For Each tvwNode In tvwEnterprise.Nodes
                If tvwNode.Checked Then
                    IsAnyHostSelected = True
                    Exit Function
                End If
                ' If root node is not checked then there could be a server selected in its subnodes
                Call SearchInSubNodes(tvwNode, IsAnyHostSelected)

                If IsAnyHostSelected Then
                    Exit Function
                End If
            Next

        Else
            ' A count of 0, or one above 1, counts as no valid selection.
            If iSelNodeCtr = 1 Then
                IsAnyHostSelected = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Depth-first search that stops at the first checked node. It only ever sets blnNodeSelected
    ''' to True, so the caller must start it at False.
    ''' </summary>
    Private Sub SearchInSubNodes(ByVal SubNode As Windows.Forms.TreeNode, ByRef blnNodeSelected As Boolean)
        ' Recursive method to visit all the sub nodes of the root node
        Dim resNode As Windows.Forms.TreeNode

        ' A checked node ends the search without visiting its children.
        If SubNode.Checked Then
            blnNodeSelected = True
            ' selected node's child nodes are not visited 
        Else
            ' A checked descendant found at any depth sets the flag, and the loop exits at once.
            For Each resNode In SubNode.Nodes
                Call SearchInSubNodes(resNode, blnNodeSelected)

                If blnNodeSelected Then
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs its loading work only on the first activation, because later activations, such as focus
    ''' returning from a message box, must not reload the tree. It fills the domains, loads the
    ''' profiles and then restores the saved selection for the current input option.
    ''' </summary>
    Private Sub frmEnterprise_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Activated
        On Error GoTo L1

        Dim strReportName As String


        ' The flag is set before loading, so a message box raised during loading cannot re-enter
        ' this block.
        If Not blnFormActivated Then
            blnFormActivated = True

            Call Me.Refresh()

            mdiARK.msg.Text = "Loading available domains..."

            'Load available domains in the Tree
            blnAllowDomainSel = gobjReportInfo.AllowDomainSelection
            ' Computed here, before any tree filling, because the expand and click handlers read
            ' it.
            blnAllowMultipleServSel = gobjReportInfo.MaximumServerSelection = -1

            ' Check-box style ("unchecked") domains are used when domain selection is allowed.
            ' Otherwise domains load with the "computers" image and the single-selection rules
            ' apply.
            If gobjReportInfo.AllowDomainSelection Then
                FillTreeWithDomainsEX(tvwEnterprise, gobjReportInfo.LoadOnlyDomain, False, "unchecked", False)
                SetDefault(cmdOK, True)
            Else
                FillTreeWithDomainsEX(tvwEnterprise, gobjReportInfo.LoadOnlyDomain, False, "computers", False)
                SetDefault(cmdOK, False)
            End If

            If blnAllowMultipleServSel Then
                tvwEnterprise.HideSelection = True
            Else
                tvwEnterprise.HideSelection = False
            End If

            mdiARK.msg.Text = ""

            ' The part after "|" is the report key; with no "|", InStr gives 0 and the whole name
            ' is used.
            strReportName = Mid(gobjReportInfo.ReportName, InStr(gobjReportInfo.ReportName, "|") + 1)
            ' The profile list is loaded in both modes, so switching options later finds it
            ' filled.
            Call LoadSavedProfiles(cboScanProfiles)

            ' Previously saved hosts are re-checked by replaying clicks, which also rebuilds
            ' iSelNodeCtr.
            If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then  ''	Mode Interactive
                If gobjReportInfo.IsDomainReport = True Then
                    mdiARK.msg.Text = "Loading selected domains..."
                    Call SelectDomainsInTreeForReport(tvwEnterprise, strReportName, gobjReportInfo.IsStandardReport)
                Else
                    mdiARK.msg.Text = "Loading selected servers..."
                    ' Permissions reports get no server restore here.
                    If gobjReportInfo.IsPermissionsReport Then
                    Else
                        Call SelectServersInTreeForReport(tvwEnterprise, strReportName, gobjReportInfo.IsStandardReport)
                    End If

                End If
            Else
                ' Profile mode only reselects the stored profile name in the combo box.
                If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then  ''	Mode scan profile
                    Call LoadSelectedScanProfile(mstrScanProfileName, cboScanProfiles)
                End If
            End If


            mdiARK.msg.Text = ""
            ' Scrolls the first domain into view when the tree has more than one root.
            If tvwEnterprise.Nodes.Count > 1 Then
                tvwEnterprise.Nodes(0).EnsureVisible()
            End If
        End If
L0:
        ' Unlocks window painting and restores the cursor on both the normal path and the error
        ' path, because the restore helpers lock painting and show a wait cursor.
        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
L1:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Form_Activate")
        Resume L0
    End Sub

    ''' <summary>
    ''' Prepares the dialog before it is shown. It resets the session flags and sets the description
    ''' text and tree style by selection type. It then enables Apply To only when there are other
    ''' reports, adjusts the layout, and reads the stored input option to check the matching option
    ''' button.
    ''' </summary>
    Private Sub frmEnterprise_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Load
        Dim strReportName As String

        blnFormActivated = False 'This is used to avoid the form activate again when another MsgBox comes in the focus.
        blnIsDomainSelected = False ' This boolean variable indicating user has selected some domains during report creation
        blnIsServerSelected = False

        ' User-and-group selection uses a tree without check boxes but with the 16x16 image list.
        ' The other two types use check boxes and no image list.
        If gobjReportInfo.HostSelectionDescriptionType = ReportInfo.PowerExportActionEnum.PowerExportActionDefaultHostSelection Then
            Me.lblDescription.Text = DESC_APPLYTO
            tvwEnterprise.CheckBoxes = True
            tvwEnterprise.ImageList = Nothing

        ElseIf gobjReportInfo.HostSelectionDescriptionType = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection Then
            Me.lblDescription.Text = DESC_USER_LIST_HOST_SELECTION
            tvwEnterprise.CheckBoxes = False
            tvwEnterprise.ImageList = mdiARK.img16by16
        ElseIf gobjReportInfo.HostSelectionDescriptionType = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection Then
            Me.lblDescription.Text = DESC_SHARE_LIST_HOST_SELECTION
            tvwEnterprise.CheckBoxes = True
            tvwEnterprise.ImageList = Nothing
        End If

        ' Standard domain reports get the extra text explaining the domain scan choice.
        If gobjReportInfo.IsDomainReport And gobjReportInfo.IsStandardReport Then
            Me.lblDescription.Text = Me.lblDescription.Text & (DESC_DOMAINSCANOPTION)
        End If

        ' Apply To needs more than one node in the caller's reports tree.
        If gobjReportInfo.EnableApplyToOption Then
            Me.cmdApplyTo.Enabled = (gobjReportInfo.ReportsTreeview.Nodes.Count > 1) 'There are other reports only then enable this button
        Else
            Me.cmdApplyTo.Enabled = False
        End If

        Call InvalidateUI(gobjReportInfo.IsDomainReport, gobjReportInfo.IsStandardReport, gobjReportInfo.IsPermissionsReport)

        ' Example: "Disk Usage|Server-Disk" gives "Server-Disk"; a name without "|" is kept whole.
        strReportName = Mid(gobjReportInfo.ReportName, InStr(gobjReportInfo.ReportName, "|") + 1)

        ' Initial mode reads the per-report option from the schedule data; later mode reads the
        ' permission report's own option.
        If gobjReportInfo.OperationMode = False Then
            mHostInputOption = GetReportHostInputOption(strReportName, String.Empty, True, mstrScanProfileName, mScanProfileType)
        Else
            mHostInputOption = GetPermissionReportHostInputOption(strReportName, mstrScanProfileName, mScanProfileType)
        End If

        ' Checking a button raises CheckedChanged, which enables the matching controls and
        ' reassigns mHostInputOption from that button's TabIndex. Focus is not moved, because
        ' blnFormActivated is still False at this point.
        If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then  ''	Mode Interactive
            Me.optScanOption0.Checked = True
        Else
            optScanOption1.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Drops the reference to the caller's reports tree whichever way the form closes.
    ''' </summary>
    Private Sub frmEnterprise_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        gobjReportInfo.ReportsTreeview = Nothing
    End Sub

    ''' <summary>
    ''' Shared handler for both option buttons; it acts only for the button that became checked.
    ''' </summary>
    Private Sub optScanOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optScanOption1.CheckedChanged, optScanOption0.CheckedChanged
        If eventSender.Checked Then
            ' The button's TabIndex serves as its identity: 0 enables the tree, and 2 enables the
            ' profile controls and selects profile mode.
            Dim Index As Short = eventSender.TabIndex

            tvwEnterprise.Enabled = Index = 0
            cboScanProfiles.Enabled = Index = 2
            cmdNewProfile.Enabled = Index = 2
            cmdEditProfile.Enabled = Index = 2
            If Index = 2 Then
                mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile
            Else
                ' Any other TabIndex value is stored directly as the input option.
                mHostInputOption = Index
            End If

            'Set the focus on the first element of the enabled frame
            If blnFormActivated Then
                ' Focus moves only after first activation, so the check set during Load does not
                ' move focus.
                If Index = 0 Then
                    If tvwEnterprise.Enabled Then
                        tvwEnterprise.Focus()
                    End If
                Else
                    If Index = 2 Then
                        If cboScanProfiles.Enabled Then
                            cboScanProfiles.Focus()
                        End If
                    End If
                End If
            End If

            ' Re-applies the OK and Edit rules for the newly chosen mode.
            Call EnableOKButton()
        End If
    End Sub

    ''' <summary>
    ''' Loads a domain's computers on its first expansion, when its only child is the "torch"
    ''' placeholder. If the expanded domain is checked, a click is replayed so the new children take
    ''' its check state and the count.
    ''' </summary>
    Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim objSenderNode As Windows.Forms.TreeNode
        objSenderNode = eventArgs.Node
        ' Nodes with the "net" image are passed over without loading.
        If objSenderNode.ImageKey = "net" Then 'means Domain node is sunded by filler node in the beginning    
        ElseIf objSenderNode.FirstNode.ImageKey = "torch" Then 'means it is a servers node, not yet expanded   
            mdiARK.msg.Text = "Searching servers in '" & objSenderNode.Text & "' domain..."
            ' Multi-select loads check-box style computers. Single-select loads "greencomputer"
            ' nodes, which NodeClick treats as a single choice.
            If blnAllowMultipleServSel Then
                FillTreeWithComputersEX(tvwEnterprise, objSenderNode, False, "unchecked", "", True)
            Else
                FillTreeWithComputersEX(tvwEnterprise, objSenderNode, True, "greencomputer", "", True)
            End If
            ' DoEvents lets the tree and the status text repaint after a possibly slow load.
            System.Windows.Forms.Application.DoEvents()

            mdiARK.msg.Text = ""

            ' Now SET all this servers to check state as user has explicitily checked the node
            If objSenderNode.Checked Then
                ' blnIgnoreKeyBoardInput must be cleared first, or NodeClick returns at once. The
                ' test above guarantees the node was checked, and it stays checked for the call.
                If objSenderNode.Checked Or Not objSenderNode.Checked Then
                    blnIgnoreKeyBoardInput = False
                    objSenderNode.Checked = True
                    tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(objSenderNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the key is not ignored, the selected node's check is flipped, NodeClick runs with the
    ''' flipped state, and the check is flipped back. The node ends with its previous check state,
    ''' while NodeClick has already updated children, parents and the count as if it had toggled.
    ''' </summary>
    Private Sub tvwEnterprise_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Keys that IgnoreKeyboardInputForNodeSelection reports stay true to the flag, so
        ' NodeClick also ignores them.
        blnIgnoreKeyBoardInput = IgnoreKeyboardInputForNodeSelection(KeyCode)

        If Not blnIgnoreKeyBoardInput Then
            KeyCode = 0
            ' for toggeling option as bechaviour of     base Enterprise Tree
            tvwEnterprise.SelectedNode.Checked = IIf(tvwEnterprise.SelectedNode.Checked, False, True)
            ' The replayed click runs only because the flag is False on this branch.
            tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
            tvwEnterprise.SelectedNode.Checked = IIf(tvwEnterprise.SelectedNode.Checked, False, True)
        End If

    End Sub

    ''' <summary>
    ''' Records on every mouse-down whether the following click should be ignored by NodeClick.
    ''' </summary>
    Private Sub tvwEnterprise_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown

        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = PixelsToTwipsY(eventArgs.Y)

        ' True only when the scaled button code equals 2, and False for every other button.
        blnIgnoreKeyBoardInput = Button = 2

    End Sub
    '------------------< EVENT DESCRIPTION >------------------
    'In the node click event, first set the check/unchecked state
    'of the node by calling the SetParentNode(), and SetChildNodes.
    'Then check whether the sender node is passed incorrently.
    'select only to the first node.
    '------------------< END DESCRIPTION >--------------------
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        ' Holds the Short returned by SetChildNodes. For parent nodes that number, rather than 1,
        ' is what the selection count moves by.
        Dim blnSetChildNodesSucceed As Short
        Dim objSenderNode As Windows.Forms.TreeNode 'sender node
        objSenderNode = eventArgs.Node
        ' Errors are skipped line by line, so a failing helper does not stop the count update.
        On Error Resume Next        'No need to handle the error anymore
        ' Ignored clicks change neither the selection nor iSelNodeCtr.
        If blnIgnoreKeyBoardInput Then
            Exit Sub
        End If

        'Set the Select node to currently selected node by default
        tvwEnterprise.SelectedNode = objSenderNode

        ' "unchecked" and "checked" images mark check-box mode. Leaf nodes and parent nodes are
        ' then counted differently.
        If objSenderNode.ImageKey = "unchecked" Or objSenderNode.ImageKey = "checked" Then ' then domain node is expanded
            ' A leaf updates its parent's state (when domain selection is allowed) and moves the
            ' count by one.
            If objSenderNode.GetNodeCount(False) = 0 Then
                If gobjReportInfo.AllowDomainSelection Then
                    'when user clicks on checkbox, change stae of child nodes
                    SetParentNode(objSenderNode)
                End If

                'This portion changed to increment the counter by only 1 if the selection is from scan profile.
                'Same change needs to be done in actual Enterprise tree also.
                If objSenderNode.Checked Then
                    iSelNodeCtr = iSelNodeCtr + 1
                Else
                    iSelNodeCtr = iSelNodeCtr - 1
                End If
            Else
                If gobjReportInfo.AllowDomainSelection Then
                    With objSenderNode
                        ' Parents push their state down to the children, and then up to their own
                        ' parent when one exists.
                        blnSetChildNodesSucceed = SetChildNodes(objSenderNode, (.Checked))
                    End With
                    If Not objSenderNode.Parent Is Nothing Then
                        SetParentNode(objSenderNode)
                    End If
                End If

                If objSenderNode.Checked Then
                    ' Example: if SetChildNodes returns 5 for a checked domain, the count rises by
                    ' 5; unchecking it lowers the count by 5.
                    iSelNodeCtr = iSelNodeCtr + blnSetChildNodesSucceed
                Else
                    iSelNodeCtr = iSelNodeCtr - blnSetChildNodesSucceed
                End If
            End If

            'when user clicks on server na=ame selection state of server checkbox is updated automatically 
            ' the parent domain node select state is set to false if any of the serves selection state is false
            ' else the parent node paret implies all true conditions
        Else
            'NORMAL mode, single server selection
            If objSenderNode.ImageKey = "greencomputer" Then
                ' Single selection sets the count to exactly 1 for a "greencomputer" node and
                ' lowers it by 1 for any other node.
                iSelNodeCtr = 1
            Else
                iSelNodeCtr = iSelNodeCtr - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the first root node whose text equals strDomain. It then either expands the node,
    ''' which loads its computers through AfterExpand, or forces it checked and replays a click.
    ''' With no match, nothing changes.
    ''' </summary>
    Private Sub ExpandDomainNode(ByRef strDomain As String, Optional ByRef blnOnlySelectTheNode As Boolean = False)
        Dim objNode As Windows.Forms.TreeNode
        Dim blnDomainFound As Boolean

        ' Starts at the first root node, so the tree must have at least one.
        objNode = tvwEnterprise.Nodes((0))

        blnDomainFound = True

        ' The loop stops after the first match.
        While blnDomainFound = True And Not objNode Is Nothing
            If objNode.Text = strDomain Then
                'In COM++ mode this else block will never execute because User cannot expand all the Domains
                If Not blnOnlySelectTheNode Then
                    objNode.Expand()
                Else
                    ' Setting False and then True leaves the node checked whatever it was before,
                    ' and the replayed click then applies that checked state.
                    objNode.Checked = False
                    objNode.Checked = True
                    Call tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(objNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
                End If
                blnDomainFound = False
            End If

            objNode = objNode.NextNode
        End While
    End Sub
    ' NOTE THE OPtion values for domain scanning option
    '   0 -> Default
    '   1 - Selected servers only
    '   2 = Specified server set only
    Private Sub SelectDomainsInTreeForReport(ByRef TreeView As Object, ByVal strReportName As String, ByVal blnStandardReport As Boolean)
        ' Errors are skipped line by line, so a saved host that is no longer in the tree is passed
        ' over without stopping the restore.
        On Error Resume Next

        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim strHostName As String
        Dim objChildRS As Object
        Dim strSQL As String
        Dim i As Short
        Dim objPrevNode As Windows.Forms.TreeNode = Nothing

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Painting stays locked during the bulk check changes; it is released at the end here and
        ' again in Activated.
        Call LockWindowUpdate(Me.Handle.ToInt32)


        objConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRS = CreateObject("ADODB.Recordset")

            strSQL = "Select * from tblSchedules where [STab] = " & Quotes(strReportName)

            ' Reads every tblSchedules row saved for this report key.
            If OpenRecordSet(objRS, strSQL, objConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                ' Cleared so that the replayed clicks below are processed by NodeClick.
                blnIgnoreKeyBoardInput = False 'This variable will be false until SetParentNode or SetChildNodes() set it to true
                If Not objRS.EOF Then
                    ' Standard reports restore each domain according to its stored scan option.
                    ' Advanced reports simply check each saved domain.
                    If blnStandardReport Then
                        Do While Not objRS.EOF
                            ' Src Name holds a domain name in these rows.
                            i = GetDomainScanOption(objRS.Fields("Src Name").value, strReportName, "", True)
                            Select Case i
                                ' Option 0 restores the whole domain as checked.
                                Case 0
                                    Call ExpandDomainNode(objRS.Fields("Src Name").value, True)
                                ' Any other option restores individual servers from
                                ' tblDomainSummaryHostsList.
                                Case Else 'Selected servers only
                                    objChildRS = CreateObject("ADODB.Recordset")
                                    strSQL = "Select [Domain Name], [Host Name] from tblDomainSummaryHostsList where [Domain Name] = " & Quotes(objRS.Fields("Src Name").value)
                                    If OpenRecordSet(objChildRS, strSQL, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                                        Do While Not objChildRS.EOF
                                            ' Builds the tree key "D<domain>\<host>", for example
                                            ' "DCORP\SRV01".
                                            strHostName = "D" & objChildRS.Fields("Domain Name").value & "\" & objChildRS.Fields("Host Name").value
                                            ' First uncheck the node if it is already loaded, otherwise load the servers of its domain
                                            objPrevNode = Nothing
                                            ' If the node is missing, Find returns an empty array
                                            ' and indexing it raises an error. Resume Next then
                                            ' leaves objPrevNode as Nothing, so the domain gets
                                            ' expanded to load its computers.
                                            objPrevNode = TreeView.Nodes.Find(strHostName, True)(0)
                                            If Not objPrevNode Is Nothing Then
                                                objPrevNode.Checked = False
                                            Else
                                                ' Expansion loads the computers so the Find calls
                                                ' below can reach the server.
                                                Call ExpandDomainNode(objChildRS.Fields("Domain Name").value, False)
                                            End If
                                            ' Flips the found node's check. A node that was just
                                            ' unchecked ends up checked.
                                            tvwEnterprise.Nodes.Find(strHostName, True)(0).Checked = IIf(Not tvwEnterprise.Nodes.Find(strHostName, True)(0).Checked, True, False)
                                            ' The replayed click updates the parent state and the
                                            ' count.
                                            tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.Nodes.Find(strHostName, True)(0), Windows.Forms.MouseButtons.None, 0, 0, 0))

                                            objChildRS.MoveNext()
                                        Loop
                                        Call CloseRecordset(objChildRS, True)
                                    End If
                            End Select
                            objRS.MoveNext()
                        Loop
                    Else
                        ' Advanced domain reports store whole domains only.
                        Do While Not objRS.EOF
                            Call ExpandDomainNode(objRS.Fields("Src Name").value, True)
                            objRS.MoveNext()
                        Loop
                    End If

                End If
                Call CloseRecordset(objRS, True)
            End If

            Call CloseConnection(objConnection)
        End If
        ' Painting is unlocked here even after skipped errors.
        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Restores server selections from the report's tblSchedules rows, whose Src Name is a full
    ''' tree key. The domain is expanded to load its computers, then each saved server is flipped
    ''' and its click replayed.
    ''' </summary>
    Private Sub SelectServersInTreeForReport(ByRef TreeView As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean)
        On Error Resume Next

        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim strSQL As String
        Dim objPrevNode As Windows.Forms.TreeNode = Nothing

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Call LockWindowUpdate(Me.Handle.ToInt32)

        objConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRS = CreateObject("ADODB.Recordset")

            strSQL = "Select * from tblSchedules where [STab] = " & Quotes(strReportName)

            If OpenRecordSet(objRS, strSQL, objConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                blnIgnoreKeyBoardInput = False 'This variable will be false until SetParentNode or SetChildNodes() set it to true
                If Not objRS.EOF Then
                    Do While Not objRS.EOF
                        If objPrevNode Is Nothing Then
                            ' Example: Src Name "DCORP\SRV01" expands domain "CORP".
                            Call ExpandDomainNode(Mid(objRS.Fields("Src Name").value, 2, InStr(objRS.Fields("Src Name").value, "\") - 2), False)
                        Else
                            objPrevNode.ImageKey = "unchecked"
                            objPrevNode.SelectedImageKey = "unchecked"

                        End If

                        ' The node is found by its trimmed Src Name anywhere in the tree and its
                        ' check is flipped. If it is missing, the indexing error is skipped and
                        ' the loop continues.
                        tvwEnterprise.Nodes.Find(Trim(objRS.Fields("Src Name").value), True)(0).Checked = IIf(tvwEnterprise.Nodes.Find(Trim(objRS.Fields("Src Name").value), True)(0).Checked, False, True)
                        ' The replayed click updates parent state and iSelNodeCtr.
                        tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.Nodes.Find(Trim(objRS.Fields("Src Name").value), True)(0), Windows.Forms.MouseButtons.None, 0, 0, 0))
                        objRS.MoveNext()
                    Loop
                End If
                Call CloseRecordset(objRS, True)
            End If
            Call CloseConnection(objConnection)
        End If
        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' For each target report, replaces the hosts stored for that report and object type with one
    ''' row per tvwSelected key. No placeholder filter is applied here. Afterwards the network input
    ''' option is saved once, for strReportName.
    ''' </summary>
    Private Sub AddHostsForPermissionsReportsInDB(ByRef ApplyToReportsTree As Object, ByRef SourceTreeView As Object, ByRef strEnumObjectType As String)
        Dim iReportIdx As Short
        Dim strReportName As String = String.Empty
        Dim strDomainName As String
        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim iHostIndex As Short
        Dim strHostName As String

        objConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            ' Old rows are matched on both the report name and the object type.
            For iReportIdx = 0 To ApplyToReportsTree.Nodes.Count - 1
                strReportName = ApplyToReportsTree.Nodes(iReportIdx).name
                ' Rows for other object types of the same report are kept.
                objConnection.Execute("Delete from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " and [Enum Object Type] = " & Quotes(strEnumObjectType), , adExecuteNoRecords)

                objRS = CreateObject("ADODB.Recordset")

                If OpenRecordSet(objRS, "Select * from tblHostsListForObjectEnum where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    ' Each row stores the full tree key as Host Name.
                    For iHostIndex = 0 To SourceTreeView.Nodes.Count - 1
                        strDomainName = Nothing
                        strHostName = SourceTreeView.Nodes(iHostIndex).Name
                        strDomainName = Mid(strHostName, InStr(strHostName, "\") + 1)

                        objRS.AddNew()
                        objRS.Fields("Host Name").value = strHostName
                        objRS.Fields("Report Name").value = strReportName
                        objRS.Fields("Enum Object Type").value = strEnumObjectType
                        objRS.Update()
                    Next iHostIndex
                    Call CloseRecordset(objRS, True)
                End If
            Next iReportIdx

            Call CloseConnection(objConnection)

            ' After the loop strReportName holds the last report's key, or the empty string when
            ' there were no reports.
            Call SaveReportHostInputOption( _
            strReportName, Nothing, True, ReportHostInputOptionEnum.HostInputOptionFromNetwork, Nothing, CType(Nothing, ScanProfileTypeEnum))
        End If
    End Sub

    ''' <summary>
    ''' Same table rewrite as AddHostsForPermissionsReportsInDB, but every report receives the
    ''' profile-derived server list. The caller saves the input options.
    ''' </summary>
    Private Sub AddHostsForPermissionsReportsInDB_ScanProfile(ByRef ApplyToReportsTree As Object, ByRef strEnumObjectType As String, ByRef serverlist As System.Collections.Generic.List(Of String))
        Dim iReportIdx As Short
        Dim strReportName As String
        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim strHostName As String
        Dim strDomainName As String
        Dim strElement As String

        objConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            For iReportIdx = 0 To ApplyToReportsTree.Nodes.Count - 1
                strReportName = ApplyToReportsTree.Nodes(iReportIdx).name
                objConnection.Execute("Delete from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " and [Enum Object Type] = " & Quotes(strEnumObjectType), , adExecuteNoRecords)

                objRS = CreateObject("ADODB.Recordset")

                If OpenRecordSet(objRS, "Select * from tblHostsListForObjectEnum where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    ' The list is the deduplicated one built in cmdOK, so each key appears once
                    ' per report.
                    For Each strElement In serverlist
                        strDomainName = Nothing
                        strHostName = strElement
                        strDomainName = Mid(strHostName, InStr(strHostName, "\") + 1)

                        objRS.AddNew()
                        objRS.Fields("Host Name").value = strHostName
                        objRS.Fields("Report Name").value = strReportName
                        objRS.Fields("Enum Object Type").value = strEnumObjectType
                        objRS.Update()
                    Next
                    Call CloseRecordset(objRS, True)
                End If
            Next iReportIdx
            Call CloseConnection(objConnection)
        End If
    End Sub

    ''' <summary>
    ''' Returns True with the profile's computers for one domain in varComputerList and a count in
    ''' varEntriesRead. It returns False when the scan-profile object does not initialize or any
    ''' error occurs; errors are logged.
    ''' </summary>
    Public Function GetComputerListForScanProfile(ByVal strProfileName As String, _
                                       ByVal strDomainName As String, _
                                       ByRef varComputerList As Object, _
                                       ByRef varEntriesRead As Object) As Boolean
        'Purpose: This method returns list of all the computers present in given domain. This method can be used to get computers 
        'to server specific profile configuration.
        On Error GoTo L1

        Dim objScanProfile As Object

        GetComputerListForScanProfile = False

        ' The scan-profile object is set up with the application path and an error log path before
        ' any query.
        objScanProfile = New ArkDomainScanner70.ScanProfile
        If objScanProfile.Initialize(CurrentPath(Nothing, True), CurrentPath("SELLETOErrorLog.Log", True)) Then

            ' The results come back through the two ByRef parameters, passed straight through to
            ' the caller.
            GetComputerListForScanProfile = objScanProfile.GetProfileComputerList(strProfileName, strDomainName, _
                            varComputerList, _
                            varEntriesRead)

        End If

L0:
        objScanProfile = Nothing
        Exit Function

L1:
        ' The error is logged, and the function returns False with the object released at L0.
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerListForScanProfile")
        Resume L0
    End Function

    ''' <summary>
    ''' Returns True with the profile's domain names in varDomainList and a count in varEntriesRead.
    ''' It returns False on initialization failure or error; errors are logged and the object is
    ''' released.
    ''' </summary>
    Public Function GetDomainListForScanProfile(ByVal strProfileName As String, _
                                                ByRef varDomainList As Object, _
                                                ByRef varEntriesRead As Object) As Boolean
        'Purpose: This method returns list of domain names from selected profile. This function can be used to populate tree in server specific profile 
        'configuration dialog.
        On Error GoTo L1

        Dim objScanProfile As Object

        GetDomainListForScanProfile = False

        objScanProfile = New ArkDomainScanner70.ScanProfile
        If objScanProfile.Initialize(CurrentPath(Nothing, True), CurrentPath("SELLETOErrorLog.Log", True)) Then

            ' cmdOK iterates this array and asks GetComputerListForScanProfile for each domain in
            ' it.
            GetDomainListForScanProfile = objScanProfile.GetProfileDomainList(strProfileName, _
                             varDomainList, _
                             varEntriesRead)
        End If

L0:
        objScanProfile = Nothing
        Exit Function

L1:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDomainListForScanProfile")
        Resume L0
    End Function

    ' this function is used to create list of servers for reports which run on server list
    Private Sub AddServersForPermissionsReportsInDB_Interactive(ByRef SourceTreeView As Object, ByRef strEnumObjectType As String, ByVal reportname As String)
        ' Writes the interactive server list for one report name into the Reports database, not
        ' TempScheduleInfo. It then saves the network input option for that report at step 0.
        Dim strDomainName As String
        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim iHostIndex As Short
        Dim strHostName As String

        Dim strParentNodeKey As String = String.Empty

        objConnection = CreateObject("ADODB.Connection")

        ' Nothing is written, and no option is saved, if the Reports database cannot be opened.
        If OpenConnection(objConnection, GObj_DataHandler.DBName("Reports")) Then

            strParentNodeKey = reportname
            objConnection.Execute("Delete from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strParentNodeKey) & " and [Enum Object Type] = " & Quotes(strEnumObjectType), , adExecuteNoRecords)

            objRS = CreateObject("ADODB.Recordset")

            If OpenRecordSet(objRS, "Select * from tblHostsListForObjectEnum where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                For iHostIndex = 0 To SourceTreeView.Nodes.Count - 1

                    strDomainName = Nothing
                    strHostName = SourceTreeView.Nodes(iHostIndex).name

                    strDomainName = Mid(strHostName, InStr(strHostName, "\") + 1)

                    objRS.AddNew()
                    objRS.Fields("Host Name").value = strHostName
                    objRS.Fields("Report Name").value = strParentNodeKey
                    objRS.Fields("Enum Object Type").value = strEnumObjectType
                    objRS.Update()
                Next iHostIndex
                Call CloseRecordset(objRS, True)
            End If

            Call CloseConnection(objConnection)

            ' The profile name and type are passed as Nothing, because the network option has
            ' neither.
            Call SavePermissionReportHostInputOption( _
            strParentNodeKey, ReportHostInputOptionEnum.HostInputOptionFromNetwork, Nothing, CType(Nothing, ScanProfileTypeEnum), 0)
        End If
    End Sub
    ''' <summary>
    ''' Writes a profile-derived server list for one report name into the Reports database. The
    ''' caller saves the input option together with the current step.
    ''' </summary>
    Private Sub AddHostsForPermissionsReportsInDB_InteractiveScanProfile(ByRef strEnumObjectType As String, ByRef serverlist As System.Collections.Generic.List(Of String), ByVal reportname As String)
        Dim strHostName As String
        Dim strDomainName As String
        Dim strElement As String

        Dim objConnection As Object = Nothing
        Dim objRS As Object = Nothing
        Dim strParentNodeKey As String = String.Empty

        objConnection = CreateObject("ADODB.Connection")

        ' Old rows for this report and object type are replaced even when the list is short,
        ' because the caller only calls this with a non-empty list.
        If OpenConnection(objConnection, GObj_DataHandler.DBName("Reports")) Then

            strParentNodeKey = reportname
            objConnection.Execute("Delete from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strParentNodeKey) & " and [Enum Object Type] = " & Quotes(strEnumObjectType), , adExecuteNoRecords)

            objRS = CreateObject("ADODB.Recordset")

            If OpenRecordSet(objRS, "Select * from tblHostsListForObjectEnum where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                For Each strElement In serverlist

                    strDomainName = Nothing
                    strHostName = strElement

                    strDomainName = Mid(strHostName, InStr(strHostName, "\") + 1)

                    objRS.AddNew()
                    objRS.Fields("Host Name").value = strHostName
                    objRS.Fields("Report Name").value = strParentNodeKey
                    objRS.Fields("Enum Object Type").value = strEnumObjectType
                    objRS.Update()
                Next
                Call CloseRecordset(objRS, True)
            End If

            Call CloseConnection(objConnection)
        End If
    End Sub
End Class
