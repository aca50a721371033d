' Handles shared-folder and report-selection work on the archive export form. Checked UNC folder
' paths in a list view are saved to tblSharedFoldersList through ADO, with each folder's settings
' looked up in a collection keyed by the lowercased path. A text file of UNC paths can be imported
' into the folder list: the button handler stores the file name and a processing dialog in form
' fields, and Prepare reads them to run the import, close the dialog and report the result. The
' summary grid sets its cursor on mouse move, and a click opens the report hosts dialog only where
' that cursor is the hand.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Unknown comes first, so it is the value 0 that an unassigned variable of this enum holds.
    ''' </summary>
    Public Enum BuiltinReportCategoryEnum
        BuiltinReportCategory_Unknown
        BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS
        BuiltinReportCategory_PERMISSIONS_REPORTS
    End Enum

    ''' <summary>
    ''' Writes one row per checked item in objListView. A Nothing or empty list returns before any
    ''' database work is done. Every checked path must have a matching entry in colFoldersInfo; a
    ''' missing key raises an error that ends the save.
    ''' </summary>
    Private Sub SaveSelectedSharedFolders(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef strTaskName As String, ByRef colFoldersInfo As Collection, ByRef strDBName As String)
        ' An error ends the save: it is logged, and the recordset and connection are closed.
        On Error GoTo ErrHandler
        Dim i As Short
        Dim blnIncludeSubfolders As Boolean
        Dim sFolder As String
        Dim sUNCPath As String
        Dim objFolderSettings As SharedFolderInfo
        Dim sharedFolderConnection As Object
        Dim sharedFolderRecordSet As Object
        Dim shtLevel As Short

        sharedFolderConnection = Nothing

        If objListView Is Nothing Then Exit Sub
        If objListView.Items.Count = 0 Then Exit Sub

        sharedFolderConnection = CreateObject("ADODB.Connection")

        ' Runs before the rows are added, with a condition on the same ReportID that the new rows
        ' receive.
        Call Zap("tblSharedFoldersList", strDBName, "[ReportID] = " & Quotes(strReportID))

        If OpenConnection(sharedFolderConnection, strDBName) = True Then
            sharedFolderRecordSet = CreateObject("ADODB.Recordset")

            ' The condition 1=2 matches no rows, so the recordset opens empty with only the
            ' table's columns, ready for AddNew.
            If OpenRecordSet(sharedFolderRecordSet, "Select * from [tblSharedFoldersList] where 1=2", sharedFolderConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) = True Then
                For i = 0 To objListView.Items.Count - 1
                    If objListView.Items(i).Checked Then

                        sUNCPath = objListView.Items(i).Text
                        ' Takes the server name from between the leading double backslash and the
                        ' next backslash. For "\\srv01\share", InStr finds the backslash at
                        ' position 8, so Mid returns 5 characters from position 3: "srv01". A path
                        ' with no backslash after position 3 gives a negative length, which raises
                        ' an error.
                        sFolder = Mid(sUNCPath, 3, InStr(3, sUNCPath, "\") - 3)

                        ' The key is lowercased to match how entries are keyed. The import also
                        ' looks up list items by the lowercased path.
                        objFolderSettings = colFoldersInfo.Item(LCase(sUNCPath))

                        blnIncludeSubfolders = objFolderSettings.IncludeSubFolders

                        shtLevel = objFolderSettings.SubFolderLevel

                        Call sharedFolderRecordSet.AddNew()

                        sharedFolderRecordSet.Fields("TaskName").Value = strTaskName
                        sharedFolderRecordSet.Fields("ReportID").Value = strReportID
                        sharedFolderRecordSet.Fields("ServerName").Value = sFolder
                        sharedFolderRecordSet.Fields("Folder Path").Value = sUNCPath
                        sharedFolderRecordSet.Fields("Folder Level").Value = shtLevel
                        sharedFolderRecordSet.Fields("Include subFolders").Value = blnIncludeSubfolders

                        sharedFolderRecordSet.Update()
                    End If
                Next i
                CloseRecordset(sharedFolderRecordSet, True)
            End If
            CloseConnection(sharedFolderConnection)
        End If
        Exit Sub
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveSelectedSharedFolders")
        CloseRecordset(sharedFolderRecordSet, True)
        CloseConnection(sharedFolderConnection)
    End Sub

    Private Sub lvwFolders_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwFolders.DoubleClick
        If lvwFolders.Items.Count > 0 Then
            ' Double-clicking a non-empty list behaves like pressing the edit-settings button.
            Call cmdEditFolderSettings_Click(cmdEditFolderSettings, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Refills tvwDomainReports from the domain reports branch of tvwReports. For a standard report
    ''' it walks every child of that branch and loads each child's first child. Otherwise it loads
    ''' only when the selected builtin report is the domain reports entry itself, and it stops at
    ''' the first sibling with a different name. In any other case the start node stays Nothing and
    ''' nothing is loaded.
    ''' </summary>
    Private Sub EnumerateSelectedDomainReports(ByRef blnStandardReport As Boolean)
        Dim tnReportDomain As System.Windows.Forms.TreeNode

        tvwDomainReports.Nodes.Clear()

        If blnStandardReport Then
            tnReportDomain = tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY).FirstNode
        Else
            If strSelectedBuiltinReportName = DOMAIN_REPORTS_NODE_KEY Then
                tnReportDomain = tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY)
            End If
        End If
        If blnStandardReport Then
            'Load only Domains to publish
            Do Until tnReportDomain Is Nothing
                Call LoadDomainReportsToTree(tvwDomainReports, tnReportDomain.FirstNode, blnStandardReport)
                tnReportDomain = tnReportDomain.NextNode
            Loop
        Else
            Do While (Not tnReportDomain Is Nothing) AndAlso tnReportDomain.Name = DOMAIN_REPORTS_NODE_KEY
                Call LoadDomainReportsToTree(tvwDomainReports, tnReportDomain.FirstNode, blnStandardReport)
                tnReportDomain = tnReportDomain.NextNode

                If tnReportDomain Is Nothing Then
                    Exit Do
                End If
            Loop
        End If

        EnableTreeviewTooltips(tvwDomainReports)
        If tvwDomainReports.Nodes.Count > 0 Then
            tvwDomainReports.SelectedNode = tvwDomainReports.Nodes(0)
            ' The click handler is called directly with a synthetic event so the first node's
            ' details appear as if it had been clicked.
            tvwDomainReports_NodeClick(tvwDomainReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwDomainReports.SelectedNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
        End If
    End Sub

    ''' <summary>
    ''' Shows the open-file dialog and stores the chosen file in mstrFolderUNCPathFileName, or
    ''' Nothing on cancel. A processing dialog is shown only when a file was chosen, with this form
    ''' as its DataCollectorObject. Prepare relies on both fields being set here first.
    ''' </summary>
    Private Sub cmdImportFolderUNCPathFromFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportFolderUNCPathFromFile.Click
        On Error GoTo ErrorHandler

        ''show file open dialog box & get the folder path

        mdiARK.dlgOpenFileDialog.FileName = ""
        mdiARK.dlgOpenFileDialog.Filter = "Text Documents (*.txt)|*.txt"
        If mdiARK.dlgOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mstrFolderUNCPathFileName = mdiARK.dlgOpenFileDialog.FileName
        Else
            mstrFolderUNCPathFileName = Nothing
        End If

        If Not IsNothing(mstrFolderUNCPathFileName) Then
            mobjProcessingDialog = New ProcessingDialog
            mobjProcessingDialog.DialogCaption = "Importing..."
            mobjProcessingDialog.DataCollectorObject = Me
            mobjProcessingDialog.ProgressDialog = New frmProgressDialog
            mobjProcessingDialog.ShowDialog()
        End If

        Exit Sub
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdImportFolderUNCPathFromFile_Click")
    End Sub

    ''' <summary>
    ''' Runs the import for the file stored by the button handler, with the cancel button hidden. It
    ''' then closes the processing dialog, refreshes the folder option buttons and shows a success
    ''' or failure message. blnResult stays False when no processing dialog exists, so that case
    ''' reports failure.
    ''' </summary>
    Public Sub Prepare()
        Dim blnResult As Boolean

        If Not mobjProcessingDialog Is Nothing Then
            mobjProcessingDialog.ShowCancelButton(False)
            mobjProcessingDialog.SetReportDescription("Processing """ + mstrFolderUNCPathFileName + """. Please wait...")
            blnResult = ImportUNCFolderPathListFromFile(mstrFolderUNCPathFileName)
        End If

        mobjProcessingDialog.CloseDialog()

        Call EnableFolderOptionsButtions()

        If blnResult Then
            MsgBox("Imported successfully.", MsgBoxStyle.Information, "SELLETO")
        Else
            MsgBox("Unable to import list of UNC paths to folders. The file is either invalid or does not contain valid entries.", MsgBoxStyle.Exclamation, "SELLETO")
        End If
    End Sub


    ''' <summary>
    ''' Reads the file with Input, which returns comma- or line-delimited fields, so each field is
    ''' taken as one path. Fields are trimmed and lose one trailing backslash: "\\srv\share\"
    ''' becomes "\\srv\share". Each field that passes IsValidUNCPath is added to lvwFolders and
    ''' checked. The function returns True if at least one field was valid. An empty file name
    ''' returns False without opening anything.
    ''' </summary>
    Public Function ImportUNCFolderPathListFromFile(ByVal strFilePathName As String) As Boolean
        On Error GoTo ErrorHandler

        Dim fp As Short
        Dim strLineText As String

        Dim blnReturnValue As Boolean
        strLineText = ""

        If Not ISEmpty(strFilePathName) Then
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            fp = FreeFile()
            FileOpen(fp, strFilePathName, OpenMode.Input)

            Do While Not EOF(fp)
                Input(fp, strLineText)
                strLineText = Trim(strLineText)
                If VB.Right(strLineText, 1) = "\" Then
                    strLineText = Mid(strLineText, 1, Len(strLineText) - 1) 'trim trailing separator
                End If
                If IsValidUNCPath(strLineText) Then
                    If Not mobjProcessingDialog Is Nothing Then
                        mobjProcessingDialog.SetReportItemDescription(strLineText)
                    End If

                    Call AddSharedFolderToListview(lvwFolders, strLineText, colSharedFoldersInfo)
                    ' The item added just before is found by its lowercased path, so
                    ' AddSharedFolderToListview must key items that way.
                    lvwFolders.Items.Item(LCase(strLineText)).Checked = True
                    blnReturnValue = True
                End If
            Loop
        End If

ExitPoint:
        ' fp stays 0 when no file was opened. This covers both an empty file name and an error
        ' raised before FreeFile.
        If Not fp = 0 Then
            'Close file after loading settings
            FileClose(fp)
        End If

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        ImportUNCFolderPathListFromFile = blnReturnValue
        Exit Function

' Errors are logged and return False. Resume sends control back through ExitPoint, so the file is
' closed and the cursor is restored.
ErrorHandler:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ImportUNCFolderPathListFromFile")
        blnReturnValue = False
        Resume ExitPoint
    End Function


    ''' <summary>
    ''' Clears all seven day check boxes, chkday0 through chkday6.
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

    ''' <summary>
    ''' Reacts only when the cursor is the hand, which grdSummary_CellMouseMove sets over clickable
    ''' cells. For a builtin report, the ID is "Report" joined to the row's Tag. For a standard
    ''' report, the first cell's display name is mapped to its internal name. The report hosts form
    ''' receives these values before it is shown modally.
    ''' </summary>
    Private Sub grdSummary_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSummary.CellContentClick
        Dim strReportID As String
        If grdSummary.Cursor = Cursors.Hand Then
            If Not blnIsStandardReport Then
                strReportID = "Report" & grdSummary.CurrentRow.Tag
            Else
                strReportID = grdSummary.CurrentRow.Cells(0).Value
                strReportID = GetInternalTabNameFromDisplayTabName(strReportID)
            End If
            frmReportHosts.gstrReportID = strReportID
            frmReportHosts.gblnIsForSchdule = True

            frmReportHosts.gTaskType = IIf(blnIsStandardReport, TaskTypeEnum.TaskTypeStandard, TaskTypeEnum.TaskTypeBuiltin)
            frmReportHosts.gstrReportTitle = grdSummary.CurrentRow.Cells(0).Value
            frmReportHosts.gstrTaskName = Trim(TxtTaskName.Text)
            ' Non-permissions reports use default host selection. With a users list selection
            ' report, column 1 picks users and groups and column 2 picks shared folders. A share
            ' list report always picks shared folders. A permissions report with neither flag set
            ' leaves gCurrentAction unchanged.
            If Not blnPermisionsReportSelected Then
                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionDefaultHostSelection
            ElseIf blnUsersListSelectionReportSelected Then
                If e.ColumnIndex = 1 Then
                    frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection
                ElseIf e.ColumnIndex = 2 Then
                    frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
                End If
            ElseIf blnShareListSelectionReportSelected Then
                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
            End If
            frmReportHosts.ShowDialog()
            frmReportHosts = Nothing
        End If
    End Sub

    ''' <summary>
    ''' RowIndex -1 is the header row, so only data cells get the hand cursor. Column 1 always gets
    ''' it. Column 2 gets it only for a permissions report with a users list selection.
    ''' </summary>
    Private Sub grdSummary_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdSummary.CellMouseMove
        On Error Resume Next

        Dim objGraphic As System.Drawing.Graphics

        objGraphic = grdSummary.CreateGraphics

        With grdSummary
            If (e.ColumnIndex = 1) And (Not e.RowIndex = -1) Then
                .Cursor = Cursors.Hand
            ElseIf (e.ColumnIndex = 2) And (Not e.RowIndex = -1) Then
                .Cursor = Cursors.Default
                If blnPermisionsReportSelected Then
                    If blnUsersListSelectionReportSelected Then
                        .Cursor = Cursors.Hand
                    End If
                End If
            Else
                .Cursor = Cursors.Default
            End If
        End With
        objGraphic.Dispose()
    End Sub


    ''' <summary>
    ''' Only the first row of tblScheduledReports is read, because Exit Do ends the loop after one
    ''' pass. Its "Report Name" is mapped to a category title. Unlisted names, an empty table or a
    ''' failed open return "". On Error Resume Next skips any failing step instead of stopping.
    ''' </summary>
    Private Function GetBuiltinReportTitleFromName() As String
        On Error Resume Next
        Dim objDatabaseConn As Object
        Dim objResultSet As Object
        GetBuiltinReportTitleFromName = ""

        objDatabaseConn = CreateObject("ADODB.Connection")
        If OpenConnection(objDatabaseConn, gObj_DataHandler.DBName("TempScheduleInfo")) = True Then
            objResultSet = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objResultSet, "Select * from tblScheduledReports", objDatabaseConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                Do Until objResultSet.EOF
                    Select Case objResultSet.Fields("Report Name").Value
                        Case "Report222", "Report211", "Report223", "Report212", "Report213", "Report214", "Report215", "Report224", "Report225"
                            GetBuiltinReportTitleFromName = "Permissions"
                        Case "Report16", "Report17", "Report302", "Report303", "Report304", "Report305"
                            GetBuiltinReportTitleFromName = "Shares and Resources"
                        Case "Report8", "Report9", "Report10", "Report11", "Report12", "Report13", "Report114", "Report15", "Report301", "Report308", "Report318"
                            GetBuiltinReportTitleFromName = "Users and Groups"
                        Case "Report1", "Report2", "Report3", "Report4", "Report5", "Report6", "Report7"
                            ' These names map to the same key that EnumerateSelectedDomainReports
                            ' compares against strSelectedBuiltinReportName.
                            GetBuiltinReportTitleFromName = DOMAIN_REPORTS_NODE_KEY
                        Case Else
                            GetBuiltinReportTitleFromName = ""
                    End Select
                    Exit Do
                Loop
                Call CloseRecordset(objResultSet, True)
            End If
            Call CloseConnection(objDatabaseConn)
        End If
    End Function


    ''' <summary>
    ''' Each schedule input change rebuilds the schedule description through PrepareLabel.
    ''' </summary>
    Private Sub dtpStartTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartTime.ValueChanged
        Call PrepareLabel()
    End Sub

    Private Sub UDWeek_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDWeek.ValueChanged
        Call PrepareLabel()
    End Sub

    Private Sub UDMonthDay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDMonthDay.ValueChanged
        Call PrepareLabel()
    End Sub

    Private Sub UDDay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDDay.ValueChanged
        Call PrepareLabel()
    End Sub

    Private Sub UDMin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UDMin.ValueChanged
        Call PrepareLabel()
    End Sub

    Private Sub fraScheduleSettings_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraScheduleSettings.Paint

    End Sub

    Private Sub tvwDomainReports_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwDomainReports.AfterSelect

    End Sub
End Class
