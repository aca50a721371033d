' Manages the export form's list of shared folders. A typed UNC path is trimmed, validated and
' checked for duplicates before it is added; outside the full version it must also resolve to a
' domain. Each listview row is keyed by the lower-cased path, and a SharedFolderInfo entry under
' the same key in a Collection mirrors it, so sub-items 1 (Include Subfolders) and 2 (Subfolder
' Level) must change together with that entry. Shares can also be loaded from tblShares for the
' hosts recorded against a report, or those hosts can be handed to an enumerator. The summary-grid
' routines first lay out the columns and then add one row per report from the current export
' settings.
Option Strict Off
Option Explicit On

Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

#Region "Constants"
#End Region
	
#Region "Member Variables"
#End Region

#Region "Controls"
#End Region

#Region "Add Files and Folders Events"
    ''' <summary>
    ''' Adds the typed folder path as a new checked row, together with its mirroring collection
    ''' entry, and then clears the text box; any runtime error goes to ErrHandler and is only
    ''' logged.
    ''' </summary>
    Private Sub cmdAddFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddFolder.Click
        On Error GoTo ErrHandler
        Dim strUNCFolderName As String = ""
        Dim strComputerName As String = ""
        Dim strDomainName As String = ""
        Dim strNetbiosDomainName As String = ""
        Dim objResults As Object = Nothing
        Dim strError As String = ""
        Dim strDisplayString As String = ""

        strUNCFolderName = Trim(txtFolderPath.Text)
        ' Only one trailing backslash is removed, so "\\srv\share\" and "\\srv\share" give the
        ' same key and the duplicate check treats them as one; "\\srv\share\\" still ends in a
        ' backslash.
        If Microsoft.VisualBasic.Right(strUNCFolderName, 1) = "\" Then
            strUNCFolderName = Mid(strUNCFolderName, 1, Len(strUNCFolderName) - 1)
        End If

        'Check if it is in UNC format
        If Not IsValidUNCPath(strUNCFolderName) Then
            MsgBox("The share/folder UNC path is incorrect.", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If

        'Check the duplicate item is present in list or not
        If ListItemPresent(lvwFolders, strUNCFolderName) Then
            MsgBox("The specified share/folder UNC path already exists in the list.", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If

        '---------------------------------------Call the Domain Name---------------------------------------------
        If Not GB_FullVersion Then
            If GetComputerNameFromUncPath(strUNCFolderName, strComputerName) Then
                If GetComputerDomainName(strComputerName, Nothing, Nothing, True, Me.Handle.ToInt32, strDomainName, strNetbiosDomainName, objResults) Then
                    ' The empty Then branch is the accepted case: a non-empty domain name passes,
                    ' and an empty one stops the add.
                    If Not ISEmpty(strDomainName) Then
                    Else
                        MsgBox("Unable to determine the domain to which the computer belongs.", MsgBoxStyle.Exclamation, "SELLETO")
                        Exit Sub
                    End If
                Else
                    strError = "An unknown error occurred."
                    If Not IsNothing(objResults) Then
                        ' When the lookup fails and returns a result object, element 1 supplies
                        ' the error text; otherwise the generic message set just above is shown.
                        strError = objResults(1)
                        objResults = Nothing
                    End If
                    MsgBox("Unable to determine domain name to which the computer belongs." & vbNewLine & vbNewLine & "The following error occurred connecting to " & Trim(strComputerName) & ":" & vbNewLine & strError, MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Sub
                End If
            End If
        End If
        ' The lookup runs again for every version so the domain can be attached to the row; its
        ' return value is not checked, and a failure simply adds the row without domain text.
        Call GetComputerNameFromUncPath(strUNCFolderName, strComputerName)
        Call GetComputerDomainName(strComputerName, Nothing, Nothing, True, Me.Handle.ToInt32, strDomainName, strNetbiosDomainName, objResults)
        ' Both names are needed. For example, domain "corp.local" with NetBIOS name "CORP" passes
        ' "Dcorp.local\CORP"; if either name is empty the row is added with no domain string.
        If (Not ISEmpty(strDomainName)) And (Not ISEmpty(strNetbiosDomainName)) Then
            strDisplayString = String.Empty
            strDisplayString = strDomainName & "\" & strNetbiosDomainName
            Call AddSharedFolderToListview(lvwFolders, strUNCFolderName, colSharedFoldersInfo, "D" & strDomainName & "\" & strNetbiosDomainName)
        Else
            Call AddSharedFolderToListview(lvwFolders, strUNCFolderName, colSharedFoldersInfo)
        End If

        'While adding the share, check the check box Next to the folder name
        lvwFolders.Items.Item(LCase(strUNCFolderName)).Checked = True
        Call EnableFolderOptionsButtions()
        txtFolderPath.Text = vbNullString
        '------------------------------------END-------------------------------------------
        If Not IsNothing(objResults) Then
            objResults = Nothing
        End If
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdAddFolder_Click")

    End Sub

    ''' <summary>
    ''' Adds a row whose text is the path as given and whose key is its lower-case form, then fills
    ''' the two option columns from a new SharedFolderInfo's defaults and stores that object in the
    ''' collection under the same key. The domain string is passed in the image-key position of
    ''' Items.Add. Errors are suppressed throughout.
    ''' </summary>
    Private Sub AddSharedFolderToListview(ByRef objSharedFolderListview As ListView, _
                                            ByRef strFolderPath As String, _
                                            ByRef colFolderInfo As Collection, _
                                            Optional ByVal strDomainName As String = "" _
                                            )
        'This fuNCtion adds the item to the list view. The item is added with the default
        'values for the "Include Subfolders" and "Select Subfolder Level" columns

        'Default value of "Select Subfolder Level" is ALL ie fuNCtion will recourse all the subfolder
        On Error Resume Next
        ' With no collection nothing is added, so the listview never holds a row that lacks a
        ' collection entry.
        If colFolderInfo Is Nothing Then
            Exit Sub
        End If
        Dim lstCurrentItem As ListViewItem
        Dim objSharedFolderInfo As SharedFolderInfo
        Dim blnIncludeSubFolders As Boolean
        Dim sSubLevel As Short

        If Not objSharedFolderListview Is Nothing Then
            Err.Clear()
            ' ListView key lookup ignores case, so an existing path in any casing returns its row
            ' and the method leaves everything unchanged.
            lstCurrentItem = objSharedFolderListview.Items(strFolderPath)
            If lstCurrentItem Is Nothing Then
                lstCurrentItem = objSharedFolderListview.Items.Add(LCase(strFolderPath), strFolderPath, strDomainName)
                Err.Clear()

                objSharedFolderInfo = New SharedFolderInfo
                objSharedFolderInfo.SharedFolderName = strFolderPath
                ' The defaults are read from a freshly created SharedFolderInfo, so the columns
                ' show whatever that class sets rather than fixed values.
                blnIncludeSubFolders = objSharedFolderInfo.IncludeSubFolders
                sSubLevel = objSharedFolderInfo.SubFolderLevel
                ' The collection key matches the listview key. Collection.Add raises on a repeated
                ' key, and On Error Resume Next hides that.
                colFolderInfo.Add(objSharedFolderInfo, LCase(strFolderPath), Nothing, Nothing)
                objSharedFolderInfo = Nothing

                ' Sub-item 0 is the item text itself, so a count above 1 means column 1 already
                ' exists and is overwritten instead of inserted.
                If lstCurrentItem.SubItems.Count > 1 Then
                    lstCurrentItem.SubItems.Item(1).Text = blnIncludeSubFolders
                Else
                    lstCurrentItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, blnIncludeSubFolders))
                End If

                ' Level 0 means every subfolder level and is shown as "All"; any other value is
                ' shown as its number.
                If sSubLevel = 0 Then
                    If lstCurrentItem.SubItems.Count > 2 Then
                        lstCurrentItem.SubItems.Item(2).Text = "All"
                    Else
                        lstCurrentItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "All"))
                    End If
                Else
                    If lstCurrentItem.SubItems.Count > 2 Then
                        lstCurrentItem.SubItems.Item(2).Text = sSubLevel
                    Else
                        lstCurrentItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, sSubLevel))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The folder option controls are usable only while the list holds at least one row.
    ''' </summary>
    Private Sub EnableFolderOptionsButtions()
        cmdEditFolderSettings.Enabled = lvwFolders.Items.Count > 0
        chkSelectAllFolders.Enabled = lvwFolders.Items.Count > 0
        chkHideIdenticalPermissions.Enabled = lvwFolders.Items.Count > 0
        lblHideIdenticalPerm.Enabled = lvwFolders.Items.Count > 0
    End Sub

    ''' <summary>
    ''' Unchecks every row in the folder list through ModifyListItemCheckState.
    ''' </summary>
    Private Sub cmdClearAllFolders_Click()
        Call ModifyListItemCheckState(lvwFolders, False)
    End Sub

    ''' <summary>
    ''' Builds a SharedFolderInfo from the first selected row's columns and opens the folder options
    ''' dialog on it. With nothing selected it does nothing.
    ''' </summary>
    Private Sub cmdEditFolderSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditFolderSettings.Click
        Dim objFolderOptionsContainer As SharedFolderInfo
        Dim blnDisplayDialog As Boolean

        blnDisplayDialog = lvwFolders.SelectedItems.Count > 0
        If blnDisplayDialog Then
            objFolderOptionsContainer = New SharedFolderInfo

            objFolderOptionsContainer.SharedFolderName = lvwFolders.SelectedItems.Item(0).Text

            ' With Option Strict Off the column text ("True"/"False") is converted to Boolean at
            ' run time.
            objFolderOptionsContainer.IncludeSubFolders = lvwFolders.SelectedItems.Item(0).SubItems(1).Text

            ' "All" and "Not Applicable" both map to level 0. Any other text is taken as a numeric
            ' level, so non-numeric text would raise on conversion.
            blnDisplayDialog = lvwFolders.SelectedItems.Item(0).SubItems(2).Text = "All" Or _
                        lvwFolders.SelectedItems.Item(0).SubItems(2).Text = "Not Applicable"

            If blnDisplayDialog Then
                objFolderOptionsContainer.SubFolderLevel = 0
            Else
                blnDisplayDialog = Not IsNothing(Trim(lvwFolders.SelectedItems.Item(0).SubItems(2).Text))
                If blnDisplayDialog Then
                    objFolderOptionsContainer.SubFolderLevel = lvwFolders.SelectedItems.Item(0).SubItems(2).Text
                End If
            End If

            ' The dialog gets the shared collection and the source listview so it can write its
            ' changes back to both.
            objFolderOptionsContainer.SharedFoldersListCollection = colSharedFoldersInfo
            objFolderOptionsContainer.SourceSharedFoldersListview = lvwFolders

            frmFolderOptions.gSharedFolderInfo = objFolderOptionsContainer
            frmFolderOptions.ShowDialog()

            ' Clearing the default form instance makes the next ShowDialog start with a fresh
            ' dialog.
            frmFolderOptions = Nothing
            objFolderOptionsContainer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Writes the include flag and subfolder level into a row's columns and into the matching
    ''' collection entry. The entry is found by the lower-cased name; a missing key raises from
    ''' Collection.Item, and with no handler here the error reaches the caller.
    ''' </summary>
    Private Sub SetFolderOptionsToSharedFolderInListview(ByRef objSharedFolderListItem As ListViewItem, _
                                                        ByRef strSharedFolderName As String, _
                                                        ByRef blnIncludeSubFoldersOption As Boolean, _
                                                        ByRef iFolderLevel As Short, _
                                                        ByRef colFolderInfo As Collection _
                                                        )
        Dim objSharedFolderInfo As SharedFolderInfo

        If Not objSharedFolderListItem Is Nothing Then
            objSharedFolderInfo = colFolderInfo.Item(LCase(strSharedFolderName))
            If objSharedFolderListItem.SubItems.Count > 1 Then
                objSharedFolderListItem.SubItems.Item(1).Text = blnIncludeSubFoldersOption
            Else
                objSharedFolderListItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, blnIncludeSubFoldersOption))
            End If
            ' When subfolders are included, a level above 0 is shown as that number and 0 as
            ' "All", and either is stored. A negative level leaves column 2 and the stored level
            ' unchanged.
            If blnIncludeSubFoldersOption Then
                If iFolderLevel > 0 Then
                    If objSharedFolderListItem.SubItems.Count > 2 Then
                        objSharedFolderListItem.SubItems.Item(2).Text = iFolderLevel
                    Else
                        objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, iFolderLevel))
                    End If
                    objSharedFolderInfo.SubFolderLevel = iFolderLevel
                ElseIf iFolderLevel = 0 Then
                    If objSharedFolderListItem.SubItems.Count > 2 Then
                        objSharedFolderListItem.SubItems.Item(2).Text = "All"
                    Else
                        objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "All"))
                    End If
                    objSharedFolderInfo.SubFolderLevel = 0
                End If
            ElseIf Not blnIncludeSubFoldersOption Then
                If objSharedFolderListItem.SubItems.Count > 2 Then
                    objSharedFolderListItem.SubItems.Item(2).Text = "Not Applicable"
                Else
                    objSharedFolderListItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
                End If
            End If
            objSharedFolderInfo.IncludeSubFolders = blnIncludeSubFoldersOption
        End If
    End Sub
