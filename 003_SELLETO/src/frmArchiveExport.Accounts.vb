' Handles account selection on the archive export form, driven by the hosts stored for each report
' in tblHostsListForObjectEnum. CollectAllUserAndGroupAccounts passes those hosts to an
' enumerator. LoadAvailableAccountsToListView then fills the grid of available accounts host by
' host. The add and remove buttons move accounts between that grid and lvwSelectedAccounts,
' writing each change to the database at once, and LoadSelectedAccountsFromDB restores the saved
' list. Each ADODB query here opens and closes its own connection inside one method, and
' EnableAddRemoveAccountButtons runs after list changes so the controls follow the list contents.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmArchiveExport
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True as soon as one host listed for the report and object type has no tblStatus row,
    ''' meaning data is still missing. It returns False when every host has a row, when there are no
    ''' hosts, or when the connection or recordset fails to open.
    ''' </summary>
    Private Function HostSelChangedForObjectEnumeration(ByRef strReportID As String, ByRef strTabName As String, ByRef strDBName As String) As Boolean

        Dim strHost As String
        Dim sTabName As String
        Dim objCon As Object = Nothing
        Dim rs As Object = Nothing
        Dim strTemp As String

        HostSelChangedForObjectEnumeration = False

        ' Keeps the text after the first dash as the status report name, so
        ' "Reports-Enumeration-UserGroups" gives "Enumeration-UserGroups". With no dash, InStr
        ' returns 0 and Mid from position 1 keeps the whole name.
        sTabName = Mid(strTabName, (InStr(strTabName, "-")) + 1)

        objCon = CreateObject("ADODB.Connection")
        If (OpenConnection(objCon, GObj_DataHandler.DBName("TempScheduleInfo"))) Then
            rs = CreateObject("ADODB.Recordset")
            If (OpenRecordSet(rs, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes(strTabName), objCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then

                While Not rs.EOF
                    strHost = rs("Host Name").Value

                    ' A host stored as "ABC\SRV1" becomes "SRV1"; only the text after the first
                    ' backslash is kept.
                    If (Not InStr(strHost, "\") = 0) Then
                        strHost = Mid(strHost, (InStr(strHost, "\")) + 1)
                    End If

                    ' Status rows are matched on a source written as "\\SRV1", so the bare host
                    ' gets two leading backslashes. This lookup uses the shortened tab name, while
                    ' the host list above was matched on the full one.
                    strTemp = "Select * from tblStatus where [Src] = " & Quotes("\\" & strHost) & "  And [ReportName] = " & Quotes(sTabName)

                    If Not HasData(strTemp, strDBName) Then
                        'Do not skip... Data not present
                        HostSelChangedForObjectEnumeration = True
                        ' Leaving at the first missing host skips the remaining checks, and the
                        ' recordset and connection are still closed below.
                        Exit While
                    End If
                    rs.MoveNext()
                End While
                Call CloseRecordset(rs, True)
            End If
            CloseConnection(objCon)
        End If

    End Function

    ''' <summary>
    ''' Gathers the bare host names for one report and object type into an array and passes them to
    ''' the enumerator's Collect in a single call. hasNoData starts True, so a failed connection, a
    ''' failed query or an empty result all skip creating and running the enumerator.
    ''' </summary>
    Private Sub CollectAllUserAndGroupAccounts(ByRef strReportID As String, ByRef strEnumObjectType As String)
        Dim hasNoData As Boolean = True
        Dim i As Short
        Dim objCon As Object = Nothing
        Dim objEnum As Object = Nothing
        Dim objRSSrc As Object = Nothing
        Dim sSrcDir() As String = Nothing
        Dim strService As String

        objCon = CreateObject("ADODB.Connection")
        If (OpenConnection(objCon, GObj_DataHandler.DBName("TempScheduleInfo"))) Then
            objRSSrc = CreateObject("ADODB.Recordset")

            ' A client cursor gives a real RecordCount, which the ReDim below
            ' needs, where a forward-only server cursor may report -1.
            objRSSrc.CursorLocation = CursorLocationEnum.adUseClient
            If (OpenRecordSet(objRSSrc, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes(strEnumObjectType), objCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then
                hasNoData = objRSSrc.EOF

                If Not hasNoData Then
                    ' These shared data-handler settings are made before the enumerator is created
                    ' and given that same handler, so it runs under the user-group enumeration
                    ' tab.
                    GObj_DataHandler.gstr_resource = "Reports"
                    GObj_DataHandler.GStr_Tab = "Reports-Enumeration-UserGroups"
                    objEnum = New ARKManager70.Enumerator
                    objEnum.GObj_DataHandler = GObj_DataHandler
                    GObj_DataHandler.CheckDB("Enumerator")
                    ' Sized from the row count so indices line up with the counter i, which starts
                    ' at 0; three hosts fill sSrcDir(0) to sSrcDir(2).
                    ReDim sSrcDir(objRSSrc.recordcount - 1)
                End If

                While Not objRSSrc.EOF
                    strService = objRSSrc("Host Name").Value
                    ' Strips any prefix up to the first backslash, as the other host loops in this
                    ' form do.
                    If Not (InStr(strService, "\") = 0) Then
                        strService = Mid(strService, InStr(strService, "\") + 1)
                    End If
                    sSrcDir((i)) = strService
                    i = i + 1

                    objRSSrc.MoveNext()
                End While
                CloseRecordset(objRSSrc, True)
            End If
            CloseConnection(objCon) '//Close the Database connection and destroy the Connection Object.
        End If
        If Not hasNoData Then

            ' Collect runs after the connection is closed, so the database is not held open during
            ' enumeration. objEnum is set here only because hasNoData being False means it was
            ' created above.
            objEnum.Collect(sSrcDir, False)
        End If
        objEnum = Nothing
        sSrcDir = Nothing
    End Sub

    ''' <summary>
    ''' Fills dgAccountList with the accounts of every host listed for the report under the
    ''' user-group enumeration type, filtered by the ticked account types. On Error Resume Next
    ''' means a failing statement is passed over and the load carries on, rather than stopping at
    ''' the first error.
    ''' </summary>
    Private Sub LoadAvailableAccountsToListView(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef strDBName As String)
        On Error Resume Next
        Dim strPredicate As String
        Dim strHostName As String
        Dim objCon As Object
        Dim rs As Object

        strPredicate = ""
        strHostName = ""
        objCon = Nothing
        rs = Nothing

        ' Each ticked type adds a quoted, comma-terminated entry, e.g.
        ' "'User',".
        If (chkUser.CheckState = System.Windows.Forms.CheckState.Checked) Then
            strPredicate = strPredicate + "'User',"
        End If
        If (chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Checked) Then
            strPredicate = strPredicate + "'" + chkGlobalGroup.Text + "',"
        End If
        If (chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Checked) Then
            strPredicate = strPredicate + "'" + chkLocalGroup.Text + "',"
        End If
        ' With all three boxes ticked, the string ends as "'User','<global text>','<local text>'"
        ' after Left drops the one trailing comma. With none ticked, it stays empty and is passed
        ' on that way.
        If (Not ISEmpty(strPredicate)) Then
            strPredicate = Microsoft.VisualBasic.Left(strPredicate, Len(strPredicate) - 1)
        End If

        objCon = CreateObject("ADODB.Connection")
        If (OpenConnection(objCon, GObj_DataHandler.DBName("TempScheduleInfo"))) Then
            rs = CreateObject("ADODB.Recordset")
            If (OpenRecordSet(rs, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes("Reports-Enumeration-UserGroups"), objCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then
                While Not rs.EOF 'check for end of file
                    strHostName = rs("Host Name").Value
                    If (Not InStr(strHostName, "\") = 0) Then
                        strHostName = Mid(strHostName, (InStr(strHostName, "\")) + 1)
                    End If
                    ' Called once per host with the same type filter, so the grid gathers accounts
                    ' from all hosts of the report.
                    Call LoadAllAccountsListToListView(dgAccountList, strHostName, strPredicate, strDBName)
                    rs.MoveNext()
                End While 'End of while statement
                Call CloseRecordset(rs, True)
            End If
            CloseConnection(objCon)
        End If
        ' Brings the buttons and type checkboxes in line with the grid's new row count.
        EnableAddRemoveAccountButtons()
    End Sub
    ''' <summary>
    ''' Clears the given list and refills it from the report's tblAccountsList rows. Each item is
    ''' keyed by the lower-cased account name and shows the stored name as its text. The remove
    ''' button is then enabled only if something was loaded.
    ''' </summary>
    Private Sub LoadSelectedAccountsFromDB(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef strDBName As String)
        Dim objCon As Object = Nothing
        Dim rs As Object = Nothing

        objListView.Items.Clear()
        objCon = CreateObject("ADODB.Connection")
        If (OpenConnection(objCon, strDBName)) Then
            rs = CreateObject("ADODB.Recordset")
            If (OpenRecordSet(rs, "Select * from [tblAccountsList] where [ReportID] = " & Quotes(strReportID), objCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then
                While Not rs.EOF
                    objListView.Items.add(CStr(LCase(rs("Account Name").Value)), CStr(rs("Account Name").Value), "")
                    rs.MoveNext()
                End While
                Call CloseRecordset(rs, True)
            End If
            CloseConnection(objCon)
        End If
        If (objListView.Items.Count > 0) Then
            cmdRemoveAccntFromList.Enabled = True
        Else
            cmdRemoveAccntFromList.Enabled = False
        End If
    End Sub
	''' <summary>
	''' For each host row stored for the report, of any enumeration type, passes the whole
	''' lvwSelectedAccounts list to SaveAccountsList. The stored host name is passed as is, without
	''' the backslash stripping used when reading hosts elsewhere.
	''' </summary>
	Private Sub SaveSelectedAccountsIntoDB(ByVal strTaskName As String, ByVal strReportID As String, ByVal strDBName As String)
		Dim objCon As Object = Nothing
		Dim rs As Object = Nothing
		Dim strHostName As String = Nothing
		
		objCon = CreateObject("ADODB.Connection")
		If (OpenConnection(objCon, strDBName)) Then
			rs = CreateObject("ADODB.Recordset")
            If (OpenRecordSet(rs, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID), objCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then
                While Not rs.EOF
                    strHostName = rs("Host Name").Value
                    Call SaveAccountsList(lvwSelectedAccounts, strTaskName, strReportID, strHostName, strDBName)
                    rs.MoveNext()
                End While
                Call CloseRecordset(rs, True)
            End If
			CloseConnection(objCon)
		End If
	End Sub
    ''' <summary>
    ''' Copies key, text and the second column of an item into the target list. An item made by
    ''' Items.Add holds only its own text as subitem 0, so the Else branch inserts the account type
    ''' as a new second column.
    ''' </summary>
    Private Sub AddAccountToListView(ByRef objListView As System.Windows.Forms.ListView, ByRef objListItem As System.Windows.Forms.ListViewItem)
        Dim objLItem As System.Windows.Forms.ListViewItem

        objLItem = objListView.Items.Add(objListItem.Name, objListItem.Text, "")
        If (objLItem.SubItems.Count > 1) Then
            objLItem.SubItems(1).Text = objListItem.SubItems(1).Text
        Else
            objLItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, objListItem.SubItems(1).Text))
        End If
    End Sub
    ''' <summary>
    ''' Enables adding, showing and the three type checkboxes only while the grid has rows, and
    ''' removing only while the selected list has items. Both click handlers and the
    ''' available-accounts load call this last.
    ''' </summary>
    Private Sub EnableAddRemoveAccountButtons()

        If (dgAccountList.Rows.Count > 0) Then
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

        If (lvwSelectedAccounts.Items.Count > 0) Then
            cmdRemoveAccntFromList.Enabled = True
        Else
            cmdRemoveAccntFromList.Enabled = False
        End If
    End Sub
	''' <summary>
	''' Sets both account lists to sorted, full-row detail views with name and type columns
	''' splitting the width 60/40. At 96 DPI, a 300-pixel list converts to 4500 twips, giving
	''' columns of 2700 and 1800 twips, which is 180 and 120 pixels. Each call appends two more
	''' columns, so calling it again would leave duplicate columns.
	''' </summary>
	Private Sub InitializeUsersListViews()

        lvwAccountsList.Sort()
        lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending
        lvwAccountsList.HideSelection = False
        lvwAccountsList.Sort()
        lvwAccountsList.LabelEdit = False
        lvwAccountsList.View = System.Windows.Forms.View.Details
        lvwAccountsList.FullRowSelect = True
        lvwAccountsList.Columns.Add("Account Name")
		lvwAccountsList.Columns.Add("Account Type")
		lvwAccountsList.Columns(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwAccountsList.Width) * 0.6)
		lvwAccountsList.Columns(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwAccountsList.Width) * 0.4)
		
		lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending
		lvwSelectedAccounts.Sort()
		lvwSelectedAccounts.HideSelection = False
		lvwSelectedAccounts.LabelEdit = False
		lvwSelectedAccounts.FullRowSelect = True
        lvwSelectedAccounts.View = System.Windows.Forms.View.Details
        lvwSelectedAccounts.Columns.Add("Account Name")
		lvwSelectedAccounts.Columns.Add("Account Type")
		lvwSelectedAccounts.Columns(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwSelectedAccounts.Width) * 0.6)
		lvwSelectedAccounts.Columns(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwSelectedAccounts.Width) * 0.4)
		
	End Sub
    ''' <summary>
    ''' Removes by position, so the index must come from this same list at the moment of the call.
    ''' </summary>
    Private Sub RemoveItemFromListView(ByRef objListView As System.Windows.Forms.ListView, ByRef lngListItemIndex As Integer)
        objListView.Items.RemoveAt(lngListItemIndex)

    End Sub
    ''' <summary>
    ''' Builds a list item from a grid row, with cell 0 as both key and text and cell 1 as the
    ''' account type. Both cells must hold values, since ToString is called on each.
    ''' </summary>
    Private Sub AddSelectedRowsToListView(ByRef objlistview As System.Windows.Forms.ListView, ByRef row As System.Windows.Forms.DataGridViewRow)
        Dim objLItem As ListViewItem

        objLItem = objlistview.Items.Add(row.Cells(0).Value.ToString(), row.Cells(0).Value.ToString(), "")
        If (objLItem.SubItems.Count > 1) Then
            objLItem.SubItems(0).Text = row.Cells(1).Value.ToString()
        Else
            objLItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, row.Cells(1).Value.ToString()))
        End If
    End Sub

    ''' <summary>
    ''' For each selected grid row whose account name is not yet in lvwSelectedAccounts, adds the
    ''' account, selects it and runs SaveSelectedAccountsIntoDB for the current report node. Names
    ''' already present are skipped, and the save runs once per added account.
    ''' </summary>
    Private Sub cmdAddAccntToList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAccntToList.Click
        Dim lngRowIndex As Long

        If (dgAccountList.Rows.Count > 0) Then
            If (dgAccountList.SelectedRows.Count > 0) Then
                For lngRowIndex = 0 To dgAccountList.SelectedRows.Count - 1
                    If (Not ListItemPresent(lvwSelectedAccounts, dgAccountList.SelectedRows(lngRowIndex).Cells(0).Value.ToString())) Then
                        AddSelectedRowsToListView(lvwSelectedAccounts, dgAccountList.SelectedRows(lngRowIndex))
                        ' Selects the account that was just added, found by its key.
                        lvwSelectedAccounts.Items.Item(dgAccountList.SelectedRows(lngRowIndex).Cells(0).Value.ToString()).Selected = True
                        'Add the account to the database 
                        SaveSelectedAccountsIntoDB(Trim(TxtTaskName.Text), tvwReports.SelectedNode.Name, GObj_DataHandler.DBName("TempScheduleInfo"))
                    End If
                Next lngRowIndex
            End If
        End If

        EnableAddRemoveAccountButtons()
    End Sub
    ''' <summary>
    ''' Handles only the first selected account. It is deleted from tblAccountsList for the current
    ''' report node and then from the list, after which the last remaining item is selected so a
    ''' following click has a target.
    ''' </summary>
    Private Sub cmdRemoveAccntFromList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveAccntFromList.Click

        If (lvwSelectedAccounts.Items.Count > 0) Then
            If (lvwSelectedAccounts.SelectedItems.Count > 0) Then
                ' Zap receives the table, the database and a condition matching the report node's
                ' name and the account's displayed text.
                Zap("tblAccountsList", GObj_DataHandler.DBName("TempScheduleInfo"), "[ReportID] = " & Quotes(tvwReports.SelectedNode.Name) & " And [Account Name] = " & Quotes(lvwSelectedAccounts.SelectedItems(0).Text))
                RemoveItemFromListView(lvwSelectedAccounts, lvwSelectedAccounts.SelectedItems(0).Index)
                ' select the last item
                If (lvwSelectedAccounts.Items.Count > 0) Then
                    lvwSelectedAccounts.Items.Item(lvwSelectedAccounts.Items.Count - 1).Selected = True
                End If
            End If
        End If

        EnableAddRemoveAccountButtons()
    End Sub
    ''' <summary>
    ''' Prepares a checkbox detail list of folders with path, sub-folder and level columns taking
    ''' 60, 20 and 20 percent of the width. Items are cleared but columns are only appended, so each
    ''' call adds three more columns.
    ''' </summary>
    Private Sub InitializeFolderListView(ByRef objFolderListView As System.Windows.Forms.ListView)
        objFolderListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        objFolderListView.Sort()
        objFolderListView.LabelEdit = False
        objFolderListView.FullRowSelect = True
        objFolderListView.CheckBoxes = True
        objFolderListView.HideSelection = False
        objFolderListView.View = System.Windows.Forms.View.Details

        objFolderListView.Items.Clear()
        objFolderListView.Columns.Add("Folder Path")
        objFolderListView.Columns.Add("Include sub-folders")
        objFolderListView.Columns.Add("Folder level")

        objFolderListView.Columns(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.6)
        objFolderListView.Columns(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.2)
        objFolderListView.Columns(2).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.2)

    End Sub

End Class
