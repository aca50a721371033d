' Manages the shared-folder part of a scheduled export task. Checked folder entries are written to
' tblSharedFoldersList, and UNC paths can be imported from a text file into the folder list view.
' It also fills the domain reports tree, sends clicks on summary grid cells to frmReportHosts, and
' looks up e-mail addresses for display names through Active Directory. The import button stores
' the chosen file name in mstrFolderUNCPathFileName and opens mobjProcessingDialog with this form
' as its data collector. Prepare reads both of those fields, so the button handler must set them
' first.
Imports VB = Microsoft.VisualBasic
Imports Pelvera.Office
Imports Pelvera.Office.Excel
Imports Pelvera.Office.FileConverter
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.IO
Imports System.IO.Compression
Imports System.Data.OleDb


Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    ' **************************************************************************************
    'variables to store current Reports category -- standard/builtin
    ' **************************************************************************************

    ' **************************************************************************************
    'variables to store report type and set the visibility of grid cells accordingly
    ' **************************************************************************************

    ' **************************************************************************************

    Private Sub SaveSelectedSharedFolders(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef strTaskName As String, ByRef colFoldersInfo As Collection, ByRef strDBName As String)
        ' The connection and recordset are late-bound ADO objects made with CreateObject, so their
        ' members are resolved only at run time.
        Dim objConn As Object
        Dim objRs As Object
        Dim I As Short
        Dim objSharedFolderInfo As SharedFolderInfo
        Dim strServerName As String
        Dim strFolderPath As String
        Dim blnIncludeSubfolders As Boolean
        Dim shrSubfolderLevel As Short
        Dim strDomainName As String

        ' A failing statement ends the save: it is logged, and the recordset and connection are
        ' closed.
        On Error GoTo ErrorHandler

        ' Both start as Nothing so that the error handler has a defined value to pass on, even
        ' when the failure happens before either object is created.
        objRs = Nothing
        objConn = Nothing
        strDomainName = String.Empty

        'if not where the
        'control simply exists without storing the folder paths in template
        If objListView Is Nothing Then Exit Sub

        ' When the list is Nothing or empty, the method returns before the delete below, so rows
        ' already saved for this report stay in the table.
        If objListView.Items.Count = 0 Then Exit Sub

        'Initialize connection object
        objConn = CreateObject("ADODB.Connection")

        'delete old folder info first
        Zap("tblSharedFoldersList", strDBName, "[ReportID] = " & Quotes(strReportID))

        ' The old rows are deleted before this connection opens, so if opening fails the report
        ' ends up with no folder rows at all.
        If OpenConnection(objConn, strDBName) = True Then
            'Open the required folder info rs
            objRs = CreateObject("ADODB.Recordset")

            ' The condition 1=2 matches no rows. The result is an empty, updatable recordset that
            ' is used only as a target for AddNew.
            If OpenRecordSet(objRs, "Select * from [tblSharedFoldersList] where 1=2", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) = True Then
                'move the checked folders from the list to the database
                For I = 0 To objListView.Items.Count - 1
                    ' Only checked items are written. Unchecked entries disappear from the table
                    ' because all earlier rows for the report were deleted above.
                    If objListView.Items.Item(I).Checked = True Then
                        strFolderPath = objListView.Items.Item(I).Text
                        ' The server name is the text between the leading "\\" and the next
                        ' backslash. For "\\srv01\share\dir", InStr gives 8 and Mid(path, 3, 5)
                        ' gives "srv01". A path with no third backslash gives a negative length,
                        ' which raises an error and ends the save.
                        strServerName = Mid$(strFolderPath, 3, InStr(3, strFolderPath, "\") - 3)
                        ' The item's ImageKey holds the domain key. The import below sets it to
                        ' "D" & domain name & "\" & domain string, or to an empty string.
                        strDomainName = objListView.Items.Item(I).ImageKey
                        ' Folder settings are looked up by the lowercased path. A missing key
                        ' raises an error, and any rows written before it remain stored.
                        objSharedFolderInfo = colFoldersInfo.Item(LCase$(strFolderPath))
                        blnIncludeSubfolders = objSharedFolderInfo.IncludeSubFolders
                        shrSubfolderLevel = objSharedFolderInfo.SubFolderLevel

                        ' Each checked item becomes one row, and Update commits that row at once
                        ' rather than in a batch.
                        objRs.AddNew()
                        objRs("TaskName").Value = strTaskName
                        objRs("ReportID").Value = strReportID
                        objRs("ServerName").Value = strServerName
                        objRs("Folder Path").Value = strFolderPath
                        objRs("Folder Level").Value = shrSubfolderLevel
                        objRs("Include subFolders").Value = blnIncludeSubfolders
                        objRs("DomainName").Value = strDomainName
                        objRs.Update()
                    End If
                Next

                ' The recordset is closed only after every list item has been visited.
                CloseRecordset(objRs, True)
            End If

            CloseConnection(objConn)
        End If
        Exit Sub
' After a failure, the rows already committed stay in the table. The error is logged and both ADO
' objects are closed.
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveSelectedSharedFolders")
        CloseRecordset(objRs, True)
        CloseConnection(objConn)
    End Sub

    Private Sub lvwFolders_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwFolders.DoubleClick
        ' A double-click reuses the edit-settings button handler with empty event args, but only
        ' when the list has at least one item.
        If lvwFolders.Items.Count > 0 Then cmdEditFolderSettings_Click(cmdEditFolderSettings, New System.EventArgs())
    End Sub

    Private Sub cmdImportFolderUNCPathFromFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportFolderUNCPathFromFile.Click
        On Error GoTo ErrorHandler

        'show the open file dialog
        mdiARK.dlgOpenFileDialog.FileName = ""
        mdiARK.dlgOpenFileDialog.Filter = "Text Documents (*.txt)|*.txt"
        ' Resetting the field to Nothing means a cancelled dialog leaves it Nothing, and the
        ' import below is skipped.
        mstrFolderUNCPathFileName = Nothing
        If mdiARK.dlgOpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            mstrFolderUNCPathFileName = mdiARK.dlgOpenFileDialog.FileName
        End If


        If IsNothing(mstrFolderUNCPathFileName) = False Then
            ' The processing dialog gets this form as its data collector plus its own progress
            ' window. ShowDialog blocks until the dialog is closed.
            mobjProcessingDialog = New ProcessingDialog
            'set the caption
            mobjProcessingDialog.DialogCaption = "Importing..."
            mobjProcessingDialog.DataCollectorObject = Me
            mobjProcessingDialog.ProgressDialog = New frmProgressDialog
            mobjProcessingDialog.ShowDialog()
        End If

        Exit Sub
ErrorHandler:
        ' Errors are only logged. No message is shown to the user here.
        WriteToLog(Err.Number, Err.Description, "frmArchiveExport", "cmdImportFolderUNCPathFromFile_Click")

    End Sub

    Public Sub Prepare()
        Dim blnSuccess As Boolean

        If mobjProcessingDialog Is Nothing = False Then

            'Set the parameters to display in the results
            ' - if a ProgressDialog exists
            mobjProcessingDialog.ShowCancelButton(False)
            ' The dialog shows the full path of the file that is being imported.
            mobjProcessingDialog.SetReportDescription("Processing """ & mstrFolderUNCPathFileName & """. Please wait...")

            'start processing
            blnSuccess = ImportUNCFolderPathListFromFile(mstrFolderUNCPathFileName)


        End If

        ' The dialog is closed before the result message box, so the two never show at the same
        ' time.
        mobjProcessingDialog.CloseDialog()

        'enable next and cancel buttons
        EnableFolderOptionsButtions()

        ' blnSuccess is True only when the import added at least one entry. It stays False when
        ' there is no processing dialog.
        If blnSuccess = True Then
            MsgBox("Imported successfully.", MsgBoxStyle.Information, "SELLETO")
        Else
            MsgBox("Unable to import list of UNC paths to folders. The file is either invalid or does not contain valid entries.", MsgBoxStyle.Exclamation, "SELLETO")
        End If

    End Sub

    ''' <summary>
    ''' Reads a text file of UNC paths and adds each valid one to lvwFolders as a checked item, with
    ''' a domain key when one can be found. It returns True when at least one entry was added. Any
    ''' error is logged and makes it return False, even if earlier entries were already added to the
    ''' list.
    ''' </summary>
    Public Function ImportUNCFolderPathListFromFile(ByVal strFilePathName As String) As Boolean
        Dim intFileHandle As Short
        Dim strLine As String
        Dim strComputerName As String
        Dim strDomainName As String
        Dim strDomainString As String
        Dim blnEntryImported As Boolean
        Dim objHandleDC As Object

        ' Errors go to ResumeHandler, which logs them and then resumes at the shared cleanup label
        ' below.
        On Error GoTo ResumeHandler

        strLine = ""
        If ISEmpty(strFilePathName) = False Then

            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            ' FreeFile returns an unused file number greater than zero. The cleanup relies on this
            ' to tell whether a file was opened.
            intFileHandle = VB.FreeFile
            FileOpen(intFileHandle, strFilePathName, OpenMode.Input)

            ' Input reads one comma- or line-delimited field per call. A line that contains a
            ' comma is therefore split into separate values, and each value is checked on its own.
            Do Until EOF(intFileHandle)

                'get the next unc path from the text file
                Input(intFileHandle, strLine)
                'remove leading and trailing spaces and also trailing
                'slash if found
                strLine = Trim(strLine)
                ' Only one trailing backslash is removed. For example, "\\srv01\share\" becomes
                ' "\\srv01\share".
                If VB.Right(strLine, 1) = "\" Then
                    strLine = Mid(strLine, 1, Len(strLine) - 1)
                End If
                ' Values that fail the UNC check are skipped silently and do not affect the return
                ' value.
                If IsValidUNCPath(strLine) = True Then
                    If mobjProcessingDialog Is Nothing = False Then mobjProcessingDialog.SetReportItemDescription(strLine)
                    strComputerName = String.Empty
                    strDomainName = String.Empty
                    strDomainString = String.Empty
                    objHandleDC = Nothing

                    'extract the computername from the supplied unc string
                    GetComputerNameFromUncPath(strLine, strComputerName)
                    'get the computer domain name
                    GetComputerDomainName(strComputerName, Nothing, Nothing, True, Handle.ToInt32(), strDomainName, strDomainString, objHandleDC)

                    ' A domain key is built only when both the domain name and the domain string
                    ' were found. Otherwise the folder is added with an empty key.
                    If ISEmpty(strDomainName) = False And ISEmpty(strDomainString) = False Then
                        Dim strDomainKey As String
                        strDomainKey = String.Empty
                        strDomainKey = "D" & strDomainName & "\" & strDomainString
                        AddSharedFolderToListview(lvwFolders, strLine, colSharedFoldersInfo, strDomainKey)

                    Else
                        AddSharedFolderToListview(lvwFolders, strLine, colSharedFoldersInfo, "")
                    End If

                    'make entry checked for the newly added entry
                    lvwFolders.Items(LCase(strLine)).Checked = True
                    blnEntryImported = True


                End If
            Loop

        End If
' The cleanup label is reached both by normal fall-through and by Resume from the error path.
ErrorHandler:
        ' intFileHandle is still zero when the path was empty, so no close is attempted in that
        ' case.
        If intFileHandle Then FileClose(intFileHandle)

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        ImportUNCFolderPathListFromFile = blnEntryImported
        Exit Function
ResumeHandler:
        WriteToLog(Err.Number, Err.Description, "frmArchiveExport", "ImportUNCFolderPathListFromFile")
        blnEntryImported = False
        ' Resume clears the error state and continues at the cleanup, so the file is closed and
        ' the cursor is restored either way.
        Resume ErrorHandler


    End Function

    ''' <summary>
    ''' For standard reports, each child of the Domains node is visited, and that child's first
    ''' child is passed to LoadDomainReportsToTree. For built-in reports, only the Domains node
    ''' itself is processed, and only when it is the selected built-in report. In any other case the
    ''' tree is left empty.
    ''' </summary>
    Private Sub EnumerateSelectedDomainReports(ByRef blnStandardReport As Boolean)
        Dim objCurrentNode As TreeNode

        ' The tree is cleared first so that repeated calls do not duplicate nodes.
        tvwDomainReports.Nodes.Clear()
        objCurrentNode = Nothing

        'Set the enumeration process at the root node
        'Also change the colheader text and commandbuttons
        'enbled state based on the report type
        ' - if the supplied report type is standard
        If blnStandardReport = True Then
            ' - then process all the reports under the 'Domains' node
            objCurrentNode = tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY).FirstNode
        ElseIf strSelectedBuiltinReportName = DOMAIN_REPORTS_NODE_KEY Then
            '- if the supplied report type is builtin and the 'Domains' node is selected then
            ' - start processing from the 'Domains' node
            objCurrentNode = tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY)
        End If

        'Try to add the treenodes and its children into the list of treenodes
        'starting with the table nodes (as root)
        If blnStandardReport = True Then
            Do While objCurrentNode Is Nothing = False
                LoadDomainReportsToTree(tvwDomainReports, objCurrentNode.FirstNode, blnStandardReport)
                objCurrentNode = objCurrentNode.NextNode
            Loop
        Else
            ' The loop goes on only while the current node is the Domains node, so in practice it
            ' runs at most once.
            Do While (objCurrentNode Is Nothing = False) AndAlso objCurrentNode.Name = DOMAIN_REPORTS_NODE_KEY
                LoadDomainReportsToTree(tvwDomainReports, objCurrentNode.FirstNode, blnStandardReport)
                objCurrentNode = objCurrentNode.NextNode
                If objCurrentNode Is Nothing Then Exit Do
            Loop
        End If


        EnableTreeviewTooltips(tvwDomainReports)

        ' The first node is selected, and the click handler is called directly with synthetic
        ' args. Dependent controls refresh as though the user had clicked it.
        If tvwDomainReports.Nodes.Count > 0 Then
            tvwDomainReports.SelectedNode = tvwDomainReports.Nodes(0)
            tvwDomainReports_NodeClick(tvwDomainReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwDomainReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
        End If

    End Sub



    ''' <summary>
    ''' Clears all seven day-of-week check boxes, chkday0 through chkday6.
    ''' </summary>
    Private Sub UnCheckAllDaysCheckBox()

        chkday0.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday1.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday2.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday3.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday4.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday5.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday6.CheckState = System.Windows.Forms.CheckState.Unchecked


    End Sub

    Private Sub grdSummary_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSummary.CellContentClick


        Dim strReportID As String
        ' A click acts only when the hand cursor is showing, and that cursor is set by
        ' grdSummary_CellMouseMove. Which cells are clickable is therefore decided there.
        If grdSummary.Cursor = Cursors.Hand Then
            If blnIsStandardReport = False Then
                ' For built-in reports, the ID is "Report" plus the row Tag; a Tag of 16 gives
                ' "Report16". For standard reports, the display name in the first cell is
                ' converted to the internal tab name.
                strReportID = "Report" & grdSummary.CurrentRow.Tag
            Else
                strReportID = grdSummary.CurrentRow.Cells(0).Value
                strReportID = GetInternalTabNameFromDisplayTabName(strReportID)
            End If

            'display the list of existing Reports with Add/Remove button using
            frmReportHosts.gstrReportID = strReportID
            frmReportHosts.gblnIsForSchdule = True
            ' IIf evaluates both enum values and returns one as Object, so CInt is needed to turn
            ' it back into a number.
            frmReportHosts.gTaskType = CInt(IIf(blnIsStandardReport, TaskTypeEnum.TaskTypeStandard, TaskTypeEnum.TaskTypeBuiltin))
            frmReportHosts.gstrReportTitle = grdSummary.CurrentRow.Cells(0).Value
            frmReportHosts.gstrTaskName = Trim(TxtTaskName.Text)
            ' When a permissions report is selected but neither list flag is set, gCurrentAction
            ' is not assigned here and keeps whatever value it had before.
            If blnPermisionsReportSelected = False Then
                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionDefaultHostSelection
            ElseIf blnUsersListSelectionReportSelected Then

                'show the lsv as the selected report is the designated for combining both lists
                If e.ColumnIndex = 1 Then

                    frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection

                ElseIf e.ColumnIndex = 2 Then

                    frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection

                End If
            ElseIf blnShareListSelectionReportSelected = True Then
                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
            End If
            frmReportHosts.ShowDialog()
            ' Setting the default instance to Nothing makes the next reference create a fresh
            ' form, so the g-fields assigned above do not carry over.
            frmReportHosts = Nothing
        End If
    End Sub

    Private Sub grdSummary_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdSummary.CellMouseMove
        On Error Resume Next
        Dim objGraphics As System.Drawing.Graphics = grdSummary.CreateGraphics()
        With grdSummary
            ' Column 1 of any data row shows the hand cursor. RowIndex -1 is the header row and is
            ' excluded.
            If e.ColumnIndex = 1 And e.RowIndex <> -1 Then
                .Cursor = Cursors.Hand
            ElseIf e.ColumnIndex = 2 And e.RowIndex <> -1 Then
                .Cursor = Cursors.Default
                ' Column 2 is clickable only when a permissions report that combines the user and
                ' folder lists is selected.
                If blnPermisionsReportSelected = True Then
                    If blnUsersListSelectionReportSelected Then
                        .Cursor = Cursors.Hand
                    End If
                End If
            Else
                .Cursor = Cursors.Default
            End If
        End With
        objGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Reads every row of tblScheduledReports and maps its report name to a built-in category
    ''' title. Each row overwrites the result, so only the last row counts. An unknown name in that
    ''' row, an empty table, or any error (ignored by Resume Next) returns "".
    ''' </summary>
    Private Function GetBuiltinReportTitleFromName() As String


        Dim objRs As Object
        Dim objConn As Object
        On Error Resume Next
        objConn = Nothing
        objRs = Nothing
        GetBuiltinReportTitleFromName = ""
        'check if there is any existing schedule report
        objConn = CreateObject("ADODB.Connection")
        ' The database path for the temporary schedule information comes from GObj_DataHandler.
        If OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
            objRs = CreateObject("ADODB.Recordset")

            If OpenRecordSet(objRs, "Select * from tblScheduledReports", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                Do While (objRs.EOF = False)

                    Select Case objRs.Fields("Report Name").Value
                        ' Report names are grouped by category. The exact string matches decide
                        ' the title, and any name not listed here falls to Case Else.
                        Case "Report222", "Report211", "Report223", "Report212", "Report213", "Report214", "Report215", "Report224", "Report225"

                            GetBuiltinReportTitleFromName = "Permissions"
                        Case "Report16", "Report17", "Report302", "Report303", "Report304", "Report305"

                            GetBuiltinReportTitleFromName = "Shares and Resources"
                        Case "Report8", "Report9", "Report10", "Report11", "Report12", "Report13", "Report114", "Report15", "Report301", "Report308", "Report318"

                            GetBuiltinReportTitleFromName = "Users and Groups"
                        Case "Report1", "Report2", "Report3", "Report4", "Report5", "Report6", "Report7"

                            GetBuiltinReportTitleFromName = DOMAIN_REPORTS_NODE_KEY
                        Case Else
                            GetBuiltinReportTitleFromName = ""
                    End Select
                    objRs.MoveNext()
                Loop
                CloseRecordset(objRs, True)
            End If
            CloseConnection(objConn)
        End If
    End Function

    Private Sub dtpStartTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartTime.ValueChanged
        ' Each change to a schedule control rebuilds the schedule description through
        ' PrepareLabel.
        PrepareLabel()
    End Sub

    Private Sub UDWeek_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDWeek.ValueChanged
        PrepareLabel()
    End Sub

    Private Sub UDMonthDay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDMonthDay.ValueChanged
        PrepareLabel()
    End Sub

    Private Sub UDDay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDDay.ValueChanged
        PrepareLabel()
    End Sub

    Private Sub UDMin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDMin.ValueChanged
        PrepareLabel()
    End Sub

    Private Sub fraScheduleSettings_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraScheduleSettings.Paint

    End Sub

    Private Sub tvwDomainReports_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwDomainReports.AfterSelect

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcheckname.Click
        Dim ADObject As Pelvera.DirectoryServices.ActiveDirectory
        Try
            ' The Active Directory helper is created with the product name, the module name and
            ' the error log path. It then resolves the names typed in txttoaddress.
            ADObject = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
            ADObject.GetDisplayNames(Me.txttoaddress)
        Catch ex As Exception
            ' Failures are only logged, and the text box is left as it was.
            mMain.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdCheckName_Click()")
        Finally
            ADObject = Nothing
        End Try
    End Sub

    ''' <summary>
    '''  Gets and returns the email address for the given display name.
    ''' </summary>
    Public Function GetEmailAddress(ByVal displayname As String) As List(Of String)

        ' Splits the input on ";" and looks up an e-mail address for each non-empty piece.
        ' Duplicates are removed with a case-sensitive Contains check. Spaces are not trimmed, so
        ' " B" is looked up as written. With "A;B;;A", the empty piece is skipped and the second
        ' "A" adds nothing new.
        Dim emaladdresslist As New List(Of String)
        Dim splitsymbol As String = ";"
        Dim ADObject As Pelvera.DirectoryServices.ActiveDirectory

        Try
            ADObject = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
            ' The one-character string is converted to a Char, so the single-separator Split
            ' overload is used.
            Dim displaynames() As String = displayname.Split(splitsymbol)
            For Each dispname As String In displaynames
                If String.IsNullOrEmpty(dispname) = False Then
                    Dim email As String = String.Empty
                    ADObject.GetEMailAddressForADObjects(dispname, email)

                    If String.IsNullOrEmpty(email) = False Then
                        If emaladdresslist.Contains(email) = False Then
                            emaladdresslist.Add(email)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            mMain.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetEmailAddress")
        End Try

        ' After an exception, the addresses collected before the failure are still returned. The
        ' list is empty if none were found.
        Return emaladdresslist

    End Function

End Class
