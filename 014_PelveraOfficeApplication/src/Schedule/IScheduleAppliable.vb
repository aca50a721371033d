' Shared base of the schedule settings interfaces, carrying a task description.
Namespace Schedule

	Public Interface IScheduleAppliable

		#Region "Properties"

		Property ScheduleTaskDescription() As String

		#End Region

	End Interface

End Namespace
