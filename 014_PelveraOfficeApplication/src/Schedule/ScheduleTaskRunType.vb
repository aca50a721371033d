' How often, or on what trigger, a scheduled task runs; values run zero to seven. XML
' serialization stores member names, so renaming a member breaks previously saved data.
#Region "Namespaces"

Imports System
Imports System.Xml.Serialization

#End Region

Namespace Schedule

	<Serializable()>
	<XmlTypeAttribute("ScheduleTaskRunType", Namespace:="http://schemas.example/application/schedule/")> _
	Public Enum ScheduleTaskRunType
		<XmlEnum()> _
		RunDaily = 0
		<XmlEnum()> _
		RunWeekly = 1
		<XmlEnum()> _
		RunMonthly = 2
		<XmlEnum()> _
		RunMonthlyDayOfWeek = 3
		<XmlEnum()> _
		RunOnce = 4
		<XmlEnum()> _
		RunAtStartup = 5
		<XmlEnum()> _
		RunAtLogon = 6
		<XmlEnum()> _
		RunOnIdle = 7
	End Enum

End Namespace
