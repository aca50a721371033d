' Shows scheduled report tasks in a tree and a grid, and lets the user edit, delete or browse the
' output of each task. Tasks come from the tblScheduleMain table in the Schedule database and are
' checked against the job scheduler COM object. When the scheduler no longer knows a task, its
' rows are deleted. Selecting the root node shows one grid row per task; selecting a task node
' shows one row per report in that task. The report category and list-selection flags kept at form
' level are refreshed from the database before the task grid is built or the edit wizard runs, and
' the grid click and mouse-move handlers read them later. Activated loads the tree once and then
' the summary grid, so every other handler assumes the tree already holds its root node.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmSchedule
    Inherits System.Windows.Forms.Form

	Const MAX_RES_GRID_COLS As Short = 6
	''' <summary>
	''' Number of columns in the root-node summary grid; it matches the five headers that
	''' SetTaskGridProperties sets and the cells 0 to 4 that LoadTasksDetails fills.
	''' </summary>
	Const MAX_TASK_GRID_COLS As Short = 5
	Const WIDTH_OFFSET As Short = 250
    Const SCAN_OPTION_SEPARATOR As String = vbCrLf

    Dim mstr_CurSelDom As String
	Dim mstr_Mode As String
    ''' <summary>
    ''' Cleared in Load and set by the first Activated, so the tree and grid are loaded only once,
    ''' even though Activated fires every time the form regains focus.
    ''' </summary>
    Dim mb_FormActivated As Boolean
    Public mb_RefreshGrid As Boolean
	Public mb_RefreshTree As Boolean
    ''' <summary>
    ''' Set by FillTables for standard tasks. True when the task's temp schedule rows include the
    ''' Domains-Summary tab, which makes FillTables copy the domain summary host list and scan
    ''' option tables too.
    ''' </summary>
    Private mb_IsDomSummaryInTask As Boolean
    ''' <summary>
    ''' One instance is reused for every edit and every task view; Initialize is called before each
    ''' use to reset it.
    ''' </summary>
    Private mobjTaskDetails As ScheduledTask = New ScheduledTask
    Private mblnHasCustomData As Boolean
    ''' <summary>
    ''' Unknown for standard tasks; for built-in tasks it is read from the database. It decides the
    ''' task-grid column layout, which cells are links, and which selection dialog a link click
    ''' opens.
    ''' </summary>
    Private mScheduledReportsCategory As frmPowerExport.BuiltinReportCategoryEnum
    ''' <summary>
    ''' True when a built-in permissions report needs a user/group list. This adds the extra
    ''' User/Group Accounts column and moves the export, print and e-mail cells one column to the
    ''' right.
    ''' </summary>
    Private mblnHasReportRequiringUsersListSelection As Boolean
    Private mblnHasReportRequiringSharesListSelection As Boolean

    ''' <summary>
    ''' Returns the Export Path of the task's first row in tblScheduledReports, or vbNullString when
    ''' the connection or recordset cannot be opened or the task has no rows. Callers append the
    ''' task name to build the actual output folder.
    ''' </summary>
    Private Function GetExportPathForTask(ByRef strTaskName As String) As String
        Dim strExportPath As String
        Dim cn1 As Object = Nothing
        Dim rs1 As Object = True
        Dim blnResult As Boolean
        strExportPath = vbNullString
        cn1 = CreateObject("ADODB.Connection")
        blnResult = mGlob.OpenConnection(cn1, mMain.GObj_DataHandler.DBName("Schedule"))
        If blnResult Then
            rs1 = CreateObject("ADODB.Recordset")
            ' DISTINCT can still return several paths when the task's reports export to different
            ' folders; only the first one read is used.
            blnResult = mGlob.OpenRecordset(rs1, "select distinct [Export Path] from tblScheduledReports Where TaskName = " _
                    & mGlob.Quotes(strTaskName), cn1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If blnResult Then
                If Not rs1.EOF Then
                    strExportPath = rs1("Export Path").value
                End If
                Call mGlob.CloseRecordset(rs1, True)
            End If
            Call mGlob.CloseConnection(cn1)
        End If
        Return strExportPath
    End Function

    ''' <summary>
    ''' Rebuilds the root-node grid with one row per tblScheduleMain task that the scheduler can
    ''' still find. Under On Error Resume Next, a failed step on one task does not stop the loop,
    ''' and a task the scheduler rejects is skipped without a row.
    ''' </summary>
    Private Sub LoadTasksDetails()
        On Error Resume Next
        Dim objTasks As Object = Nothing
        Dim strTaskDescription As String
        Dim objTaskStats As Object
        Dim cn1, rs1 As Object
        Dim strTaskName As String
        Dim strAccount As String
        Dim strSchedules As String
        Dim currentSchedule, objSchedules As Object
        Dim objScheduleInfo As Object
        Dim strScheduleText As String
        Dim strTask As String
        Dim strExportAs As String
        Dim i As Short
        cn1 = Nothing
        rs1 = Nothing
        objTasks = Nothing
        objTaskStats = Nothing
        objScheduleInfo = Nothing

        ' Removing every column also empties the grid of rows, so the loop below starts from row
        ' 0.
        flxSchDetails.ColumnCount = 0
        SetTaskGridProperties()

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' False hides the task description frame and stretches the grid up to the top of the tree.
        PositionGrid(False)
        ' Screen updates stay frozen until LockWindowUpdate(0). Because of this, the early exit
        ' below must release the lock itself.
        LockWindowUpdate(Me.Handle.ToInt32)
        Err.Clear()
        objTasks = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        With objTasks
            .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        End With
        ' The check follows both the creation and the handle assignment, so under Resume Next it
        ' catches a failure in either step.
        If (Err.Number) Then
            Call mMain.WriteToLog(Err.Number, Err.Description, "frmSchedule", "FillTreeWithTasks - retrieve RunAs")
            Call LockWindowUpdate(0)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        cn1 = CreateObject("ADODB.Connection")
        rs1 = CreateObject("ADODB.Recordset")

        Call mGlob.OpenConnection(cn1, mMain.GObj_DataHandler.DBName("Schedule"))
        Call mGlob.OpenRecordset(rs1, "Select * From tblScheduleMain", cn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        mdiARK.msg.Text = "Searcing for scheduled Jobs..."
        Do While Not rs1.EOF
            Err.Clear()
            Dim ret As Boolean = False
            ' Cleared on each pass so a failed Account read leaves this row's Run as cell empty
            ' instead of showing the previous task's account.
            strAccount = vbNullString
            ' Looking up a task the scheduler does not know raises an error; that record is then
            ' skipped, and FillTreeWithTasks deletes such records.
            objTaskStats = objTasks.Job(rs1("TaskName").value)
            If Err.Number Then
                Err.Clear()
            Else
                strTask = rs1("TaskName").Value
                strAccount = objTaskStats.Account
                If Err.Number Then
                    Call mMain.WriteToLog(Err.Number, Err.Description, "frmSchedule", "LoadTaskDetails")
                End If
                ' Only the first schedule description is shown, even when the job has several
                ' schedules.
                objSchedules = objTaskStats.GetSchedules(objScheduleInfo)
                strScheduleText = objSchedules(0)

                With flxSchDetails
                    .RowCount = .RowCount + 1
                    .Rows(.RowCount - 1).Cells(0).Value = strTask
                    .Rows(.RowCount - 1).Cells(1).Value = strAccount

                    lblCaption.Text = String.Empty
                    lblCaption.Height = 15
                    lblCaption.Width = .Columns(3).Width
                    lblCaption.Text = strScheduleText

                    .Rows(.RowCount - 1).Cells(2).Value = strScheduleText
                    ' Built from the stored TaskType, so a type of "Standard" shows as "Standard
                    ' Report". The tree tag is the first letter of the same value.
                    .Rows(.RowCount - 1).Cells(3).Value = rs1("TaskType").Value & " Report"
                    ' A link-styled cell. On the root view, CellMouseMove shows a hand cursor over
                    ' column 4, and CellContentClick opens the task's export folder from it.
                    .Rows(.RowCount - 1).Cells(4).Value = "Click here to view"
                    ' Moving the current cell to each new row in turn is what lets the style lines
                    ' below apply to that row's link cell.
                    .CurrentCell = .Rows(.RowCount - 1).Cells(4)
                    .CurrentCell.Style.ForeColor = Color.Blue
                    .CurrentCell.Style.Font = New Font(Control.DefaultFont, FontStyle.Underline)
                End With

                strTask = ""
                strScheduleText = ""
                i = 0
            End If
            Call rs1.MoveNext()
        Loop
        mdiARK.msg.Text = ""
        ' Selects the first row so a Delete or Edit click with the root node selected has a row to
        ' read the task name from.
        If flxSchDetails.RowCount >= 1 Then
            flxSchDetails.Rows(0).Selected = True
        Else
        End If

        Call LockWindowUpdate(0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Edit and Delete are disabled when no task rows were added.
        SetGrayed(flxSchDetails.RowCount = 0)
        objTasks = Nothing
        objTaskStats = Nothing
        Call mGlob.CloseRecordset(rs1, True)
        Call mGlob.CloseConnection(cn1)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree as a blank-named root with one child per task the scheduler still knows.
    ''' It returns False only when the scheduler object cannot be created or given its handle.
    ''' Database errors after that point are suppressed by Resume Next, and the function still
    ''' returns True.
    ''' </summary>
    Private Function FillTreeWithTasks() As Boolean
        On Error Resume Next
        Dim nodX As Object
        Dim objJobs As Object
        Dim objTaskStats As Object
        Dim cn1 As Object
        Dim rs1 As Object
        Dim objJobNodes As Object
        Call LockWindowUpdate(Me.Handle.ToInt32)
        FillTreeWithTasks = True

        Err.Clear()
        objJobs = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        With objJobs
            .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        End With
        If Err.Number Then
            Call LockWindowUpdate(0)
            FillTreeWithTasks = False
            Call mMain.WriteToLog(Err.Number, Err.Description, "frmSchedule", "FillTreeWithTasks1")
            Exit Function
        End If

        tvwEnterprise.Nodes.Clear()
        ' The root is added with a blank Name. Each handler treats a node with an empty Name as
        ' the root and any named node as a task.
        objJobNodes = tvwEnterprise.Nodes.Add("", "Scheduled Tasks", "tasks")
        cn1 = CreateObject("ADODB.Connection")
        rs1 = CreateObject("ADODB.Recordset")
        Call mGlob.OpenConnection(cn1, mMain.GObj_DataHandler.DBName("Schedule"))
        'Add the child nodes into the parent node.
        Call mGlob.OpenRecordset(rs1, "Select * From tblScheduleMain", cn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        mdiARK.msg.Text = "Searcing for scheduled Jobs..."
        Do While Not rs1.EOF
            Err.Clear()
            objTaskStats = objJobs.Job(rs1("TaskName").value)
            If Err.Number Then
                ' The scheduler no longer has this job, so its rows are removed from the three
                ' main schedule tables and no tree node is created for it.
                Call mGlob.Zap("tblScheduleMain", CurrentPath("ArkInfo.src", True), "[TaskName]=" & Quotes(rs1("TaskName")))
                Call mGlob.Zap("tblScheduledReports", CurrentPath("ArkInfo.src", True), "[TaskName]=" & Quotes(rs1("TaskName")))
                Call mGlob.Zap("tblSchedules", CurrentPath("ArkInfo.src", True), "[TaskName]=" & Quotes(rs1("TaskName").Value))
            Else
                Err.Clear()
                ' The node Name and Text are both the trimmed task name. cmdEditServ finds nodes
                ' by this Name through Nodes.Find.
                nodX = objJobNodes.Nodes.Add(Trim(rs1("TaskName").Value), Trim(rs1("TaskName").Value), "task", "task")
                If Err.Number Then
                    Call mMain.WriteToLog(Err.Number, Err.Description, "frmSchedule", "FillTreeWithTasks-2")
                End If
                ' Only the first letter of TaskType is kept. Elsewhere, "S" means a standard
                ' report and any other letter is handled as built-in.
                nodX.Tag = Strings.Left(rs1("TaskType").Value, 1)
            End If
            Call rs1.MoveNext()
        Loop
        If tvwEnterprise.Nodes.Count > 0 Then
            tvwEnterprise.Nodes(0).Expand()
        End If
        objTaskStats = Nothing
        objJobs = Nothing
        Call mGlob.CloseRecordset(rs1, True)
        Call mGlob.CloseConnection(cn1)
        Call LockWindowUpdate(0)
        mdiARK.msg.Text = ""
    End Function

    ''' <summary>
    ''' The task name comes from the selected task node, or, when the root is selected, from the
    ''' selected grid row. Nothing happens when both are empty.
    ''' </summary>
    Private Sub cmdDelServ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelServ.Click
        Dim strTask As String
        strTask = ""
        If tvwEnterprise.SelectedNode.Name <> "" Then
            strTask = tvwEnterprise.SelectedNode.Text
        ElseIf (flxSchDetails.SelectedRows(0).Cells(0).Value <> "") Then
            strTask = flxSchDetails.SelectedRows(0).Cells(0).Value
        End If
        If Not mGlob.ISEmpty(strTask) Then
            ' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
            If MsgBox("Are you sure you want to delete the task '" & strTask & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "SELLETO") = MsgBoxResult.No Then Exit Sub
            Call DeleteTask(strTask)
            ' After a deletion the tree is rebuilt, the root is selected and the node-click
            ' handler is called directly with a synthetic event, which reloads the summary grid.
            Call FillTreeWithTasks()
            tvwEnterprise.SelectedNode = tvwEnterprise.Nodes(0)
            tvwEnterprise_NodeClick(tvwEnterprise, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvwEnterprise.SelectedNode, Windows.Forms.MouseButtons.None, 0, 0, 0))
            ' The count includes the root, so with the root and two tasks it is 3. Only when every
            ' task is gone does it drop to 1 and disable the buttons.
            SetGrayed(tvwEnterprise.GetNodeCount(True) <= 1)
        End If
    End Sub

    ''' <summary>
    ''' Gathers the task's type, category, list-selection flags and export format into
    ''' mobjTaskDetails, then opens the archive or export wizard modally. After the wizard closes,
    ''' the current grid is reloaded if the task details came back marked dirty.
    ''' </summary>
    Private Sub cmdEditServ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditServ.Click
        On Error GoTo ErrorHandler
        Dim strTaskName As String
        If tvwEnterprise.SelectedNode.Name <> "" Then
            strTaskName = tvwEnterprise.SelectedNode.Text
        Else
            strTaskName = flxSchDetails.SelectedRows(0).Cells(0).Value
        End If
        mdiArk.msg.Text = "Loading details of " & Quotes(strTaskName) & "..."
        ' Nodes.Find looks up by node Name, which is the task name. If no node is found, indexing
        ' the empty result raises an error, which ErrorHandler logs.
        If tvwEnterprise.Nodes.Find(strTaskName, True)(0).Tag <> "S" Then
            'Note: this needs to be done here for built-in reports because we need the latest information from
            'the database. For example, it is possible that the user has just switched the report from no custom data
            'selection required to custom data selection and we need to reflect those changes for built-in reports
            'for which a custom data selection step is available, of course.
            Call mGlob.GetScheduledReportUserAndShareListSelectionProperties(strTaskName, mMain.GObj_DataHandler.DBName("Schedule"), mScheduledReportsCategory, Nothing, Nothing)
            ' The first call above returns only the category. This branch adds the custom-data
            ' flag for domain user resource reports, and the next adds the two list flags for
            ' permissions reports.
            If mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                mblnHasCustomData = Me.GetScheduledReportCustomDataProperty(strTaskName, mMain.GObj_DataHandler.DBName("Schedule"))
            ElseIf mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
                Call mGlob.GetScheduledReportUserAndShareListSelectionProperties(strTaskName, mMain.GObj_DataHandler.DBName("Schedule"), Nothing, mblnHasReportRequiringUsersListSelection, mblnHasReportRequiringSharesListSelection)
            End If
        Else
            ' Standard tasks have no category or list selections, so stale values from a
            ' previously viewed built-in task are cleared here.
            mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown
            mblnHasCustomData = False
            mblnHasReportRequiringSharesListSelection = False
            mblnHasReportRequiringUsersListSelection = False
        End If

        Call Me.GetScheduledReportExportFormat(strTaskName, mMain.GObj_DataHandler.DBName("Schedule"), mobjTaskDetails.TaskExportFormat)

        mobjTaskDetails.Initialize()
        mobjTaskDetails.Mode = "Edit"
        mobjTaskDetails.TaskName = strTaskName
        mobjTaskDetails.TaskType = IIf(tvwEnterprise.Nodes.Find(strTaskName, True)(0).Tag = "S", TaskTypeEnum.TaskTypeStandard, TaskTypeEnum.TaskTypeBuiltin)
        mobjTaskDetails.HasCustomData = mblnHasCustomData
        mobjTaskDetails.HasReportRequiringSharesListSelection = mblnHasReportRequiringSharesListSelection
        mobjTaskDetails.HasReportRequiringUsersListSelection = mblnHasReportRequiringUsersListSelection
        mobjTaskDetails.ScheduledReportCategory = mScheduledReportsCategory
        ' The task details are handed to mGlob.MoveDataForTaskEx with "Temp" before the wizard is
        ' shown.
        Call mGlob.MoveDataForTaskEx("Temp", mobjTaskDetails)
        'Specials' processing that needs to be done for launching the wizard.
        If mobjTaskDetails.TaskExportFormat = "Archive" Then
            ' The archive format opens the archive wizard and every other format opens the export
            ' wizard. Both read their settings from gTaskSettings.
            frmArchiveExport.gTaskSettings = mobjTaskDetails
            frmArchiveExport.ShowDialog()
            ' Resetting the default form instance makes the next edit start with a new wizard
            ' rather than the closed one.
            My.Forms.frmArchiveExport = Nothing
            Me.Refresh()
        Else
            frmPowerExport.gTaskSettings = mobjTaskDetails
            frmPowerExport.ShowDialog()
            My.Forms.frmPowerExport = Nothing
            Me.Refresh()
        End If
        If mobjTaskDetails.IsDirty Then
            ' Reloads whichever view is showing: the task's report grid for a task node, or the
            ' summary grid for the root.
            If tvwEnterprise.SelectedNode.Name <> "" Then
                LoadTask_Resource_Details()
            Else
                LoadTasksDetails()
            End If
        End If
        Exit Sub
ErrorHandler:
        ' Errors are only logged and the status text is cleared. No message is shown to the user.
        mdiArk.msg.Text = Nothing
        Call mMain.WriteToLog(Err.Number, Err.Description, "frmSchedule", "cmdEditServ_Click")
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs its loading only on the first activation. If the tree cannot be built, the grid is
    ''' hidden and a message naming the local computer is shown.
    ''' </summary>
    Private Sub frmSchedule_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error GoTo ErrorHandler
        Dim blnTaskNodeSelected As Boolean

        Refresh()
        If mb_FormActivated Then Exit Sub
        mb_FormActivated = True
        flxSchDetails.ColumnCount = 0
        If Not FillTreeWithTasks() Then
            flxSchDetails.Visible = False
            SetDescription()
            MsgBox("Unable to load Scheduled Tasks for '" & Environ("COMPUTERNAME") & "'", MsgBoxStyle.Information, "SELLETO")
            Exit Sub
        End If

        Call mGlob.EnableTreeviewTooltips(tvwEnterprise)

        ' Selecting the root before LoadTasksDetails means the summary view and the selected node
        ' agree from the start.
        If tvwEnterprise.Nodes.Count > 0 Then
            tvwEnterprise.SelectedNode = tvwEnterprise.Nodes(0)
        End If

        LoadTasksDetails()
        SetGrayed(flxSchDetails.RowCount = 0)
        SetDescription()
        Exit Sub
ErrorHandler:
        MsgBox(Err.Description, , "Form Activate")
    End Sub

    ''' <summary>
    ''' Sets the tree's default image key to "tasks", which is the key CellContentClick later checks
    ''' to recognise the root node. Task nodes are added with their own "task" image.
    ''' </summary>
    Private Sub frmSchedule_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        lblExportedFiles.ForeColor = Color.Blue
        mb_FormActivated = False
        tvwEnterprise.ImageList = test
        tvwEnterprise.ImageKey = "tasks"
        tvwEnterprise.SelectedImageKey = "tasks"

        ' Starts with no category and no list flags, so CellMouseMove shows no hand over column 2
        ' until a built-in task has been loaded.
        mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown
        mblnHasReportRequiringUsersListSelection = False
        mblnHasReportRequiringSharesListSelection = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Makes sure a node is selected whenever the tree has nodes, choosing the root if none is
    ''' selected.
    ''' </summary>
    Private Sub SetDescription()
        If tvwEnterprise.Nodes.Count > 0 Then
            If tvwEnterprise.SelectedNode Is Nothing Then
                tvwEnterprise.SelectedNode = tvwEnterprise.Nodes(0)
            End If
            If (tvwEnterprise.SelectedNode.ImageKey = "tasks") Then
            Else
            End If
        End If
    End Sub

    ''' <summary>
    ''' Five columns match the cells that LoadTasksDetails writes. With AllowUserToAddRows off there
    ''' is no extra new-row line, so RowCount - 1 is always the last data row. The setting stays on
    ''' the control for the task grids too.
    ''' </summary>
    Private Sub SetTaskGridProperties()
        With flxSchDetails
            .ColumnCount = 0
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = True
            .ColumnCount = MAX_TASK_GRID_COLS
            .AllowUserToAddRows = False
            .Columns(0).HeaderText = "Task Name"
            .Columns(1).HeaderText = "Run as"
            .Columns(2).HeaderText = "Schedule"
            .Columns(3).HeaderText = "Report Type"
            .Columns(4).HeaderText = "Exported Files"
        End With
    End Sub

    ''' <summary>
    ''' Builds columns from a tab-separated header string. iNumCols must be at least the number of
    ''' headers, or Columns(i) goes out of range. For example, the six-part string in
    ''' LoadTask_Resource_Details splits into Report Name, Servers/Domains, Export As, a two-line
    ''' Export Folder header, Printer and E-mail, which fills exactly 6 columns.
    ''' </summary>
    Private Sub SetResourceGridProperties(ByRef strGridHeader As String, ByRef iNumCols As Short)
        Dim i As Short
        Dim lEle As Short
        Dim lWidth As Short
        Dim aClmns() As String
        aClmns = Nothing
        With flxSchDetails
            ' Emptying the columns also clears the previous task's rows. When no node is selected,
            ' the grid is left with no columns.
            .ColumnCount = 0
            If Not (tvwEnterprise.SelectedNode Is Nothing) Then
                .ColumnCount = iNumCols
                aClmns = strGridHeader.Split(vbTab)

                For i = 0 To aClmns.GetLength(0) - 1
                    .Columns(i).HeaderText = aClmns(i)
                Next i
                aClmns = Nothing
                lWidth = 300
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shows the selected task node's reports: it refreshes the category and list flags for
    ''' built-in tasks, picks a column layout from them, fills the description frame, then adds one
    ''' row per tblScheduledReports record in report-name order. The column offset keeps the export,
    ''' print and e-mail cells under the right headers.
    ''' </summary>
    Private Sub LoadTask_Resource_Details()
        Dim cn1 As Object = Nothing
        Dim rs1 As Object
        Dim intResGridSubOffset As Short
        Dim strReportID As String
        Dim strReportType As String
        Dim strReportName As String
        Dim aNodX As TreeNode
        Dim objFso As Object = Nothing
        Dim blnShowUserColumn As Boolean
        Dim strExportFile As String
        Dim intExportToFile As Integer
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' True shows the task description frame above the grid and moves the grid below it.
        PositionGrid(True)
        mGlob.LockWindowUpdate(Me.Handle.ToInt32)
        Dim lAlphabetLbound As Single

        'NEW CODE INSERTED ON 22ND Febraury 2006
        mobjTaskDetails.Initialize()
        ' Any tag other than "S" is handled as a built-in report.
        strReportType = IIf(tvwEnterprise.SelectedNode.Tag = "S", "Standard", "Built-in")
        If strReportType <> "Standard" Then
            With tvwEnterprise.SelectedNode
                Dim strTaskName As String = .Text
                'Note: this needs to be done here for built-in reports because we need the latest information from
                'the database. For example, it is possible that the user has just switched the report from no custom data
                'selection required to custom data selection and we need to reflect those changes for built-in reports
                'for which a custom data selection step is available, of course.
                Call mGlob.GetScheduledReportUserAndShareListSelectionProperties(strTaskName, mMain.GObj_DataHandler.DBName("Schedule"), mScheduledReportsCategory, mblnHasReportRequiringUsersListSelection, mblnHasReportRequiringSharesListSelection)
                .Text = strTaskName
            End With
        Else
            mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown
            mblnHasReportRequiringSharesListSelection = False
            mblnHasReportRequiringUsersListSelection = False
        End If

        ' Standard and domain user resource tasks share the 6-column layout, with a
        ' Servers/Domains link in column 1.
        If mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS _
            Or strReportType = "Standard" Then
            Call Me.SetResourceGridProperties("Report Name" & vbTab & "Servers/Domains" & vbTab & "Export As" & vbTab & "Export Folder" & vbCrLf & _
            "(Export Path\Task Name)" & vbTab & "Printer" & vbTab & "E-mail", 6)
        ElseIf mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
            ' With both lists needed there are 7 columns: column 1 links to accounts and column 2
            ' to shared folders. With only shares needed there are 6, and column 1 is the shares
            ' link.
            If mblnHasReportRequiringUsersListSelection And mblnHasReportRequiringSharesListSelection Then
                Call Me.SetResourceGridProperties("Report Name" & vbTab & "User/Group Accounts" & vbTab & "Shared Folders" & vbTab & "Export As" & vbTab & "Export Folder" & vbCrLf & _
                "(Export Path\Task Name)" & vbTab & "Printer" & vbTab & "E-mail", 7)
            ElseIf mblnHasReportRequiringSharesListSelection Then
                Call Me.SetResourceGridProperties("Report Name" & vbTab & "Shared Folders" & vbTab & "Export As" & vbTab & "Export Folder" & vbCrLf & _
                "(Export Path\Task Name)" & vbTab & "Printer" & vbTab & "E-mail", 6)
            End If
        End If

        ' Fills the frame labels with the task's name, report type, schedule text and Run as
        ' account.
        Call LoadTaskProperties(tvwEnterprise.SelectedNode.Text)

        'END OF NEW CODE INSERTION

        mblnHasCustomData = False
        ' The Reports object is needed only for built-in tasks, to turn stored report IDs into
        ' display names and to check whether a report needs collection criteria.
        If strReportType <> "Standard" Then
            objFso = New ARKManager70.Reports
        End If


        ' 0 puts Export As in column 2. The users-list branch below changes it to 1, so for a
        ' 7-column permissions grid the export format lands in cell 3, the folder in 4, the
        ' printer in 5 and the e-mail address in 6.
        intResGridSubOffset = 0
        cn1 = CreateObject("ADODB.Connection")
        rs1 = CreateObject("ADODB.Recordset")
        Call mGlob.OpenConnection(cn1, mMain.GObj_DataHandler.DBName("Schedule"))
        Call mGlob.OpenRecordset(rs1, "Select [TaskName], [Report Name], [Export], [Export Path], " & _
            "[Export Format], [Print], [Printer],[Email],[To Address] from [tblScheduledReports] where taskname=" _
            & Quotes(tvwEnterprise.SelectedNode.Text) & _
            " order by [Report Name]", cn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        Do While Not rs1.EOF
            With flxSchDetails
                lAlphabetLbound = 0
                .RowCount = .RowCount + 1
                lblCaption.Text = ""
                lblCaption.Height = Support.TwipsToPixelsY(15)
                lblCaption.Width = Support.TwipsToPixelsX(15)
                If strReportType = "Standard" Then
                    strReportName = mGlob.Nvl(rs1("Report Name").value, "")
                    strReportID = strReportName
                Else
                    ' Built-in reports are stored as "Report" plus a number. "Report12" becomes 12
                    ' and is kept in the row Tag, and CellContentClick rebuilds "Report12" from
                    ' the Tag.
                    strReportID = rs1("Report Name").Value
                    strReportName = objFso.GetReportName(strReportID)
                    ' Once any report in the task needs criteria, the flag stays True for the rest
                    ' of the loop.
                    If mblnHasCustomData = False Then
                        mblnHasCustomData = objFso.IsCriteriaRequiredToCollect(strReportID)
                    End If
                    intExportToFile = CInt(Replace(rs1("Report Name").value, "Report", ""))
                    .Rows(.RowCount - 1).Tag = intExportToFile
                End If
                lblCaption.Width = .Columns(0).Width
                lblCaption.Height = Support.TwipsToPixelsY(15)
                lblCaption.Text = strReportName
                lAlphabetLbound = Support.PixelsToTwipsY(lblCaption.Height)
                If (strReportType = "Standard") Then
                    ' Standard reports are stored under internal tab names and shown under display
                    ' names. CellContentClick converts the name back before opening the host
                    ' dialog.
                    strReportName = mGlob.GetDisplayTabNameFromInternalTabName(strReportName)
                End If
                .Rows(.RowCount - 1).Cells(0).Value = strReportName
                ' Column 1 is always a link. CellMouseMove shows a hand over it, and
                ' CellContentClick acts only on hand-cursor cells.
                .Rows(.RowCount - 1).Cells(1).Value = "Click here to view"
                .Rows(.RowCount - 1).Cells(1).Style.ForeColor = Color.Blue
                .Rows(.RowCount - 1).Cells(1).Style.Font = New Font(Control.DefaultFont, FontStyle.Underline)

                If mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
                    If mblnHasReportRequiringUsersListSelection Then
                        .Rows(.RowCount - 1).Cells(2).Value = "Click here to view"
                        .CurrentCell = .Rows(.RowCount - 1).Cells(2)
                        .CurrentCell.Style.ForeColor = Color.Blue
                        .Rows(.RowCount - 1).Cells(2).Style.Font = New Font(Control.DefaultFont, FontStyle.Underline)
                        intResGridSubOffset = 1
                    ElseIf mblnHasReportRequiringSharesListSelection Then
                        intResGridSubOffset = 0
                    End If
                End If

                ' Each destination cell is filled only when its Y flag is set; otherwise it stays
                ' empty.
                If UCase(rs1("export").value) = "Y" Then
                    .Rows(.RowCount - 1).Cells(2 + intResGridSubOffset).Value = rs1("export format").value
                    ' Adds a backslash only when the path lacks one, so "Reports" and "Reports\"
                    ' with task "Weekly" both give "Reports\Weekly".
                    If (Strings.Right(rs1("Export Path").value, 1) <> "\") Then
                        strExportFile = rs1("Export Path").value & "\" & tvwEnterprise.SelectedNode.Text
                    Else
                        strExportFile = rs1("Export Path").value & tvwEnterprise.SelectedNode.Text
                    End If
                    .Rows(.RowCount - 1).Cells(3 + intResGridSubOffset).Value = strExportFile
                End If
                If UCase(rs1("print").value) = "Y" Then
                    ' Nvl turns a Null printer or address into an empty string before it is
                    ' written to the cell.
                    .Rows(.RowCount - 1).Cells(4 + intResGridSubOffset).Value = mGlob.Nvl(rs1("printer").value, "")
                End If
                If UCase(rs1("Email").value) = "Y" Then
                    .Rows(.RowCount - 1).Cells(5 + intResGridSubOffset).Value = mGlob.Nvl(rs1("To Address").value, "")
                End If
            End With
            rs1.movenext()
        Loop
        ' Releases the repaint lock taken near the top of the method, so the filled grid is drawn.
        Call mGlob.LockWindowUpdate(0)
        Me.Cursor = System.Windows.Forms.Cursors.Default


        objFso = Nothing
        Call mGlob.CloseRecordset(rs1, True)
        Call mGlob.CloseConnection(cn1)
    End Sub

    ''' <summary>
    ''' Copies the selected task's rows between the live and temp tables, and the argument picks the
    ''' direction. "Temp" fills the tblt/tbltmp tables from the live tables; any other value copies
    ''' temp back to live. The variables named Dest hold the source tables, and the Data variables
    ''' hold the tables that are cleared and refilled.
    ''' </summary>
    Public Sub FillTables(ByVal AStrDestTbl As String)
        Dim strSql As String
        Dim blnIfExists As Boolean
        Dim strDataTable1 As String
        Dim strDataTable2 As String
        Dim strDestTable1 As String
        Dim strDestTable2 As String
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim cn1 As Object = CreateObject("ADODB.Connection")
        Call mGlob.OpenConnection(cn1, mMain.GObj_DataHandler.DBName("Schedule"))
        If AStrDestTbl = "Temp" Then
            strDataTable1 = "tbltScheduleMast"
            strDataTable2 = "tbltSchedules"
            strDestTable1 = "tblScheduleMast"
            strDestTable2 = "tblSchedules"
        Else
            strDataTable1 = "tblScheduleMast"
            strDataTable2 = "tblSchedules"
            strDestTable1 = "tbltScheduleMast"
            strDestTable2 = "tbltSchedules"
        End If
        ' The target rows for the task are deleted before the insert, so repeated calls replace
        ' the copy instead of duplicating it.
        Call mGlob.Zap(strDataTable1, mGlob.CurrentPath("ARKInfo.src", True), "lcase(TaskName) = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)))
        Call mGlob.Zap(strDataTable2, mGlob.CurrentPath("ARKInfo.src", True), "lcase(TaskName) = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)))
        ' adExecuteNoRecords: the insert builds no recordset.
        cn1.Execute("insert into " & strDataTable1 & " select * from " & strDestTable1 & " where [TaskName] = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)), , adExecuteNoRecords)
        cn1.Execute("insert into " & strDataTable2 & " select * from " & strDestTable2 & " where [TaskName] = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)), , adExecuteNoRecords)
        'FOR STANDARD REPORT
        blnIfExists = tvwEnterprise.SelectedNode.Tag <> "S"
        If Not blnIfExists Then
            ' This always reads the temp schedule table, so for the "Temp" direction it must run
            ' after the copy above has refilled that table.
            mb_IsDomSummaryInTask = mGlob.HasData("Select sTab from tbltschedules where lcase(sTab) = " & LCase(mGlob.Quotes("Domains-Summary")) & " And lcase([TaskName]) = " & LCase(mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text))), CurrentPath("ARKInfo.src", True))
            If (mb_IsDomSummaryInTask) Then
                If (AStrDestTbl = "Temp") Then
                    strDataTable1 = "tbltDomSummaryHostsList"
                    strDataTable2 = "tbltDomScanOption"
                    strDestTable1 = "tblDomSummaryHostsList"
                    strDestTable2 = "tblDomScanOption"
                Else
                    strDataTable1 = "tblDomSummaryHostsList"
                    strDataTable2 = "tblDomScanOption"
                    strDestTable1 = "tbltDomSummaryHostsList"
                    strDestTable2 = "tbltDomScanOption"
                End If
                Call mGlob.Zap(strDataTable1, mGlob.CurrentPath("ARKInfo.src", True), "lcase(TaskName) = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)))
                Call mGlob.Zap(strDataTable2, mGlob.CurrentPath("ARKInfo.src", True), "lcase(TaskName) = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)))
                cn1.Execute("insert into " & strDataTable1 & " select * from " & strDestTable1 & " where [TaskName] = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)), , adExecuteNoRecords)
                cn1.Execute("insert into " & strDataTable2 & " select * from " & strDestTable2 & " where [TaskName] = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)), , adExecuteNoRecords)
            End If
        End If
        'FOR BUILT-IN REPORT
        'FILL CRITERIA TABLES
        If blnIfExists Then
            ' Same direction rule: "Temp" refills the tbltmpCriteria tables from tblCriteria1 and
            ' tblCriteria2; any other value goes the other way.
            If AStrDestTbl = "Temp" Then
                strDataTable1 = "tbltmpCriteria1"
                strDataTable2 = "tbltmpCriteria2"
                strDestTable1 = "tblCriteria1"
                strDestTable2 = "tblCriteria2"
            Else
                strDataTable1 = "tblCriteria1"
                strDataTable2 = "tblCriteria2"
                strDestTable1 = "tbltmpCriteria1"
                strDestTable2 = "tbltmpCriteria2"
            End If
            Call mGlob.Zap(strDataTable1, mGlob.CurrentPath("ARKInfo.src", True), "lcase(TaskName) = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)))
            Call mGlob.Zap(strDataTable2, mGlob.CurrentPath("ARKInfo.src", True), "lcase(TaskName) = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)))
            cn1.Execute("insert into " & strDataTable1 & " select * from " & strDestTable1 & " where [TaskName] = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)), , adExecuteNoRecords)
            cn1.Execute("insert into " & strDataTable2 & " select * from " & strDestTable2 & " where [TaskName] = " & mGlob.Quotes(Trim(tvwEnterprise.SelectedNode.Text)), , adExecuteNoRecords)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Call mGlob.CloseConnection(cn1)
    End Sub

    ''' <summary>
    ''' Removes the job from the scheduler, ignoring any error, and then deletes the task's rows
    ''' from thirteen tables. Under Resume Next, every delete is attempted even if the scheduler
    ''' call or an earlier delete fails.
    ''' </summary>
    Private Sub DeleteTask(ByRef strTaskName As String)
        On Error Resume Next
        Dim objJobs As Object
        With flxSchDetails
            objJobs = CreateObject("VSSSCHEDULEMGR.JobScheduler")
            With objJobs
                .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                .DeleteTask(strTaskName)
            End With
            If Err.Number Then
                Err.Clear()
            End If
            objJobs = Nothing
            Call mGlob.Zap("tblScheduleMain", mGlob.CurrentPath("ArkInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblSchedules", mGlob.CurrentPath("ArkInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblScheduledReports", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName] = " & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblCriteria1", mGlob.CurrentPath("ArkInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblCriteria2", mGlob.CurrentPath("ArkInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))

            Call mGlob.Zap("tblDomScanOption", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblDomSummaryHostsList", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblHostsListForObjectEnum", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblSharedFoldersList", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblAccountsList", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))

            Call mGlob.Zap("tblDomainScanOption", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblDomainSummaryHostsList", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            Call mGlob.Zap("tblFolderPermReportLevelOptions", mGlob.CurrentPath("ARKInfo.src", True), "[TaskName]=" & mGlob.Quotes(strTaskName))
            ' The grid still includes the deleted task's row here, so one row or fewer means none
            ' will remain. cmdDelServ sets the buttons again after rebuilding the tree.
            SetGrayed(flxSchDetails.RowCount <= 1)
        End With
        objJobs = Nothing

    End Sub

    ''' <summary>
    ''' The default True disables Edit and Delete together; False enables both.
    ''' </summary>
    Private Sub SetGrayed(Optional ByVal AB_GRAYED As Boolean = True)
        cmdEditServ.Enabled = Not AB_GRAYED
        cmdDelServ.Enabled = Not AB_GRAYED
    End Sub

    ''' <summary>
    ''' Opens the selected task's output folder, which is its Export Path plus the task name. If no
    ''' export path is stored, nothing happens.
    ''' </summary>
    Private Sub lblExportedFiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblExportedFiles.Click
        Dim strExportFolder As String

        strExportFolder = GetExportPathForTask(tvwEnterprise.SelectedNode.Text)
        If Len(Trim(strExportFolder)) = 0 Then Exit Sub
        If Strings.Right(strExportFolder, 1) <> "\" Then
            strExportFolder = strExportFolder & "\" & tvwEnterprise.SelectedNode.Text
        Else
            strExportFolder = strExportFolder & tvwEnterprise.SelectedNode.Text
        End If

        Call OpenExportFolder(strExportFolder)
    End Sub

    ''' <summary>
    ''' Dir with the Directory and Hidden attributes returns a non-empty name only when the folder
    ''' exists, hidden folders included. A missing folder gets a warning; any error raised while
    ''' checking or opening is logged and reported as an unavailable location.
    ''' </summary>
    Private Sub OpenExportFolder(ByRef strExportFolder As String)
        On Error GoTo ErrorHandler
        If Len(Dir(strExportFolder, FileAttribute.Directory Or FileAttribute.Hidden)) = 0 Then
            lblExportedFiles.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox("Unable to locate the export directory:" + vbCrLf + strExportFolder + vbCrLf + "The task may not have run yet.", MsgBoxStyle.Exclamation, "SELLETO")
            lblExportedFiles.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Starting a folder path opens it in the Windows shell.
        Call System.Diagnostics.Process.Start(strExportFolder)
        Exit Sub
ErrorHandler:
        Dim lNum As Integer
        lNum = Err.Number
        Dim sDesc As String
        sDesc = Err.Description
        WriteToLog(lNum, sDesc, "frmSchedule", "OpenExportFolder")
        MsgBox("The export folder " & Quotes(strExportFolder) & " refers to a location that is unavailable.", MsgBoxStyle.Exclamation, "SELLETO")
    End Sub

    ''' <summary>
    ''' Also called directly by cmdDelServ. A node with an empty Name is the root and shows the
    ''' summary grid; any other node shows that task's reports.
    ''' </summary>
    Private Sub tvwEnterprise_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwEnterprise.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        tvwEnterprise.SelectedNode = Node
        If Node.Name <> "" Then
            LoadTask_Resource_Details()
        Else
            LoadTasksDetails()
        End If
        SetDescription()
    End Sub

    ''' <summary>
    ''' Places the grid under the description frame when a task is selected, or at the tree's top
    ''' otherwise. The bottom always stays 3 pixels above LineSep1: with the frame 120 high and
    ''' LineSep1 at 400, Top is 123 and Height is 274.
    ''' </summary>
    Private Sub PositionGrid(ByRef blnTaskNodeSelected As Boolean)

        Dim i As Short
        Dim lAlphabetTop As Single
        Dim lAlphabetLbound As Single
        Dim lAlphabetTheight As Single
        Dim lAlphabetWidth As Single
        Dim blnTabExists As Boolean
        Dim lTemp As Single
        Dim lImgTaskTop As Single
        Dim lImgTaskLeft As Single
        With flxSchDetails
            Call mGlob.LockWindowUpdate(Me.Handle.ToInt32)
            fraTaskDesc.Visible = blnTaskNodeSelected
            If blnTaskNodeSelected Then
                .Top = fraTaskDesc.Height + 3
                .Height = LineSep1.Top - .Top - 3
            Else
                .Top = tvwEnterprise.Top
                .Height = LineSep1.Top - .Top - 3
            End If
            Call mGlob.LockWindowUpdate(0)
            Me.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Fills the description frame for one task. The name and report type are set first. The
    ''' schedule and Run as fields are updated only when the scheduler finds the job, and otherwise
    ''' keep their previous text.
    ''' </summary>
    Private Sub LoadTaskProperties(ByRef strTaskName As String)
        On Error Resume Next
        Dim objTasks, taskStats2 As Object
        Dim objSchedules As Object
        Dim objScheduleInfo As Object
        Dim ScheduleText As String
        Dim strTSchedule As String

        objSchedules = Nothing
        objScheduleInfo = Nothing

        objTasks = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        With objTasks
            .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        End With
        If Err.Number Then
            Call mMain.WriteToLog(Err.Number, Err.Description, "frmSchedule", "LoadTaskProperties")
            Exit Sub
        End If

        lblTaskName.Text = strTaskName
        ' The report type comes from the selected node's tag, so the caller must have selected the
        ' matching node.
        lblReportType.Text = IIf(tvwEnterprise.SelectedNode.Tag = "S", "Standard Report", "Built-in Report")

        taskStats2 = objTasks.Job(strTaskName)
        If Err.Number = 0 Then
            objSchedules = taskStats2.GetSchedules(objScheduleInfo)
            txtSchedule.Text = objSchedules(0)
            lblRunAs.Text = taskStats2.Account
        End If
        objTasks = Nothing
        taskStats2 = Nothing
    End Sub

    ''' <summary>
    ''' Returns True as soon as one of the task's reports, in report-name order, needs collection
    ''' criteria. It returns False when none do, when the task has no rows, or when the database
    ''' cannot be opened, since the function value is then never set.
    ''' </summary>
    Private Function GetScheduledReportCustomDataProperty(ByRef strTaskName As String, ByRef strDBName As String) As Boolean
        Dim rs1 As Object = Nothing
        Dim cn1 As Object = Nothing
        Dim reportName As String
        Dim blnResult As Boolean
        Dim objFSO As Object
        cn1 = CreateObject("ADODB.Connection")

        blnResult = mGlob.OpenConnection(cn1, strDBName)
        If blnResult Then
            rs1 = CreateObject("ADODB.Recordset")
            blnResult = mGlob.OpenRecordset(rs1, "Select [TaskName], [Report Name], [Export], [Export Path]," & _
                " [Export Format], [Print], [Printer] from [tblScheduledReports] where taskname=" _
                 & Quotes(strTaskName) & " order by [Report Name]",
                       cn1,
                       CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If blnResult Then
                objFSO = New ARKManager70.Reports
                GetScheduledReportCustomDataProperty = False
                While Not rs1.EOF
                    GetScheduledReportCustomDataProperty = objFSO.IsCriteriaRequiredToCollect(rs1("Report Name").value)
                    blnResult = GetScheduledReportCustomDataProperty
                    If blnResult Then
                        Exit While
                    End If
                    Call rs1.MoveNext()
                End While
                Call mGlob.CloseRecordset(rs1, True)
            End If
            Call mGlob.CloseConnection(cn1)
        End If
        objFSO = Nothing
    End Function

    ''' <summary>
    ''' Delivers its result through CurrentExportFormat, set from the first report row. When there
    ''' are no rows or the database cannot be opened, the caller's existing value is left unchanged.
    ''' </summary>
    Private Function GetScheduledReportExportFormat(ByRef strTaskName As String, ByRef strDBName As String, ByRef CurrentExportFormat As String) As Boolean
        Dim rs1 As Object = Nothing
        Dim cn1 As Object = Nothing
        Dim blnResult As Boolean
        Dim objFSO As Object

        cn1 = CreateObject("ADODB.Connection")

        blnResult = mGlob.OpenConnection(cn1, strDBName)
        If blnResult Then
            rs1 = CreateObject("ADODB.Recordset")
            blnResult = mGlob.OpenRecordset(rs1, "Select [Export Format] from [tblScheduledReports] where taskname=" _
                 & Quotes(strTaskName), cn1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            If blnResult Then
                If Not rs1.EOF Then
                    CurrentExportFormat = rs1("Export Format").value
                End If
                Call mGlob.CloseRecordset(rs1, True)
            End If
            Call mGlob.CloseConnection(cn1)
        End If
        objFSO = Nothing
    End Function

    ''' <summary>
    ''' Handles link clicks and ignores header clicks (row -1). In the root view, column 4 opens the
    ''' task's export folder. In a task view, a click acts only when CellMouseMove has set the hand
    ''' cursor; it then configures and opens the host selection dialog modally for the clicked
    ''' report.
    ''' </summary>
    Private Sub flxSchDetails_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles flxSchDetails.CellContentClick
        If e.RowIndex >= 0 Then
            Dim strReportID As String
            Dim strTaskName As String
            Dim strExportFolder As String
            Dim strPrinter As String
            ' The root node uses the form's default "tasks" image, while task nodes use "task", so
            ' this identifies the summary view.
            If tvwEnterprise.SelectedNode.ImageKey = "tasks" Then
                If e.ColumnIndex = 4 Then
                    strTaskName = flxSchDetails.Rows(e.RowIndex).Cells(0).Value
                    strExportFolder = GetExportPathForTask(strTaskName)
                    If (Len(Trim(strExportFolder)) > 0) Then
                        If Strings.Right(strExportFolder, 1) <> "\" Then
                            strExportFolder = strExportFolder & "\" & strTaskName
                        Else
                            strExportFolder = strExportFolder & strTaskName
                        End If
                        OpenExportFolder(strExportFolder)
                    End If
                End If
            Else
                If flxSchDetails.Cursor = Cursors.Hand Then
                    ' Built-in nodes tagged "B" rebuild the "Report" ID from the row Tag. Any
                    ' other tag takes the standard path below, which converts the display name
                    ' back to an internal tab name.
                    If tvwEnterprise.SelectedNode.Tag = "B" Then
                        strReportID = "Report" & flxSchDetails.CurrentRow.Tag
                        ' With both lists, column 1 opens account selection and column 2 opens
                        ' shared-folder selection. With shares only, column 1 opens shared-folder
                        ' selection.
                        If mblnHasReportRequiringUsersListSelection Then
                            If e.ColumnIndex = 1 Then
                                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionUserAndGroupSelection
                            ElseIf e.ColumnIndex = 2 Then
                                frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
                            End If
                        ElseIf mblnHasReportRequiringSharesListSelection Then
                            frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExoprtActionSharedFolderSelection
                        End If
                    Else
                        strReportID = flxSchDetails.CurrentRow.Cells(0).Value
                        strReportID = mGlob.GetInternalTabNameFromDisplayTabName(strReportID)
                        frmReportHosts.gCurrentAction = ReportInfo.PowerExportActionEnum.PowerExportActionDefaultHostSelection
                    End If

                    frmReportHosts.gstrReportID = strReportID

                    frmReportHosts.gblnIsForSchdule = False

                    frmReportHosts.gTaskType = IIf(tvwEnterprise.SelectedNode.Tag = "S", TaskTypeEnum.TaskTypeStandard, TaskTypeEnum.TaskTypeBuiltin)
                    frmReportHosts.gstrReportTitle = flxSchDetails.CurrentRow.Cells(0).Value
                    frmReportHosts.gstrTaskName = tvwEnterprise.SelectedNode.Text
                    frmReportHosts.ShowDialog(Me)
                    ' Clearing the default instance makes the next click open a new dialog with
                    ' freshly set fields.
                    My.Forms.frmReportHosts = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a hand cursor only over data-row link cells, and CellContentClick relies on that
    ''' cursor. In the root view that is column 4. In a task view it is column 1, and also column 2
    ''' for permissions reports that need a user list, because column 2 is then the shared-folder
    ''' link.
    ''' </summary>
    Private Sub flxSchDetails_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles flxSchDetails.CellMouseMove
        On Error Resume Next
        Dim g As Graphics
        Dim dv As Windows.Forms.DataGridView

        g = flxSchDetails.CreateGraphics

        ' Clears the grid tooltip on every mouse move.
        ToolTip1.SetToolTip(flxSchDetails, String.Empty)
        With flxSchDetails
            Dim objsender As DataGridView = CType(sender, DataGridView)

            If tvwEnterprise.Nodes(0).IsSelected Then
                If e.ColumnIndex = 4 And e.RowIndex <> -1 Then
                    objsender.Cursor = Cursors.Hand
                Else
                    objsender.Cursor = Cursors.Default
                End If
            Else
                If e.ColumnIndex = 1 And e.RowIndex <> -1 Then
                    objsender.Cursor = Cursors.Hand
                Else
                    If e.ColumnIndex = 2 And e.RowIndex <> -1 Then

                        objsender.Cursor = Cursors.Default
                        If mScheduledReportsCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
                            If mblnHasReportRequiringUsersListSelection Then
                                objsender.Cursor = Cursors.Hand
                            End If
                        End If
                    Else
                        objsender.Cursor = Cursors.Default
                    End If
                End If
            End If
        End With
        g.Dispose()
        Err.Clear()
    End Sub

End Class
