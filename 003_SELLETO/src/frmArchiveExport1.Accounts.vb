Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports FenleVex

Partial Friend Class frmArchiveExport1
	Inherits System.Windows.Forms.Form

	'----------------------------------------------------------------------------
	' collects enumeration results
	' Function HostSelChangedForObjectEnumeration
	'   the function checks if the user has changed the host selection for the
	'       object enumeration.
	' if enumerated information is missing for a selected host, it returns true
	' Returns            : True - if selection is modified
	'                    : False - if selection is unchanged
	'----------------------------------------------------------------------------
	Private Function HostSelChangedForObjectEnumeration(ByRef strReportID As String, ByRef strTabName As String, ByRef strDBName As String) As Boolean

		Dim ObjConn, objRS As Object
		Dim strHostList, strScheduleType As String
		Dim blnCorrect, HostSelChanged As Boolean
		'Default value of HostSelChanged set to false
		blnCorrect = False
		ObjConn = Nothing
		objRS = Nothing
		HostSelChanged = False
		' Takes everything after the first dash, e.g. "Reports-Enumeration-UserGroups" gives
		' "Enumeration-UserGroups". With no dash, InStr returns 0 and the whole string is kept.
		strScheduleType = Mid(strTabName, InStr(strTabName, "-") + 1)
		'Step 1..Open connection to the database
		ObjConn = CreateObject("ADODB.Connection")
		' Host lists are read from the TempScheduleInfo database, while enumerated status is
		' checked in strDBName.
		blnCorrect = OpenConnection(ObjConn, GObj_DataHandler.DBName("TempScheduleInfo"))
		If blnCorrect Then
			'Step 2...Open up a recordset for host list table for object enumeration
			objRS = CreateObject("ADODB.Recordset")
			' The host list is filtered by the full tab name, while tblStatus below is matched on
			' the shortened schedule type.
			blnCorrect = OpenRecordSet(objRS, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes(strTabName), ObjConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
			'Step 3...If the recordset is open then loop thru the host list table
			If blnCorrect Then
				While Not objRS.EOF
					'Step 4...Save the current host name from the database table
					strHostList = objRS.Fields("Host Name").Value
					'If domain name is prefixed to the host name then remove the domain name
					If Not InStr(strHostList, "\") = 0 Then
						' Keeps only the part after the first backslash, e.g. "DOM\HOST1" becomes
						' "HOST1".
						strHostList = Mid(strHostList, InStr(strHostList, "\") + 1)
					End If
					'Check whether enumerated information is available for this schedule
					blnCorrect = HasData("Select * from tblStatus where [Src] = " & Quotes("\\" & strHostList) & "  And [ReportName] = " & Quotes(strScheduleType), strDBName)
					'If no enumerated info is available for this host then the selection has changed
					If blnCorrect = False Then
						' One host without enumerated data is enough to report a change, so the
						' scan stops at the first one.
						HostSelChanged = True
						Exit While
					End If
					'If enumerated info is available for this schedule then move the record pointer to next record
					objRS.MoveNext()
				End While
				'Cleaning up the Recordset objects
				CloseRecordset(objRS, True)
			End If
			CloseConnection(ObjConn)
		End If
		' Stays False when the connection or recordset cannot be opened, and when the report has
		' no hosts.
		HostSelChangedForObjectEnumeration = HostSelChanged

	End Function
	'Description:               This method collects all user and group accounts which are
	'                           available in archive path from all available hosts for the
	'                           specified enumeration type so that the collected information
	'                           can be loaded into available account list in Archive export
	'                           Wizard.
	'Return Type:               None
	'Date Created:              07-Aug-03
	Private Sub CollectAllUserAndGroupAccounts(ByRef strReportID As String, ByRef strEnumObjectType As String)

		Dim objEnumerator As Object = Nothing
		Dim i As Short
		Dim strHostName As String
		Dim objConn As Object
		Dim blnCorrect, blnHostSelChanged As Boolean
		Dim hostList() As String = Nothing
		Dim objTempRS As Object = Nothing

		blnCorrect = False
		objConn = Nothing
		objTempRS = Nothing
		blnHostSelChanged = True

		i = 0

		'Create Connection Object
		objConn = CreateObject("ADODB.Connection")

		blnCorrect = OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo"))

		If blnCorrect = True Then

			'Creating Recordset object for recording the schedule information
			objTempRS = CreateObject("ADODB.Recordset")
			' Client-side cursor (adUseClient) so that RecordCount at the ReDim below gives the
			' real row count. A forward-only server cursor reports -1 there.
			objTempRS.CursorLocation = CursorLocationEnum.adUseClient

			blnCorrect = OpenRecordSet(objTempRS, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes(strEnumObjectType), objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

			'CHECK FOR ERROR WHILE SCHEDULE ENUMERATION
			If blnCorrect = True Then

				' True only when the report has no hosts for this type. In that case no enumerator
				' is built and no collection runs.
				blnHostSelChanged = objTempRS.EOF

				If Not blnHostSelChanged Then

					'Set the Global resource and tab variable to Enumerating...and
					GObj_DataHandler.gstr_resource = "Reports"
					' Same object type string that LoadAvailableAccountsToListView filters on when
					' it reads the host list back.
					GObj_DataHandler.GStr_Tab = "Reports-Enumeration-UserGroups"

					'Creating the object for enumerator class
					objEnumerator = New ARKManager70.Enumerator
					With objEnumerator
						' The enumerator shares this form's data handler, set before CheckDB and
						' Collect use it.
						.GObj_DataHandler = GObj_DataHandler
					End With
					GObj_DataHandler.CheckDB("Enumerator")
					' Sized exactly to the row count, e.g. 3 rows give indexes 0 to 2. The loop
					' below fills one slot per row, so the count and the loop must cover the same
					' rows.
					ReDim hostList(objTempRS.recordcount - 1)
				End If
				While Not objTempRS.EOF
					strHostName = objTempRS.Fields("Host Name").Value
					If Not InStr(strHostName, "\") = 0 Then
						strHostName = Mid(strHostName, InStr(strHostName, "\") + 1)
					End If
					hostList(i) = strHostName
					i = i + 1
					objTempRS.MoveNext()
				End While

				CloseRecordset(objTempRS, True)

			End If

			CloseConnection(objConn)

		End If

		' Collection runs once, after the connection is closed, with every host name stripped of
		' its domain prefix.
		If Not blnHostSelChanged Then

			objEnumerator.Collect(hostList, False)

		End If

		objEnumerator = Nothing
		hostList = Nothing

	End Sub
	'Description:               This method loads the accounts of all hosts selected for the
	'                           report into the available account list of the wizard.
	'Return Type:               None
	'Date Created:              02-Aug-03
	Private Sub LoadAvailableAccountsToListView(ByRef objListView As ListView, ByRef strReportID As String, ByRef strDBName As String)
		'Step 1...Error handling code
		On Error Resume Next
		Dim strAcntType, strHostList As String
		Dim objConn, objRS As Object
		strAcntType = ""
		strHostList = ""
		objConn = Nothing
		objRS = Nothing
		'Build the list of account types selected by the check boxes
		If chkUser.CheckState = CheckState.Checked Then
			strAcntType = strAcntType & "'User',"
		End If
		If chkGlobalGroup.CheckState = CheckState.Checked Then
			' The check box caption is used as the account type value, so changing the caption
			' changes which accounts match.
			strAcntType = strAcntType & "'" & chkGlobalGroup.Text & "',"
		End If
		If chkLocalGroup.CheckState = CheckState.Checked Then
			strAcntType = strAcntType & "'" & chkLocalGroup.Text & "',"
		End If
		If Not ISEmpty(strAcntType) Then
			' Drops the trailing comma, e.g. "'User','X'," becomes "'User','X'". When no box is
			' checked the list stays empty.
			strAcntType = Strings.Left(strAcntType, Len(strAcntType) - 1)
		End If

		'Step 1..Open connection to the database
		objConn = CreateObject("ADODB.Connection")
		If OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			'Step 2...Open up the recordset from the host list table
			objRS = CreateObject("ADODB.Recordset")
			If OpenRecordSet(objRS, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes("Reports-Enumeration-UserGroups"), objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				'Step 3...Run the while loop until all records are over
				While Not objRS.EOF
					'Step 4...Save the host-name into the strHostList variable
					strHostList = objRS.Fields("Host Name").Value
					'Step 5...Check if the hostname is prefixed with domain name then remove the domain name from the hostname
					If Not InStr(strHostList, "\") = 0 Then
						strHostList = Mid(strHostList, InStr(strHostList, "\") + 1)
					End If
					' Each host's accounts go into dgAccountList, filtered by the account type
					' list built above.
					With Me
						'Step 6...Load all the account information at of the host into account listview control
						Call LoadAllAccountsListToListView(dgAccountList, strHostList, strAcntType, strDBName)
					End With
					objRS.MoveNext()
				End While
				'Close the record set object
				CloseRecordset(objRS, True)
			End If
			'Close the connection object
			CloseConnection(objConn)
		End If
		'If all accounts are added to the account listview enable or disable add/remove accounts buttons
		EnableAddRemoveAccountButtons()
	End Sub
	'Description:               This method loads the selected accounts into the Archive Export
	'                           selected account list
	'Return Type:               None
	'Date Created:              07-Aug-03
	Private Sub LoadSelectedAccountsFromDB(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef strDBName As String)
		Dim objConn, objRS As Object
		objConn = Nothing
		objRS = Nothing
		' Cleared first so that reloading does not duplicate items.
		objListView.Items.Clear()

		'Step1...Open the connection object
		objConn = CreateObject("ADODB.Connection")
		If OpenConnection(objConn, strDBName) Then
			'Step2...Open the recordset for the account list
			objRS = CreateObject("ADODB.Recordset")

			' Each row becomes an item keyed by the lower-cased account name, with the stored case
			' kept as its text.
			If OpenRecordSet(objRS, "Select * from [tblAccountsList] where [ReportID] = " & Quotes(strReportID), objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				'Step3...Run the while loop until all records are over
				While Not objRS.EOF
					'Step4... -- Set the listview item -- 
					objListView.Items.Add(LCase(objRS.Fields("Account Name").Value), objRS.Fields("Account Name").Value, "")
					'Step5...Move the recordset to next record
					objRS.MoveNext()
				End While
				CloseRecordset(objRS, True)
			End If
			'Close the Connection Object
			CloseConnection(objConn)
		End If
		' Only the remove button is updated here; the add side is left as it was.
		If objListView.Items.Count > 0 Then
			cmdRemoveAccntFromList.Enabled = True
		Else
			cmdRemoveAccntFromList.Enabled = False
		End If
	End Sub
	'----------------------------------------------------------------------------
	' Saves the selected accounts for the report
	' Sub SaveSelectedAccountsIntoDB
	'   the sub procedure saves the selected account list
	'       for each host of the report
	' Returns            : N/A
	'----------------------------------------------------------------------------
	Private Sub SaveSelectedAccountsIntoDB(ByVal strTaskName As String, ByVal strReportID As String, ByVal strDBName As String)

		Dim objConn As Object
		Dim objRS As Object
		Dim strHostName As String
		Dim blnCorrect As Boolean

		objConn = Nothing
		objRS = Nothing
		strHostName = Nothing
		'Open up the connection
		objConn = CreateObject("ADODB.Connection")
		blnCorrect = OpenConnection(objConn, strDBName)
		If blnCorrect = True Then
			'Step 5:Open the host list table to get the host/ip address
			objRS = CreateObject("ADODB.Recordset")
			' Filtered by report only, so every host row of the report, whatever its object type,
			' receives the same account list.
			blnCorrect = OpenRecordSet(objRS, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID), objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

			'If there is no error then update the schedule information
			If blnCorrect = True Then
				' The host name is passed as stored, domain prefix included, unlike the
				' enumeration paths, which strip it.
				While Not objRS.EOF
					'Step 7:Get the address of the schedule object
					strHostName = objRS.Fields("Host Name").Value

					'Step 8:Save the account list
					SaveAccountsList(lvwSelectedAccounts, strTaskName, strReportID, strHostName, strDBName)

					'Step 9:Move the pointer to the next record in the table
					objRS.MoveNext()
				End While
				'Close the recordset for Table tblHostsListForObjectEnum
				CloseRecordset(objRS, True)
			End If
			'Close the connection to the database
			CloseConnection(objConn)
		End If
	End Sub
	'----------------------------------------------------------------------------
	' Allows to select one or many objects to be scheduled
	' Sub AddAccountToListView
	'   the procedure adds a copy of the given account item with its
	'       account type to the given listview
	' Returns            : N/A
	'----------------------------------------------------------------------------
	Private Sub AddAccountToListView(ByRef objListView As System.Windows.Forms.ListView, ByRef objListItem As ListViewItem)

		Dim NewListItem As ListViewItem
		' An item added this way has one subitem, its own text, so the Else branch normally
		' inserts the type at index 1. The source item must carry a type subitem at index 1.
		NewListItem = objListView.Items.Add(objListItem.Name, objListItem.Text, "")
		If NewListItem.SubItems.Count > 1 Then
			NewListItem.SubItems.Item(1).Text = objListItem.SubItems(1).Text
		Else
			NewListItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, objListItem.SubItems(1).Text))
		End If

	End Sub
	'----------------------------------------------------------------------------
	' Sub EnableAddRemoveAccountButtons
	'   the sub-procedure enables or disables the add/remove account buttons
	'       and the account type check boxes depending on the list contents
	' Returns            : N/A
	'----------------------------------------------------------------------------
	Private Sub EnableAddRemoveAccountButtons()
		' With an empty available list, the show button and the type filters are disabled too, not
		' just Add.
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
	End Sub
	'----------------------------------------------------------------------------
	' Sub InitializeUsersListViews()
	'    the sub-procedure initializes the listview settings for the
	'        available and selected account lists
	'Returns             N/A
	'----------------------------------------------------------------------------
	Private Sub InitializeUsersListViews()
		With lvwAccountsList
			.Sort()
			.Sorting = SortOrder.Ascending
			.HideSelection = False
			.Sort()
			.LabelEdit = False
			.View = System.Windows.Forms.View.Details
			.FullRowSelect = True
			.Columns.Add("Account Name")
			.Columns.Add("Account Type")
			' Splits the control width 60/40 between the columns, e.g. about 180 and 120 pixels
			' for a 300-pixel list.
			.Columns.Item(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) * 0.6)
			.Columns.Item(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) * 0.4)
		End With

		With lvwSelectedAccounts

			.Sorting = SortOrder.Ascending
			.Sort()
			.HideSelection = False
			.LabelEdit = False
			.FullRowSelect = True
			.View = System.Windows.Forms.View.Details
			.Columns.Add("Account Name")
			.Columns.Add("Account Type")
			.Columns.Item(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) * 0.6)
			.Columns.Item(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) * 0.4)
		End With

	End Sub
	Private Sub cmdAddAccntToList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAccntToList.Click
		If lvwAccountsList.Items.Count > 0 Then
			If lvwAccountsList.SelectedItems.Count > 0 Then
				' Only the first selected item is added, and an item whose key is already in the
				' selected list is refused.
				If Not ListItemPresent(lvwSelectedAccounts, lvwAccountsList.SelectedItems(0).Name) Then
					AddAccountToListView(lvwSelectedAccounts, lvwAccountsList.SelectedItems(0))
					lvwSelectedAccounts.Items(lvwAccountsList.SelectedItems(0).Name).Selected = True
					' Every add rewrites the saved account list for all hosts of the report from
					' the whole selected list. The report ID comes from the selected tree node, so
					' a node must be selected.
					SaveSelectedAccountsIntoDB(Trim(TxtTaskName.Text), tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("TempScheduleInfo"))
				End If
			End If
		End If
		EnableAddRemoveAccountButtons()
	End Sub
	Private Sub cmdRemoveAccntFromList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveAccntFromList.Click
		If lvwSelectedAccounts.Items.Count > 0 Then
			If lvwSelectedAccounts.SelectedItems.Count > 0 Then
				' The database row is deleted before the list item is removed. It is matched on
				' the report and the displayed account text.
				Zap("tblAccountsList", GObj_DataHandler.DBName("TempScheduleInfo"), "[ReportID] = " & Quotes(tvwReports.SelectedNode.Name) & " And [Account Name] = " & Quotes(lvwSelectedAccounts.SelectedItems(0).Text))
				RemoveItemFromListView(lvwSelectedAccounts, lvwSelectedAccounts.SelectedItems(0).Index)
				If lvwSelectedAccounts.Items.Count > 0 Then
					' Selecting the last remaining item keeps a selection for the next remove.
					lvwSelectedAccounts.Items(lvwSelectedAccounts.Items.Count - 1).Selected = True
				End If
			End If
		End If
		EnableAddRemoveAccountButtons()
	End Sub

	Private Sub RemoveItemFromListView(ByRef objListView As ListView, ByRef lngListItemIndex As Integer)

		' The index must be within the list's current range.
		objListView.Items.RemoveAt(lngListItemIndex)

	End Sub
	'----------------------------------------------------------------------------
	' allows the schedule content to be initialized
	' Sub InitializeFolderListView
	'   the sub-procedure initializes the folder listview settings for
	'       the schedule
	' Returns            : N/A
	'----------------------------------------------------------------------------
	Private Sub InitializeFolderListView(ByRef objFolderListView As ListView)
		With objFolderListView
			.Sorting = SortOrder.Ascending
			.Sort()
			.LabelEdit = False
			.FullRowSelect = True
			.CheckBoxes = True
			.HideSelection = False
			.View = System.Windows.Forms.View.Details
			.Items.Clear()
			.Columns.Add("Folder Path")
			.Columns.Add("Include sub-folders")
			.Columns.Add("Folder level")
			' Width split 60/20/20 across the three folder columns.
			.Columns.Item(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) * 0.6)
			.Columns.Item(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) * 0.2)
			.Columns.Item(2).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) * 0.2)
		End With
	End Sub
End Class
