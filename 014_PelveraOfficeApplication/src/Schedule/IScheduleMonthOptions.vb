' Monthly schedule options, extending IScheduleAppliable with the selected months held in one
' string.
#Region "Namespaces"

Imports System
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Xml.Serialization

#End Region

Namespace Schedule

    Public Interface IScheduleMonthOptions
        Inherits IScheduleAppliable

        #Region "Properties"

        Property SelectedMonths() As String

        #End Region

    End Interface

End Namespace
