' Builds the built-in report choices for the export wizard and restores a saved task's selections
' from the temporary schedule database. FillComboWithReportCategories fills the category combo,
' storing each category ID as item data. GetCurrentReportCategoryID reads that ID back, and
' LoadBuiltinReportsEx uses an ID to build the report tree. LoadSelectedFoldersForReport and
' LoadSelectedServersForObjectEnum read saved folder and host rows through late-bound ADO objects.
' The caption and description methods map the shared iCurrentStep value and the two report-type
' flags to wizard text, so those must be set before they are called.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ARKManager70
Imports System.diagnostics
Imports System.IO
Imports System.text
Imports System.runtime.InteropServices

Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

#Region "Loading Built-in report"


    ''' <summary>
    ''' Reads every saved folder row for the report and shows each folder as a checked listview
    ''' item. The listview and colFolderInfo are both keyed by the lower-cased folder path, and they
    ''' are kept in step. A folder already in the collection gets its options passed to
    ''' SetFolderOptionsToSharedFolderInListview. An unknown folder gets a new item with an
    ''' include-subfolders column and a level column, plus a new SharedFolderInfo entry.
    ''' </summary>
    Private Sub LoadSelectedFoldersForReport(ByRef objListView As System.Windows.Forms.ListView, ByRef strReportID As String, ByRef colFolderInfo As VB.Collection)
        ' Errors do not stop this method. A missing collection key at the lookup below becomes a
        ' nonzero Err.Number instead of an exception, and that value is how an existing folder is
        ' told apart from a new one.
        On Error Resume Next

        Dim blnData As Boolean
        Dim objRs As Object
        Dim objConn As Object = Nothing
        objRs = Nothing

        Dim strSQL As String
        Dim strFolderPath As String
        Dim objListItem As System.Windows.Forms.ListViewItem
        Dim shIncludeSubFolders As Boolean
        Dim shSubFoldersLevel As Short
        Dim udtFolderInfo As SharedFolderInfo

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        '
        ' Lock the listview so not to flicker when updating it's display.
        '
        LockWindowUpdate(objListView.Handle.ToInt32)

        ' The connection and recordset are created late-bound, so their members are resolved only
        ' at run time.
        objConn = CreateObject("ADODB.Connection")

        strSQL = "Select * from [tblSharedFoldersList] where [ReportID] = " & Quotes(strReportID)

        If OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRs, strSQL, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then

                blnData = objRs.EOF
                Do While Not objRs.EOF

                    strFolderPath = objRs("Folder Path").Value

                    ' Cleared here so an error left over from an earlier step is not mistaken for
                    ' a missing key.
                    Err.Clear()
                    ' Item raises an error when the key is absent, and the handler at the top
                    ' swallows it, leaving Err.Number set.
                    udtFolderInfo = colFolderInfo.Item(LCase(strFolderPath))

                    If Err.Number = 0 Then

                        udtFolderInfo.IncludeSubFolders = objRs("Include subFolders").Value
                        udtFolderInfo.SubFolderLevel = objRs("Folder Level").Value


                        SetFolderOptionsToSharedFolderInListview(objListView.Items.Item(LCase(strFolderPath)), _
                                                                 strFolderPath, _
                                                                 objRs("Include subfolders").Value, _
                                                                 objRs("Folder Level").Value, _
                                                                 colFolderInfo)

                    Else
                        udtFolderInfo = New SharedFolderInfo
                        ' The key is the lower-cased path so later lookups by LCase find the item,
                        ' while the visible text keeps the path's original casing.
                        objListItem = objListView.Items.Add(LCase(strFolderPath), strFolderPath, "")

                        shIncludeSubFolders = objRs("Include subFolders").Value
                        udtFolderInfo.IncludeSubFolders = shIncludeSubFolders


                        shSubFoldersLevel = objRs("Folder Level").Value
                        udtFolderInfo.SharedFolderName = objRs("Folder Path").Value

                        ' Subitem 1 holds the include-subfolders flag, which becomes the text
                        ' "True" or "False" under Option Strict Off. It is overwritten if it
                        ' already exists and inserted otherwise.
                        If objListItem.SubItems.Count > 1 Then
                            objListItem.SubItems.Item(1).Text = shIncludeSubFolders
                        Else
                            objListItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, shIncludeSubFolders))
                        End If

                        ' The level column shows the number for a positive level, "All" for 0, and
                        ' "Not Applicable" when subfolders are excluded. For example, include True
                        ' with level 3 shows "3", and level 0 shows "All". A negative level
                        ' matches neither branch, so column 2 and SubFolderLevel are left unset.
                        If shIncludeSubFolders Then
                            If shSubFoldersLevel > 0 Then
                                If objListItem.SubItems.Count > 2 Then
                                    objListItem.SubItems.Item(2).Text = shSubFoldersLevel
                                Else
                                    objListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, shSubFoldersLevel))
                                End If
                                udtFolderInfo.SubFolderLevel = shSubFoldersLevel
                            ElseIf shSubFoldersLevel = 0 Then
                                If objListItem.SubItems.Count > 2 Then
                                    objListItem.SubItems.Item(2).Text = "All"
                                Else
                                    objListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "All"))
                                End If
                                udtFolderInfo.SubFolderLevel = 0
                            End If

                        Else
                            If objListItem.SubItems.Count > 2 Then
                                objListItem.SubItems.Item(2).Text = "Not Applicable"
                            Else
                                objListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
                            End If
                        End If

                        ' The entry is keyed by the path as stored in the row, not lower-cased.
                        ' Visual Basic Collection keys compare without regard to case, so the
                        ' LCase lookup above still finds it.
                        colFolderInfo.Add(udtFolderInfo, udtFolderInfo.SharedFolderName)

                    End If

                    Err.Clear()
                    ' Runs for both branches so every loaded folder ends up checked. If the key is
                    ' missing, the error is absorbed and the row is skipped for checking only.
                    objListView.Items.Item(LCase(strFolderPath)).Checked = True

                    objRs.MoveNext()
                Loop

                CloseRecordset(objRs, True)
            End If

            Call CloseConnection(objConn)
        End If

        ' Releases the window lock taken above. Because errors resume at the next line, this is
        ' still reached after a failed row.
        LockWindowUpdate(0)

        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "populating UI Components" '' Used Both When Loading Built-in Reports and Scheduled Reports
    ''' <summary>
    ''' Index 0 is always a placeholder with item data 0. Each category string from the Reports
    ''' object has the form "name;id" and is split at its first semicolon. For example,
    ''' "Permissions;5" shows as "Permissions" with item data 5. The argument is a list index, not a
    ''' category ID, so the default of 0 selects the placeholder.
    ''' </summary>
    Private Sub FillComboWithReportCategories(Optional ByVal iCurrentReportCategory As Short = 0)
        Dim astrReportsId() As String
        Dim iCurrentIndex As Short
        Dim oItem As VB6.ListBoxItem
        Dim strParse As String
        Dim iID As Short

        Dim objReportsClass As Object 'clsReports

        objReportsClass = New ARKManager70.Reports
        objReportsClass.GObj_DataHandler = GObj_DataHandler

        cboReportCategory.Items.Clear()

        oItem = New VB6.ListBoxItem("-- Select a report category --", 0)
        cboReportCategory.Items.Add(oItem)

        ' CopyArray gives the method its own array to index from 0 to UBound.
        astrReportsId = VB6.CopyArray(objReportsClass.GetDisplayNameOfReportCategories)

        For iCurrentIndex = 0 To UBound(astrReportsId)
            strParse = Mid(astrReportsId(iCurrentIndex), 1, InStr(astrReportsId(iCurrentIndex), ";") - 1)
            iID = CShort(Mid(astrReportsId(iCurrentIndex), InStr(astrReportsId(iCurrentIndex), ";") + 1))
            oItem = New VB6.ListBoxItem(strParse, iID)
            cboReportCategory.Items.Add(oItem)
        Next iCurrentIndex
        If cboReportCategory.Items.Count > 0 Then
            cboReportCategory.SelectedIndex = iCurrentReportCategory
        End If

        objReportsClass = Nothing

        astrReportsId = Nothing
    End Sub


    ''' <summary>
    ''' Rebuilds tvwReports for one category. Permissions reports get their group names from the
    ''' Reports object, and other categories use a single name. For each name, an optional root node
    ''' is added, then one child per "name;title" string from GetReportTitles. The child's key is
    ''' the part after the semicolon, its text is the part before it, and its Tag holds the
    ''' description looked up by that key.
    ''' </summary>
    Private Sub LoadBuiltinReportsEx(ByRef iCategoryId As Short, _
                                     Optional ByVal blnWithRootNode As Boolean = True, _
                                     Optional ByVal strNodeImage As String = "unchecked")

        Dim shCurIndex As Short ' Load Categories
        Dim shCurReport As Short ' Load Reports
        Dim udtTvwItem As System.Windows.Forms.TreeNode = Nothing
        Dim udtTvwChildItem As System.Windows.Forms.TreeNode = Nothing
        Dim arrReportID() As String = Nothing
        Dim strReportName As String
        Dim strReportTitle As String
        Dim arrReport() As String = Nothing

        Dim objReportsClass As Object 'clsReports


        tvwReports.Nodes.Clear()

        ' Tree lines and plus/minus buttons are switched on only when there is a root node.
        ' Otherwise the tree's existing settings are left unchanged.
        If blnWithRootNode Then
            tvwReports.ShowRootLines = True
            tvwReports.ShowLines = True
            tvwReports.ShowPlusMinus = True
            tvwReports.Indent = 20
        Else


        End If

        objReportsClass = New ARKManager70.Reports
        objReportsClass.GObj_DataHandler = GObj_DataHandler

        ' Only the permissions category can produce several group names. Any other category gets a
        ' one-element array holding the selected built-in report name, or the title from
        ' GetBuiltinReportTitleFromName when no name is selected.
        If iCategoryId = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
            arrReportID = objReportsClass.GetReportCategoryNamesForID(iCategoryId)
        Else
            If Not ISEmpty(strSelectedBuiltinReportName) Then
                ReDim arrReportID(0)
                arrReportID(0) = strSelectedBuiltinReportName
            Else
                ReDim arrReportID(0)
                arrReportID(0) = GetBuiltinReportTitleFromName()
            End If
        End If

        For shCurIndex = 0 To UBound(arrReportID)
            If blnWithRootNode Then udtTvwItem = tvwReports.Nodes.Add(arrReportID(shCurIndex), arrReportID(shCurIndex), strNodeImage, strNodeImage)

            ' GetReportTitles takes no arguments, so the tab string and the selected report name
            ' are assigned before each call. SelectedBuiltinReportName receives the first name,
            ' not the one for the current pass.
            GObj_DataHandler.GStr_Tab = "Reports-" & arrReportID(shCurIndex)
            SelectedBuiltinReportName = arrReportID(0)
            arrReport = VB6.CopyArray(objReportsClass.GetReportTitles)

            For shCurReport = 0 To UBound(arrReport)
                strReportName = Mid(arrReport(shCurReport), 1, InStr(arrReport(shCurReport), ";") - 1)
                strReportTitle = Mid(arrReport(shCurReport), InStr(arrReport(shCurReport), ";") + 1)
                If blnWithRootNode Then
                    If Not (strNodeImage = "unchecked") Then
                        udtTvwChildItem = udtTvwItem.Nodes.Add(strReportTitle, strReportName, strNodeImage, strNodeImage)
                    Else
                        udtTvwChildItem = udtTvwItem.Nodes.Add(strReportTitle, strReportName, strNodeImage, strNodeImage)
                    End If
                Else
                    ' Without a root node, the report nodes go straight into the tree's top level.
                    udtTvwChildItem = tvwReports.Nodes.Add(strReportTitle, strReportName, strNodeImage, strNodeImage)
                End If
                udtTvwChildItem.Tag = objReportsClass.GetReportDescription(strReportTitle)
            Next shCurReport

            ' Without a root node, udtTvwItem stays Nothing and no node is expanded.
            If Not udtTvwItem Is Nothing Then udtTvwItem.Expand()
        Next shCurIndex

        If tvwReports.Nodes.Count > 0 Then
            tvwReports.Nodes.Item(0).EnsureVisible()
            tvwReports.Refresh()
            ' For permissions reports, the first node is selected and the click handler is called
            ' directly with synthetic arguments, so the dependent controls update as if the user
            ' had clicked it.
            If iCategoryId = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
                tvwReports.SelectedNode = tvwReports.Nodes(0)
                tvwReports_NodeClick(tvwReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwReports.SelectedNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0))
            End If
        End If

        objReportsClass = Nothing

        Erase arrReport

        Erase arrReportID
    End Sub


    ''' <summary>
    ''' Returns the item data of the selected combo entry as a category. If nothing is selected, the
    ''' function's default of 0 is returned, which is also the placeholder's item data.
    ''' </summary>
    Private Function GetCurrentReportCategoryID() As BuiltinReportCategoryEnum ' frmArchiveExport.BuiltinReportCategoryEnum
        If cboReportCategory.Items.Count > 0 AndAlso cboReportCategory.SelectedIndex >= 0 Then
            GetCurrentReportCategoryID = CType(VB6.GetItemData(cboReportCategory, cboReportCategory.SelectedIndex), BuiltinReportCategoryEnum)
        End If

    End Function
