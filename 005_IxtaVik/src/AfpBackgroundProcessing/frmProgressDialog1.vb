' The form runs data collection. On first activation it starts BackgroundWorker1, whose DoWork
' calls the collector's callback by reflection and passes the worker, so the collector can report
' progress and poll for cancellation. Each report's UserState is read late-bound, which Option
' Strict Off allows, through members named like ProcessDetailInfo's fields. ProgressChanged
' updates the labels, progress bar and Cancel button on the UI thread. The form closes when the
' work succeeds or fails, and Cancel raises OnCancelClicked before closing.
Option Strict Off

Imports System.ComponentModel

Namespace AfpBackgroundProcessing
Friend Class frmProgressDialog1
    Inherits System.Windows.Forms.Form
    Public gProcessingInfo As ProcessingInfo
    Private ReadyToProcess As Boolean
    Private blnProcessStarted As Boolean
    Public Event OnCancelClicked As CancelClickedHandler

    Private Sub frmProgressDialog1_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        ' Activated fires on every activation, so this flag, reset in Load, lets the worker start
        ' only once per form instance.
        If ReadyToProcess Then Return
        ReadyToProcess = True

        Me.Refresh()
        Me.Cursor = Cursors.Default

        Application.DoEvents()
        ' Cancel stays disabled until a progress report sets IsCancelButtonEnabled.
        cmdCancel.Enabled = False
        ' RunWorkerAsync throws InvalidOperationException on a worker that is already busy.
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
            blnProcessStarted = True
        End If


    End Sub

    Private Sub frmProgressDialog1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ReadyToProcess = False
    End Sub



    Dim mblnIsProgressBarVisible As Boolean
    Public Property IncludeProgressBar() As Boolean
        Get
            Return mblnIsProgressBarVisible
        End Get
        Set(ByVal Value As Boolean)
            ' Passing False hides nothing; it only records the flag that ProgressChanged checks
            ' before touching the bar.
            If Value = True Then
                Me.pbrProgress.Visible = Value
            End If

            mblnIsProgressBarVisible = Value

        End Set
    End Property
    Public Sub InitializeProgressBar(ByVal maxCount As Long)
        pbrProgress.Style = ProgressBarStyle.Continuous
        ' CInt throws OverflowException for counts above Integer.MaxValue.
        pbrProgress.Maximum = CInt(maxCount)
    End Sub


    Private Sub BackgroundWorker1_Disposed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles BackgroundWorker1.Disposed
        Me.Close()
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Exceptions are rethrown here, so RunWorkerCompleted sees them in e.Error rather than
        ' closing the form as it does on success.
        Try

            Dim worker As BackgroundWorker
            worker = CType(sender, BackgroundWorker)
            ' Set before the callback runs, so the collector can call ReportProgress and check
            ' CancellationPending on this worker.
            worker.WorkerSupportsCancellation = True
            worker.WorkerReportsProgress = True
            Dim strProc As String = gProcessingInfo.CallBackProcedureName
            Dim objType As Type = gProcessingInfo.DataCollectorObject.GetType
            ' GetMethod matches public methods by name only; a missing method leaves m as Nothing
            ' and the Invoke call fails, which ends up in e.Error.
            Dim m As System.Reflection.MethodInfo = objType.GetMethod(gProcessingInfo.CallBackProcedureName)
            Dim args(0) As Object
            args(0) = worker
            Dim paramList() As Object = args
            m.Invoke(gProcessingInfo.DataCollectorObject, paramList)

            ' A cancel requested during the callback makes RunWorkerCompleted take its Cancelled
            ' branch.
            If worker.CancellationPending Then
                e.Cancel = True
            End If
        Catch ex As Exception
            ' The collector's own exception is unwrapped from the reflection wrapper, so the error
            ' message shows its text.
            If TypeOf ex Is System.Reflection.TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then Throw ex.InnerException
            Throw
        End Try
    End Sub

    Dim bgDescription As String

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try


            ' A Nothing UserState or a missing member throws here, and the empty Catch drops that
            ' report.
            If (e.UserState.IsCancelButtonEnabled) Then
                cmdCancel.Enabled = True
            End If

            ' For example, ProgressPercentage 40 gives "(40% Completed)".
            bgDescription = "(" & e.ProgressPercentage & "% Completed)"

            lblOverallProcessDescription.Text = e.UserState.OverAllProcessInfo
            lblCurrentProcessDescription.Text = e.UserState.CurrentProcessInfo

            If e.UserState.OverAllCount > 0 And IncludeProgressBar Then
                ' Maximum is taken from OverAllCount only while it is 0; Value is always the
                ' percentage.
                If pbrProgress.Maximum = 0 Then InitializeProgressBar(e.UserState.OverAllCount)
                Me.Text = "Collecting data " & bgDescription
                pbrProgress.Value = e.ProgressPercentage
            End If

        Catch ex As Exception

        End Try

    End Sub
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' No action on cancel, because cmdCancel_Click has already closed the form.
        If e.Cancelled = True Then

        ElseIf e.Error IsNot Nothing Then
            Dim msg As String = String.Format("An error occurred: {0}", e.Error.Message)
            MessageBox.Show(msg)
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' The event goes first so ProcessingInfo subscribers hear of it. CancelAsync then only
        ' sets CancellationPending, so the callback keeps running until it checks that flag, even
        ' after the form closes.
        RaiseEvent OnCancelClicked()
        BackgroundWorker1.CancelAsync()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets cmdCancel.Enabled to the argument.
    ''' </summary>
    Public Function CancelButtonEnabled(ByVal blnCancelEnabled As Boolean)
        If blnCancelEnabled = True Then
            cmdCancel.Enabled = True
        Else
            cmdCancel.Enabled = False
        End If
    End Function

    Public Delegate Sub CancelClickedHandler()

End Class
End Namespace
