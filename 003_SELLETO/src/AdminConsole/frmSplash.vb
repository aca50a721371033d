Imports SELLETO
Imports VB = Microsoft.VisualBasic
Imports SELLETOCommon

Namespace Global.AdminConsole
Friend Class frmSplash

    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strLicensetoExpire As String
        strLicensetoExpire = ""
        Me.lblProductName.Text = "Admin Report Kit for Windows Enterprise"
        Me.lblProductName.Text = "Admin Report Kit for Windows Enterprise" & VB.vbCr & VB.vbLf & "Version: " & "8.4"


        Me.lblCopyright.Text = "Copyright © 1999-2017 Northwind Labs Ltd. All Rights Reserved." & VB.vbCr & VB.vbLf & "Email: support@northwindlabs.example" & "   " & "Web: www.northwindlabs.example"

        ' Each branch reads the same globals but orders them differently, and an evaluation type
        ' not listed here keeps the empty string.
        If gFennodexEvalType = FENNODEXEvalType.FENNODEXProducts Then
            ' For the products type, nothing is shown unless the display name has content.
            If Not AppHelpers.ISEmpty(gstrLicenseDisplayName) Then
                strLicensetoExpire = gstrLicenseDescription & VB.vbCr & VB.vbLf & "(" & gstrLicenseDisplayName & ")"
            End If
        ElseIf gFennodexEvalType = FENNODEXEvalType.NFR Or gFennodexEvalType = FENNODEXEvalType.FENNODEXCaseStudyVersion Then
            ' NFR and case-study types share one format, which puts the customer name first and
            ' the description last.
            strLicensetoExpire = "This product is licensed to: " & vbCrLf & gstrCustomerName & vbCrLf & "(" & gstrLicenseDisplayName & ")" & vbCrLf & gstrLicenseDescription
        ElseIf gFennodexEvalType = FENNODEXEvalType.NFRVersion Then
            strLicensetoExpire = gstrLicenseDescription & vbCrLf & "This NFR version is licensed to: " & vbCrLf & gstrCustomerName & vbCrLf & "(" & gstrLicenseDisplayName & ")"
        ElseIf gFennodexEvalType = FENNODEXEvalType.FENNODEXTraining Then
            strLicensetoExpire = gstrLicenseDescription & vbCrLf & "(" & gstrLicenseDisplayName & ")"
        ElseIf gFennodexEvalType = FENNODEXEvalType.FENNODEXConsulting Then
            strLicensetoExpire = gstrLicenseDescription & vbCrLf & "This consulting version is licensed to: " & vbCrLf & gstrCustomerName & vbCrLf & "(" & gstrLicenseDisplayName & ")"
        End If
        ' Assigned even when empty, so the label text is cleared for unmatched types.
        lblLicenseInfo.Text = strLicensetoExpire


    End Sub

    ''' <summary>
    ''' Closes this form on its own.
    ''' </summary>
    Private Sub CloseControl_Renamed()

        Me.Close()
    End Sub

    Private Sub frSplash_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles frSplash.Enter

    End Sub
End Class
End Namespace
