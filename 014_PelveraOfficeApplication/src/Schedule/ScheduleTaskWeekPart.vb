' Selects the first, second, third, fourth or last week, valued zero to four and stored in XML by
' member name.
#Region "Namespaces"

Imports System
Imports System.Xml.Serialization

#End Region

Namespace Schedule

	<Serializable()>
	<XmlTypeAttribute("ScheduleTaskWeekPart", Namespace:="http://schemas.example/application/schedule/")> _
	Public Enum ScheduleTaskWeekPart
		<XmlEnum()> _
		FirstWeek = 0
		<XmlEnum()> _
		SecondWeek = 1
		<XmlEnum()> _
		ThirdWeek = 2
		<XmlEnum()> _
		FourthWeek = 3
		<XmlEnum()> _
		LastWeek = 4
	End Enum

End Namespace
