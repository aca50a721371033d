' Days of the week for a schedule, each numbered explicitly. XML serialization stores the names,
' so renaming a member changes saved data while renumbering does not.
#Region "Namespaces"

Imports System
Imports System.Xml.Serialization

#End Region

Namespace Schedule

    <Serializable()>
    <XmlTypeAttribute("ScheduleTaskWeekDays", Namespace:="http://schemas.example/application/schedule/")>
    Public Enum ScheduleTaskWeekDays
		<XmlEnum()> _
		Monday = 0
		<XmlEnum()> _
		Tuesday = 1
		<XmlEnum()> _
		Wednesday = 2
		<XmlEnum()> _
		Thursday = 3
		<XmlEnum()> _
		Friday = 5
		<XmlEnum()> _
		Saturday = 6
		<XmlEnum()> _
		Sunday = 7
	End Enum

End Namespace
