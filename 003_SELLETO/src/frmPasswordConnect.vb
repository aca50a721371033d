Option Strict Off
Option Explicit On
''' <summary>
''' Asks for the password of the account a saved AD connection binds with, when none is cached.
''' The callers read txtPassword after OK.
''' </summary>
Friend Class frmPasswordConnect
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal strDomainName As String, ByVal strUserName As String)
        MyBase.New()
        InitializeComponent()
        lblMessage.Text = "Enter the password of " & strUserName & " to connect to " & strDomainName & "."
        txtUserName.Text = strUserName
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