#End Region


    ''' <summary>
    ''' Each step's caption depends on the report type. Users-list reports run server, accounts,
    ''' folders, export options, schedule, then summary across steps 2 to 7. Share-list reports run
    ''' folders, export options, schedule, then summary across steps 2 to 5. When neither flag is
    ''' set, lblAction keeps its previous text for steps 2 to 7.
    ''' </summary>
    Private Sub SetActionCaptionForPermissionsBuiltinReport()

        If iCurrentStep = CurrentWizardStep.Step0_CategoryReportSelection Then
            lblAction.Text = vbNullString
            lblDescription.Text = vbNullString
            lblInfo.Text = STEP_SELECT_REPORTTYPE

        ElseIf iCurrentStep = CurrentWizardStep.Step1_ReportSelection Then
            lblAction.Text = STEP_SELECT_REPORT

        ElseIf iCurrentStep = CurrentWizardStep.Step2_ReportOptions Then
            If blnUsersListSelectionReportSelected Then
                lblAction.Text = STEP_SELECT_SERVER
            Else
                If blnShareListSelectionReportSelected Then
                    lblAction.Text = STEP_SELECT_FOLDERS
                End If
            End If

        ElseIf iCurrentStep = CurrentWizardStep.Step3_SelFolderBrowsing Then
            If blnUsersListSelectionReportSelected Then
                lblAction.Text = STEP_SELECT_ACCOUNTS
            Else
                If blnShareListSelectionReportSelected Then
                    lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
                End If
            End If
        ElseIf iCurrentStep = CurrentWizardStep.Step4_SelSmartHostList_VolumeList Then
            If blnUsersListSelectionReportSelected Then
                lblAction.Text = STEP_SELECT_FOLDERS
            Else
                If blnShareListSelectionReportSelected Then
                    lblAction.Text = STEP_SPECIFY_SCHEDULE
                End If
            End If
        ElseIf iCurrentStep = CurrentWizardStep.Step5_ReportPageInfo Then
            If blnUsersListSelectionReportSelected Then
                lblAction.Text = STEP_SPECIFY_EXPORTOPTIONS
            Else
                If blnShareListSelectionReportSelected Then
                    lblAction.Text = STEP_TASK_SUMMARY

                End If
            End If

        ElseIf iCurrentStep = CurrentWizardStep.Step6_EmailSummary_Schedule Then
            If blnUsersListSelectionReportSelected Then
                lblAction.Text = STEP_SPECIFY_SCHEDULE
            End If
        ElseIf iCurrentStep = CurrentWizardStep.Step7_TaskSummary Then
            If blnUsersListSelectionReportSelected Then
                lblAction.Text = STEP_TASK_SUMMARY
            End If
        End If

        ' Places lblAction 10 twips to the right of lblInfo by working in twips and converting
        ' back to pixels. For example, at 15 twips per pixel, a left of 8 and a width of 100 give
        ' 120 + 1500 + 10 = 1630 twips, about 108.7 pixels, stored as 109.
        lblAction.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo.Left) + VB6.PixelsToTwipsX(lblInfo.Width) + 10)
    End Sub

    ''' <summary>
    ''' Mirrors the step order of the caption method for lblDescription. Step 0 is not handled here
    ''' because the caption method already clears the description at that step.
    ''' </summary>
    Private Sub SetDescriptionForPermissionsBuiltinReport()

        If iCurrentStep = CurrentWizardStep.Step1_ReportSelection Then
            ' Step 1 shows selection guidance when a task is being created and edit text in any
            ' other mode.
            If gTaskSettings.Mode = "Create" Then
                lblDescription.Text = DESC_SELECT_PERMISSION_REPORT & Space(1) & DESC_SELECT_ONE_REPORT
            Else
                lblDescription.Text = DESC_EDIT_PERMISSIONS_REPORT_TASK
            End If

        ElseIf iCurrentStep = CurrentWizardStep.Step2_ReportOptions Then
            If blnUsersListSelectionReportSelected Then
                lblDescription.Text = DESC_SELECT_SERVER_FOR_USER_LIST

            Else

                If blnShareListSelectionReportSelected Then
                    lblDescription.Text = DESC_SELECT_FOLDERS
                End If
            End If

        ElseIf iCurrentStep = CurrentWizardStep.Step3_SelFolderBrowsing Then
            If blnUsersListSelectionReportSelected Then
                lblDescription.Text = DESC_SELECT_ACCOUNTS

            Else
                If blnShareListSelectionReportSelected Then
                    lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
                End If
            End If

        ElseIf iCurrentStep = CurrentWizardStep.Step4_SelSmartHostList_VolumeList Then
            If blnUsersListSelectionReportSelected Then
                lblDescription.Text = DESC_SELECT_FOLDERS
            Else
                If blnShareListSelectionReportSelected Then
                    lblDescription.Text = DESC_SPECIFY_SCHEDULE
                End If
            End If
        ElseIf iCurrentStep = CurrentWizardStep.Step5_ReportPageInfo Then
            If blnUsersListSelectionReportSelected Then
                lblDescription.Text = DESC_SPECIFY_EXPORTOPTIONS
            Else
                If blnShareListSelectionReportSelected Then
                    lblDescription.Text = DESC_TASK_SUMMARY
                End If
            End If

        ElseIf iCurrentStep = CurrentWizardStep.Step6_EmailSummary_Schedule Then
            If blnUsersListSelectionReportSelected Then
                lblDescription.Text = DESC_SPECIFY_SCHEDULE
            End If
        ElseIf iCurrentStep = CurrentWizardStep.Step7_TaskSummary Then
            If blnUsersListSelectionReportSelected Then
                lblDescription.Text = DESC_TASK_SUMMARY
            End If
        End If


    End Sub

