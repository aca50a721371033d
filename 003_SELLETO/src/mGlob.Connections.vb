' Shared helpers that check a server string, open and close ADO connections and recordsets, and
' keep the MDI frame and the global data handler in step with a child form. The open helpers
' report success as a Boolean and log errors through WriteToLog instead of raising them. The close
' helpers accept Nothing and release the caller's reference. SetDataHandler copies form and
' resource details into GObj_DataHandler, then SetTabSel and SetNodeSel derive the tab, host or
' domain from it, and each calls SetCaption.
Partial Module mGlob
	''' <summary>
	''' Passes only when the string has exactly one backslash strictly inside it: "SRV\SQL" passes,
	''' while "\SQL", "SRV\" and "A\B\C" fail.
	''' </summary>
	Public Function IsValidServer(ByVal AStr_ServerName As String) As Boolean
		Dim LetterLoc As Short
		IsValidServer = 0

		' The parameter is ByVal, so trimming affects only this check and not the caller's string.
		AStr_ServerName = Trim(AStr_ServerName)

		'we need a servername
		If Len(AStr_ServerName) = 0 Then Exit Function

		'need to locate the "\" from the beginning now
		LetterLoc = InStr(AStr_ServerName, "\")

		'The "\" must be present and shouldn't be at the beginning or the end of the string
		If LetterLoc = 0 Or LetterLoc = 1 Or LetterLoc = Len(AStr_ServerName) Then Exit Function

		'there must be no other "\" after the first one
		If InStr(LetterLoc + 1, AStr_ServerName, "\") > 0 Then Exit Function

		IsValidServer = True
	End Function

	Public Sub SetRowHeight(ByRef Grd As Object, ByRef RowHeight As Short)
		Dim Counter As Integer
		' The loop starts at 1, so row 0 keeps its height, and a grid with Rows = 1 is left
		' unchanged.
		For Counter = 1 To Grd.Rows - 1
			Grd.set_RowHeight(Counter, RowHeight)
		Next
	End Sub

	Public Function OpenConnection(ByRef objConnection As Object, ByVal strDatabaseName As String) As Boolean
		On Error GoTo ErrHdl
		OpenConnection = 0
		' A Nothing connection returns False without being logged.
		If Not objConnection Is Nothing Then
			With objConnection
				' The provider must be set before Open, which receives strDatabaseName as its
				' connection string.
				.Provider = "Microsoft.Jet.OLEDB.4.0"
				.Open(strDatabaseName)
			End With
			OpenConnection = 1
		End If
ErrEnd:
		Exit Function
ErrHdl:
		OpenConnection = 0
		WriteToLog(Err.Number, Err.Description, "mGlob", "OpenConnection")
		Resume ErrEnd
	End Function

	Public Function OpenRecordSet(ByRef aObjRs As Object, ByVal AStr_Query As String, ByVal aObjCn As Object, Optional ByVal AE_CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal AE_LockType As LockTypeEnum = LockTypeEnum.adLockPessimistic) As Boolean
		On Error GoTo ErrHdl
		' The result starts as True, so a Nothing recordset returns True although nothing is
		' opened.
		OpenRecordset = True
		If Not aObjRs Is Nothing Then
			With aObjRs
				.LockType = AE_LockType
				.CursorType = AE_CursorType
				' These properties take effect when Open runs, so they are set before it.
				.CursorLocation = CursorLocationEnum.adUseClient
				.ActiveConnection = aObjCn
				.Open(AStr_Query)
			End With
		End If
ErrEnd:
		Exit Function
ErrHdl:
		OpenRecordset = False
		WriteToLog(Err.Number, Err.Description, "mGlob", "OpenRecordset")
		Resume ErrEnd
	End Function

	Public Sub CloseConnection(ByRef aObjCn As Object)
		On Error GoTo ErrHdl
		If aObjCn Is Nothing Then Exit Sub
		If aObjCn.state = adStateOpen Then aObjCn.Close()
		aObjCn = Nothing
ErrEnd:
		Exit Sub
ErrHdl:
		WriteToLog(Err.Number, Err.Description, "mGlob", "CloseConnection")
		' Resume Next goes on after the failing statement, so the reference is still cleared when
		' Close fails.
		Resume Next
	End Sub

	Public Sub CloseRecordset(ByRef aObjRs As Object, Optional ByRef abSetNothing As Boolean = True)
		On Error GoTo ErrHdl
		If aObjRs Is Nothing Then Exit Sub
		If aObjRs.state = adStateOpen Then
			aObjRs.Close()
			If Err.Number Then aObjRs.CancelUpdate()
		End If
		' Passing False keeps the object so the caller can reopen it.
		If abSetNothing Then aObjRs = Nothing
ErrEnd:
		Exit Sub
ErrHdl:
		WriteToLog(Err.Number, Err.Description, "mGlob", "CloseRecordset")
		Resume Next
	End Sub

	Public Sub SetStatus()
		With CObj(mdiArk.ActiveMdiChild)
			' The letters C, V and F in the child's Tag switch the cancelled, customized and
			' filtered states.
			mdiArk.SetCancelled(Not InStr(.Tag, "C") = 0)
			mdiArk.SetCustomized(Not InStr(.Tag, "V") = 0)
			mdiArk.SetFiltered(Not InStr(.Tag, "F") = 0)
			mdiArk.MnuViewTree.Checked = InStr(.Tag, "T") = 0
			' Data counts as available once Grd1 has any column.
			mdiArk.SetDataAvailable(.Grd1.columncount > 0)
			' This assignment overrides the one from the Tag, so the checkmark follows
			' PannelRes.Left.
			mdiArk.MnuViewTree.Checked = .PannelRes.Left <> 0
		End With
	End Sub

	Public Sub SetDataHandler(ByRef AFrm As Object, ByVal AStr_Resource As String)
		With AFrm
			GObj_DataHandler.gfrm = AFrm
			GObj_DataHandler.GGrid = .Grd1
			' Domain and host are cleared first. For "Reports" nothing refills them, so they stay
			' empty.
			GObj_DataHandler.GStr_Domain = ""
			GObj_DataHandler.gstr_host = ""
			GObj_DataHandler.gstr_resource = AStr_Resource
			If GObj_DataHandler.gstr_resource <> "Reports" Then
				SetTabSel(AFrm, AStr_Resource)
				If .tvwEnterprise.SelectedNode Is Nothing = False Then
					SetNodeSel(.tvwEnterprise.SelectedNode)
				End If
			End If
		End With
	End Sub

	Public Sub SetTabSel(ByRef AFrm As Object, ByVal AStr_Resource As String, Optional ByRef ABForced As Boolean = False)
		With AFrm
			'Check for a selected tab
			If .tabMode.Selectedtab Is Nothing Then Exit Sub
			' For resource "Hosts" and tab text " Disk ", GStr_Tab becomes "Hosts-Disk".
			GObj_DataHandler.GStr_Tab = AStr_Resource & "-" & Trim(.tabMode.Selectedtab.Text)
			SetCaption(AFrm, ABForced)
		End With
	End Sub

	Public Sub SetNodeSel(ByRef ANode As TreeNode)
		' For the listed resources the node text becomes the domain. Any other resource sets the
		' host instead.
		If Not CBool(GObj_DataHandler.gstr_resource = "Domains" Or GObj_DataHandler.gstr_resource = "NetworkConfigurations" Or GObj_DataHandler.gstr_resource = "OSInfos" Or GObj_DataHandler.gstr_resource = "PrinterInfos" Or GObj_DataHandler.gstr_resource = "HardwareInfos" Or GObj_DataHandler.gstr_resource = "IEConfigurations" Or GObj_DataHandler.gstr_resource = "DisplayConfigurations" Or GObj_DataHandler.gstr_resource = "ComputerStatusInfos" Or GObj_DataHandler.gstr_resource = "EnvironmentInfos") Then
			If InStr(ANode.Name, "\") = 0 Then
				GObj_DataHandler.gstr_host = ANode.Text
			Else
				' The host is the text after the first backslash: a node named "DOM\PC1" gives
				' "PC1".
				GObj_DataHandler.gstr_host = Mid(ANode.Name, InStr(ANode.Name, "\") + 1)
			End If
		Else : GObj_DataHandler.GStr_Domain = ANode.Text
		End If
		' The caption is refreshed for the active child, not for a form passed in.
		SetCaption(mdiArk.ActiveMdiChild)
	End Sub

	Public Sub SetImages(ByRef AFrm As Object, ByRef AImageList As ImageList)
		Dim lTabs As Object
		Dim lCnt As Short

		lTabs = AFrm.tabMode
		lTabs.ImageList = AImageList

		For lCnt = 0 To lTabs.TabPages.Count - 1
			' Tabs with a non-empty tag use it as their image key, and other tabs are left as they
			' are.
			If lTabs.Tabpages(lCnt).tag <> "" Then
				lTabs.Tabpages(lCnt).Imagekey = lTabs.Tabpages(lCnt).tag
			End If
		Next
		lTabs = Nothing
	End Sub
End Module
