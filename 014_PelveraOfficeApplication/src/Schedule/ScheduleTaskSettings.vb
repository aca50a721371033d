' Keeps one scheduled task's settings and moves them between this object and a late-bound COM job
' scheduler, which each method that talks to it creates anew by ProgID and gives the same schedule
' handle. LoadScheduleSettings reads an existing job into the properties, and SaveScheduleSettings
' writes the properties back, creating, editing or deleting the job according to EnableSchedule.
' Both lean on the shared helpers to decide whether a job of that name exists and points at
' ScheduleTaskRunnerAbsolutePath, and on IsTaskEnabled and SetTaskEnabled to read and toggle the
' DISABLE_JOB flag. The shared runner path has to be set before any of this runs, because a job's
' ownership is checked against it. The Get*Run* helpers turn values of a job object obtained
' elsewhere into display text.
Imports System.Management
Imports System.Runtime.InteropServices
Imports Pelvera.Office.Application.Text
Imports Pelvera.Office.Application.Logging
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Globalization

Namespace Schedule
    ''' <summary>
    ''' The XML type name and namespace fix the element name and namespace the serializer uses, so
    ''' changing them breaks reading previously stored settings.
    ''' </summary>
    <System.Serializable(), XmlType("ScheduleTaskSettings", _
     [Namespace]:="http://schemas.scheduler.example/application/schedule/")> _
     Public Class ScheduleTaskSettings
        Implements IScheduleTaskSettings, ISchedulePasswordSettings, IScheduleMonthOptions, IScheduleAdvancedOptions