#Region "Get last selected servers for Object Enumeration"

    '
    ' Echo : to load selected sever for current selected report for a particular object type
    ' into the given text box
    '
    Private Sub LoadSelectedServersForObjectEnum(ByRef objTextBox As Object, _
                                                ByRef strReportName As String, _
                                                ByRef strEnumObjectType As String)
        Dim blnData As Boolean
        Dim objConn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strHostName As String = String.Empty
        Dim strSQL As String
        Dim iIndex As Short

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        LockWindowUpdate(objTextBox.Handle.ToInt32)
        objConn = CreateObject("ADODB.Connection")
        ' The query keeps only hosts saved for this report name and enumeration object type.
        strSQL = "Select * from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " And [Enum Object Type] = " & Quotes(strEnumObjectType)

        objTextBox.Text = ""


        If OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRs, strSQL, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                blnData = objRs.EOF
                ' Each row overwrites the text box, so only the last host read stays visible.
                ' Anything up to and including the first backslash is dropped, so "DOMAIN\SRV01"
                ' becomes "SRV01".
                While Not objRs.EOF
                    strHostName = objRs("Host Name").Value
                    iIndex = InStr(strHostName, "\")
                    If Not (iIndex = 0) Then
                        strHostName = Mid(strHostName, iIndex + 1)
                    End If
                    objTextBox.Text = strHostName
                    objRs.MoveNext()
                End While
                CloseRecordset(objRs, True)
            End If
            Call CloseConnection(objConn)
        End If

        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' Starts from True and returns False only when the connection opens, the recordset's state is
    ''' nonzero, and the count is 0. A failure to open the database therefore still reports a host
    ''' as assigned.
    ''' </summary>
    Private Function IsHostAssignedForPermissionsReports(ByRef strReportName As String, ByRef strEnumObjectType As String) As Boolean
        Dim objRs As Object
        Dim objConn As Object
        Dim strSQL As String

        Cursor.Current = Cursors.WaitCursor

        objRs = Nothing
        objConn = Nothing
        IsHostAssignedForPermissionsReports = True

        objConn = CreateObject("ADODB.Connection")

        If OpenConnection(objConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            objRs = CreateObject("ADODB.Recordset")
            strSQL = "Select count(*) as FldCount from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strReportName) & " And [Enum Object Type] = " & Quotes(strEnumObjectType)
            ' Execute returns a new recordset that replaces the one created just above, holding a
            ' single row with the count in FldCount.
            objRs = objConn.Execute(strSQL)
            ' A nonzero state is taken as True, so the count is read only from an open recordset.
            If objRs.state Then
                If objRs("FldCount").Value = 0 Then
                    IsHostAssignedForPermissionsReports = False
                End If
            End If

            Call CloseConnection(objConn)
        End If
        Cursor.Current = Cursors.Default
    End Function

End Class
