' Shows a "Tips" dialog whose rich text box is filled at load time with headed paragraphs, each
' ending in an underscore rule. Every helper appends at the end of the existing text, so tips
' appear in call order. The checkbox is set from GetTipSetting when the form loads and is written
' back through SetTipSetting when it closes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmTips
	Inherits System.Windows.Forms.Form


	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' Passing 0 releases any window locked against redrawing, so nothing is left frozen once
		' the dialog goes away.
		LockWindowUpdate(0)
		Me.Close()
	End Sub

	Private Sub ShowTips()



		Call BoldText("You can setup and schedule reports for offline generation across multiple servers and domains." & vbCrLf)

		Call NormalText("In a few simple steps, the 'Power Export' tool wizard allows you to run and export different types of reports for multiple servers and domains across the enterprise at scheduled intervals. You can export the reports in different file formats." & vbCrLf)

		' Replacing every space in Space(64) yields a rule of 64 underscores, followed by a blank
		' line before the next tip.
		Call NormalText(Replace(Space(64), " ", "_") & vbCrLf & vbCrLf)

        Call BoldText("You can maintain a 'named' favorite list of computers." & vbCrLf)

        Call NormalText("You can maintain a 'named' favorite list of computers by using the Scan Profiles feature. The Scan Profiles feature allows you to create user-defined profiles for repeated use to scan a subset of computers in the network. The Scan Profiles feature is available under Tools menu." & vbCrLf)

        Call NormalText(Replace(Space(64), " ", "_") & vbCrLf & vbCrLf)

        Call BoldText("You can view registry key values and permissions across multiple machines." & vbCrLf)


        Call NormalText("This is particularly useful if you want to compare some of the important registry key values and key permissions across multiple servers and domains." & vbCrLf)


        Call NormalText(Replace(Space(64), " ", "_") & vbCrLf & vbCrLf)

		Call BoldText("You can add/remove columns displayed in the grid." & vbCrLf)

		Call NormalText("Using the Customize option under Tools menu you can choose the columns to be displayed in the grid for each server." & vbCrLf)

		Call NormalText(Replace(Space(64), " ", "_") & vbCrLf & vbCrLf)

		Call BoldText("You can create meaningful reports by sorting on the columns." & vbCrLf)

		Call NormalText("You can view and print meaningful information by grouping together certain useful field values in columns. (You can sort and group field values by clicking on the required column heading)." & vbCrLf)

		Call NormalText(Replace(Space(64), " ", "_") & vbCrLf & vbCrLf)

		Call BoldText("You can apply filters to the data." & vbCrLf)

		Call NormalText("You can use the Filter option under Tools menu to set advanced filter conditions. For instance to find out whether user A has been granted 'Special Access' permission and user B the 'Read' permission you can build enhanced filter conditions like :" & vbCrLf)

		Call NormalText("(user name = 'A' and Permission = 'Special Access') or (user name = 'B' and Permission = 'Read')" & vbCrLf)

		Call NormalText(Replace(Space(64), " ", "_") & vbCrLf & vbCrLf)

		' The appends leave the caret at the end of the text, so it is moved back to the start.
		txtTips.SelectionStart = 0

	End Sub

	Private Sub frmTips_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = "Tips"
		' IIf returns Object, so CType converts the chosen value back to a CheckState.
		Me.chkShowTip.CheckState = CType(IIf(GetTipSetting() = True, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked), System.Windows.Forms.CheckState)
		ShowTips()

	End Sub
	''' <summary>
	''' Appends a heading in bold at size 11, then resets the font at the end to non-bold size 10.
	''' NormalText sets only the size, so it depends on this reset to avoid inheriting bold.
	''' </summary>
	Public Sub BoldText(ByVal astr_mesg As String)

		' Putting the caret at the end with an empty selection makes the SelectedText assignment
		' insert rather than replace.
		txtTips.SelectionStart = Len(txtTips.Text)
		txtTips.SelectionFont = VB6.FontChangeBold(txtTips.SelectionFont, True)
		txtTips.SelectionFont = VB6.FontChangeSize(txtTips.SelectionFont, 11)

		txtTips.SelectedText = astr_mesg
		' The font is reset after the heading so the next append starts in the plain body style.
		txtTips.SelectionStart = Len(txtTips.Text)
		txtTips.SelectionFont = VB6.FontChangeBold(txtTips.SelectionFont, False)
		txtTips.SelectionFont = VB6.FontChangeSize(txtTips.SelectionFont, 10)

	End Sub
	''' <summary>
	''' Uses the same append pattern as BoldText but toggles only italic and leaves the size
	''' unchanged.
	''' </summary>
	Public Sub ItalicText(ByVal astr_mesg As String)
		txtTips.SelectionStart = Len(txtTips.Text)
		txtTips.SelectionFont = VB6.FontChangeItalic(txtTips.SelectionFont, True)

		txtTips.SelectedText = astr_mesg
		txtTips.SelectionStart = Len(txtTips.Text)
		txtTips.SelectionFont = VB6.FontChangeItalic(txtTips.SelectionFont, False)

	End Sub
	''' <summary>
	''' Changes only the size, so any bold or italic left active by an earlier call would carry into
	''' this text.
	''' </summary>
	Public Sub NormalText(ByVal astr_mesg As String)
		txtTips.SelectionStart = Len(txtTips.Text)
		txtTips.SelectionFont = VB6.FontChangeSize(txtTips.SelectionFont, 10)

		txtTips.SelectedText = astr_mesg
		txtTips.SelectionStart = Len(txtTips.Text)
	End Sub

	Private Sub frmTips_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, not only through cmdClose, so the checkbox state is always saved.
        SetTipSetting(Me.chkShowTip.CheckState = System.Windows.Forms.CheckState.Checked)
	End Sub
End Class