#Region "Constructor"
        ''' <summary>
        ''' Parameterless constructor, which XML deserialization also needs. It gives the name
        ''' "unnamed" and type 0 before the defaults are applied.
        ''' </summary>
        Public Sub New()
            ScheduleTaskName = "unnamed"
            ScheduleTaskType = 0
            InitializeDefaultScheduleSettings()
        End Sub

        ''' <summary>
        ''' Sets name and type first, then the defaults, which never touch either of them.
        ''' </summary>
        Public Sub New(ByVal taskName As String, ByVal taskType As Integer)
            ScheduleTaskName = taskName
            ScheduleTaskType = taskType
            InitializeDefaultScheduleSettings()
        End Sub
#End Region

#Region "IScheduleTaskSettings"
        ''' <summary>
        ''' Shared by every instance and by the shared helpers. IsTaskExists compares a job's
        ''' application name against it, and SaveScheduleSettings writes it as the job's
        ''' application.
        ''' </summary>
        <XmlElement()> _
        Public Shared Property ScheduleTaskRunnerAbsolutePath() As String
        <XmlElement()> _
        Public Property ScheduleTaskName() As String Implements IScheduleTaskSettings.ScheduleTaskName
        <XmlElement()> _
        Public Property ScheduleTaskType() As Integer Implements IScheduleTaskSettings.ScheduleTaskType
        <XmlAttribute()> _
        Public Property EnableSchedule() As Boolean Implements IScheduleTaskSettings.EnableSchedule
        <XmlAttribute()> _
        Public Property UserName() As String Implements IScheduleTaskSettings.UserName

        <XmlElement()> _
        Public Property ScheduleRunType() As ScheduleTaskRunType Implements IScheduleTaskSettings.ScheduleRunType
        <XmlAttribute()> _
        Public Property DayOfMonth() As Integer Implements IScheduleTaskSettings.DayOfMonth
        <XmlAttribute()> _
        Public Property DaysInterval() As Integer Implements IScheduleTaskSettings.DaysInterval
        <XmlElement()> _
        Public Property SelectedWeekDays() As String Implements IScheduleTaskSettings.SelectedWeekDays
        <XmlAttribute()> _
        Public Property StartTime() As String Implements IScheduleTaskSettings.StartTime
        <XmlElement()> _
        Public Property WeekDays() As ScheduleTaskWeekDays Implements IScheduleTaskSettings.WeekDays
        <XmlElement()> _
        Public Property WeekPart() As ScheduleTaskWeekPart Implements IScheduleTaskSettings.WeekPart
        <XmlAttribute()> _
        Public Property WeeksInterval() As Integer Implements IScheduleTaskSettings.WeeksInterval
        <XmlAttribute()> _
        Public Property IdleInterval() As Integer Implements IScheduleTaskSettings.IdleInterval

        ''' <summary>
        ''' Resets everything except name and type to a daily, enabled-off schedule for the current
        ''' Windows user. LoadScheduleSettings also calls it when the job is not found.
        ''' </summary>
        Sub InitializeDefaultScheduleSettings() Implements IScheduleTaskSettings.InitializeDefaultScheduleSettings
            EnableSchedule = False
            UserName = Environ("USERDOMAIN") + "\" + Environ("USERNAME")
            ' "." marks a password the user has not entered. SaveScheduleSettings skips sending
            ' it, and the setter leaves IsErrorAccount false because the value is not empty.
            Password = "."
            ' Cleared so that a later save treats any non-empty UserName as a changed account and
            ' writes it.
            _currentUserName = String.Empty

            ScheduleRunType = ScheduleTaskRunType.RunDaily
            ' The first run defaults to five minutes (300 seconds) from now, converted to a string
            ' for the property.
            StartTime = DateAndTime.DateAdd(DateInterval.Second, 300, DateTime.Now)

            DaysInterval = 1
            WeeksInterval = 1
            SelectedWeekDays = "Monday"
            DayOfMonth = 1
            WeekPart = ScheduleTaskWeekPart.FirstWeek
            WeekDays = ScheduleTaskWeekDays.Monday
            StartDate = DateTime.Today
            IdleInterval = 10
            StartDate = DateTime.Today
            HasEndDate = False
            IsRepeated = False
            StopTaskIfStillRunning = ScheduleTaskStopType.DontKillJobAtDurationEnd
            SelectedMonths = String.Empty
            ' Builds "JANUARY | FEBRUARY | ... | DECEMBER": months 1 to 11 each get a " | "
            ' separator, and December is added without one. Index 0 of _monthNames is the empty
            ' placeholder and is skipped.
            For monthCount As Integer = 1 To 11
                SelectedMonths = SelectedMonths + _monthNames(monthCount).ToUpper + " | "
            Next
            SelectedMonths = SelectedMonths + _monthNames(12).ToUpper
        End Sub

        ''' <summary>
        ''' Fills the properties from the existing job of this name. If the job is missing or not
        ''' associated with the runner, it falls back to defaults with EnableSchedule False and
        ''' returns early.
        ''' </summary>
        Public Sub LoadScheduleSettings() Implements IScheduleTaskSettings.LoadScheduleSettings
            Dim objJobOption As Object = Nothing
            Dim objSchedule As Object
            Dim dDaysInterval As Object = Nothing
            Dim dOptionValue As Object = Nothing

            Dim dMonths As Object = Nothing
            Dim dWeekPart As Object = Nothing
            Dim dWeekDays As Object = Nothing
            Dim dRepeatCount As Object = Nothing
            Dim dRepeatDuration As Object = Nothing
            Dim dStopType As Object = Nothing
            ' Each call creates its own scheduler instance, and the handle must be set before any
            ' job is looked up.
            Dim objScheduler As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
            With objScheduler
                .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                If IsTaskExists(Me.ScheduleTaskName, True) = False Then
                    Me.EnableSchedule = False
                    Me.InitializeDefaultScheduleSettings()
                    Exit Sub
                End If
                ' Job returns the job for reading; the save path uses EditTask instead.
                objJobOption = .Job(Me.ScheduleTaskName)
            End With

            Dim Account As String
            With objJobOption
                objSchedule = .Schedule(1)
                ' Reading the account can throw, for example when no account is set. It is then
                ' treated as empty.
                Try
                    Account = .account
                Catch ex As Exception
                    Account = ""
                End Try
                With objSchedule
                    Me.UserName = Account
                    ' Remembering the loaded account lets SaveScheduleSettings tell whether the
                    ' user changed it.
                    Me._currentUserName = Account
                    Me.EnableSchedule = IsTaskEnabled(Me.ScheduleTaskName)
                    ' The scheduler's numeric type is cast straight into the enum.
                    ' SaveScheduleSettings writes 0 for daily through 7 for on-idle, so the two
                    ' mappings must stay in step.
                    Me.ScheduleRunType = CInt(.ScheduleType)
                    Select Case Me.ScheduleRunType

                        Case ScheduleTaskRunType.RunDaily
                            ' The Get* calls fill their ByRef Object arguments, which is why the
                            ' locals are declared As Object.
                            .GetDaysInterval(dDaysInterval)
                            Me.DaysInterval = dDaysInterval
                        Case ScheduleTaskRunType.RunWeekly
                            .GetWeekInfo(dDaysInterval, dOptionValue)
                            Me.WeeksInterval = dDaysInterval
                            Me.SelectedWeekDays = CStr(dOptionValue)
                        Case ScheduleTaskRunType.RunMonthly
                            .GetMonthlyDateInfo(dDaysInterval, dMonths)
                            Me.DayOfMonth = dDaysInterval
                            ' An empty month list from the scheduler leaves the current
                            ' SelectedMonths, which is the all-months default from
                            ' InitializeDefaultScheduleSettings.
                            If dMonths.ToString.Trim() <> "" Then
                                Me.SelectedMonths = dMonths.ToString()
                            End If
                        Case ScheduleTaskRunType.RunMonthlyDayOfWeek
                            .GetMonthlyDOWInfo(dWeekPart, dWeekDays, dMonths)
                            If dMonths.ToString.Trim() <> "" Then
                                Me.SelectedMonths = dMonths.ToString()
                            End If
                            Me.WeekPart = CInt(dWeekPart)
                            Me.WeekDays = CInt(dWeekDays)

                        Case ScheduleTaskRunType.RunOnce
                            Me.StartDate = .StartDate
                        ' Startup and logon schedules carry no extra settings to read.
                        Case ScheduleTaskRunType.RunAtStartup
                        Case ScheduleTaskRunType.RunAtLogon
                        Case ScheduleTaskRunType.RunOnIdle
                            ' The idle time is read from the job rather than from the schedule.
                            ' Only the first value is kept.
                            objJobOption.GetTaskIdleTime(dDaysInterval, dOptionValue)
                            Me.IdleInterval = dDaysInterval
                    End Select

                    ' Only time-based schedules have a start date and time, an end date and
                    ' repetition. Startup, logon and idle schedules are given no end date and no
                    ' repetition.
                    Select Case Me.ScheduleRunType
                        Case ScheduleTaskRunType.RunDaily, ScheduleTaskRunType.RunOnce, _
                        ScheduleTaskRunType.RunWeekly, ScheduleTaskRunType.RunMonthly, _
                        ScheduleTaskRunType.RunMonthlyDayOfWeek
                            ' The scheduler's M/d/yyyy string is parsed invariantly and then
                            ' stored in the current culture's short date form. If parsing fails,
                            ' ParseDate substitutes today.
                            Me.StartDate = ParseDate(.StartDate).ToShortDateString
                            Me.StartTime = .StartTime
                            ' An empty end date from the scheduler means the schedule never ends.
                            Me.HasEndDate = ((.EndDate) <> "")
                            If Me.HasEndDate Then
                                Me.EndDate = ParseDate(.EndDate).ToShortDateString()
                            End If
                            .GetRepeatTask(dRepeatCount, dRepeatDuration, dStopType)
                            Me.RepeatedCount = CInt(dRepeatCount)
                            Me.RepeatedDuration = CInt(dRepeatDuration)
                            Me.StopTaskIfStillRunning = CInt(dStopType)
                            ' Repetition counts as on only when both the count and the duration
                            ' are non-zero. For example, count 4 with duration 0 gives False.
                            Me.IsRepeated = ((Me.RepeatedCount <> 0) And (Me.RepeatedDuration <> 0))
                        Case Else
                            Me.HasEndDate = False
                            Me.IsRepeated = False
                    End Select
                End With
            End With
            objSchedule = Nothing
            objJobOption = Nothing
            objScheduler = Nothing
        End Sub

        ''' <summary>
        ''' Writes the settings to the scheduler. When EnableSchedule is False, the job is deleted
        ''' instead of being flagged as disabled, and the method returns without saving anything.
        ''' </summary>
        Public Sub SaveScheduleSettings() Implements IScheduleTaskSettings.SaveScheduleSettings
            Dim objSchedule As Object = Nothing
            Dim strApplicationPath As String
            Dim isNewTask As Boolean
            Dim objJobOption As Object

            Dim objScheduler As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
            With objScheduler
                .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                isNewTask = False
                ' A missing job is created first, and isNewTask picks the error message shown if
                ' the final save fails.
                If Me.EnableSchedule = True Then
                    If Not IsTaskExists(Me.ScheduleTaskName, True) Then
                        .Addtask(Me.ScheduleTaskName)
                        isNewTask = True
                    End If
                Else
                    If IsTaskExists(Me.ScheduleTaskName, True) Then
                        Try
                            ' DeleteTask declines to delete running or access-denied jobs and does
                            ' not catch its own errors, so failures land here and are only logged.
                            DeleteTask(Me.ScheduleTaskName)
                        Catch exp As Exception
                            ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                            "DeleteTask (Schedule Task)", exp.Message, "Task Name: " + Me.ScheduleTaskName)
                        End Try
                    End If
                    Exit Sub
                End If

                strApplicationPath = ScheduleTaskRunnerAbsolutePath
                ' EditTask opens the job for changes that are committed later by SaveTask on the
                ' same scheduler instance.
                objJobOption = .EditTask(Me.ScheduleTaskName)

                ' The account is written only when it differs from the one loaded, or when the
                ' password was marked as changed. This avoids resetting credentials when only the
                ' timing was edited.
                If Me.UserName.Length > 0 And _
                (Not (Me.UserName = Me._currentUserName) Or Me.HasPasswordChanged = True) Then
                    objJobOption.account = Me.UserName
                    ' The "." placeholder and blank passwords are never sent, so the account may
                    ' be written without a password.
                    If (Not Me.Password Is Nothing) AndAlso (Me.Password <> "." And Me.Password.Trim() <> "") Then
                        objJobOption.Password = Me.Password
                    End If
                End If

                ' The runner path and the task name are wrapped in double quotes so that paths or
                ' names with spaces stay one argument each.
                objJobOption.ApplicationName = """" & strApplicationPath & """"
                objJobOption.Parameters = """" & Me.ScheduleTaskName & """"

                ' Only the first schedule of the job is edited, the same one LoadScheduleSettings
                ' reads.
                objSchedule = objJobOption.EditSchedule(1)
                Select Case Me.ScheduleRunType
                    Case ScheduleTaskRunType.RunDaily
                        objSchedule.ScheduleType = 0
                        objSchedule.SetDaysInterval(Me.DaysInterval)
                    Case ScheduleTaskRunType.RunWeekly
                        objSchedule.ScheduleType = 1
                        objSchedule.SetWeekInfo(Me.WeeksInterval, Me.SelectedWeekDays)
                    Case ScheduleTaskRunType.RunMonthly, _
                    ScheduleTaskRunType.RunMonthlyDayOfWeek
                        ' An empty month list would give a monthly schedule that never fires, so
                        ' it is filled with all twelve months in the same format
                        ' InitializeDefaultScheduleSettings uses.
                        If (Me.SelectedMonths = "") = True Then
                            For monthCount As Integer = 1 To 11
                                Me.SelectedMonths = Me.SelectedMonths & _monthNames(monthCount).ToUpper & " | "
                            Next
                            Me.SelectedMonths = Me.SelectedMonths + UCase(_monthNames(12))
                        End If
                        If Me.ScheduleRunType = ScheduleTaskRunType.RunMonthly Then
                            objSchedule.ScheduleType = 2
                            objSchedule.SetMonthlyDateInfo(Me.DayOfMonth, Me.SelectedMonths)
                        ElseIf Me.ScheduleRunType = ScheduleTaskRunType.RunMonthlyDayOfWeek Then
                            objSchedule.ScheduleType = 3
                            objSchedule.SetMonthlyDOWInfo(Me.WeekPart, Me.WeekDays, Me.SelectedMonths)
                        End If
                    Case ScheduleTaskRunType.RunOnce
                        objSchedule.ScheduleType = 4
                        objSchedule.StartDate = Me.StartDate
                    Case ScheduleTaskRunType.RunAtStartup
                        objSchedule.ScheduleType = 5
                    Case ScheduleTaskRunType.RunAtLogon
                        objSchedule.ScheduleType = 6
                    Case ScheduleTaskRunType.RunOnIdle
                        objSchedule.ScheduleType = 7
                        ' On idle, the same IdleInterval is passed for both idle-time arguments.
                        objJobOption.SetTaskIdleTime(Me.IdleInterval, Me.IdleInterval)
                End Select

                Select Case Me.ScheduleRunType
                    Case ScheduleTaskRunType.RunDaily, ScheduleTaskRunType.RunOnce, _
                    ScheduleTaskRunType.RunWeekly, ScheduleTaskRunType.RunMonthly, _
                    ScheduleTaskRunType.RunMonthlyDayOfWeek
                        ' Dates are written as MM/dd/yyyy with the invariant culture, matching the
                        ' M/d/yyyy format LoadScheduleSettings parses, whatever the user's locale.
                        objSchedule.StartDate = Convert.ToDateTime(Me.StartDate).ToString _
                        ("MM/dd/yyyy", CultureInfo.InvariantCulture)

                        objSchedule.StartTime = Me.StartTime
                        If Me.HasEndDate Then
                            objSchedule.EndDate = Convert.ToDateTime(Me.EndDate).ToString _
                            ("MM/dd/yyyy", CultureInfo.InvariantCulture)
                        Else
                            ' Writing an empty end date clears any previous end, which is how
                            ' LoadScheduleSettings recognises no end date.
                            objSchedule.EndDate = ""
                        End If

                        If Me.IsRepeated Then
                            objSchedule.SetRepeatTask(Me.RepeatedDuration, Me.RepeatedCount, _
                                Me.StopTaskIfStillRunning)
                        Else
                            ' Zeros switch off repetition left over from an earlier save.
                            objSchedule.SetRepeatTask(0, 0, 0)
                        End If
                End Select

                Try
                    ' The enabled flag is set only after SaveTask succeeds. SetTaskEnabled opens
                    ' its own scheduler and saves again.
                    .SaveTask()
                    Me.SetTaskEnabled(Me.ScheduleTaskName, Me.EnableSchedule)
                Catch exp As Exception
                    ' A save failure is reported to the user as an account problem, with different
                    ' wording for a job created in this call.
                    If isNewTask = True Then
                        System.Windows.Forms.MessageBox.Show("The new task has been created, but may not run because the account information could not be set." & vbNewLine & vbNewLine & "The specific error is:" & vbNewLine & exp.Message, Me.ScheduleTaskDescription, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                    Else
                        System.Windows.Forms.MessageBox.Show("The task may not run because the account information could not be set." & vbNewLine & vbNewLine & "The specific error is:" & vbNewLine & exp.Message, Me.ScheduleTaskDescription, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                    End If
                End Try

            End With
        End Sub
#End Region

#Region "Schedule Password Settings"
        ''' <summary>
        ''' Reports an account error only while the password is empty, whatever flag was set. It is
        ''' excluded from XML, as are the other password settings.
        ''' </summary>
        <XmlIgnore()> _
        Public Property IsErrorAccount() As Boolean Implements ISchedulePasswordSettings.IsErrorAccount
            Get
                ' Read together with the Password setter: setting an empty password also sets the
                ' flag, so this is True exactly after an empty password was assigned and not yet
                ' replaced.
                Return _isErrorAccount And (_password.Length = 0)
            End Get
            Set(ByVal Value As Boolean)
                _isErrorAccount = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Password() As String Implements ISchedulePasswordSettings.Password
            Get
                Return _password
            End Get
            Set(ByVal Value As String)
                ' Every assignment also recomputes the error flag, overriding anything set through
                ' IsErrorAccount.
                _password = Value
                _isErrorAccount = (Value.Length = 0)
            End Set
        End Property

        ''' <summary>
        ''' Set by callers when the user edits the password. SaveScheduleSettings then rewrites the
        ''' account even if the user name did not change.
        ''' </summary>
        <XmlIgnore()> _
        Public Property HasPasswordChanged() As Boolean Implements ISchedulePasswordSettings.HasPasswordChanged
            Get
                Return _hasPasswordChanged
            End Get
            Set(ByVal Value As Boolean)
                _hasPasswordChanged = Value
            End Set
        End Property
#End Region

#Region "Month Options"
        ''' <summary>
        ''' The months as upper-case names joined by " | ", the form passed to and read from the
        ''' scheduler's monthly calls.
        ''' </summary>
        <XmlElement()> _
        Public Property SelectedMonths() As String Implements IScheduleMonthOptions.SelectedMonths

        ''' <summary>
        ''' Index 0 is an empty placeholder so that indexes 1 to 12 match month numbers.
        ''' </summary>
        Private _monthNames() As String = New String() {"", "January", "February", _
                                                        "March", "April", "May", "June", _
                                                        "July", "August", "September", "October", _
                                                        "November", _
                                                        "December"}
