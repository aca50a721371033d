' Shows, in a read-only grid, the inputs chosen for one report: its servers and domains, its
' shared folders, or its user and group accounts, depending on gCurrentAction. The caller fills
' the public fields before showing the form. Load sets the caption and layout from them, and the
' first Activated event picks the schedule database and runs the matching loader. Each loader
' opens an ADODB connection and recordset, appends one grid row per record and closes both. When a
' scan profile supplies the hosts, a single row holds a link cell that previews that profile when
' clicked.
Option Strict Off
Option Explicit On
Imports SELLETO.mGlob
Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmReportHosts
    Inherits System.Windows.Forms.Form
    Const MODULE_NAME As String = "frmReportHosts"

    Const MAX_COLS As Short = 2
    Const WIDTH_OFFSET As Short = 250
    ''' <summary>
    ''' Tab-separated column headers; SetGridProperties splits them on vbTab, so this names two
    ''' columns.
    ''' </summary>
    Const DEFAULT_HEADER As String = "Domain Name" & vbTab & "Server Name"
    'Local Variables
    Public gstrReportTitle As String
    ''' <summary>
    ''' Load and Activated read these fields, so the caller must set them before the form is shown.
    ''' </summary>
    Public gstrReportID As String
    Public gstrTaskName As String
    Public gTaskType As TaskTypeEnum
    Public gblnIsForSchdule As Boolean 'Whether the function is called from schedule manager
    Public gCurrentAction As ReportInfo.PowerExportActionEnum 'indicates the current option

    ''' <summary>
    ''' Set in Activated only for builtin tasks; LoadHostsForReport reads it to drop the server
    ''' column.
    ''' </summary>
    Dim blnOnlyDomainReport As Boolean
    ''' <summary>
    ''' Makes Activated load data only once, because the event fires every time the form regains
    ''' focus.
    ''' </summary>
    Dim blnFormActivated As Boolean
    Dim PermReportObjectType As ObjectTypeEnum
    ''' <summary>
    ''' Height of the title bar and borders in twips: outer form height minus client height. Used to
    ''' size the form so it ends just below the Close button.
    ''' </summary>
    Dim lngTitleBarHeight As Integer

    Const HYPERLINK_COL_WIDTH As Short = 1750
    ''' <summary>
    ''' Index of the grid column whose cells act as links; -1 means no column matches, so clicks and
    ''' hand cursors stay off.
    ''' </summary>
    Dim miHyperlinkColIndex As Short


    ''' <summary>
    ''' Blue, underlined text marks a cell as a link. It is styled only when the given row and
    ''' column are the grid's last; earlier cells return unchanged.
    ''' </summary>
    Private Sub SetAsHyperlinkColumn(ByVal iRowIndex As Short, ByVal iColIndex As Short)
        If flxHosts.RowCount - 1 > iRowIndex Then Exit Sub
        If flxHosts.ColumnCount - 1 > iColIndex Then Exit Sub
        Dim iCol As Short
        iCol = flxHosts.ColumnCount - 1
        flxHosts.Rows(iRowIndex).Cells(iColIndex).Style.ForeColor = Color.Blue
        flxHosts.Rows(iRowIndex).Cells(iColIndex).Style.Font = New Font(Me.DefaultFont, FontStyle.Underline)
    End Sub


    ''' <summary>
    ''' Asks which host input option the report uses, then fills the grid from either the schedule's
    ''' host list or the applied scan profile. Errors are logged and not raised again.
    ''' </summary>
    Private Sub PrepareLoadHostsForReport(ByRef strDBName As String, ByRef strTaskName As String, ByRef blnForSchedule As Boolean, ByRef strReportID As String, ByRef blnOnlyDomainReport As Boolean)

        On Error GoTo ErrHandler

        'Load the Host list if conditions match

        'Get the host list for the given report and task
        Dim iRetValue As Short 'This Variable holds the function return value
        Dim strProfileName As String
        Dim ProfileType As ScanProfileTypeEnum
        strProfileName = ""

        ' Schedule reports are not tied to a task, so no task name is passed.
        If blnForSchedule = True Then
            iRetValue = GetReportHostInputOption(strReportID, Nothing, blnForSchedule, strProfileName, ProfileType)
        Else
            iRetValue = GetReportHostInputOption(strReportID, strTaskName, blnForSchedule, strProfileName, ProfileType)
        End If

        ' Any other option value leaves the grid as Load set it, with no columns.
        Select Case iRetValue
            Case ReportHostInputOptionEnum.HostInputOptionFromNetwork 'Default option
                Call SetGridProperties(True)
                Call LoadHostsForReport(strDBName, strTaskName, strReportID, blnOnlyDomainReport)

            Case ReportHostInputOptionEnum.HostInputOptionFromScanProfile

                Call LoadAppliedScanProfileForReport(strReportID, strProfileName, ProfileType)

        End Select

        Exit Sub

ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareLoadHostsForReport")
    End Sub

    ''' <summary>
    ''' Rebuilds the grid as two columns and adds one row: the profile name and a link cell.
    ''' Clicking that cell previews the profile named in column 0.
    ''' </summary>
    Private Sub LoadAppliedScanProfileForReport(ByRef strReportName As String, ByRef strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum)
        On Error GoTo ErrHandler
        'Empty the grid
        Call SetGridProperties(True, "Applied Scan Profile" & vbTab & "Servers/Domains", 2)

        flxHosts.RowCount = flxHosts.RowCount + 1
        flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = strProfileName
        flxHosts.Rows(flxHosts.RowCount - 1).Cells(1).Value = "Click here to preview"
        Call SetAsHyperlinkColumn(flxHosts.RowCount - 1, flxHosts.ColumnCount - 1)
        ' Recorded after the row exists so CellContentClick and CellMouseMove treat column 1 as
        ' the link column.
        miHyperlinkColIndex = flxHosts.ColumnCount - 1

        Exit Sub
ErrHandler:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadAppliedScanProfileForReport")
    End Sub

    ''' <summary>
    ''' Reads the report's source entries from tblSchedules and adds grid rows. An entry with a
    ''' backslash gives one domain and server row. An entry without one is a domain, which expands
    ''' to its listed hosts or to "All Servers" depending on task type and report. Afterwards the
    ''' server column is dropped if no server rows were found.
    ''' </summary>
    Private Sub LoadHostsForReport(ByRef strDBName As String, ByRef strTaskName As String, ByRef strReportName As String, ByRef blnDomainReport As Boolean)

        Dim strSQL As String
        Dim strDomainName As String
        Dim iRetValue As Short 'This Variable holds the function return value
        Dim varReportNameBlocks As String
        Dim strReportSuffix As String
        Dim varDB As Object
        Dim varRS As Object
        Dim varRS2 As Object
        Dim iCols As Short
        Dim strServerName As String
        Dim blnServersExists As Boolean

        varDB = Nothing
        varRS = Nothing

        On Error GoTo ErrHandler

        ' Stops the form repainting while rows are added; every exit path releases the lock with
        ' LockWindowUpdate(0).
        Call LockWindowUpdate(Me.Handle.ToInt32)

        ' varRS holds the connection and varDB the recordset.
        varRS = CreateObject("ADODB.Connection")
        'Frame the query to get the Host for each of the report related to current task
        If gblnIsForSchdule Then
            ' Filters by the gblnIsForSchdule field, not by a parameter. Outside a schedule the
            ' task name narrows the rows too.
            strSQL = "Select [Src Name],[RLevel], [STab] from [tblSchedules] where [STab] = " & Quotes(strReportName)
        Else
            strSQL = "Select [Src Name],[RLevel], [STab] from [tblSchedules] where TaskName=" & Quotes(strTaskName) & " and [STab] = " & Quotes(strReportName)
        End If

        If OpenConnection(varRS, strDBName) = True Then
            varDB = CreateObject("ADODB.Recordset")
            If OpenRecordSet(varDB, strSQL, varRS, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                Do While Not varDB.EOF
                    ' Example: "xDOM\HOST" has its backslash at 5, so domain = Mid(s, 2, 3) =
                    ' "DOM" and server = "HOST". The first character is always skipped.
                    If InStr(varDB("Src Name").value, "\") <> 0 Then
                        strDomainName = Mid(varDB("Src Name").value, 2, InStr(varDB("Src Name").value, "\") - 2)
                        strServerName = Mid(varDB("Src Name").value, InStr(varDB("Src Name").value, "\") + 1)
                        blnServersExists = True
                        flxHosts.RowCount = flxHosts.RowCount + 1
                        flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = strDomainName
                        flxHosts.Rows(flxHosts.RowCount - 1).Cells(1).Value = strServerName
                    Else
                        ' No backslash means the entry names a whole domain.
                        strDomainName = varDB("Src Name").value

                        If gTaskType = TaskTypeEnum.TaskTypeStandard Then
                            ' Splits the report name at its first "-". For "OSInfos-Summary", the
                            ' prefix is "OSInfos". A name without "-" gives Mid a negative length,
                            ' which raises an error and goes to ErrHandler.
                            varReportNameBlocks = Mid(strReportName, 1, InStr(strReportName, "-") - 1)
                            strReportSuffix = Mid(strReportName, InStr(strReportName, "-") + 1)

                            ' Only these domain-level reports look up the domain's scan option.
                            ' Other standard reports add the domain alone and leave the server
                            ' cell empty.
                            If LCase(strReportName) = "domains-summary" Or LCase(strReportName) = "domains-shares" Or LCase(strReportName) = "domains-applications" Or LCase(varReportNameBlocks) = LCase("NetworkConfigurations") Or LCase(varReportNameBlocks) = LCase("OSInfos") Or LCase(varReportNameBlocks) = LCase("PrinterInfos") Or LCase(varReportNameBlocks) = LCase("HardwareInfos") Or LCase(varReportNameBlocks) = LCase("IEConfigurations") Or LCase(varReportNameBlocks) = LCase("DisplayConfigurations") Or LCase(varReportNameBlocks) = LCase("ComputerStatusInfos") Then

                                If gblnIsForSchdule = True Then
                                    iRetValue = GetDomainScanOption(strDomainName, strReportName, "", gblnIsForSchdule)
                                Else
                                    iRetValue = GetDomainScanOption(strDomainName, strReportName, strTaskName, gblnIsForSchdule)
                                End If

                                ' An option of 0 means "Do not scan server(s)", so the domain
                                ' shows as covering all servers.
                                If iRetValue = 0 Then 'For 'Do not scan server(s)'
                                    flxHosts.RowCount = flxHosts.RowCount + 1
                                    flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = strDomainName
                                    flxHosts.Rows(flxHosts.RowCount - 1).Cells(1).Value = "All Servers"
                                Else 'For NSM or Scan profiles get the Server names from their table
                                    ' Set before the host query, so the server column stays even
                                    ' when the query returns no rows.
                                    blnServersExists = True
                                    If gblnIsForSchdule = True Then
                                        strSQL = "Select * from tblDomainSummaryHostsList where [Domain Name] = " & Quotes(strDomainName)
                                    Else
                                        strSQL = "Select * from tblDomainSummaryHostsList where [Domain Name] = " & Quotes(strDomainName) & " and [TaskName]=" & Quotes(strTaskName)
                                    End If

                                    varRS2 = CreateObject("ADODB.Recordset")
                                    ' Uses the same connection as the outer recordset. A schedule
                                    ' query filters by domain only, a task query by domain and
                                    ' task.
                                    If OpenRecordSet(varRS2, strSQL, varRS, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then 'If data exists in the table
                                        Do While Not varRS2.EOF
                                            strDomainName = varRS2("Domain Name").value
                                            strServerName = varRS2("Host Name").value
                                            flxHosts.RowCount = flxHosts.RowCount + 1
                                            flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = strDomainName
                                            flxHosts.Rows(flxHosts.RowCount - 1).Cells(1).Value = strServerName
                                            varRS2.MoveNext()
                                        Loop
                                        Call CloseRecordset(varRS2, True)
                                    End If

                                End If
                            Else
                                flxHosts.RowCount = flxHosts.RowCount + 1
                                flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = strDomainName
                            End If
                        Else
                            ' Tasks that are not standard list each domain as covering all
                            ' servers.
                            flxHosts.RowCount = flxHosts.RowCount + 1
                            flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = strDomainName
                            flxHosts.Rows(flxHosts.RowCount - 1).Cells(1).Value = "All Servers"
                        End If
                    End If
                    varDB.MoveNext()
                Loop
                Call CloseRecordset(varDB, True)
            End If 'OpenRecordset
            Call CloseConnection(varRS)
        End If ' OpenConnection


        ' Keeps two columns unless the report is domain-only (builtin tasks) or no server rows
        ' were added (standard tasks). Then column 1 is removed along with any values already
        ' written to it.
        iCols = 2

        If gTaskType = TaskTypeEnum.TaskTypeBuiltin Then
            If blnOnlyDomainReport = True Then
                iCols = 1
            End If
        ElseIf gTaskType = TaskTypeEnum.TaskTypeStandard Then
            If blnServersExists = False Then
                iCols = 1
            End If
        End If

        ' blnResetGrid is False, so only the column count changes and the headers set earlier
        ' stay.
        Call SetGridProperties(False, DEFAULT_HEADER, iCols)


        Call LockWindowUpdate(0)
        Exit Sub

ErrHandler:
        ' The error is logged, then Resume clears it and the cleanup closes every object while
        ' ignoring further errors. This includes ones never opened and releases the window lock.
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadHostsForReport")
        Resume ErrCleanup
ErrCleanup:
        On Error Resume Next
        Call CloseRecordset(varRS2, True)
        Call CloseRecordset(varDB, True)
        Call CloseConnection(varRS)
        Call LockWindowUpdate(0)
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs once per form instance because of blnFormActivated. It loads the grid for the current
    ''' action with a wait cursor.
    ''' </summary>
    Private Sub frmReportHosts_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Dim strDBName As String
        Dim blnIsPermissionReport As Boolean
        If blnFormActivated = True Then Exit Sub 'If the form is already loaded then exit from the function
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor 'To change the cursor to hour glass
        blnFormActivated = True
        Me.Refresh()

        ' Builtin reports ask the Reports object whether the report is domain-only. That object
        ' uses the shared data handler, whose GStr_Tab is set to this report first.
        If gTaskType = TaskTypeEnum.TaskTypeBuiltin Then
            Dim objReports As Object 'as ARKManager70.Reports
            objReports = New ARKManager70.Reports
            objReports.GObj_DataHandler = mMain.GObj_DataHandler
            mMain.GObj_DataHandler.GStr_Tab = gstrReportID

            blnOnlyDomainReport = objReports.IsOnlyDomainReport(gstrReportID) 'This will be true for user profile report or service profile report or domain report
            objReports = Nothing
        End If

        ' Schedule reports read from the TempScheduleInfo database, task reports from Schedule.
        If gblnIsForSchdule = True Then
            strDBName = mMain.GObj_DataHandler.DBName("TempScheduleInfo")
        Else
            strDBName = mMain.GObj_DataHandler.DBName("Schedule")
        End If

        If gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionDefaultHostSelection Then
            PrepareLoadHostsForReport(strDBName, gstrTaskName, gblnIsForSchdule, gstrReportID, blnOnlyDomainReport)
        ElseIf gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection Then
            Call LoadSharedFoldersForReportFromDB(strDBName, gstrTaskName, gstrReportID)
            'For the builtin folder permissions report this option is applicable
            Call GetFolderPermBuiltinReportLevelOptions(strDBName, gstrReportID, blnIsPermissionReport, "")
            ' The box shows whether the folder-permissions report hides identical permissions.
            ' Load keeps it disabled, so it is display only.
            chkHideIdenticalPermissions.CheckState = IIf(blnIsPermissionReport, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        ElseIf gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection Then
            Call LoadUserAndGroupAccountsForReportFromDB(strDBName, gstrTaskName, gstrReportID)
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default 'Changes the cursor to normal


    End Sub


    ''' <summary>
    ''' Sets the caption for the current action and resizes the form. By default the Close button
    ''' moves up to the hidden check box's place. Shared-folder reports show the box and its label
    ''' and move the button 200 twips below them.
    ''' </summary>
    Private Sub frmReportHosts_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Converted to twips so it can be added to control positions, which are also measured in
        ' twips here.
        lngTitleBarHeight = PixelsToTwipsY(Me.Height) - PixelsToTwipsY(Me.ClientRectangle.Height)
        chkHideIdenticalPermissions.CheckState = System.Windows.Forms.CheckState.Unchecked

        cmdClose.Top = chkHideIdenticalPermissions.Top
        ' The form ends 60 twips below the Close button, plus the title bar.
        Me.Height = TwipsToPixelsY(PixelsToTwipsY(cmdClose.Top) + PixelsToTwipsY(cmdClose.Height) + lngTitleBarHeight + 60)

        chkHideIdenticalPermissions.Visible = False
        lblHideIdenticalPerm.Visible = False
        ' The check box is disabled in every case.
        chkHideIdenticalPermissions.Enabled = False

        chkHideIdenticalPermissions.Image = mdiARK.img16by16.Images("checked")

        If gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionDefaultHostSelection Then
            Me.Text = "Selected Servers/Domains"
        ElseIf gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection Then
            Me.Text = "Selected shared folders"
            ' The label text depends on whether the permissions report covers folders or files.
            ' Other object types keep the designer text.
            PermReportObjectType = GetPermReportObjectTypeForID(gstrReportID)
            If PermReportObjectType = ObjectTypeEnum.ObjectTypeFolders Then
                lblHideIdenticalPerm.Text = "&Do not display folders that have the same permissions as the parent folder"
            ElseIf PermReportObjectType = ObjectTypeEnum.ObjectTypeFiles Then
                lblHideIdenticalPerm.Text = "&Do not display files that have the same permissions as the parent folder"
            End If
            chkHideIdenticalPermissions.Visible = True
            lblHideIdenticalPerm.Visible = True
            cmdClose.Top = TwipsToPixelsY(PixelsToTwipsY(chkHideIdenticalPermissions.Top) + PixelsToTwipsY(chkHideIdenticalPermissions.Height) + 200)
            Me.Height = TwipsToPixelsY(PixelsToTwipsY(cmdClose.Top) + PixelsToTwipsY(cmdClose.Height) + lngTitleBarHeight + 60)
        ElseIf gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection Then
            Me.Text = "Selected user/group accounts"
        End If

        ' Cleared here so the first Activated event runs the load.
        blnFormActivated = False
        blnOnlyDomainReport = False
        txtReporName.Text = gstrReportTitle
        ' An empty grid until a loader sets its columns.
        flxHosts.ColumnCount = 0
        miHyperlinkColIndex = -1
    End Sub

    ''' <summary>
    ''' Sets the column count. With blnResetGrid it also turns on text wrapping and names columns
    ''' from the tab-separated header. Example: DEFAULT_HEADER with 2 columns gives "Domain Name"
    ''' and "Server Name". A header with more parts than columns fails on Columns(i). Columns beyond
    ''' the header keep their default titles.
    ''' </summary>
    Private Sub SetGridProperties(ByRef blnResetGrid As Boolean, Optional ByRef strGridHeader As String = DEFAULT_HEADER, Optional ByRef iNumCols As Short = 2)
        With flxHosts
            .ColumnCount = iNumCols
            If blnResetGrid Then
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                Dim i As Short
                Dim a_strHeaders() As String
                a_strHeaders = strGridHeader.Split(vbTab)
                For i = 0 To a_strHeaders.GetLength(0) - 1
                    .Columns(i).HeaderText = a_strHeaders(i)
                Next i
                a_strHeaders = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills one column with accounts from tblAccountsList for this report. The task filter is
    ''' added only when the task name is not blank, as for schedules.
    ''' </summary>
    Private Sub LoadUserAndGroupAccountsForReportFromDB(ByRef strDBName As String, ByRef strTaskName As String, ByRef strReportID As String)
        Dim strSQL As String
        Dim db As Object
        db = Nothing
        Dim varRS As Object
        varRS = Nothing

        Call SetGridProperties(True, "Account Name", 1)
        Call LockWindowUpdate(Me.Handle.ToInt32)
        If Len(Trim(strTaskName)) <> 0 Then
            strSQL = "Select [Account Name] from [tblAccountsList] where [TaskName] = " & Quotes(strTaskName) & " And [ReportID] = " & Quotes(strReportID)
        Else
            strSQL = "Select [Account Name] from [tblAccountsList] where [ReportID] = " & Quotes(strReportID)
        End If
        varRS = CreateObject("ADODB.Connection")
        If OpenConnection(varRS, strDBName) = True Then
            db = CreateObject("ADODB.Recordset")
            If OpenRecordSet(db, strSQL, varRS, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                Do While Not db.EOF
                    flxHosts.RowCount = flxHosts.RowCount + 1
                    flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = db("Account Name").Value
                    db.MoveNext()
                Loop
                Call CloseRecordset(db, True)
            End If
            Call CloseConnection(varRS)
        End If
        Call LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' Fills three columns from tblSharedFoldersList: the path, whether sub-folders are included,
    ''' and the folder level.
    ''' </summary>
    Private Sub LoadSharedFoldersForReportFromDB(ByRef strDBName As String, ByRef strTaskName As String, ByRef strReportID As String)
        Dim strSQL As String
        Dim db As Object
        db = Nothing
        Dim varRS As Object
        varRS = Nothing

        Call SetGridProperties(True, "Folder Path" & vbTab & "Include sub-folders" & vbTab & "Folder level", 3)
        Call LockWindowUpdate(Me.Handle.ToInt32)
        ' A blank task name means a schedule, so only the report ID filters the rows.
        If Len(Trim(strTaskName)) <> 0 Then
            strSQL = "Select [Folder Path],[Folder Level], [Include subFolders] from [tblSharedFoldersList] where [TaskName] = " & Quotes(strTaskName) & " And [ReportID] = " & Quotes(strReportID)
        Else
            strSQL = "Select [Folder Path],[Folder Level], [Include subFolders] from [tblSharedFoldersList] where [ReportID] = " & Quotes(strReportID)
        End If
        varRS = CreateObject("ADODB.Connection")
        If OpenConnection(varRS, strDBName) = True Then
            db = CreateObject("ADODB.Recordset")
            If OpenRecordSet(db, strSQL, varRS, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                Do While Not db.EOF
                    flxHosts.RowCount = flxHosts.RowCount + 1
                    ' After the loop, lblCaption holds the last folder path, at the width of
                    ' column 0.
                    lblCaption.Height = 15
                    lblCaption.Width = flxHosts.Columns(0).Width
                    lblCaption.Text = db("Folder Path").Value
                    flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = db("Folder Path").Value
                    flxHosts.Rows(flxHosts.RowCount - 1).Cells(1).Value = db("Include subfolders").Value
                    ' The level applies only when sub-folders are included. Example: included with
                    ' level 2 shows 2, with level 0 shows "All", and excluded shows "Not
                    ' Applicable".
                    If db("Include Subfolders").Value = True Then
                        If db("Folder Level").Value <> 0 Then
                            flxHosts.Rows(flxHosts.RowCount - 1).Cells(2).Value = db("Folder Level").Value
                        Else
                            flxHosts.Rows(flxHosts.RowCount - 1).Cells(2).Value = "All"
                        End If
                    Else
                        flxHosts.Rows(flxHosts.RowCount - 1).Cells(2).Value = "Not Applicable"
                    End If

                    db.MoveNext()
                Loop
                Call CloseRecordset(db, True)
            End If
            Call CloseConnection(varRS)
        End If


        Call LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' Header clicks (row -1) and clicks outside the link column are ignored. A link click previews
    ''' the scan profile named, trimmed, in column 0 of the current row. Errors are skipped.
    ''' </summary>
    Private Sub flxHosts_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles flxHosts.CellContentClick
        On Error Resume Next
        If e.RowIndex = -1 Then Exit Sub
        Dim strProfileName As String

        If e.RowIndex > -1 Then
            If e.ColumnIndex = miHyperlinkColIndex Then 'If the column containing the hyperlinks is clicked
                strProfileName = Trim(flxHosts.CurrentRow.Cells(0).Value)
                Call PreviewScanProfile(strProfileName)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Resets the cursor on every move and shows a hand only over body cells of the link column.
    ''' miHyperlinkColIndex is -1 unless a scan profile is shown, so the hand never appears for
    ''' other reports.
    ''' </summary>
    Private Sub flxHosts_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles flxHosts.CellMouseMove
        On Error Resume Next
        Dim graph As System.Drawing.Graphics
        graph = flxHosts.CreateGraphics
        flxHosts.Cursor = Cursors.Default
        With flxHosts
            If e.RowIndex > -1 Then
                If e.ColumnIndex = miHyperlinkColIndex Then
                    flxHosts.Cursor = Cursors.Hand
                End If
            End If
        End With
        graph.Dispose()

    End Sub



End Class
