' Lets the user pick shares on the computer selected in the active MDI child's tvwEnterprise tree,
' and choose how that computer's folders or files are enumerated; the choices are written back
' onto that child. Load sets the caption, icon and defaults from objectType, so objectType must be
' set before the form loads. On the first activation the share tree is filled from tblShares, with
' the ARKSupport70.ARKInfo component called first when the table has no rows for that host, and
' the controls are enabled only if any shares were found. Share nodes toggle between the "checked"
' and "unchecked" image keys, and OK reads those keys back. OK and Cancel both report to the child
' through late-bound members and set the selected enterprise node's icon.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmFolder
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Guards the first-activation work so the share tree is filled once per load; Load resets it
	''' to False.
	''' </summary>
	Private mb_FormActivated As Boolean
	''' <summary>
	''' True after an arrow key, so a node-click call that no mouse button made is ignored while the
	''' user moves the selection.
	''' </summary>
	Private mb_FromKeyBoard As Boolean
	Private mb_Iscancelled As Boolean
    ''' <summary>
    ''' Chooses the caption, icon and label text in Load, and whether OK shows the memory warning.
    ''' </summary>
    Private m_ObjectType As ObjectTypeEnum
	
	Const CAPTION_FILES As String = "Files and Permissions"
	Const CAPTION_FOLDERS As String = "Folders and Permissions"

	''' <summary>
	''' Frees the native icon handle that Bitmap.GetHicon creates; Load clones the icon before
	''' calling this, so the form keeps a copy of its own.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

	Public Property objectType() As ObjectTypeEnum
		Get
			objectType = m_ObjectType
		End Get
		Set(ByVal Value As ObjectTypeEnum)
			m_ObjectType = Value
		End Set
	End Property
	
	''' <summary>
	''' A Checked state of 1 converts to True. The level box is enabled only when the traverse box
	''' is both checked and enabled, and its back colour follows: Window when enabled, Control when
	''' disabled.
	''' </summary>
	Private Sub chkinclude_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkinclude.CheckStateChanged
		chkTraverse.Enabled = chkinclude.CheckState
		lblLevel.Enabled = chkinclude.CheckState
		UDLevel.Enabled = chkTraverse.CheckState And chkTraverse.Enabled
		UDLevel.BackColor = System.Drawing.ColorTranslator.FromOle(VB.IIf(UDLevel.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
	End Sub
	
	''' <summary>
	''' The level box takes focus when it becomes enabled, so the user can type a depth at once.
	''' </summary>
	Private Sub chkTraverse_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTraverse.CheckStateChanged
		UDLevel.Enabled = chkTraverse.CheckState And chkTraverse.Enabled
		UDLevel.Enabled = chkTraverse.CheckState
		UDLevel.BackColor = System.Drawing.ColorTranslator.FromOle(VB.IIf(UDLevel.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
		If UDLevel.Enabled Then
			UDLevel.Focus()
		End If
	End Sub
	
	''' <summary>
	''' The enterprise node gets the "computererror" icon when no shares were loaded and the green
	''' icons otherwise; IsCancelled is then set on the child before closing.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Dim SelNode As System.Windows.Forms.TreeNode = CObj(mdiARK.ActiveMdiChild).tvwEnterprise.SelectedNode
		If tvwShares.Nodes.Count = 0 Then
			If Not SelNode Is Nothing Then
				SelNode.ImageKey = "computererror"
				SelNode.SelectedImageKey = "computererror"
			End If
		Else
			If Not SelNode Is Nothing Then
				SelNode.ImageKey = "greencomputer"
				SelNode.SelectedImageKey = "greencomputersel"
			End If
		End If
		
		CObj(mdiARK.ActiveMdiChild).IsCancelled = True
		mb_Iscancelled = True
		Me.Close()
	End Sub
	
	''' <summary>
	''' Runs the checks first and returns early on any failure, leaving the form open; the child's
	''' properties are written only after every check passes.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim FileFolder As Short
		Dim level As Short
		Dim Count As Short
		Dim NodeTreeView As System.Windows.Forms.TreeNode
		Dim lstr_ListOption As String
		Dim ListOfShares As String = ""
		
		' With specific shares chosen, this walks the top-level siblings until one has the
		' "checked" key; Count stays -1 when none is found.
		If optSelectShare1.Checked Then
			Count = - 1
			' Nodes.Item(0) needs at least one node, and SetGrayed disables OK when the tree is
			' empty.
			NodeTreeView = tvwShares.Nodes.Item(0)
			Do 
				If NodeTreeView.ImageKey = "checked" Then
					Count = Count + 1
                    Exit Do
				End If
				NodeTreeView = NodeTreeView.NextNode
				If NodeTreeView Is Nothing Then
					Exit Do
				End If
			Loop 
			If Count = - 1 Then
				MsgBox("Please select at least one share.", MsgBoxStyle.Information, "SELLETO")
				Exit Sub
			End If
		End If

        If chkFileObj1.CheckState = System.Windows.Forms.CheckState.Unchecked And chkFileObj2.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            MsgBox("Please select Folders or Files to enumerate.", MsgBoxStyle.Information, "SELLETO")
            Exit Sub
        End If
		
        ' A traversal depth of 0 or less is refused while the traverse box is checked.
        If chkTraverse.CheckState Then
            If UDLevel.Value <= 0 Then
                MsgBox("Please specify a valid sub-folder level.", MsgBoxStyle.Information, "SELLETO")
                Exit Sub
            End If
        End If

        ' Listing every file, including those with the parent's permissions, asks for
        ' confirmation, with No as the default button; folders skip this prompt.
        If chkHideIdenticalPermissions.CheckState = Windows.Forms.CheckState.Unchecked Then
            If m_ObjectType = ObjectTypeEnum.ObjectTypeFiles Then
                If MsgBox("You have chosen to include files that have the same permissions as that of the parent folder for viewing. This may consume significantly high memory resources depending on the number of files processed." & vbCrLf & vbCrLf & "Do you wish to proceed?", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SELLETO") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
        End If

        'build list of selected shares
        NodeTreeView = tvwShares.Nodes.Item(0)
        ' Adds each included node as "Text|Name|". Text is the share name and Name is the trimmed
        ' share path, so two shares give "Docs|C:\Docs|Pub|D:\Pub|". With optSelectShare0 every
        ' node is included; otherwise only nodes with the checked key are added.
        Do
            If optSelectShare0.Checked = False Then
                If NodeTreeView.ImageKey = "checked" Then
                    ListOfShares = ListOfShares & NodeTreeView.Text & "|" & NodeTreeView.Name & "|"
                End If
            Else
                ListOfShares = ListOfShares & NodeTreeView.Text & "|" & NodeTreeView.Name & "|"
            End If
            NodeTreeView = NodeTreeView.NextNode
            If NodeTreeView Is Nothing Then
                Exit Do
            End If
        Loop

        ' Removes the single trailing separator; an empty list stays empty.
        If VB.Right(ListOfShares, 1) = "|" Then
            ListOfShares = VB.Mid(ListOfShares, 1, Len(ListOfShares) - 1)
        End If

        'build list option
        lstr_ListOption = VB.IIf(Optlist0.Checked, "Contents", "Permissions")

        'build file folder
        If chkFileObj1.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Encodes the two checkboxes as a number: box 1 adds 1 and box 2 adds 2. Mod 3 then
            ' maps both boxes checked (3) to 0, so the possible results are 1, 2 or 0.
            FileFolder = FileFolder + 1
        End If
		
			If chkFileObj2.CheckState = System.Windows.Forms.CheckState.Checked Then
				FileFolder = FileFolder + 2
			End If
			FileFolder = FileFolder Mod 3
			
			
			' The depth is passed on only when both include and traverse are checked; otherwise 0
			' is sent.
			If chkinclude.CheckState Then
                If chkTraverse.CheckState Then
                    level = UDLevel.Value
                Else
                    level = 0
                End If
            Else
                level = 0
            End If

        ' These are late-bound calls on whatever form is the active MDI child, which Option Strict
        ' Off permits; that child must expose these members.
        CObj(mdiARK.ActiveMdiChild).ListOfShares = ListOfShares
        CObj(mdiARK.ActiveMdiChild).ListOption = lstr_ListOption
        CObj(mdiARK.ActiveMdiChild).SubFolderLevel = level
        CObj(mdiARK.ActiveMdiChild).Enumerate = (chkinclude.CheckState = System.Windows.Forms.CheckState.Checked)
        CObj(mdiARK.ActiveMdiChild).HideIdenticalPermissions = (chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Checked)
        NodeTreeView = CObj(mdiARK.ActiveMdiChild).tvwEnterprise.SelectedNode

        If Not NodeTreeView Is Nothing Then
            NodeTreeView.ImageKey = "greencomputer"
            NodeTreeView.SelectedImageKey = "greencomputersel"
        End If

        Me.Close()

    End Sub
	
	''' <summary>
	''' Refresh paints the form before the possibly slow share lookup. SetGrayed receives whether
	''' any share was loaded.
	''' </summary>
	Private Sub frmFolder_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		If mb_FormActivated Then Exit Sub
		
		mb_FormActivated = True
		
		Me.Refresh()
		Call FillTreeWithShares(tvwShares)
		Call SetGrayed((tvwShares.Nodes.Count > 0))
	End Sub
	
	''' <summary>
	''' IsCancelled is True while setup runs and is cleared near the end of Load.
	''' </summary>
	Private Sub frmFolder_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim TmpImage As System.Drawing.Bitmap
		Dim hIcon As IntPtr
		CObj(mdiARK.ActiveMdiChild).IsCancelled = True
        If objectType = ObjectTypeEnum.ObjectTypeFiles Then
            Me.Text = CAPTION_FILES
            Me.lblHideIdenticalPerm.Text = "&Do not display files that have the same permissions as the parent folder"
            TmpImage = CType(mdiARK.iml16by16BMP.Images("files"), System.Drawing.Bitmap)
            hIcon = TmpImage.GetHicon
            ' Icon.FromHandle does not own the handle, so the icon is cloned before DestroyIcon
            ' releases the handle.
            Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            DestroyIcon(hIcon)
        ElseIf objectType = ObjectTypeEnum.ObjectTypeFolders Then
            Me.Text = CAPTION_FOLDERS
            Me.lblHideIdenticalPerm.Text = "&Do not display folders that have the same permissions as the parent folder"
            TmpImage = CType(mdiARK.iml16by16BMP.Images("folders"), System.Drawing.Bitmap)
            hIcon = TmpImage.GetHicon
            Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            DestroyIcon(hIcon)
        End If

        ' The defaults are: hide identical permissions, all shares, depth 1, Optlist1 and the
        ' first file-object box checked.
        Me.chkHideIdenticalPermissions.CheckState = Windows.Forms.CheckState.Checked

        mb_Iscancelled = False
        mb_FormActivated = False

        CObj(mdiARK.ActiveMdiChild).IsCancelled = False


        tvwShares.ImageList = mdiARK.img16by16

        Me.optSelectShare0.Checked = True

        UDLevel.Value = 1
        ' Calling the handler directly syncs the dependent controls even when no check state
        ' change fires it.
        chkinclude_CheckStateChanged(chkinclude, New System.EventArgs())

        Me.Optlist1.Checked = True
        Me.chkFileObj1.CheckState = System.Windows.Forms.CheckState.Checked

    End Sub
	
	''' <summary>
	''' True enables the main choices. False also disables the traverse, depth and hide-permission
	''' controls; when True is passed those are left to the checkbox handlers.
	''' </summary>
	Private Sub SetGrayed(Optional ByVal BlnGrayed As Boolean = True)
		
        Me.optSelectShare0.Enabled = BlnGrayed
        Me.optSelectShare1.Enabled = BlnGrayed

        Me.Optlist0.Enabled = BlnGrayed
        Me.Optlist1.Enabled = BlnGrayed

			Me.chkFileObj1.Enabled = BlnGrayed
			Me.chkFileObj2.Enabled = BlnGrayed
			
			Me.cmdOK.Enabled = BlnGrayed
			
			Me.chkinclude.Enabled = BlnGrayed
			If Not BlnGrayed Then
				Me.chkTraverse.Enabled = BlnGrayed
				Me.UDLevel.Enabled = BlnGrayed
                Me.UDLevel.BackColor = System.Drawing.ColorTranslator.FromOle(VB.IIf(BlnGrayed, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
				
				Me.UDLevel.Enabled = BlnGrayed
				
				Me.lblLevel.Enabled = BlnGrayed
				
				Me.chkHideIdenticalPermissions.Enabled = BlnGrayed
				Me.lblHideIdenticalPerm.Enabled = BlnGrayed
				
			End If
	End Sub
	
	''' <summary>
	''' Only CloseReason.None sets IsCancelled; every other reason leaves it as OK, Cancel or Load
	''' set it. Cancel is written back unchanged.
	''' </summary>
	Private Sub frmFolder_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Select Case UnloadMode
			
			Case System.Windows.Forms.CloseReason.None
				CObj(mdiARK.ActiveMdiChild).IsCancelled = True
			Case System.Windows.Forms.CloseReason.FormOwnerClosing
			Case System.Windows.Forms.CloseReason.MdiFormClosing
			Case System.Windows.Forms.CloseReason.UserClosing
			Case System.Windows.Forms.CloseReason.TaskManagerClosing
			Case System.Windows.Forms.CloseReason.WindowsShutDown
			Case System.Windows.Forms.CloseReason.ApplicationExitCall
				
		End Select
		eventArgs.Cancel = Cancel
	End Sub

    ''' <summary>
    ''' Clicking the label toggles the checkbox between Checked and Unchecked.
    ''' </summary>
    Private Sub lblHideIdenticalPerm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblHideIdenticalPerm.Click

        If chkHideIdenticalPermissions.CheckState = CheckState.Checked Then
            chkHideIdenticalPermissions.CheckState = CheckState.Unchecked
        Else
            chkHideIdenticalPermissions.CheckState = CheckState.Checked
        End If

    End Sub

	''' <summary>
	''' The sender's TabIndex is used as the option index, and the tree is enabled only for the
	''' button whose TabIndex is 1.
	''' </summary>
	Private Sub optSelectShare_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSelectShare0.CheckedChanged, optSelectShare1.CheckedChanged
		If eventSender.Checked Then
			Dim Index As Short = eventSender.TabIndex
			tvwShares.Enabled = (Index = 1)
		End If
	End Sub
	
	''' <summary>
	''' Takes the text after the first backslash of the selected node, or the whole text if there is
	''' none, so "CORP\PC1" becomes "PC1". The existence check on "\\PC1" compares in upper case.
	''' The form is disabled and its painting is locked until the nodes are added.
	''' </summary>
	Private Sub FillTreeWithShares(ByRef ATree As System.Windows.Forms.TreeView)
        Me.Enabled = False
        LockWindowUpdate(Me.Handle.ToInt32)

        Dim ARKInfoCLS As Object
        Dim ADO_Conn As Object
        Dim ADO_Rs As Object
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim lstrComputer As String
        Dim tmpEnterprise As Object = CObj(mdiARK.ActiveMdiChild).tvwEnterprise

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        lstrComputer = IIf(InStr(tmpEnterprise.SelectedNode.Text, "\") = 0, tmpEnterprise.SelectedNode.Text, Mid(tmpEnterprise.SelectedNode.Text, InStr(tmpEnterprise.SelectedNode.Text, "\") + 1))
        Dim StrSQL As String = "Select * from tblShares Where UCase([Host Name])=" & Quotes("\\" & UCase(lstrComputer))

        If Not HasData(StrSQL, GObj_DataHandler.DBName("Resources")) Then
            ATree.Nodes.Clear()
            ' ARKInfo is created late-bound and asked to store this computer's shares in the
            ' Resources database, which the query below then reads.
            ARKInfoCLS = CreateObject("ARKSupport70.ARKInfo")
            With ARKInfoCLS
                .bstrInteractive = GObj_DataHandler.GStr_Interactive
                .WindowHWND = Me.Handle.ToInt32
                .ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                .GetSharesInComputer(lstrComputer, GObj_DataHandler.DBName("Resources"))
            End With

            ARKInfoCLS = Nothing
            Cursor.Current = Windows.Forms.Cursors.Default
            Me.BringToFront()
        End If
			
        tmpEnterprise = Nothing
        Cursor.Current = Windows.Forms.Cursors.Default
			
        ' The rows are read in share-name order; each row becomes a root node whose key is the
        ' trimmed path, with the "unchecked" image.
        ADO_Conn = CreateObject("ADODB.Connection")
        ADO_Rs = CreateObject("ADODB.Recordset")
			
        OpenConnection(ADO_Conn, GObj_DataHandler.DBName("Resources"))
        OpenRecordSet(ADO_Rs, "Select * from tblShares where [Host Name] = " & Quotes("\\" & lstrComputer) & " order by [Shares Name]", ADO_Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
			
        tvwShares.Nodes.Clear()
			
        Do While Not ADO_Rs.EOF
            NewNode = tvwShares.Nodes.Add(Trim(ADO_Rs("Shares Path").Value), ADO_Rs("Shares Name").Value, "unchecked", "unchecked")
            Call ADO_Rs.movenext()
        Loop

        ' Painting and input are restored before the recordset and connection are closed.
        LockWindowUpdate(0)
        Me.Enabled = True
			
        CloseRecordset(ADO_Rs, True)
        CloseConnection(ADO_Conn)
		
	End Sub
	
	''' <summary>
	''' Arrow-key navigation sets the flag that makes tvwShares_NodeClick ignore a call that no
	''' mouse button made. Any other key clears it.
	''' </summary>
	Private Sub tvwShares_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwShares.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim shift As Short = eventArgs.KeyData \ &H10000
		
		Select Case KeyCode
			Case Keys.Right, Keys.Down, Keys.Left, Keys.Up
				mb_FromKeyBoard = True
			Case Else
				mb_FromKeyBoard = False
		End Select

    End Sub
	
	''' <summary>
	''' Enter (13) or Space (32) toggles the selected node. The flag is cleared first so the
	''' synthesised Button-None call is not ignored, and KeyChar becomes Chr(0) with Handled set so
	''' the key goes no further.
	''' </summary>
	Private Sub tvwShares_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwShares.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 32 Then
			KeyAscii = 0
			mb_FromKeyBoard = False
            tvwShares_NodeClick(tvwShares, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwShares.SelectedNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

    ''' <summary>
    ''' Returns when the flag is set and no mouse button made the call. Otherwise the node flips
    ''' between "unchecked" and "checked"; nodes with any other key stay unchanged.
    ''' </summary>
    Private Sub tvwShares_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwShares.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode
        Node = eventArgs.Node
        If mb_FromKeyBoard And eventArgs.Button = Windows.Forms.MouseButtons.None Then
            Exit Sub
        End If

        If Node.ImageKey = "unchecked" Then
            Node.ImageKey = "checked"
            Node.SelectedImageKey = "checked"
        ElseIf Node.ImageKey = "checked" Then
            Node.ImageKey = "unchecked"
            Node.SelectedImageKey = "unchecked"
        End If

    End Sub
End Class
