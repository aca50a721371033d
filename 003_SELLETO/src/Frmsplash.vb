Option Strict Off
Option Explicit On
Friend Class frmSplash
	Inherits System.Windows.Forms.Form
	
	Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim strLicenseInfo As String
		' Starting empty means any evaluation type not matched below leaves the license label
		' blank.
		strLicenseInfo = ""
        lblProductName.Text = "Admin Report Kit for Windows Enterprise"
        lblProductName.Text = "Admin Report Kit for Windows Enterprise" & vbCrLf & "Version: 7.4.1"
		lblCopyright.Text = "Copyright © 1999-2011 Pelvera Software Systems Private Limited. All Rights Reserved." & vbCrLf & "Email: support@pelvera.example   Web: www.pelvera.example"
		
		Select Case gFennodexEvalType
			Case FENNODEXEvalType.FENNODEXEvalTypeExpired
				' An expired license shows its description and name only when a display name is
				' set, otherwise the label stays blank.
				If Not ISEmpty(gstrLicenseDisplayName) Then
					strLicenseInfo = gstrLicenseDescription & vbCrLf & "(" & gstrLicenseDisplayName & ")"
				End If
			Case FENNODEXEvalType.FennodexEvalTypeCorporate, FENNODEXEvalType.FennodexEvalTypeFull
				' Corporate and full licenses share one layout, with the customer name before the
				' description.
				strLicenseInfo = "This product is licensed to: " & vbCrLf & gstrCustomerName & vbCrLf & "(" & gstrLicenseDisplayName & ")" & vbCrLf & gstrLicenseDescription
			Case FENNODEXEvalType.FennodexEvalTypeFullFeature
				' The full-feature type puts the description first, above the customer lines.
				strLicenseInfo = gstrLicenseDescription & vbCrLf & "This NFR version is licensed to: " & vbCrLf & gstrCustomerName & vbCrLf & "(" & gstrLicenseDisplayName & ")"
			Case FENNODEXEvalType.FennodexEvalTypeEval
				strLicenseInfo = gstrLicenseDescription & vbCrLf & "(" & gstrLicenseDisplayName & ")"
		End Select
		lblLicenseInfo.Text = strLicenseInfo
	End Sub
	
	Private Sub frSplash_Click()
        Me.Close()
	End Sub
	
	
	
	Private Sub frSplash_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frSplash.Enter
	End Sub
End Class
