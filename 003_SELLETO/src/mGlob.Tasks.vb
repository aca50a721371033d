' Creates, edits and validates scheduled jobs through a late-bound job scheduler COM object, and
' moves a task's report data between the main and temporary schedule databases. SaveTask opens the
' scheduler, adds the task when creating, then edits its account, command line and first schedule
' trigger before committing with the scheduler's own SaveTask call. IsTaskNameValid,
' CheckTaskName, IsTaskExists and ValidDayofMonth report a name or day problem either with a
' message box or through their return value. MoveDataForTaskEx picks the source and destination
' databases from its direction argument and hands them to the Move helpers in a fixed order. Each
' scheduler routine creates its own scheduler object and sets the same ScheduleHandle string
' before using it.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports WIN32NetAPI
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.DirectoryServices

Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security

Imports Pelvera.Office.OutlookApplication
Imports Pelvera.Office.ExcelApplication

Imports SELLETO.frmPowerExport
Imports ARKManager70
Imports FenleVex
Imports SCANNERCOULib


Partial Module mGlob

    ''' <summary>
    ''' Returns True unless the scheduler can't be created, adding the task fails, or the final save
    ''' raises an error. strMode "Create" adds a new task first; any other value edits a task that
    ''' is expected to exist already.
    ''' </summary>
    Function SaveTask(ByRef strMode As String, ByRef ATaskInfo As ScheduleInfo) As Boolean
        On Error Resume Next

        SaveTask = True

        Err.Clear()
        Dim objTaskSch As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")

        ' Any non-zero error number counts as failure; the cursor is restored to the default
        ' before returning False.
        If Err.Number Then
            WriteToLog(Err.Number, Err.Description, "ModGlob", "SaveTask")
            Cursor.Current = Cursors.Default
            SaveTask = False
            Exit Function
        End If

        objTaskSch.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

        Dim jobHandle As Object
        Dim strTaskName As String

        If strMode = "Create" Then

            strTaskName = ATaskInfo.m_strTaskName
            objTaskSch.AddTask(ATaskInfo.m_strTaskName)

            If Err.Number Then
                WriteToLog(Err.Number, Err.Description, "ModGlob", "SaveTask")
                Cursor.Current = Cursors.Default
                SaveTask = False
                Exit Function
            End If
        End If

        ' EditTask runs in both modes, so in edit mode m_strTaskName must name an existing job.
        jobHandle = objTaskSch.EditTask(ATaskInfo.m_strTaskName)

        ' Account and password are sent only when a run-as account is given and the password is
        ' neither "." nor blank; otherwise no account call is made.
        If ATaskInfo.m_strRunAs <> "" Then
            If (ATaskInfo.m_strPassword <> ".") And (Len(Trim(ATaskInfo.m_strPassword)) > 0) Then
                jobHandle.Account = ATaskInfo.m_strRunAs
                strTaskName = ATaskInfo.m_strRunAs
                jobHandle.Password = ATaskInfo.m_strPassword
                strTaskName = ATaskInfo.m_strPassword
            End If
        End If
        ' The program path and parameters are written only for new or re-created tasks, so an
        ' ordinary edit does not touch ApplicationName or Parameters.
        If strMode = "Create" Or ATaskInfo.m_blnIsReCreated = True Then
            jobHandle.ApplicationName = ProgramFilePath("ARKSchedule.Exe", True)
            jobHandle.Parameters = ATaskInfo.m_strTaskParameters
        End If

        Dim varvnInterval As Object
        Dim varvmsMax As Object
        Dim varMonthsSel As Object

        Err.Clear()
        ' Trigger 1 of the job is edited. m_varvnInterval is read differently per schedule type:
        ' as the day interval, the week interval, the run day of the month or the idle minutes.
        Dim schedule As Object = jobHandle.EditSchedule(1)

        Select Case ATaskInfo.m_lScheduleType
            Case mGlob.SchedulerTypeEnum.ScheduleTypeByDay
                schedule.SetDaysInterval(ATaskInfo.m_varvnInterval)
                varvnInterval = ATaskInfo.m_varvnInterval

            Case mGlob.SchedulerTypeEnum.ScheduleTypeByWeek
                schedule.SetWeekInfo(ATaskInfo.m_varvnInterval, ATaskInfo.m_varvmsMax)
                varvnInterval = ATaskInfo.m_varvnInterval
                varvmsMax = ATaskInfo.m_varvmsMax

            Case mGlob.SchedulerTypeEnum.ScheduleTypeByMonthDate
                Dim lRunDay As Integer
                ' Option Strict Off lets the Object value convert implicitly, e.g. a stored "15"
                ' becomes the run day 15.
                lRunDay = ATaskInfo.m_varvnInterval
                varvmsMax = ATaskInfo.m_varMonthsSel
                schedule.SetMonthlyDateInfo(lRunDay, varvmsMax)

            Case mGlob.SchedulerTypeEnum.ScheduleTypeByMonthDOW
                Dim lWeekDays As Integer
                Dim lRunWeek As Integer
                lRunWeek = ATaskInfo.m_lRunWeek
                lWeekDays = ATaskInfo.m_lWeekDays
                varMonthsSel = ATaskInfo.m_varMonthsSel
                schedule.SetMonthlyDOWInfo(lWeekDays, lRunWeek, varMonthsSel)

            ' Event-based types only set a numeric ScheduleType code, 4 to 7, and pass no interval
            ' to the trigger.
            Case mGlob.SchedulerTypeEnum.ScheduleTypeAtSystemStart
                schedule.ScheduleType = 4

            Case mGlob.SchedulerTypeEnum.ScheduleTypeAtLogon
                schedule.ScheduleType = 5

            Case mGlob.SchedulerTypeEnum.ScheduleTypeAtIdle
                schedule.ScheduleType = 6

            Case mGlob.SchedulerTypeEnum.ScheduleTypeAfterIdleFor
                schedule.ScheduleType = 7
                Dim lIdlemins As Integer
                lIdlemins = ATaskInfo.m_varvnInterval
                ' The same minute value is given for both idle-time arguments, e.g. 10 gives
                ' SetTaskIdleTime(10, 10).
                jobHandle.SetTaskIdleTime(lIdlemins, lIdlemins)

        End Select

        ' Start and end dates and repetition apply only to the calendar types and system start;
        ' logon, idle and after-idle triggers skip this block.
        Select Case ATaskInfo.m_lScheduleType
            Case mGlob.SchedulerTypeEnum.ScheduleTypeByDay, mGlob.SchedulerTypeEnum.ScheduleTypeByWeek, mGlob.SchedulerTypeEnum.ScheduleTypeByMonthDate, mGlob.SchedulerTypeEnum.ScheduleTypeByMonthDOW, mGlob.SchedulerTypeEnum.ScheduleTypeAtSystemStart
                ' VB6.Format with "mm/dd/yyyy" gives a month-first, zero-padded date string,
                ' whatever the machine's own date order is.
                strTaskName = VB6.Format(ATaskInfo.m_strStartDate, "mm/dd/yyyy")
                schedule.StartDate = strTaskName

                strTaskName = ATaskInfo.m_strStartTime
                schedule.StartTime = strTaskName

                If ATaskInfo.m_blnEndDate = True Then
                    strTaskName = VB6.Format(ATaskInfo.m_strEndDate, "mm/dd/yyyy")
                    schedule.EndDate = strTaskName
                Else
                    ' An empty EndDate is written rather than skipped, so edit mode sends a value
                    ' in both cases.
                    schedule.EndDate = ""
                End If

                If ATaskInfo.m_blnRepeat = True Then
                    schedule.SetRepeatTask(ATaskInfo.m_varRepeatDur, ATaskInfo.m_varRepeatCnt, ATaskInfo.m_lRepeatFlag)
                    Dim lRepeatFlag As Integer
                    varvnInterval = ATaskInfo.m_varRepeatDur
                    varvmsMax = ATaskInfo.m_varRepeatCnt
                    lRepeatFlag = ATaskInfo.m_lRepeatFlag
                    schedule.SetRepeatTask(varvnInterval, varvmsMax, lRepeatFlag)
                Else
                    ' Without repetition, zeros are passed for duration, count and flag.
                    schedule.SetRepeatTask(0, 0, 0)
                End If
        End Select

        ' Clearing here means only an error raised by SaveTask itself is reported below; errors
        ' from the account or schedule steps above do not change the result.
        Err.Clear()
        objTaskSch.SaveTask()

        ' A failed save sets the result to False and shows a message whose wording depends on the
        ' mode; in Create mode the task was already added by this point.
        If Err.Number Then
            SaveTask = False
            If strMode = "Create" Then
                MsgBox("The new task has been created, but may not run because the account information could not be set." & vbNewLine & _
                        "The specific error is:" & vbNewLine & Err.Description & vbNewLine, _
                        MsgBoxStyle.Exclamation, "SELLETO")
            Else
                MsgBox("The task may not run because the account information could not be set." & vbNewLine & _
                        "The specific error is:" & vbNewLine & Err.Description & vbNewLine, _
                        MsgBoxStyle.Exclamation, "SELLETO")
            End If
        End If

        objTaskSch = Nothing
        jobHandle = Nothing
        schedule = Nothing
    End Function

    ''' <summary>
    ''' A Nothing or empty name fails with a prompt. Only in "Create" mode is the scheduler asked
    ''' for a job of that name; in any other mode a non-empty name passes.
    ''' </summary>
    Function IsTaskNameValid(ByRef strTaskName As Object, Optional ByVal strMode As String = "Create") As Boolean
        On Error Resume Next
        IsTaskNameValid = True

        If Len(strTaskName) = 0 Then
            IsTaskNameValid = False

            MsgBox("Please specify a name for the Task.", MsgBoxStyle.Exclamation, "SELLETO")

            Exit Function
        End If

        Dim objTaskSch As Object
        Dim jobHandle As Object

        If strMode = "Create" Then
            objTaskSch = CreateObject("VSSSCHEDULEMGR.JobScheduler")
            objTaskSch.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

            If Err.Number Then
                WriteToLog(Err.Number, Err.Description, "ModGlob", "IsTaskNameValid")
                Err.Clear()
            End If

            Err.Clear()
            jobHandle = objTaskSch.Job(strTaskName)

            ' Existence is inferred from the Job call raising no error, not from the handle it
            ' returns.
            If Err.Number = 0 Then
                'Task with same name already exists
                IsTaskNameValid = False

                MsgBox("The Task Name that you have specified already exists.", MsgBoxStyle.Exclamation, "SELLETO")

                Exit Function
            End If
        End If

        objTaskSch = Nothing
        jobHandle = Nothing
    End Function

    ''' <summary>
    ''' Returns False when an existing task matches the name without regard to case, once ".job" is
    ''' removed. Exceptions are swallowed, and the result is then False.
    ''' </summary>
    Function CheckTaskName(ByRef strtaskname As Object) As Boolean
        Dim objTaskMgr As Object
        Dim objTasks() As Object
        CheckTaskName = False
        Dim pObject As New Object
        Dim vCount As Integer
        Dim vStr As String = String.Empty
        Try
            ' The result is set to True inside Try, so only a name match or an exception makes it
            ' False.
            CheckTaskName = True
            objTaskMgr = CreateObject("VSSSCHEDULEMGR.JobScheduler")
            objTaskMgr.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
            ' GetTasks is given a fresh empty Object; each entry of the returned array is
            ' converted to a string and compared by name.
            objTasks = objTaskMgr.GetTasks(pObject)
            Dim obj As Object
            Dim vglobtaskname As String
            vStr = strtaskname.ToString
            For Each obj In objTasks
                vglobtaskname = String.Empty
                vglobtaskname = obj
                ' Every ".job" occurrence is removed case-sensitively and the rest trimmed, e.g. "
                ' Backup.job" becomes "Backup", which then matches "BACKUP" because both sides are
                ' lowercased and compared ignoring case.
                vglobtaskname = Trim(vglobtaskname.Replace(".job", ""))
                vglobtaskname = vglobtaskname.ToLower
                vStr = vStr.ToLower
                vCount = 0
                vCount = String.Compare(vStr, vglobtaskname, True)
                If vCount = 0 Then
                    CheckTaskName = False
                    Exit For
                End If
            Next
        Catch ex As Exception
            CheckTaskName = False
        Finally
            objTaskMgr = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the day number forms a valid date in at least one month of the
    ''' "|"-separated strMonthsSel, using the current year; an empty or blank selection returns
    ''' False with no message.
    ''' </summary>
    Function ValidDayofMonth(ByRef strMonthsSel As String, ByRef strDayofMonth As Short) As Boolean
        ValidDayofMonth = False
        Dim intCount As Short

        If Len(Trim(strMonthsSel)) = 0 Then
            'field empty, so exit
        Else
            ValidDayofMonth = True
            Dim varMonthsSelAry() As String
            varMonthsSelAry = Split(strMonthsSel, "|")

            For intCount = 0 To UBound(varMonthsSelAry)
                ' Each test string is day/month/year, e.g. day 31 with months "2|4|5" tests 31/2,
                ' 31/4 and 31/5 and stops at 5. Day 29 in month 2 passes only in a leap year, and
                ' how IsDate reads the order follows the machine's date settings.
                If IsDate(strDayofMonth & "/" & Trim(varMonthsSelAry(intCount)) & "/" & Year(Now)) Then
                    Exit For
                End If
            Next

            ' The counter passes UBound only when the loop ran to the end without a match, which
            ' is how a failed search is detected.
            If intCount > UBound(varMonthsSelAry) Then
                ValidDayofMonth = False
                MsgBox("The day of the month specified does not occur in any of the months specified.", MsgBoxStyle.Exclamation, "SELLETO")
            End If
        End If
    End Function

    Function IsTaskExists(ByRef strTaskName As String) As Boolean
        On Error Resume Next
        IsTaskExists = False
        If Len(strTaskName) = 0 Then
            Exit Function
        End If

        Err.Clear()
        Dim objTaskSch As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        objTaskSch.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

        If Err.Number Then
            WriteToLog(Err.Number, Err.Description, "ModGlob", "IsTaskExists")
            Err.Clear()
        End If

        Dim jobHandle As Object

        Err.Clear()
        jobHandle = objTaskSch.Job(strTaskName)

        If Err.Number = 0 Then
            'Task with same name already exists
            IsTaskExists = True
        End If

        objTaskSch = Nothing
        jobHandle = Nothing
    End Function

    ''' <summary>
    ''' strMoveDataTo "Temp" copies from the Schedule database to TempScheduleInfo; any other value
    ''' copies in the opposite direction.
    ''' </summary>
    Sub MoveDataForTaskEx(ByVal strMoveDataTo As String, ByRef ScheduledTaskInfo As ScheduledTask)
        ' moving scheduled tasks information
        Dim pSourceDBName, pDestinationDBName, pTaskName As String
        Dim blnIsCustomData, blnIsPermissionsReport, blnIsUsersResourceReport, blnIsAllReports As Boolean
        Cursor.Current = Cursors.WaitCursor

        If strMoveDataTo = "Temp" Then
            pSourceDBName = GObj_DataHandler.DBName("Schedule")
            pDestinationDBName = GObj_DataHandler.DBName("TempScheduleInfo")
        Else
            pSourceDBName = GObj_DataHandler.DBName("TempScheduleInfo")
            pDestinationDBName = GObj_DataHandler.DBName("Schedule")
        End If

        pTaskName = ScheduledTaskInfo.TaskName
        blnIsCustomData = ScheduledTaskInfo.HasCustomData

        ' The category checks run after the type check and can still set the permissions or
        ' user-resource flag for a standard task; a task that is neither standard nor in these
        ' categories leaves all three flags False.
        If ScheduledTaskInfo.TaskType = mGlob.TaskTypeEnum.TaskTypeStandard Then
            blnIsAllReports = True 'covers standard task
            blnIsPermissionsReport = False
            blnIsUsersResourceReport = False
        End If

        If ScheduledTaskInfo.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
            blnIsPermissionsReport = True
            blnIsUsersResourceReport = False
        End If

        If ScheduledTaskInfo.ScheduledReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
            blnIsUsersResourceReport = True
        End If

        ' Export and host information are moved for every task; the host move also receives the
        ' category flags.
        MoveExportInfoOfReportsForTask(strMoveDataTo, pSourceDBName, pDestinationDBName, blnIsAllReports, pTaskName)

        MoveHostsInfoOfReportsForTask(strMoveDataTo, pSourceDBName, pDestinationDBName, blnIsAllReports, pTaskName, blnIsPermissionsReport, blnIsUsersResourceReport)

        ' Criteria and permissions settings move only for non-standard tasks, and custom data only
        ' when HasCustomData is also set.
        If blnIsAllReports = False Then
            MoveCriteriaInfoOfReportsForTask(strMoveDataTo, pSourceDBName, pDestinationDBName, pTaskName)

            If blnIsCustomData = True Then
                MoveCustomDataForTask(strMoveDataTo, pSourceDBName, pDestinationDBName)
            End If

            MoveSettingsInfoOfPermissionsReportForTask(strMoveDataTo, pSourceDBName, pDestinationDBName, pTaskName, _
                                                        ScheduledTaskInfo.HasReportRequiringUsersListSelection, ScheduledTaskInfo.HasReportRequiringSharesListSelection)
        End If

        ' The wait cursor set on entry is reset only here, after every move has returned.
        Cursor.Current = Cursors.Default
    End Sub


End Module
