' Wraps a ProcessStatusDialog so callers can run a process behind a status window and push
' progress text to it. StartProcess builds a new dialog around the shared event source and the
' cancel flag given to the constructor, runs it, then drops it. The dialog's ProcessStart and
' ProcessCancel events are re-raised unchanged to this object's subscribers. Status updates are
' sent to the event source, never to the dialog directly. The remaining members act on the dialog
' only while one exists.
Imports Pelvera.Office.Application.Schedule

Namespace UI

	Public Class ProcessStatusUpdater

		Public Event ProcessStart As ProcessStatusDialog.ProcessStartEventHandler
		Public Event ProcessCancel As ProcessStatusDialog.ProcessCancelEventHandler

		Private WithEvents statusDialog As ProcessStatusDialog
		''' <summary>
		''' Created once per updater and given to every dialog that StartProcess builds.
		''' </summary>
		Private eventSource As New ProcessStatusUpdateEventSource()
		Private _supportsCancel As Boolean

		Public Sub New(Optional ByVal supportsCancel As Boolean = False)
			_supportsCancel = supportsCancel
		End Sub

		Private Sub processStatusDialog_ProcessStart(ByVal sender As Object, ByVal e As ProcessStartEventArgs) Handles statusDialog.ProcessStart
			RaiseEvent ProcessStart(sender, e)
		End Sub

		Private Sub processStatusDialog_ProcessCancel(ByVal sender As Object, ByVal e As ProcessCancelEventArgs) Handles statusDialog.ProcessCancel
			RaiseEvent ProcessCancel(sender, e)
		End Sub


		Public Sub StartProcess(ByVal parent As Object, ByVal processName As String, ByVal processStartInfo As Object)
			Me.statusDialog = New ProcessStatusDialog(eventSource, _supportsCancel)
			Me.statusDialog.StartProcess(parent, processName, processStartInfo)
			' Cleared once the dialog's StartProcess returns. From then on CancelProcess and the
			' setters do nothing, IsCancelRequested returns False, and UpdaterUI returns Nothing.
			Me.statusDialog = Nothing
		End Sub

		Public Sub OnProcessStatusUpdate(ByVal statusText As String)
			Me.eventSource.OnProcessStatusUpdate(statusText)
		End Sub

		Public Sub OnProcessStatusUpdate(ByVal statusText As String, ByVal percentageCompleted As Integer)
			Me.eventSource.OnProcessStatusUpdate(statusText, percentageCompleted)
		End Sub

		Public Sub CancelProcess()
			' Guarded because a dialog exists only during StartProcess; a cancel made outside that
			' window is ignored.
			If Not statusDialog Is Nothing Then
				Me.statusDialog.CancelProcess()
			End If
		End Sub

	  Public ReadOnly Property UpdaterUI() As Form
			Get
				Return statusDialog
			End Get
	  End Property

		Public WriteOnly Property CanCancel() As Boolean
			Set(ByVal value As Boolean)
				If Not statusDialog Is Nothing Then
					Me.statusDialog.CanCancel = value
				End If
			End Set
		End Property

		Public WriteOnly Property ShowProgressBar() As Boolean
			Set(ByVal value As Boolean)
				If Not statusDialog Is Nothing Then
					Me.statusDialog.ShowProgressBar = value
				End If
			End Set
		End Property

		Public WriteOnly Property MarqueeStyle() As Boolean
			Set(ByVal value As Boolean)
				If Not statusDialog Is Nothing Then
					Me.statusDialog.MarqueeStyle = value
				End If
			End Set
		End Property

		Public ReadOnly Property IsCancelRequested() As Boolean
			Get
				If Not statusDialog Is Nothing Then
					Return Me.statusDialog.IsCancelRequested
				End If
				Return False
			End Get
		End Property

	End Class

End Namespace
