Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text

' Wrapper over the Windows credential prompt (credui.dll) that the connect-as dialogs of
' User, BuiltinReports and RegistryEnumeration call.
Namespace CredentialManager

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure CREDUI_INFO
        Public cbSize As Integer
        Public hwndParent As IntPtr
        Public pszMessageText As String
        Public pszCaptionText As String
        Public hbmBanner As IntPtr
    End Structure

    <Flags()> _
    Public Enum CREDUI_FLAGS
        SHOW_SAVE_CHECK_BOX = &H40
        VALIDATE_USERNAME = &H400
        EXPECT_CONFIRMATION = &H20000
        GENERIC_CREDENTIALS = &H40000
    End Enum

    Public Enum CredUIReturnCodes
        NO_ERROR = 0
        ERROR_INSUFFICIENT_BUFFER = 122
        ERROR_INVALID_FLAGS = 1004
        ERROR_NOT_FOUND = 1168
        ERROR_CANCELLED = 1223
        ERROR_INVALID_ACCOUNT_NAME = 1315
    End Enum

    Public NotInheritable Class CredUI
        Private Const CREDUI_MAX_USERNAME_LENGTH As Integer = 513
        Private Const CREDUI_MAX_PASSWORD_LENGTH As Integer = 256

        <DllImport("credui.dll", EntryPoint:="CredUIPromptForCredentialsW", CharSet:=CharSet.Unicode)> _
        Private Shared Function CredUIPromptForCredentials(ByRef pUiInfo As CREDUI_INFO, ByVal pszTargetName As String, ByVal Reserved As IntPtr, ByVal dwAuthError As Integer, ByVal pszUserName As StringBuilder, ByVal ulUserNameMaxChars As Integer, ByVal pszPassword As StringBuilder, ByVal ulPasswordMaxChars As Integer, <MarshalAs(UnmanagedType.Bool)> ByRef pfSave As Boolean, ByVal dwFlags As CREDUI_FLAGS) As CredUIReturnCodes
        End Function

        <DllImport("credui.dll", EntryPoint:="CredUIConfirmCredentialsW", CharSet:=CharSet.Unicode)> _
        Private Shared Function CredUIConfirmCredentials(ByVal pszTargetName As String, <MarshalAs(UnmanagedType.Bool)> ByVal bConfirm As Boolean) As CredUIReturnCodes
        End Function

        ''' <summary>
        ''' Shows the prompt; on NO_ERROR UserName and Password hold what was entered.
        ''' </summary>
        Public Shared Function PromptForCredentials(ByRef CredUIInfo As CREDUI_INFO, ByVal TargetName As String, ByVal AuthError As Integer, ByRef UserName As String, ByRef Password As String, ByRef Save As Boolean, ByVal Flags As CREDUI_FLAGS) As CredUIReturnCodes
            Dim sbUser As New StringBuilder(UserName, CREDUI_MAX_USERNAME_LENGTH)
            Dim sbPassword As New StringBuilder(Password, CREDUI_MAX_PASSWORD_LENGTH)
            PromptForCredentials = CredUIPromptForCredentials(CredUIInfo, TargetName, IntPtr.Zero, AuthError, sbUser, CREDUI_MAX_USERNAME_LENGTH, sbPassword, CREDUI_MAX_PASSWORD_LENGTH, Save, Flags)
            UserName = sbUser.ToString
            Password = sbPassword.ToString
        End Function

        Public Shared Function ConfirmCredentials(ByVal TargetName As String, ByVal Confirm As Boolean) As CredUIReturnCodes
            Return CredUIConfirmCredentials(TargetName, Confirm)
        End Function
    End Class

End Namespace
