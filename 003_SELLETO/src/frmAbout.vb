' An About dialog that shows product text, the program and data folders and the current license
' state, and offers buttons to view the license agreement, activate or purchase. The caller sets
' DialogButtonStyle before the form loads, and the Load handler reads it to caption and style the
' single close button. LoadEvalDetails rebuilds the rich license text from global license
' variables by appending styled runs through BoldText and NormalText. It runs once at load and
' again after Activate, so the text follows any change in those globals.
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmAbout
	Inherits System.Windows.Forms.Form

	Private Const BUTTON_CAPTION_CLOSE As String = "&Close"
	Private Const BUTTON_CAPTION_START As String = "&Start"

	''' <summary>
	''' Read only in the Load handler, so a value set after the form has loaded does not restyle the
	''' button.
	''' </summary>
	Private mDialogButtonStyle As mVariables.DialogButtonStyleEnum

    ''' <summary>
    ''' Set this before Show or ShowDialog, because the caption and font are applied only during
    ''' Load.
    ''' </summary>
    Public WriteOnly Property DialogButtonStyle() As mVariables.DialogButtonStyleEnum
        Set(ByVal Value As mVariables.DialogButtonStyleEnum)
            mDialogButtonStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles both the Close and Start captions. In either case the form just closes, and the
    ''' caller decides what follows.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdLicAgreement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLicAgreement.Click
        frmLicense.ShowDialog()
    End Sub

    ''' <summary>
    ''' CheckEval runs first so that LoadEvalDetails reads whatever license globals it leaves
    ''' behind.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        CheckEval(True)
        LoadEvalDetails()
    End Sub

    Private Sub cmdPurchase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPurchase.Click
        ' Opens Internet Explorer at the URL held in the button's Tag. Load sets the Tag, and some
        ' LoadEvalDetails branches overwrite it.
        System.Diagnostics.Process.Start("iexplore.exe", CStr(cmdPurchase.Tag))
    End Sub

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The text box takes the form's background colour so the license text blends in with the
        ' dialog.
        Icon = mdiARK.Icon
        txtLicenseInfo.BackColor = BackColor

        Me.Text = "About SELLETO"

        cmdPurchase.Tag = "http://www.vendor.example"
        ' Dir returns an empty string when the file is not found, so the button is enabled only if
        ' License.txt exists in the program folder.
        cmdLicAgreement.Enabled = Len(Dir(ProgramFilePath("License.txt", True), FileAttribute.Normal)) > 0

        lblProductName.Text = "Admin Report Kit for Windows Enterprise (SELLETO)" & vbCrLf & "Version: 7.4.1"
        lblCopyright.Text = "Copyright © 1999-2011 Example Vendor Software Ltd. All Rights Reserved."
        lblCopyright.Text = "Copyright © 1999-2011 Example Vendor Software Ltd. All Rights Reserved." & vbCrLf & "Email: support@vendor.example   Web: www.vendor.example"

        txtProgramFolder.Text = ProgramFilePath("", True)
        txtApplicationFolder.Text = RetrieveDataFromInstallState("ProgramData")

        ' If the style matches neither value, the button keeps its designer caption and font.
        If mDialogButtonStyle = mVariables.DialogButtonStyleEnum.DialogButtonClose Then
            cmdClose.Text = BUTTON_CAPTION_CLOSE
            cmdClose.Font = New System.Drawing.Font(Control.DefaultFont, FontStyle.Regular)
        ElseIf mDialogButtonStyle = mVariables.DialogButtonStyleEnum.DialogButtonStart Then
            cmdClose.Text = BUTTON_CAPTION_START
            cmdClose.Font = New System.Drawing.Font(Control.DefaultFont, FontStyle.Bold)
        End If
        LoadEvalDetails()
    End Sub

    ''' <summary>
    ''' Clears the box and then appends runs in order. The first matching branch wins, so a missing
    ''' license type is checked before expiry, and expiry is checked before the license kinds.
    ''' Either the expired type or the expired flag counts as expired. If no branch matches, the box
    ''' stays empty.
    ''' </summary>
    Private Sub LoadEvalDetails()
        Dim strLicenseDetail As String
        Dim Note As String

        ' Clearing here stops a second call, after Activate, from appending a duplicate copy of
        ' the text.
        txtLicenseInfo.Text = Nothing

        ' A license type made only of spaces counts as missing.
        If ISEmpty(Trim(gstrLicenseType)) Then
            strLicenseDetail = "Unable to retrieve license information from the license files." & vbNewLine & vbNewLine & "Please uninstall and reinstall the application or contact technical support at support@vendor.example with the product name and version for more information."
            NormalText(txtLicenseInfo, strLicenseDetail)

        ElseIf (gFennodexEvalType = FENNODEXEvalType.FENNODEXEvalTypeExpired Or gblnEvalExpired = True) Then
            strLicenseDetail = "Your " & gstrLicenseDisplayName & " has expired." & vbNewLine & vbNewLine

            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Red)

            strLicenseDetail = "Please purchase the product to continue using the software by clicking the 'Purchase' button. " & vbNewLine & vbNewLine & "Click 'Activate' button to activate the product if you have the valid license."

            NormalText(txtLicenseInfo, strLicenseDetail)
            ' Only the caption changes in this branch, so the Tag keeps the URL set in Load.
            cmdPurchase.Text = "&Purchase..."

        ElseIf (gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeCorporate Or gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFull) Then
            strLicenseDetail = "License Type: " & gstrLicenseDisplayName & vbNewLine & vbNewLine & "This product is licensed to: " & gstrCustomerName & vbNewLine & vbNewLine & gstrLicenseDescription
            NormalText(txtLicenseInfo, strLicenseDetail)
            cmdPurchase.Text = "&Upgrade..."

            cmdPurchase.Tag = "http://www.vendor.example"

        ElseIf (gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFullFeature) Then
            ' Five bold runs, with the two numbers in red, build one sentence. For example, day 3
            ' of 30 reads "You are on day 3 of your 30 day evaluation period."
            strLicenseDetail = "You are on day" & Space(1)
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Black)

            strLicenseDetail = VB6.Format(giNthEvalDay, "###")
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Red)

            strLicenseDetail = Space(1) & "of your" & Space(1)
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Black)

            strLicenseDetail = VB6.Format(giMaxEvalDays, "###")
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Red)

            strLicenseDetail = Space(1) & "day evaluation period."
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Black)

            strLicenseDetail = vbNewLine & vbNewLine & "License Type: " & gstrLicenseDisplayName & vbNewLine & vbNewLine & "This NFR version is licensed to: " & gstrCustomerName & vbNewLine & vbNewLine & gstrLicenseDescription

            NormalText(txtLicenseInfo, strLicenseDetail)

            cmdPurchase.Text = "&Purchase..."
            cmdPurchase.Tag = "http://www.vendor.example"


        ElseIf (gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval) Then
            ' Produces the same day-count sentence as the branch above. It differs only in the
            ' license lines and the record-limit note that follow.
            strLicenseDetail = "You are on day" & Space(1)
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Black)

            strLicenseDetail = VB6.Format(giNthEvalDay, "###")
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Red)

            strLicenseDetail = Space(1) & "of your" & Space(1)
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Black)

            strLicenseDetail = VB6.Format(giMaxEvalDays, "###")
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Red)

            strLicenseDetail = Space(1) & "day evaluation period."
            BoldText(txtLicenseInfo, strLicenseDetail, System.Drawing.Color.Black)

            Note = "This evaluation version exports, e-mails and prints only the first 10 records."

            strLicenseDetail = vbNewLine & vbNewLine & "License Type: " & gstrLicenseDisplayName & vbNewLine & vbNewLine & gstrLicenseDescription & Space(1) & Note
            NormalText(txtLicenseInfo, strLicenseDetail)

            cmdPurchase.Text = "&Purchase..."
            cmdPurchase.Tag = "http://www.vendor.example"

        End If

        ' Every append leaves the caret at the end, so this puts it back at the start of the text.
        txtLicenseInfo.SelectionStart = 0

        ' Checked again here because this method also runs after Activate, not only from Load.
        cmdLicAgreement.Enabled = Len(Dir(ProgramFilePath("License.txt", True), FileAttribute.Normal)) > 0
    End Sub


	''' <summary>
	''' The parameter is typed Object and bound late, so the argument must expose SelectionColor, as
	''' a RichTextBox does.
	''' </summary>
	Private Sub SetSelTextColor(ByRef TextBox As Object, ByRef TextColor As System.Drawing.Color)
		TextBox.SelectionColor = TextColor
	End Sub

	''' <summary>
	''' Moving SelectionStart to the text length gives an empty selection at the end. The colour and
	''' font set on it then apply to the text inserted through SelectedText. Afterwards the style at
	''' the end is reset to regular ControlText, so the next append does not inherit the bold or
	''' colour.
	''' </summary>
	Private Sub BoldText(ByRef TextBox As Object, ByVal strText As String, ByRef TextColor As System.Drawing.Color)
        TextBox.SelectionStart = Len(TextBox.Text) 'place the cursor at the end of box
		TextBox.SelectionColor = TextColor 'set the color
		TextBox.SelectionFont = New System.Drawing.Font(Control.DefaultFont, FontStyle.Bold)  'set the new font
		TextBox.SelectedText = strText   'write the text
		TextBox.SelectionStart = Len(TextBox.Text)  'move the cursor to the end
		TextBox.SelectionFont = New System.Drawing.Font(Control.DefaultFont, FontStyle.Regular)  'set back to the regular font
		SetSelTextColor(TextBox, System.Drawing.SystemColors.ControlText)
	End Sub

	''' <summary>
	''' Sets the regular ControlText style, appends the text at the end, and leaves the caret at the
	''' end ready for the next append.
	''' </summary>
	Private Sub NormalText(ByRef TextBox As Object, ByVal strText As String)

		TextBox.SelectionFont = New System.Drawing.Font(Control.DefaultFont, FontStyle.Regular)
		TextBox.SelectionColor = System.Drawing.SystemColors.ControlText
        TextBox.SelectionStart = Len(TextBox.Text)
        TextBox.SelectedText = strText
        TextBox.SelectionStart = Len(TextBox.Text)
    End Sub


    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblApplicationFolder.Click

    End Sub

    Private Sub lblProgramFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProgramFolder.Click

    End Sub
End Class
