Option Strict Off
Option Explicit On
''' <summary>
''' Asks for the password of the task's run-as account (the export wizards' Set Password). OK
''' stores it in m_TaskPWD.m_strPassword; Cancel leaves it as it was ("." while none is set).
''' </summary>
Friend Class frmPassword
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The task settings whose password is set. Set before ShowDialog.
    ''' </summary>
    Public m_TaskPWD As ScheduleInfo

    Private Sub frmPassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If Not m_TaskPWD Is Nothing Then lblRunAs.Text = "Run as: " & m_TaskPWD.m_strRunAs
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If txtPassword.Text <> txtConfirmPassword.Text Then
            MsgBox("The password and confirmation password do not match.", MsgBoxStyle.Exclamation, "SELLETO")
            txtConfirmPassword.Focus()
            Exit Sub
        End If
        If Not m_TaskPWD Is Nothing Then m_TaskPWD.m_strPassword = txtPassword.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
