' Browses a registry key on a chosen domain or server and shows the results in a grid, with the
' loading done by ReportController. The key combo is also a recent-key list. FillRegistryKey loads
' it from tblRegKeyHistory in the Favorites database at load, AddRecentKey keeps it at ten entries
' with each item's data holding a root index, and RegistryRecentKey writes it back when the form
' closes. cmdOK_Click validates the tree and key, copies domain and host into
' SharedState.GObj_DataHandler, records the key in tblUsefulKeys, and then runs the tab-click path
' that asks ReportController to load the node. Most selection changes call ResetGrid so that stale
' columns and query text are cleared before the next load.
Imports SELLETO
Imports SELLETOCommon

Namespace Global.AdminConsole
Partial Friend Class RegistryForm
	Inherits System.Windows.Forms.Form
	Private Const CtlDescriptionMargin As Short = 10
	''' <summary>
	''' Holds PannelRes.Left as captured at load. It is passed to ReportController.SetWidth on load,
	''' on tab selection and on each tab click, so the panel width returns to that position.
	''' </summary>
	Public GSin_OldPannelPosition As Single 'To store pannel position
	''' <summary>
	''' Set to Now early in Load, then overwritten with ReportController.TreeLastRefreshed once the
	''' domain tree has been filled.
	''' </summary>
	Public GDt_TreeLastRefresh As DateTime
	Public m_DisplayType As String
	''' <summary>
	''' Holds the text of the last clicked tree node. Starts empty at load, so the first click
	''' always resets the grid.
	''' </summary>
	Private GStr_SelTreeElement As String
	''' <summary>
	''' Category name handed to ReportController for activation, data-handler setup and tab
	''' selection; ResourceCategoryName exposes it read-only.
	''' </summary>
	Private Const Cstr_STRRESCATEGORY As String = "Registrys"
	Private GStr_ScanProfileName As String
	''' <summary>
	''' Stays False until Load sets it, so Resize and picBack_Resize ignore layout events raised
	''' before the form has loaded.
	''' </summary>
	Private GBln_EventsEnabled As Boolean
	Private GStr_ReportHeaderName As String
	''' <summary>
	''' Cleared by ResetGrid(True) and by every tree node click.
	''' </summary>
	Private GStr_ReportViewerSQLQuery As String
	Private GStr_ReportDBName As String
	Private bGStr_SelTabNameFromAP As String
	'to get the report status of the selected report
	Private _ReportStatus As String
	Private _ReportDate As String

    ''' <summary>
    ''' Within this form, ReportDate and ReportStatus are read only by tabMode_Click, which passes
    ''' them to ReportController.NodeClicked.
    ''' </summary>
    Public Property ReportStatus() As String
		Get
			Return _ReportStatus
		End Get
		Set(ByVal value As String)
			_ReportStatus = value
		End Set
	End Property
    Public Property ReportDate() As String
		Get
			Return _ReportDate
		End Get
		Set(ByVal value As String)
			_ReportDate = value
		End Set
	End Property
    'for tab selection from Action pane
    Public Property SelectedTabNameFromAP() As String
        Get
            SelectedTabNameFromAP = bGStr_SelTabNameFromAP
        End Get
        Set(ByVal Value As String)
            bGStr_SelTabNameFromAP = Value
        End Set
    End Property

	Public Property ReportHeaderName() As String
		Get
			ReportHeaderName = GStr_ReportHeaderName
		End Get
		Set(ByVal Value As String)
			GStr_ReportHeaderName = Value
		End Set
	End Property

	Public Property ReportViewerSQLQuery() As String
		Get
			ReportViewerSQLQuery = GStr_ReportViewerSQLQuery
		End Get
		Set(ByVal Value As String)
			GStr_ReportViewerSQLQuery = Value
		End Set
	End Property

	Public Property ReportDBName() As String
		Get
			ReportDBName = GStr_ReportDBName
		End Get
		Set(ByVal Value As String)
			GStr_ReportDBName = Value
		End Set
	End Property

	Public Property ScanProfileName() As String
		Get
			'  returns the value of ScanProfile
			ScanProfileName = GStr_ScanProfileName
		End Get
		Set(ByVal Value As String)
			GStr_ScanProfileName = Value
		End Set
	End Property
	Public ReadOnly Property ResourceCategoryName() As String
		Get
			ResourceCategoryName = Cstr_STRRESCATEGORY
		End Get
	End Property
	''' <summary>
	''' Holds the Tag of whichever option button was last checked, as set in
	''' optValue_CheckedChanged.
	''' </summary>
	Public Property DisplayType() As String
		Get
			DisplayType = m_DisplayType
		End Get
		Set(ByVal Val As String)
			m_DisplayType = Val
		End Set
	End Property

	''' <summary>
	''' When TabChange is True, this drops all grid columns, shows the grid, hides the description
	''' frame and clears the stored query. When it is False nothing happens, so the ResetGrid(False)
	''' call at the end of cmdOK_Click leaves the grid as loaded.
	''' </summary>
	Private Sub ResetGrid(ByRef TabChange As Boolean)
		If TabChange Then
			ResultsGrid.ColumnCount = 0
			ResultsGrid.Visible = True
			FraDescription.Visible = False
			GStr_ReportViewerSQLQuery = ""
		End If
	End Sub

	''' <summary>
	''' A tree node passes only in two cases: a domain node, with an empty Name and image key
	''' "computers", or a server node, with a non-empty Name and image key "greencomputer". No
	''' selection returns False without a message. With SearchKey False, the key text is not checked
	''' at all. An empty key is rejected only while optValue0 is checked. A key such as "\Software"
	''' is always rejected here because of its leading backslash.
	''' </summary>
	Private Function CheckForValidation(Optional ByRef SearchKey As Boolean = True) As Boolean
		'used to make sure that you have selected a key later
		CheckForValidation = False
		With tvwEnterprise
			If .SelectedNode Is Nothing Then
				Exit Function
			ElseIf ((.SelectedNode.Name = "") And (.SelectedNode.ImageKey <> "computers")) Then
				MsgBox("Please select a Domain/Server to browse the registry.", MsgBoxStyle.Information, "SELLETO")
				Exit Function
			ElseIf ((.SelectedNode.Name <> "") And (.SelectedNode.ImageKey <> "greencomputer")) Then
				MsgBox("Please select a Domain/Server to browse the registry.", MsgBoxStyle.Information, "SELLETO")
				Exit Function
			End If
		End With
		If SearchKey Then
			If Len(Trim(cmbkey.Text)) = 0 And optValue0.Checked = True Then
				MsgBox("Key cannot be empty", MsgBoxStyle.Information, "SELLETO")
				Exit Function
			ElseIf Microsoft.VisualBasic.Left(Trim(cmbkey.Text), 1) = "\" Then
				MsgBox("Invalid '\' character at the beginning of key", MsgBoxStyle.Information, "SELLETO")
				Exit Function
			End If
		End If
		CheckForValidation = True
	End Function

	''' <summary>
	''' Scans the combo for an item with the same text. If one is found, the list is left unchanged,
	''' so that entry neither moves to the top nor gets its root index updated. Otherwise the key is
	''' inserted at index 0, with CmbRoot's index as item data. With ten items already present, the
	''' insert makes eleven and index 10, the oldest, is removed.
	''' </summary>
	Private Sub AddRecentKey()
		Dim loopid As Short
		'To add recent routines to combo box
		For loopid = 0 To cmbkey.Items.Count - 1
			If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(cmbkey, loopid) = cmbkey.Text Then
				Exit Sub
			End If
		Next loopid
		cmbkey.Items.Insert(0, New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(cmbkey.Text, CmbRoot.SelectedIndex))
		If cmbkey.Items.Count > 10 Then
			cmbkey.Items.RemoveAt(10)
		End If
	End Sub

	''' <summary>
	''' Picking a recent key restores the root index stored with it. Changing CmbRoot this way can
	''' also raise CmbRoot_SelectedIndexChanged, which resets the grid again.
	''' </summary>
	Private Sub cmbkey_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbkey.SelectedIndexChanged
        ResetGrid(True)
		CmbRoot.SelectedIndex = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(cmbkey, cmbkey.SelectedIndex)
	End Sub

	Private Sub CmbRoot_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbRoot.SelectedIndexChanged
		ResetGrid(True)
	End Sub

	''' <summary>
	''' Checks only the tree selection, not the key text. Setting the My.Forms default instance to
	''' Nothing afterwards disposes the dialog, so the next Browse builds a fresh one.
	''' </summary>
	Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
		If CheckForValidation(False) = False Then Exit Sub
		My.Forms.frmBrowseRegistry.ShowDialog()
		My.Forms.frmBrowseRegistry = Nothing
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		If CheckForValidation = False Then Exit Sub
		If tabMode.SelectedTab Is Nothing Then
			tabMode.SelectedTab = tabMode.TabPages(0)
		End If
		' The tab caption becomes the root text, a backslash and the trimmed key; for example,
		' root "R" and key " A\B " give "R\A\B".
		tabMode.SelectedTab.Text = CmbRoot.Text & "\" & Trim(cmbkey.Text)

		' A domain node puts its text into GStr_Domain and clears the host. For a server node, the
		' host is the node text after its first backslash, or the whole text if there is none. The
		' domain comes from the Name, taking the characters from position 2 up to the first
		' backslash: Name "xCORP\SRV1" gives Mid(Name, 2, 4) = "CORP". The Name must contain a
		' backslash at position 2 or later, or Mid throws.
		With tvwEnterprise
			If (.SelectedNode.Name = "" And .SelectedNode.ImageKey = "computers") Then
				SharedState.GObj_DataHandler.GStr_Domain = .SelectedNode.Text
				SharedState.GObj_DataHandler.GStr_Host = ""
			ElseIf .SelectedNode.ImageKey = "greencomputer" Then
				SharedState.GObj_DataHandler.GStr_Host = IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1))
				SharedState.GObj_DataHandler.GStr_Domain = Mid(.SelectedNode.Name, 2, InStr(.SelectedNode.Name, "\") - 2)
			Else
				Exit Sub
			End If
		End With
		' The key is recorded in the recent list and in tblUsefulKeys before the tab-click path
		' loads data. tabMode_Click runs CheckForValidation again, and it passes with the same
		' inputs.
		AddRecentKey()
		RegistryFavorites()
		tabMode_Click(tabMode, New System.EventArgs())
		ResetGrid(False)
	End Sub

	''' <summary>
	''' Looks up the full "root\key" string in tblUsefulKeys, quoted by ReportController.Quotes, and
	''' adds a row only when none matches. Pressing OK on the same key again therefore adds no
	''' duplicate. The recordset is closed before the connection it depends on.
	''' </summary>
	Private Sub RegistryFavorites()
		Dim Con As Object ' To work with registry favoraites
		Dim RS As Object
		Con = CreateObject("ADODB.Connection")
		RS = CreateObject("ADODB.Recordset")

		mGlob.OpenConnection(Con, SharedState.GObj_DataHandler.DbName("Favorites"))
		mGlob.OpenRecordSet(RS, "Select * from tblUsefulKeys where [Key Name] = " & ReportController.Quotes(CmbRoot.Text & "\" & Trim(cmbkey.Text)), Con, mGlob.CursorTypeEnum.adOpenDynamic, mGlob.LockTypeEnum.adLockPessimistic, mGlob.CursorLocationEnum.adUseClient)

		If RS.EOF Then
			RS.AddNew()
			RS("Key Name") = CmbRoot.Text & "\" & Trim(cmbkey.Text)
			RS.Update()
		End If
		Call mGlob.CloseRecordset(RS, True)
		Call mGlob.CloseConnection(Con)
	End Sub

	''' <summary>
	''' Runs on every activation and re-registers this form with ReportController. It refreshes the
	''' toolbar state for the current resource and re-enables the MDI tree-view menu item.
	''' </summary>
	Private Sub frmRegistry_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		ReportController.FormActivate(Me, Cstr_STRRESCATEGORY)
		ReportController.InvalidateReportToolBar(SharedState.GObj_DataHandler.GStr_Resource, tbrTools, False, ResultsGrid)
		My.Forms.mdiARK.MnuViewTree.Enabled = True
	End Sub

	Private Sub frmRegistry_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' KeyData holds the modifier keys above the low 16 bits; dividing by &H10000 moves them
		' down into Shift.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Enter And (txtFind.Focused) Then
			ReportController.SearchData(txtFind.Text.Trim, ResultsGrid)
		End If
		' &H74 equals Keys.F5, so F5 refreshes through ReportController with no source control.
		If KeyCode = &H74 Then
			ReportController.RefreshData(KeyCode, RefreshSources.RefreshSource.SourceControlNothing)
		End If
    End Sub

    ''' <summary>
    ''' Order matters in this handler. Checking optValue0 raises optValue_CheckedChanged, which sets
    ''' DisplayType and resets the grid before the permission combo is disabled. SetDataHandler and
    ''' CheckDb run before the fills that read SharedState.GObj_DataHandler. FillRegistryRoot must
    ''' run before FillRegistryKey, because the latter sets CmbRoot.SelectedIndex from a stored
    ''' index and needs the root items present.
    ''' </summary>
    Private Sub frmRegistry_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        GBln_EventsEnabled = True
        Me.tabMode.ItemSize = New System.Drawing.Size(Me.tabMode.ItemSize.Width, Me.picBack.Top + Me.picBack.Height)
        GStr_SelTreeElement = ""
        optValue0.Checked = True
        cmbPermType.Enabled = False
        cmbPermType.SelectedIndex = 0
        ReportController.InitializeDataGridView(ResultsGrid, False)
        GDt_TreeLastRefresh = Now

        ReportController.SetDataHandler(Me, Cstr_STRRESCATEGORY)
        SharedState.GObj_DataHandler.CheckDb(".")

        Dim bBmp As Bitmap
        bBmp = CType(My.Forms.mdiARK.ImgToolBar.Images("registry"), Bitmap)
        GSin_OldPannelPosition = PannelRes.Left
        ' Appends "T" to the form's Tag only if it is not already there, so the marker appears
        ' once.
        If InStr(Tag, "T") = 0 Then
            Tag = Tag & "T"
        End If
        ReportController.SetWidth(Me, GSin_OldPannelPosition)

        ReportController.SetToolBarButtonsImage(tbrTools, My.Forms.mdiARK.img16by16)
        ResultsGrid.ColumnCount = 0
        FillRegistryRoot()
        FillRegistryKey()
        ReportController.FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)
        GDt_TreeLastRefresh = ReportController.TreeLastRefreshed
        SetTabToSelectedResource()
        ReportController.GI_ActiveWindows = ReportController.GI_ActiveWindows + 1
        If My.Forms.mdiARK.tmrAction.Enabled = True Then
            ' The form takes five sixths of the MDI client width, plus the action pane width less
            ' tbAction and 3 when the action timer runs. For example, a width of 1200 gives 1000.
            Me.Width = Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6) + My.Forms.mdiARK.fraActionPane.Width - My.Forms.mdiARK.tbAction.Width - 3
        Else
            ' The height becomes two thirds of the MDI client height; for example, 900 gives 600.
            Me.Width = Me.Parent.DisplayRectangle.Width - (Me.Parent.DisplayRectangle.Width / 6)
        End If
        Me.Height = Me.Parent.DisplayRectangle.Height - (Me.Parent.DisplayRectangle.Height / 3)

        ' Widens the form if needed, so that the form stays at least 3 pixels wider than cmdOK's
        ' right edge.
        If Me.Width < (Me.cmdOK.Left + Me.cmdOK.Width) + 3 Then
            Me.Width = (Me.cmdOK.Left + Me.cmdOK.Width) + 3
        End If

        ReportController.SetAppliedProfileStatus(ReportController.DomainProfileName, tslStatus)

    End Sub

    ''' <summary>
    ''' Calls ReportController.Zap on tblRegKeyHistory, then writes each combo item with its text
    ''' and root index. SNo is Count minus the position, so three items get 3, 2 and 1.
    ''' FillRegistryKey reads "order by SNo desc" and so restores the same order. An empty combo
    ''' writes no rows.
    ''' </summary>
    Private Sub RegistryRecentKey()
        ReportController.Zap("tblRegKeyHistory", SharedState.GObj_DataHandler.DbName("Favorites"), "")
        Dim loopid As Short
        Dim Con As Object ' To work with registry favoraites
        Dim RS As Object
        Con = CreateObject("ADODB.Connection")
        RS = CreateObject("ADODB.Recordset")
        mGlob.OpenConnection(Con, SharedState.GObj_DataHandler.DbName("Favorites"))
        mGlob.OpenRecordSet(RS, "Select * from tblRegKeyHistory order by SNo desc", Con, mGlob.CursorTypeEnum.adOpenDynamic, mGlob.LockTypeEnum.adLockPessimistic, mGlob.CursorLocationEnum.adUseClient)
        For loopid = 0 To cmbkey.Items.Count - 1
            RS.AddNew()
            RS("SNo") = cmbkey.Items.Count - loopid
            RS("Key Name") = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(cmbkey, loopid)
            RS("Key Root") = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(cmbkey, loopid)
            RS.Update()
        Next loopid
        Call mGlob.CloseRecordset(RS, True)
        Call mGlob.CloseConnection(Con)
    End Sub

	''' <summary>
	''' Rebuilds the key combo from tblRegKeyHistory in descending SNo order, with the root index as
	''' item data. When the table is empty, the combo stays empty and CmbRoot keeps the index
	''' FillRegistryRoot gave it.
	''' </summary>
	Private Sub FillRegistryKey()
        Dim Con As Object ' To work with registry favoraites
		Dim RS As Object
		Con = CreateObject("ADODB.Connection")
		RS = CreateObject("ADODB.Recordset")

		mGlob.OpenConnection(Con, SharedState.GObj_DataHandler.DbName("Favorites"))
		mGlob.OpenRecordSet(RS, "Select * from tblRegKeyHistory order by SNo desc", Con, mGlob.CursorTypeEnum.adOpenDynamic, mGlob.LockTypeEnum.adLockPessimistic, mGlob.CursorLocationEnum.adUseClient)
		cmbkey.Items.Clear()
		Do While Not RS.EOF
			cmbkey.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(RS("key name").Value, RS("Key Root").Value))
			RS.MoveNext()
		Loop
		If cmbkey.Items.Count > 0 Then
			cmbkey.SelectedIndex = 0
			CmbRoot.SelectedIndex = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(cmbkey, cmbkey.SelectedIndex)
		End If
		Call mGlob.CloseRecordset(RS, True)
		Call mGlob.CloseConnection(Con)
	End Sub

	''' <summary>
	''' Closing is cancelled while ReportController.Processing is True. The process cleanup below
	''' runs only when the close goes ahead.
	''' </summary>
	Private Sub frmRegistry_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		If ReportController.Processing = True Then Cancel = True
		eventArgs.Cancel = Cancel
		If eventArgs.Cancel Then Exit Sub
		' Every process with this name is killed when the form closes.
		Dim processes As Process() = Process.GetProcessesByName("RegistryKeyEnumeration")
		Dim p As Process
		For Each p In processes
			p.Kill()
		Next p
	End Sub

	''' <summary>
	''' Adds every element of a copy of RegRootKeys to CmbRoot and selects the first one. Setting
	''' SelectedIndex to 0 needs at least one element. The combo is not cleared first; within this
	''' form only Load calls this.
	''' </summary>
	Private Sub FillRegistryRoot()
		Dim TmpArr_1() As String
		Dim intLoop As Short
		TmpArr_1 = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(SharedState.GObj_DataHandler.RegRootKeys)
		For intLoop = 0 To UBound(TmpArr_1)
			CmbRoot.Items.Add(TmpArr_1(intLoop))
		Next intLoop
		CmbRoot.SelectedIndex = 0
		TmpArr_1 = Nothing
	End Sub

	Private Sub frmRegistry_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		If GBln_EventsEnabled = True Then
			ReportController.ResizeWindow(Me)
		End If
	End Sub

	''' <summary>
	''' Runs only after a close that was not cancelled. It saves the recent-key list to the database
	''' before ReportController.FormUnLoad.
	''' </summary>
	Private Sub frmRegistry_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		RegistryRecentKey()
		ReportController.FormUnLoad()
	End Sub

	Private Sub FraBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	End Sub
	Private Sub FraDescription_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	End Sub

	''' <summary>
	''' Converts FraBack.Left from pixels to twips, adds vLeft, and passes the sum to SetWidth.
	''' vCtlLine and vTop do not affect the result.
	''' </summary>
	Private Sub LineUp_Renamed(ByRef vCtlLine As System.Windows.Forms.Control, ByRef vLeft As Single, ByRef vTop As Single)
		ReportController.SetWidth(Me, Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(FraBack.Left) + vLeft)
	End Sub

	''' <summary>
	''' The option is identified by its TabIndex: 5, 6 and 13 map to optValue0, optValue1 and
	''' optValue2. Changing the tab order in the designer would therefore break this mapping. The
	''' permission combo is enabled, with a window-coloured background, only for TabIndex 6.
	''' Handling only the Checked event means each switch resets the grid once.
	''' </summary>
	Private Sub optValue_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optValue0.CheckedChanged, optValue1.CheckedChanged, optValue2.CheckedChanged
		Dim Index As Short
		With eventSender
			If .Checked Then
				Index = .TabIndex
				Select Case Index
					Case 5
						DisplayType = optValue0.Tag
					Case 6
						DisplayType = optValue1.Tag
					Case 13
						DisplayType = optValue2.Tag
				End Select
                cmbPermType.Enabled = (Index = 6)
                cmbPermType.BackColor = IIf(Index = 6, System.Drawing.SystemColors.Window, System.Drawing.SystemColors.Control)
				ResetGrid(True)
			End If
		End With
	End Sub

	Private Sub picBack_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles picBack.Resize
		If Not GBln_EventsEnabled Then
			Exit Sub
		End If
        ' Both cmdOK and cmdBrowse are placed with their right edge 6 pixels inside picBack, and
        ' cmdOK never moves left of optValue2's right edge plus 6. cmbkey then stretches to 3
        ' pixels before cmdBrowse. For example, width 600, cmdBrowse width 25 and cmbkey.Left 100
        ' give cmdBrowse.Left 569 and cmbkey.Width 466.
        If picBack.Width - cmdBrowse.Width + ((cmdOK.Width) * 1) + 13 > cmbkey.Left + 20 Then
			cmdOK.Left = picBack.Width - (cmdOK.Width + 0 * 1) - 6

            If cmdOK.Left <= (optValue2.Left + optValue2.Width + 6) Then
                cmdOK.Left = (optValue2.Left + optValue2.Width + 6)
            End If
			cmdBrowse.Left = picBack.Width - (cmdBrowse.Width + 0 * cmdOK.Width + 6)
			cmbkey.Width = cmdBrowse.Left - cmbkey.Left - 3
        End If

	End Sub

	''' <summary>
	''' Performs the same tab selection and width restore as tabMode_Click, but without validating
	''' or loading any data.
	''' </summary>
	Private Sub SetTabToSelectedResource()
		ReportController.SetTabSel(Me, Cstr_STRRESCATEGORY, False)
		ReportController.SetWidth(Me, GSin_OldPannelPosition)
	End Sub

	''' <summary>
	''' Validation with key checks runs after the tab and width are restored. Clicking a tab while
	''' the tree or key is invalid therefore shows the same message boxes as OK.
	''' </summary>
	Private Sub tabMode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabMode.Click
		ReportController.SetTabSel(Me, Cstr_STRRESCATEGORY, False)
		ReportController.SetWidth(Me, GSin_OldPannelPosition)
		If CheckForValidation(True) = False Then Exit Sub
        If Not ReferenceEquals(tvwEnterprise.SelectedNode, Nothing) Then ReportController.NodeClicked(Me, False, ReportDate, ReportStatus, False)
    End Sub

	Private Sub LineLeft_Renamed(ByRef vCtlLine As System.Windows.Forms.Control, ByRef vLeft As Single, ByRef vTop As Single)
		ReportController.SetWidth(Me, Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(FraBack.Left) + vLeft)
	End Sub

	Private Sub LineDown_Renamed(ByRef vCtlLine As System.Windows.Forms.Control, ByRef vSize As Single, ByRef vLeft As Single)
		ReportController.SetWidth(Me, Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(tvwEnterprise.Left) + vSize)
	End Sub

	''' <summary>
	''' A right click focuses the tree, tells ReportController the menu is for "Tv", attaches the
	''' shared MDI context menu and shows it at the pointer.
	''' </summary>
	Private Sub tvwEnterprise_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
			tvwEnterprise.Focus()
			ReportController.SetMenuFor("Tv", 0, 0)
			tvwEnterprise.ContextMenuStrip = My.Forms.mdiARK.mnuContextMenu
			tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New System.Drawing.Point(eventArgs.X, eventArgs.Y))
		End If
	End Sub

	Private Sub tvwEnterprise_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
		Dim Node As TreeNode = e.Node
		' Nodes with the "net" image key are not expanded into computers.
		If Node.ImageKey = "net" Then Exit Sub
        ' Servers are searched only when the first child carries the "torch" image key. The status
        ' text is set before the fill, DoEvents lets the UI repaint, and the text is then cleared.
        If Node.FirstNode.ImageKey = "torch" Then
            My.Forms.mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."
            ReportController.FillTreeWithComputers(tvwEnterprise, Node, True, "greencomputer", "", True)
            Application.DoEvents()
            My.Forms.mdiARK.msg.Text = ""
		End If
	End Sub
	''' <summary>
	''' A collapse is handled as a click on the collapsed node with no mouse button. It selects that
	''' node and may reset the grid.
	''' </summary>
	Private Sub tvwEnterprise_AfterCollapse(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwEnterprise.AfterCollapse
		Dim Node As TreeNode = e.Node
		tvwEnterprise_NodeMouseClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(Node, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
	End Sub

	Private Sub tvwEnterprise_NodeMouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
		Dim Node As TreeNode = eventArgs.Node
		' The comparison uses node text, so clicking another node that has the same text does not
		' reset the grid.
		If GStr_SelTreeElement <> Node.Text Then
			GStr_SelTreeElement = Node.Text
			ResetGrid(True)
		End If
		tvwEnterprise.SelectedNode = Node
		ReportController.SetNodeSel(Node)
		GStr_ReportViewerSQLQuery = ""
	End Sub


	''' <summary>
	''' Dispatches on the clicked item's Name, so the numbered buttons and favorites match no case
	''' and do nothing. Any error is logged through mGlob.WriteToLog with this form and handler
	''' name, and the handler then exits.
	''' </summary>
	Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles refreshex.Click, _tbrTools_Button2.Click, preview.Click, _tbrTools_Button4.Click, print.Click, _tbrTools_Button6.Click, [export].Click, _tbrTools_Button8.Click, filter.Click, _tbrTools_Button10.Click, customize.Click, _tbrTools_Button12.Click, exportplus.Click, _tbrTools_Button14.Click, printplus.Click, _tbrTools_Button16.Click, favorites.Click, email.Click
		Dim Cancel As Boolean
		Dim Button As ToolStripItem = CType(eventSender, ToolStripItem)
		On Error GoTo ErrorHandler
		Dim GStr_Domain As String = String.Empty
		Dim GStr_Host As String = String.Empty
		Select Case Button.Name
			Case "refreshex"
				ReportController.DisableToolBarIcons(SharedState.GObj_DataHandler.GStr_Resource, tbrTools, False)
				' Focus moves to the key combo if it is usable, otherwise to the tree. The F5
				' refresh runs only when one of them took focus. The toolbar stays disabled until
				' the refresh returns.
				If (cmbkey.Visible = True And cmbkey.Enabled = True) Then
					cmbkey.Focus()
					Cancel = True
				ElseIf (tvwEnterprise.Visible = True And tvwEnterprise.Enabled = True) Then
					tvwEnterprise.Focus()
					Cancel = True
				End If
				If Cancel = True Then
					ReportController.RefreshData(&H74, RefreshSources.RefreshSource.SourceControlNothing)
				End If
				ReportController.DisableToolBarIcons(SharedState.GObj_DataHandler.GStr_Resource, tbrTools, True)
			Case "export"
				ReportController.GetDomainHost(tvwEnterprise, SharedState.GObj_DataHandler.GStr_Resource, GStr_Domain, GStr_Host)
			Case "preview", "print"
			Case "filter"
				' The filter dialog is shown modally with this form as owner, and its default
				' instance is disposed afterwards; the custom-view form below is not disposed.
				My.Forms.frmFilter.ShowDialog(Me)
                My.Forms.frmFilter = Nothing
			Case "customize"
				My.Forms.frmCustomView.ShowDialog()
			Case "email"
				ReportController.GetDomainHost(tvwEnterprise, SharedState.GObj_DataHandler.GStr_Resource, GStr_Domain, GStr_Host)
		End Select
ExitHandler:
		Exit Sub
ErrorHandler:
		mGlob.WriteToLog(Err().Number, Err().Description, "frmRegistry", "tbrTools_ButtonClick")
		Resume ExitHandler
	End Sub


	Private Sub ResultsGrid_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles ResultsGrid.CellPainting

        ' Runs for every painted cell. It lets ReportController merge the selected row, keyed on
        ' column 0, and keeps the last column filling the remaining width with at least 100
        ' pixels.
        ReportController.MergeSelectedRow(CType(sender, DataGridView), 0, e)
        ResultsGrid.Columns(ResultsGrid.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ResultsGrid.Columns(ResultsGrid.Columns.Count - 1).MinimumWidth = 100
    End Sub

	Private Sub ResultsGrid_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ResultsGrid.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ResultsGrid.Focus()
            ' Tells ReportController the menu is for "Grid" before the shared MDI context menu is
            ' attached and shown at the pointer.
            ReportController.SetMenuFor("Grid", 0, 0)
            ResultsGrid.ContextMenuStrip = My.Forms.mdiARK.mnuContextMenu
            ResultsGrid.ContextMenuStrip.Show(ResultsGrid, New System.Drawing.Point(e.X, e.Y))
            ResultsGrid.ContextMenuStrip.Close()
        End If
    End Sub
    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter on the tree is treated as a left click on the selected node.
            tvwEnterprise_NodeMouseClick(sender, New TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, MouseButtons.Left, 1, 0, 0))
        End If
    End Sub
    Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
		' Runs the same trimmed search as pressing Enter in txtFind.
		ReportController.SearchData(txtFind.Text.Trim, ResultsGrid)
	End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ClearDomainProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyProfileMenuItem.Click
        Dim strProfileName As String = String.Empty
        ' The ApplyProfileMenuItem click writes an empty profile name to the status label.
        ReportController.SetAppliedProfileStatus(strProfileName, tslStatus)
    End Sub

    Private Sub ClearProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearProfileMenuItem.Click
        ' Clears the domain profile through ReportController, then blanks the status label.
        ReportController.ClearDomainProfile(False)
        ReportController.SetAppliedProfileStatus("", tslStatus)
    End Sub

    Private Sub tsbRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRefresh.Click
        ' Sends the F5 key code with the tree view as source, whereas F5 on the form sends
        ' SourceControlNothing.
        ReportController.RefreshData(&H74, RefreshSources.RefreshSource.SourceControlTreeView)
    End Sub
End Class
End Namespace
