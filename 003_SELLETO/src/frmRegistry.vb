' A window for browsing the registry of a domain or server picked from a network tree, using a
' chosen root, key and display option. Validation in ProceedToCollect gates the OK, Browse and
' tab-click paths, and cmdOK_Click then stores the domain and host on mMain.GObj_DataHandler
' before tabMode_ClickEvent hands off to NodeClicked. Recently used keys live in cmbkey, each item
' carrying its root's CmbRoot index as item data; they are read from tblRegKeyHistory on load and
' written back on close. Any change of root, key, host or display option goes through
' SetNewReport, which empties the grid and the stored report query. Load fills CmbRoot before
' reading history, because reading history sets CmbRoot.SelectedIndex from stored indices.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmRegistry
	Inherits System.Windows.Forms.Form
	
	'---------------------------------------------------------------------------------------
	' Module    	: frmRegistry
	' DateTime  	: 2/1/2006 14:59
	' Purpose   	: Shows regitry keys
	'---------------------------------------------------------------------------------------
	'variable declarations
	'constants declarations
	Const MAX_REG_ENTRIES As Short = 10
	
	'Footstep
	Public GSin_OldPannelPosition As Single
	
	'Declare last time the report was refreshed
	Public GDt_TreeLastRefresh As Date
	
	'radio type
	Public m_DisplayType As String
	
	''' <summary>
	''' Text of the last clicked tree node; only a change of text clears the current results in
	''' tvwEnterprise_NodeClick.
	''' </summary>
	Private mstrPrevHost As String
	''' <summary>
	''' Category passed to FormActivate, SetDataHandler and SetTabSel, and exposed read-only through
	''' ResourceCategoryName.
	''' </summary>
	Private Const RESOURCE_CATEGORY_NAME As String = "Registrys"
	
	Private mstrSelectedTabNameFromAP As String
	Private mstrReportHeaderName As String
	''' <summary>
	''' Query handed to the report viewer and email routines; emptied by SetNewReport and by every
	''' node click.
	''' </summary>
	Private mstrReportViewerSQLQuery As String
	Private mstrReportDBName As String
	Private mstrScanProfileName As String
    ''' <summary>
    ''' Set first thing in Load, so the Resize handlers do no layout work while the designer is
    ''' still creating controls.
    ''' </summary>
    Private blnFormInitialized As Boolean  'variables to keep focus in Resize event.

    Public Property SelectedTabNameFromAP() As String
        Get
            SelectedTabNameFromAP = mstrSelectedTabNameFromAP
        End Get
        Set(ByVal Value As String)
            mstrSelectedTabNameFromAP = Value
        End Set
    End Property
    Public Property ReportHeaderName() As String
        Get
            ReportHeaderName = mstrReportHeaderName
        End Get
        Set(ByVal Value As String)
            mstrReportHeaderName = Value
        End Set
    End Property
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
	Public Property ScanProfileName() As String
		'----- Purpose : property to store selected Scan profile
		Get
			ScanProfileName = mstrScanProfileName
		End Get
		Set(ByVal Value As String)
			mstrScanProfileName = Value
		End Set
	End Property
	Public ReadOnly Property ResourceCategoryName() As String
		'----- Purpose : returns the resource category for the report
		Get
			ResourceCategoryName = RESOURCE_CATEGORY_NAME
		End Get
	End Property
    ''' <summary>
    ''' Holds the Tag of whichever option button was last checked, set in optValue_CheckedChanged.
    ''' </summary>
    Public Property DisplayType() As String
        Get
            DisplayType = m_DisplayType
        End Get
        Set(ByVal Value As String)
            m_DisplayType = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when passed False. Otherwise, setting ColumnCount to 0 drops all grid columns
    ''' and rows, the grid is shown in place of the description frame, and the stale query is
    ''' removed.
    ''' </summary>
    Private Sub SetNewReport(ByRef blnNewReport As Boolean)
        '---------------------------------------------------------------------------------------
        ' Procedure : SetNewReport
        ' DateTime  : 2/22/2006 14:23
        ' Purpose   : clearing results for new report
        '---------------------------------------------------------------------------------------
        If Not blnNewReport Then Exit Sub
        Grd1.ColumnCount = 0
        Grd1.Visible = True
        FraDescription.Visible = False
        mstrReportViewerSQLQuery = ""
    End Sub

    ''' <summary>
    ''' Returns False with no message when no tree node is selected. An unnamed node passes only
    ''' with the "computers" image, and a named node only with the "greencomputer" image. When
    ''' BlnChkKeyCombo is True the key text is checked as well; Browse passes False so only the node
    ''' is checked.
    ''' </summary>
    Private Function ProceedToCollect(Optional ByRef BlnChkKeyCombo As Boolean = True) As Boolean
        With tvwEnterprise
            If .SelectedNode Is Nothing Then Exit Function
            If .SelectedNode.Name = "" And .SelectedNode.ImageKey <> "computers" Then
                MsgBox("Please select a Domain/Server to browse the registry.", MsgBoxStyle.Information, "SELLETO")
                Exit Function
            ElseIf .SelectedNode.Name <> "" And .SelectedNode.ImageKey <> "greencomputer" Then
                MsgBox("Please select a Domain/Server to browse the registry.", MsgBoxStyle.Information, "SELLETO")
                Exit Function
            End If
        End With
        'variables to check key combination
        If BlnChkKeyCombo Then
            ' An empty or all-space key is refused only while optValue0 is checked; for the other
            ' display options an empty key is allowed.
            If Len(Trim(cmbkey.Text)) = 0 And optValue0.Checked Then
                MsgBox("Key cannot be empty", MsgBoxStyle.Information, "SELLETO")
                Exit Function
            End If
            ' The full path is built as root & "\" & key, so a key such as "\Software" would give
            ' a doubled separator.
            If Microsoft.VisualBasic.Left(Trim(cmbkey.Text), 1) = "\" Then
                MsgBox("Invalid '\' character at the beginning of key", MsgBoxStyle.Information, "SELLETO")
                Exit Function
            End If
        End If
        'validaions over
        'all validations over
        ProceedToCollect = True
    End Function
	''' <summary>
	''' Matching uses only the key text, so the same key under a different root is not added again.
	''' A new key goes to the top with its root index as item data. If there were already ten keys,
	''' the eleventh item at index 10, the oldest, is dropped.
	''' </summary>
	Private Sub CheckKeyList()
		'----- Purpose : adds the key to the list at Index 0 if it is not there yet
		Dim intCtr As Short
		For intCtr = 0 To cmbkey.Items.Count - 1
			If VB6.GetItemString(cmbkey, intCtr) = cmbkey.Text Then Exit Sub
		Next intCtr
		cmbkey.Items.Insert(0, New VB6.ListBoxItem(cmbkey.Text, CmbRoot.SelectedIndex))
		If cmbkey.Items.Count > MAX_REG_ENTRIES Then cmbkey.Items.RemoveAt(MAX_REG_ENTRIES)
    End Sub

    Private Sub cmbkey_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbkey.SelectedIndexChanged
        '----- Purpose : handles selected index changed of key value combo
        SetNewReport(True)
        ' Restores the root that was stored with the chosen history key. Changing CmbRoot also
        ' fires its own handler, which clears the results again.
        CmbRoot.SelectedIndex = VB6.GetItemData(cmbkey, cmbkey.SelectedIndex)
    End Sub
	Private Sub CmbRoot_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbRoot.SelectedIndexChanged
		'----- Purpose : delete existing collection values defined for the roots, proding to new collection
		SetNewReport(True)
	End Sub
	Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
		If Not ProceedToCollect(False) Then Exit Sub
        ' Setting the default instance to Nothing makes the next use of frmBrowseRegistry create a
        ' fresh form.
        frmBrowseRegistry.ShowDialog()
        frmBrowseRegistry = Nothing
	End Sub
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		'----- Purpose : processes for non empty key
		If Not ProceedToCollect() Then Exit Sub
		' The tab caption is used to show the collected path, so a tab is selected first when none
		' is.
		If tabMode.SelectedTab Is Nothing Then
			tabMode.SelectedTab = tabMode.TabPages.Item(0)
		End If
		tabMode.SelectedTab.Text = CmbRoot.Text & "\" & Trim(cmbkey.Text)
		With tvwEnterprise
			' An unnamed "computers" node is a domain: the whole domain is targeted and the host
			' is left empty.
			If .SelectedNode.Name = "" And .SelectedNode.ImageKey = "computers" Then
				mMain.GObj_DataHandler.GStr_Domain = .SelectedNode.Text
				mMain.GObj_DataHandler.gstr_host = ""
			ElseIf .SelectedNode.ImageKey = "greencomputer" Then
				' The host is the node text after its first backslash, or the whole text when
				' there is none; "DOM\HOST" gives "HOST".
				mMain.GObj_DataHandler.gstr_host = IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1))
				' The domain is read from the node Name, starting at its second character and
				' ending before the first backslash; "xDOM\HOST" has its backslash at position 5,
				' so 3 characters give "DOM". The Name must contain a backslash after its first
				' character.
				mMain.GObj_DataHandler.GStr_Domain = Mid(.SelectedNode.Name, 2, InStr(.SelectedNode.Name, "\") - 2)
			Else
				Exit Sub
			End If
		End With
		' Order matters: the history combo and tblUsefulKeys are updated before tabMode_ClickEvent
		' re-validates and starts collection through NodeClicked.
		CheckKeyList()
		AddUsefulKey()
		tabMode_ClickEvent(tabMode, New System.EventArgs())
		SetNewReport(False)
	End Sub
	''' <summary>
	''' Uses late-bound ADO objects on the Favorites database. The full root\key path is added to
	''' tblUsefulKeys only when no row with that Key Name exists, so repeated OK clicks do not add
	''' duplicates.
	''' </summary>
	Private Sub AddUsefulKey()
		Dim cnNew As Object
		Dim rsKeys As Object
		cnNew = CreateObject("ADODB.Connection")
		rsKeys = CreateObject("ADODB.Recordset")
		Call OpenConnection(cnNew, mMain.GObj_DataHandler.DBName("Favorites"))
		Call OpenRecordSet(rsKeys, "Select * from tblUsefulKeys where [Key Name] = " & Quotes(CmbRoot.Text & "\" & Trim(cmbkey.Text)), cnNew, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		If rsKeys.EOF Then
			rsKeys.AddNew()
			rsKeys("Key Name") = CmbRoot.Text & "\" & Trim(cmbkey.Text)
			rsKeys.Update()
		End If
		CloseRecordset(rsKeys, True)
		CloseConnection(cnNew)
	End Sub
	Private Sub frmRegistry_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        '----- Purpose : enable / disable resource taskbar icons at form activate
        FormActivate(Me, RESOURCE_CATEGORY_NAME)
        ' Refreshes the toolbar state for the current resource and the grid each time the window
        ' becomes active.
        InvalidateReportToolBar(mMain.GObj_DataHandler.gstr_resource, tbrTools, False, Grd1)
        mdiARK.MnuViewTree.Enabled = True
	End Sub
	Private Sub frmRegistry_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Select Case KeyCode
			' Enter searches the grid only while the find box has focus; elsewhere it does nothing
			' here.
			Case 13 'Code for VK_RETURN
				If txtFind.Focused Then
					Call SearchData(txtFind.Text.Trim, Grd1)
				End If
			Case System.Windows.Forms.Keys.F5
                ' F5 goes through the same RefreshData call that the refresh toolbar button uses.
                RefreshData(KeyCode, SourceControlEnum.SourceControlNothing)
		End Select
	End Sub
	
	Private Sub frmRegistry_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        blnFormInitialized = True
        ' Makes the tab headers tall enough to reach the bottom of picBack.
        tabMode.ItemSize = New System.Drawing.Size(tabMode.ItemSize.Width, picBack.Top + picBack.Height)
        mstrPrevHost = ""
		optValue0.Checked = True
		cmbPermType.Enabled = False
		cmbPermType.SelectedIndex = 0
        Call InitializeDataGridView(Grd1)
		GDt_TreeLastRefresh = Now
		Call SetDataHandler(Me, RESOURCE_CATEGORY_NAME)
		'Footstep
		Dim l_Bmp1 As System.Drawing.Bitmap
		mMain.GObj_DataHandler.CheckDB(".")
		l_Bmp1 = mdiARK.ImgToolBar.Images("registry")
		GSin_OldPannelPosition = PannelRes.Left
		' Adds the "T" marker to Tag only once, even if Load runs on a Tag that already has it.
		If InStr(Me.Tag, "T") = 0 Then
			Me.Tag = Me.Tag & "T"
		End If
        Call SetWidth(Me, GSin_OldPannelPosition)
        SetToolBarButtonsImage(tbrTools, mdiARK.img16by16)
        Grd1.ColumnCount = 0
		' Roots must be filled before LoadRegKeyHistory, which selects a CmbRoot index taken from
		' stored history.
		FillComboWithKeys()
		LoadRegKeyHistory()
        
        ' Domain nodes get the "computers" image, which ProceedToCollect and cmdOK_Click use to
        ' recognise a domain.
        FillTreeWithDomains(tvwEnterprise, False, True, "computers", False)
        GDt_TreeLastRefresh = TreeLastRefreshed

		Call Init()
		'populate the active resources collection
		GI_ActiveWindows = GI_ActiveWindows + 1
        ' The window takes five sixths of the parent's width, plus the action-pane width minus its
        ' tab strip and 3 more when the action timer is running. With a 1200-wide parent and no
        ' timer, the width is 1000.
        If mdiARK.tmrAction.Enabled Then
            Me.Width = (Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6) + mdiARK.fraActionPane.Width - mdiARK.tbAction.Width - 3
        Else
            Me.Width = Me.Parent.DisplayRectangle.Width - Me.Parent.DisplayRectangle.Width / 6
        End If
        ' The window takes two thirds of the parent's height; a 900-high parent gives 600.
        Me.Height = Me.Parent.DisplayRectangle.Height - Me.Parent.DisplayRectangle.Height / 3
        ' The window is never made narrower than the OK button's right edge plus 3.
        If Me.Width < cmdOK.Left + cmdOK.Width + 3 Then
            Me.Width = cmdOK.Left + cmdOK.Width + 3
        End If
	End Sub
	''' <summary>
	''' Writes the combo back to tblRegKeyHistory. SNo is Count minus the index, so with 3 items the
	''' top item gets SNo 3 and the last gets 1. LoadRegKeyHistory reads by SNo descending, which
	''' restores the same order.
	''' </summary>
	Private Sub SaveKeyHistory()
		'----- Purpose : saving key history
		Dim intSer As Short
		Dim cnMain, rsHistory As Object
		Call Zap("tblRegKeyHistory", mMain.GObj_DataHandler.DBName("Favorites"), "")
		'opening all required resources once, instead of opening every time
		cnMain = CreateObject("ADODB.Connection")
		rsHistory = CreateObject("ADODB.Recordset")
		'opening connection and recordset
		Call OpenConnection(cnMain, mMain.GObj_DataHandler.DBName("Favorites"))
		Call OpenRecordSet(rsHistory, "Select * from tblRegKeyHistory order by SNo desc", cnMain, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		For intSer = 0 To cmbkey.Items.Count - 1
			rsHistory.AddNew()
			rsHistory("SNo") = cmbkey.Items.Count - intSer
			rsHistory("Key Name") = VB6.GetItemString(cmbkey, intSer)
			' Stores the CmbRoot index, not the root text, so the history relies on RegRootKeys
			' keeping its order.
			rsHistory("Key Root") = VB6.GetItemData(cmbkey, intSer)
			rsHistory.Update()
		Next intSer
		'close recordset and connection objects
		Call CloseRecordset(rsHistory, True)
		Call CloseConnection(cnMain)
	End Sub
	''' <summary>
	''' Fills cmbkey in SNo-descending order, so the top item is the most recent key. It then
	''' selects that item and its stored root.
	''' </summary>
	Private Sub LoadRegKeyHistory()
		'----- Purpose : populate history keys in to the combo
		Dim cnMain, rsHistory As Object
		cnMain = CreateObject("ADODB.Connection")
		rsHistory = CreateObject("ADODB.Recordset")
		'opening connection and recordset
		Call OpenConnection(cnMain, mMain.GObj_DataHandler.DBName("Favorites"))
		Call OpenRecordSet(rsHistory, "Select * from tblRegKeyHistory order by SNo desc", cnMain, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		' Clearing first keeps a reload from appending to keys already in the combo.
		cmbkey.Items.Clear()
		Do While Not rsHistory.EOF
			cmbkey.Items.Add(New VB6.ListBoxItem(rsHistory("key name").Value, rsHistory("Key Root").Value))
			rsHistory.MoveNext()
		Loop 'Add the last KeyName and KeyRoot
		If cmbkey.Items.Count > 0 Then
			cmbkey.SelectedIndex = 0
			CmbRoot.SelectedIndex = VB6.GetItemData(cmbkey, cmbkey.SelectedIndex)
		End If
		'close recordset and connection objects
		Call CloseRecordset(rsHistory, True)
		Call CloseConnection(cnMain)
	End Sub
	Private Sub frmRegistry_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Closing is refused while Processing is set; only an uncancelled close goes on to kill
        ' processes.
        If Processing Then Cancel = True
        eventArgs.Cancel = Cancel
        If eventArgs.Cancel Then Exit Sub
		'kill all the processes of registrykeyeneration
		Dim RegistryKeyEnumeration() As Process = Process.GetProcessesByName("RegistryKeyEnumeration")
		For Each P As Process In RegistryKeyEnumeration
			P.Kill()
		Next
	End Sub
	''' <summary>
	''' The CmbRoot index of each root equals its position in RegRootKeys, and that index is what
	''' history items store as item data.
	''' </summary>
	Private Sub FillComboWithKeys()
		Dim intRegKeyCtr As Short
		Dim aryTemp() As String
		aryTemp = VB6.CopyArray(mMain.GObj_DataHandler.RegRootKeys)
		For intRegKeyCtr = 0 To UBound(aryTemp)
			CmbRoot.Items.Add((aryTemp(intRegKeyCtr)))
		Next intRegKeyCtr
		' Selecting the first root fires CmbRoot_SelectedIndexChanged, which clears the results.
		CmbRoot.SelectedIndex = 0
		aryTemp = Nothing
	End Sub
	Private Sub frmRegistry_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If blnFormInitialized Then
            Call ResizeWindow(Me)
        End If
    End Sub
	''' <summary>
	''' History is saved before FormUnLoad, while cmbkey still holds its items.
	''' </summary>
	Private Sub frmRegistry_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		SaveKeyHistory()
		FormUnLoad()
	End Sub
	Private Sub Grd1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
	End Sub
	Private Sub Grd1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
	End Sub
	Private Sub Grd1_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
		Call SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
	End Sub
	''' <summary>
	''' All three option buttons share this handler and are told apart by TabIndex 5, 6 and 13, so
	''' changing those designer values breaks it. The handler also runs for the button being
	''' unchecked, but does nothing then. Only TabIndex 6 enables the permission-type combo and
	''' gives it the window colour.
	''' </summary>
	Private Sub optValue_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optValue2.CheckedChanged, optValue1.CheckedChanged, optValue0.CheckedChanged
		
		'----- Purpose : enables / disables Permission type combo onclick of Permission
		'----- radio button or diplay type radio button
		Dim iTag As Short
		If eventSender.Checked Then
			iTag = eventSender.TabIndex
			If iTag = 5 Then
				DisplayType = optValue0.Tag
			ElseIf iTag = 6 Then 
				DisplayType = optValue1.Tag
			ElseIf iTag = 13 Then 
				DisplayType = optValue2.Tag
			End If
			cmbPermType.Enabled = iTag = 6
			cmbPermType.BackColor = IIf(iTag = 6, System.Drawing.SystemColors.Window, System.Drawing.SystemColors.Control)
			SetNewReport(True)
		End If
	End Sub
	''' <summary>
	''' Skips layout when picBack is too narrow to place the buttons beside the key combo.
	''' </summary>
	Private Sub picBack_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles picBack.Resize
		'----- Purpose : Resize
        If blnFormInitialized Then
            '- width comparision of last - besides & right - at 2 is better (2 pixel is required)
            If (picBack.Width - cmdBrowse.Width + cmdOK.Width + 13 <= cmbkey.Left + 20) Then Exit Sub
            ' The OK button is right-aligned 6 pixels from the edge, but never placed within 6
            ' pixels of optValue2's right edge.
            cmdOK.Left = picBack.Width - cmdOK.Width - 6
            If cmdOK.Left <= optValue2.Left + optValue2.Width + 6 Then cmdOK.Left = optValue2.Left + optValue2.Width + 6
            cmdBrowse.Left = picBack.Width - (cmdBrowse.Width + ((0) * cmdOK.Width) + 6)   '@ all by same factor (checking Y scale property)
            ' The key combo stretches to 3 pixels short of the Browse button.
            cmbkey.Width = cmdBrowse.Left - cmbkey.Left - 3
        End If
	End Sub
	''' <summary>
	''' Applies the default tab selection and the saved panel width; tabMode_ClickEvent repeats both
	''' steps.
	''' </summary>
	Private Sub Init()
		'----- Purpose : arrange form controls in default size and position
		Call SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
		Call SetWidth(Me, GSin_OldPannelPosition)
	End Sub
	''' <summary>
	''' Also called directly from cmdOK_Click. Layout is reset before validation, so it happens even
	''' when validation fails.
	''' </summary>
	Private Sub tabMode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabMode.Click
		Call SetTabSel(Me, RESOURCE_CATEGORY_NAME, False)
		Call SetWidth(Me, GSin_OldPannelPosition)
		If Not ProceedToCollect(True) Then Exit Sub
		If Not tvwEnterprise.SelectedNode Is Nothing Then
			NodeClicked(Me, False, True)
		End If
	End Sub
	Private Sub tabMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
		Call SetWidth(Me, VB6.PixelsToTwipsX(FraBack.Left) + x)
	End Sub
	Private Sub tvwEnterprise_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single)
		Call SetWidth(Me, VB6.PixelsToTwipsX(tvwEnterprise.Left) + x)
	End Sub
	Private Sub tvwEnterprise_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEnterprise.MouseDown
		'----- Purpose : it shows the context menu on right clicking the treeview
		'Check if the btnClicked argument depecits the right button
		If e.Button = MouseButtons.Right Then
			'Set the focus to the current treeview
			tvwEnterprise.Focus()
			'Let the SetMenuFor subrauting decide which popup menu to display
			Call SetMenuFor("Tv", 0, 0)
			'Associate the context menu with the treeview
            tvwEnterprise.ContextMenuStrip = mdiARK.mnuContextMenu
			'Show the context menu at the desired coordinates
            tvwEnterprise.ContextMenuStrip.Show(tvwEnterprise, New System.Drawing.Point(e.X, e.Y))   'Show popup menu at ...
        End If
	End Sub
	Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
		Dim Node As System.Windows.Forms.TreeNode
		Node = eventArgs.Node
		' "net" nodes are never filled here. Other nodes are filled only while their first child
		' still has the "torch" image, so servers are looked up once per domain.
		If Node.ImageKey = "net" Then
			Exit Sub
		ElseIf Node.FirstNode.ImageKey = "torch" Then 
            mdiARK.msg.Text = "Searching servers in '" & Node.Text & "' domain..."
            FillTreeWithComputers(tvwEnterprise, Node, True, "greencomputer", "", True)
            ' Lets the status text paint before it is cleared again.
            System.Windows.Forms.Application.DoEvents()
            mdiARK.msg.Text = ""
        End If
	End Sub
	
	''' <summary>
	''' A collapsed node is treated as if it had been clicked, which selects it.
	''' </summary>
	Private Sub tvwEnterprise_AfterCollapse(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterCollapse
		Dim Node As System.Windows.Forms.TreeNode
		Node = eventArgs.Node
		'------ If a Computer is selected then insert new Outline tag node below Computer
		tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(Node, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
	End Sub
	
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode
        Node = eventArgs.Node
        ' Results are cleared only when the node text differs from the last one. The query is
        ' still emptied on every click.
        If mstrPrevHost <> Node.Text Then
            mstrPrevHost = Node.Text
            Call SetNewReport(True)
        End If
        tvwEnterprise.SelectedNode = Node
        SetNodeSel(Node)
        ReportViewerSQLQuery = ""
    End Sub

    ''' <summary>
    ''' One handler for all toolbar items, chosen by item name. With On Error GoTo, a normal finish
    ''' also falls through into ErrHand, where Err.Number is 0 and nothing more happens.
    ''' </summary>
    Private Sub tbrTools_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles preview.Click, print.Click, export.Click, exportplus.Click, printplus.Click, filter.Click, favorites.Click, customize.Click, email.Click, refreshex.Click, _tbrTools_Button8.Click, _tbrTools_Button6.Click, _tbrTools_Button4.Click, _tbrTools_Button2.Click, _tbrTools_Button10.Click, _tbrTools_Button12.Click, _tbrTools_Button14.Click, _tbrTools_Button16.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        Dim sln_Domain As String
        Dim sln_Host As String
        Dim Cancel As Boolean
        On Error GoTo ErrHand
        sln_Domain = ""
        sln_Host = ""
        Select Case Button.Name
            Case refreshex.Name
                ' Refresh disables the toolbar, gives focus to the key combo or else the tree, and
                ' refreshes only if one of them took focus. It then enables the toolbar again.
                DisableToolBarIcons(mMain.GObj_DataHandler.gstr_resource, tbrTools, False)
                If (cmbkey.Visible = True And cmbkey.Enabled = True) Then
                    cmbkey.Focus()
                    Cancel = True
                ElseIf (tvwEnterprise.Visible = True And tvwEnterprise.Enabled = True) Then
                    tvwEnterprise.Focus()
                    Cancel = True
                End If
                If Cancel Then
                    RefreshData(Keys.F5, SourceControlEnum.SourceControlNothing)
                End If
                DisableToolBarIcons(mMain.GObj_DataHandler.gstr_resource, tbrTools, True)
            Case export.Name
                ' The domain and host strings given to GetDomain_Host are passed on to the report
                ' viewer together with the current query and database.
                GetDomain_Host(tvwEnterprise, mMain.GObj_DataHandler.gstr_resource, sln_Domain, sln_Host)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowExportDialog, "", sln_Domain, sln_Host)
            Case preview.Name
                GetDomain_Host(tvwEnterprise, mMain.GObj_DataHandler.gstr_resource, sln_Domain, sln_Host)
                ShowReportViewerEX(Me, ReportViewerSQLQuery, ReportDBName, ReportViewerShowTypeEnum.ShowReportViewWindow, "", sln_Domain, sln_Host)
            Case print.Name
            Case filter.Name
                frmFilter.ShowDialog(Me)
                frmFilter = Nothing
            Case customize.Name
                frmCustomView.ShowDialog()
            Case email.Name
                GetDomain_Host(tvwEnterprise, mMain.GObj_DataHandler.gstr_resource, sln_Domain, sln_Host)
                EmailReportViewerDataEX(Me, ReportViewerSQLQuery, ReportDBName, "", sln_Domain, sln_Host, True)
        End Select
ErrHand:
        ' After an error part way through a refresh, the toolbar that was disabled above is
        ' enabled again; every error is then logged.
        If Err.Number <> 0 AndAlso Button.Name = "refreshex" Then DisableToolBarIcons(mMain.GObj_DataHandler.gstr_resource, tbrTools, True)
        Button = Nothing
        If Err.Number <> 0 Then WriteToLog(Err.Number, Err.Description, Me.Name, "tbrTools_ButtonClick")
    End Sub
    Private Sub Grd1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting
        ' Runs for every painted cell, so the last column always fills the remaining width and
        ' never goes below 100.
        MergeSelectedRow(sender, 0, e)
        Grd1.Columns(Grd1.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Grd1.Columns(Grd1.Columns.Count - 1).MinimumWidth = 100

    End Sub

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        'Check if the btnClicked argument depecits the right button
        If e.Button = MouseButtons.Right Then
            Grd1.Focus()
            ' SetMenuFor is given "Grid" so the shared context menu is set up for the grid, not
            ' the tree.
            Call SetMenuFor("Grid", 0, 0)
            'Associate the context menu with the datagried
            Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            'Show the context menu at the desired coordinates
            Grd1.ContextMenuStrip.Show(Grd1, New System.Drawing.Point(e.X, e.Y))   'Show popup menu at ...
            Grd1.ContextMenuStrip.Close()
        End If
    End Sub

    Private Sub tvwEnterprise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEnterprise.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter on the tree acts like a left click on the selected node.
            tvwEnterprise_NodeClick(sender, New TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, MouseButtons.Left, 1, 0, 0))
        End If
    End Sub
    Private Sub find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles find.Click
        ' Runs the same grid search as pressing Enter in the find box.
        Call SearchData(txtFind.Text.Trim, Grd1)
    End Sub

End Class
