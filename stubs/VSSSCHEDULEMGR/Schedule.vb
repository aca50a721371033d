' Stand-in for the schedule (trigger) of a VSSSCHEDULEMGR task (see JobScheduler.vb): the values
' the callers set are kept in the task's file, read back in the order they were given (the start
' and end dates as dates), described in words for the task list and used to work out the next
' run. ScheduleType: 0 daily, 1 weekly, 2 monthly on a date, 3 monthly on a weekday (each also set
' by its Set...Info call), 4 once, 5-7 at startup, logon or idle.
Namespace VSSSCHEDULEMGR

    Public Class Schedule

        Private ReadOnly mobjJob As Job

        Friend Sub New(ByVal objJob As Job)
            mobjJob = objJob
        End Sub

        Public Property ScheduleType As Integer
            Get
                Return CInt(Val(Item("Type")))
            End Get
            Set(ByVal value As Integer)
                Item("Type") = CStr(value)
            End Set
        End Property

        ' A date where one is set, as the callers format it; else what is kept ("").
        Public Property StartDate As Object
            Get
                Return AsDate(Item("StartDate"))
            End Get
            Set(ByVal value As Object)
                Item("StartDate") = value
            End Set
        End Property

        Public Property StartTime As String
            Get
                Return Item("StartTime")
            End Get
            Set(ByVal value As String)
                Item("StartTime") = value
            End Set
        End Property

        ' As StartDate: "" when the task has no end date.
        Public Property EndDate As Object
            Get
                Return AsDate(Item("EndDate"))
            End Get
            Set(ByVal value As Object)
                Item("EndDate") = value
            End Set
        End Property

        Public Sub SetDaysInterval(ByVal varDays As Object)
            ScheduleType = 0
            Item("Days") = CStr(varDays)
        End Sub

        Public Sub GetDaysInterval(ByRef varDays As Object)
            varDays = CInt(Val(Item("Days")))
        End Sub

        Public Sub SetWeekInfo(ByVal varWeeks As Object, ByVal varDays As Object)
            ScheduleType = 1
            Item("Weeks") = CStr(varWeeks)
            Item("WeekDays") = CStr(varDays)
        End Sub

        Public Sub GetWeekInfo(ByRef varWeeks As Object, ByRef varDays As Object)
            varWeeks = CInt(Val(Item("Weeks")))
            varDays = Item("WeekDays")
        End Sub

        Public Sub SetMonthlyDateInfo(ByVal varDay As Object, ByVal varMonths As Object)
            ScheduleType = 2
            Item("MonthDay") = CStr(varDay)
            Item("Months") = CStr(varMonths)
        End Sub

        Public Sub GetMonthlyDateInfo(ByRef varDay As Object, ByRef varMonths As Object)
            varDay = CInt(Val(Item("MonthDay")))
            varMonths = Item("Months")
        End Sub

        Public Sub SetMonthlyDOWInfo(ByVal varFirst As Object, ByVal varSecond As Object, ByVal varMonths As Object)
            ScheduleType = 3
            Item("DOW1") = CStr(varFirst)
            Item("DOW2") = CStr(varSecond)
            Item("Months") = CStr(varMonths)
        End Sub

        Public Sub GetMonthlyDOWInfo(ByRef varFirst As Object, ByRef varSecond As Object, ByRef varMonths As Object)
            varFirst = CInt(Val(Item("DOW1")))
            varSecond = CInt(Val(Item("DOW2")))
            varMonths = Item("Months")
        End Sub

        Public Sub SetRepeatTask(ByVal varFirst As Object, ByVal varSecond As Object, ByVal varFlag As Object)
            Item("Repeat") = CStr(varFirst) & "|" & CStr(varSecond) & "|" & CStr(varFlag)
        End Sub

        Public Sub GetRepeatTask(ByRef varFirst As Object, ByRef varSecond As Object, ByRef varFlag As Object)
            Dim varParts() As String = Split(Item("Repeat") & "||", "|")
            varFirst = CInt(Val(varParts(0)))
            varSecond = CInt(Val(varParts(1)))
            varFlag = CInt(Val(varParts(2)))
        End Sub

        ' The kept "MM/dd/yyyy" text as a Date; the text itself when it is none.
        Private Function AsDate(ByVal strValue As String) As Object
            Dim dtmValue As Date
            If Date.TryParse(strValue, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtmValue) Then Return dtmValue
            Return strValue
        End Function

        Private Property Item(ByVal strKey As String) As String
            Get
                Return mobjJob.Value("Schedule1." & strKey)
            End Get
            Set(ByVal value As String)
                mobjJob.Values("Schedule1." & strKey) = value
            End Set
        End Property

        ' The schedule in words, as the task list shows it.
        Friend Function Description() As String
            Dim strText As String
            Dim strAt As String = "At " & StartTime
            Select Case ScheduleType
                Case 0 : strText = strAt & " every " & Item("Days") & " day(s)"
                Case 1 : strText = strAt & " every " & Item("WeekDays") & " of every " & Item("Weeks") & " week(s)"
                Case 2 : strText = strAt & " on day " & Item("MonthDay") & " of " & Item("Months")
                Case 3 : strText = strAt & " on week " & Item("DOW1") & ", day " & Item("DOW2") & " of " & Item("Months")
                Case 4 : Return strAt & " on " & Item("StartDate")
                Case 5 : Return "At system startup"
                Case 6 : Return "At logon"
                Case Else : Return "When idle"
            End Select
            strText &= ", starting " & Item("StartDate")
            If Item("EndDate") <> "" Then strText &= ", ending " & Item("EndDate")
            Return strText
        End Function

        ' The next time at or after now the schedule fires; Date.MinValue when it won't (or fires
        ' on an event rather than a time).
        Friend Function NextRun() As Date
            Dim dtmStart, dtmTime, dtmEnd As Date
            If Not Date.TryParse(Item("StartDate"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtmStart) Then Return Date.MinValue
            If Not Date.TryParse(StartTime, dtmTime) Then dtmTime = Date.MinValue
            If Item("EndDate") = "" OrElse Not Date.TryParse(Item("EndDate"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtmEnd) Then dtmEnd = Date.MaxValue.Date
            Dim dtmDay As Date = If(dtmStart > Today, dtmStart, Today)
            Do While dtmDay <= dtmEnd AndAlso dtmDay < Today.AddYears(5)
                Dim dtmRun As Date = dtmDay.Date + dtmTime.TimeOfDay
                If dtmRun >= Now AndAlso Fires(dtmDay, dtmStart) Then Return dtmRun
                If ScheduleType = 4 Then Exit Do
                dtmDay = dtmDay.AddDays(1)
            Loop
            Return Date.MinValue
        End Function

        Private Function Fires(ByVal dtmDay As Date, ByVal dtmStart As Date) As Boolean
            Dim strMonth As String = UCase(MonthName(dtmDay.Month))
            Select Case ScheduleType
                Case 0 : Return (dtmDay - dtmStart.Date).Days Mod Math.Max(1, CInt(Val(Item("Days")))) = 0
                Case 1 : Return ((dtmDay - dtmStart.Date).Days \ 7) Mod Math.Max(1, CInt(Val(Item("Weeks")))) = 0 AndAlso InStr(UCase(Item("WeekDays")), UCase(WeekdayName(Weekday(dtmDay)))) > 0
                Case 2 : Return dtmDay.Day = CInt(Val(Item("MonthDay"))) AndAlso (Item("Months") = "" OrElse InStr(UCase(Item("Months")), strMonth) > 0)
                Case 4 : Return dtmDay = dtmStart.Date
                Case Else : Return False
            End Select
        End Function

    End Class

End Namespace
