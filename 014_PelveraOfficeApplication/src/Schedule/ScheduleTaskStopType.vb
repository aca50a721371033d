' Whether a repeating task is killed when its repeat duration ends; XML stores the member name.
#Region "Namespaces"

Imports System
Imports System.Xml.Serialization

#End Region

Namespace Schedule

	<Serializable()>
	<XmlTypeAttribute("ScheduleTaskStopType", Namespace:="http://schemas.example/application/schedule/")> _
	Public Enum ScheduleTaskStopType
		<XmlEnum()> _
		DontKillJobAtDurationEnd = 0
		<XmlEnum()> _
		KillJobAtDurationEnd = 1
	End Enum

End Namespace
