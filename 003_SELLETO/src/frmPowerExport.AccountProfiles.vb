' Holds the account-scope steps of the export wizard form: collecting server accounts, listing
' them, picking or typing accounts, and choosing saved account profiles. Server names go to a
' shared enumerator object, which fills an account store that a later query on tblAllAccounts
' reads back into dgAccountList, filtered by server and account type. Typed Domain\Account names
' and accounts from a profile go into lvwSelectedAccounts, which is saved together with the
' ReuseEnumeration setting. A chosen profile name is kept as one row per report and object type in
' tblHostsListForObjectEnum and read back from there. The delivery check and the run-as check
' decide whether the wizard may go on.
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ARKManager70
Imports System.Security.Principal

Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Report category codes 0 to 2, with Unknown as 0, which is also the default value of an
    ''' unassigned variable of this enum.
    ''' </summary>
    Public Enum BuiltinReportCategoryEnum
        BuiltinReportCategory_Unknown = 0
        BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS = 1
        BuiltinReportCategory_PERMISSIONS_REPORTS = 2
    End Enum

#End Region
#Region "Account Profile functions"
    ''' <summary>
    ''' Reduces each "\"-qualified server entry to the part after its first backslash and hands the
    ''' whole array to the enumerator in a single Collect call. For example, "CORP\FS1" becomes
    ''' "FS1", and "A\B\C" becomes "B\C". An empty list skips both CheckDB and Collect.
    ''' </summary>
    Private Sub CollectAllUserAndGroupAccountsForProfile(ByVal ServerList As List(Of String))
        Dim iCount As Short
        Dim iEnumerator As Object
        Dim strArrayServerList() As String = Nothing
        Dim objRFC As String
        Dim strServerName, strtempServer As String
        strtempServer = String.Empty
        GObj_DataHandler.gstr_resource = "Reports"

        'Collect the NT Users and Groups on the selected Server/DB by using the Enumerator.dll
        GObj_DataHandler.GStr_Tab = "Reports-Enumeration-UserGroups"

        iEnumerator = New Enumerator
        iEnumerator.GObj_DataHandler = GObj_DataHandler

        iCount = 0
        ' The array is sized to exactly the list count, so iCount runs from 0 to Count-1 in the
        ' loop below.
        If ServerList.Count > 0 Then ReDim strArrayServerList(ServerList.Count - 1)

        If ServerList.Count > 0 Then
            For Each objRFC In ServerList
                strtempServer = objRFC
                strServerName = strtempServer
                ' InStr returns the 1-based position or 0, and any nonzero position counts as
                ' True. Entries with no backslash are kept whole.
                If InStr(strServerName, "\") Then
                    strServerName = Mid(strServerName, InStr(strServerName, "\") + 1)
                End If
                strArrayServerList(iCount) = strServerName
                iCount = iCount + 1
            Next

            ' CheckDB for "Enumerator" is called before Collect, on the same handler the
            ' enumerator was given.
            GObj_DataHandler.CheckDB("Enumerator")

            iEnumerator.Collect(strArrayServerList, False)
        End If

        ' Drops the references to the late-bound enumerator and the array once collection is
        ' finished.
        iEnumerator = Nothing
        strArrayServerList = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Builds a quoted, comma-separated account type list for a SQL IN clause from the three
    ''' checkboxes, then reloads dgAccountList with it. Users match the literal 'User'. The two
    ''' group types match the checkbox captions, so those captions must equal the [Account Type]
    ''' values stored in the table. With User and the local group checked, the result is
    ''' "'User','&lt;local group caption&gt;'". If nothing is checked, the filter stays empty and
    ''' the load applies no type filter.
    ''' </summary>
    Private Sub LoadAvailableAccountsToListView_Profile(ByRef objListView As ListView, ByRef ServerList As List(Of String), ByRef strDBName As String)
        ' With On Error Resume Next, a failing step is skipped, and the button refresh and row
        ' selection below still run.
        On Error Resume Next
        Dim strFilter As String
        strFilter = ""

        'Loop through the options selected and create a filter for User and Group
        If chkUser.CheckState = System.Windows.Forms.CheckState.Checked Then
            strFilter = strFilter & "'User',"
        End If
        If chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
            strFilter = strFilter & "'" & chkGlobalGroup.Text & "',"
        End If
        If chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
            strFilter = strFilter & "'" & chkLocalGroup.Text & "',"
        End If
        If Not ISEmpty(strFilter) Then
            ' Strips the trailing comma left by the last appended entry.
            strFilter = VB.Left(strFilter, Len(strFilter) - 1)
        End If

        'Load the list with the new filter
        LoadAllAccountsListToListView_Profile(dgAccountList, ServerList, strFilter, strDBName)
        EnableAddRemoveAccountButtons()
        ' Selects the first row so that later code working on the selected row has one whenever
        ' the grid is not empty.
        If dgAccountList.Rows.Count > 0 Then dgAccountList.Rows(0).Selected = True
    End Sub
    ''' <summary>
    ''' Binds the distinct name, type and server rows of tblAllAccounts for the given servers to the
    ''' grid. The rows are fetched through a DataSet table named "ResultTable" over a connection
    ''' opened by OpenOLEDBConnection. When strFilter is empty, no type restriction and no ordering
    ''' apply. Otherwise only the listed types are returned, sorted by account name.
    ''' </summary>
    Public Sub LoadAllAccountsListToListView_Profile(ByRef objgrdview As DataGridView, ByRef Servernames As List(Of String), ByRef strFilter As String, ByRef strDBName As String)
        On Error Resume Next
        Dim strQuery As String
        Dim objConn As ADODB.OleDb.OleDbConnection
        Dim strServers As String = String.Empty
        Dim strserver As String
        'Loads all the Users, Machines, Group accounts into the List box
        'Also checks the account types to include in case of Selecting only Users or Groups.

        'Seelct the proper account type filter according to strfiler
        For Each strserver In Servernames
            ' Each server gets a "\\" prefix and any single quotes doubled for the SQL literal,
            ' because [ServerName] is matched in that prefixed form. For example, SRV'1 becomes
            ' '\\SRV''1'.
            strServers = strServers & "'\\" & Replace(strserver, "'", "''") & "',"
        Next
        If Not ISEmpty(strServers) Then
            ' Removes the trailing comma from the last server literal.
            strServers = VB.Left(strServers, Len(strServers) - 1)
        End If
        If ISEmpty(strFilter) Then

            strQuery = "Select distinct [Account Name],[Account Type],[ServerName]" & _
                    " from [tblAllAccounts]" & _
                    " where [ServerName] in ( " & strServers & ")"

        Else
            strQuery = "Select distinct [Account Name],[Account Type],[ServerName]" & _
                    " from [tblAllAccounts]" & _
                    " where [ServerName] in (" & strServers & ") " & _
                    " And [Account Type] in (" & strFilter & ")" & _
                    " order by [Account Name]"
        End If

        objConn = Nothing
        Dim oleAdapter As ADODB.OleDb.OleDbDataAdapter = Nothing
        ' The grid is unbound first, so if the connection cannot be opened it is left empty rather
        ' than showing the previous result.
        objgrdview.DataSource = Nothing
        If OpenOLEDBConnection(objConn, strDBName) Then
            oleAdapter = New ADODB.OleDb.OleDbDataAdapter(strQuery, objConn)
            Dim oleDs As New DataSet
            oleAdapter.Fill(oleDs, "ResultTable")
            objgrdview.DataSource = oleDs.Tables("ResultTable")
        End If
        CloseOLEDBConnection(objConn)
    End Sub

    ''' <summary>
    ''' Reads the saved ProfileName and HostOption for a report and enumerated object type into the
    ''' ByRef arguments. Null columns become "" and 0. Every matching row overwrites the outputs, so
    ''' the last row wins. If there is no row, or the connection or recordset fails to open, the
    ''' caller's values stay unchanged. Normally only one row exists, because
    ''' AddAccountProfileToDBUserEnumeration deletes before it inserts.
    ''' </summary>
    Private Sub LoadSelectedProfileForObjectEnum(ByRef hostoption As Integer, ByVal strReportName As String, ByVal strEnumObjectType As String, ByRef strProfileName As String)
        Dim strSQL As String
        Dim bEOF As Boolean
        Dim objConn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim blnStatus As Boolean

        'Initialize the variables
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        'Open the Database Information table
        objConn = CreateObject("ADODB.Connection")

        ' The report name and object type are both wrapped by Quotes, and the same pair of
        ' conditions is used by the delete in AddAccountProfileToDBUserEnumeration.
        strSQL = "Select distinct * from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " And [Enum Object Type] = " & Quotes(strEnumObjectType)
        If OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRs = CreateObject("ADODB.Recordset")     'Create the Recordset object using ADO

            ' A forward-only, read-only cursor is enough, since the rows are read once in order
            ' and never changed.
            blnStatus = OpenRecordSet(objRs, strSQL, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If blnStatus Then
                bEOF = objRs.EOF

                Do While Not objRs.EOF
                    If Not IsDBNull(objRs("ProfileName").Value) Then
                        strProfileName = objRs("ProfileName").Value
                    Else
                        strProfileName = ""
                    End If

                    If Not IsDBNull(objRs("HostOption").Value) Then
                        hostoption = objRs("HostOption").Value
                    Else
                        hostoption = 0
                    End If

                    objRs.MoveNext()
                Loop
                CloseRecordset(objRs, True)
            End If
            CloseConnection(objConn)
        End If

        ' LockWindowUpdate(0) releases any window update lock. The wait cursor set at the start is
        ' then restored whether or not a row was found.
        LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
#Region "User and Group accounts"
    ''' <summary>
    ''' Only while the specific-server option is selected, Next follows whether the server box holds
    ''' any non-blank text. With other options, Next is left as it was.
    ''' </summary>
    Private Sub txtUsersListServerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsersListServerName.TextChanged
        If optSelectServer.Checked Then
            If Not String.IsNullOrEmpty(txtUsersListServerName.Text.Trim) Then
                cmdNext.Enabled = True
            Else
                cmdNext.Enabled = False
            End If
        End If
    End Sub

#End Region
#Region "Specific user and Computer accounts"
    ''' <summary>
    ''' Adds one typed account to lvwSelectedAccounts if IsValidAccountName accepts it and
    ''' ListItemPresent does not already find it. The item key is the lower-cased name and the
    ''' visible text is the name as typed. Blank input never reaches the format check, so
    ''' bValidAccountName stays False and the format message is shown.
    ''' </summary>
    Private Sub cmdSpecifyAccountName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpecifyAccountName.Click
        Dim bValidAccountName As Boolean
        Dim strValidAccount As String = String.Empty
        Dim strEnteredAcount As String = String.Empty

        'take the entered string and validate it
        'First check if the user account is in the proper format
        'If it is not in proper format give a message and exit
        'In proper format check if the account exists. 
        'Accounts in a specific format. (BUILTIN\Administrators, <ComputerName>\<User>, <DomainName>\<User>)
        'Then check and add them to the list

        'take the entered string
        strEnteredAcount = Trim(txtSpecifyAccountName.Text)

        'First check if the entered account name is in the proper form
        If Not String.IsNullOrEmpty(strEnteredAcount) Then
            bValidAccountName = IsValidAccountName(strEnteredAcount)
        End If

        If bValidAccountName Then
            'Check if the item is already present
            'In the list, if it is not present add it to the list
            If Not ListItemPresent(lvwSelectedAccounts, strEnteredAcount) Then
                ' The text box is cleared only after a successful add, so a duplicate or badly
                ' formed entry stays in the box for editing.
                lvwSelectedAccounts.Items.Add(LCase(strEnteredAcount), strEnteredAcount, "")
                'Clear the account name textbox for the next account entry
                txtSpecifyAccountName.Text = String.Empty
            Else
                'just display a message that the account is already added
                MessageBox.Show(Quotes(strEnteredAcount) & " already exists in the list.", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            'Prompt a message indicating proper format 
            MessageBox.Show("Specify a valid account name in Domain\Account format.", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        'Enable the REMOVE button if the  item is added to the list
        If lvwSelectedAccounts.Items.Count > 0 Then
            ' Whenever the list has items, the first item is reselected so Remove has a target.
            cmdRemoveAccntFromList.Enabled = True
            lvwSelectedAccounts.Items.Item(0).Selected = True
        Else
            cmdRemoveAccntFromList.Enabled = False
        End If
        'Set focus to txtSpecifyAccountName
        If txtSpecifyAccountName.Enabled = True Then
            txtSpecifyAccountName.Focus()
        End If
        EnableAddRemoveAccountButtons()

        ' Next is enabled only while at least one account is in the selected list, whatever the
        ' outcome of this click.
        cmdNext.Enabled = (lvwSelectedAccounts.Items.Count > 0)
    End Sub

    ''' <summary>
    ''' Shows a balloon on the account name box with the three accepted forms: BUILTIN, domain and
    ''' local accounts.
    ''' </summary>
    Private Sub cmdInfoHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfoHelp.Click
        'Display a tool tip.
        ShowBaloonTooltip("Enter user or group account names for which you" & ControlChars.NewLine & _
            "would like to view permissions on files/folders. " & ControlChars.NewLine & ControlChars.NewLine & _
            "Example. " & ControlChars.NewLine & _
            "For Builtin account, BUILTIN\Administrators" & ControlChars.NewLine & _
            "For domain account, <Domain Name>\<account Name>" & ControlChars.NewLine & _
            "For Local account, <Server Name>\<Account name>", txtSpecifyAccountName, "Specify User/Group Accounts", ToolTipIcon.Info)
        ShowBaloonTooltip("Enter user or group account names for which you" & ControlChars.NewLine & _
            "would like to view permissions on files/folders. " & ControlChars.NewLine & ControlChars.NewLine & _
            "Example. " & ControlChars.NewLine & _
            "For Builtin account, BUILTIN\Administrators" & ControlChars.NewLine & _
            "For domain account, <Domain Name>\<account Name>" & ControlChars.NewLine & _
            "For Local account, <Server Name>\<Account name>", txtSpecifyAccountName, "Specify User/Group Accounts", ToolTipIcon.Info)
    End Sub

    'Displays the information
    'associated with the various controls on the form in a ToolTip.
    Private Sub ShowBaloonTooltip(ByVal TipString As String, ByRef Parent As System.Windows.Forms.IWin32Window, Optional ByVal TipCaption As String = "", Optional ByRef Tipicon As ToolTipIcon = ToolTipIcon.None)
        ' Sets the shared ToolTip1 to balloon style with the given title and icon, then shows the
        ' tip anchored to Parent for 10000 ms (10 seconds). The title and icon stay on ToolTip1
        ' and apply to later tips shown through it.
        With ToolTip1
            .ToolTipTitle = TipCaption
            .ToolTipIcon = Tipicon
            .ShowAlways = False
            .IsBalloon = True
            .BackColor = Color.AliceBlue
            .Show(TipString, Parent, 10000)
        End With
    End Sub
    'This ensures that when you move the mouse, the ToolTip will 
    'disappear.
    Protected Overrides Sub OnMouseDown(ByVal e As _
        System.Windows.Forms.MouseEventArgs)

        ' Runs the base handling first so the normal MouseDown event still fires, then clears
        ' every tip on ToolTip1. This override only runs for clicks on the form surface itself,
        ' not on child controls, so the text box has its own handler below.
        MyBase.OnMouseDown(e)
        ToolTip1.RemoveAll()
    End Sub

    Private Sub txtSpecifyAccountName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpecifyAccountName.KeyDown
        ' Pressing Enter in the text box runs the same add logic as clicking the button, with the
        ' button passed as the sender.
        If e.KeyValue = Keys.Enter Then cmdSpecifyAccountName_Click(cmdSpecifyAccountName, New System.EventArgs())
    End Sub

    Private Sub txtSpecifyAccountName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSpecifyAccountName.MouseDown
        ' Clicking inside the account box dismisses any balloon, including the help balloon
        ' anchored to it.
        ToolTip1.RemoveAll()
    End Sub
#End Region
    ''' <summary>
    ''' Stores the accounts from lvwSelectedAccounts for the task and report through
    ''' SaveAccountsListForScanProfilePowerExport, then saves the reuse-enumeration checkbox state
    ''' as a user setting.
    ''' </summary>
    Private Sub SaveSelectedAccountsIntoDBForScanProfile(ByVal strTaskName As String,
                             ByVal strReportID As String, ByVal strDBName As String)
        SaveAccountsListForScanProfilePowerExport(lvwSelectedAccounts, strTaskName, strReportID, strDBName)


        'to check if reuse enumeration checkbox is to be checked or not
        My.Settings.ReuseEnumeration = chkUsethisEnum.Checked
        ' Save writes the setting to the user's settings store so it is still there the next time
        ' the application runs.
        My.Settings.Save()
    End Sub
#Region "Check Box code from frmpermsel (Create/Edit Profile,combo behavior, Savedprofile list)"
    ''' <summary>
    ''' Opens the selected saved profile for editing, using its display text as the profile name.
    ''' Nothing happens when the combo is empty, has no selection, or the selected entry's item data
    ''' is -1. Exceptions are logged through WriteToLog instead of being shown.
    ''' </summary>
    Private Sub cmdEditAccountProf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditAccountProf.Click
        Dim strAccProfile As String = String.Empty
        Dim strProfileID As String
        strProfileID = String.Empty
        Try
            If cboSavedAccProfile.Items.Count > 0 Then
                If cboSavedAccProfile.SelectedIndex >= 0 Then
                    If VB6.GetItemData(cboSavedAccProfile, cboSavedAccProfile.SelectedIndex) <> -1 Then
                        strAccProfile = VB6.GetItemString(cboSavedAccProfile, cboSavedAccProfile.SelectedIndex)
                        EditAccountProfile(strAccProfile)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdEditAccountProf_Click")
        End Try
    End Sub

    Private Sub cmdNewAccountProf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewAccountProf.Click
        'Create a new account profile
        CreateAccountProfile(cboSavedAccProfile)
    End Sub
    ''' <summary>
    ''' While the profile option is selected, Next is enabled for any entry except the "--Select a
    ''' Profile--" placeholder text.
    ''' </summary>
    Private Sub cboSavedAccProfile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSavedAccProfile.SelectedIndexChanged
        If optProfUserGroup.Checked Then
            If cboSavedAccProfile.Items.Count > 0 Then
                If cboSavedAccProfile.SelectedItem.ToString <> "--Select a Profile--" Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds each dictionary key as an account item in the list view, skipping keys ListItemPresent
    ''' already finds. In each value list, element 0 is the text shown in the second column and
    ''' element 1, if present, is kept in that subitem's Tag. For example, key "dom\grp" with
    ''' ["Group","x"] shows "dom\grp" | "Group" with Tag "x". An empty value list still adds the
    ''' item, with a blank second column.
    ''' </summary>
    Public Sub AddAccountsFromProfile(ByRef objListView As ListView, ByVal dctUserAccounts As Dictionary(Of String, List(Of String)))
        Dim objItem As ListViewItem
        Dim objSubitem As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim oKeyWord As String
        Dim lstValues As List(Of String)
        Try
            If dctUserAccounts.Keys.Count > 0 Then

                For Each oKeyWord In dctUserAccounts.Keys
                    'Get the value (account Type) for the account
                    'Add the account to the listview
                    lstValues = New List(Of String)
                    ' TryGetValue replaces the fresh list with the stored one. The key comes from
                    ' the dictionary itself, so the lookup finds it.
                    dctUserAccounts.TryGetValue(oKeyWord, lstValues)
                    If ListItemPresent(objListView, oKeyWord) = False Then
                        objItem = objListView.Items.Add(oKeyWord, oKeyWord, "")

                        If objItem.SubItems.Count > 1 Then
                            If lstValues.Count > 0 Then
                                objItem.SubItems(0).Text = lstValues(0).ToString
                                If lstValues.Count >= 2 Then
                                    objItem.SubItems(0).Tag = lstValues(1).ToString
                                End If
                            End If
                        Else
                            objSubitem = New System.Windows.Forms.ListViewItem.ListViewSubItem
                            If lstValues.Count > 0 Then
                                objSubitem.Text = lstValues(0).ToString
                                If lstValues.Count >= 2 Then
                                    objSubitem.Tag = lstValues(1).ToString
                                End If
                            End If
                            ' A newly added item has only its own text as SubItems(0), so
                            ' inserting at index 1 makes this the second column.
                            objItem.SubItems.Insert(1, objSubitem)
                        End If

                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddAccountFromProfile")
        End Try
    End Sub

    ''' <summary>
    ''' Records the chosen profile name for a report and object type as a single row, which
    ''' LoadSelectedProfileForObjectEnum reads back. Nothing is written if the connection fails to
    ''' open.
    ''' </summary>
    Private Sub AddAccountProfileToDBUserEnumeration(ByVal ReportName As String, ByRef strEnumObjectType As String, ByVal strProfileName As String)
        Dim objConnection As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strSQLStmt As String = String.Empty
        Dim bStatus As Boolean
        Dim strReportName As String = String.Empty
        objConnection = CreateObject("ADODB.Connection")
        If OpenConnection(objConnection, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            ' Every row for this report and object type is deleted before the insert, so only one
            ' profile row remains per pair.
            strReportName = ReportName
            'First delete all the information corresponding to Enum objet type for the report selected
            objConnection.Execute("Delete from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " and [Enum Object Type] = " & Quotes(strEnumObjectType), , adExecuteNoRecords)
            'Create a new recordset and add the accounts selected by the user
            objRs = CreateObject("ADODB.Recordset")
            ' The condition 1=2 is never true, so the recordset opens empty but with the table's
            ' columns, ready for AddNew. The optimistic lock is what allows the update.
            bStatus = OpenRecordSet(objRs, "Select * from tblHostsListForObjectEnum where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If bStatus Then
                objRs.AddNew()
                ' This row stands for a profile rather than a host, so the host name is left empty
                ' and ProfileName carries the selection.
                objRs("Host Name") = String.Empty
                objRs("Report Name") = strReportName
                objRs("Enum Object Type") = strEnumObjectType
                ' This is the value LoadSelectedProfileForObjectEnum returns as hostoption for
                ' this report and object type.
                objRs("HostOption") = 3
                objRs("ProfileName") = strProfileName
                objRs.Update()
                CloseRecordset(objRs, True)
            End If
            CloseConnection(objConnection)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Returns False and shows a message only when the wizard has reached the delivery step for the
    ''' report kind and none of Export, Print or E-mail is checked. Before that step it returns True
    ''' without looking at the boxes. The result starts as True, so a logged exception also yields
    ''' True. Standard reports reach delivery at step 4 when both domain and server flags are set,
    ''' otherwise at step 3.
    ''' </summary>
    Public Function ValidateDeliveryOptions(ByVal IsPermission As Boolean, ByVal IsPermUserSel As Boolean, _
                                            ByVal IsDomainreport As Boolean, ByVal IsServerreport As Boolean, ByVal istandard As Boolean) As Boolean
        'validate if report type is checked. first permission reports (user/group in scope)
        'then activedirectory and computers reports
        ValidateDeliveryOptions = True
        Try
            If istandard Then
                If IsDomainreport And IsServerreport Then
                    If iCurrentStep >= 4 Then
                        If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            chkemail.CheckState = CheckState.Unchecked Then
                            MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                            ValidateDeliveryOptions = False
                            Exit Function
                        End If
                    End If
                ElseIf IsDomainreport Or IsServerreport Then
                    If iCurrentStep >= 3 Then
                        If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            chkemail.CheckState = CheckState.Unchecked Then
                            MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                            ValidateDeliveryOptions = False
                            Exit Function
                        End If
                    End If
                Else
                    'not a permission report, so step numbers is 3
                    If iCurrentStep >= 3 Then
                        If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And chkemail.CheckState = CheckState.Unchecked Then
                            MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                            ValidateDeliveryOptions = False
                            Exit Function
                        End If
                    End If
                End If
            Else
                ' In non-standard mode, IsPermission is checked before the domain and server
                ' flags. Permission reports reach delivery at step 3, or at step 5 when accounts
                ' are chosen. For example, IsPermission and IsPermUserSel at iCurrentStep 4 return
                ' True without checking the delivery boxes.
                If IsPermission Then
                    If Not IsPermUserSel Then
                        If iCurrentStep >= 3 Then
                            If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                                Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And chkemail.CheckState = CheckState.Unchecked Then
                                MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                                ValidateDeliveryOptions = False
                                Exit Function
                            End If
                        End If
                    Else
                        If iCurrentStep >= 5 Then
                            If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                                Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And chkemail.CheckState = CheckState.Unchecked Then
                                MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                                ValidateDeliveryOptions = False
                                Exit Function
                            End If
                        End If
                    End If
                ElseIf IsDomainreport Then
                    If iCurrentStep >= 4 Then
                        If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And chkemail.CheckState = CheckState.Unchecked Then
                            MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                            ValidateDeliveryOptions = False
                            Exit Function
                        End If
                    End If
                ElseIf IsServerreport Then
                    If iCurrentStep >= 4 Then
                        If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And chkemail.CheckState = CheckState.Unchecked Then
                            MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                            ValidateDeliveryOptions = False
                            Exit Function
                        End If
                    End If
                Else
                    'not a permission report, so step numbers is 4
                    If iCurrentStep >= 4 Then
                        If Me.ChkExport.CheckState = System.Windows.Forms.CheckState.Unchecked And _
                            Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Unchecked And chkemail.CheckState = CheckState.Unchecked Then
                            MsgBox("Please select Export or Print or E-mail", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
                            ValidateDeliveryOptions = False
                            Exit Function
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ValidateDeliveryOptions")
        End Try
    End Function
    ''' <summary>
    ''' Fails only for a Nothing or empty run-as name, showing a tip on txtRunas. A name made of
    ''' spaces passes, because it is not trimmed before the check.
    ''' </summary>
    Public Function IsValidRunAsName(ByVal strRunAsUserName As String) As Boolean
        'Check if the run as account input is correct or not
        Dim bStatus As Boolean
        bStatus = False


        Try

            If Not String.IsNullOrEmpty(strRunAsUserName) Then
                bStatus = True
            Else
                bStatus = False
                ShowTip(ToolTip1, "No Account Name specified. Specify an Account Name", Me.txtRunas, "SELLETO", ToolTipIcon.Info)
                ShowTip(ToolTip1, "No Account Name specified. Specify an Account Name", Me.txtRunas, "SELLETO", ToolTipIcon.Info)

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsValidRunAsName")
        End Try

        Return bStatus
    End Function
End Class
