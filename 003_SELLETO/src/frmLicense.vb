Option Strict Off
Option Explicit On
''' <summary>
''' The licence agreement (License.txt in the program folder), opened from the About box.
''' </summary>
Friend Class frmLicense
    Inherits System.Windows.Forms.Form

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            txtLicense.Text = System.IO.File.ReadAllText(ProgramFilePath("License.txt", True))
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.Name, "frmLicense_Load")
        End Try
        ' Puts the caret at the start so the text opens scrolled to the top.
        txtLicense.Select(0, 0)
    End Sub
End Class
