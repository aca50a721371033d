Imports ARKManager70


Partial Friend Class frmARKBuiltinReport
    Inherits System.Windows.Forms.Form

    '+++ VID+++
    'Definition of module level variables

    'Actor: Main form
    'Subject: general re-query
    'Responsibility: declaration and value initialization of a variable
    'Event: variable definition
    'Usage: define once at the top of a form with value intialized at the beginning of the report
    'Definition of variables

    '---------------------------------------------------------------------------------------
    ' Name          : CollectAllUserAndGroupAccounts
    ' Type          : Sub
    ' Parameters    : None.
    ' Return        :
    ' Description   : Collects all users and group accounts in the root of the selected
    '                    node
    '---------------------------------------------------------------------------------------
    Private Sub CollectAllUserAndGroupAccounts()
        Dim iNodeCount As Short
        Dim objEnumerator As Object
        Dim objSelectedNode As TreeNode
        Dim strUsersGroupsList() As String
        Dim strNodeText As String
        Dim objTreeNode As TreeNode

        GObj_DataHandler.gstr_resource = "Reports"
        GObj_DataHandler.GStr_Tab = "Reports-Enumeration-UserGroups"

        objEnumerator = New Enumerator

        objEnumerator.GObj_DataHandler = GObj_DataHandler

        objSelectedNode = tvwSelected.Nodes(DC_NODE)

        If Not (objSelectedNode Is Nothing) Then

            '+++VID+++

            'Actor: SetupTimer
            'Subject: ClassEnumeration
            'Responsibility: 88.1.6.a(5) Setup Timer
            'Event: setup timer
            'Usage: set until required parameters have been selected
            'Setup Timer

            'Actor: User Information
            'Subject: UserClassEnumeration
            'Responsibility: 2.63.7.a(1) Collect User Accounts at Root of roots selected in Input ADUC Snap-in
            'Event: Collect at root
            'Usage: collect once roots are selected
            'Collect User Accounts at Root of roots selected in Input ADUC Snap-in

            'Actor: User Information
            'Subject: UserClassEnumeration
            'Responsibility: 2.14.7.a(1) Collect Group Accounts at Root of roots selected in Input ADUC Snap-in
            'Event: Collect at root
            'Usage: collect once roots are selected
            'Collect Group Accounts at Root of roots selected in Input ADUC Snap-in
            '+++VID+++

            If (objSelectedNode.GetNodeCount(False) > 0) Then
                ' When the node has no children the array is left unallocated; the loop below then
                ' never runs, because FirstNode is Nothing.
                ReDim strUsersGroupsList(objSelectedNode.GetNodeCount(False) - 1)
            End If

            iNodeCount = 0
            objTreeNode = objSelectedNode.FirstNode

            Do While Not (objTreeNode Is Nothing)
                strNodeText = objTreeNode.Text

                ' Keeps only the text after the first backslash, so "CORP\Sales" becomes "Sales";
                ' text without a backslash is passed on unchanged.
                If Not (InStr(strNodeText, "\") = 0) Then
                    strNodeText = Mid(strNodeText, InStr(strNodeText, "\") + 1)
                End If

                ' The array was sized to the direct child count, and the loop walks only direct
                ' children, so the index stays within bounds.
                strUsersGroupsList(iNodeCount) = strNodeText

                objTreeNode = objTreeNode.NextNode

                iNodeCount = iNodeCount + 1


            Loop

            Call GObj_DataHandler.CheckDB("Enumerator")

            objEnumerator.Collect(strUsersGroupsList, False)


        End If

        objEnumerator = Nothing
        strUsersGroupsList = Nothing
    End Sub
    '+++ VID+++
    'Actor: User Information
    'Subject: UserClassEnumeration
    'Responsibility: 2.63.2.c(4) Collect Information about selected users
    'Event: Collect selected
    'Usage: collect once selected
    'Collect Information about selected users
    '+++VID+++

    '+++ VID+++
    'Actor: User Information
    'Subject: UserClassEnumeration
    'Responsibility: 2.14.2.c(4) Collect Information about selected group accounts
    'Event: Collect selected
    'Usage: collect once selected
    'Collect Information about selected group accounts
    '+++VID+++

    '+++ VID+++
    'Actor: User Information
    'Subject: UserClassEnumeration
    'Responsibility: 2.63.6.g(4) Specify sort order of user root
    'Event: user accounts branch selected
    'Usage: show once selected
    'Specify sort order of user root
    '+++VID+++

    Private Sub CleanUpCollection(ByRef objCollection As Collection)

        If objCollection Is Nothing Then
            Exit Sub
        End If

        ' Collection indexes start at 1, so removing item 1 until Count is zero empties it from
        ' the front.
        Do While objCollection.Count > 0
            objCollection.Remove(1)
        Loop
        ' ByRef, so the caller's variable is set to Nothing as well.
        objCollection = Nothing

    End Sub

    '---------------------------------------------------------------------------------------
    ' Name          : HostSelChangedForObjectEnumeration
    ' Type          : Function
    ' Parameters    : objRootNode - Selected root node.
    '                 strTabName - Name of the operation (tab) operation.
    '                 strDBName - Name of the database to check for value.
    ' Return        : Boolean - True: Host Name value is missing.
    '                           False: Host Name value is present.
    ' Description   : Checks selected root node for presence of values.
    '---------------------------------------------------------------------------------------
    Private Function HostSelChangedForObjectEnumeration(ByRef objRootNode As TreeNode, ByRef strTabName As String, ByRef strDBName As String) As Boolean

        Dim objNode As TreeNode
        Dim strReportName As String
        Dim strHost As String
        Dim strSQLQuery As String

        HostSelChangedForObjectEnumeration = False

        ' The report name is everything after the first "-": "Reports-Enumeration-UserGroups"
        ' gives "Enumeration-UserGroups". With no "-", InStr returns 0 and the whole tab name is
        ' used.
        strReportName = Mid(strTabName, InStr(strTabName, "-") + 1)

        If objRootNode.GetNodeCount(False) > 0 Then
            objNode = objRootNode.FirstNode

            Do While Not (objNode Is Nothing)
                ' A host is the text after the first backslash; otherwise the first character is
                ' dropped.
                If Not (InStr(objNode.Text, "\") = 0) Then
                    strHost = Mid(objNode.Text, InStr(objNode.Text, "\") + 1)
                Else
                    strHost = Mid(objNode.Text, 2)
                End If

                ' Src is stored with a leading "\\", so host "DC01" is matched as "\\DC01".
                strSQLQuery = "Select * from tblStatus where [Src] = " & Quotes("\\" & strHost) & "  And [ReportName] = " & Quotes(strReportName)
                ' The first host with no status row returns True and the rest are not checked. A
                ' root with no children returns False.
                If Not (HasData(strSQLQuery, strDBName)) Then
                    HostSelChangedForObjectEnumeration = True
                    Exit Function
                End If
                objNode = objNode.NextNode
            Loop
        End If
    End Function
    Private Sub SaveSharedFoldersList(ByRef objListView As ListView, ByRef strReportID As String, ByRef colFolderInfo As Collection, ByRef strDBName As String)
        ' Every failing statement below is skipped silently. The Err.Number test on the lookup
        ' depends on this: a missing key raises an error and that row is not written.
        On Error Resume Next


        Dim iCount As Short

        Dim objConn As Object
        Dim objRS As Object
        Dim sSharedFolderInfo As SharedFolderInfo

        ' Existing rows for this report ID are deleted first, so saving again replaces the list
        ' rather than adding to it.
        Call Zap("tblSharedFoldersList", strDBName, "[ReportID] = " & Quotes(strReportID))

        objConn = CreateObject("ADODB.Connection")

        If OpenConnection(objConn, strDBName) Then

            objRS = CreateObject("ADODB.Recordset")

            ' "where 1=2" matches no rows; the recordset is opened empty and used only to add new
            ' rows.
            If OpenRecordSet(objRS, "Select * from [tblSharedFoldersList] where 1=2", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then

                For iCount = 0 To objListView.Items.Count - 1
                    Err.Clear()

                    If objListView.Items(iCount).Checked Then

                        Err.Clear()
                        ' Visual Basic Collection keys are compared without regard to case, so the
                        ' item text finds the entry stored under its lowercased path.
                        sSharedFolderInfo = colFolderInfo.Item(objListView.Items(iCount).Text)
                        If Err.Number = 0 Then
                            objRS.AddNew()
                            ' Server name is the text between the leading "\\" and the next
                            ' backslash: "\\FS01\Share" gives "FS01". The path must contain a
                            ' backslash after position 3.
                            objRS("ServerName") = Mid(objListView.Items(iCount).Text, 3, InStr(3, objListView.Items(iCount).Text, "\") - 3)
                            objRS("Folder Path") = objListView.Items(iCount).Text
                            objRS("Include subFolders") = sSharedFolderInfo.IncludeSubFolders
                            objRS("Folder Level") = sSharedFolderInfo.SubFolderLevel
                            objRS("ReportID") = strReportID
                            objRS.Update()
                        End If
                    End If
                Next
                Call CloseRecordset(objRS, True)
            End If
            Call CloseConnection(objConn)
        End If

    End Sub
    Private Sub PrepareFolderPermissionsReport(ByRef strReportID As String, ByRef objSharedFoldersListView As ListView)

        On Error GoTo ErrorHandler

        Dim iCount As Short

        Dim blnskipHostCheck As Boolean
        Dim rsBuffer As Object

        Dim iNumberOfCheckedFolders As Integer

        Dim sFoldersList() As Object

        Dim strDBName As String
        Dim strSQLQuery As String

        Dim iCount2 As Integer

        ' Repaints the form before the long synchronous collection starts.
        Me.Refresh()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        iNumberOfCheckedFolders = 0

        For iCount = 0 To objSharedFoldersListView.Items.Count - 1

            If objSharedFoldersListView.Items(iCount).Checked Then
                iNumberOfCheckedFolders = iNumberOfCheckedFolders + 1
                ' ReDim Preserve sets the upper bound to the count, so the array keeps one empty
                ' trailing slot: two checked folders give indexes 0 to 2, with slot 2 empty.
                ReDim Preserve sFoldersList(iNumberOfCheckedFolders)
                sFoldersList(iNumberOfCheckedFolders - 1) = objSharedFoldersListView.Items(iCount).Text
            End If
        Next

        ' With no checked folders nothing is collected and the grid is left as it is.
        If iNumberOfCheckedFolders > 0 Then

            txtStatus.Visible = True
            txtCurrentlyProcessedFolderName.Visible = True

            rsBuffer = New Reports
            rsBuffer.GObj_DataHandler = GObj_DataHandler
            ' tvwInput must have a selected node; otherwise the error goes to the handler and is
            ' logged.
            GObj_DataHandler.GStr_Tab = "Reports-" & tvwInput.SelectedNode.Name
            ' Window handles are passed as Int32 so the Reports object can write progress into
            ' these two text boxes while Collect runs.
            rsBuffer.PermissionsReportStatusWindowHandle = txtStatus.Handle.ToInt32
            rsBuffer.PermissionsReportFolderNameWindowHandle = txtCurrentlyProcessedFolderName.Handle.ToInt32
            ' Data is collected for all checked folders in one call; the grid is then filled
            ' folder by folder below.
            Call rsBuffer.Collect(strReportID, Me.Handle.ToInt32, mbRefresh, , , , sFoldersList)

            txtCurrentlyProcessedFolderName.Visible = False
            txtStatus.Text = "Loading data..."

            strDBName = GObj_DataHandler.DBName("Reports")

            For iCount2 = 0 To UBound(sFoldersList)

                ' True only for the first folder.
                blnskipHostCheck = CBool(iCount2 = 0)

                ' Skips blank entries, including the empty trailing slot left by ReDim Preserve.
                If Not (ISEmpty(Trim(CStr(sFoldersList(iCount2))))) Then

                    Call rsBuffer.PutUNCFolderPathName(CStr(sFoldersList(iCount2)))

                    strSQLQuery = rsBuffer.Query

                    Call FillDGrid(GObj_DataHandler.GGrid, strSQLQuery, strDBName, rsBuffer.GetGridHeader, False, blnskipHostCheck)

                    ' After the loop these hold the query and database of the last folder
                    ' processed.
                    ReportViewerSQLQuery = strSQLQuery

                    ReportDBName = strDBName

                End If

            Next

            txtStatus.Visible = False
            txtCurrentlyProcessedFolderName.Visible = False
            rsBuffer = Nothing
        End If

Leave:
        If Not IsNothing(sFoldersList) Then
            sFoldersList = Nothing
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Passing 0 releases any window lock set with LockWindowUpdate; it runs on both the normal
        ' and the error path.
        Call LockWindowUpdate(0)
        Exit Sub
ErrorHandler:
        Call WriteToLog(Err.Number, Err.Description, "frmARKBuiltinReport", "PrepareFolderPermissionsReport")
        ' Errors are logged and the cursor and window lock are still restored at Leave.
        Resume Leave
    End Sub
    Private Sub SetFolderOptionsToSharedFolderInListview(ByRef objSharedFolderListItem As ListViewItem, ByRef strSharedFolderName As String, ByRef blnIncludeSubFoldersOption As Boolean, ByRef iFolderLevel As Short, ByRef colFolderInfo As Collection)

        Dim objSharedFolderInfo As SharedFolderInfo

        If Not (objSharedFolderListItem Is Nothing) Then

            ' The lookup uses the lowercased name on the form's collection; this Sub has no error
            ' handler, so a missing key raises an error to the caller.
            objSharedFolderInfo = colSharedFoldersInfo(LCase(strSharedFolderName))

            ' Column layout: subitem 0 is the path, 1 the include-subfolders flag, 2 the folder
            ' level. Missing subitems are inserted.
            If objSharedFolderListItem.SubItems.Count > 1 Then
                objSharedFolderListItem.SubItems(1).Text = CStr(blnIncludeSubFoldersOption)
            Else
                objSharedFolderListItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, CStr(blnIncludeSubFoldersOption)))
            End If

            If blnIncludeSubFoldersOption Then
                ' A negative level with the flag set leaves column 2 and SubFolderLevel as they
                ' were.
                If iFolderLevel > 0 Then
                    '+++ VID+++
                    'Actor: Task Selection Organization - 2
                    'Subject: TaskSelection
                    'Responsibility: 18.1.12.c(2)(a) Set Option "Include All Subfolders" for Reports with Folder Paths
                    'Event: Radio row selection (number of folder levels)
                    'Usage: set so when a level is selected, the Subfolder Level checkbox will actively select all numbers up to the selected value
                    'Set Option "Include All Subfolders" for Reports with Folder Paths
                    '+++ VID+++

                    '+++ VID+++
                    'Actor: Task Selection Organization
                    'Subject: TaskSelection
                    'Responsibility: 18.1.12.d(1) Set Subfolder Options Jointly
                    'Event: Radio row selection (Include All Subfolders)
                    'Usage: set so selecting one option results in the deselection of the other
                    'Set Subfolder Options Jointly
                    '+++ VID+++
                    If objSharedFolderListItem.SubItems.Count > 2 Then
                        objSharedFolderListItem.SubItems(2).Text = CStr(iFolderLevel)
                    Else
                        objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, CStr(iFolderLevel)))
                    End If
                    objSharedFolderInfo.SubFolderLevel = iFolderLevel
                ElseIf iFolderLevel = 0 Then
                    If objSharedFolderListItem.SubItems.Count > 2 Then
                        objSharedFolderListItem.SubItems(2).Text = "All"
                    Else
                        objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "All"))
                    End If
                    ' A level of 0 means all subfolders and is shown as "All".
                    objSharedFolderInfo.SubFolderLevel = 0
                End If
            Else
                '+++ VID+++
                'Actor: Task Selection Organization
                'Subject: TaskSelection
                'Responsibility: 18.1.12.c(3) Disable "Include Subfolders Option" for Reports without Folder Path
                'Event: Not blnIncludeSubFoldersOption
                'Usage: disable.
                'Disable Option "Include All Subfolders" for Reports without Folder Paths
                '+++ VID+++
                If Not (blnIncludeSubFoldersOption) Then
                    If objSharedFolderListItem.SubItems.Count > 2 Then
                        objSharedFolderListItem.SubItems(2).Text = "Not Applicable"
                    Else
                        objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
                    End If
                End If
            End If

            ' When subfolders are excluded only the flag changes; SubFolderLevel keeps its
            ' previous value.
            objSharedFolderInfo.IncludeSubFolders = blnIncludeSubFoldersOption
        End If
    End Sub

    Private Sub AddSharedFolderToListview(ByRef objSharedFolderListview As ListView, ByRef strFolderPath As String, ByRef colFolderInfo As Collection)

        ' Errors are ignored, so adding a key that is already in colFolderInfo does not stop the
        ' Sub.
        On Error Resume Next

        Dim objSharedFolderInfo As SharedFolderInfo
        Dim objListViewItem As ListViewItem
        Dim blnIncludeSubFolders As Boolean
        Dim iSubFolderLevel As Short


        If Not (objSharedFolderListview Is Nothing) Then
            Err.Clear()
            ' Looking up a key that is not in the list returns Nothing, so a path already listed,
            ' in any case, is not added twice.
            objListViewItem = objSharedFolderListview.Items(LCase(strFolderPath))
            If objListViewItem Is Nothing Then
                ' The key is lowercased for case-insensitive matching; the displayed text keeps
                ' the original case.
                objListViewItem = objSharedFolderListview.Items.Add(LCase(strFolderPath), strFolderPath, "")

                Err.Clear()
                objSharedFolderInfo = New SharedFolderInfo
                objSharedFolderInfo.SharedFolderName = strFolderPath
                ' The new entry starts with the default options of a fresh SharedFolderInfo.
                blnIncludeSubFolders = objSharedFolderInfo.IncludeSubFolders
                iSubFolderLevel = objSharedFolderInfo.SubFolderLevel

                colFolderInfo.Add(objSharedFolderInfo, LCase(strFolderPath))
                objSharedFolderInfo = Nothing

                ' A newly added item holds only the path as subitem 0, so columns 1 and 2 are
                ' created by the Insert calls.
                If objListViewItem.SubItems.Count > 1 Then
                    objListViewItem.SubItems(0).Text = CStr(blnIncludeSubFolders)
                Else
                    objListViewItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, CStr(blnIncludeSubFolders)))
                End If

                If iSubFolderLevel = 0 Then
                    If objListViewItem.SubItems.Count > 2 Then
                        objListViewItem.SubItems(1).Text = "All"
                    Else
                        objListViewItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "All"))
                    End If
                Else
                    If objListViewItem.SubItems.Count > 2 Then
                        objListViewItem.SubItems(1).Text = CStr(iSubFolderLevel)
                    Else
                        objListViewItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, CStr(iSubFolderLevel)))
                    End If
                End If

            End If
        End If

    End Sub


    Public Sub txtStatus_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStatus.Enter
        txtStatus.Refresh()
    End Sub

    Public Sub txtStatus_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStatus.TextChanged
        txtStatus.Refresh()
        ' DoEvents lets the new text paint during the long collection; other queued UI events can
        ' also run here.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub txtCurrentlyProcessedFolderName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCurrentlyProcessedFolderName.Enter

        txtCurrentlyProcessedFolderName.Refresh()

    End Sub

    Public Sub txtCurrentlyProcessedFolderName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCurrentlyProcessedFolderName.TextChanged
        txtCurrentlyProcessedFolderName.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub


    Private Sub cmdImportFolderUNCPathFromFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportFolderUNCPathFromFile.Click
        On Error GoTo ErrorHandler

        ' Cleared so the dialog does not open with the previously chosen file.
        mdiARK.dlgOpenFileDialog.FileName = ""
        mstrFolderUNCPathFileName = Nothing

        If mdiARK.dlgOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mstrFolderUNCPathFileName = mdiARK.dlgOpenFileDialog.FileName
        End If

        If Not (ISEmpty(mstrFolderUNCPathFileName)) Then
            mobjProcessingDialog = New ProcessingDialog
            mobjProcessingDialog.DialogCaption = "Importing..."
            mobjProcessingDialog.DataCollectorObject = Me
            mobjProcessingDialog.ProgressDialog = New frmProgressDialog
            mobjProcessingDialog.ShowDialog()
        End If

        Exit Sub