#End Region

#Region "Advanced Options"
        <XmlAttribute()> _
        Public Property StartDate() As String Implements IScheduleAdvancedOptions.StartDate
        <XmlAttribute()> _
        Public Property HasEndDate() As Boolean Implements IScheduleAdvancedOptions.HasEndDate
        ''' <summary>
        ''' Only meaningful when HasEndDate is True; Save ignores it otherwise.
        ''' </summary>
        <XmlAttribute()> _
        Public Property EndDate() As String Implements IScheduleAdvancedOptions.EndDate
        <XmlAttribute()> _
        Public Property IsRepeated() As Boolean Implements IScheduleAdvancedOptions.IsRepeated
        ''' <summary>
        ''' Repeat values are saved only while IsRepeated is True, and Load turns IsRepeated on only
        ''' when both are non-zero.
        ''' </summary>
        <XmlAttribute()> _
        Public Property RepeatedCount() As Integer Implements IScheduleAdvancedOptions.RepeatedCount
        <XmlAttribute()> _
        Public Property RepeatedDuration() As Integer Implements IScheduleAdvancedOptions.RepeatedDuration
        <XmlAttribute()> _
        Public Property StopTaskIfStillRunning() As ScheduleTaskStopType _
        Implements IScheduleAdvancedOptions.StopTaskIfStillRunning
        ''' <summary>
        ''' Used as the title of the save-error message boxes.
        ''' </summary>
        <XmlAttribute()> _
        Public Property ScheduleTaskDescription() As String Implements IScheduleAppliable.ScheduleTaskDescription
