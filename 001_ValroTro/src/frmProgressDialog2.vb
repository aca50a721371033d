''' <summary>
''' Shows progress for a long job and, on first activation, starts that job by calling a method
''' named in gProcessingInfo on its DataCollectorObject, so the work runs on the UI thread while the
''' dialog is open. The job reports progress by writing to the hidden text boxes, whose TextChanged
''' handlers copy the text into visible labels and pump messages. Cancel raises OnCancelClicked for
''' the caller to handle. gProcessingInfo must be set before activation, or no job starts.
''' </summary>
Friend Class frmProgressDialog2
    Inherits System.Windows.Forms.Form


    Public gProcessingInfo As ProcessingDialog
    ''' <summary>
    ''' Reset in Load and set on the first activation, so the callback starts only once.
    ''' </summary>
    Private blnFormActivated As Boolean

    '---------------------------------------------------------------------------------------------------
    '   This event is raised when the user clicks Cancel on this dialog, to trigger an event.
    '   The process calling this Dialog must capture the event and process accordingly.
    '---------------------------------------------------------------------------------------------------
    Public Event OnCancelClicked()


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.txtOverallProcessDescription.Enabled = False
        Me.txtCurrentProcessDescription.Enabled = False
        ' RaiseEvent runs the caller's handlers synchronously, inside this click.
        RaiseEvent OnCancelClicked()
    End Sub

    Private Sub frmProgressDialog_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Dim CallBackStringName As String

        ' Activated fires each time the form regains focus, and the flag is set before the long
        ' callback begins.
        If Me.blnFormActivated = False Then
            If Not Me.gProcessingInfo Is Nothing Then
                Me.blnFormActivated = True
                If Me.gProcessingInfo.CancelButtonEnabled = False Then
                    Me.cmdCancel.Enabled = False
                End If

                ' Paints the dialog before the callback holds the UI thread.
                Me.Refresh()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                System.Windows.Forms.Application.DoEvents()

                CallBackStringName = gProcessingInfo.CallBackProcedureName

                ' Late-bound call: the name must match a method on DataCollectorObject, and the
                ' call returns only when the job ends.
                CallByName(gProcessingInfo.DataCollectorObject, CallBackStringName, CallType.Method)
            End If
        End If
    End Sub

    Private Sub frmProgressDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.blnFormActivated = False

        '   Dockable control
        Me.txtOverallProcessDescription.Visible = False
        ' Kept hidden; the job writes text here, and the labels display it.
        Me.txtCurrentProcessDescription.Visible = False

        Me.txtOverallProcessDescription.Enabled = True
        Me.txtCurrentProcessDescription.Enabled = True

        Me.Text = Space(1) & "0% Completed"
    End Sub

    Private Sub lblCurrentProcessDescription_Change()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub lblOverallProcessDescription_Change()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub txtCurrentProcessDescription_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCurrentProcessDescription.TextChanged
        Me.lblCurrentProcessDescription.Text = Me.txtCurrentProcessDescription.Text
    End Sub

    Private Sub txtHidden_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHidden.TextChanged
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub txtOverallProcessDescription_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOverallProcessDescription.TextChanged
        Me.lblOverallProcessDescription.Text = Me.txtOverallProcessDescription.Text
        ' Pumping messages here lets a Cancel click be handled while the job runs.
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class
