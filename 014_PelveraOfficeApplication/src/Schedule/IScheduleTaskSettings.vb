' Core scheduled-task settings: name, type, enable flag, user, run type and start time. It also
' holds the day and week intervals, selected weekdays, day of month, week part and weekday, and
' the idle interval. The three methods set defaults, load and save these values, with storage left
' to the implementer.
#Region "Namespaces"

Imports System
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Xml.Serialization

#End Region

Namespace Schedule

	Public Interface IScheduleTaskSettings
		Inherits IScheduleAppliable

		#Region "Properties"

		Property ScheduleTaskName() As String

		Property ScheduleTaskType() As Integer

		Property EnableSchedule() As Boolean

		Property UserName() As String

		Property ScheduleRunType() As ScheduleTaskRunType

		Property StartTime() As String

		Property DaysInterval() As Integer

		Property WeeksInterval() As Integer

		Property SelectedWeekDays() As String

		Property DayOfMonth() As Integer

		Property WeekPart() As ScheduleTaskWeekPart

		Property WeekDays() As ScheduleTaskWeekDays

		Property IdleInterval() As Integer

		#End Region

		#Region "Methods"

		Sub InitializeDefaultScheduleSettings()

		Sub LoadScheduleSettings()

		Sub SaveScheduleSettings()

		#End Region

	End Interface

End Namespace
