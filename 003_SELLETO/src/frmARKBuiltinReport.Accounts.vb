Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmARKBuiltinReport
	Inherits System.Windows.Forms.Form
	'=================================================================
	' Module    : frmARKBuiltinReport
	' Date      : 6/98
	' Sort Order: Procedures in form: ' Form Events ' Methods Subs Functions ');
	'=================================================================

	Private Sub StoreCriteriaSelections(ByRef strReportID As String, ByRef blnStoreCriteria As Boolean, Optional ByRef varServer As Object = Nothing)
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Function      - StoreCriteriaSelections
		' Date          - 07/14/98
		' Time          - 3:45:25 PM
		' Input Parms   - ByRef strReportID As String
		' Output Parms  - none
		' Return        - Nothing
		' Purpose       - This function is intended to will save the selected
		'				  criteria onto the reportconfig table.
		' Passed a String that indicates the report
		'     ID. Stores the criteria in tblReportConfig.
		'_____________________________________________________________
		' Date Reviewed :
		' Reviewed By   :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		Dim objTree As System.Windows.Forms.TreeView
		Dim intNodeCount, itmX, intType As Short
		Dim objNode, objSubNode As System.Windows.Forms.TreeNode
		Dim rsReportConfig As Object
		Dim objDB As Object
		rsReportConfig = Nothing
		objDB = CreateObject("ADODB.Connection")

		' If the Reports database cannot be opened, nothing is stored and the caller is not told.
		If (Not OpenConnection(objDB, GObj_DataHandler.DBName("Reports"))) Then Exit Sub
		rsReportConfig = CreateObject("ADODB.Recordset")
		If Not OpenRecordSet(rsReportConfig, "select * from tblReportConfig", objDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
			CloseConnection(objDB)
			Exit Sub
		End If

		If blnStoreCriteria Then
			For itmX = 0 To tvwCriteria1.Nodes.Count - 1
				If tvwCriteria1.Nodes.Item(itmX).Checked Then
					rsReportConfig.AddNew()
					rsReportConfig("Name") = tvwCriteria1.Nodes.Item(itmX).Text
					rsReportConfig("ReportID") = strReportID
					rsReportConfig.Update()
				End If
			Next itmX

			'Get the ReportType , used to display specific "Criteria" options
			intType = CShort(Replace(strReportID, "Report", "", 1, -1, CompareMethod.Binary))
			If intType < 100 Then
				objTree = tvwCriteria2
			Else
				objTree = tvwAccounts
			End If

			For itmX = 0 To objTree.Nodes.Count - 1
				If objTree.Nodes.Item(itmX).Checked Then
					rsReportConfig.AddNew()

					If intType < 100 Then
						rsReportConfig("Detail") = objTree.Nodes.Item(itmX).Text
					Else
						If objTree.Nodes.Item(itmX).Tag = "" Then
							rsReportConfig("Detail") = objTree.Nodes.Item(itmX).Text
						Else
							' Account nodes with a Tag keep only the text after the first
							' backslash, so "DOM\name" is stored as "name". Untagged nodes are
							' stored in full.
							rsReportConfig("Detail") = Mid(objTree.Nodes.Item(itmX).Text, InStr(objTree.Nodes.Item(itmX).Text, "\") + 1)
						End If
					End If

					rsReportConfig("ReportID") = strReportID
					rsReportConfig.Update()
				End If
			Next itmX

			'Get the server name
		End If

		' Servers are stored even when blnStoreCriteria is False. With no varServer given, they
		' are taken from the checked nodes of tvwDomServers.
		If IsNothing(varServer) Then
			' Nodes(0) raises an error when tvwDomServers is empty, so the tree must hold at least
			' one server node before this is reached.
			objNode = tvwDomServers.Nodes(0)
			Do While Not objNode Is Nothing
				objSubNode = objNode.FirstNode
				' A checked top-level node stores only its own name and skips its children.
				' Children are read one by one only when the parent itself is not checked.
				If objNode.ImageKey = "checked" Then
					rsReportConfig.AddNew()
					rsReportConfig("Detail1") = objNode.Text
					rsReportConfig("ReportID") = strReportID
					rsReportConfig.Update()
				Else
					Do While Not objSubNode Is Nothing
						If objSubNode.ImageKey = "checked" Then
							rsReportConfig.AddNew()
							rsReportConfig("Detail1") = objSubNode.Text
							rsReportConfig("ReportID") = strReportID
							rsReportConfig.Update()
						End If
						objSubNode = objSubNode.NextNode
					Loop
				End If
				objNode = objNode.NextNode
			Loop
		Else
			For intNodeCount = 0 To UBound(varServer)
				If varServer(intNodeCount) <> "" Then
					rsReportConfig.AddNew()
					' Every backslash is removed, so "\\SRV1" is stored as "SRV1". Empty entries
					' were skipped above, so they never become blank rows.
					rsReportConfig("Detail1") = Replace(varServer(intNodeCount), "\", "", 1, -1, CompareMethod.Binary)
					rsReportConfig("ReportID") = strReportID
					rsReportConfig.Update()
				End If
			Next intNodeCount
		End If

		CloseRecordset(rsReportConfig, True)
		CloseConnection(objDB)
	End Sub

	Public Function GetOption() As String
		If optDomServers0.Checked Then
			GetOption = "All"
		ElseIf optDomServers1.Checked Then
			GetOption = "Selected"
		Else
			' When neither option button is checked, "Single" is returned.
			GetOption = "Single"
		End If
	End Function

	Private Sub txtServerName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtServerName.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		KeyAscii = Asc(UCase(Chr(KeyAscii)))
		eventArgs.KeyChar = Chr(KeyAscii)
		' UCase leaves Chr(0) as 0, so a null key is swallowed. Every other typed character
		' reaches the box in upper case.
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Function GetDCName(ByRef strDomainName As String) As String
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Function      - GetDCName
		' Date          - 09/23/97
		' Time          - 4:49:59 PM
		' Input Parms   - ByRef strDomainName
		' Output Parms  - none
		' Return        - [Function Return Value]
		' Purpose       - gets the DC name from the DB
		'_____________________________________________________________
		' Date Reviewed :
		' Reviewed By   :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

		Dim strSQL As String
		Dim rsDCs, objDB, objInfo As Object
		rsDCs = Nothing
		objDB = Nothing
		GetDCName = ""
		' Single quotes are doubled so a domain name containing an apostrophe cannot end the SQL
		' string early.
		strSQL = "Select * from tblServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'"
		' The server list is filled from a live scan of the domain only when it has no rows for
		' this domain yet. After that, the stored rows are reused.
		If Not HasData(strSQL, CurrentPath("ARKMain.lst", True)) Then
			objInfo = CreateObject("ARKSupport70.ARKInfo")
			objInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
			objInfo.GetComputersInDomain(strDomainName, CurrentPath("ARKMain.lst", True))
			objInfo = Nothing
		End If
		objDB = CreateObject("ADODB.Connection")
		rsDCs = CreateObject("ADODB.Recordset")
		If OpenConnection(objDB, GObj_DataHandler.DBName("ServerList")) Then
			rsDCs.CursorLocation = CursorLocationEnum.adUseClient

			If OpenRecordSet(rsDCs, "Select * from tblServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "' and [Server Type] = 'DC'", objDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
				' Only the first DC row is used. The result stays "" when the list cannot be
				' opened or holds no DC for the domain, and only the second case is logged.
				If Not rsDCs.EOF Then
					GetDCName = rsDCs("Host Name").Value
				Else
					WriteToLog(995, strDomainName & " : Could not find domain controller for this domain.", "frmARKBuiltinReport", "GetDCName")
				End If
				CloseRecordset(rsDCs, True)
			End If

			CloseConnection(objDB)
		End If

	End Function

	Private Sub EnableAddRemoveAccountButtons()
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Subroutine    - enableAddRemoveAccountButtons
		' Date          - 10/21/96
		' Time          - 8:28:40 PM
		' Input Parms   -
		' Output Parms  - none
		' Purpose       - This procedure will enable and disable the add account,
		'                remove account and show account command buttons depending
		'                on the status of the listview boxes that are present.
		'_____________________________________________________________
		' Date Reviewed :
		' Reviewed By   :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

		If lvwAccountsList.Items.Count > 0 Then
			cmdAddAccntToList.Enabled = True
			cmdShowAccounts.Enabled = True
			chkUser.Enabled = True
			chkLocalGroup.Enabled = True
			chkGlobalGroup.Enabled = True
		Else
			cmdAddAccntToList.Enabled = False
			cmdShowAccounts.Enabled = False
			chkUser.Enabled = False
			chkLocalGroup.Enabled = False
			chkGlobalGroup.Enabled = False
		End If

		If lvwSelectedAccounts.Items.Count > 0 Then
			cmdRemoveAccntFromList.Enabled = True
		Else
			cmdRemoveAccntFromList.Enabled = False
		End If

		'===========================================================================
	End Sub

	Private Sub RemoveItemFromListView(ByRef objListView As System.Windows.Forms.ListView, ByRef lngListItemIndex As Integer)
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Subroutine    - removeItemFromListView
		' Date          - 10/21/96
		' Time          - 11:55:28 PM
		' Input Parms   - ByRef objListView As ListView, ByRef lngListItemIndex as Integer
		' Output Parms  - none
		' Purpose       - This procedure removes an item from the listview box.
		'_____________________________________________________________
		' Date Reviewed :
		' Reviewed By   :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

		objListView.Items.RemoveAt(lngListItemIndex)

	End Sub

	Private Sub AddAccountToListView(ByRef objListView As System.Windows.Forms.ListView, ByRef objListItem As System.Windows.Forms.ListViewItem)
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Subroutine    - addAccountToListView
		' Date          - 10/21/96
		' Time          - 11:50:12 PM
		' Input Parms   - ByRef objListView As ListView, ByRef objListItem As ListItem
		' Output Parms  - none
		' Purpose       - This routine places an item in the Account listview box.
		'_____________________________________________________________
		' Date Reviewed :
		' Reviewed By   :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

		Dim objNewItem As System.Windows.Forms.ListViewItem = objListView.Items.Add(objListItem.Name, objListItem.Text, "")

		' A freshly added item holds only subitem 0, which is the item itself, so the Else branch
		' inserts the second column.
		If objNewItem.SubItems.Count > 1 Then
			objNewItem.SubItems.Item(0).Text = objListItem.SubItems.Item(0).Text
		Else
			objNewItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, objListItem.SubItems.Item(1).Text))
		End If

	End Sub

	Private Sub cmdAddAccntToList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAccntToList.Click
		'If no user account is selected from the availble accounts list the add button
		'will not add an item to the selected accounts list
		If lvwAccountsList.Items.Count > 0 Then
			If lvwAccountsList.SelectedItems.Count > 0 Then
				' Only the first selected account is added, and only if its key is not already in
				' the selected list.
				If Not ListItemPresent(lvwSelectedAccounts, lvwAccountsList.SelectedItems.Item(0).Name) Then
					AddAccountToListView(lvwSelectedAccounts, lvwAccountsList.SelectedItems.Item(0))
					lvwSelectedAccounts.Items.Item(lvwAccountsList.SelectedItems.Item(0).Name).Selected = True
				End If
			End If
		End If
		EnableAddRemoveAccountButtons()
		'If there are no items in the selected account list box then disable the view
		'report command button.
		cmdCancel.Enabled = lvwSelectedAccounts.Items.Count > 0
	End Sub

	Private Sub cmdRemoveAccntFromList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveAccntFromList.Click
		If lvwSelectedAccounts.Items.Count > 0 Then
			If lvwSelectedAccounts.SelectedItems.Count > 0 Then
				' If a selected account is deleted from the list box, then the
				' items in the account name list box has to be loaded again for the
				' selected domain. strLastSelectedServer determine if the users from
				' the current domain has to be inserted in the listbox before deleting
				' the user.By doing so it avoids inserting twice.

				RemoveItemFromListView(lvwSelectedAccounts, lvwSelectedAccounts.SelectedItems.Item(0).Index)

				If lvwSelectedAccounts.Items.Count > 0 Then
					' The last remaining item is selected so the next Remove has a target without
					' another click.
					lvwSelectedAccounts.Items.Item(lvwSelectedAccounts.Items.Count - 1).Selected = True
				End If

			End If
		End If
		EnableAddRemoveAccountButtons()
		'If there are no items in the selected account list box then disable the view
		'report command button .
		cmdCancel.Enabled = lvwSelectedAccounts.Items.Count > 0
	End Sub

	Private Sub LoadAvailableAccountsToListView(ByRef objListView As System.Windows.Forms.ListView, ByRef strServerName As String, ByRef strDBName As String)
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Subroutine    - loadAvailableAccountsToListView
		' Date          - 10/20/96
		' Time          - 10:10:00 PM
		' Input Parms   - ByRef objListView As ListView
		' Output Parms  - none
		' Purpose       - This procedure will load the available accounts to
		'                the available ccountlist view from the database.
		'_____________________________________________________________
		' Date Reviewed :
		' Reviewed By   :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

		On Error Resume Next

		Dim strSQL As String

		'Now get the user types that the should (or should not) be displayed
		'in the listview box
		strSQL = ""
		' The checked account types are built into a quoted, comma-separated list.
		If chkUser.CheckState = CheckState.Checked Then
			strSQL = strSQL & "'User',"
		End If

		If chkGlobalGroup.CheckState = CheckState.Checked Then
			strSQL = strSQL & "'" & chkGlobalGroup.Text & "',"
		End If

		If chkLocalGroup.CheckState = CheckState.Checked Then
			strSQL = strSQL & "'" & chkLocalGroup.Text & "',"
		End If
		If Not ISEmpty(strSQL) Then
			' The trailing comma is dropped, so "'User'," becomes "'User'".
			strSQL = Microsoft.VisualBasic.Left(strSQL, Len(strSQL) - 1)
		End If


		EnableAddRemoveAccountButtons()


	End Sub

	Private Sub InitializeUsersListViews()
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Subroutine    - initializeUsersListviews
		' Date          - 10/20/96
		' Time          - 10:21:09 PM
		' Input Parms   -
		' Output Parms  - none
		' Purpose       - This routine will properly set up the user listview _
		'                boxes with the appropriate header names/column widths and
		'                other critical listview settings.
		'_____________________________________________________________
		' Date Reviewed :
		' Reviewed By   :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

		'Make column 1 60% width and column 2 40% width of listviews

		'available accounts list view settings

		lvwAccountsList.HideSelection = False
		lvwAccountsList.Sorting = SortOrder.Ascending
		lvwAccountsList.Sort()
		lvwAccountsList.LabelEdit = False
		lvwAccountsList.View = View.Details
		lvwAccountsList.FullRowSelect = True

		'Use Add method to automatically name the columns and form the
		'column headers.
		lvwAccountsList.Columns.Add("Account Name")
		lvwAccountsList.Columns.Add("Account Type")

		' Widths are 60% and 40% of the control width. A 300-pixel list gives columns of about 180
		' and 120 pixels.
		lvwAccountsList.Columns(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(CDbl(lvwAccountsList.Width)) * (60 / 100))
		lvwAccountsList.Columns(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(CDbl(lvwAccountsList.Width)) * (40 / 100))

		'Selected accounts list view
		lvwSelectedAccounts.Sorting = SortOrder.Ascending
		lvwSelectedAccounts.Sort()
		lvwSelectedAccounts.HideSelection = False
		lvwSelectedAccounts.LabelEdit = False
		lvwSelectedAccounts.FullRowSelect = True
		lvwSelectedAccounts.View = View.Details

		lvwSelectedAccounts.Columns.Add("Account Name")
		lvwSelectedAccounts.Columns.Add("Account Type")

		lvwSelectedAccounts.Columns(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(CDbl(lvwSelectedAccounts.Width)) * (60 / 100))
		lvwSelectedAccounts.Columns(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(CDbl(lvwSelectedAccounts.Width)) * (40 / 100))

	End Sub

	Private Sub CollectShares()
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Subroutine   - CollectShares
		' Created      - 11/14/1996 14:48:35
		' Input Parms  - none
		' Output Parms - none
		' Purpose      - This procedure collects the shares of the
		'                selected shares node.
		' _____________________________________________________________
		' Date Reviewed:
		' Reviewed By  :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		Dim strParams() As String
		Dim objEnum As Object
		Dim intCount As Short
		Dim objNode As System.Windows.Forms.TreeNode
		Dim strFolderPath As String
		Dim objSubNode As System.Windows.Forms.TreeNode

		strParams = Nothing
		GObj_DataHandler.gstr_resource = "Reports"
		GObj_DataHandler.GStr_Tab = "Reports-Enumeration-Shares"
		objEnum = New ARKManager70.Enumerator
		objEnum.GObj_DataHandler = GObj_DataHandler

		' Changed to the shares node in the Selected nodes
		objNode = tvwSelected.Nodes.Item(SHARES_NODE)

		If Not (objNode Is Nothing) Then
			If objNode.GetNodeCount(False) > 0 Then
				' The array holds one slot per child of the shares node. With no children it stays
				' Nothing and Collect is still called with it.
				ReDim strParams(objNode.GetNodeCount(False) - 1)
			End If
			intCount = 0
			objSubNode = objNode.FirstNode
			Do While Not objSubNode Is Nothing
				strFolderPath = objSubNode.Text
				If InStr(strFolderPath, "\") <> 0 Then
					' Only the text after the first backslash is passed, so "DOM\SRV1" becomes
					' "SRV1".
					strFolderPath = Mid(strFolderPath, InStr(strFolderPath, "\") + 1)
				End If
				strParams(intCount) = strFolderPath
				objSubNode = objSubNode.NextNode
				intCount = intCount + 1
			Loop

			' The data handler's resource and tab are set above before Collect runs.
			GObj_DataHandler.CheckDB("Enumerator")
			objEnum.Collect(strParams, False)
		End If

		'=============
		objEnum = Nothing
		Erase strParams
		'=============

	End Sub

	Private Sub LoadSharesToListView(ByRef objListView As System.Windows.Forms.ListView, ByRef strDBPath As String, ByRef colFolderInfo As Collection)
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
		' Function     - LoadSharesToListView
		' Date         - 11/24/1996 2:43:51
		' Input Parms  - ByRef objListView As ListView, ByRef strDBPath As String, ByRef colFolderInfo As Collection
		' Output Parms - none
		'   Purpose      - This procedure will load all the shared folders on
		'                  the selected servers into the listview box. As the listview
		'                  is loaded with the folder then the folder information
		'                  relating to that share will be added to the selected
		'                  collection.
		' _____________________________________________________________
		' Date Reviewed:
		' Reviewed By  :
		'^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

		On Error Resume Next
		' Errors from here on are skipped, so a failing row or call does not stop the load.
		Dim objMain As Object
		Dim objRS As Object
		Dim objNode As System.Windows.Forms.TreeNode
		Dim strFolderPath As String
		Dim tmpString As String
		Dim strSharePath As String
		Dim objSubNode As System.Windows.Forms.TreeNode

		objMain = Nothing
		objRS = Nothing
		tmpString = ""
		strSharePath = ""
		objNode = tvwSelected.Nodes.Item(SHARES_NODE)
		If Not (objNode Is Nothing) Then

			If objNode.GetNodeCount(False) > 0 Then

				objSubNode = objNode.FirstNode
				Do While Not objSubNode Is Nothing
					strFolderPath = objSubNode.Text
					If InStr(strFolderPath, "\") <> 0 Then
						strFolderPath = Mid(strFolderPath, InStr(strFolderPath, "\") + 1)
					End If
					tmpString = tmpString & Quotes("\\" & strFolderPath) & ","

					objSubNode = objSubNode.NextNode
				Loop
			End If
		End If

		' With no selected servers the database is never opened.
		If Len(tmpString) = 0 Then
			Exit Sub
		End If

		' Chop off last comma and enclose string in brackets
		tmpString = "(" & Microsoft.VisualBasic.Left(tmpString, Len(tmpString) - 1) & ")"

		objMain = CreateObject("ADODB.Connection")

		If Not OpenConnection(objMain, strDBPath) Then Exit Sub

		objRS = CreateObject("ADODB.Recordset")

		' If the recordset fails to open, the jump still closes the connection.
		If Not OpenRecordSet(objRS, "Select * from [tblShares] where [ServerName] in " & tmpString, objMain, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then GoTo ExitFunc

		Do While Not objRS.EOF
			AddSharedFolderToListview(lvwFolders, objRS("Share Path").Value, colSharedFoldersInfo)
			objRS.MoveNext()
		Loop

		CloseRecordset(objRS, True)

ExitFunc:
		CloseConnection(objMain)

	End Sub

End Class
