Option Strict Off
Option Explicit On
''' <summary>
''' Shown by mdiARK when the action pane is closed while the ActionPaneAlertMSG setting is "Y": it
''' tells how to show the pane again. Ticking chkDontShow stores "N", so it is not shown again.
''' </summary>
Friend Class frmAlertMSG
    Inherits System.Windows.Forms.Form

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub frmAlertMSG_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SetActionPaneAlertSetting(Not chkDontShow.Checked)
    End Sub
End Class
