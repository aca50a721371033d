' Contract for progress reporting: an event for listeners and two OnProcessStatusUpdate overloads
' taking status text, optionally with a percentage completed.
#Region "Namespaces"

Imports System

#End Region

Namespace UI

	Public Interface IProcessStatusUpdatable

        #Region "Events"

		Event ProcessStatusUpdate(ByVal sender As Object, ByVal e As ProcessStatusUpdateEventArgs)

        #End Region

        #Region "Methods"

		Sub OnProcessStatusUpdate(ByVal statusText As String)

		Sub OnProcessStatusUpdate(ByVal statusText As String, ByVal percentageCompleted As Integer)

        #End Region

	End Interface


End Namespace
