Option Strict Off
Option Explicit On
Friend Class frmConnectAs
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Banner text placed in lblBanner on load.
	''' </summary>
	Private Const DESCRIPTION As String = "Specify an account name that has admin privileges to the selected domain. The specified credentials will be used to connect to all computers in the domain to retrieve report information."

	''' <summary>
	''' Late-bound object (Option Strict Off). Every access goes through GetInfo/SetInfo keyed by
	''' ConMGRPropertyEnum values.
	''' </summary>
	Private objConnectAsInfo As Object = Nothing
	''' <summary>
	''' True only while cmdOK_Click is connecting. FormClosing cancels any close while it is set.
	''' </summary>
	Private blnProcessing As Boolean
	''' <summary>
	''' Activated fires every time the form regains focus, so this flag keeps its setup to the first
	''' activation.
	''' </summary>
	Private blnFormActivated As Boolean

	WriteOnly Property ConnectAsInfoObject() As Object
		Set(ByVal Value As Object)
			objConnectAsInfo = Value
		End Set
	End Property

	''' <summary>
	''' Returns True only for trimmed text with exactly one backslash and text on both sides.
	''' "CORP\alice" gives InStr 5 of length 10 with no second backslash, so True. "\alice", "CORP\"
	''' and "A\B\C" return the default False.
	''' </summary>
	Function IsValidInput(ByVal strInputToCheck As String) As Boolean

		Dim intInStrResult As Short
		Dim blnResult As Boolean

		blnResult = False

		strInputToCheck = Trim(strInputToCheck)

		If Len(strInputToCheck) = 0 Then Exit Function

		intInStrResult = InStr(strInputToCheck, "\")

		' 0 means no backslash, 1 means an empty domain part, and Len means an empty user part.
		If intInStrResult = 0 Or intInStrResult = 1 Or intInStrResult = Len(strInputToCheck) Then Exit Function

		' The search starts just past the first backslash, so any second one rejects the input.
		If InStr((intInStrResult + 1), strInputToCheck, "\") > 0 Then Exit Function

		blnResult = True
		IsValidInput = blnResult

	End Function


	''' <summary>
	''' Marks both the cancel flag and the Cancelled status. Without an info object the form simply
	''' closes.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

		If Not objConnectAsInfo Is Nothing Then

			objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMGRPropertyLoginCanceled, True)
			objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMGRPropertyConnectionStatus, ConMGRConnectionStatusEnum.ConMGRConnectionStatusCancelled)

		End If

		Me.Close()

	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		Dim objLocator As Object = Nothing
		Dim strDomainName As String
		Dim strUserName As String
		Dim strPassword As String
		Dim strHostName As String
		Dim strInfo As String
		Dim objInfo As Object = Nothing

		If Not IsValidInput(txtUserName.Text) Then

			MsgBox("Enter a valid user name.", MsgBoxStyle.Exclamation, "SELLETO")

		Else

			strDomainName = objConnectAsInfo.GetInfo(ConMGRPropertyEnum.ConMGRPropertyDomainName)

			strUserName = Trim(txtUserName.Text)
			' Both values are trimmed before use and before being stored.
			strPassword = Trim(txtPassword.Text)
			strHostName = objConnectAsInfo.GetInfo(ConMGRPropertyEnum.ConMGRPropertyHostName)

			If Not ISEmpty(strHostName) Then

				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
				' Raised before the WMI call so FormClosing blocks closing until it is cleared.
				blnProcessing = True

				' As used here, a failed open may return objInfo with the error code at index 0
				' and its description at index 1. Credentials are stored only when the open
				' succeeds.
				If Not WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objLocator, objInfo) Then

					If Not IsNothing(objInfo) Then

						strInfo = "The following error occurred connecting to " & strHostName & ":" & vbCrLf
						strInfo = strInfo & objInfo(1)

						' Only this specific code gets the extra hint that WMI may be missing.
						If objInfo(0) = &H80040154 Then

							strInfo = strInfo & vbCrLf & vbCrLf & "This is likely to occur if the computer does not have WMI installed. " & vbCrLf & "You may not be able to connect to this computer."
						End If

						MsgBox(strInfo, MsgBoxStyle.Exclamation, "SELLETO")

						' The error is recorded for the caller, and the form stays open so the
						' user can retry.
						objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMgrPropertyLastConnectionError, objInfo(0))
						objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMgrPropertyLastConnectionErrorDesc, objInfo(1))

						objInfo = Nothing
						' Cleared before leaving so the user can still close the form.
						blnProcessing = False
						Cursor.Current = System.Windows.Forms.Cursors.Default
						Exit Sub

					Else

						MsgBox("Unable to connect to " & strHostName & ".", MsgBoxStyle.Exclamation, "SELLETO")

						blnProcessing = False
						Cursor.Current = System.Windows.Forms.Cursors.Default
						Exit Sub

					End If

				Else

					objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName, strUserName)
					objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword, strPassword)

				End If

			Else

				' blnProcessing was never raised on this path, so closing remains possible.
				MsgBox("Host name cannot be empty.", MsgBoxStyle.Exclamation, "SELLETO")
				Exit Sub

			End If

			Cursor.Current = System.Windows.Forms.Cursors.Default
			blnProcessing = False

			objLocator = Nothing

			If Not IsNothing(objInfo) Then
				objInfo = Nothing
			End If

			' Reached only after a successful WMI open.
			objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMGRPropertyConnectionStatus, ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected)
			Me.Close()

		End If

	End Sub

	Private Sub frmConnectAs_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

		' With no info object the form reports invalid input and closes itself.
		If Not blnFormActivated Then

			blnFormActivated = True
			Me.Refresh()

			If Not objConnectAsInfo Is Nothing Then
				lblDomainName.Text = objConnectAsInfo.GetInfo(ConMGRPropertyEnum.ConMGRPropertyDomainName)
				If txtUserName.Enabled Then txtUserName.Focus()
				Exit Sub
			End If

			MsgBox("Invalid input.", MsgBoxStyle.Exclamation, "SELLETO")
			Me.Close()

		End If

	End Sub

	Private Sub frmConnectAs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim strDomainName As String

		' Load runs before the first Activated, so the flags are reset before that handler checks
		' them.
		blnProcessing = False
		blnFormActivated = False

		lblBanner.Text = DESCRIPTION

		If Not objConnectAsInfo Is Nothing Then
			strDomainName = objConnectAsInfo.GetInfo(ConMGRPropertyEnum.ConMGRPropertyDomainName)
			Me.Text = "Connect to " & Quotes(strDomainName)
		End If

		' Prefills the current Windows account as USERDOMAIN\USERNAME, which matches the format
		' IsValidInput expects.
		txtUserName.Text = Environ("USERDOMAIN") & "\" & Environ("USERNAME")

	End Sub

	Private Sub frmConnectAs_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		' While connecting, the close is always cancelled. Otherwise the incoming Cancel value is
		' kept.
		If blnProcessing Then Cancel = True

		If Not blnProcessing Then

			' The cancel flag is recorded only for CloseReason.None, not for other close reasons.
			If UnloadMode = System.Windows.Forms.CloseReason.None Then

				If Not objConnectAsInfo Is Nothing Then

					objConnectAsInfo.SetInfo(ConMGRPropertyEnum.ConMGRPropertyLoginCanceled, True)

				End If

			End If

		End If

		eventArgs.Cancel = Cancel

	End Sub

	''' <summary>
	''' Index 1 enables the credential fields with a Window background. Any other index disables
	''' them and gives them a Control background.
	''' </summary>
	Private Sub optConnectOption_Click(ByRef Index As Short)

		txtUserName.Enabled = Index = 1
		txtPassword.Enabled = Index = 1
		lblUserName.Enabled = Index = 1
		lblPassword.Enabled = Index = 1

		txtUserName.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(Index = 1, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
		txtPassword.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(Index = 1, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

	End Sub

	''' <summary>
	''' Unlike optConnectOption_Click, this also toggles the domain label and the OK button.
	''' </summary>
	Private Sub EnableControls(ByRef blnEnable As Boolean)

		txtUserName.Enabled = blnEnable
		CType(txtUserName, System.Windows.Forms.TextBoxBase).BackColor = System.Drawing.ColorTranslator.FromOle(IIf(blnEnable, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

		txtPassword.Enabled = blnEnable
		CType(txtPassword, System.Windows.Forms.TextBoxBase).BackColor = System.Drawing.ColorTranslator.FromOle(IIf(blnEnable, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

		lblDomainName.Enabled = blnEnable
		lblUserName.Enabled = blnEnable
		lblPassword.Enabled = blnEnable

		cmdOK.Enabled = blnEnable

	End Sub

	Private Sub txtPassword_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassword.Enter

		' Selecting all text on entry lets typing replace the old value.
		With txtPassword
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With

	End Sub

	Private Sub txtUserName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserName.Enter

		With txtUserName
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With

	End Sub
End Class
