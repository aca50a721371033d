' Lets the user pick a registry root and key, either by browsing keys collected from a chosen
' server or from a stored list of useful keys, and writes the choice into the cmbkey and CmbRoot
' boxes of the active MDI child. Load fills the server combo from the child's selected enterprise
' node, then seeds the tree with one node per root key, each holding a "torch" placeholder child.
' Expanding a node whose first child is that placeholder, or which is marked "cancelled", runs
' CollectRegKeys. CollectRegKeys asks a RegistryEnum to collect that level, then FillTreeWithKeys
' replaces the node's children with rows read from the resulting query. While a collection runs,
' blnProcessing and the disabled form keep input out.
Option Strict Off
Option Explicit On
Imports ARKManager70
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmBrowseRegistry
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set to True while AfterExpand collects a level; the tree's KeyPress handler swallows every
	''' key while it is set.
	''' </summary>
	Dim blnProcessing As Boolean
	''' <summary>
	''' Last server name seen by the server combo. When it is empty, the selection is the first one
	''' and is only recorded, so the tree is not rebuilt.
	''' </summary>
	Dim strPrevText As String
	
	Private Sub cbnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' With the first option, the selected node's FullPath is split at its first backslash:
	''' "HKEY_LOCAL_MACHINE\SOFTWARE\App" gives the root "HKEY_LOCAL_MACHINE" and the key
	''' "SOFTWARE\App". A root node has no parent, so its text becomes the root and the key is
	''' cleared. A node marked "error" writes nothing, but the form still closes.
	''' </summary>
	Private Sub cbnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnOK.Click
		If Me.optKeyValOptions0.Checked Then
			With tvwEnterprise
				If Not .SelectedNode Is Nothing Then
					If .SelectedNode.ImageKey <> "error" Then
						If Not .SelectedNode.Parent Is Nothing Then
							CObj(mdiARK.ActiveMdiChild).cmbkey.Text = Mid(.SelectedNode.FullPath, InStr(.SelectedNode.FullPath, "\") + 1)
							CObj(mdiARK.ActiveMdiChild).CmbRoot.Text = Mid(.SelectedNode.FullPath, 1, InStr(.SelectedNode.FullPath, "\") - 1)
						Else
							CObj(mdiARK.ActiveMdiChild).CmbRoot.Text = .SelectedNode.Text
							CObj(mdiARK.ActiveMdiChild).cmbkey.Text = ""
						End If
					End If
				End If
			End With
		ElseIf Not Me.tvwUsefulKeys.SelectedNode Is Nothing Then
			' Useful keys are stored as root\key text and are split at the first backslash in the
			' same way as tree paths.
			CObj(mdiARK.ActiveMdiChild).cmbkey.Text = Mid(Me.tvwUsefulKeys.SelectedNode.Text, InStr(Me.tvwUsefulKeys.SelectedNode.Text, "\") + 1)
			CObj(mdiARK.ActiveMdiChild).CmbRoot.Text = Mid(Me.tvwUsefulKeys.SelectedNode.Text, 1, InStr(Me.tvwUsefulKeys.SelectedNode.Text, "\") - 1)
		End If
		Me.Close()
	End Sub
	
	''' <summary>
	''' The tree is rebuilt only when the server really changes after the first pick, so levels
	''' already collected stay while the name is unchanged.
	''' </summary>
	Private Sub cmbServer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbServer.SelectedIndexChanged
		If Len(Trim(strPrevText)) = 0 Then
			strPrevText = cmbServer.Text
		ElseIf strPrevText <> cmbServer.Text Then
			strPrevText = cmbServer.Text
			Call FillTreeWithDefKeys()
		End If
	End Sub
	
	Private Sub cmbusefulkeys_KeyPress(ByRef KeyAscii As Short)
		KeyAscii = 0
	End Sub
	
	Private Sub frmBrowseRegistry_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If blnProcessing Then
			KeyCode = 0
		End If
	End Sub
	
	Private Sub frmBrowseRegistry_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If blnProcessing Then
			KeyCode = 0
		End If
	End Sub
	
	''' <summary>
	''' The server list comes from the active child's selected enterprise node. A node with an empty
	''' Name and the "computers" image lists the hosts of that domain. A "greencomputer" node adds
	''' only its own name, minus any text up to its first backslash. Selecting index 0 fires the
	''' combo handler, which records the first name in strPrevText.
	''' </summary>
	Private Sub frmBrowseRegistry_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		blnProcessing = False
		optKeyValOptions0.Checked = True
		tvwEnterprise.ImageList = mdiARK.img16by16
		
		With CObj(mdiARK.ActiveMdiChild).tvwEnterprise
			If .SelectedNode.Name = "" And .SelectedNode.ImageKey = "computers" Then
				Call FillComboWithComputers(cmbServer, .SelectedNode.Text)
			Else
				If .SelectedNode.ImageKey = "greencomputer" Then
					cmbServer.Items.Add(IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1)))
				End If
			End If
		End With
		cmbServer.SelectedIndex = 0
		' This is the single item that FillComboWithComputers adds for a domain with no hosts.
		' Browsing and OK are disabled, and neither tree is filled.
		If cmbServer.Text = "No Servers/Workstations found" Then
			Cursor.Current = System.Windows.Forms.Cursors.Default
			tvwEnterprise.Enabled = False
			cbnOK.Enabled = False
		Else
			Call FillTreeWithDefKeys()
			Call LoadUsefulKeys()
			Cursor.Current = System.Windows.Forms.Cursors.Default
		End If
	End Sub
	
	
	''' <summary>
	''' Adds one top-level node per row of tblUsefulKeys in the Filter database, using the Key Name
	''' column as node text. With no rows the list stays empty.
	''' </summary>
	Private Sub LoadUsefulKeys()
		Dim connect As Object
		Dim rs As Object
		connect = CreateObject("ADODB.Connection")
		rs = CreateObject("ADODB.Recordset")

		Call OpenConnection(connect, mMain.GObj_DataHandler.DBName("Filter"))
		rs.CursorLocation = CursorLocationEnum.adUseClient
		Call OpenRecordSet(rs, "Select * from tblUsefulKeys", connect, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		While Not rs.EOF
			tvwUsefulKeys.Nodes.Add(rs("Key Name").value)
			rs.MoveNext()
		End While

		Call CloseRecordset(rs)
		Call CloseConnection(connect)
	End Sub
	
	''' <summary>
	''' Rebuilds the tree with one "branch" node per entry of RegRootKeys. Each node gets a "torch"
	''' child, so it shows an expand sign and AfterExpand knows the level is not yet collected.
	''' LockWindowUpdate suspends redraw of the form during the rebuild.
	''' </summary>
	Private Sub FillTreeWithDefKeys()
		Call LockWindowUpdate(Me.Handle.ToInt32)
		Dim tempnode As System.Windows.Forms.TreeNode
		Dim gstr_keys() As String
		gstr_keys = VB6.CopyArray(mMain.GObj_DataHandler.RegRootKeys)
		tvwEnterprise.Nodes.Clear()
		Dim i As Short
		For i = 0 To UBound(gstr_keys)
			tempnode = tvwEnterprise.Nodes.Add("", gstr_keys(i), "branch", "branch")
			tempnode.Nodes.Add("", "Loading Keys...", "torch", "torch")
		Next i
		Call LockWindowUpdate(0)
		gstr_keys = Nothing
	End Sub
	
	''' <summary>
	''' Both option buttons share this handler and are told apart by TabIndex: 0 shows the
	''' enterprise tree and enables the server combo, and 2 shows the useful keys list. The Checked
	''' test skips the event raised by the button being cleared.
	''' </summary>
	Private Sub optKeyValOptions_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optKeyValOptions0.CheckedChanged, optKeyValOptions1.CheckedChanged
		If eventSender.Checked Then
			Dim Index As Short = eventSender.TabIndex
			Me.cmbServer.Enabled = Index = 0
			Me.tvwEnterprise.Visible = Index = 0
			Me.tvwUsefulKeys.Visible = Index = 2
			If Index = 0 Then
				Me.cmbServer.BackColor = System.Drawing.SystemColors.Window
			Else
				Me.cmbServer.BackColor = System.Drawing.SystemColors.Control
				If Me.tvwUsefulKeys.SelectedNode Is Nothing Then
					' The first useful key is selected when tblUsefulKeys returned any rows.
					If Me.tvwUsefulKeys.Nodes.Count > 0 Then
						Me.tvwUsefulKeys.SelectedNode = Me.tvwUsefulKeys.Nodes.Item(0)
					End If
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' The form is disabled and DoEvents runs before collecting, so pending messages are handled
	''' while input is blocked. A level is collected only when its first child is the torch
	''' placeholder or the node is marked cancelled; already loaded levels just expand. Answering No
	''' to the prompt leaves a cancelled node as it is.
	''' </summary>
	Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
		Enabled = False
		blnProcessing = True
		System.Windows.Forms.Application.DoEvents()
		If Node.FirstNode.ImageKey = "torch" Or Node.ImageKey = "cancelled" Then
			If Node.ImageKey = "cancelled" Then
				If MsgBox("Previous collection was cancelled.Do you want to recollect data ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "SELLETO") = MsgBoxResult.No Then
					blnProcessing = False
					Enabled = True
					Exit Sub
				End If
			End If
			mdiARK.msg.Text = "Searching Registry in '" & cmbServer.Text & "' Server..."
			' CollectRegKeys works on SelectedNode, so the expanded node must be selected first.
			tvwEnterprise.SelectedNode = Node
			Call CollectRegKeys()
		End If
		blnProcessing = False
		Enabled = True
	End Sub
	
	''' <summary>
	''' While a collection runs, every key is swallowed. Space and Enter are swallowed at all times.
	''' Setting KeyChar to Chr(0) and Handled stops the tree from acting on them.
	''' </summary>
	Private Sub tvwEnterprise_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwEnterprise.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If blnProcessing Then
			KeyAscii = 0
		ElseIf KeyAscii = 32 Or KeyAscii = 13 Then
			KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	''' <summary>
	''' Host names for the domain are read from tblServers in the ServerList database. When HasData
	''' finds no row for the domain in ARKMain.lst, ARKInfo.GetComputersInDomain is first given the
	''' domain and that file. Single quotes in the domain are doubled for the SQL literal.
	''' </summary>
	Private Sub FillComboWithComputers(ByRef ACombo As System.Windows.Forms.ComboBox, ByRef strDomain As String)
		Dim connect As Object
		Dim rs As Object
		Dim i As Short
		
		If Not (HasData("Select * from tblServers where [Domain Name]='" & Replace(strDomain, "'", "''") & "'", CurrentPath("ARKMain.lst"))) Then
			mdiARK.msg.Text = "Collecting Server(s) for " & strDomain & " Domain ..."
			'  *** Use ARKSupport.dll to get Domain and Server List ***
			Dim objARK As Object
			objARK = CreateObject("ARKSupport70.ARKInfo")
			objARK.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
			objARK.GetComputersInDomain(strDomain, CurrentPath("ARKMain.lst"))
			objARK = Nothing
		End If
		connect = CreateObject("ADODB.Connection")
		rs = CreateObject("ADODB.Recordset")

		Call OpenConnection(connect, mMain.GObj_DataHandler.DBName("ServerList"))
		rs.cursorlocation = CursorLocationEnum.adUseClient
		Call OpenRecordSet(rs, "Select * from tblServers where [Domain Name]='" & Replace(strDomain, "'", "''") & "'", connect, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		i = 0
		ACombo.Items.Clear()
		If rs.EOF Then
			' Load checks for this exact text to disable browsing.
			ACombo.Items.Add("No Servers/Workstations found")
		Else
			
			While Not rs.EOF
				ACombo.Items.Add(rs("Host Name").value)
				rs.MoveNext()
			End While
		End If
		mdiARK.msg.Text = ""
		Call CloseRecordset(rs)
		Call CloseConnection(connect)
	End Sub
	
	''' <summary>
	''' Sets the host, plus a tab name built from the node's FullPath, on the shared data handler.
	''' It then runs RegistryEnum.Collect with this form as owner and window handle. Collect's
	''' return value marks a synchronous run, and Regaction reports Done, Cancelled or Error; the
	''' node is updated only after a synchronous run. The node's image keeps the outcome for later
	''' expands and for the OK button, which ignores error nodes.
	''' </summary>
	Private Sub CollectRegKeys()
		Dim Synchronous As Boolean
		Dim keystring As String
		Dim Regaction As String = ""
		Dim objReg As Object

		If tvwEnterprise.SelectedNode Is Nothing Then Exit Sub
		With mMain.GObj_DataHandler
			.gstr_host = Trim(cmbServer.Text)
			
			.GStr_tab = "Registrys-" & tvwEnterprise.SelectedNode.FullPath
			'**** Get registry data items for services ****
			objReg = New ARKManager70.RegistryEnum
			objReg.GObj_DataHandler = mMain.GObj_DataHandler
			objReg.ClientWindowHandle = Me.Handle.ToInt32
			objReg.CurrentOWner = Me
			objReg.ConnectionMGRObject = mVariables.gobjConnectionMGR
			keystring = CObj(mdiARK.ActiveMdiChild).DisplayType
			Synchronous = objReg.Collect(Regaction, False, keystring)
			System.Windows.Forms.Application.DoEvents()

			If Synchronous Then
				If Regaction = "Done" Then
					tvwEnterprise.SelectedNode.ImageKey = "branch"
					tvwEnterprise.SelectedNode.SelectedImageKey = "branch"
				ElseIf Regaction = "Cancelled" Then
					tvwEnterprise.SelectedNode.ImageKey = "cancelled"
					tvwEnterprise.SelectedNode.SelectedImageKey = "cancelled"
				ElseIf Regaction = "Error" Then
					If Not tvwEnterprise.SelectedNode.FirstNode Is Nothing Then
						If tvwEnterprise.SelectedNode.FirstNode.ImageKey = "torch" Then
							tvwEnterprise.SelectedNode.FirstNode.Remove()
						End If
					End If
					tvwEnterprise.SelectedNode.ImageKey = "error"
				End If
				' The children are reloaded from objReg.Query whatever Regaction holds, as long as
				' the run was synchronous.
				Call FillTreeWithKeys(tvwEnterprise, tvwEnterprise.SelectedNode, objReg.Query, .DBName("."))
			End If
			objReg.GObj_DataHandler = Nothing
			objReg = Nothing
		End With
	End Sub

	''' <summary>
	''' Replaces ANode's children with one node per query row. Sub Key gives the text and the
	''' trimmed key type gives the image. Rows of type branch get a torch placeholder so they can be
	''' expanded and collected later. Requery refreshes the rows before RecordCount sets the
	''' progress maximum.
	''' </summary>
	Private Sub FillTreeWithKeys(ByRef ATree As System.Windows.Forms.TreeView, ByRef ANode As System.Windows.Forms.TreeNode, ByRef AStr_Query As String, ByRef Astr_DbName As String)
		On Error GoTo CollectRegistryHandler
		Dim connection As Object
		Dim tempnode As System.Windows.Forms.TreeNode
		Dim recordset As Object
		Dim pb As FennodexProgressControl = Nothing

		connection = CreateObject("ADODB.Connection")
		recordset = CreateObject("ADODB.Recordset")

		Call OpenConnection(connection, Astr_DbName)
		recordset.CursorLocation = CursorLocationEnum.adUseClient
		Call OpenRecordSet(recordset, AStr_Query, connection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		recordset.requery()
		mdiARK.ShowPbar()
		If recordset.recordcount > 0 Then
			mdiARK.msg.Text = "Loading keys"
			pb = New FennodexProgressControl
			pb.Initialize()
			pb.Maximum = recordset.recordcount
		End If
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Call LockWindowUpdate(Me.Handle.ToInt32)
		' Old children, the torch placeholder included, are removed first, so recollecting a level
		' does not duplicate nodes.
		While Not ANode.FirstNode Is Nothing
			ANode.FirstNode.Remove()
		End While
		While Not recordset.EOF
			mdiARK.msg.Text = "Loaded " & pb.Value & " of " & pb.Maximum
			tempnode = ANode.Nodes.Add(recordset("Sub Key").Value)
			tempnode.ImageKey = Trim(recordset("key type").Value)
			tempnode.SelectedImageKey = Trim(recordset("key type").Value)
			If recordset("Key type").value = "branch" Then
				tempnode.Nodes.Add("", "Loading keys...", "torch", "torch")
			End If
			recordset.movenext()
			pb.Increment()
		End While
		Call LockWindowUpdate(0)
		Call CloseRecordset(recordset)
		Call CloseConnection(connection)
		pb = Nothing
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		mdiARK.HidePbar()
		Exit Sub
' Any error stops loading, releases redraw and puts the placeholder back so the level can be
' collected again.
CollectRegistryHandler:
		Call LockWindowUpdate(0)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		mdiARK.HidePbar()
		mdiARK.msg.Text = ""
		ANode.Nodes.Clear()
		ANode.Nodes.Add("", "Loading keys...", "torch", "torch")
		MsgBox("Keys could not be loaded: " & Err.Description, MsgBoxStyle.Exclamation, "SELLETO")
		Exit Sub
	End Sub
End Class
