' Saves, lists and reads back named login profiles kept as stored WindowsPassword credentials.
' Each one is tagged with the SELLETO_PROFILE description, so same-named entries of other programs
' are ignored. AddProfile encrypts the password with Cryptographer.RijndaelEncrypt before saving.
' GetNetworkCredential reverses this with RijndaelDecrypt once IsProfileExists confirms the tag.
' GetProfiles enumerates the tagged targets, and GetPasswordForProfile builds on
' GetNetworkCredential to return only the password. Most exceptions are caught inside the methods
' and turned into default results: False, an empty or partial list, default credentials or an
' empty string.
Option Strict On
Option Explicit On
Imports Pelvera.Office.Application.WindowsManagement
Imports Pelvera.Office.Application.Text


Public Class ProfileManagment
    'MOdule name used for error logging
    Public Const MODULE_NAME As String = "ProfileManagment"
    ''' <summary>
    ''' PASSPHRASE, SALTVALUE, PASSWORD_ITERATIONS, INITVECTOR and KEYSIZE are passed together to
    ''' both RijndaelEncrypt and RijndaelDecrypt. Changing any of them means passwords saved earlier
    ''' no longer decrypt to their original text.
    ''' </summary>
    Private Const PASSPHRASE As String = "<PASSPHRASE>" ' can be any string
    Private Const SALTVALUE As String = "<SALT-VALUE>" ' can be any string
    Private Const PASSWORD_ITERATIONS As Integer = 1000
    Private Const INITVECTOR As String = "2!@3e#$m%^&n*()!" ' must be 16 bytes
    Private Const KEYSIZE As Integer = 256 ' can be 192 or 128
    ''' <summary>
    ''' Description written on every profile that AddProfile saves. IsProfileExists and GetProfiles
    ''' compare against it, ignoring case, to pick out this program's entries.
    ''' </summary>
    Private Const SELLETO_PROFILE As String = "Pelvera Stored Profile"

    ''' <summary>
    ''' Returns the process default credentials unless a tagged profile loads and decrypts
    ''' completely. The return value is replaced only at the last step, so any exception in between
    ''' leaves the default in place. profileName is ByRef but is never changed.
    ''' </summary>
    Public Shared Function GetNetworkCredential(ByRef profileName As String) As System.Net.ICredentials
        Dim strPassword As String
        Dim bstrPassword As IntPtr
        Dim objStoredCredentail As StoredCredential = Nothing
        GetNetworkCredential = System.Net.CredentialCache.DefaultCredentials
        If IsProfileExists(profileName) Then
            Try
                objStoredCredentail = New StoredCredential(profileName, StoredCredentialType.WindowsPassword)
                objStoredCredentail.Load()

                ' The stored password is a SecureString. Copying it to an unmanaged BSTR is how
                ' the encrypted text is read back as an ordinary string for decryption.
                bstrPassword = System.Runtime.InteropServices.Marshal.SecureStringToBSTR(objStoredCredentail.Password)
                Try
                    strPassword = System.Runtime.InteropServices.Marshal.PtrToStringBSTR(bstrPassword)
                    strPassword = Cryptographer.RijndaelDecrypt(strPassword, PASSPHRASE, SALTVALUE, PASSWORD_ITERATIONS, INITVECTOR, KEYSIZE)
                Finally
                    ' Freed in Finally so the unmanaged copy is released even when decryption
                    ' throws.
                    System.Runtime.InteropServices.Marshal.FreeBSTR(bstrPassword)
                End Try
                Dim userName As String = objStoredCredentail.UserName
                GetNetworkCredential = New System.Net.NetworkCredential(userName, strPassword)
            Catch ex As Exception
            Finally
                ' Runs on both success and failure, so the loaded entry is always released.
                If Not objStoredCredentail Is Nothing Then
                    objStoredCredentail.Dispose()
                    objStoredCredentail = Nothing
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' True only when the entry exists and its description matches SELLETO_PROFILE, ignoring case. A
    ''' same-named entry from another program counts as absent, and a load failure yields False.
    ''' </summary>
    Public Shared Function IsProfileExists(ByRef profileName As String) As Boolean
        IsProfileExists = False
        ' Exists is called outside the Try, so an exception from it reaches the caller instead of
        ' yielding False.
        If StoredCredential.Exists(profileName, StoredCredentialType.WindowsPassword) Then
            Dim objStoredCredential As StoredCredential = Nothing
            Try
                objStoredCredential = New StoredCredential(profileName, StoredCredentialType.WindowsPassword)
                objStoredCredential.Load()
                'Check for stored profil specific description SELLETO_PROFILE
                Dim strDescription As String = objStoredCredential.Description
                IsProfileExists = String.Equals(strDescription, SELLETO_PROFILE, StringComparison.InvariantCultureIgnoreCase)
            Catch ex As Exception
            Finally
                If Not objStoredCredential Is Nothing Then
                    objStoredCredential.Dispose()
                    objStoredCredential = Nothing
                End If
            End Try
        End If

    End Function

    ''' <summary>
    ''' Creates or replaces the profile named userName, using that name as both the target and the
    ''' stored user name. Returns True only after Save completes. Because password is ByRef, the
    ''' caller's variable holds the encrypted text after the call.
    ''' </summary>
    Public Shared Function AddProfile(ByRef userName As String, ByRef password As String) As Boolean
        Dim objStoredCredentail As StoredCredential = Nothing
        Dim objSecureString As System.Security.SecureString = Nothing
        Dim blnProfileCreated As Boolean = False
        Try
            ' Any existing entry under this name is deleted whatever its description, so adding a
            ' profile again overwrites it rather than failing.
            If StoredCredential.Exists(userName, StoredCredentialType.WindowsPassword) Then
                StoredCredential.Delete(userName, StoredCredentialType.WindowsPassword)
            End If

            ' Checked again so that a delete which left the entry in place returns False instead
            ' of saving.
            If Not StoredCredential.Exists(userName, StoredCredentialType.WindowsPassword) Then
                objSecureString = New System.Security.SecureString()
                password = Cryptographer.RijndaelEncrypt(password, PASSPHRASE, SALTVALUE, PASSWORD_ITERATIONS, INITVECTOR, KEYSIZE)
                ' Characters are appended one at a time because SecureString has no constructor
                ' that takes a String.
                For Each ch As Char In password
                    objSecureString.AppendChar(ch)
                Next
                objStoredCredentail = New StoredCredential(userName, StoredCredentialType.WindowsPassword, userName, objSecureString, StoredCredentialPersistence.LocalMachine, SELLETO_PROFILE)
                objStoredCredentail.Save()
                blnProfileCreated = True
            End If
        Catch ex As Exception
            blnProfileCreated = False
        Finally
            If Not objStoredCredentail Is Nothing Then
                objStoredCredentail.Dispose()
                objStoredCredentail = Nothing
            End If

            If Not objSecureString Is Nothing Then
                objSecureString.Dispose()
                objSecureString = Nothing
            End If
        End Try

        AddProfile = blnProfileCreated
    End Function

    ''' <summary>
    ''' Collects the target names of WindowsPassword entries that carry the SELLETO_PROFILE
    ''' description. An exception part-way through keeps the names gathered so far. With no matches
    ''' the result is an empty list, never Nothing.
    ''' </summary>
    Public Shared Function GetProfiles() As List(Of String)
        GetProfiles = New List(Of String)
        Try
            'Retrives the StoredCredential by creating instance of StoredCredentialCache
            Using objStoredCredentialCache As StoredCredentialCache = New StoredCredentialCache("*")
                For Each objStoredCredentail As StoredCredential In objStoredCredentialCache
                    ' And evaluates both sides. String.Equals accepts a Nothing description, so
                    ' entries without one are simply skipped.
                    If objStoredCredentail.Type = StoredCredentialType.WindowsPassword And String.Equals(objStoredCredentail.Description, SELLETO_PROFILE, StringComparison.InvariantCultureIgnoreCase) Then
                        GetProfiles.Add(objStoredCredentail.TargetName)
                    End If
                Next
            End Using
        Catch ex As Exception
        End Try
        GetProfiles.TrimExcess()
    End Function

    ''' <summary>
    ''' Returns the decrypted password, or String.Empty. Failures such as a credential that cannot
    ''' be cast to NetworkCredential are logged through WriteToLog under this method's name, and the
    ''' empty result is kept.
    ''' </summary>
    Public Shared Function GetPasswordForProfile(ByVal strUserName As String) As String

        Dim strMethod As String = "GetPasswordForProfile"
        GetPasswordForProfile = String.Empty
        Try
            Dim credencial As System.Net.ICredentials = GetNetworkCredential(strUserName)
            Dim nCredencial As System.Net.NetworkCredential
            nCredencial = CType(credencial, System.Net.NetworkCredential)
            GetPasswordForProfile = nCredencial.Password
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, strMethod)
        End Try
    End Function

End Class
