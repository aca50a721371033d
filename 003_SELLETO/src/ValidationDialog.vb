Option Strict Off
Option Explicit On
''' <summary>
''' Lists the reports or servers the archive comparison wizard cannot use (ListView1, grouped by
''' report where the wizard adds groups) under the explanation in Label1. OK goes on with the
''' rest; Cancel goes back.
''' </summary>
Public Class ValidationDialog
    Inherits System.Windows.Forms.Form

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