#End Region

#Region "Properties"
        ''' <summary>
        ''' Reports whether a job of this name exists. With CheckProductAssociation, the job must
        ''' also run ScheduleTaskRunnerAbsolutePath with the quoted task name as its parameters. Any
        ''' error is logged and gives False.
        ''' </summary>
        Public Shared Function IsTaskExists(ByVal strTaskName As String, _
        Optional ByVal CheckProductAssociation As Boolean = True) As Boolean
            Dim taskBuffer As Object = Nothing
            Dim strScheduleTaskName As String = Nothing

            IsTaskExists = False

            Dim i As Integer
            Dim objJobOption As Object
            Dim objScheduler As Object

            Try
                Dim allTasks As Object
                Dim strApplicationName As String
                Dim strParameters As String

                objScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                With objScheduler
                    .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                    allTasks = .GetTasks(taskBuffer)

                    ' Job names carry a ".job" suffix, so "Backup" is looked up as "Backup.job"
                    ' and "Backup.JOB" is kept as it is. The comparison below ignores case.
                    If strTaskName.Trim.ToLower.EndsWith(".job") = False Then
                        strScheduleTaskName = strTaskName + ".job"
                    Else
                        strScheduleTaskName = strTaskName
                    End If

                    For i = 0 To UBound(allTasks)
                        If LCase(allTasks(i)) = LCase(strScheduleTaskName) Then
                            If CheckProductAssociation Then
                                objJobOption = .Job(strScheduleTaskName)
                                If Not objJobOption Is Nothing Then
                                    strParameters = objJobOption.Parameters
                                    strApplicationName = objJobOption.ApplicationName

                                    ' Both sides are trimmed and upper-cased. The parameters are
                                    ' compared with the original name without ".job", passed
                                    ' through StringFormat.DoubleQuotes, so a job whose name
                                    ' matches but which runs another program is treated as absent.
                                    If strApplicationName.ToUpper.Trim = _
                                        ScheduleTaskRunnerAbsolutePath.ToUpper.Trim AndAlso _
                                        strParameters.ToUpper.Trim = _
                                        StringFormat.DoubleQuotes(strTaskName.ToUpper.Trim) Then
                                        IsTaskExists = True
                                        Exit For
                                    End If
                                End If
                            Else
                                IsTaskExists = True
                                Exit For
                            End If
                        End If
                    Next
                    allTasks = Nothing
                End With
            Catch Exp As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                "IsTaskExists", strTaskName, Exp.Message)
            Finally
                objScheduler = Nothing
            End Try
        End Function

        ''' <summary>
        ''' True only when the associated job exists and its flags do not contain DISABLE_JOB. A
        ''' missing job or any error gives False.
        ''' </summary>
        Public Shared Function IsTaskEnabled(ByVal strTaskName As String) As Boolean
            Dim objScheduler As Object = Nothing
            Dim objJobOption As Object = Nothing
            Dim strFlags As Object = Nothing
            Dim dFlags As Object = Nothing
            IsTaskEnabled = False

            Try
                objScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                If Not (objScheduler Is Nothing) And _
                    IsTaskExists(strTaskName, True) Then
                    With objScheduler
                        .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                        objJobOption = .EditTask(strTaskName)
                    End With

                    With objJobOption
                        ' GetFlags returns the flags as text, with values separated by " | ".
                        .GetFlags(strFlags, dFlags)
                        IsTaskEnabled = (InStr(CStr(strFlags), "DISABLE_JOB") = 0)
                    End With
                End If
            Catch exp As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                "IsTaskEnabled", strTaskName, exp.Message)
            Finally
                objJobOption = Nothing
                objScheduler = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds or removes DISABLE_JOB in the job's flag text and saves, leaving all other flags as
        ''' they are. It does nothing when the job is not found, and errors are only logged.
        ''' </summary>
        Public Shared Sub SetTaskEnabled(ByVal strTaskName As String, ByVal bEnabled As Boolean)
            Dim objScheduler As Object = Nothing
            Dim objJobOption As Object = Nothing
            Dim strFlags As Object = Nothing
            Dim dFlags As Object = Nothing

            Try
                objScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                If Not (objScheduler Is Nothing) And _
                    IsTaskExists(strTaskName, True) Then
                    With objScheduler
                        .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                        objJobOption = .EditTask(strTaskName)
                    End With

                    With objJobOption
                        'To get existing flag values.
                        .GetFlags(strFlags, dFlags)
                        If bEnabled = True Then
                            If InStr(CStr(strFlags), "DISABLE_JOB") <> 0 Then
                                ' Removing the word can leave a stray separator. For example, "A |
                                ' DISABLE_JOB" becomes "A | ", and the trailing bar is cut to
                                ' leave "A ", while "DISABLE_JOB | B" becomes " | B", and the
                                ' leading bar is cut to leave " B".
                                strFlags = Replace(CStr(strFlags), "DISABLE_JOB", "")
                                If Mid$(Trim$(CStr(strFlags)), 1, 1) = "|" Then
                                    strFlags = Mid$(Trim$(CStr(strFlags)), 2)
                                End If
                                If Right$(Trim$(CStr(strFlags)), 1) = "|" Then
                                    strFlags = Left$(Trim$(CStr(strFlags)), Len(Trim$(CStr(strFlags))) - 1)
                                End If
                            End If
                        Else
                            ' The flag is appended only if it is missing, so repeated calls do not
                            ' duplicate it. "A" becomes "A | DISABLE_JOB", and empty flags become
                            ' just "DISABLE_JOB".
                            If InStr(CStr(strFlags), "DISABLE_JOB") = 0 Then
                                If Trim$(CStr(strFlags)) <> String.Empty Then
                                    strFlags = strFlags & " | "
                                End If
                                strFlags = strFlags & "DISABLE_JOB"
                            End If
                        End If

                        'To set the changed flag values.
                        .SetFlags(strFlags, 1)

                        'To apply the changes.
                        objScheduler.SaveTask()
                    End With
                End If
            Catch exp As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                "SetTaskEnabled", strTaskName, bEnabled, exp.Message)
            Finally
                objJobOption = Nothing
                objScheduler = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the job only when it exists and is associated with the runner, is not
        ''' access-denied and is not running, and returns True only then. Exceptions are not caught
        ''' here and reach the caller.
        ''' </summary>
        Public Shared Function DeleteTask(ByVal strTaskName As String) As Boolean
            Dim objScheduler As Object = Nothing
            DeleteTask = False

            Try
                objScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                With objScheduler
                    .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

                    If Not (objScheduler Is Nothing) AndAlso _
                    IsTaskExists(strTaskName, True) = True AndAlso _
                    (IsTaskAccessDenied(strTaskName) = False And _
                    IsTaskRunning(strTaskName) = False) Then
                        .DeleteTask(strTaskName)
                        DeleteTask = True
                    End If
                End With
            Finally
                objScheduler = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Detects missing rights by trying to open the job for editing. Only an exception whose
        ''' HRESULT is the access-denied code (E_ACCESSDENIED) gives True; success or any other
        ''' error gives False.
        ''' </summary>
        Public Shared Function IsTaskAccessDenied(ByVal strTaskName As String) As Boolean
            Dim objScheduler As Object
            Dim objJobOption As Object
            IsTaskAccessDenied = False
            Try
                objScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                With objScheduler
                    .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                    objJobOption = .EditTask(strTaskName)
                End With
            Catch Exp As Exception
                If Marshal.GetHRForException(Exp) = &H80070005 Then
                    IsTaskAccessDenied = True
                End If
            Finally
                objScheduler = Nothing
                objJobOption = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Reads the job's status text and strips its "SCHED_S_TASK_" prefix. For example,
        ''' "SCHED_S_TASK_RUNNING" becomes "RUNNING" and gives True, while "SCHED_S_TASK_READY"
        ''' gives False. Errors are logged and give False.
        ''' </summary>
        Public Shared Function IsTaskRunning(ByVal strTaskName As String) As Boolean
            Dim objScheduler As Object = Nothing
            Dim objJobOption As Object = Nothing
            Dim status As String
            IsTaskRunning = False

            Try
                objScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                With objScheduler
                    .ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                    objJobOption = .Job(strTaskName)
                End With

                status = objJobOption.status.ToString.Replace("SCHED_S_TASK_", "").Trim
                IsTaskRunning = (status = "RUNNING")
            Catch Exp As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                        "IsTaskRunning", strTaskName, Exp.Message)
            Finally
                objScheduler = Nothing
                objJobOption = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Formats a job's last run time for display. It returns "" for a null job or an error, and
        ''' "Never" when the scheduler reports its all-zero placeholder.
        ''' </summary>
        Public Shared Function GetLastRunTime(ByVal objJob As Object) As String
            GetLastRunTime = ""
            Dim objDT As Date
            Try
                If objJob IsNot Nothing Then
                    ' Tabs inside the scheduler's text become single spaces so that the value
                    ' matches the "M/d/yyyy H:m" pattern parsed below.
                    GetLastRunTime = objJob.LastRuntime.ToString.Trim.Replace(ControlChars.Tab, " ")
                    If GetLastRunTime = "0/0/0 0:00" Then
                        GetLastRunTime = "Never"
                    Else
                        ' The scheduler's text is parsed with the invariant culture, then shown in
                        ' the current culture's short date and short time forms.
                        objDT = Date.ParseExact(GetLastRunTime, _
                       "M/d/yyyy H:m", Globalization.CultureInfo.InvariantCulture)
                        GetLastRunTime = objDT.ToShortDateString + " " + objDT.ToShortTimeString
                    End If
                End If
            Catch Exp As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                        "GetLastRunTime", Exp.Message)
            End Try

        End Function

        ''' <summary>
        ''' Same conversion as GetLastRunTime, applied to the next scheduled run: "" on a null job
        ''' or an error, "Never" for the all-zero placeholder, otherwise local short date and time.
        ''' </summary>
        Public Shared Function GetNextRunTime(ByVal objJob As Object) As String
            GetNextRunTime = ""
            Dim objDT As Date
            Try
                If objJob IsNot Nothing Then
                    GetNextRunTime = objJob.NextRuntime.ToString.Trim.Replace(ControlChars.Tab, " ")
                    If GetNextRunTime = "0/0/0 0:00" Then
                        GetNextRunTime = "Never"
                    Else
                        objDT = Date.ParseExact(GetNextRunTime, _
                       "M/d/yyyy H:m", Globalization.CultureInfo.InvariantCulture)
                        GetNextRunTime = objDT.ToShortDateString + " " + objDT.ToShortTimeString
                    End If
                End If
            Catch Exp As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                        "GetNextRunTime", Exp.Message)
            End Try
        End Function

        ''' <summary>
        ''' Returns the trimmed message part of the job's last run status and discards the title.
        ''' Jobs whose Account reads as Nothing, null jobs and errors all give "".
        ''' </summary>
        Public Shared Function GetLastRunStatusDescription(ByVal objJob As Object) As String
            Dim strTitle As Object = Nothing
            Dim strMessage As Object = Nothing
            Try
                If Not objJob Is Nothing AndAlso objJob.Account IsNot Nothing Then
                    objJob.GetLastRunStatus(strTitle, strMessage)
                    Return strMessage.ToString.Trim
                End If
            Catch Exp As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("ScheduleTaskSettings", _
                        "GetLastRunStatusDescription", Exp.Message)
            End Try
            Return ""
        End Function
