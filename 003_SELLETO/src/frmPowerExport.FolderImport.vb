' Keeps the scheduled-export form's list of shared folders and wires up several of its controls. A
' text file of UNC paths can be imported into lvwFolders: the import button stores the chosen file
' name in mstrFolderUNCPathFileName and opens mobjProcessingDialog with this form as its data
' collector, and Prepare then reads those two fields, runs the import and reports the result.
' SaveSelectedSharedFolders later writes the checked folders, with their settings from
' colFoldersInfo, to tblSharedFoldersList. Other handlers fill the domain report tree, open
' frmReportHosts from the summary grid, refresh the schedule label and look up e-mail addresses in
' Active Directory.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Imports Microsoft.Office.Core
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Drawing.Printing
Imports System.Collections.Generic
Imports Pelvera.DirectoryServices

Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

#Region "***** Variable Declarations *****"
    '----- Class level variables are defined here

#End Region

#Region "Form Level Events"

    ''' <summary>
    ''' Replaces the stored folder rows for strReportID with one row per checked list item. A
    ''' failing step ends the save: it is logged, and the recordset and connection are closed.
    ''' </summary>
    Private Sub SaveSelectedSharedFolders(ByRef objListView As ListView, ByRef strReportID As String, ByRef strTaskName As String, ByRef colFoldersInfo As Collection, ByRef strDBName As String)
        On Error GoTo ErrHandler
        Dim blnIncludeSubFolders As Boolean
        Dim intFolderLevel As Short
        Dim intItemIndex As Short
        Dim objSharedFoldersListDB As Object
        Dim objSharedFoldersListRS As Object
        Dim objSharedFolderInfo As SharedFolderInfo
        Dim strDomainName As String = String.Empty
        objSharedFoldersListRS = Nothing
        objSharedFoldersListDB = Nothing

        ' An empty or missing list returns before Zap runs, so the rows already stored for this
        ' report are left as they were.
        If objListView Is Nothing Then Exit Sub
        If objListView.Items.Count = 0 Then Exit Sub

        objSharedFoldersListDB = CreateObject("ADODB.Connection")
        ' The clearing runs before the connection opens. If OpenConnection then fails, no rows are
        ' added after the clear.
        Call Zap("tblSharedFoldersList", strDBName, "[ReportID] = " & Quotes(strReportID))
        If OpenConnection(objSharedFoldersListDB, strDBName) Then
            objSharedFoldersListRS = CreateObject("ADODB.Recordset")
            ' The filter 1=2 matches no row, so this opens an empty updatable recordset that
            ' serves only as the target for AddNew.
            If OpenRecordSet(objSharedFoldersListRS, "Select * from [tblSharedFoldersList] where 1=2", (objSharedFoldersListDB), CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                For intItemIndex = 0 To objListView.Items.Count - 1
                    If objListView.Items(intItemIndex).Checked Then
                        Dim strFolderPath As String = objListView.Items(intItemIndex).Text()
                        ' The server name is the text between the leading double backslash and the
                        ' next backslash: for "\\srv01\share", InStr finds position 8, so Mid
                        ' takes 5 characters from position 3, giving "srv01". A path with no
                        ' backslash after position 3 makes the length negative, and the error goes
                        ' to ErrHandler.
                        Dim strserverName As String = Mid(strFolderPath, 3, InStr(3, strFolderPath, "\") - 3)
                        ' The domain name for the row is read from the item's ImageKey, not from
                        ' colFoldersInfo.
                        strDomainName = objListView.Items(intItemIndex).ImageKey
                        ' colFoldersInfo is keyed by the lower-cased path. A checked item with no
                        ' entry raises an error, and rows already passed to Update stay saved.
                        objSharedFolderInfo = colFoldersInfo(LCase(strFolderPath))

                        blnIncludeSubFolders = objSharedFolderInfo.IncludeSubFolders
                        intFolderLevel = objSharedFolderInfo.SubFolderLevel

                        objSharedFoldersListRS.AddNew()
                        objSharedFoldersListRS("TaskName").Value = strTaskName
                        objSharedFoldersListRS("ReportID").Value = strReportID
                        objSharedFoldersListRS("ServerName").Value = strserverName
                        objSharedFoldersListRS("Folder Path").Value = strFolderPath
                        objSharedFoldersListRS("Folder Level").Value = intFolderLevel
                        objSharedFoldersListRS("Include subFolders").Value = blnIncludeSubFolders
                        objSharedFoldersListRS("DomainName").Value = strDomainName
                        objSharedFoldersListRS.Update()
                    End If
                Next intItemIndex
                Call CloseRecordset(objSharedFoldersListRS, True)
            End If
            Call CloseConnection(objSharedFoldersListDB)
        End If
        Exit Sub
ErrHandler:
        ' Closing both objects here covers an error raised before either was opened, when they are
        ' still Nothing.
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveSelectedSharedFolders")
        Call CloseRecordset(objSharedFoldersListRS, True)
        Call CloseConnection(objSharedFoldersListDB)
    End Sub


    Private Sub lvwFolders_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwFolders.DoubleClick
        ' Editing settings needs a row to act on, so a double-click on an empty list does nothing.
        If Not (lvwFolders.Items.Count <= 0) Then
            cmdEditFolderSettings_Click(cmdEditFolderSettings, New System.EventArgs())
        End If
    End Sub

    Private Sub EnumerateSelectedDomainReports(ByRef blnStandardReport As Boolean)
        Dim objReportNode As TreeNode = Nothing
        tvwDomainReports.Nodes.Clear()
        ' For a standard report the walk starts at the first child of the domain-reports node. For
        ' a built-in report it starts only when that node is the selected one; otherwise
        ' objReportNode stays Nothing and no reports are loaded.
        If blnStandardReport Then
            objReportNode = tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY).FirstNode()
        ElseIf strSelectedBuiltinReportName = DOMAIN_REPORTS_NODE_KEY Then
            objReportNode = tvwReports.Nodes(DOMAIN_REPORTS_NODE_KEY)
        End If
        If blnStandardReport Then
            Do Until objReportNode Is Nothing
                ' Each child's first child is passed to the loader, so sibling groups under the
                ' domain-reports node are loaded one after another.
                LoadDomainReportsToTree(tvwDomainReports, objReportNode.FirstNode(), blnStandardReport)
                objReportNode = objReportNode.NextNode()
            Loop
        Else
            ' For built-in reports the walk keeps going only while nodes are named
            ' DOMAIN_REPORTS_NODE_KEY, so normally just the node itself is loaded.
            Do Until objReportNode Is Nothing OrElse objReportNode.Name <> DOMAIN_REPORTS_NODE_KEY
                LoadDomainReportsToTree(tvwDomainReports, objReportNode.FirstNode(), blnStandardReport)
                objReportNode = objReportNode.NextNode()
                If objReportNode Is Nothing Then Exit Do
            Loop
        End If
        'Enable Tooltips 
        EnableTreeviewTooltips(tvwDomainReports)
        If tvwDomainReports.Nodes.Count > 0 Then
            tvwDomainReports.SelectedNode = tvwDomainReports.Nodes(0)
            ' Calling the click handler with MouseButtons.None and zero coordinates makes the
            ' first node behave as if clicked, so the dependent controls show its details without
            ' user input.
            tvwDomainReports_NodeClick(tvwDomainReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwDomainReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))

        End If
    End Sub

    Private Sub cmdImportFolderUNCPathFromFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportFolderUNCPathFromFile.Click
        On Error GoTo ErrHandler

        With mdiARK.dlgOpenFileDialog
            .FileName = ""
            .Filter = "Text Documents (*.txt)|*.txt"
            mstrFolderUNCPathFileName = Nothing
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                mstrFolderUNCPathFileName = .FileName()
            End If
        End With
        ' The field is cleared before the dialog, so it is Nothing when the dialog is cancelled.
        If IsNothing(mstrFolderUNCPathFileName) = False Then
            mobjProcessingDialog = New ProcessingDialog
            mobjProcessingDialog.DialogCaption = "Importing..."
            ' Giving the dialog this form as its data collector is what Prepare relies on: it
            ' reads mstrFolderUNCPathFileName, which is set above.
            mobjProcessingDialog.DataCollectorObject = Me
            mobjProcessingDialog.ProgressDialog = New frmProgressDialog
            ' The dialog is modal, so the import finishes before this handler returns.
            mobjProcessingDialog.ShowDialog()
        End If
        Exit Sub
ErrHandler:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdImportFolderUNCPathFromFile_Click")
    End Sub

    ''' <summary>
    ''' Runs the import for the file chosen in cmdImportFolderUNCPathFromFile_Click. blnResult stays
    ''' False when no processing dialog exists, so the failure message is shown in that case.
    ''' </summary>
    Public Sub Prepare()
        Dim blnResult As Boolean
        If Not (mobjProcessingDialog Is Nothing) Then
            ' The import loop never checks for cancellation, so the Cancel button is hidden.
            mobjProcessingDialog.ShowCancelButton(False)
            mobjProcessingDialog.SetReportDescription("Processing """ & mstrFolderUNCPathFileName & """. Please wait...")

            blnResult = ImportUNCFolderPathListFromFile(mstrFolderUNCPathFileName)

        End If
        mobjProcessingDialog.CloseDialog()
        ' The folder option buttons are refreshed after the list may have gained items.
        Call EnableFolderOptionsButtions()
        If blnResult Then
            MsgBox("Imported successfully.", MsgBoxStyle.Information, "SELLETO")
        Else
            MsgBox("Unable to import list of UNC paths to folders. The file is either invalid or does not contain valid entries.", MsgBoxStyle.Exclamation, "SELLETO")
        End If
    End Sub

    ''' <summary>
    ''' Reads the file one field at a time and adds each valid UNC path to lvwFolders as a checked
    ''' item. Returns True if at least one path was added, and False when the name is empty, no line
    ''' is valid, or any error occurs, even if some paths were added first.
    ''' </summary>
    Function ImportUNCFolderPathListFromFile(ByVal strFilePathName As String) As Boolean
        On Error GoTo ErrHandler
        Dim blnAtLeastOnePathImported As Boolean
        Dim intFileNumber As Short
        Dim strLine As String = ""

        If Not ISEmpty(strFilePathName) Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' A zero file number is what later tells ExitProc that no file was opened.
            intFileNumber = FreeFile()
            'Open the file to be imported for reading.

            FileOpen(intFileNumber, strFilePathName, OpenMode.Input)
            Do Until EOF(intFileNumber)   ' Loop until end of file.
                ' Input reads one comma- or quote-delimited field, not a whole line, so a path
                ' that contains a comma arrives in pieces.
                Input(intFileNumber, strLine)   ' Read line into variable.
                strLine = Trim(strLine)
                ' One trailing backslash is removed before validation: "\\srv\share\" becomes
                ' "\\srv\share".
                If Microsoft.VisualBasic.Right(strLine, 1) = "\" Then
                    strLine = Mid(strLine, 1, Len(strLine) - 1)
                End If
                If IsValidUNCPath(strLine) = True Then
                    If mobjProcessingDialog Is Nothing = False Then
                        mobjProcessingDialog.SetReportItemDescription(strLine)
                    End If
                    Dim strcomputerName As String = String.Empty
                    Dim sDomfqdn As String = String.Empty
                    Dim strDomNetBIOS As String = String.Empty
                    Dim objOU As Object = Nothing
                    Dim DomWithOU As String
                    Call GetComputerNameFromUncPath(strLine, strcomputerName)
                    ' The NetBIOS and fully qualified domain names of the host are looked up. If
                    ' either comes back empty, the folder is added with an empty domain string.
                    Call GetComputerDomainName(strcomputerName, Nothing, Nothing, True, Me.Handle.ToInt32, strDomNetBIOS, sDomfqdn, objOU)
                    If ISEmpty(strDomNetBIOS) = False And ISEmpty(sDomfqdn) = False Then
                        DomWithOU = String.Empty
                        ' The domain string is "D", then the NetBIOS name, a backslash and the
                        ' FQDN: NetBIOS "CORP" with FQDN "corp.local" gives "DCORP\corp.local".
                        DomWithOU = "D" & strDomNetBIOS & "\" & sDomfqdn
                        AddSharedFolderToListview(lvwFolders, strLine, colSharedFoldersInfo, DomWithOU)
                    Else
                        AddSharedFolderToListview(lvwFolders, strLine, colSharedFoldersInfo, "")
                    End If
                    ' Items are keyed by the lower-cased path. Checking the item here means
                    ' SaveSelectedSharedFolders will store it.
                    lvwFolders.Items.Item(LCase(strLine)).Checked = True
                    ImportUNCFolderPathListFromFile = True
                End If
            Loop
        End If

ExitProc:
        ' This also runs after an error, so the file is closed on both exit paths.
        If intFileNumber Then
            FileClose(intFileNumber)
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Function

ErrHandler:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ImportUNCFolderPathListFromFile")
        ' An error overrides any earlier True, and Resume ExitProc still closes the file and
        ' restores the cursor.
        ImportUNCFolderPathListFromFile = False
        Resume ExitProc

    End Function

    Private Sub UnCheckAllDaysCheckBox()
        chkday0.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday1.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday2.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday3.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday4.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday5.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkday6.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub

#End Region
#Region "Grid Events "
    Private Sub grdSummary_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSummary.CellContentClick
        Dim strReportID As String
        ' The hand cursor is set by grdSummary_CellMouseMove only over clickable cells, so it acts
        ' as the test that the click landed on a link.
        If Me.grdSummary.Cursor = Cursors.Hand Then

            If blnIsStandardReport = False Then
                ' Built-in rows carry their report number in the row Tag, so the ID becomes
                ' "Report" plus that value. Standard rows map their display name in column 0 to
                ' the internal tab name.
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

            ' For non-permission reports the default host selection is used. For the user-list
            ' report, column 1 selects users and groups and column 2 selects shared folders. If no
            ' branch matches, gCurrentAction keeps whatever value it already had.
            If Not blnPermisionsReportSelected Then
                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionDefaultHostSelection
            ElseIf blnUsersListSelectionReportSelected Then
                If e.ColumnIndex() = 1 Then
                    frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection
                ElseIf e.ColumnIndex() = 2 Then
                    frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
                End If
            ElseIf blnShareListSelectionReportSelected Then
                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
            End If

            frmReportHosts.ShowDialog()
            frmReportHosts = Nothing

        End If
    End Sub

    Private Sub grdSummary_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdSummary.CellMouseMove
        On Error Resume Next
        Dim gr As Graphics = Me.grdSummary.CreateGraphics
        With Me.grdSummary
            ' Row -1 is the header. Column 1 is always a link. Column 2 is a link only when both
            ' the permissions and user-list flags are set, which matches the column-2 branch in
            ' grdSummary_CellContentClick.
            If e.ColumnIndex = 1 And e.RowIndex <> -1 Then
                .Cursor = Cursors.Hand
            ElseIf e.ColumnIndex = 2 And e.RowIndex <> -1 Then
                .Cursor = Cursors.Default
                If Me.blnPermisionsReportSelected Then
                    If Me.blnUsersListSelectionReportSelected Then
                        .Cursor = Cursors.Hand
                    End If
                End If
            Else
                .Cursor = Cursors.Default
            End If


        End With
        gr.Dispose()
    End Sub

#End Region
#Region "Report Selection Tree Events"
    ''' <summary>
    ''' Classifies the report named in the first row of tblScheduledReports into one of four title
    ''' groups by exact name match. Returns "" when the name is in none of the lists, the table is
    ''' empty, or the database cannot be opened. On Error Resume Next lets failures fall through to
    ''' that empty result.
    ''' </summary>
    Private Function GetBuiltinReportTitleFromName() As String
        On Error Resume Next
        Dim objDB As Object = Nothing
        Dim objRS As Object = Nothing
        GetBuiltinReportTitleFromName = ""
        objDB = CreateObject("ADODB.Connection")

        If OpenConnection(objDB, gObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRS = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRS, "Select * from tblScheduledReports", (objDB), CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                Dim strTempTabName As Object
                Do Until objRS.EOF
                    strTempTabName = objRS("Report Name").Value
                    If (strTempTabName = "Report222" OrElse strTempTabName = "Report211" _
                            OrElse strTempTabName = "Report223" OrElse strTempTabName = "Report212" _
                            OrElse strTempTabName = "Report213" OrElse strTempTabName = "Report214" _
                            OrElse strTempTabName = "Report215" OrElse strTempTabName = "Report224" _
                            OrElse strTempTabName = "Report225") Then
                        GetBuiltinReportTitleFromName = "Permissions"
                    ElseIf (strTempTabName = "Report16" OrElse strTempTabName = "Report17" _
                                OrElse strTempTabName = "Report302" OrElse strTempTabName = "Report303" _
                                OrElse strTempTabName = "Report304" OrElse strTempTabName = "Report305") Then
                        GetBuiltinReportTitleFromName = "Shares and Resources"
                    ElseIf (strTempTabName = "Report8" OrElse strTempTabName = "Report9" _
                                OrElse strTempTabName = "Report10" OrElse strTempTabName = "Report11" _
                                OrElse strTempTabName = "Report12" OrElse strTempTabName = "Report13" _
                                OrElse strTempTabName = "Report114" OrElse strTempTabName = "Report15" _
                                OrElse strTempTabName = "Report301" OrElse strTempTabName = "Report308" _
                                OrElse strTempTabName = "Report318") Then
                        GetBuiltinReportTitleFromName = "Users and Groups"
                    ElseIf (strTempTabName = "Report1" OrElse strTempTabName = "Report2" _
                                OrElse strTempTabName = "Report3" OrElse strTempTabName = "Report4" _
                                OrElse strTempTabName = "Report5" OrElse strTempTabName = "Report6" _
                                OrElse strTempTabName = "Report7") Then
                        GetBuiltinReportTitleFromName = "Domains"
                    Else
                        GetBuiltinReportTitleFromName = ""
                    End If
                    ' Only the first record is examined. The loop exists just to stop cleanly when
                    ' the recordset is empty.
                    Exit Do
                Loop
                Call CloseRecordset(objRS, True)
            End If
            Call CloseConnection(objDB)
        End If
    End Function
#End Region

#Region "Top part highlighting"
    Private Sub dtpStartTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartTime.ValueChanged
        ' Each schedule control rebuilds the same summary label through PrepareLabel, so the label
        ' follows whichever value was changed last.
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
    Private Sub tvwDomainReports_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwDomainReports.AfterSelect

    End Sub

    ''' <summary>
    ''' Resolves the names typed in txttoaddress through GetDisplayNames. Errors are logged, not
    ''' shown.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcheckname.Click
        Dim objdirectory As ActiveDirectory
        Try
            objdirectory = New ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", mGlob.CurrentPath("SELLETOErrorLog.Log", True))
            objdirectory.GetDisplayNames(txttoaddress)
        Catch ex As Exception
            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdCheckName_Click()")
        Finally
            objdirectory = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Splits the text on semicolons, looks up an e-mail address for each non-empty name, and
    ''' returns the distinct addresses in first-seen order. Entries are not trimmed, so "a; b" looks
    ''' up "a" and " b". On an error, the addresses collected so far are returned.
    ''' </summary>
    Public Function GetEmailAddress(ByVal displayname As String) As List(Of String)
        Dim objdirectory As ActiveDirectory
        Dim objemaillists As New List(Of String)
        Dim delimterWithSpace As String = ";"
        Dim names As String() = Nothing
        Dim displayname1 As String
        Dim EmailAddress As String
        Try
            objdirectory = New ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", mGlob.CurrentPath("SELLETOErrorLog.Log", True))
            ' With Option Strict Off the one-character string is passed as the separator ';', so
            ' only semicolons split names.
            names = displayname.Split(delimterWithSpace)
            For Each displayname1 In names
                If Not String.IsNullOrEmpty(displayname1) Then
                    EmailAddress = String.Empty
                    objdirectory.GetEMailAddressForADObjects(displayname1, EmailAddress)
                    If Not String.IsNullOrEmpty(EmailAddress) Then
                        ' Contains uses ordinary string equality, so addresses differing only in
                        ' letter case are both kept.
                        If Not objemaillists.Contains(EmailAddress) Then
                            objemaillists.Add(EmailAddress)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetEmailAddress")
        End Try
        Return objemaillists
    End Function
#End Region

End Class
