Option Explicit On
Option Strict On

Imports ArkDomainScanner70.ScanProfile

Friend Class frmSampleScreen
	Inherits System.Windows.Forms.Form

#Region "Class level constants"

	Private Const CAPTION_COMPUTER_LIST As String = "Sample - Computer List"
	Private Const CAPTION_IPADDRESS_LIST As String = "Sample - IP Address List"

#End Region

#Region "Class level variables"

	Private mScanProfileType As ScanProfileTypeEnum

#End Region

	''' <summary>
	''' Call before the form loads, because the type is read only in Load.
	''' </summary>
	Public Sub SetInfo(ByVal profileType As ScanProfileTypeEnum)

		'Set the scan profile type
		Me.mScanProfileType = profileType

	End Sub

	Private Sub frmSampleScreen_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

		Dim KeyCode As Short = CShort(eventArgs.KeyCode)
		Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)

		If KeyCode = System.Windows.Forms.Keys.Escape Then
			Me.Close()
		End If

	End Sub

	Private Sub frmSampleScreen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		'Set the caption of the form
		Me.Text = "Sample"

		'Set all the sample images to invisible
		Me.imgComputerList.Visible = False
		' Both pictures share the same position and size, so everything is hidden before at most
		' one is shown.
		Me.imgIPAddressList.Visible = False
		Me.lblText.Visible = False

		'Now, make the appropriate image visible
		Select Case mScanProfileType
			Case ScanProfileTypeEnum.spTypeImportedComputerList
				Me.Text = CAPTION_COMPUTER_LIST
				Me.imgComputerList.Visible = True
			Case ScanProfileTypeEnum.spTypeImportedIPAddressList
				Me.Text = CAPTION_IPADDRESS_LIST
				Me.imgIPAddressList.Visible = True
			' Any other profile type keeps the plain "Sample" caption.
			Case Else
				'No image is selected, make the text message visible
				Me.lblText.Visible = True
		End Select

	End Sub

End Class
