' Shows a modal progress dialog while a caller's job runs on a background thread. StartProcess
' stores the name and start info and opens the dialog; OnShown starts a thread that raises
' ProcessStart, where subscribers do the work, and when that handler returns, CloseMe is
' marshalled back to the UI thread to close the dialog, which OnClosing refuses to close before
' then. Progress arrives through the ProcessStatusUpdate event of an IProcessStatusUpdatable and
' is applied on the UI thread. The Cancel button only sets a locked flag exposed by
' IsCancelRequested; CancelProcess clears it and raises ProcessCancel on the UI thread.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Threading
Imports System.Data
Imports System.Diagnostics

Namespace UI


    ''' <summary>
    ''' Modal dialog pairing a worker thread with status display and optional cancellation.
    ''' </summary>
    Public Class ProcessStatusDialog

        'Defines the delegates
        Private Delegate Sub EnableCancelButtonCallBack(ByVal bEnabled As Boolean)
        Private Delegate Sub VisibleProgressBarCallBack(ByVal bVisible As Boolean)
        Private Delegate Sub StyleCallBack(ByVal style As Boolean)

        ''' <summary>
        ''' Delegates assigned in the second constructor and passed to Invoke by the write-only
        ''' properties, so those setters run on the UI thread.
        ''' </summary>
        Private enableCancel As EnableCancelButtonCallBack
        Private visibleProgressBar As VisibleProgressBarCallBack
        Private progressBarStyleCallBack As StyleCallBack

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            CheckForIllegalCrossThreadCalls = False
            InitializeComponent()
        End Sub
        ''' <summary>
        ''' Wires the status source and the Invoke callbacks; the cancel panel appears only when
        ''' supportsCancel is True.
        ''' </summary>
        Public Sub New(ByVal processStatusUpdatable As IProcessStatusUpdatable, Optional ByVal supportsCancel As Boolean = False)
            Me.New()
            updatableObject = processStatusUpdatable
            enableCancel = AddressOf EnableCancelButton
            visibleProgressBar = AddressOf VisibleStatusProgress
            progressBarStyleCallBack = AddressOf SetProgressBarStyle
            Me.CancelPanel.Visible = supportsCancel
            ' With the cancel panel shown, the progress bar is docked at the top of its container.
            If supportsCancel Then Me.StatusProgress.Dock = DockStyle.Top
        End Sub

        ''' <summary>
        ''' Declared WithEvents, so assigning a new source through ProcessStatusUpdatable moves the
        ''' Handles subscription to it.
        ''' </summary>
        Private WithEvents updatableObject As IProcessStatusUpdatable

        Public Event ProcessStart(ByVal sender As Object, ByVal e As ProcessStartEventArgs)
        Public Event ProcessCancel(ByVal sender As Object, ByVal e As ProcessCancelEventArgs)

        Private processName As String
        Private processStartInfo As Object
        Private previousStatusText As String
        Public WriteOnly Property ShowProgressBar() As Boolean
            Set(ByVal Value As Boolean)
                Invoke(visibleProgressBar, New Object() {Value})
            End Set
        End Property
        Public WriteOnly Property MarqueeStyle() As Boolean
            Set(ByVal value As Boolean)
                Invoke(progressBarStyleCallBack, New Object() {value})
            End Set
        End Property


        Public ReadOnly Property SupportsCancel() As Boolean
            Get
                Return CancelPanel.Visible
            End Get
        End Property

        Public WriteOnly Property CanCancel() As Boolean
            Set(ByVal Value As Boolean)
                Invoke(enableCancel, New Object() {Value})
            End Set
        End Property

        Public Property ProcessStatusUpdatable() As IProcessStatusUpdatable
            Get
                Return Me.updatableObject
            End Get

            Set(ByVal Value As IProcessStatusUpdatable)
                Me.updatableObject = Value
            End Set
        End Property

        Private processThread As Thread
        ''' <summary>
        ''' Set only by CloseMe; until then OnClosing cancels every close attempt.
        ''' </summary>
        Private CanCloseUpdater As Boolean = False

        Private _isCancelRequested As Boolean = False
        ''' <summary>
        ''' Guards _isCancelRequested, which the UI thread writes and other threads may read.
        ''' </summary>
        Private _suspendSyncLock As New Object

        Friend ReadOnly Property IsCancelRequested() As Boolean
            Get
                Return Me._isCancelRequested
            End Get
        End Property

        ''' <summary>
        ''' Worker-thread body: the ProcessStart handlers do the actual job here and errors are
        ''' logged and swallowed.
        ''' </summary>
        Private Sub StartProcessing()

            Dim IsThreadBeingAborted As Boolean = False
            Dim tae As ThreadAbortException
            Try
                RaiseEvent ProcessStart(Me, New ProcessStartEventArgs(processName, processStartInfo))
            Catch tae
                ' On a thread abort the dialog is not closed from this thread.
                IsThreadBeingAborted = True
                If Not Logging.ErrorLog.ActiveErrorLogWriter Is Nothing Then
                    Logging.ErrorLog.ActiveErrorLogWriter.WriteToLog("ProcessStatusDialog", "StartProcessing - ThreadAbortException", processName, tae.Message)
                End If
            Catch ex As Exception
                If Not Logging.ErrorLog.ActiveErrorLogWriter Is Nothing Then
                    Logging.ErrorLog.ActiveErrorLogWriter.WriteToLog("ProcessStatusDialog", "StartProcessing", processName, ex.Message)
                End If
            Finally
                If Not IsThreadBeingAborted Then
                    ' Invoke blocks the worker until CloseMe has run on the UI thread.
                    Invoke(New EventHandler(AddressOf CloseMe))
                End If
            End Try
        End Sub

        Private Sub CloseMe(ByVal sender As System.Object, ByVal e As System.EventArgs)

            ' The flag must be set before DialogResult, because setting DialogResult on a modal
            ' form starts a close that OnClosing checks.
            CanCloseUpdater = True
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub EnableCancelButton(ByVal bEnabled As Boolean)

            cmdCancel.Enabled = bEnabled

        End Sub

        Private Sub VisibleStatusProgress(ByVal bVisible As Boolean)

            StatusProgress.Visible = bVisible

        End Sub

        Private Sub SetProgressBarStyle(ByVal marquee As Boolean)
            If marquee Then
                StatusProgress.Style = ProgressBarStyle.Marquee
            Else
                StatusProgress.Style = ProgressBarStyle.Blocks
            End If


        End Sub

        ''' <summary>
        ''' Only records the request; stopping is up to code that reads IsCancelRequested.
        ''' </summary>
        Private Sub SendCancelRequest()
            SyncLock Me._suspendSyncLock
                Me._isCancelRequested = True
            End SyncLock
        End Sub

        ''' <summary>
        ''' Clears the pending request under the lock and then notifies ProcessCancel subscribers.
        ''' </summary>
        Friend Sub CancelProcess()
            ' Reset the cancel flag to its default state and invoke ProcessCancel event 
            SyncLock Me._suspendSyncLock
                Me._isCancelRequested = False
            End SyncLock
            RaiseProcessCancelEvent()
        End Sub

        Private Sub RaiseProcessCancelEvent()
            ' Since CancelProcess() method could be called from a different thread, check for InvokeRequired before firing the ProcessCancel event 
            If InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf RaiseProcessCancelEvent))
            Else
                ' Both cancel dialog and Cancel event, could have changed the cancel property to false that existed in the Dialog 
                RaiseEvent ProcessCancel(Me, New ProcessCancelEventArgs(processName, False))
            End If
        End Sub

        ''' <summary>
        ''' Called from the worker's thread; Invoke re-enters this handler on the UI thread with the
        ''' same arguments, and the original call returns.
        ''' </summary>
        Private Sub updatableObject_ProcessStatusUpdate(ByVal sender As Object, ByVal e As ProcessStatusUpdateEventArgs) Handles updatableObject.ProcessStatusUpdate
            If Me.InvokeRequired Then
                Me.Invoke(New IProcessStatusUpdatable.ProcessStatusUpdateEventHandler(AddressOf updatableObject_ProcessStatusUpdate), sender, e)
                Return
            End If
            ' Prevent flicker when the same text is assigned        
            If previousStatusText <> e.StatusText Then
                lblStatus.Text = e.StatusText
                previousStatusText = e.StatusText
            End If
            StatusProgress.Value = e.PercentageCompleted
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            ' Cancel has effect only while the worker started in OnShown is still running.
            If processThread.IsAlive Then
                SendCancelRequest()
            End If
        End Sub

        ''' <summary>
        ''' ShowDialog blocks the caller until the worker finishes and CloseMe closes the dialog;
        ''' this overload uses an empty process name.
        ''' </summary>
        Public Sub StartProcess(ByVal parent As Object, ByVal processStartInfo As Object)
            Me.processName = ""
            Me.processStartInfo = processStartInfo
            Me.ShowDialog(parent)
        End Sub

        Public Sub StartProcess(ByVal parent As Object, ByVal processName As String, ByVal processStartInfo As Object)
            Me.processName = processName
            Me.processStartInfo = processStartInfo
            Me.ShowDialog(parent)
        End Sub
        ''' <summary>
        ''' Starts the worker only once the dialog is visible, after a repaint so the initial status
        ''' shows.
        ''' </summary>
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            Dim bThreadStarted As Boolean = False
            Me.Refresh()
            Me.Select()
            processThread = New Thread(AddressOf StartProcessing)
            Try
                processThread.Start()
                bThreadStarted = True
            Finally
                ' If Thread.Start throws, the dialog is still released by CloseMe before the
                ' exception propagates.
                If Not bThreadStarted Then
                    Invoke(New EventHandler(AddressOf CloseMe))
                End If
            End Try
        End Sub
        Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
            ' Blocks user closes such as the title-bar button until the worker has finished.
            e.Cancel = Not CanCloseUpdater
            MyBase.OnClosing(e)
        End Sub

    End Class


    ''' <summary>
    ''' Carries the job name and opaque start data to ProcessStart handlers; the one-argument
    ''' constructor leaves the name Nothing.
    ''' </summary>
    Public Class ProcessStartEventArgs
        Inherits System.EventArgs

        Private _processName As String = Nothing
        Public ReadOnly Property ProcessName() As String
            Get
                Return _processName
            End Get
        End Property

        Private _processStartInfo As Object
        Public ReadOnly Property ProcessStartInfo() As Object
            Get
                Return _processStartInfo
            End Get
        End Property

        Public Sub New(ByVal processStartInfo As Object)
            _processStartInfo = processStartInfo
        End Sub
        Public Sub New(ByVal processName As String, ByVal processStartInfo As Object)
            _processName = processName
            _processStartInfo = processStartInfo
        End Sub

    End Class

    ''' <summary>
    ''' Sent with ProcessCancel; handlers can only write Cancel, and the value is kept in the Friend
    ''' field _cancel. The Friend constructor limits creation to this assembly.
    ''' </summary>
    Public Class ProcessCancelEventArgs
        Inherits System.EventArgs

        Friend _cancel As Boolean
        Public WriteOnly Property Cancel() As Boolean
            Set(ByVal Value As Boolean)
                _cancel = Value
            End Set
        End Property

        Friend _processName As String
        Public ReadOnly Property ProcessName() As String
            Get
                Return _processName
            End Get
        End Property

        Friend Sub New(ByVal processName As String, ByVal cancel As Boolean)

            Me._processName = processName
            _cancel = cancel

        End Sub

    End Class

    ''' <summary>
    ''' Status text and percentage for one update; the one-argument constructor reports 0 percent.
    ''' </summary>
    Public Class ProcessStatusUpdateEventArgs
        Inherits EventArgs

        Private _statusText As String
        Private _percentageCompleted As Integer

        Public ReadOnly Property StatusText() As String
            Get
                Return _statusText
            End Get
        End Property

        Public ReadOnly Property PercentageCompleted() As Integer
            Get
                Return _percentageCompleted
            End Get
        End Property


        Public Sub New(ByVal statusText As String)
            _statusText = statusText
            _percentageCompleted = 0

        End Sub
        Public Sub New(ByVal statusText As String, ByVal percentageCompleted As Integer)
            _statusText = statusText
            _percentageCompleted = percentageCompleted
        End Sub
    End Class
    ''' <summary>
    ''' Raises status updates while remembering the last valid percentage, so text-only updates
    ''' repeat the previous percentage.
    ''' </summary>
    Friend Class ProcessStatusUpdateEventSource
        Implements IProcessStatusUpdatable

        Public Event ProcessStatusUpdate As IProcessStatusUpdatable.ProcessStatusUpdateEventHandler Implements IProcessStatusUpdatable.ProcessStatusUpdate
        Private previousPercentageCompleted As Integer = 0

        Public Sub OnProcessStatusUpdate(ByVal statusText As String) Implements IProcessStatusUpdatable.OnProcessStatusUpdate
            RaiseEvent ProcessStatusUpdate(Me, New ProcessStatusUpdateEventArgs(statusText, previousPercentageCompleted))

        End Sub
        Public Sub OnProcessStatusUpdate(ByVal statusText As String, ByVal percentageCompleted As Integer) Implements IProcessStatusUpdatable.OnProcessStatusUpdate
            ' Values outside 0 to 100 are ignored: after 40 then 150, both events report 40.
            If percentageCompleted >= 0 And percentageCompleted <= 100 Then
                previousPercentageCompleted = percentageCompleted
            End If
            RaiseEvent ProcessStatusUpdate(Me, New ProcessStatusUpdateEventArgs(statusText, previousPercentageCompleted))
        End Sub
    End Class

End Namespace
