' Manages which user and group accounts a report exports, using the list of hosts stored per
' report in tblHostsListForObjectEnum of the TempScheduleInfo database. The flow runs in this
' order: an Enumerator collects accounts from those hosts, and the results are loaded into
' dgAccountList. The user then moves rows into lvwSelectedAccounts, and every change to that list
' is written back to the database. The report ID comes from tvwReports.SelectedNode.Name, and
' database names come from the shared mMain.GObj_DataHandler. Button enabling is recomputed after
' each load, add or remove.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ARKManager70
Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

#Region "                  Account selection Related Functions"

    ''' <summary>
    ''' Returns True as soon as one host listed for the report and tab has no tblStatus row in
    ''' strDBName, meaning it still needs enumerating. Returns False if every host has a row, there
    ''' are no hosts, or the connection or recordset fails to open.
    ''' </summary>
    Private Function HostSelChangedForObjectEnumeration(ByRef strReportID As String, ByRef strTabName As String, ByRef strDBName As String) As Boolean
        Dim objUsersListConn As Object = Nothing
        Dim objUsersListRS As Object = Nothing
        Dim strHostName As String
        Dim strEnumObjectType As String
        Dim strSrcHostName As String

        HostSelChangedForObjectEnumeration = False

        ' Keeps the text after the first dash, e.g. "Reports-Enumeration-UserGroups" gives
        ' "Enumeration-UserGroups". With no dash, InStr returns 0 and the whole tab name is kept.
        strEnumObjectType = Mid(strTabName, InStr(strTabName, "-") + 1)

        objUsersListConn = CreateObject("ADODB.Connection")
        If OpenConnection(objUsersListConn, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) = True Then

            objUsersListRS = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objUsersListRS, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes(strTabName), objUsersListConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then

                Do While Not objUsersListRS.EOF
                    strHostName = objUsersListRS("Host Name").Value
                    ' Drops everything up to the first backslash, so "DOMAIN\HOST" becomes "HOST".
                    If InStr(strHostName, "\") <> 0 Then
                        strHostName = Mid(strHostName, InStr(strHostName, "\") + 1)
                    End If

                    ' Despite its name, this variable holds the SQL text. tblStatus stores the
                    ' source as a UNC-style "\\HOST", so the prefix is added back here.
                    strSrcHostName = "Select * from tblStatus where [Src] = " & Quotes("\\" & strHostName) & "  And [ReportName] = " & Quotes(strEnumObjectType)
                    If HasData(strSrcHostName, strDBName) = False Then
                        HostSelChangedForObjectEnumeration = True
                        Exit Do
                    End If

                    objUsersListRS.MoveNext()
                Loop

                CloseRecordset(objUsersListRS, True)
            End If

            CloseConnection(objUsersListConn)
        End If

    End Function

#End Region

#Region "                  Enumeration Related Functions related to selctions"

    ''' <summary>
    ''' Gathers the bare host names listed for the report and object type and passes them to one
    ''' Enumerator.Collect call. Nothing is collected if there are no hosts or the database cannot
    ''' be opened.
    ''' </summary>
    Private Sub CollectAllUserAndGroupAccounts(ByRef strReportID As String, ByRef strEnumObjectType As String)

        Dim objEnumerateObject As Object = Nothing
        Dim objUsersListConn As Object
        Dim objUsersListRS As Object = Nothing
        Dim strAllHosts() As String = Nothing
        Dim strHostName As String
        Dim intIndex As Short
        ' Starts True so that a failed connection or recordset also skips the Collect call below.
        Dim blnListCleared As Boolean = True

        objUsersListConn = Nothing
        objUsersListRS = Nothing

        objUsersListConn = CreateObject("ADODB.Connection")
        If OpenConnection(objUsersListConn, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) = True Then

            objUsersListRS = CreateObject("ADODB.Recordset")
            ' A client-side cursor reports a real RecordCount, which the
            ' ReDim below relies on to size strAllHosts.
            objUsersListRS.CursorLocation = CursorLocationEnum.adUseClient
            If OpenRecordSet(objUsersListRS, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes(strEnumObjectType), objUsersListConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then

                ' An immediately-EOF recordset means no hosts. The Enumerator and array are then
                ' never created, and this flag guards their later use.
                blnListCleared = objUsersListRS.EOF
                If blnListCleared = False Then
                    mMain.GObj_DataHandler.gstr_resource = "Reports"
                    mMain.GObj_DataHandler.GStr_Tab = "Reports-Enumeration-UserGroups"
                    objEnumerateObject = New Enumerator
                    objEnumerateObject.GObj_DataHandler = mMain.GObj_DataHandler
                    mMain.GObj_DataHandler.CheckDB("Enumerator")
                    ReDim strAllHosts(objUsersListRS.recordcount - 1)
                End If

                Do While Not objUsersListRS.EOF
                    strHostName = objUsersListRS("Host Name").Value
                    If InStr(strHostName, "\") <> 0 Then
                        strHostName = Mid(strHostName, InStr(strHostName, "\") + 1)
                    End If
                    ' intIndex starts at 0 by default and stays within the RecordCount-sized
                    ' array, because the loop visits each row once.
                    strAllHosts(intIndex) = strHostName
                    intIndex = intIndex + 1
                    objUsersListRS.MoveNext()
                Loop
                CloseRecordset(objUsersListRS, True)
            End If
            CloseConnection(objUsersListConn)
        End If

        If blnListCleared = False Then
            objEnumerateObject.Collect(strAllHosts, False)
        End If

        objEnumerateObject = Nothing
        strAllHosts = Nothing

    End Sub

#End Region

#Region "                  Enumerated Information Related Functions"
    ''' <summary>
    ''' Reloads the account grid for every host enumerated under "Reports-Enumeration-UserGroups".
    ''' Because of On Error Resume Next, any failing step is skipped silently and the button state
    ''' is still refreshed at the end.
    ''' </summary>
    Private Sub LoadAvailableAccountsToListView(ByRef objListView As ListView, ByRef strReportID As String, ByRef strDBName As String)

        On Error Resume Next

        Dim strEnumObjectType As String
        Dim strHostName As String
        Dim ObjConnObject, objRSObject As Object
        strEnumObjectType = ""
        strHostName = ""
        ObjConnObject = Nothing
        objRSObject = Nothing

        ' Builds an SQL-style IN list from the ticked boxes. For example, User plus the local
        ' group gives "'User','<local group text>'" once the trailing comma is cut on the next
        ' lines. With nothing ticked, the list stays empty.
        If chkUser.CheckState = System.Windows.Forms.CheckState.Checked Then strEnumObjectType = strEnumObjectType & "'User',"
        If chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Checked Then strEnumObjectType = strEnumObjectType & "'" & chkGlobalGroup.Text & "',"
        If chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Checked Then strEnumObjectType = strEnumObjectType & "'" & chkLocalGroup.Text & "',"
        If ISEmpty(strEnumObjectType) = False Then strEnumObjectType = VB.Left(strEnumObjectType, Len(strEnumObjectType) - 1)

        ObjConnObject = CreateObject("ADODB.Connection")

        If OpenConnection(ObjConnObject, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
            objRSObject = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRSObject, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes("Reports-Enumeration-UserGroups"), ObjConnObject, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                Do While objRSObject.EOF = False
                    strHostName = objRSObject("Host Name").Value
                    If InStr(strHostName, "\") <> 0 Then
                        strHostName = Mid(strHostName, InStr(strHostName, "\") + 1)
                    End If

                    ' Each host's accounts go into dgAccountList, not into the objListView
                    ' argument.
                    LoadAllAccountsListToListView(Me.dgAccountList, strHostName, strEnumObjectType, strDBName)
                    objRSObject.MoveNext()
                Loop
                CloseRecordset(objRSObject, True)
            End If
            CloseConnection(ObjConnObject)
        End If
        EnableAddRemoveAccountButtons()
    End Sub

    ''' <summary>
    ''' Rebuilds objListView from tblAccountsList for the report. Each item's key is the lower-cased
    ''' account name, its text is the stored name, and its Tag is the server name.
    ''' </summary>
    Private Sub LoadSelectedAccountsFromDB(ByRef objListView As ListView, ByRef strReportID As String, ByRef strDBName As String)

        Dim dbConn, dbRs As Object

        dbConn = Nothing
        dbRs = Nothing

        objListView.Items.Clear()
        dbConn = CreateObject("ADODB.Connection")
        If OpenConnection(dbConn, strDBName) = True Then
            dbRs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(dbRs, "Select * from [tblAccountsList] where [ReportID] = " & Quotes(strReportID), dbConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                Do While dbRs.EOF = False
                    objListView.Items.Add(LCase(dbRs("Account Name").Value), dbRs("Account Name").Value, "").Tag = dbRs("ServerName").Value
                    dbRs.MoveNext()
                Loop
                CloseRecordset(dbRs, True)
            End If
            CloseConnection(dbConn)
        End If

        If objListView.Items.Count > 0 Then
            Me.cmdRemoveAccntFromList.Enabled = True
        Else
            Me.cmdRemoveAccntFromList.Enabled = False
        End If
    End Sub

#End Region

#Region "                  Frequency selections Related functions"

    ''' <summary>
    ''' Writes the whole lvwSelectedAccounts list once per host row of the report, across every enum
    ''' type. Unlike the other methods, the raw "Host Name" value, backslash included, is passed on
    ''' here.
    ''' </summary>
    Private Sub SaveSelectedAccountsIntoDB(ByVal strTaskName As String, ByVal strReportID As String, ByVal strDBName As String)

        Dim objAccountsConn, objAccountsRS As Object
        Dim strHostName As String

        objAccountsConn = Nothing
        objAccountsRS = Nothing
        strHostName = Nothing

        objAccountsConn = CreateObject("ADODB.Connection")
        If OpenConnection(objAccountsConn, strDBName) = True Then
            objAccountsRS = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objAccountsRS, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID), objAccountsConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                Do While objAccountsRS.EOF = False
                    strHostName = objAccountsRS("Host Name").Value()
                    SaveAccountsList(lvwSelectedAccounts, strTaskName, strReportID, strHostName, strDBName)
                    objAccountsRS.MoveNext()
                Loop
                ' The reuse-enumeration setting is persisted only when the hosts recordset opened.
                My.Settings.ReuseEnumeration = chkUsethisEnum.Checked
                My.Settings.Save()
                CloseRecordset(objAccountsRS, True)
            End If
            CloseConnection(objAccountsConn)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Copies an item's key, text and second column into objListView. objListItem must have at
    ''' least two subitems.
    ''' </summary>
    Private Sub AddAccountToListView(ByRef objListView As ListView, ByRef objListItem As ListViewItem)
        With objListView.Items.Add(objListItem.Name, objListItem.Text, "")
            ' A freshly added item normally has one subitem (its own text), so the Insert branch
            ' is the usual path.
            If .SubItems.Count > 1 Then
                .SubItems(1).Text = objListItem.SubItems(1).Text
            Else
                .SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, objListItem.SubItems(1).Text))
            End If

        End With
    End Sub

    Private Sub EnableAddRemoveAccountButtons()
        If dgAccountList.Rows.Count > 0 Then
            Me.cmdAddAccntToList.Enabled = True
        Else
            Me.cmdAddAccntToList.Enabled = False
        End If
        If lvwSelectedAccounts.Items.Count > 0 Then
            Me.cmdRemoveAccntFromList.Enabled = True
        Else
            Me.cmdRemoveAccntFromList.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sets up both account lists with sorting and full-row selection. Each gets a 60/40 column
    ''' split; for example, a 300-pixel width gives columns of 180 and 120 pixels. Columns.Add
    ''' appends, so calling this more than once duplicates the columns.
    ''' </summary>
    Private Sub InitializeUsersListViews()
        lvwAccountsList.Sort()
        lvwAccountsList.Sorting = System.Windows.Forms.SortOrder.Ascending
        lvwAccountsList.HideSelection = False
        lvwAccountsList.Sort()
        lvwAccountsList.LabelEdit = False
        lvwAccountsList.View = View.Details
        lvwAccountsList.FullRowSelect = True

        lvwAccountsList.Columns.Add("Account Name")
        lvwAccountsList.Columns.Add("Account Type")
        lvwAccountsList.Columns(0).Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwAccountsList.Width) * 0.6))
        lvwAccountsList.Columns(1).Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwAccountsList.Width) * 0.4))

        lvwSelectedAccounts.Sorting = System.Windows.Forms.SortOrder.Ascending
        lvwSelectedAccounts.Sort()
        lvwSelectedAccounts.HideSelection = False
        lvwSelectedAccounts.LabelEdit = False
        lvwSelectedAccounts.FullRowSelect = True
        lvwSelectedAccounts.View = View.Details

        lvwSelectedAccounts.Columns.Add("Account Name")
        lvwSelectedAccounts.Columns.Add("Account Type")
        lvwSelectedAccounts.Columns(0).Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwSelectedAccounts.Width) * 0.6))
        lvwSelectedAccounts.Columns(1).Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lvwSelectedAccounts.Width) * 0.4))

    End Sub

    ''' <summary>
    ''' lngListItemIndex must be a valid current index, or RemoveAt throws.
    ''' </summary>
    Private Sub RemoveItemFromListView(ByRef objListView As ListView, ByRef lngListItemIndex As Integer)
        objListView.Items.RemoveAt(lngListItemIndex)
    End Sub
    Private Sub AddSelectedRowsToListView_orginal(ByRef objlistview As ListView, ByRef row As DataGridViewRow)
        Dim Litem As ListViewItem
        Litem = objlistview.Items.Add(row.Cells(0).Value.ToString, row.Cells(0).Value.ToString, "")
        If Litem.SubItems.Count > 1 Then
            Litem.SubItems(0).Text = row.Cells(1).Value.ToString
        Else
            Litem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, row.Cells(1).Value.ToString))
        End If
    End Sub

    ''' <summary>
    ''' Grid cells 0, 1 and 2 hold the account name, type and server. The server goes into Tag,
    ''' matching what LoadSelectedAccountsFromDB stores. A Nothing cell value makes ToString throw.
    ''' </summary>
    Private Sub AddSelectedRowsToListView(ByRef objlistview As ListView, ByRef row As DataGridViewRow)
        Dim Litem As ListViewItem
        Dim subitem As ListViewItem.ListViewSubItem

        Litem = objlistview.Items.Add(row.Cells(0).Value.ToString, row.Cells(0).Value.ToString, "")

        Litem.Tag = row.Cells(2).Value.ToString

        If Litem.SubItems.Count > 1 Then
            Litem.SubItems(0).Text = row.Cells(1).Value.ToString
        Else
            subitem = New ListViewItem.ListViewSubItem
            subitem.Text = row.Cells(1).Value.ToString
            Litem.SubItems.Insert(1, subitem)
        End If
    End Sub

    ''' <summary>
    ''' For each selected grid row whose name is not already listed, it adds and selects the row,
    ''' then saves the full list again. A multi-row add therefore saves once per new row. tvwReports
    ''' must have a selected node.
    ''' </summary>
    Private Sub cmdAddAccntToList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAccntToList.Click
        Dim lngIndex As Long

        If dgAccountList.Rows.Count > 0 Then
            If dgAccountList.SelectedRows.Count > 0 Then
                For lngIndex = 0 To (dgAccountList.SelectedRows.Count - 1)
                    If ListItemPresent(lvwSelectedAccounts, dgAccountList.SelectedRows(lngIndex).Cells(0).Value.ToString) = False Then
                        AddSelectedRowsToListView(lvwSelectedAccounts, dgAccountList.SelectedRows(lngIndex))
                        ' The new item is found by its key, so it is the one selected.
                        lvwSelectedAccounts.Items.Item(dgAccountList.SelectedRows(lngIndex).Cells(0).Value.ToString).Selected = True
                        Me.SaveSelectedAccountsIntoDB(Trim(TxtTaskName.Text), tvwReports.SelectedNode.Name, mMain.GObj_DataHandler.DBName("TempScheduleInfo"))
                    End If
                Next
            End If
        End If
        EnableAddRemoveAccountButtons()
    End Sub
    ''' <summary>
    ''' Only the first selected item is handled. The database call reads its text before the item is
    ''' removed, so the order of these steps matters.
    ''' </summary>
    Private Sub cmdRemoveAccntFromList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveAccntFromList.Click
        If lvwSelectedAccounts.Items.Count > 0 Then
            If lvwSelectedAccounts.SelectedItems.Count > 0 Then
                ' Calls Zap on tblAccountsList with a filter matching the current report ID and
                ' this account name.
                Zap("tblAccountsList", mMain.GObj_DataHandler.DBName("TempScheduleInfo"), "[ReportID] = " & Quotes(Me.tvwReports.SelectedNode.Name) & " And [Account Name] = " & Quotes(lvwSelectedAccounts.SelectedItems(0).Text))
                RemoveItemFromListView(lvwSelectedAccounts, lvwSelectedAccounts.SelectedItems(0).Index)
                ' Selecting the last remaining item lets the user click Remove again without
                ' reselecting.
                If lvwSelectedAccounts.Items.Count > 0 Then lvwSelectedAccounts.Items(lvwSelectedAccounts.Items.Count - 1).Selected = True
            End If
        End If
        EnableAddRemoveAccountButtons()
    End Sub


#Region "                  Folder selection Related Functions"

    ''' <summary>
    ''' Prepares a checkbox folder list with path, sub-folder and level columns split 60/20/20.
    ''' Items are cleared but columns are not, so repeat calls add duplicate columns.
    ''' </summary>
    Private Sub InitializeFolderListView(ByRef objFolderListView As ListView)
        objFolderListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        objFolderListView.Sort()
        objFolderListView.LabelEdit = False
        objFolderListView.FullRowSelect = True
        objFolderListView.CheckBoxes = True
        objFolderListView.HideSelection = False
        objFolderListView.View = View.Details
        objFolderListView.Items.Clear()
        objFolderListView.Columns.Add("Folder Path")
        objFolderListView.Columns.Add("Include sub-folders")
        objFolderListView.Columns.Add("Folder level")
        objFolderListView.Columns(0).Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.6))
        objFolderListView.Columns(1).Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.2))
        objFolderListView.Columns(2).Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.2))
    End Sub

#End Region

End Class