#End Region

#Region "User List Selection Methods"

    ''' <summary>
    ''' Reads the host rows recorded for this report with the share-enumeration type and strips any
    ''' "DOMAIN\" prefix ("CORP\SRV01" becomes "SRV01"). It maps each full host string to its bare
    ''' name and passes the map to the enumerator's CollectFolderWithDictionary.
    ''' </summary>
    Private Sub CollectShares(ByRef strReportID As String)
        Dim dbTemp As Object
        Dim objRecordSet As Object
        Dim blnEof As Boolean
        Dim enumObject As Object
        Dim i As Short
        Dim objArray() As String
        Dim strSharename As String
        Dim strServerName As String

        Dim dict As New Dictionary(Of String, String)


        objArray = Nothing
        objRecordSet = Nothing
        dbTemp = CreateObject("ADODB.Connection")
        blnEof = True
        If OpenConnection(dbTemp, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRecordSet = CreateObject("ADODB.Recordset")
            ' A client-side cursor makes recordcount available, which the array sizing below
            ' depends on.
            objRecordSet.CursorLocation = CursorLocationEnum.adUseClient
            If OpenRecordSet(objRecordSet, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID) & " And [Enum Object Type] = " & Quotes("Reports-Enumeration-Shares"), dbTemp, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                blnEof = objRecordSet.EOF
                If Not blnEof Then
                    ' The data handler's resource and tab are set, and its database is checked,
                    ' before the enumerator uses it.
                    GObj_DataHandler.gstr_resource = "Reports"
                    GObj_DataHandler.GStr_Tab = "Reports-Enumeration-Shares"
                    enumObject = New ARKManager70.Enumerator
                    enumObject.GObj_DataHandler = GObj_DataHandler
                    GObj_DataHandler.CheckDB("Enumerator")
                    ReDim objArray(objRecordSet.recordcount - 1)
                End If
                i = -1
                While Not objRecordSet.EOF
                    strSharename = String.Empty
                    strServerName = objRecordSet("Host Name").Value
                    strSharename = strServerName
                    If InStr(strServerName, "\") <> 0 Then
                        strServerName = Mid(strServerName, InStr(strServerName, "\") + 1)
                    End If

                    i = i + 1
                    objArray(i) = strServerName

                    ' The dictionary is keyed by the full Host Name, so a repeated host for the
                    ' same report raises from Dictionary.Add. This routine has no error handler.
                    dict.Add(strSharename, strServerName)
                    objRecordSet.MoveNext()
                End While
                Call CloseRecordset(objRecordSet, True)
            End If
            Call CloseConnection(dbTemp)
        End If
        ' blnEof is True when no host rows matched this report and share-enumeration type, or when
        ' the database could not be read, and enumeration is then skipped.
        If Not blnEof Then
            enumObject.CollectFolderWithDictionary(dict, False)
        End If
        enumObject = Nothing
        objArray = Nothing
    End Sub

    ''' <summary>
    ''' Queries tblShares for every server listed for the report and adds each share path,
    ''' lower-cased, to the form's folder list with its DomainName value. It then selects the first
    ''' row. Errors are suppressed.
    ''' </summary>
    Private Sub LoadSharesToListView(ByRef objListView As ListView, _
                                    ByRef strReportID As String, _
                                    ByRef strDBPath As String, _
                                    ByRef colFolderInfo As Collection)
        'This fuNCtion is used to display the shares of the selected servers in the ListView.
        On Error Resume Next
        Dim dbTemp As Object
        Dim rsTemp1 As Object
        Dim strServerList As String

        dbTemp = Nothing
        rsTemp1 = Nothing
        strServerList = PrepareSelectedServersListForShareEnum(strReportID)
        ' An empty list means no host rows or an unreadable database, and skipping the query also
        ' avoids an empty IN clause.
        If Not ISEmpty(strServerList) Then
            dbTemp = CreateObject("ADODB.Connection")
            If OpenConnection(dbTemp, strDBPath) Then
                rsTemp1 = CreateObject("ADODB.Recordset")
                If OpenRecordSet(rsTemp1, "Select * from [tblShares] where [ServerName] in " & strServerList, dbTemp, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    While Not rsTemp1.EOF
                        ' The path is lower-cased before adding, so the row text matches its key;
                        ' AddSharedFolderToListview skips paths already present.
                        Call AddSharedFolderToListview(lvwFolders, LCase(rsTemp1("Share Path").Value), colFolderInfo, rsTemp1("DomainName").value)
                        rsTemp1.MoveNext()
                    End While
                    Call CloseRecordset(rsTemp1, True)
                End If
                Call CloseConnection(dbTemp)
            End If
        End If

        ' Selecting the first row gives the edit-settings button a row to act on.
        If lvwFolders.Items.Count > 0 Then
            lvwFolders.Items.Item(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the SQL IN list from all host rows of the report, without the enumeration-type filter
    ''' used in CollectShares. Hosts "CORP\SRV01" and "SRV02" become "\\SRV01" and "\\SRV02", each
    ''' wrapped by Quotes, joined by commas and enclosed in parentheses. The result is an empty
    ''' string when nothing was read.
    ''' </summary>
    Private Function PrepareSelectedServersListForShareEnum(ByRef strReportID As String) As String
        Dim objConn As Object
        Dim objrs As Object
        Dim strComputerName As String
        Dim strList As String

        strList = ""
        objConn = Nothing
        objrs = Nothing
        objConn = CreateObject("ADODB.Connection")
        If OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objrs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objrs, "Select * from [tblHostsListForObjectEnum] where [Report Name] = " & Quotes(strReportID), objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                While Not objrs.EOF
                    strComputerName = objrs("Host Name").Value
                    If InStr(strComputerName, "\") <> 0 Then
                        strComputerName = Mid(strComputerName, InStr(strComputerName, "\") + 1)
                    End If
                    strList = strList & Quotes("\\" & strComputerName) & ","
                    objrs.MoveNext()
                End While
                Call CloseRecordset(objrs, True)
            End If
            Call CloseConnection(objConn)
        End If
        ' Every entry is followed by a comma, so the last character is dropped before the
        ' parentheses are added.
        If Len(strList) <> 0 Then
            strList = "(" & Microsoft.VisualBasic.Left(strList, Len(strList) - 1) & ")"
        End If
        PrepareSelectedServersListForShareEnum = strList
    End Function
#End Region

#Region "Summary Grid Handlers For Permission Report"

    ''' <summary>
    ''' Resetting ColumnCount to 0 clears the previous layout first. The user-list layout has 7
    ''' columns including User/Group Accounts, the share-list layout has 6, and with neither flag
    ''' set the grid has no columns.
    ''' </summary>
    Private Sub SetSummaryGridPropertiesForPermissionsReport()

        With grdSummary
            .ColumnCount = 0
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True

            If blnUsersListSelectionReportSelected Then
                .ColumnCount = 7
                .Columns.Item(0).HeaderText = "Report Name"
                .Columns.Item(1).HeaderText = "User/Group" & vbNewLine & "Accounts"
                .Columns.Item(2).HeaderText = "Shared Folders"
                .Columns.Item(3).HeaderText = "Export As"
                .Columns.Item(4).HeaderText = "Export Folder" & vbNewLine & "(Export Path\Task Name)"
                .Columns.Item(5).HeaderText = "Printer"
                .Columns.Item(6).HeaderText = "E-mail"

            ElseIf blnShareListSelectionReportSelected Then
                .ColumnCount = 6
                .Columns.Item(0).HeaderText = "Report Name"
                .Columns.Item(1).HeaderText = "Shared Folders"
                .Columns.Item(2).HeaderText = "Export As"
                .Columns.Item(3).HeaderText = "Export Folder" & vbNewLine & "(Export Path\Task Name)"
                .Columns.Item(4).HeaderText = "Printer"
                .Columns.Item(5).HeaderText = "E-mail"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Appends one summary row for the report node. Link-style cells are filled, then export,
    ''' printer and e-mail values for whichever outputs are enabled. The numeric part of the node
    ''' name is stored as the row tag.
    ''' </summary>
    Private Sub LoadSummaryReportGridForPermissionsReport(ByRef Grid As DataGridView, _
                                                            ByRef ReportNode As TreeNode _
                                                            )
        Call SetSummaryGridPropertiesForPermissionsReport()

        Dim sSelectedFoldersColumnIndex As Short
        Dim fRowHeight As Single
        Dim strExportTaskName As String

        ' Joins the export path and task name with exactly one backslash: "C:\Out" and "C:\Out\"
        ' with task "Weekly" both give "C:\Out\Weekly".
        If Not Microsoft.VisualBasic.Right(objExportSettings.ExportPath, 1) = "\" Then
            strExportTaskName = objExportSettings.ExportPath & "\" & Trim(TxtTaskName.Text)
        Else
            strExportTaskName = objExportSettings.ExportPath & Trim(TxtTaskName.Text)
        End If
        fRowHeight = 0

        'Add a Row For Report
        Grid.RowCount = Grid.RowCount + 1

        'Calculating Row Height Of Report Name Column
        lblCaption.Height = 15
        lblCaption.Width = Grid.Columns(0).Width
        lblCaption.Text = ReportNode.Text

        Grid.Rows(Grid.RowCount - 1).Cells(0).Value = ReportNode.Text
        ' Column 1 is a link-style "Click here to view" cell. It is the accounts column in the
        ' user-list layout and the shared-folders column in the share-list layout.
        Grid.Rows(Grid.RowCount - 1).Cells(1).Value = "Click here to view"
        Grid.Rows(Grid.RowCount - 1).Cells(1).Style.ForeColor = Color.Blue
        Grid.Rows(Grid.RowCount - 1).Cells(1).Style.Font = New Font(DefaultFont, FontStyle.Underline)


        If blnUsersListSelectionReportSelected Then
            Grid.Rows(Grid.RowCount - 1).Cells(2).Value = "Click here to view"
            Grid.Rows(Grid.RowCount - 1).Cells(2).Style.ForeColor = Color.Blue
            Grid.Rows(Grid.RowCount - 1).Cells(2).Style.Font = New Font(DefaultFont, FontStyle.Underline)

            ' The offset shifts the export and printer columns right by one in the user-list
            ' layout: Export As, Export Folder and Printer land at 3, 4 and 5 instead of 2, 3 and
            ' 4.
            sSelectedFoldersColumnIndex = 1
        ElseIf blnShareListSelectionReportSelected Then
            sSelectedFoldersColumnIndex = 0
        End If

        'Setting Value Of Columns
        'Setting Value Of EXPORT Section
        If objExportSettings.ExportReport Then
            lblCaption.Height = 15
            lblCaption.Width = Grid.Columns(3 + sSelectedFoldersColumnIndex).Width
            lblCaption.Text = strExportTaskName
            Grid.Rows(Grid.RowCount - 1).Cells(2 + sSelectedFoldersColumnIndex).Value = objExportSettings.ExportFormat
            Grid.Rows(Grid.RowCount - 1).Cells(3 + sSelectedFoldersColumnIndex).Value = strExportTaskName
        End If

        'Setting Value Of PRINT Section
        If objExportSettings.PrintReport Then
            lblCaption.Height = 15
            lblCaption.Width = Grid.Columns(4 + sSelectedFoldersColumnIndex).Width
            lblCaption.Text = objExportSettings.PrinterName
            'Setting Value Of Print Setting Column
            Grid.Rows(Grid.RowCount - 1).Cells(4 + sSelectedFoldersColumnIndex).Value = objExportSettings.PrinterName
        End If

        'Setting Value Of E-mail Section
        If objExportSettings.EmailReport Then
            ' The e-mail cell is chosen directly by layout: index 6 for the user list and 5 for
            ' the share list, in both cases the last column.
            lblCaption.Height = 15
            lblCaption.Width = Grid.Columns(4).Width
            'Setting Value Of E-mail Setting Column

            If blnUsersListSelectionReportSelected Then
                Grid.Rows(Grid.RowCount - 1).Cells(6).Value = objExportSettings.SentAddress
            Else
                Grid.Rows(Grid.RowCount - 1).Cells(5).Value = objExportSettings.SentAddress
            End If
        End If

        'Store the report id in the row tag
        Grid.Rows(Grid.RowCount - 1).Tag = Replace(ReportNode.Name, "Report", "")

    End Sub
#End Region

    
End Class
