Partial Module mGlob

	Public Sub LoadAllAccountsListToListView_test(ByRef objListView As ListView, ByRef strServerName As String, ByRef strFilter As String, ByRef strDBName As String)

		'-------------------------------------------------------------------------------------
		' Procedure	:	LoadAllAccountsListToListView
		' Purpose	:	This procedure loads users from a given server and group filter to a listview
		' Inputs	:	objListView: The object representing the listview
		'               strServerName: THe name of the server
		'               strFilter: The filter for the group
		'               strDBName: The name of the database to access for populating users
		' Outputs	:	 
		' Return Type: Nothing
		'-------------------------------------------------------------------------------------
		' Initial		DD-MMM-YY
		'-------------------------------------------------------------------------------------
		On Error Resume Next
		Dim objRecordset As Object
		Dim objUsersListItem As ListViewItem
		Dim objConnection As Object
		Dim strSQL As String

		' Declare variables
		objRecordset = Nothing
		objConnection = Nothing

		If ISEmpty(strFilter) Then
			strSQL = "Select * from [tblAllAccounts] where [ServerName]" & " = " & Quotes("\\" & strServerName)
		Else
			strSQL = "Select * from [tblAllAccounts] where [ServerName]" & " = " & Quotes("\\" & strServerName) & " And [Account Type] in (" & strFilter & ") order by [Account Name]"
		End If

		objConnection = CreateObject("ADODB.Connection")

		objListView.Items.Clear()

		'Start adding the items to the listview
		objListView.BeginUpdate()

		If OpenConnection(objConnection, strDBName) Then
			' Request for a recordset
			objRecordset = CreateObject("ADODB.Recordset")

			If OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic) Then
				'Now that we have the record set...
				While Not objRecordset.EOF()
					'Add a listitem object to the list
					objUsersListItem = objListView.Items.Add(LCase(objRecordset.Fields("Account Name").Value), CStr(objRecordset.Fields("Account Name").Value), "")
					'check whether account type column is present...
					If objUsersListItem.SubItems.Count > 1 Then
						'modify the account type value...
						objUsersListItem.SubItems(1).Text = CStr(objRecordset.Fields("Account Type").Value)
					Else
						objUsersListItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, CStr(objRecordset.Fields("Account Type").Value)))
					End If

					'Reset the error flag
					Err.Clear()

					'Move to netx row
					objRecordset.MoveNext()
				End While
				'loop until the end...
				'Close the record set
				CloseRecordset(objRecordset, True)
			End If
			'Close the connection object
			CloseConnection(objConnection)
		End If

		'Re enable indications...
		objListView.EndUpdate()

	End Sub

	Public Sub LoadAllAccountsListToListView(ByRef objgrdview As DataGridView, ByRef strServerName As String, ByRef strFilter As String, ByRef strDBName As String)

		'-------------------------------------------------------------------------------------
		' Procedure	:	LoadAllAccountsListToListView
		' Purpose	:	This procedure loads users from a given server and group filter to a listview
		' Inputs	:	objListView: The object representing the listview
		'               strServerName: THe name of the server
		'               strFilter: The filter for the group
		'               strDBName: The name of the database to access for populating users
		' Outputs	:	 
		' Return Type: Nothing
		'-------------------------------------------------------------------------------------
		' Initial		DD-MMM-YY
		'-------------------------------------------------------------------------------------
		On Error Resume Next
		Dim objOleDbAdp As ADODB.OleDb.OleDbDataAdapter
		Dim objOleDbConn As ADODB.OleDb.OleDbConnection
		Dim dtsData As DataSet
		Dim strSQL As String

		' Declare variables

		If ISEmpty(strFilter) Then
			strSQL = "Select distinct [Account Name],[Account Type],[ServerName] from [tblAllAccounts] where [ServerName]" & _
					 " = " & Quotes("\\" & strServerName)
		Else
			strSQL = "Select distinct [Account Name],[Account Type],[ServerName] from [tblAllAccounts] where [ServerName]" & _
					 " = " & Quotes("\\" & strServerName) & " And [Account Type] in (" & strFilter & ") order by [Account Name]"
		End If

		objOleDbConn = Nothing
		objOleDbAdp = Nothing

		objgrdview.DataSource = Nothing
		If OpenOLEDBConnection(objOleDbConn, strDBName) Then
			objOleDbAdp = New ADODB.OleDb.OleDbDataAdapter(strSQL, objOleDbConn)
			dtsData = New DataSet
			objOleDbAdp.Fill(dtsData, "ResultTable")
			objgrdview.DataSource = dtsData.Tables("ResultTable")
		End If
		CloseOLEDBConnection(objOleDbConn)
	End Sub

	Public Sub SaveAccountsList(ByRef objListView As ListView, strTaskName As String, strReportID As String, strHostName As String, strDBName As String)
		Dim i As Short
		Dim objRecordset As Object = Nothing
		Dim objConnection As Object = Nothing

		'Clean the db object "tblAccountsList" for this report id
		Zap("tblAccountsList", strDBName, "[ReportID] = " & Quotes(strReportID))

		'Request for a connection object
		objConnection = CreateObject("ADODB.Connection")

		If OpenConnection(objConnection, strDBName) Then

			'Request for a record set
			objRecordset = CreateObject("ADODB.Recordset")

			If OpenRecordSet(objRecordset, "Select * from [tblAccountsList] where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then

				For i = 0 To objListView.Items.Count - 1
					' Call the add new method
					objRecordset.AddNew()

					'Store appropriate information --------------------------------------
					If Not ISEmpty(Trim(strTaskName)) Then
						objRecordset.Fields("TaskName").Value = strTaskName
					End If
					objRecordset.Fields("ServerName").Value = strHostName
					objRecordset.Fields("Account Name").Value = objListView.Items.Item(i).Text
					objRecordset.Fields("ReportID").Value = strReportID

					' Call the update method
					objRecordset.Update()
				Next

				' Close the record set
				CloseRecordset(objRecordset, True)
			End If

			' Close the connection object
			CloseConnection(objConnection)

		End If

		' Close the record set
		CloseRecordset(objRecordset, True)

		' Close the connection object
		CloseConnection(objConnection)

	End Sub

	Public Function ListItemPresent(ByRef objListView As ListView, ByRef strAccountName As String) As Boolean
		' -------------------------------------------------------------------------------------
		' Procedure	:	ListItemPresent
		' Purpose	:	This function returns whether an account in a popup info listview is already present
		'				in the listview
		' Inputs	:	objListView - The listview
		' Outputs	:	 
		' Return Type:	Boolean: True if present else false
		' -------------------------------------------------------------------------------------
		On Error Resume Next
		Dim objListItem As ListViewItem

		' Check for valid account name
		If Not ISEmpty(strAccountName) Then

			' Clear any existing errors
			Err.Clear()

			' Try to get the access to the item in the listview with the given key value
			objListItem = objListView.Items.Item(LCase(strAccountName))

			' Check whether error was returned and whether the object was returned successfully
			If Err.Number = 0 And (Not objListItem Is Nothing) Then
				' Return the value as true
				ListItemPresent = True
			End If
		End If

	End Function

	Public Function IsValidUNCPath(ByRef strUncpath As String) As Boolean
		Dim blnRetVal As Boolean = False


		'Empty string checking
		If ISEmpty(strUncpath) Then
			Exit Function
		Else
			If Not Left$(strUncpath, 2) = "\\" Then Exit Function '1
			If Right$(strUncpath, 1) = "\" Then Exit Function ' Last char not be '\'
			If Occurs(strUncpath, "\\") > 1 Then Exit Function '2 be atmost a single occurence
			If Not InStr(strUncpath, "/") = 0 Then Exit Function '3 not contain / charater
			If Not InStr(strUncpath, "[") = 0 Then Exit Function '4 not contain [ character
			If Not InStr(strUncpath, "]") = 0 Then Exit Function '5 not contain ] characters
			If Not InStr(strUncpath, ":") = 0 Then Exit Function '6 
			If Not InStr(strUncpath, "|") = 0 Then Exit Function '7
			If Not InStr(strUncpath, "<") = 0 Then Exit Function '8
			If Not InStr(strUncpath, ">") = 0 Then Exit Function '9
			If Not InStr(strUncpath, "+") = 0 Then Exit Function '10
			If Not InStr(strUncpath, ";") = 0 Then Exit Function '11
			If Not InStr(strUncpath, ",") = 0 Then Exit Function '12
			If Not InStr(strUncpath, "?") = 0 Then Exit Function '13
			If Not InStr(strUncpath, "*") = 0 Then Exit Function '14
			If Not InStr(strUncpath, "=") = 0 Then Exit Function '15
			If (InStr(3, strUncpath, "\") = 0) Then Exit Function '16
			blnRetVal = True

		End If

		Return blnRetVal
	End Function

	Public Sub ModifyListItemCheckState(ByRef objListView As ListView, ByRef blnSelect As Boolean)
		Dim i As Short
		For i = 0 To objListView.Items.Count - 1
			objListView.Items(i).Checked = blnSelect
		Next
	End Sub

	Public Sub GetScheduledReportUserAndShareListSelectionProperties(ByRef strTaskName As String, ByRef strDBName As String, Optional ByRef vScheduledReportCategory As Object = Nothing, Optional ByRef vReportRequiresUsersListSelection As Object = Nothing, Optional ByRef vReportRequiresSharesListSelection As Object = Nothing)

		Dim objConnection As Object = Nothing
		Dim objArkReports As Object
		Dim objRecordset As Object = Nothing

		'Connect to the specified database.
		objConnection = CreateObject("ADODB.Connection")
		If OpenConnection(objConnection, strDBName) Then

			'Get references to Utility DB.
			objRecordset = CreateObject("ADODB.Recordset")
			If OpenRecordSet(objRecordset, "Select [TaskName], [Report Name], [Export], [Export Path], [Export Format], [Print], [Printer] from [tblScheduledReports] where taskname=" & Quotes(strTaskName) & " order by [Report Name]", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then

				If Not objRecordset.EOF Then

					objArkReports = New ARKManager70.Reports

					Dim lScheduledReportCategory As frmPowerExport.BuiltinReportCategoryEnum = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown

					lScheduledReportCategory = objArkReports.GetReportCategoryIDForReport(objRecordset.Fields("Report Name").Value)
					If Not IsNothing(vScheduledReportCategory) Then vScheduledReportCategory = lScheduledReportCategory

					If lScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown Or lScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
						If Not IsNothing(vReportRequiresUsersListSelection) Then vReportRequiresUsersListSelection = False
						If Not IsNothing(vReportRequiresSharesListSelection) Then vReportRequiresSharesListSelection = False
					Else
						If Not IsNothing(vReportRequiresUsersListSelection) Then
							vReportRequiresUsersListSelection = False
							vReportRequiresUsersListSelection = objArkReports.IsUsersListSelectionRequired(objRecordset.Fields("Report Name").Value)
						End If

						If Not IsNothing(vReportRequiresSharesListSelection) Then
							vReportRequiresSharesListSelection = False
							vReportRequiresSharesListSelection = objArkReports.IsSharesListSelectionRequired(objRecordset.Fields("Report Name").Value)

						End If

					End If
					objArkReports = Nothing

				End If
				CloseRecordset(objRecordset, True)
			End If
			CloseConnection(objConnection)
		End If

		objArkReports = Nothing
		CloseRecordset(objRecordset, True)
		CloseConnection(objConnection)
	End Sub

	Public Sub ClearChildNodes(ByRef objTreeview As TreeView, ByRef RootNode As TreeNode)

		If RootNode Is Nothing Then Exit Sub
		If RootNode.GetNodeCount(False) > 0 Then
			Do
				objTreeview.Nodes.Remove(RootNode.Nodes.Item(0))
			Loop While Not RootNode.FirstNode Is Nothing
		End If
	End Sub

	Public Function IsAnySharedFolderSelectedInListview(ByVal objListView As ListView) As Boolean
		'Read the listview with shared folder object and do this task
		Dim i As Short
		For i = 0 To objListView.Items.Count - 1
			If objListView.Items.Item(i).Checked = True Then
				IsAnySharedFolderSelectedInListview = True
				Exit Function
			End If
		Next

	End Function

	Public Function IsFieldPresentInGrid(ByRef objGrid As Object, strFieldName As String) As Short
		Dim i As Short
		IsFieldPresentInGrid = -1

		For i = 0 To objGrid.ColumnCount - 1
			If ("[" & objGrid.Columns(i).HeaderText & "]" = strFieldName) Then
				IsFieldPresentInGrid = i
				Exit Function
			End If
		Next
	End Function
	

	Public Sub GetFolderPermBuiltinReportLevelOptions(ByVal strDBFullPath As String, ByVal strReportID As String, ByRef blnHideIdenticalPermissions As Boolean, Optional ByVal strTaskName As String = "")
		'--------------------------------------------------------------------------------
		' Procedure	:	GetFolderPermBuiltinReportLevelOptions
		' Purpose	:	Reads the Report Level options that can be saved for Folder Permission Enumeration
		'               builtin reports from the database table.
		' Inputs	:	strDBFullPath                   :   Path of the mdb file
		'               strReportID                     :   The report id to use as the condition
		' Outputs	:	blnHideIdenticalPermissions     :   Whether to check the 'Hide Identical Permissions' checkbox
		' Return Type:	Nothing
		'--------------------------------------------------------------------------------
		' Initial		26-Oct-07
		'--------------------------------------------------------------------------------
		On Error GoTo ErrorHandler

		Dim objConn As Object = Nothing
		Dim objRS As Object = Nothing
		Dim strSQL As String
		Dim strTempString As String

		blnHideIdenticalPermissions = False

		If (Not ISEmpty(strReportID)) Or (Not ISEmpty(strTaskName)) Then

			objConn = CreateObject("ADODB.Connection")
			If OpenConnection(objConn, strDBFullPath) Then

				objRS = CreateObject("ADODB.Recordset")
				strTempString = Nothing
				strSQL = "SELECT * FROM [tblFolderPermReportLevelOptions] "
				If Not ISEmpty(strReportID) Then
					strTempString = "WHERE [ReportID] = " & Quotes(strReportID)
				End If
				If Not ISEmpty(strTaskName) Then
					If Not ISEmpty(strTempString) Then
						strTempString = strTempString & " AND [TaskName] = " & Quotes(strTaskName)
					Else
						strTempString = " WHERE [TaskName] = " & Quotes(strTaskName)
					End If
				End If
				strSQL = strSQL & strTempString
				If OpenRecordSet(objRS, strSQL, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
					If Not objRS.EOF Then
						blnHideIdenticalPermissions = IIf(objRS.Fields("Hide Identical Permissions").Value = "Y", True, False)
					End If
					CloseRecordset(objRS, True)
				End If
				CloseConnection(objConn)
			End If

		End If

Cleanup:
		If objRS IsNot Nothing Then
			CloseRecordset(objRS, True)
		End If
		If objConn IsNot Nothing Then
			CloseConnection(objConn)
		End If

		Exit Sub

ErrorHandler:
		mMain.WriteToLog(Err.Number, Err.Description, "mGlob", "GetFolderPermBuiltinReportLevelOptions")
		Resume Cleanup
	End Sub

End Module
