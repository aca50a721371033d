''' <summary>
''' Shows progress for long work that the form itself starts: on first activation it calls a method,
''' named at run time, on an object supplied through gProcessingInfo. That work runs on the UI
''' thread. It reports progress by setting the hidden text boxes, whose handlers copy the text to
''' the labels and call DoEvents so the dialog repaints. Cancel raises OnCancelClicked so the owner
''' can stop the work.
''' </summary>
Public Class frmProgressDialog

    ''' <summary>
    ''' Late-bound; the code reads its CancelButtonEnabled, CallBackProcedureName and
    ''' DataCollectorObject members, so it must be assigned before the form is activated.
    ''' </summary>
    Public gProcessingInfo As Object


    ''' <summary>
    ''' Activated fires whenever the form regains focus, so this flag makes the callback run only
    ''' once.
    ''' </summary>
    Private blnFormActivated As Boolean
    Public Event OnCancelClicked()


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.txtOverallProcessDescription.Enabled = False
        Me.txtCurrentProcessDescription.Enabled = False
        RaiseEvent OnCancelClicked()
    End Sub

    Private Sub frmProgressDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If blnFormActivated = False Then
            If Not gProcessingInfo Is Nothing Then
                ' Set before the callback because DoEvents during the work can raise Activated
                ' again, which would otherwise start a second run.
                blnFormActivated = True
                If gProcessingInfo.CancelButtonEnabled = False Then
                    Me.cmdCancel.Enabled = False
                End If

                Me.Refresh()      ' forcing display at form activation
                Me.Cursor = System.Windows.Forms.Cursors.Default      'Bring back to normal mouse operations

                Application.DoEvents()      'Process screen movement
                Dim callBackProcedure As String = gProcessingInfo.CallBackProcedureName
                ' Blocks inside Activated until the named method returns; a wrong name throws at
                ' run time.
                CallByName(gProcessingInfo.DataCollectorObject, callBackProcedure, CallType.Method)
            End If
        End If
    End Sub

    Private Sub frmProgressDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.blnFormActivated = False

        ' The boxes only carry text in from the work; the labels show it.
        Me.txtOverallProcessDescription.Visible = False
        Me.txtCurrentProcessDescription.Visible = False
        Me.txtOverallProcessDescription.Enabled = True
        Me.txtCurrentProcessDescription.Enabled = True
        ' Title starts as " 0% Completed" with a leading space.
        Me.Text = Space(1) & "0% " & "Completed"

        ' Not run here because this is default setting of this form. Not run to avoid form shaking

    End Sub


    Private Sub lblCurrentProcessDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCurrentProcessDescription.TextChanged
        System.Windows.Forms.Application.DoEvents()      'Process screen movement
    End Sub

    Private Sub lblOverallProcessDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOverallProcessDescription.TextChanged
        System.Windows.Forms.Application.DoEvents()      'Process screen movement
    End Sub

    Private Sub txtCurrentProcessDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrentProcessDescription.TextChanged
        ' The label's own TextChanged handler then pumps messages.
        Me.lblCurrentProcessDescription.Text = Me.txtCurrentProcessDescription.Text
    End Sub

    Private Sub txtHidden_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHidden.TextChanged
        System.Windows.Forms.Application.DoEvents()      'Process screen movement
    End Sub

    Private Sub txtOverallProcessDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOverallProcessDescription.TextChanged
        Me.lblOverallProcessDescription.Text = Me.txtOverallProcessDescription.Text
        System.Windows.Forms.Application.DoEvents()      'Process screen movement
    End Sub

    Private Sub frmProgressDialog_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

    End Sub
End Class
