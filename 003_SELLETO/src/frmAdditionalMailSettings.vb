Option Strict Off
Option Explicit On
''' <summary>
''' The e-mail delivery settings of an export task (SMTP server, from, to, subject and body),
''' opened from the Power Export and Archive wizards. The wizards fill the boxes before
''' ShowDialog and read them back after OK; the instance is kept and shown again.
''' </summary>
Friend Class frmAdditionalMailSettings
    Inherits System.Windows.Forms.Form

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If Trim(txtSmtpServer.Text) = "" Or Trim(txtfromaddress.Text) = "" Then
            MsgBox("Enter the SMTP server and the From address.", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        ' The server and sender are kept for the next task (GetPreviousSettings reads them back).
        StoreConfigSettings(Trim(txtSmtpServer.Text), Trim(txtfromaddress.Text))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
End Class
