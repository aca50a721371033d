#Region "Namespaces"

Imports System
Imports System.Drawing
Imports System.Resources
Imports Microsoft.Win32
Imports System.Xml.Serialization

#End Region

Namespace Schedule

    ''' <summary>
    ''' As with the other schedule interfaces, this inherits ScheduleTaskDescription from
    ''' IScheduleAppliable, so implementers must also supply it.
    ''' </summary>
    Public Interface ISchedulePasswordSettings
        Inherits IScheduleAppliable

        #Region "Properties"

        ''' <summary>
        ''' Represents the Scheduler task Password.
        ''' </summary>
        Property Password() As String

        ''' <summary>
        ''' Represents the error account.
        ''' </summary>
        Property IsErrorAccount() As Boolean

        ''' <summary>
        ''' Represents the property that determines the password changed or not.
        ''' </summary>
        Property HasPasswordChanged() As Boolean

        #End Region

    End Interface

End Namespace
