' Lets the user pick a registry location on a chosen server, or a stored useful key, and writes
' the chosen root and key into the CmbRoot and cmbkey boxes of the main form's active MDI child
' when OK is clicked. On load the server combo is filled from that child's selected tree node, and
' the tree is seeded with one node per root key, each holding a "torch" placeholder child.
' Expanding a node whose first child is that placeholder, or one marked "cancelled", runs
' Research. Research hands the node path to a collector object, and AddNewKeysinTree then replaces
' the node's children with the rows the collector's query returns. m_blnBusy is raised for the
' whole collection so the tree's key handler swallows input.
Imports SELLETO
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports SELLETOCommon
Namespace Global.AdminConsole
Friend Class RegistryBrowseForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only while AfterExpand is collecting a level; tvwEnterprise_KeyPress reads it to drop
    ''' keystrokes.
    ''' </summary>
    Dim m_blnBusy As Boolean
    ''' <summary>
    ''' Last server name seen by the combo, so the first selection (made by Load) is only recorded
    ''' and not rebuilt twice.
    ''' </summary>
    Dim m_strPrevServer As String

    Private Sub cbnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnCancel.Click
		Close()
	End Sub

	Private Sub cbnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnOK.Click
        Dim objtvwEnterprise As System.Windows.Forms.TreeView
        ' Option 0 takes the answer from the registry tree; otherwise the useful-keys list is
        ' used.
        If optKeyValOptions0.Checked = True Then
            objtvwEnterprise = tvwEnterprise
            With objtvwEnterprise
                If .SelectedNode Is Nothing Then
                Else
                    ' Nodes whose collection ended in "error" are ignored, leaving the child
                    ' form's fields unchanged.
                    If .SelectedNode.ImageKey <> "error" Then
                        If .SelectedNode.Parent Is Nothing = False Then
                            ' FullPath joins node texts with the tree's path separator, so the
                            ' text before the first backslash is the root and the rest is the key;
                            ' e.g. "ROOT\Sub\Leaf" gives root "ROOT" and key "Sub\Leaf".
                            CObj(My.Forms.mdiARK.ActiveMdiChild).cmbkey.Text = Mid(.SelectedNode.FullPath, InStr(.SelectedNode.FullPath, "\") + 1)
                            CObj(My.Forms.mdiARK.ActiveMdiChild).CmbRoot.Text = Mid(.SelectedNode.FullPath, 1, InStr(.SelectedNode.FullPath, "\") - 1)
                        Else
                            ' A top-level node is a bare root, so the key box is emptied.
                            CObj(My.Forms.mdiARK.ActiveMdiChild).CmbRoot.Text = .SelectedNode.Text
                            CObj(My.Forms.mdiARK.ActiveMdiChild).cmbkey.Text = ""
                        End If
                    End If
                End If
            End With
        ElseIf Not tvwUsefulKeys.SelectedNode Is Nothing Then
            ' A useful key's text is split at its first backslash in the same way as a tree path.
            CObj(My.Forms.mdiARK.ActiveMdiChild).cmbkey.Text = Mid(tvwUsefulKeys.SelectedNode.Text, InStr(tvwUsefulKeys.SelectedNode.Text, "\") + 1)
            CObj(My.Forms.mdiARK.ActiveMdiChild).CmbRoot.Text = Mid(tvwUsefulKeys.SelectedNode.Text, 1, InStr(tvwUsefulKeys.SelectedNode.Text, "\") - 1)
        End If
        ' Close runs on every path, so OK with nothing usable selected just leaves the child's
        ' fields as they were.
        Close()
    End Sub

    Private Sub cmbServer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbServer.SelectedIndexChanged
        ' Load's SelectedIndex = 0 lands here first and only records the name, since Load builds
        ' the tree itself; later picks of a different server rebuild the roots, and reselecting
        ' the same one does nothing.
        If Len(Trim(m_strPrevServer)) = 0 Then
            m_strPrevServer = cmbServer.Text
        Else
            If m_strPrevServer <> cmbServer.Text Then
                m_strPrevServer = cmbServer.Text
                get_RegistryKeyFrmServer()
            End If
        End If
    End Sub

    '// replace ascii code to zero
    Private Sub ClearKeyAscii(ByRef keyascii As Short)
        keyascii = 0
    End Sub

    Private Sub Form_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier flags sit in the upper bits of KeyData, so dividing by &H10000 moves them down:
        ' Shift alone gives 1, Control alone gives 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If m_blnBusy = True Then
            KeyCode = 0
        End If
    End Sub

    Private Sub Form_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If m_blnBusy = True Then
            KeyCode = 0
        End If
    End Sub

    Private Sub frmBrowseRegistry_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        m_blnBusy = False
        ' The registry tree mode is chosen first; the CheckedChanged handler sets which list is
        ' visible.
        optKeyValOptions0.Checked = True
        tvwEnterprise.ImageList = My.Forms.mdiARK.img16by16
        ' An unnamed "computers" node is treated as a domain and its text as the domain name; a
        ' "greencomputer" node is one machine, whose text after the first backslash is used, e.g.
        ' "DOM\HOST" gives "HOST", and text without a backslash is used whole.
        With CObj(My.Forms.mdiARK.ActiveMdiChild).tvwEnterprise
            If .SelectedNode.Name = "" And .SelectedNode.ImageKey = "computers" Then
                PopulateServers(cmbServer, .SelectedNode.Text)
            ElseIf .SelectedNode.ImageKey = "greencomputer" Then
                cmbServer.Items.Add(IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1)))
            End If
        End With
        ' Raises SelectedIndexChanged, which only stores the name because m_strPrevServer is still
        ' empty.
        cmbServer.SelectedIndex = 0
        ' PopulateServers adds this exact text when the domain has no rows, so the comparison must
        ' match it character for character.
        If cmbServer.Text = "No Servers/Workstations found" Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            tvwEnterprise.Enabled = False
            cbnOK.Enabled = False
        Else
            ' Roots are built before the useful-keys list is read from the database.
            get_RegistryKeyFrmServer()
            FormADOKeys()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Fills the useful-keys list with the "Key Name" of each row of tblUsefulKeys in the "Filter"
    ''' database; it runs only from Load, so rows added later appear only when the form is reopened.
    ''' </summary>
    Private Sub FormADOKeys()
        Dim hConn As Object, rs As Object

        hConn = CreateObject("ADODB.Connection")
        rs = CreateObject("ADODB.Recordset")

        OpenConnection(hConn, AppState.GObj_DataHandler.DbName("Filter"))

        rs.CursorLocation = CursorLocationEnum.adUseClient
        OpenRecordSet(rs, "Select * from tblUsefulKeys", hConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
        Do Until rs.EOF = True
            tvwUsefulKeys.Nodes.Add(rs("Key Name").value)
            rs.MoveNext()
        Loop

        CloseRecordset(rs, True)
        CloseConnection(hConn)

    End Sub

    Private Sub get_RegistryKeyFrmServer()
        Dim tvwNode As System.Windows.Forms.TreeNode
        Dim I As Short
        Dim RegRootKeys() As String
        ' Redraw of the form is suspended while nodes are cleared and re-added, and released by
        ' passing 0.
        AppHelpers.LockWindowUpdate(Me.Handle.ToInt32)
        RegRootKeys = VB6.CopyArray(AppState.GObj_DataHandler.RegRootKeys)
        '//Removing Existing keys
        tvwEnterprise.Nodes.Clear()
        '//Adding Default Registry Objects to tree
        For I = 0 To UBound(RegRootKeys)
            tvwNode = tvwEnterprise.Nodes.Add("", RegRootKeys(I), "branch", "branch")
            ' The placeholder gives each root an expander and tells AfterExpand that this level
            ' has not been collected yet.
            tvwNode.Nodes.Add("", "Loading Keys...", "torch", "torch")
        Next I
        AppHelpers.LockWindowUpdate(0)
        Erase RegRootKeys
    End Sub

    Private Sub optKeyValOptions_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optKeyValOptions1.CheckedChanged, optKeyValOptions0.CheckedChanged
        ' The option button's TabIndex picks the mode: 0 shows the registry tree and enables the
        ' server combo, 2 shows the useful-keys list.
        If eventSender.Checked Then
            Dim Index As Short = eventSender.TabIndex
            cmbServer.Enabled = (Index = 0)
            tvwEnterprise.Visible = (Index = 0)
            tvwUsefulKeys.Visible = (Index = 2)
            If Index = 0 Then
                cmbServer.BackColor = System.Drawing.SystemColors.Window
            Else
                cmbServer.BackColor = System.Drawing.SystemColors.Control
                If Not tvwUsefulKeys.SelectedNode Is Nothing Then
                ElseIf tvwUsefulKeys.Nodes.Count > 0 Then
                    ' This defaults to the first useful key, when tblUsefulKeys holds at least
                    ' one row, so OK has a node to read.
                    tvwUsefulKeys.SelectedNode = tvwUsefulKeys.Nodes(0)
                End If
            End If
        End If
    End Sub

    Public Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim NodX As System.Windows.Forms.TreeNode = eventArgs.Node

        ' The form is disabled and DoEvents lets that state paint before the long collection
        ' starts.
        Me.Enabled = False
        m_blnBusy = True
        System.Windows.Forms.Application.DoEvents()

        ' Only an uncollected or cancelled level is collected; a level already loaded simply
        ' expands.
        If NodX.FirstNode.ImageKey = "torch" Or NodX.ImageKey = "cancelled" Then
            If NodX.ImageKey = "cancelled" Then
                ' Answering No keeps whatever children the cancelled node already has.
                If MsgBox("Previous collection was cancelled.Do you want to recollect data ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "SELLETO") = MsgBoxResult.No Then
                    m_blnBusy = False
                    Me.Enabled = True
                    Exit Sub
                End If
            End If
            My.Forms.mdiARK.msg.Text = "Searching Registry in '" & cmbServer.Text & "' Server..."
            tvwEnterprise.SelectedNode = NodX '// to capture on which expand we're doing collection
            Research()
        End If
        m_blnBusy = False
        Me.Enabled = True
    End Sub

    Private Sub tvwEnterprise_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwEnterprise.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' All keys are dropped while busy, and space and Enter always; a zero character marked
        ' Handled stops the TreeView from acting on it.
        If m_blnBusy = True Then
            KeyAscii = 0
        ElseIf KeyAscii = 32 Or KeyAscii = 13 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    ''' <summary>
    ''' Fills the combo with the host names stored for Domain, first asking the created COM
    ''' component to write the domain's computers into the list file when HasData finds no matching
    ''' rows there.
    ''' </summary>
    Private Sub PopulateServers(ByRef Cmbobj As System.Windows.Forms.ComboBox, ByRef Domain As String)
        Dim i As Short
        Dim hConn As Object, rs As Object, fs As Object, Path As String
        Dim str As String
        ' Apostrophes are doubled so the domain stays inside the SQL literal, e.g. O'Neil becomes
        ' 'O''Neil'.
        str = "Select * from tblServers where [Domain Name]='" & Replace(Domain, "'", "''") & "'"
        Path = CurrentPath("ARKMain.lst", True)
        If Not AppHelpers.HasData(str, Path) Then
            My.Forms.mdiARK.msg.Text = "Collecting Server(s) for " & Domain & " Domain ..."
            fs = CreateObject("ARKSupport70.ARKInfo")
            fs.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
            Call fs.GetComputersInDomain(Domain, CurrentPath("ARKMain.lst", True))
            fs = Nothing
        End If

        hConn = CreateObject("ADODB.Connection")
        rs = CreateObject("ADODB.Recordset")
        OpenConnection(hConn, AppState.GObj_DataHandler.DbName("ServerList"))
        rs.CursorLocation = CursorLocationEnum.adUseClient
        OpenRecordSet(rs, "Select * from tblServers where [Domain Name]='" & Replace(Domain, "'", "''") & "'", hConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
        i = 0
        Cmbobj.Items.Clear()
        ' An empty result leaves a single placeholder entry, which Load checks for.
        If rs.EOF = True Then
            Cmbobj.Items.Add("No Servers/Workstations found")
        Else
            Do Until rs.EOF = True
                Cmbobj.Items.Add(rs("Host Name").value)
                rs.MoveNext()
            Loop
        End If

        My.Forms.mdiARK.msg.Text = ""
        CloseRecordset(rs, True)
        CloseConnection(hConn)

    End Sub

    Private Sub Research()

        Dim Response As Boolean
        Dim strErr As String
        Dim tempstr As String
        Dim objWelraTorInstance As Object

        strErr = ""
        If tvwEnterprise.SelectedNode Is Nothing Then Exit Sub
        With AppState.GObj_DataHandler
            .GStr_Host = Trim(cmbServer.Text)
            ' The tab name is the node path with a prefix, e.g. "ROOT\Sub" gives
            ' "Registrys-ROOT\Sub".
            .GStr_Tab = "Registrys-" & tvwEnterprise.SelectedNode.FullPath
            objWelraTorInstance = New WelraTor.RegistryEnum
            objWelraTorInstance.GObj_DataHandler = AppState.GObj_DataHandler
            objWelraTorInstance.ClientWindowHandle = Me.Handle.ToInt32
            objWelraTorInstance.CurrentOWner = Me
            objWelraTorInstance.ConnectionMGRObject = ConnectionHub.gobjConnectionMGR

            tempstr = CObj(My.Forms.mdiARK.ActiveMdiChild).DisplayType
            '//Collect details of keys
            Response = objWelraTorInstance.Collect(strErr, False, tempstr)

            Application.DoEvents()

            ' "Done" restores the branch image, "Cancelled" marks the node so the next expand asks
            ' before recollecting, and "Error" drops the placeholder and marks the node so OK
            ' ignores it; any other status leaves the image alone.
            If Response = True Then
                If strErr = "Done" Then
                    tvwEnterprise.SelectedNode.ImageKey = "branch"
                    tvwEnterprise.SelectedNode.SelectedImageKey = "branch"
                ElseIf strErr = "Cancelled" Then
                    tvwEnterprise.SelectedNode.ImageKey = "cancelled"
                    tvwEnterprise.SelectedNode.SelectedImageKey = "cancelled"
                ElseIf strErr = "Error" Then
                    If Not tvwEnterprise.SelectedNode.FirstNode Is Nothing Then
                        If tvwEnterprise.SelectedNode.FirstNode.ImageKey = "torch" Then
                            tvwEnterprise.SelectedNode.Nodes.RemoveAt(tvwEnterprise.SelectedNode.FirstNode.Index)
                        End If
                    End If
                    tvwEnterprise.SelectedNode.ImageKey = "error"
                End If

                ' Runs for every true response, including after a cancel or error, loading
                ' whatever the collector's query returns from the "." database.
                AddNewKeysinTree(tvwEnterprise, tvwEnterprise.SelectedNode, objWelraTorInstance.Query, .DbName("."))

            End If
            ' The shared data handler reference is cleared on the collector before the collector
            ' itself is released.
            objWelraTorInstance.GObj_DataHandler = Nothing
            objWelraTorInstance = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Opens Source, runs Query and requeries it, removes every child of Node, then adds one child
    ''' per row with text from "Sub Key" and image from the trimmed "key type"; rows typed "branch"
    ''' get a placeholder so they can be expanded later.
    ''' </summary>
    Private Sub AddNewKeysinTree(ByRef TV As System.Windows.Forms.TreeView, ByRef Node As System.Windows.Forms.TreeNode, ByRef Query As String, ByRef Source As String)
        On Error GoTo L0
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim rs As Object, hConn As Object
        Dim vssbar As SELLETO.FennodexProgressControl = Nothing
        hConn = CreateObject("ADODB.Connection")
        rs = CreateObject("ADODB.Recordset")
        OpenConnection(hConn, Source)
        rs.CursorLocation = CursorLocationEnum.adUseClient
        OpenRecordSet(rs, Query, hConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseClient)
        rs.requery()
        My.Forms.mdiARK.ShowPbar()
        ' The progress control is created only when rows exist; with zero rows the loop below
        ' never runs, so it is never read.
        If rs.recordcount > 0 Then
            My.Forms.mdiARK.msg.Text = "Loading keys"
            vssbar = New SELLETO.FennodexProgressControl
            vssbar.Initialize()
            vssbar.Maximum = rs.recordcount
        End If

        TV.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        AppHelpers.LockWindowUpdate(TV.Handle.ToInt32)

        ' Removes children from the front until none remain, the old placeholder included.
        Do While Not Node.FirstNode Is Nothing
            Node.FirstNode.Remove()
        Loop

        Do Until rs.EOF = True
            My.Forms.mdiARK.msg.Text = "Loaded " & vssbar.Value & " of " & vssbar.Maximum
            NewNode = Node.Nodes.Add(rs("Sub Key").value)
            NewNode.ImageKey = Trim(rs("key type").Value)
            NewNode.SelectedImageKey = Trim(rs("key type").Value)
            If rs("Key type").value = "branch" Then
                NewNode.Nodes.Add("", "Loading keys...", "torch", "torch")
            End If
            rs.MoveNext()
            vssbar.Increment()
        Loop
        AppHelpers.LockWindowUpdate(0)
        CloseRecordset(rs, True)
        CloseConnection(hConn)
        vssbar = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        TV.Enabled = True
        My.Forms.mdiARK.HidePbar()

        Exit Sub
' Any error stops loading, releases redraw and puts the placeholder back so the level can be
' collected again.
L0:
        AppHelpers.LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        TV.Enabled = True
        My.Forms.mdiARK.HidePbar()
        My.Forms.mdiARK.msg.Text = ""
        ' Partly added children are dropped so a retry starts again from a single placeholder.
        Node.Nodes.Clear()
        Node.Nodes.Add("", "Loading keys...", "torch", "torch")
        MsgBox("Keys could not be loaded: " & Err.Description, MsgBoxStyle.Exclamation, "SELLETO")
    End Sub
End Class
End Namespace