ErrorHandler:
        Call WriteToLog(Err.Number, Err.Description, "frmPowerExport", "cmdImportFolderUNCPathFromFile_Click")
    End Sub

    Public Sub Prepare()

        Dim bReply As Boolean

        If Not (mobjProcessingDialog Is Nothing) Then
            mobjProcessingDialog.ShowCancelButton(False)
            mobjProcessingDialog.SetReportDescription("Processing """ & mstrFolderUNCPathFileName & """. Please wait...")
            bReply = ImportUNCFolderPathListFromFile(mstrFolderUNCPathFileName)
        End If
        mobjProcessingDialog.CloseDialog()

        Call EnableFolderOptionsButtions()

        ' False when no line held a valid UNC path or the import raised an error.
        If bReply Then
            MsgBox("Imported successfully.", MsgBoxStyle.Information, "SELLETO")
        Else
            MsgBox("Unable to import list of UNC paths to folders. The file is either invalid or does not contain valid entries.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "SELLETO")
        End If
    End Sub

    Public Function ImportUNCFolderPathListFromFile(ByVal strFilePathName As String) As Boolean

        '+++ VID+++
        'Actor: General
        'Subject: GeneralAction
        'Responsibility: 1.5.25.d(1) Import UNC folder path list from file
        'Event: done processing data file (online help)
        'Usage: Display a help message (in the form of a msg box)
        'Import UNC folder path list from file
        '+++ VID+++

        On Error GoTo ErrorHandler

        Dim iFile As Short
        Dim strUNCFolderPath As String

        strUNCFolderPath = ""

        If Not (ISEmpty(strFilePathName)) Then

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            iFile = FreeFile()

            FileOpen(iFile, strFilePathName, OpenMode.Input)

            Do While Not EOF(iFile)
                ' Input reads comma-delimited fields, so a line containing commas yields several
                ' entries, one per field.
                Input(iFile, strUNCFolderPath)

                strUNCFolderPath = Trim(strUNCFolderPath)

                ' One trailing backslash is removed: "\\FS01\Share\" becomes "\\FS01\Share",
                ' matching the key of the same path entered without it.
                If Microsoft.VisualBasic.Right(strUNCFolderPath, 1) = "\" Then
                    strUNCFolderPath = Mid(strUNCFolderPath, 1, Len(strUNCFolderPath) - 1)
                End If

                If IsValidUNCPath(Trim(strUNCFolderPath)) Then

                    If Not (mobjProcessingDialog Is Nothing) Then
                        mobjProcessingDialog.SetReportItemDescription(strUNCFolderPath)
                    End If

                    Call AddSharedFolderToListview(lvwFolders, strUNCFolderPath, colSharedFoldersInfo)
                    ' Uses the same lowercased key that AddSharedFolderToListview gave the item,
                    ' so a path already in the list is checked as well.
                    lvwFolders.Items.Item(LCase(Trim(strUNCFolderPath))).Checked = True

                    ' Becomes True as soon as one valid path is added.
                    ImportUNCFolderPathListFromFile = True

                End If

            Loop

        End If

Leave:
        ' iFile is nonzero only once FreeFile has run, so the file is closed on both the normal
        ' and the error path.
        If iFile Then
            FileClose(iFile)
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Function

ErrorHandler:
        Call WriteToLog(Err.Number, Err.Description, "frmPowerExport", "ImportUNCFolderPathListFromFile")
        ' An error returns False even when earlier lines were already added; those list items stay
        ' in place.
        ImportUNCFolderPathListFromFile = False
        Resume Leave

    End Function


    Private Sub Grd1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grd1.CellPainting

        '+++ VID +++
        'Actor: Report Result
        'Subject: Information Menu > Show Selected User Report
        'Responsibility: 3.21.r(2)(a) Merge similar data fields within each row
        'Event: DataGridView.CellPainting occurs
        'Usage: call MergeSelectedRow function
        'Merge similar data fields within each row
        '+++ VID +++
        Call MergeSelectedRow(sender, 0, e)

        '+++ VID +++
        'Actor: Report Result
        'Subject: Information Menu > Show Selected User Report
        'Responsibility: 3.21.r(3)(a) Merge similar data fields.
        'Event: DataGridView.CellPainting occurs
        'Usage: call MergeSelectedRow function
        'Merge similiar data fields breaking only for checents
        '+++ VID +++
        If gblnSortColumn2 Then
            ' Column 0 is always merged; column 1 is merged only while gblnSortColumn2 is set.
            Call MergeSelectedRow(sender, 1, e)
        End If

    End Sub

End Class
