' Runs the buttons of a step-by-step report wizard form. A step counter, iCurrentStep, runs up to
' iMaxSteps: cmdCancel_Click moves it forward, cmdOK_Click moves it back, and both then call
' ToggleFrames. Accounts typed into the domain and account boxes are added to tvwAccounts and also
' stored in tbltCustomList under the selected report's node name; cmdRemove_Click deletes both the
' node and its row. Shared folder UNC paths are checked, then added to lvwFolders and
' colSharedFoldersInfo, and can be edited through frmFolderOptions. When mMain.GB_FullVersion is
' False, server and folder choices must pass domain checks before the wizard moves on.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmARKBuiltinReport
    Inherits System.Windows.Forms.Form

	Public WithEvents Grd1 As System.Windows.Forms.DataGridView
	''' <summary>
	''' Passed to WriteToLog as the source name by the On Error handlers in this form;
	''' CmdPreview_Click passes its own literal instead.
	''' </summary>
	Private Const MODULE_NAME As String = "SELLETO-BuiltinReportWizard"
	Private WithEvents mobjProcessingDialog As ProcessingDialog

    ''' <summary>
    ''' Set from the trimmed txtTitle text just before preview or export, so it always reflects the
    ''' title box at that moment.
    ''' </summary>
    Public Property ReportHeaderName() As String
        Get
            ReportHeaderName = mstrReportHeaderName
        End Get
        Set(ByVal Value As String)
            mstrReportHeaderName = Value
        End Set
    End Property

    ''' <summary>
    ''' Handed unchanged to ShowReportViewer by preview and export; these buttons only read it, so
    ''' it must already hold the query before either is pressed.
    ''' </summary>
    Public Property ReportViewerSQLQuery() As String
        Get
            ReportViewerSQLQuery = mstrReportViewerSQLQuery
        End Get
        Set(ByVal Value As String)
            mstrReportViewerSQLQuery = Value
        End Set
    End Property

    Public Property ReportDBName() As String
        Get
            ReportDBName = mstrReportDBName
        End Get
        Set(ByVal Value As String)
            mstrReportDBName = Value
        End Set
    End Property
	
	''' <summary>
	''' Clears the tree first, so repeated calls leave exactly two roots, each using the same string
	''' as key and text so they can be found by key.
	''' </summary>
	Private Sub InitHiddenHostTreeview(ByRef objTreeview As System.Windows.Forms.TreeView)
		objTreeview.Nodes.Clear()
		objTreeview.Nodes.Add(SHARES_NODE, SHARES_NODE)
		objTreeview.Nodes.Add(DC_NODE, DC_NODE)
	End Sub
	
	''' <summary>
	''' Folder options depend only on whether lvwFolders has any rows. Next (cmdCancel) also needs
	''' at least one selected folder; And evaluates both sides, so the selection check runs even
	''' when the list is empty.
	''' </summary>
	Private Sub EnableFolderOptionsButtions()
		cmdEditFolderSettings.Enabled = lvwFolders.Items.Count > 0
		chkSelectAllFolders.Enabled = lvwFolders.Items.Count > 0
		chkHideIdenticalPermissions.Enabled = lvwFolders.Items.Count > 0
		cmdCancel.Enabled = lvwFolders.Items.Count > 0 And IsAnySharedFolderSelectedInListview(lvwFolders)
	End Sub
	
	Private Sub chkSelectAllFolders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSelectAllFolders.CheckStateChanged
		' Applies the tick to every row, then recomputes Next because the number of checked
		' folders may have changed.
		Call ModifyListItemCheckState(lvwFolders, chkSelectAllFolders.CheckState = System.Windows.Forms.CheckState.Checked)
		cmdCancel.Enabled = IsAnySharedFolderSelectedInListview(lvwFolders)
	End Sub
	
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		Dim sKey As String
		Dim oNode As System.Windows.Forms.TreeNode
		Dim sAcctType As String
		sAcctType = ""
		Dim oConn As Object = Nothing
		Dim oCmd As Object = Nothing
		Dim sReportID As String
		' Nothing is added or stored unless IsValidAcctInput accepts the typed domain and account.
		If (IsValidAcctInput(False, True) = True) Then
			' Key is domain and account, trimmed and joined by a backslash; for example " DOM "
			' and "acct " give "DOM\acct".
			sKey = Trim(txtDomName.Text) & "\" & Trim(txtAcctName.Text)
			' The tag holds at most two characters: the first letter of the checked domain
			' option's caption, then the first letter of the checked account-type option's
			' caption. If no option in a group is checked, that part is left out, and the tag can
			' be empty.
			If optDom0.Checked = True Then
				sAcctType = VB.Left(optDom0.Text, 1)
			Else
				If optDom1.Checked = True Then sAcctType = VB.Left(optDom1.Text, 1)
			End If
			
			If optAcctType0.Checked = True Then
				sAcctType = sAcctType & VB.Left(optAcctType0.Text, 1)
			Else
				If optAcctType1.Checked = True Then
					sAcctType = sAcctType & VB.Left(optAcctType1.Text, 1)
				Else
					If optAcctType2.Checked = True Then sAcctType = sAcctType & VB.Left(optAcctType2.Text, 1)
				End If
			End If
			
			' The node key is the lowercased text, and cmdRemove_Click later uses this key to find
			' the row in the database.
			oNode = tvwAccounts.Nodes.Add(LCase(sKey), sKey)
			oNode.Tag = sAcctType
			tvwAccounts.SelectedNode = oNode
			oNode.Checked = True
			' The check and click handlers are called directly with events built for the new node,
			' so the same follow-up logic runs as when the user acts.
			tvwAccounts_AfterCheck(tvwAccounts, New System.Windows.Forms.TreeViewEventArgs(oNode))
			oNode.EnsureVisible()
			Call tvwAccounts_NodeClick(tvwAccounts, New System.Windows.Forms.TreeNodeMouseClickEventArgs(oNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            oConn = CreateObject("ADODB.Connection")
            ' The row is inserted only if the connection opens; if it does not, the node stays in
            ' the tree without a stored row.
            If OpenConnection(oConn, GObj_DataHandler.DBName("Schedule")) Then
                ' Needs a selected report node in tvwInput; its Name becomes the ReportID of the
                ' row.
                sReportID = tvwInput.SelectedNode.Name
                oCmd = CreateObject("ADODB.Command")
                oCmd.ActiveConnection = oConn
                oCmd.CommandType = 1
                oCmd.CommandText = "insert into tbltCustomList (ReportID,NodeText,NodeTag) values (?,?,?)"
                ' Each parameter size is at least 1, so an empty value such as an empty tag still
                ' gets a valid size.
                oCmd.Parameters.Append(oCmd.CreateParameter("ReportID", 202, 1, Math.Max(1, Len(sReportID)), sReportID))
                oCmd.Parameters.Append(oCmd.CreateParameter("NodeText", 202, 1, Math.Max(1, Len(sKey)), sKey))
                oCmd.Parameters.Append(oCmd.CreateParameter("NodeTag", 202, 1, Math.Max(1, Len(sAcctType)), sAcctType))
                ' adExecuteNoRecords runs the insert without building a recordset.
                oCmd.Execute(, , adExecuteNoRecords)
                oCmd = Nothing
                CloseConnection(oConn)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            ' Clears the inputs and unchecks every option so the next account starts with no tag
            ' letters.
            txtDomName.Text = "" : txtAcctName.Text = "" : optAcctType0.Enabled = True : optDom0.Tag = "" : optDom0.Checked = False : optDom1.Checked = False : optAcctType0.Checked = False : optAcctType1.Checked = False : optAcctType2.Checked = False
        End If
    End Sub

    Private Sub cmdAddFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddFolder.Click
        On Error GoTo L0
        Dim sSharedFolderPath As String
        Dim sMsg As String
        Dim sComputerName As String
        Dim sDomain As String
        Dim sComputerOU As String
        Const sFolderPath As String = ""
        sComputerName = ""
        sDomain = ""
        sComputerOU = ""
        Dim oErrorStackArrayObject As Object = Nothing
        sSharedFolderPath = sFolderPath
        sSharedFolderPath = Trim(txtFolderPath.Text)
        ' One trailing backslash is removed, so "\\srv\share\" becomes "\\srv\share" before
        ' validation and the duplicate check.
        If VB.Right(sSharedFolderPath, 1) = "\" Then
            sSharedFolderPath = Mid(sSharedFolderPath, 1, Len(sSharedFolderPath) - 1)
        End If
        If IsValidUNCPath(sSharedFolderPath) Then
            ' Duplicate paths are rejected before any domain lookup is done.
            If ListItemPresent(lvwFolders, sSharedFolderPath) Then
                MsgBox("The specified share/folder UNC path already exists in the list.", MsgBoxStyle.Exclamation, "SELLETO")
                Exit Sub
            Else
                ' When GB_FullVersion is False, the host must be resolved from the UNC path and
                ' its domain found. An empty domain or a failed lookup stops the add with a
                ' message. If the host name cannot be taken from the path, the check is skipped.
                If mMain.GB_FullVersion = False Then
                    If GetComputerNameFromUncPath(sSharedFolderPath, sComputerName) = True Then
                        If GetComputerDomainName(sComputerName, vbNullString, vbNullString, True, Me.Handle.ToInt32, sDomain, sComputerOU, oErrorStackArrayObject) = True Then
                            If mGlob.ISEmpty(sDomain) = True Then
                                MsgBox("Unable to determine the domain to which the computer belongs.", MsgBoxStyle.Exclamation, "SELLETO")
                                Exit Sub
                            End If
                        Else
                            sMsg = "An unknown error occurred."
                            If (IsNothing(oErrorStackArrayObject) = False) Then
                                ' Uses the first entry of the error stack as the message when the
                                ' lookup returned one; otherwise the generic text stays.
                                sMsg = oErrorStackArrayObject.ErrorStackArray(1)
                                oErrorStackArrayObject = Nothing
                            End If
                            MsgBox("Unable to determine domain name to which the computer belongs." & vbNewLine & ChrW(13) & ChrW(10) & "The following error occurred connecting to " & Trim(sComputerName) & ":" & vbNewLine & sMsg, MsgBoxStyle.Exclamation, "SELLETO")
                            Exit Sub
                        End If
                    End If
                End If
                Call AddSharedFolderToListview(lvwFolders, sSharedFolderPath, colSharedFoldersInfo)
                ' Relies on AddSharedFolderToListview keying the item by the lowercased path; the
                ' new folder is checked straight away.
                lvwFolders.Items.Item(LCase(sSharedFolderPath)).Checked = True
                Call EnableFolderOptionsButtions()
                txtFolderPath.Text = vbNullString
                If Not IsNothing(oErrorStackArrayObject) Then
                    oErrorStackArrayObject = Nothing
                End If
            End If
        Else
            MsgBox("The share/folder UNC path is incorrect.", MsgBoxStyle.Exclamation, "SELLETO")
        End If
        Exit Sub
' Errors are only logged; the user sees no message and the list stays as it was at the failure.
L0:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdAddFolder_Click")
    End Sub
	
	Private Sub InitializeFolderListView(ByRef objFolderListView As System.Windows.Forms.ListView)
		' Sorts the existing items and then sets ascending order so items added later keep the
		' same order.
		objFolderListView.Sort()
		objFolderListView.Sorting = System.Windows.Forms.SortOrder.Ascending
		objFolderListView.LabelEdit = False
		objFolderListView.FullRowSelect = True
		objFolderListView.CheckBoxes = True
		objFolderListView.HideSelection = False
		objFolderListView.View = System.Windows.Forms.View.Details
		objFolderListView.Items.Clear()
		objFolderListView.Columns.Clear()
		objFolderListView.Columns.Add("Folder Path")
		objFolderListView.Columns.Add("Include sub-folders")
		objFolderListView.Columns.Add("Folder level")
		' Widths are set to 60%, 20% and 20% of the list width, converted through twips; a 500
		' pixel list gives about 300, 100 and 100.
		objFolderListView.Columns.Item(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.6)
		objFolderListView.Columns.Item(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.2)
		objFolderListView.Columns.Item(2).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.2)
	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' From step 2 on, closing asks for confirmation, and No is the default button; on step 1
		' the form closes at once.
		If iCurrentStep >= 2 Then
			If (MsgBox("Are you sure you want to close the Built-in Reports Wizard?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SELLETO") = MsgBoxResult.Yes) Then Me.Close()
		Else
            Me.Close()
		End If
	End Sub
	
	Private Sub cmdEditFolderSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditFolderSettings.Click
		If lvwFolders.SelectedItems.Count > 0 Then
			Dim gsharedfolderinfo As SharedFolderInfo
			gsharedfolderinfo = New SharedFolderInfo
			gsharedfolderinfo.SharedFolderName = lvwFolders.SelectedItems.Item(0).Text
			gsharedfolderinfo.IncludeSubFolders = lvwFolders.SelectedItems.Item(0).SubItems(1).Text
			' "All" and "Not Applicable" both map to level 0. Any other text is converted to a
			' number implicitly under Option Strict Off, so a text that is not numeric would raise
			' an error here.
			If lvwFolders.SelectedItems.Item(0).SubItems(2).Text = "All" Or lvwFolders.SelectedItems.Item(0).SubItems(2).Text = "Not Applicable" Then
				gsharedfolderinfo.SubFolderLevel = 0
			Else
				gsharedfolderinfo.SubFolderLevel = lvwFolders.SelectedItems.Item(0).SubItems(2).Text
			End If
			' The collection and list view are passed by reference, so the dialog can change the
			' caller's data directly.
			gsharedfolderinfo.SharedFoldersListCollection = colSharedFoldersInfo
			gsharedfolderinfo.SourceSharedFoldersListview = lvwFolders
			frmFolderOptions.gSharedFolderInfo = gsharedfolderinfo
			' The dialog is modal, so gsharedfolderinfo is released only after it closes.
			frmFolderOptions.ShowDialog()
            gsharedfolderinfo = Nothing
        End If
    End Sub

    Private Sub CmdExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExport.Click
        ReportHeaderName = Trim(txtTitle.Text)
        Call ShowReportViewer(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowExportDialog, "Nothing")
    End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' On the last step the counter goes back only when frSettings and FraDescription are both
		' hidden. Otherwise it stays the same, and the label and ToggleFrames are still refreshed.
		If iCurrentStep = iMaxSteps Then
			If frSettings.Visible = False And FraDescription.Visible = False Then iCurrentStep = iCurrentStep - 1
		Else
			iCurrentStep = iCurrentStep - 1
		End If
		
		lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
		' Going back always re-enables Next and labels it "&Next".
		cmdCancel.Text = "&Next" : cmdCancel.Enabled = True
		ToggleFrames()
		
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error GoTo L0
		Dim sMsg As String
		Dim sComputerOU As String
		Dim sDomain As String
		Dim oErrorStackArrayObject As Object = Nothing
		sDomain = ""
		sComputerOU = ""
		sMsg = ""
		' Checks run only when GB_FullVersion is False: "All" at step 2 is refused outright, and
		' selected hosts or servers must pass validation before the wizard advances.
		If mMain.GB_FullVersion = False Then
			If frServer.Visible Then
				If iCurrentStep = 2 And GetOption() = "All" Then
					Call ShowAppEvalDomainRestrictionMessage()
					Exit Sub
				End If
				If iCurrentStep = 2 And GetOption() = "Selected" Then
					If EnumerateAndValidateHostSelection(tvwDomServers, False) = False Then
						Call ShowAppEvalDomainRestrictionMessage()
						Exit Sub
					End If
				End If
			End If
			If iCurrentStep = 2 Then
				If frUserListServerSelection.Visible Then
					If IsValidHostSelection(tvwUserListServers.SelectedNode) = False Then
						Call ShowAppEvalDomainRestrictionMessage()
						Exit Sub
					End If
				End If
			End If
			' Unlike the checks above, this one applies on any step where the shared-folder server
			' frame is visible.
			If frShareListServerSelection.Visible Then
				If EnumerateAndValidateHostSelection(tvwSharedFolderListServers, False) = False Then
					Call ShowAppEvalDomainRestrictionMessage()
					Exit Sub
				End If
			End If
		End If
		' For a single server, the name must be valid, and when GB_FullVersion is False its domain
		' must also resolve. The wait cursor is reset on every exit.
		If iCurrentStep = 2 And GetOption() = "Single" Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			If IsValidServerName(Trim(txtServerName.Text)) = False Then
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				MsgBox("Please check the server name.", MsgBoxStyle.Information, "SELLETO")
				Exit Sub
			End If
			If mMain.GB_FullVersion = False Then
				If GetComputerDomainName(Trim(txtServerName.Text), vbNullString, vbNullString, True, Me.Handle.ToInt32, sDomain, sComputerOU, oErrorStackArrayObject) = True Then
					If mGlob.ISEmpty(sDomain) = True Then
						System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
						MsgBox("Unable to determine the domain to which the computer belongs.", MsgBoxStyle.Exclamation, "SELLETO")
						Exit Sub
					End If
				Else
					sMsg = "An unknown error occurred."
					If (IsNothing(oErrorStackArrayObject) = False) Then
						' Takes the first entry of the error object as the message, if one was
						' returned; otherwise the generic text is kept.
						sMsg = oErrorStackArrayObject(1)
						oErrorStackArrayObject = Nothing
					End If
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
					MsgBox("Unable to determine domain name to which the computer belongs." & vbNewLine & vbNewLine & "The following error occurred connecting to " & Trim(txtServerName.Text) & ":" & vbNewLine & sMsg, MsgBoxStyle.Exclamation, "SELLETO")
					Exit Sub
				End If
			End If
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End If
		' While the folder path box has focus and holds text, this button adds that folder and
		' stays on the current step.
		If Not Me.ActiveControl Is Nothing Then
			If LCase(Me.ActiveControl.Name) = "txtfolderpath" Then
				If Len(Trim(txtFolderPath.Text)) <> 0 Then
					Call cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
					Exit Sub
				End If
			End If
		End If
		' The step is capped at iMaxSteps: on the last step, the label and frames are refreshed
		' without moving.
		If iCurrentStep < iMaxSteps Then
			iCurrentStep = iCurrentStep + 1
			lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
		End If
		lblInfo.Text = "Step " & iCurrentStep & " of " & iMaxSteps
		cmdOK.Enabled = True
		ToggleFrames()
		Exit Sub
L0:
		Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdCancel_Click")
	End Sub
	
	Private Sub SetActionCaption()
		Dim iSelectedReportNo As Short
		Dim sSelectedReportSht As String
		Dim blnIsAccountReport As Boolean
		' The report number comes from the node name with "Report" removed; for example
		' "Report215" gives 215. On step 1 or with no selection it stays 0, so none of the ranges
		' below match.
		If iCurrentStep > 1 Then
			If Not tvwInput.SelectedNode Is Nothing Then
				sSelectedReportSht = tvwInput.SelectedNode.Name
				iSelectedReportNo = Replace(sSelectedReportSht, "Report", "")
			End If
		End If
		Select Case iCurrentStep
			Case 1
				lblAction.Text = ":  Select Report"
			Case 2
				' Numbers 201 to 299 use the special captions: 221 to 299 get the account wording,
				' and 201 to 220 get the shared-folder wording.
				If iSelectedReportNo > 200 And iSelectedReportNo < 300 Then
					blnIsAccountReport = (iSelectedReportNo > 220)
					If blnIsAccountReport Then
						lblAction.Text = ":  Select a server for Users-list"
					Else
						lblAction.Text = ":  Select server(s) for Shared Folders-list"
					End If
				Else
					lblAction.Text = ":  Select Domain(s)/Server(s)"
				End If
			Case 3
				If iSelectedReportNo > 200 And iSelectedReportNo < 300 Then
					blnIsAccountReport = (iSelectedReportNo > 220)
					If (blnIsAccountReport) Then
						lblAction.Text = ":  Select User/Group Account(s)"
					Else
						lblAction.Text = ": Select Shared Folder(s)"
					End If
				Else
					lblAction.Text = ":  Select Report Criteria"
				End If
			' Steps 4 and 5 change the caption only for numbers 221 to 299; for any other report
			' the label keeps its previous text.
			Case 4
				If iSelectedReportNo > 200 And iSelectedReportNo < 300 Then
					blnIsAccountReport = (iSelectedReportNo > 220)
					If (blnIsAccountReport) Then lblAction.Text = ":  Select server(s) for Shared Folders-list"
				End If
			Case 5
				If iSelectedReportNo > 200 And iSelectedReportNo < 300 Then
					blnIsAccountReport = (iSelectedReportNo > 220)
					If (blnIsAccountReport) Then lblAction.Text = ":  Select Shared Folder(s)"
				End If
		End Select
	End Sub
	
	Private Sub CmdPreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPreview.Click
		Try
            ReportHeaderName = Trim(txtTitle.Text)
            Call ShowReportViewer(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, "Nothing")
        Catch ex As Exception
            ' Failures from the viewer are logged rather than shown, and the form stays open.
            Call WriteToLog(Err.Number, Err.Description, "frmARKBuiltinReport", "cmdPreview_Click")
        End Try
	End Sub
	
	Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
		' The flag is set before ToggleFrames so that call can see a refresh was asked for; focus
		' then moves to the close button.
		mbRefresh = True
		ToggleFrames()
        cmdClose.Focus()
    End Sub
	
	Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
		Dim sKey As String
		Dim sPrevKey As String
		
		If tvwAccounts.SelectedNode Is Nothing Then Exit Sub
		' Nodes with an empty tag are not removed here.
		If tvwAccounts.SelectedNode.Tag = "" Then Exit Sub
		
		sKey = tvwAccounts.SelectedNode.Name
		
		' The neighbour is chosen before removal: the next node, or the previous one if the
		' removed node is last. Selection then moves there, or to nothing when no node is left.
		If tvwAccounts.Nodes.Item(sKey).NextNode Is Nothing Then
			If Not tvwAccounts.Nodes.Item(sKey).PrevNode Is Nothing Then sPrevKey = tvwAccounts.Nodes.Item(sKey).PrevNode.Name
		Else
			sPrevKey = tvwAccounts.Nodes.Item(sKey).NextNode.Name
		End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Deletes only rows for the selected report whose TaskName is null, matching NodeText
        ' without regard to case against the node key.
        Call Zap("tbltCustomList", GObj_DataHandler.DBName("Schedule"), "[ReportID] = " & Quotes(tvwInput.SelectedNode.Name) & " and [TaskName] is null and lcase([NodeText]) = " & LCase(Quotes(sKey)))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        tvwAccounts.Nodes.RemoveByKey(sKey)
        tvwAccounts.SelectedNode = tvwAccounts.Nodes.Item(sPrevKey)
        If Not tvwAccounts.SelectedNode Is Nothing Then Call tvwAccounts_NodeClick(tvwAccounts, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwAccounts.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))

        ' The count is recomputed after removal, and Next stays enabled only while at least one
        ' account remains.
        Call SetCriteria2Count(tvwAccounts)
        cmdCancel.Enabled = (iCriteria2Cnt > 0)
    End Sub

    Private Sub cmdRemoveFolderUNCPath_Click()
        ' If no item has focus, both removals fail silently under Resume Next, and the button
        ' states are still refreshed.
        On Error Resume Next
        colSharedFoldersInfo.Remove(lvwFolders.FocusedItem.Text)
        lvwFolders.Items.RemoveAt(lvwFolders.FocusedItem.Index)
        Call EnableFolderOptionsButtions()
    End Sub

    Private Sub cmdShowAccounts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowAccounts.Click
        Dim sDomainName As String
        ' At least one of user, global group or local group must be ticked before accounts are
        ' listed.
        If chkUser.CheckState = System.Windows.Forms.CheckState.Unchecked And chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked And chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            MsgBox("Select an account type", MsgBoxStyle.Exclamation, "SELLETO")
        Else
            ' Uses only the first host under the DC root of tvwSelected; if that root has no
            ' children, nothing is loaded.
            If tvwSelected.Nodes.Item(DC_NODE).GetNodeCount(False) > 0 Then
                sDomainName = tvwSelected.Nodes.Item(DC_NODE).FirstNode.Text
                ' Keeps the text after the first backslash, so "HOST\DOM" becomes "DOM"; text with
                ' no backslash is used as it is.
                If InStr(sDomainName, "\") <> 0 Then
                    sDomainName = Mid(sDomainName, InStr(sDomainName, "\") + 1)
                End If
                Call LoadAvailableAccountsToListView(lvwAccountsList, sDomainName, GObj_DataHandler.DBName("Enumerator"))
            End If
        End If
    End Sub

End Class
