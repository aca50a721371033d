' A wizard page where the user names a profile and builds a list of user and group accounts for
' it, either by picking rows from a grid of enumerated accounts or by typing names in
' Domain\Account form. The refresh button first stores the page state. It then enumerates accounts
' on selected servers that have no status row yet in Enumeration.ark, and refills the grid
' filtered by the checked account-type boxes. Chosen accounts stay in the list view until Save
' calls StoreSelectedAccounts, which copies them into the shared UserProfileInfo dictionary; when
' OperationMode is 1, Load rebuilds the boxes, grid and list from that dictionary. Validate lets
' the page proceed only with a non-empty profile name, at least one account, and, outside mode 1,
' a name not already saved in tblUserSavedProfiles.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Pelvera.Office.Application.UI
Imports Pelvera.Office.Application
Imports ADODB.OleDb

''' <summary>
''' Wizard page built on FormView; its Save and Load overrides finish by calling the base versions,
''' so the base work runs after this page's own steps.
''' </summary>
Public Class AccountSelection
    Inherits FormView
    Implements IWizardViewTransition

    ''' <summary>
    ''' Shared state object given to the constructor; nearly every method reads AppPath,
    ''' ErrorLogFileName, SelectedServers or OperationMode from it, and Save and Load move the
    ''' page's selections in and out of it.
    ''' </summary>
    Private objUserProfInfoObject As UserProfileInfo

    Public Property UserProfInfoObject() As UserProfileInfo
        Get
            Return objUserProfInfoObject
        End Get
        Set(ByVal value As UserProfileInfo)
            objUserProfInfoObject = value
        End Set
    End Property


    Public Sub New(ByVal viewName As String, ByVal objUserProfInfoObject As UserProfileInfo)
        ' The profile object is assigned before InitializeComponent and InitializeItems, so it is
        ' already set when they run; InitializeItems needs the designer's list view to exist, so
        ' it comes last.
        MyBase.New(viewName)
        ' This call is required by the Windows Form Designer.
        Me.UserProfInfoObject = objUserProfInfoObject
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitializeItems()
    End Sub

    ''' <summary>
    ''' Shows a balloon tooltip for the given control
    ''' </summary>
    Private Sub ShowBaloonTooltip(ByVal TipString As String, ByVal Parent As System.Windows.Forms.IWin32Window, Optional ByVal TipCaption As String = "", Optional ByRef Tipicon As System.Windows.Forms.ToolTipIcon = Windows.Forms.ToolTipIcon.None)
        ' Every call reuses the single ToolTip1 component, so each balloon replaces the title,
        ' icon and text of the one before it. Tipicon is passed ByRef but only read.
        With Me.ToolTip1
            .ToolTipTitle = TipCaption
            .ToolTipIcon = Tipicon
            .ShowAlways = False
            .IsBalloon = True
            .BackColor = System.Drawing.Color.AliceBlue
            ' The balloon is anchored to the given control and stays for 10000 ms, which is ten
            ' seconds, unless another Show replaces it sooner.
            .Show(TipString, Parent, 10000)
        End With
    End Sub

    Private Sub cmdInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfo.Click
        ' Help text anchored to the account text box; its examples follow the single-backslash
        ' Domain\Account shape that IsValidAccountName enforces.
        ShowBaloonTooltip("Enter user or group account names for which you" & vbCrLf & _
                       "would like to create user profiles. You can view the following examples." & vbCrLf & vbCrLf & _
                       "Examples: " & vbCrLf & _
                       "For Builtin account, BUILTIN\Administrators" & vbCrLf & _
                       "For domain account, <Domain Name>\<account Name>" & vbCrLf & _
                       "For Local account, <Server Name>\<Account name>", Me.txtSpecifyAccountName, "Specify User/Group Accounts", ToolTipIcon.Info)
        ShowBaloonTooltip("Enter user or group account names for which you" & vbCrLf & _
                      "would like to create user profiles. You can view the following examples. " & vbCrLf & vbCrLf & _
                      "Examples: " & vbCrLf & _
                      "For Builtin account, BUILTIN\Administrators" & vbCrLf & _
                      "For domain account, <Domain Name>\<account Name>" & vbCrLf & _
                      "For Local account, <Server Name>\<Account name>", Me.txtSpecifyAccountName, "Specify User/Group Accounts", ToolTipIcon.Info)
    End Sub
    ''' <summary>
    '''  Property that is required in order to support Back button
    ''' </summary>
    Public Overloads ReadOnly Property SupportsBack() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsBack
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Property that is required in order to support Cancel button
    ''' </summary>
    Public Overloads ReadOnly Property SupportsCancel() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsCancel
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Property that is required in order to support Finish button
    ''' </summary>
    Public Overloads ReadOnly Property SupportsFinish() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsFinish
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Property that is required in order to support Next button
    ''' </summary>
    Public Overloads ReadOnly Property SupportsNext() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsNext
        Get
            ' Next is not offered, so the wizard leaves this page only through Back, Cancel or
            ' Finish.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Property that is required in order to support validate on back button
    ''' </summary>
    Public Overloads ReadOnly Property ValidateOnBack() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.ValidateOnBack
        Get
            ' Back skips Validate, so the user can go back with an empty profile name or an empty
            ' account list.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Validate function for AccountSelection page.
    ''' </summary>
    Public Overloads Overrides Function Validate() As Boolean
        ' Checks run in a fixed order (profile name, then account list, then duplicate name), and
        ' the first failure decides which message appears.
        Try
            If Not String.IsNullOrEmpty(Me.txtProfileName.Text.Trim) Then
                If lvwSelectedAccounts.Items.Count > 0 Then
                    ' In mode 1, Load fills the name from the stored profile and makes it
                    ' read-only, so the duplicate-name lookup is skipped because the name is the
                    ' profile's own.
                    If UserProfInfoObject.OperationMode = 1 Then
                        Return True
                    Else
                        ' A lookup failure returns -1 from GetParameterizedRecordCount, which is
                        ' not zero, so it counts as an existing profile and blocks the page.
                        If IsSavedProfileExists(UserProfInfoObject.DatabasePath, Me.txtProfileName.Text.Trim) = False Then
                            Return True
                        Else
                            ShowBaloonTooltip("Profile already exists.", Me.txtProfileName, "SELLETO", ToolTipIcon.Info)

                            ShowBaloonTooltip("Profile already exists.", Me.txtProfileName, "SELLETO", ToolTipIcon.Info)
                            Return False
                        End If

                    End If

                Else
                    MessageBox.Show("Select atleast one user/group account.", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            Else
                ShowBaloonTooltip("Profile name cannot be empty.", Me.txtProfileName, "SELLETO", ToolTipIcon.Warning)

                ShowBaloonTooltip("Profile name cannot be empty.", Me.txtProfileName, "SELLETO", ToolTipIcon.Warning)

                Return False
            End If
        Catch ex As Exception

        Finally
            ' Runs on every outcome, including failed validation, so the page is marked dirty
            ' whenever Validate is called.
            IsDirty = True
        End Try

        ' Every branch inside the Try returns, so this line is reached only after an exception has
        ' been caught.
        Return MyBase.Validate()
    End Function

    Private Sub cmdRefreshAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshAccounts.Click
        ' At least one type box must be checked; these boxes become the [Account Type] filter used
        ' when the grid is refilled.
        If chkGlobalGroup.Checked = True Or chkLocalGroup.Checked = True Or chkUserAccount.Checked = True Then
            ' Save copies the current name, boxes and list into UserProfInfoObject before the
            ' enumeration and grid reload begin.
            Save()
            Collect(UserProfInfoObject.SelectedServers, UserProfInfoObject.AppPath, UserProfInfoObject.ErrorLogFileName)
            ' Reads the same Enumeration.ark that Collect writes to in AppPath; the empty filter
            ' argument means only the check boxes build the type list.
            LoadAllAccountsListToListView(dgAccounts, "", "", System.IO.Path.Combine(UserProfInfoObject.AppPath, "Enumeration.ark"))
        Else
            ShowBaloonTooltip("Select a account type.", grpAccountType, "SELLETO", ToolTipIcon.Warning)
            ShowBaloonTooltip("Select a account type.", grpAccountType, "SELLETO", ToolTipIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Enumerates user and group accounts on the selected servers that have not been scanned yet and stores them in the enumeration database
    ''' </summary>
    Public Function Collect(ByRef varServers As Dictionary(Of String, String), ByVal AppDatapath As String, ByVal ErrorLogFilePath As String) As Boolean
        ' Builds the list of selected servers not yet enumerated and enumerates each through the
        ' ARKSupport70.ARKInfo COM object. The dictionary values, not the keys, are the server
        ' names. Collect is set to True up front and becomes False when creating the COM object
        ' or enumerating any server fails.
        Dim strServer, strServerName As String
        Dim obj_ARK As Object
        Dim ServersToScan() As String = Nothing
        Dim intCount, i As Int16
        Try
            Collect = True
            ' -1 means no server is queued yet; afterwards intCount holds the highest used index
            ' of ServersToScan.
            intCount = -1
            For Each strServer In varServers.Keys
                strServerName = String.Empty
                varServers.TryGetValue(strServer, strServerName)
                ' A server is queued when no status row matches "\\" plus its name and the
                ' Enumeration-UserGroups report. A count of -1 from a failed lookup also queues
                ' it. For example, with SRV1 already recorded and SRV2 not, ServersToScan becomes
                ' {SRV2} and intCount becomes 0.
                If GetParameterizedRecordCount("Select count(*) from [tblstatus] where [Src] = ? And [ReportName] = ?", Path.Combine(AppDatapath, "Enumeration.ark"), "\\" & strServerName, "Enumeration-UserGroups") <= 0 Then
                    intCount = intCount + 1
                    ' ReDim Preserve grows the array by one slot and keeps the names already
                    ' queued.
                    ReDim Preserve ServersToScan(intCount)
                    ServersToScan(intCount) = strServerName
                End If
            Next

            ' With nothing to scan, the function returns the True set above without creating the
            ' COM object.
            If intCount = -1 Then Exit Function
            ' Late-bound COM creation; if it fails, control jumps to the outer Catch and Collect
            ' returns False.
            obj_ARK = CreateObject("ARKSupport70.ARKInfo")
            obj_ARK.bstrInteractive = "Y"
            obj_ARK.ErrorLogFileName = UserProfInfoObject.ErrorLogFileName
            For i = 0 To UBound(ServersToScan)
                ' A per-server Try means that a failure on one server is logged and sets False,
                ' while the loop still goes on to the remaining servers.
                Try
                    obj_ARK.EnumerateObjects(ServersToScan(i), "Enumeration-UserGroups", Path.Combine(UserProfInfoObject.AppPath, "Enumeration.ark"))
                Catch ex As Exception
                    ' Err.Number and Err.Description are filled in by Visual Basic from the
                    ' exception caught here.
                    WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "Collect", String.Empty)
                    Collect = False
                End Try
            Next

        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "Collect", String.Empty)
            Collect = False
        Finally
            ' Dropping the references lets the COM object be released once the scan is over.
            obj_ARK = Nothing
            ServersToScan = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the query yields at least one row. Any error jumps to L1 and resumes at
    ''' the cleanup, so the result stays at its default of False.
    ''' </summary>
    Public Function HasData(ByRef AStr_Query As String, ByRef AStr_DbFullName As String) As Boolean
        On Error GoTo L1
        Dim ADBConnection As Object
        Dim ADBRecordsSet As Object
        ADBConnection = CreateObject("ADODB.Connection")
        ADBRecordsSet = CreateObject("ADODB.Recordset")
        ' The Jet OLE DB provider opens the database file named by AStr_DbFullName.
        ADBConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_DbFullName)
        ' A nonzero ADO State means the connection opened; the recordset check below works the
        ' same way.
        If ADBConnection.State Then
            ADBRecordsSet.Open(AStr_Query, ADBConnection, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly)
            If ADBRecordsSet.State Then
                HasData = Not ADBRecordsSet.EOF
                ADBRecordsSet.Close()
            End If
            ADBConnection.Close()
        End If
        ADBConnection = Nothing
        ADBRecordsSet = Nothing
L0:
        ' The cleanup helpers run on both the normal path and the error path.
        CloseRecordset(ADBRecordsSet, UserProfInfoObject.ErrorLogFileName, True)
        CloseConnection(ADBConnection, UserProfInfoObject.ErrorLogFileName)
        Exit Function
L1:
        Resume L0
    End Function

    Public Sub LoadAllAccountsListToListView(ByRef objgrdview As DataGridView, ByRef strServerName As String, ByRef strFilter As String, ByRef strDBName As String)
        ' Any failing statement is skipped, so a bad query or connection leaves the grid empty
        ' instead of raising an error.
        On Error Resume Next
        Dim strQuery As String
        Dim strWhere As String
        Dim ADOAdapter As OleDbDataAdapter
        Dim ADOConnection As OleDbConnection
        Dim DSReport As DataSet
        strWhere = String.Empty

        ' Builds a quoted, comma-separated list of account types. User accounts use the literal
        ' 'User', while the group boxes use their own captions, so those captions must match the
        ' values stored in [Account Type].
        If chkUserAccount.CheckState = CheckState.Checked Then
            strFilter = strFilter & "'User'" & ","
        End If
        If chkGlobalGroup.CheckState = CheckState.Checked Then
            strFilter = strFilter & "'" & chkGlobalGroup.Text & "'" & ","
        End If
        If chkLocalGroup.CheckState = CheckState.Checked Then
            strFilter = strFilter & "'" & chkLocalGroup.Text & "'" & ","
        End If
        ' Drops the trailing comma; with User and the local group checked, the result looks like
        ' 'User','<local group caption>'.
        If Not String.IsNullOrEmpty(strFilter) Then
            If strFilter.EndsWith(",") Then
                strFilter = strFilter.Remove(strFilter.Length - 1, 1)
            End If
        End If
        Dim strServer, strSelectedServerName As String
        For Each strServer In UserProfInfoObject.SelectedServers.Keys
            strSelectedServerName = String.Empty
            UserProfInfoObject.SelectedServers.TryGetValue(strServer, strSelectedServerName)
            ' Each server is quoted as a SQL literal with a "\\" prefix and any apostrophes
            ' doubled, giving for example '\\SRV1','\\SRV2' before the last comma is removed.
            strWhere = strWhere & "'\\" & Replace(strSelectedServerName, "'", "''") & "'" & ","
        Next
        If Not String.IsNullOrEmpty(strWhere) Then
            If strWhere.EndsWith(",") Then
                strWhere = strWhere.Remove(strWhere.Length - 1, 1)
            End If
        End If

        ' With no type box checked, the query filters only by server and has no ORDER BY.
        If ISEmpty(strFilter) Then
            strQuery = "Select distinct [Account Name],[Account Type],[ServerName] from [tblAllAccounts] where [ServerName] in (" & strWhere & ")"
        Else
            strQuery = "Select distinct [Account Name],[Account Type],[ServerName] from [tblAllAccounts] where [ServerName] in (  " & strWhere & ")  And [Account Type] in (" & strFilter & ") order by [Account Name]"
        End If
        ADOConnection = Nothing
        ADOAdapter = Nothing
        ' Clearing DataSource first means the grid shows nothing, rather than stale rows, if the
        ' connection fails.
        objgrdview.DataSource = Nothing
        If OpenOLEDBConnection(ADOConnection, strDBName) Then
            ADOAdapter = New OleDbDataAdapter(strQuery, ADOConnection)
            DSReport = New DataSet
            ADOAdapter.Fill(DSReport, "ResultTable")
            ' The grid columns come from the SELECT, in the order Account Name, Account Type,
            ' ServerName; cmdAdd_Click and AddSelectedRowsToListView read cells 0, 1 and 2 in that
            ' order.
            objgrdview.DataSource = DSReport.Tables("ResultTable")
        End If
        ' The filled DataSet is disconnected, so the connection can be closed while the grid stays
        ' bound.
        CloseOLEDBConnection(ADOConnection)

    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim lngAdd As Long
        If dgAccounts.Rows.Count > 0 Then
            If dgAccounts.SelectedRows.Count > 0 Then
                ' Each selected grid row is added unless an item with the same key (the cell 0
                ' account name) is already listed; ListView key lookups ignore case.
                For lngAdd = 0 To dgAccounts.SelectedRows.Count - 1

                    If Not ListItemPresent(lvwSelectedAccounts, dgAccounts.SelectedRows(lngAdd).Cells(0).Value) Then
                        AddSelectedRowsToListView(lvwSelectedAccounts, dgAccounts.SelectedRows(lngAdd))
                        lvwSelectedAccounts.Items.Item(lvwSelectedAccounts.Items.Count - 1).Selected = True
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub AddSelectedRowsToListView(ByRef objlistview As ListView, ByRef row As DataGridViewRow)
        Dim item As ListViewItem
        ' The account name is used as both the key and the item text, which is how ListItemPresent
        ' finds it later.
        item = objlistview.Items.Add(row.Cells(0).Value.ToString, row.Cells(0).Value.ToString, "")
        ' A newly added item usually has just its own subitem, so the Else branch runs. It inserts
        ' the account type at subitem 1 and keeps the server name in that subitem's Tag, where
        ' StoreSelectedAccounts reads them.
        If item.SubItems.Count > 1 Then
            item.SubItems(0).Text = row.Cells(1).Value.ToString
            item.SubItems(0).Tag = row.Cells(2).Value.ToString
        Else
            Dim lsvitem As New ListViewItem.ListViewSubItem
            lsvitem.Text = row.Cells(1).Value.ToString
            lsvitem.Tag = row.Cells(2).Value.ToString
            item.SubItems.Insert(1, lsvitem)
        End If
    End Sub

    ''' <summary>
    ''' Looks the name up as a ListView item key, which ignores case; an empty name returns False
    ''' without any lookup.
    ''' </summary>
    Public Function ListItemPresent(ByVal objListView As ListView, ByVal strAccountName As String) As Boolean
        On Error Resume Next
        Dim i As ListViewItem
        i = New ListViewItem
        If Not ISEmpty(strAccountName) Then
            Err.Clear()
            If objListView.Items.ContainsKey(strAccountName) Then
                ListItemPresent = True
            End If
        End If
    End Function

    Private Sub RemoveItemFromListView(ByRef objListView As ListView, ByRef lngListItemIndex As Integer)
        objListView.Items.RemoveAt(lngListItemIndex)
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAccntFromList.Click
        If lvwSelectedAccounts.Items.Count > 0 Then
            If lvwSelectedAccounts.SelectedItems.Count > 0 Then
                ' Only the first selected item is removed, even if more than one is selected;
                ' afterwards the last remaining item is selected.
                RemoveItemFromListView(lvwSelectedAccounts, lvwSelectedAccounts.SelectedItems(0).Index)
                If lvwSelectedAccounts.Items.Count > 0 Then
                    lvwSelectedAccounts.Items.Item(lvwSelectedAccounts.Items.Count - 1).Selected = True
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Page deactivate
    ''' </summary>
    Public Overrides Sub Deactivate()
    End Sub

    ''' <summary>
    ''' Saves the page
    ''' </summary>
    Public Overrides Sub Save()
        ' The list view is copied into UserProfInfoObject before the base save runs, so the base
        ' Save sees the current selections.
        StoreSelectedAccounts()
        MyBase.Save()
    End Sub

    Private Sub cmdAddAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAccount.Click
        Dim bln_IsValid As Boolean
        Dim str_AccountName As String = String.Empty
        ' An empty entry skips validation and leaves bln_IsValid False, so it gets the
        ' invalid-format message.
        str_AccountName = Trim(txtSpecifyAccountName.Text)
        If Not String.IsNullOrEmpty(str_AccountName) Then
            bln_IsValid = IsValidAccountName(str_AccountName)
        End If
        If bln_IsValid = True Then
            If ListItemPresent(lvwSelectedAccounts, str_AccountName) <> True Then
                ' The key is the lowercased name while the text keeps the typed case. Because key
                ' lookups ignore case, DOM\Bob and dom\bob count as duplicates. Typed items get no
                ' type subitem, so StoreSelectedAccounts stores an empty detail list for them.
                lvwSelectedAccounts.Items.Add(LCase(str_AccountName), str_AccountName, "")
                Me.txtSpecifyAccountName.Text = String.Empty
            Else
                ShowBaloonTooltip(mFunctions.Quotes(str_AccountName) & " already exists in the list.", Me.txtSpecifyAccountName, "SELLETO", ToolTipIcon.Info)
                ShowBaloonTooltip(mFunctions.Quotes(str_AccountName) & " already exists in the list.", Me.txtSpecifyAccountName, "SELLETO", ToolTipIcon.Info)
            End If
        Else
            ShowBaloonTooltip("Specify a valid account name in Domain\Account Name format.", Me.txtSpecifyAccountName, "SELLETO", ToolTipIcon.Info)
            ShowBaloonTooltip("Specify a valid account name in Domain\Account Name format.", Me.txtSpecifyAccountName, "SELLETO", ToolTipIcon.Info)
        End If
        ' The remove button is enabled only while the list has items, and the first item is then
        ' selected.
        If lvwSelectedAccounts.Items.Count > 0 Then
            Me.cmdRemoveAccntFromList.Enabled = True
            Me.lvwSelectedAccounts.Items.Item(0).Selected = True
        Else
            Me.cmdRemoveAccntFromList.Enabled = False
        End If
        ' Focus goes back to the entry box so the next name can be typed straight away.
        If Me.txtSpecifyAccountName.Enabled Then
            Me.txtSpecifyAccountName.Focus()
        End If
    End Sub

    Public Function IsValidAccountName(ByVal strAccountName As String) As Boolean
        Try
            Dim lngIndex As Int16
            Dim strDOmainName, strAcctName As String
            IsValidAccountName = False
            Dim strAcctNameToVerify As String
            strAcctNameToVerify = Trim(strAccountName)
            ' Position of the first backslash; an Int16 index overflows on names longer than 32767
            ' characters, which lands in the Catch and returns False.
            lngIndex = strAcctNameToVerify.IndexOf("\")

            ' Rejects an empty name, a name with no backslash (-1), a leading backslash (0) or a
            ' trailing one. For DOM\alice the index is 3, which passes.
            If Not (String.IsNullOrEmpty(strAcctNameToVerify) OrElse lngIndex <= 0 OrElse lngIndex = strAcctNameToVerify.Length - 1) Then
                strDOmainName = strAcctNameToVerify.Substring(0, lngIndex)
                strAcctName = strAcctNameToVerify.Substring(lngIndex + 1)
                ' Rejects spaces beside the backslash, for example "DOM \bob" or "DOM\ bob".
                If Not (strDOmainName.EndsWith(Space(1)) OrElse strAcctName.StartsWith(Space(1))) Then
                    ' The two parts are rebuilt with their outer spaces trimmed, so " DOM\bob "
                    ' becomes "DOM\bob".
                    strAcctName = Trim(strDOmainName) & "\" & Trim(strAcctName)
                    ' Requires exactly one backslash: a\b\c has a first index different from its
                    ' last and is rejected.
                    If strAcctName.IndexOf("\") = strAcctName.LastIndexOf("\") Then
                        ' An account part that is only "." is rejected.
                        If Not strAcctName.Substring(strAcctName.IndexOf("\") + 1) = "." Then
                            If Not HasInvalidAccountNameChars(strAcctName) Then
                                ' The domain part must differ from the account part under a
                                ' case-sensitive comparison, so bob\bob fails while Bob\bob
                                ' passes.
                                If Mid(strAcctName, 1, InStr(1, strAcctName, "\", CompareMethod.Binary) - 1) <> Mid(strAcctName, InStrRev(strAcctName, "\", , CompareMethod.Binary) + 1) Then
                                    IsValidAccountName = True
                                End If
                            Else
                                Exit Function
                            End If
                        Else
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If
            Exit Function
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "IsValidAccountNamer", String.Empty)
            IsValidAccountName = False
        End Try

    End Function

    Public Function HasInvalidAccountNameChars(ByVal strAccountName As String) As Boolean
        Try
            HasInvalidAccountNameChars = False
            ' Any listed character anywhere in the name, domain part included, marks it invalid;
            ' for example DOM\a@b is rejected. The backslash is not in the list, so the separator
            ' passes this check.
            Select Case strAccountName.IndexOfAny("/""[]:|<>+=;,?*@".ToCharArray)
                Case Is <> -1
                    HasInvalidAccountNameChars = True
                Case Else
                    HasInvalidAccountNameChars = False
            End Select
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "HasInvalidAccountNameChars", String.Empty)
        End Try
    End Function

    Public Sub StoreSelectedAccounts()
        Try
            UserProfInfoObject.ProfileName = Me.txtProfileName.Text.Trim
            UserProfInfoObject.IsGlobalGroup = Me.chkGlobalGroup.Checked
            UserProfInfoObject.IsLocalGroup = Me.chkLocalGroup.Checked
            UserProfInfoObject.IsUserAccount = Me.chkUserAccount.Checked
            ' The dictionary is rebuilt from scratch on every save, so accounts removed from the
            ' list view disappear from the profile too.
            UserProfInfoObject.SelectedUserAccounts.Clear()
            Dim lvwSelectedrows As ListViewItem
            Dim accountDetails As List(Of String) = Nothing
            Dim accountDetailsEmpty As List(Of String) = Nothing
            If lvwSelectedAccounts.Items.Count > 0 Then
                For Each lvwSelectedrows In lvwSelectedAccounts.Items
                    ' Entries are keyed by the item's display text; if two items share a text, the
                    ' first one wins.
                    If UserProfInfoObject.SelectedUserAccounts.ContainsKey(lvwSelectedrows.Text) = False Then
                        ' Grid-added items carry [type, server] from subitem 1; items with no
                        ' second subitem are stored with an empty list. An exception midway leaves
                        ' a partly rebuilt dictionary.
                        If lvwSelectedrows.SubItems.Count > 1 Then
                            accountDetails = New List(Of String)
                            accountDetails.Add(lvwSelectedrows.SubItems(1).Text)
                            accountDetails.Add(lvwSelectedrows.SubItems(1).Tag)
                            UserProfInfoObject.SelectedUserAccounts.Add(lvwSelectedrows.Text, accountDetails)
                            accountDetails = Nothing
                        Else
                            accountDetailsEmpty = New List(Of String)
                            UserProfInfoObject.SelectedUserAccounts.Add(lvwSelectedrows.Text, accountDetailsEmpty)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "StoreSelectedAccounts", String.Empty)
        Finally

        End Try


    End Sub

    Public Sub InitializeItems()
        ' Sorting is ascending, so the list keeps items ordered by name as they are added.
        lvwSelectedAccounts.Sorting = SortOrder.Ascending
        lvwSelectedAccounts.Sort()
        lvwSelectedAccounts.HideSelection = False
        lvwSelectedAccounts.LabelEdit = False
        lvwSelectedAccounts.FullRowSelect = True
        lvwSelectedAccounts.View = View.Details
        ' Clearing the columns first stops repeated calls, here from the constructor and from
        ' Load, from adding duplicate columns.
        lvwSelectedAccounts.Columns.Clear()
        lvwSelectedAccounts.Columns.Add("Account Name")
        lvwSelectedAccounts.Columns.Add("Account Type")
        ' Splits the list width into 60% and 40% through a twips round trip; a 300-pixel list
        ' gives about 180 and 120 pixels.
        lvwSelectedAccounts.Columns.Item(0).Width = TwipsToPixelsX(PixelsToTwipsX(lvwSelectedAccounts.Width) * 0.6)
        lvwSelectedAccounts.Columns.Item(1).Width = TwipsToPixelsX(PixelsToTwipsX(lvwSelectedAccounts.Width) * 0.4)
    End Sub

    ''' <summary>
    ''' Returns the count, or -1 after any error, through the L1 handler.
    ''' </summary>
    Public Function GetRecordCount(ByVal strTableName As String, ByVal strDatabase As String, Optional ByVal strCondition As String = "") As Integer
        On Error GoTo L1
        Dim objConnection, objRecordset As Object
        Dim RowCount As Integer
        objConnection = Nothing
        objRecordset = Nothing
        RowCount = 0
        If OpenConnection(objConnection, strDatabase, UserProfInfoObject.ErrorLogFileName) Then
            ' The table name and condition are inserted into the SQL text exactly as given, so
            ' callers must pass fixed SQL fragments.
            objRecordset = objConnection.Execute("Select distinct count(*) as Field1 from " & strTableName & IIf(Len(strCondition) > 0, " Where " & strCondition, ""))
            If objRecordset IsNot Nothing Then
                If objRecordset.State Then
                    If Not objRecordset.EOF Then
                        ' Field1 is the alias given to count(*) in the query above.
                        RowCount = objRecordset("Field1").Value
                    End If
                    CloseRecordset(objRecordset, UserProfInfoObject.ErrorLogFileName, True)
                End If
            End If
            CloseConnection(objConnection, UserProfInfoObject.ErrorLogFileName)
        End If
L0:
        GetRecordCount = RowCount
        If Not objConnection Is Nothing Then
            CloseConnection(objConnection, UserProfInfoObject.ErrorLogFileName)
        End If

        If Not objConnection Is Nothing Then
            CloseRecordset(objRecordset, UserProfInfoObject.ErrorLogFileName, True)
        End If
        Exit Function
L1:
        If Not ISEmpty(UserProfInfoObject.ErrorLogFileName) Then
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "GetRecordCount", Nothing)
        End If
        RowCount = -1
        Resume L0
    End Function
    ''' <summary>
    ''' OLE DB binds "?" placeholders by position, so values must come in the same order as the
    ''' placeholders. Returns 0 when the connection does not open and -1 after an exception.
    ''' </summary>
    Private Function GetParameterizedRecordCount(ByVal strQuery As String, ByVal strDatabase As String, ByVal ParamArray values() As Object) As Integer
        Dim objConnection As OleDbConnection = Nothing
        Dim RowCount As Integer = 0
        Try
            If OpenOLEDBConnection(objConnection, strDatabase) Then
                Using objCommand As New OleDbCommand(strQuery, objConnection)
                    For Each value As Object In values
                        objCommand.Parameters.AddWithValue("?", value)
                    Next
                    ' ExecuteScalar returns the first column of the first row, which here is the
                    ' count(*) value.
                    RowCount = CInt(objCommand.ExecuteScalar())
                End Using
            End If
        Catch ex As Exception
            If Not ISEmpty(UserProfInfoObject.ErrorLogFileName) Then
                WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "GetParameterizedRecordCount", Nothing)
            End If
            RowCount = -1
        Finally
            ' The Finally block closes the connection on both success and failure.
            CloseOLEDBConnection(objConnection)
        End Try
        Return RowCount
    End Function

    Private Function IsSavedProfileExists(ByVal strDatabaseName As String, ByVal strProfileName As String) As Boolean
        Try
            ' Any nonzero count means the profile exists, and that includes the -1 returned by a
            ' failed lookup.
            If GetParameterizedRecordCount("Select count(*) from [tblUserSavedProfiles] where [Profile Name] = ?", strDatabaseName, strProfileName) <> 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "IsSavedProfileExists", Nothing)
        End Try

    End Function

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim objFind As New FindData
        Try
            If Not String.IsNullOrEmpty(Me.txtFind.Text.Trim) Then
                ' Old highlights are reset to white before the new search runs, so only the latest
                ' matches stand out.
                SetDefault()
                objFind.FindDataInReport(dgAccounts, Me.txtFind.Text.Trim)
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "cmdFind_Click", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Colours grid cells yellow when they match txtFind, and counts the matches in lngCount.
    ''' </summary>
    Public Sub MakeUpdate()
        Dim lngCount As Long
        Dim row As Integer
        Dim col As Integer
        Dim strFetchedStr As String
        Dim strSearch As String
        Dim CHANGECOLOR As Integer
        Dim UPPERCOLORSRCH, LOWERCOLORSRCH As String
        lngCount = 0
        CHANGECOLOR = 0
        strFetchedStr = String.Empty
        On Error Resume Next

        strSearch = txtFind.Text
        For row = 0 To dgAccounts.Rows.Count - 1
            For col = 0 To dgAccounts.Columns.Count - 1
                UPPERCOLORSRCH = String.Empty
                LOWERCOLORSRCH = String.Empty
                UPPERCOLORSRCH = strSearch.ToUpper
                LOWERCOLORSRCH = strSearch.ToLower
                If Not String.IsNullOrEmpty(dgAccounts.Rows(row).Cells(col).Value.ToString) Then
                    strFetchedStr = dgAccounts.Rows(row).Cells(col).Value.ToString
                    strFetchedStr = strFetchedStr.ToUpper
                    ' The cell text is uppercased first, so for letters the test works as a
                    ' case-insensitive prefix match. Searching "adm" matches ADMINISTRATORS
                    ' through the uppercase prefix, but searching "str" does not, because a
                    ' lowercase Contains never matches uppercased text.
                    If strFetchedStr.StartsWith(strSearch) Or strFetchedStr.StartsWith(UPPERCOLORSRCH) Or strFetchedStr.StartsWith(LOWERCOLORSRCH) Or strFetchedStr.Contains(LOWERCOLORSRCH) Then
                        lngCount = lngCount + 1
                        dgAccounts.Rows(row).Cells(col).Style.BackColor = Color.Yellow
                    End If
                End If
            Next
        Next
    End Sub

    Private Function SetDefault() As Boolean
        Try
            Dim row As Integer
            Dim col As Integer
            For row = 0 To dgAccounts.Rows.Count - 1
                For col = 0 To dgAccounts.Columns.Count - 1
                    ' Resets every cell in the grid to white.
                    dgAccounts.Rows(row).Cells(col).Style.BackColor = Color.White
                Next
            Next
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "SetDefault", Nothing)
        End Try
    End Function


    Public Overrides Sub Load()
        Try
            ' Mode 1 restores a stored profile onto the page; in any other mode only the base Load
            ' runs.
            If UserProfInfoObject.OperationMode = 1 Then
                Me.InitializeItems()
                ' The check boxes are restored before the grid is filled, so its type filter uses
                ' the saved IsGlobalGroup, IsLocalGroup and IsUserAccount values.
                Me.chkGlobalGroup.Checked = UserProfInfoObject.IsGlobalGroup
                Me.chkLocalGroup.Checked = UserProfInfoObject.IsLocalGroup
                Me.chkUserAccount.Checked = UserProfInfoObject.IsUserAccount
                Me.LoadAllAccountsListToListView(dgAccounts, "", "", System.IO.Path.Combine(UserProfInfoObject.AppPath, "Enumeration.ark"))
                ' The list is cleared before being rebuilt from the dictionary, so calling Load
                ' again does not duplicate items.
                lvwSelectedAccounts.Items.Clear()
                Dim strAccountName As String
                Dim strAccnTypeList As List(Of String) = Nothing
                For Each strAccountName In UserProfInfoObject.SelectedUserAccounts.Keys
                    strAccnTypeList = New List(Of String)
                    ' TryGetValue replaces the newly created list with the stored one, which holds
                    ' [type, server] or nothing.
                    UserProfInfoObject.SelectedUserAccounts.TryGetValue(strAccountName, strAccnTypeList)
                    LoadSelectedItems(lvwSelectedAccounts, strAccountName, strAccnTypeList)
                Next
                ' Read-only keeps the saved profile's name fixed, and the white back colour
                ' overrides the grey that WinForms gives read-only text boxes.
                Me.txtProfileName.ReadOnly = True
                Me.txtProfileName.BackColor = Color.White
                Me.txtProfileName.Text = UserProfInfoObject.ProfileName
            End If
            ' Runs in both modes, after any restoring has been done.
            MyBase.Load()
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "Load", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Does the reverse of StoreSelectedAccounts. Element 0 of the stored list becomes the type
    ''' text at subitem 1 and element 1 goes into its Tag, so the next Save stores the same details
    ''' again. An empty list gives a blank type subitem.
    ''' </summary>
    Public Sub LoadSelectedItems(ByRef objlistview As ListView, ByRef strAccountName As String, ByVal strAccounType As List(Of String))
        Dim item As ListViewItem
        Dim lsvitem As ListViewItem.ListViewSubItem
        item = New ListViewItem
        Try
            If Not ListItemPresent(objlistview, strAccountName) Then
                ' The key here is the stored display text rather than a lowercased name; since key
                ' lookups ignore case, duplicate checks still match items added by typing.
                item = objlistview.Items.Add(strAccountName, strAccountName, "")
                If item.SubItems.Count > 1 Then
                    If Not strAccounType Is Nothing Then
                        If strAccounType.Count > 0 Then
                            item.SubItems(0).Text = strAccounType.Item(0).ToString
                            If strAccounType.Count >= 2 Then
                                item.SubItems(0).Tag = strAccounType.Item(1).ToString
                            End If
                        End If
                    End If
                Else
                    lsvitem = New ListViewItem.ListViewSubItem
                    If Not strAccounType Is Nothing Then
                        If strAccounType.Count > 0 Then
                            lsvitem.Text = strAccounType.Item(0).ToString
                            If strAccounType.Count >= 2 Then
                                lsvitem.Tag = strAccounType.Item(1).ToString
                            End If
                        End If
                    End If
                    ' Inserting at index 1 puts the type where StoreSelectedAccounts and the
                    ' Account Type column expect it.
                    item.SubItems.Insert(1, lsvitem)
                    lsvitem = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "LoadSelectedItems", Nothing)
        End Try


    End Sub

    Private Sub txtSpecifyAccountName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpecifyAccountName.KeyDown
        Try
            ' Pressing Enter in the entry box adds the account, just as clicking the add button
            ' does.
            If e.KeyCode = Windows.Forms.Keys.Enter Then
                If Me.txtSpecifyAccountName.Focused Then
                    cmdAddAccount_Click(New Object, New EventArgs)
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "txtSpecifyAccountName_KeyDown", Nothing)
        End Try


    End Sub

    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        Try
            ' Pressing Enter in the search box runs the search, just as clicking the find button
            ' does.
            If e.KeyCode = Windows.Forms.Keys.Enter Then
                If Me.txtFind.Focused Then
                    cmdFind_Click(New Object, New EventArgs)
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "txtFind_KeyDown", Nothing)
        End Try

    End Sub
End Class
