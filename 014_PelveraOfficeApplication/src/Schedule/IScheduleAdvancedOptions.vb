' Advanced schedule settings: start and end dates held as strings, a HasEndDate flag, repeat count
' and duration, and a ScheduleTaskStopType choice for tasks still running.
#Region "Namespaces"

Imports System
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Xml.Serialization

#End Region

Namespace Schedule

    Public Interface IScheduleAdvancedOptions
        Inherits IScheduleAppliable

        #Region "Properties"

        Property StartDate() As String

        Property HasEndDate() As Boolean

        Property EndDate() As String

        Property IsRepeated() As Boolean

        Property RepeatedCount() As Integer

        Property RepeatedDuration() As Integer

        Property StopTaskIfStillRunning() As ScheduleTaskStopType

        #End Region

    End Interface

End Namespace
