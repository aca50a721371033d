' Runs a report wizard. ToggleFrames shows the panel for the current step and, when the step
' button reads "&Finish", saves the user's choices and generates the report. The report ID comes
' from the selected tvwInput node name. IDs from 201 to 299 are folder/file permission reports,
' and those above 220 also select accounts. The remaining IDs are users and groups reports, with
' 101 to 199 using a group list. ToggleFrames depends on state shared across calls: iCurrentStep,
' iMaxSteps, blnIsFromNodeClick and the button caption itself. The two Enter handlers select all
' of a text box's text on focus.
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmARKBuiltinReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Is called each time the step changes. The caption of cmdCancel is the deciding flag: when it
    ''' reads "&amp;Finish" the report is built, and otherwise the panels for iCurrentStep are
    ''' shown. cmdCancel works as the Next/Finish button, so its Enabled state is how each step
    ''' blocks moving on until enough is selected.
    ''' </summary>
    Public Sub ToggleFrames()
        Dim iResponse As Short
        Dim iFrameCount As Short
        Dim iLocalReportID As Short
        Dim objReports As Object
        Dim strDomName As String = ""
        Dim strEnumRegString As String = ""
        Dim strFilterString As String = ""
        Dim lngHWND As IntPtr

        ' The info and action labels show on ordinary steps and are hidden once the button has
        ' become Finish.
        lblInfo.Visible = (cmdCancel.Text <> "&Finish")
        lblAction.Visible = (cmdCancel.Text <> "&Finish")

        If Me.FraDescription.Visible = True Then Me.FraDescription.Visible = False

        Call SetActionCaption()

        ' The ID is the node name with "Report" removed, so "Report215" gives 215. The rest of the
        ' name must be numeric or CShort throws.
        iLocalReportID = CShort(Replace(tvwInput.SelectedNode.Name, "Report", ""))
        '---- to show warning if the user has opted to display files that have same permissions as that of the parent folder
        If (iLocalReportID > 200 And iLocalReportID < 300) Then
            If cmdCancel.Text = "&Finish" Then
                If PermReportObjectType = ObjectTypeEnum.ObjectTypeFiles Then
                    If blnShowFilePermWarnMsg = True Then
                        If (chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
                            ' DefaultButton2 makes No the default answer. Answering No leaves the
                            ' method before the step counter or any panel changes, so the user
                            ' stays on the current page.
                            iResponse = MsgBox("You have chosen to include files that have the same permissions as that of the parent folder for viewing. This may consume significantly high memory resources depending on the number of files processed." & vbCrLf & vbCrLf & "Do you wish to proceed?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "SELLETO")
                            If iResponse = vbNo Then Exit Sub
                            ' Clearing the flag stops the warning from showing again until a new
                            ' report is picked from the tree, which resets it to True.
                            blnShowFilePermWarnMsg = False
                        End If
                    End If
                End If
            End If
        End If

        If cmdCancel.Text = "&Finish" Then
            ' Finish moves the counter to the last step, whatever step the user was on.
            iCurrentStep = iMaxSteps

            '-- Status will be updated
            lblStatus.Text = "Generating report '" & tvwInput.SelectedNode.Text & "'." & vbCrLf & "This may take several minutes to complete. Please wait..."
            ' Stacks the status box 20 pixels below the label, and the folder-name box 7 pixels
            ' below the status box.
            txtStatus.Top = lblStatus.Top + lblStatus.Height + 20
            txtCurrentlyProcessedFolderName.Top = txtStatus.Top + txtStatus.Height + 7

            txtStatus.Text = ""
            txtCurrentlyProcessedFolderName.Text = ""

            iLocalReportID = CShort(Replace(tvwInput.SelectedNode.Name, "Report", ""))

            '-- STEP1: Lock the window to prevent repaint
            lngHWND = Me.Handle
            ' Stops the form from repainting while the frames below are swapped, so the user does
            ' not see flicker. The lock is released with LockWindowUpdate(0) before the report is
            ' generated, so the status frame can paint progress.
            LockWindowUpdate(lngHWND.ToInt32())

            '-- STEP 2: Display Frames and Buttons
            frStatus.Visible = True
            frGroupsList.Visible = False
            ' All navigation buttons are disabled while the report is built, so the wizard cannot
            ' be changed under the running job. They are enabled again after the grid is filled.
            cmdOK.Enabled = False
            cmdClose.Enabled = False
            cmdCancel.Enabled = False

            '-- STEP 3: Hide all other frames.
            frCriteria.Visible = False
            frServer.Visible = False
            frSettings.Visible = False
            FraDescription.Visible = False
            frFolders.Visible = False
            frSelectAccounts.Visible = False
            '-- Hide these buttons too. These will be enabled after populating the listview
            cmdExport.Visible = False
            cmdPreview.Visible = False
            cmdRefresh.Visible = False

            '-- STEP 4: UnLock the window
            LockWindowUpdate(0)

            iLocalReportID = CShort(Replace(tvwInput.SelectedNode.Name, "Report", ""))
            If (iLocalReportID > 200 And iLocalReportID < 300) Then ' File/Folder Permsission Report
                If (iLocalReportID > 220) Then
                    ' The account list is saved only when the domain-controller branch has a
                    ' child. The domain is the part after the first backslash, so "AB\CD" gives
                    ' "CD".
                    If (Not tvwSelected.Nodes(DC_NODE).FirstNode Is Nothing) Then
                        strDomName = tvwSelected.Nodes(DC_NODE).FirstNode.Text
                        If (InStr(strDomName, "\") <> 0) Then
                            strDomName = Mid(strDomName, InStr(strDomName, "\") + 1)
                        End If
                        Call SaveAccountsList(lvwSelectedAccounts, String.Empty, tvwInput.SelectedNode.Name, strDomName, GObj_DataHandler.DBName("Reports"))
                    End If
                End If
                ' Selected folders, accounts and the hide-identical option are all written to the
                ' Reports database before PrepareFolderPermissionsReport runs for the selected
                ' node.
                Call SaveSharedFoldersList(lvwFolders, tvwInput.SelectedNode.Name, colSharedFoldersInfo, GObj_DataHandler.DBName("Reports"))
                Call SaveFolderPermBuiltinReportLevelOptions(GObj_DataHandler.DBName("Reports"), tvwInput.SelectedNode.Name, chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked)
                Call PrepareFolderPermissionsReport(tvwInput.SelectedNode.Name, lvwFolders)
            Else 'Users & Groups Report
                ' Folder progress boxes are only for permission reports, so they are hidden for
                ' users and groups reports.
                txtStatus.Visible = False
                txtCurrentlyProcessedFolderName.Visible = False
                strFilterString = GetOption()
                ' When the option is "Selected", config rows with no task name are deleted first.
                ' This keeps the criteria stored next from being added on top of older ones. The
                ' second argument is True for IDs below 300.
                If (strFilterString = "Selected") Then
                    '----
                    '---- first delete any previously saved nodes for this report
                    '----
                    Call Zap("tblReportConfig", GObj_DataHandler.DBName("Reports"), "[TaskName] is null")
                    Call StoreCriteriaSelections(tvwInput.SelectedNode.Name, iLocalReportID < 300, Nothing)
                End If
                Call GetTreeElements()
            End If

            ' Places lblText 200 twips below the description frame's top and centres it across the
            ' frame's width. For example, a 6000-twip frame and a 2000-twip label give a left
            ' offset of 2000 twips.
            lblText.Top = TwipsToPixelsY(PixelsToTwipsY(FraDescription.Top) + 200)
            lblText.Left = TwipsToPixelsX((PixelsToTwipsX(FraDescription.Width) - PixelsToTwipsX(lblText.Width)) / 2)

            frStatus.Visible = False
            '-- Show the report
            If Grd1.RowCount >= 1 Then
                frSettings.Visible = True
            Else
                FraDescription.Visible = True
            End If
            '-- Enable these options
            cmdExport.Visible = True
            cmdPreview.Visible = True
            cmdRefresh.Visible = True
            ' Export, preview and refresh are shown but only usable when the report produced at
            ' least one row.
            cmdExport.Enabled = Grd1.RowCount >= 1
            cmdPreview.Enabled = Grd1.RowCount >= 1
            cmdRefresh.Enabled = Grd1.RowCount >= 1
            cmdOK.Enabled = True
            cmdClose.Enabled = True
            mbRefresh = False
        Else 'Normal wizard pages
            ' Result buttons belong only to the Finish page, so they are hidden on every ordinary
            ' step.
            cmdExport.Visible = False
            cmdPreview.Visible = False
            cmdRefresh.Visible = False

            ' This parse is guarded by the node-name check, unlike the parse at the top of the
            ' method.
            If tvwInput.SelectedNode.Name <> "" Then
                iLocalReportID = CShort(Replace(tvwInput.SelectedNode.Name, "Report", ""))
            End If
            ' Step 1 is report selection only: every other frame is hidden and OK stays disabled.
            If iCurrentStep = 1 Then
                frInput.Visible = True
                frServer.Visible = False
                frUserListServerSelection.Visible = False
                frSelectAccounts.Visible = False
                frShareListServerSelection.Visible = False
                frFolders.Visible = False
                frGroupsList.Visible = False
                frCriteria.Visible = False
                frSettings.Visible = False
                frStatus.Visible = False 'Clicking finish displays this panel.
                cmdOK.Enabled = False
            ElseIf iCurrentStep = 2 Then
                '----
                '---- check txtTitle, if blank assign selected tvwinput.selectedNode.text
                '---- meaning if the user does not input anything he will sort of selecting the default value that is present
                '---- in tvwinput's selected node
                '----
                If Len(Trim(txtTitle.Text)) = 0 Then
                    ' A blank or whitespace-only title takes the selected report's name as its
                    ' default.
                    txtTitle.Text = tvwInput.SelectedNode.Text
                End If

                ' Tip fragments are cleared so a domain-only report does not reuse server wording
                ' from an earlier report.
                strTip1 = ""
                strTip2 = ""
                strTip3 = ""
                If (iLocalReportID > 200 And iLocalReportID < 300) Then
                    If (iLocalReportID > 220) Then
                        ' Server trees are refilled when empty or when a new report was just
                        ' chosen from the tree. Otherwise the existing tree and its checks are
                        ' kept on Back/Next.
                        If tvwUserListServers.Nodes.Count = 0 Or (tvwUserListServers.Nodes.Count <> 0 And blnIsFromNodeClick = True) Then
                            FillTreeWithDomains(tvwUserListServers, False, False, "computers", False)
                        End If
                    End If
                    If tvwSharedFolderListServers.Nodes.Count = 0 Or (tvwSharedFolderListServers.Nodes.Count <> 0 And blnIsFromNodeClick = True) Then
                        FillTreeWithDomains(tvwSharedFolderListServers, False, False, "computers", False)
                    End If

                    ' These reset steps run only after a new report was picked, so moving back and
                    ' forth between steps keeps the user's selections.
                    If blnIsFromNodeClick = True Then
                        PermReportObjectType = GetPermReportObjectTypeForID(tvwInput.SelectedNode.Name)
                        chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked
                        blnShowFilePermWarnMsg = True 'setting the value to the default value again
                        If PermReportObjectType = ObjectTypeEnum.ObjectTypeFolders Then
                            chkHideIdenticalPermissions.Text = "&Do not display folders that have the same permissions as the parent folder"
                        ElseIf PermReportObjectType = ObjectTypeEnum.ObjectTypeFiles Then
                            chkHideIdenticalPermissions.Text = "&Do not display files that have the same permissions as the parent folder"
                        End If
                        'initializing the shared folder collection that will hold the shared folders processed from the same server
                        'to check if the same server is processed again for same server
                        If colSharedFoldersInfo Is Nothing Then
                            colSharedFoldersInfo = New Collection
                        End If

                        InitHiddenHostTreeview(tvwSelected)
                        InitializeFolderListView(lvwFolders)
                        lvwAccountsList.Items.Clear()
                        lvwSelectedAccounts.Items.Clear()
                        chkUser.CheckState = System.Windows.Forms.CheckState.Checked
                        chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Checked
                        chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Checked
                        strEnumRegString = GObj_DataHandler.DBName("Enumerator")
                        ' Dir returns an empty string when no file matches, even with hidden,
                        ' read-only or system attributes allowed. In that case the Enumerator
                        ' database is checked or created before any enumeration uses it.
                        If Len(Dir(strEnumRegString, FileAttribute.Hidden + FileAttribute.ReadOnly + FileAttribute.System)) = 0 Then
                            GObj_DataHandler.CheckDB("Enumerator")
                        End If
                    End If

                Else
                    ' For non-permission reports, the shared-folder collection and folder list are
                    ' emptied so permission selections do not carry into this report.
                    If Not colSharedFoldersInfo Is Nothing Then
                        Call CleanUpCollection(colSharedFoldersInfo)
                    End If
                    lvwFolders.Items.Clear()
                    If tvwDomServers.Nodes.Count = 0 Or (tvwDomServers.Nodes.Count <> 0 And blnIsFromNodeClick = True) Then
                        ' objReports is late bound and is used only to ask whether the report is
                        ' domain-only. It is set to Nothing once the tree is filled.
                        objReports = New ARKManager70.Reports

                        ' Whether the report is domain-only decides two things: if servers appear
                        ' in the tree, and what the option caption and tip say.
                        blnOnlyDomainReport = objReports.IsOnlyDomainReport(tvwInput.SelectedNode.Name)
                        FillTreeWithDomains(tvwDomServers, blnOnlyDomainReport, False, "unchecked", False)
                        If blnOnlyDomainReport = True Then
                            optDomServers1.Text = "&Select Domain"
                        Else
                            optDomServers1.Text = "&Select Domain/Server"
                            strTip1 = "/server"
                            strTip2 = "/Server"
                            strTip3 = " This report can also be generated specifically for a single server by selecting the Server option."
                        End If
                        ' For a report that also allows servers, the tip reads ReportTip1 followed
                        ' by "/server by selecting the Select Domain/Server option." and the extra
                        ' sentence. A domain-only report gets ReportTip1 followed by " by
                        ' selecting the Select Domain option."
                        lblReportTip.Text = ReportTip1 + strTip1 + " by selecting the Select Domain" + strTip2 + " option." + strTip3

                        optDomServers0.Checked = True
                        objReports = Nothing

                        Call SetVisible(blnOnlyDomainReport)

                        ' Maps the checked option to 0, 1 or 2 and calls the handler directly.
                        ' Setting Checked to a value it already has raises no CheckedChanged
                        ' event, so the matching layout is applied by this call.
                        If optDomServers0.Checked = True Then
                            iFrameCount = 0
                        ElseIf optDomServers1.Checked = True Then
                            iFrameCount = 1
                        ElseIf optDomServers2.Checked = True Then
                            iFrameCount = 2
                        End If
                        If iFrameCount = 0 Then
                            optDomServers_CheckedChanged(optDomServers0, New System.EventArgs())
                        ElseIf iFrameCount = 1 Then
                            optDomServers_CheckedChanged(optDomServers1, New System.EventArgs())
                        ElseIf iFrameCount = 2 Then
                            optDomServers_CheckedChanged(optDomServers2, New System.EventArgs())
                        End If
                        ' The selected-node count starts again at zero because the domain tree was
                        ' just refilled.
                        iSelNodeCount = 0
                    End If

                End If
                frInput.Visible = False
                If (iLocalReportID > 200 And iLocalReportID < 300) Then '-- Folder\File Permission Reports
                    If (iLocalReportID > 220) Then
                        '---- Then change the user/global group read button
                        cmdCancel.Enabled = (tvwSelected.Nodes(DC_NODE).GetNodeCount(False) > 0)
                        frUserListServerSelection.Visible = True
                        frShareListServerSelection.Visible = False
                    Else
                        '----
                        '---- share permission report
                        '---- enable reading of shares only if any server is selected
                        '----
                        cmdCancel.Enabled = (tvwSelected.Nodes(SHARES_NODE).GetNodeCount(False) > 0)
                        frShareListServerSelection.Visible = True
                        frUserListServerSelection.Visible = False
                    End If
                Else
                    frServer.Visible = True
                End If
                frFolders.Visible = False
                frSelectAccounts.Visible = False
                frGroupsList.Visible = False
                frCriteria.Visible = False
                frSettings.Visible = False
                frStatus.Visible = False 'Clicking finish displays this panel.
                ' When step 2 is the last step, the button becomes Finish and the node-click flag
                ' is cleared, so the next call builds the report.
                If iCurrentStep = iMaxSteps Then
                    blnIsFromNodeClick = False
                    cmdCancel.Text = "&Finish"
                End If
            ElseIf iCurrentStep = 3 Then
                If tvwInput.SelectedNode.Name <> "" Then
                    iLocalReportID = CShort(Replace(tvwInput.SelectedNode.Name, "Report", ""))
                End If
                If blnIsFromNodeClick = True Then
                    ' IDs 101 to 199 pass both tests, so they load the criteria and then the
                    ' groups.
                    If iLocalReportID < 200 Then 'Users & Groups Report
                        LoadCriteria()
                    End If
                    If iLocalReportID > 100 And iLocalReportID < 200 Then
                        LoadGroups()
                        ' Remove stays disabled until a group in the freshly loaded list is
                        ' selected.
                        cmdRemove.Enabled = False
                    End If
                End If
                If (iLocalReportID > 200 And iLocalReportID < 300) Then '-- Folder\File Permission Reports
                    '----
                    '---- retrieves the account names and folder names from the respective listboxes
                    '---- to load the listboxes with relevant information
                    '----
                    If (iLocalReportID > 220) Then
                        If (Not tvwSelected.Nodes(DC_NODE).FirstNode Is Nothing) Then
                            strDomName = tvwSelected.Nodes(DC_NODE).FirstNode.Text
                            If (InStr(strDomName, "\") <> 0) Then
                                strDomName = Mid(strDomName, InStr(strDomName, "\") + 1)
                            Else        '--Profiles link
                                ' A host name with no backslash loses its first character instead.
                                ' For example, "XHOST" gives "HOST".
                                strDomName = Mid(strDomName, 2)
                            End If
                        End If

                        Cursor.Current = Cursors.WaitCursor

                        ' Accounts are enumerated again only when the chosen hosts differ from
                        ' those recorded under this key. The selected list is then emptied,
                        ' because it may name accounts from the old hosts. Otherwise the cached
                        ' Enumerator data is reused.
                        If (HostSelChangedForObjectEnumeration(tvwSelected.Nodes(DC_NODE), "Reports-Enumeration-UserGroups", GObj_DataHandler.DBName("Enumerator"))) Then
                            If (Not tvwSelected.Nodes(DC_NODE).FirstNode Is Nothing) Then
                                lvwSelectedAccounts.Items.Clear()
                                Call CollectAllUserAndGroupAccounts()
                            End If
                        End If


                        Call LoadAvailableAccountsToListView(lvwAccountsList, strDomName, GObj_DataHandler.DBName("Enumerator"))

                        Cursor.Current = Cursors.Default

                        ' Next requires at least one selected account.
                        If (lvwSelectedAccounts.Items.Count > 0) Then
                            cmdCancel.Enabled = True
                        Else
                            cmdCancel.Enabled = False
                        End If
                    Else
                        Cursor.Current = Cursors.WaitCursor

                        ' Shares are gathered again only when the share-host selection changed.
                        ' Either way, the list is reloaded from the Enumerator database together
                        ' with colSharedFoldersInfo.
                        If (HostSelChangedForObjectEnumeration(tvwSelected.Nodes(SHARES_NODE), "Reports-Enumeration-Shares", GObj_DataHandler.DBName("Enumerator"))) Then
                            Call CollectShares()
                        End If

                        Call LoadSharesToListView(lvwFolders, GObj_DataHandler.DBName("Enumerator"), colSharedFoldersInfo)

                        Call EnableFolderOptionsButtions()
                        ' Next requires at least one checked shared folder.
                        cmdCancel.Enabled = IsAnySharedFolderSelectedInListview(lvwFolders)

                        Cursor.Current = Cursors.Default
                    End If
                End If

                ' Cleared here so that returning to steps 2 or 3 keeps the current trees and lists
                ' rather than setting them up again.
                blnIsFromNodeClick = False
                frServer.Visible = False
                frUserListServerSelection.Visible = False
                frShareListServerSelection.Visible = False
                frSettings.Visible = False
                frStatus.Visible = False 'Clicking finish displays this panel.

                ' Chooses the step-3 page. Below 100 shows criteria, 101 to 199 the group list,
                ' and above 220 account selection. Every other ID, such as 100, 200 or 201 to 220,
                ' shows the folder list.
                If iLocalReportID < 100 Then '-- Users/Groups permission reports
                    frCriteria.Visible = True
                    Call SetCriteria1Count()
                    Call SetCriteria2Count(tvwCriteria2)
                    Call EnableNextButton()
                ElseIf (iLocalReportID > 100 And iLocalReportID < 200) Then
                    frCriteria.Visible = False
                    frGroupsList.Visible = True

                    Call SetCriteria2Count(tvwAccounts)
                    ' SetCriteria2Count updates iCriteria2Cnt, so the group report can move on
                    ' only when at least one account is in the tree.
                    cmdCancel.Enabled = (iCriteria2Cnt > 0)
                ElseIf iLocalReportID > 220 Then
                    frSelectAccounts.Visible = True
                    frFolders.Visible = False
                Else
                    frFolders.Visible = True
                    frSelectAccounts.Visible = False
                End If
            ElseIf iCurrentStep = 4 Then
                ' Step 4 hides the earlier panels and shows either the share-host selection or the
                ' criteria frame.
                frInput.Visible = False
                frServer.Visible = False
                frGroupsList.Visible = False
                frUserListServerSelection.Visible = False
                frSelectAccounts.Visible = False
                frFolders.Visible = False
                frStatus.Visible = False
                frSettings.Visible = False

                ' For permission reports of 220 or below, step 4 shows no panel of its own.
                If (iLocalReportID > 200 And iLocalReportID < 300) Then '-- Folder permission reports
                    If iLocalReportID > 220 Then
                        '---- When changing steps, reset the finish button
                        cmdCancel.Enabled = (tvwSelected.Nodes(SHARES_NODE).GetNodeCount(False) > 0)
                        frShareListServerSelection.Visible = True
                    End If
                Else
                    ' Non-permission reports see the criteria frame again, and Next depends on the
                    ' criteria count.
                    frCriteria.Visible = True
                    Call SetCriteria1Count()
                    Call EnableNextButton()
                End If
            ElseIf iCurrentStep = 5 Then
                ' Step 5 applies only to account-based permission reports. It loads the shares
                ' found on the chosen hosts and shows the folder list, after the step-4 host
                ' choice.
                If (iLocalReportID > 200 And iLocalReportID < 300) Then  '-- Folder/file permission reports
                    '----
                    '---- retrieves the account names and folder names from the respective listboxes
                    '---- to load the listboxes with relevant information
                    '----
                    If (iLocalReportID > 220) Then
                        Cursor.Current = Cursors.WaitCursor

                        If (HostSelChangedForObjectEnumeration(tvwSelected.Nodes(SHARES_NODE), "Reports-Enumeration-Shares", GObj_DataHandler.DBName("Enumerator"))) Then
                            Call CollectShares()
                        End If

                        Call LoadSharesToListView(lvwFolders, GObj_DataHandler.DBName("Enumerator"), colSharedFoldersInfo)

                        Call EnableFolderOptionsButtions()
                        cmdCancel.Enabled = IsAnySharedFolderSelectedInListview(lvwFolders)

                        Cursor.Current = Cursors.Default

                        frInput.Visible = False
                        frServer.Visible = False
                        frUserListServerSelection.Visible = False
                        frShareListServerSelection.Visible = False
                        frSelectAccounts.Visible = False
                        frStatus.Visible = False
                        frSettings.Visible = False

                        frFolders.Visible = True
                    End If
                End If
            End If
            ' When the last step is reached, the button becomes Finish, so the next call builds
            ' the report.
            If iCurrentStep = iMaxSteps Then
                cmdCancel.Text = "&Finish"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Selecting all text on focus lets typing replace the whole account name.
    ''' </summary>
    Private Sub txtAcctName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAcctName.Enter

        txtAcctName.SelectionStart = 0
        txtAcctName.SelectionLength = Len(txtAcctName.Text)

    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets typing replace the whole domain name.
    ''' </summary>
    Private Sub txtDomName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDomName.Enter

        txtDomName.SelectionStart = 0
        txtDomName.SelectionLength = Len(txtDomName.Text)

    End Sub

End Class
