' Shows the program's readme.txt in a text box under a title carrying the product version, and
' closes on the Close button. Errors while reading are ignored under On Error Resume Next.
Option Strict Off
Option Explicit On
Friend Class frmReadMe
    Inherits System.Windows.Forms.Form
	
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
	End Sub
	
	Private Sub frmReadMe_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v" & mMain.gConst_ProdVer
		LoadReadMeFile()
	End Sub
	
	Sub LoadReadMeFile()
		On Error Resume Next
		Dim strstatus, strFName As String
		Dim lFreefileNum As Short
		' ReadOnly is cleared while the text is filled in, then set again at the end with the
		' form's background colour so the box blends into the form.
		tbReadMe.ReadOnly = False
        tbReadMe.Text = ""
		lFreefileNum = 1
		strFName = ""
		FileOpen(lFreefileNum, mGlob.ProgramFilePath(strFName, False) & "\" & "readme.txt", OpenMode.Input)
		Do Until EOF(lFreefileNum)
			strstatus = LineInput(lFreefileNum)
			' Any recorded error ends the loop instead of appending an empty or stale line.
			If Err.Number <> 0 Then Exit Do
            tbReadMe.Text = tbReadMe.Text & strstatus & vbCrLf
		Loop 
		FileClose(lFreefileNum)
		tbReadMe.ReadOnly = True
        tbReadMe.BackColor = Me.BackColor
		' Leaves the caret at the start with nothing selected.
		tbReadMe.Select(0, 0)
	End Sub
End Class