#End Region

#Region "Private Helpers"
        ''' <summary>
        ''' Set through IsErrorAccount or by the Password setter, and read only together with the
        ''' password length.
        ''' </summary>
        Private _isErrorAccount As Boolean
        ''' <summary>
        ''' Backs Password. Defaults set it to ".", and it is never serialized because Password is
        ''' XML-ignored.
        ''' </summary>
        Private _password As String
        Private _hasPasswordChanged As Boolean
        ''' <summary>
        ''' The account as last loaded from the scheduler, or empty after defaults.
        ''' SaveScheduleSettings compares UserName against it to decide whether credentials need
        ''' rewriting.
        ''' </summary>
        Private _currentUserName As String

        ''' <summary>
        ''' Parses a scheduler date string with the invariant M/d/yyyy pattern. On any parse failure
        ''' it returns the current date and time instead of throwing, so callers always get a value.
        ''' </summary>
        Private Function ParseDate(ByVal dateValue As String) As Date

            ParseDate = Date.Now
            Try
                ParseDate = Date.ParseExact(dateValue, _
                        "M/d/yyyy", Globalization.CultureInfo.InvariantCulture)
            Catch Exp As Exception
                ParseDate = Date.Now
            End Try
        End Function

        ''' <summary>
        ''' Parses "hh:mm" using the current culture, because a null provider is passed. On failure
        ''' it returns the current date and time.
        ''' </summary>
        Private Function ParseTime(ByVal timeValue As String) As Date
            ParseTime = Date.Now
            Try
                ParseTime = Date.ParseExact(timeValue, _
                        "hh:mm", Nothing)
            Catch Exp As Exception
                ParseTime = Date.Now
            End Try
        End Function
#End Region
    End Class
End Namespace
