' Lists a domain's servers and workstations in a TreeView, and also holds small path, null and
' layout helpers. GetComputersInDomain first checks whether tblServers in the ARKMain.lst database
' already has rows for the domain. If it has none, a COM support object refreshes that database,
' and the rows are then read forward-only into tree nodes. CurrentPath and ProgramFilePath build
' file names under the install-state data folder and the startup folder. SetTreeVisible hides or
' shows the form's tree and slides the results panel, keeping the earlier panel position on the
' form between calls.
Option Strict Off
Option Explicit On

Partial Module mGlob

	Public Function GetComputersInDomain(ByRef ATree As System.Windows.Forms.TreeView, ByRef ANodeDomain As System.Windows.Forms.TreeNode, ByRef ABWithSelectedPicture As Boolean, ByRef AStr_SelPict As String, Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True) As Boolean
		On Error GoTo PROC_ERR

		Dim Rst_DomainComputers As Object 'ADODB.Recordset
		Dim Con_ARK As Object 'ADODB.Connection
		Dim Int_Increment As Short
		Dim Nod_Computer As System.Windows.Forms.TreeNode
		Dim ARKInfo As Object
		Dim LStr_DomainName As String

		' When a root node is used, the domain node's text wins over AStr_DomainName.
		If ABWithRoot And (Not ANodeDomain Is Nothing) Then
			LStr_DomainName = ANodeDomain.Text
		Else
			LStr_DomainName = AStr_DomainName
		End If


		' Stays True unless an error is logged, in which case the handler resets it to False.
		GetComputersInDomain = True

		' Single quotes are doubled so a name like O'Neil stays inside the SQL literal, and the
		' same query is used again below.
		If Not HasData("Select * from tblServers where [Domain Name]='" & Replace(LStr_DomainName, "'", "''") & "'", CurrentPath("ARKMain.lst")) Then
			ARKInfo = CreateObject("ARKSupport70.ARKInfo")
			With ARKInfo
				.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
				'refresh starting from the returned domain name (even it has been corrected)
				Call .GetComputersInDomain(LStr_DomainName, CurrentPath("ARKMain.lst"), False)
			End With
			ARKInfo = Nothing
		End If

		Con_ARK = CreateObject("ADODB.Connection")
		Rst_DomainComputers = CreateObject("ADODB.Recordset")
		OpenConnection(Con_ARK, CurrentPath("ARKMain.lst"))
		OpenRecordSet(Rst_DomainComputers, "Select * from tblServers where [Domain Name]='" & Replace(LStr_DomainName, "'", "''") & "'", Con_ARK, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

		Int_Increment = 0
		If ABWithRoot And (Not ANodeDomain Is Nothing) Then
			If Rst_DomainComputers.EOF Then
				' The domain node's existing first child becomes the message node, so the domain
				' node must already hold a child.
				ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
				ANodeDomain.ImageKey = "domainerror"
				ANodeDomain.FirstNode.ImageKey = "computererror"
				ANodeDomain.FirstNode.SelectedImageKey = "computererror"
			Else
				' That placeholder child is dropped before one node is added per host.
				ANodeDomain.Nodes.Item(0).Remove()

				Do While Not Rst_DomainComputers.EOF
					' The key is "D", the domain text, a backslash and the host name, so domain
					' CORP and host SRV1 give "DCORP\SRV1".
					Nod_Computer = ANodeDomain.Nodes.Add("D" & ANodeDomain.Text & "\" & Rst_DomainComputers.Item("Host Name").value, Rst_DomainComputers.Item("Host Name").value, AStr_SelPict, AStr_SelPict)
					If ABWithSelectedPicture Then
						Nod_Computer.SelectedImageKey = "greencomputersel"
					End If
					Rst_DomainComputers.MoveNext()
				Loop
			End If
		Else
			' Without a root node, the whole tree is cleared and the hosts become top-level nodes.
			ATree.Nodes.Clear()
			If Rst_DomainComputers.EOF Then
				ATree.Nodes.Add("", "No Servers/Workstations found", "domainerror")
			Else

				Do While Not Rst_DomainComputers.EOF
					Nod_Computer = ATree.Nodes.Add("D" & LStr_DomainName & "\" & Rst_DomainComputers.Item("Host Name").Value, Rst_DomainComputers.Item("Host Name").Value, AStr_SelPict, AStr_SelPict)
					If ABWithSelectedPicture Then
						Nod_Computer.SelectedImageKey = "greencomputersel"
					End If
					Rst_DomainComputers.MoveNext()
				Loop
			End If
		End If

PROC_EXIT:
		' This is reached on success and, through Resume, after an error, so both objects are
		' closed either way.
		CloseRecordset(Rst_DomainComputers, True)
		CloseConnection(Con_ARK)
		Exit Function

PROC_ERR:
		GetComputersInDomain = False
		WriteToLog(Err.Number, Err.Description, "mGlob", "GetComputersInDomain")
		Resume PROC_EXIT
	End Function

	Public Function CurrentPath(ByRef AStr_FileName As String, Optional ByVal IncludeBackSlash As Boolean = True) As String
		If IncludeBackSlash Then
			' A backslash is added only when the folder lacks one, so "C:\Data" and "Data.lst"
			' give "C:\Data\Data.lst".
			CurrentPath = RetrieveDataFromInstallState("ProgramData") & IIf(Right(RetrieveDataFromInstallState("ProgramData"), 1) = "\", "", "\") & AStr_FileName
		Else
			' The two parts are joined as they are, so the caller supplies any separator.
			CurrentPath = RetrieveDataFromInstallState("ProgramData") & AStr_FileName
		End If
	End Function

	Public Function ProgramFilePath(ByRef AStr_FileName As String, Optional ByVal IncludeBackSlash As Boolean = True) As String
		If IncludeBackSlash Then
			ProgramFilePath = System.Windows.Forms.Application.StartupPath & IIf(Right(System.Windows.Forms.Application.StartupPath, 1) = "\", "", "\") & AStr_FileName
		Else
			ProgramFilePath = System.Windows.Forms.Application.StartupPath & AStr_FileName
		End If
	End Function

	Public Function Nvl(ByVal AData As Object, ByRef AStr_Default As String) As Object
		' Only DBNull is replaced; Nothing and empty strings pass through unchanged.
		If IsDBNull(AData) Then
			Nvl = AStr_Default
		Else
			Nvl = AData
		End If
	End Function

	Public Sub SetTreeVisible(ByRef AFrm As Object, ByRef Visibility As Boolean)

		With AFrm
			.tvwEnterprise.Enabled = Visibility
			.tvwEnterprise.Visible = Visibility

			If Visibility = False Then
				' The position is saved only when hiding, so showing restores the value stored by
				' the last hide.
				.GSin_OldPannelPosition = .PannelRes.Left
				.PannelRes.Left = 0
			Else
				.PannelRes.Left = .GSin_OldPannelPosition
			End If

			SetWidth(AFrm, .PannelRes.Left)
		End With
	End Sub
End Module
