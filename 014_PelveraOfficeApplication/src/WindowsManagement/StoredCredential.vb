' Stand-in for the Windows Credential Manager (CredRead/CredWrite/CredDelete/CredEnumerate) that
' the stored run-as profiles of SELLETO (ProfileManagment) are kept in. Each credential is kept
' per target in its own file under the user's data folder (Pelvera\Credentials); a target that is
' not there fails with the Windows error for "not found" (ERROR_NOT_FOUND, 1168), as the real
' store does.
Namespace WindowsManagement

    Public Enum StoredCredentialType
        Generic = 1
        WindowsPassword = 2
    End Enum

    Public Enum StoredCredentialPersistence
        Session = 1
        LocalMachine = 2
        Enterprise = 3
    End Enum

    Public Class StoredCredential
        Implements IDisposable

        Private Const ERROR_NOT_FOUND As Integer = 1168

        Private mTargetName As String
        Private mType As StoredCredentialType
        Private mUserName As String = String.Empty
        Private mPassword As System.Security.SecureString
        Private mPersistence As StoredCredentialPersistence = StoredCredentialPersistence.LocalMachine
        Private mDescription As String = String.Empty

        Public Sub New(ByVal targetName As String, ByVal type As StoredCredentialType)
            mTargetName = targetName
            mType = type
        End Sub

        Public Sub New(ByVal targetName As String, ByVal type As StoredCredentialType, ByVal userName As String, ByVal password As System.Security.SecureString, ByVal persistence As StoredCredentialPersistence, ByVal description As String)
            Me.New(targetName, type)
            mUserName = userName
            If password IsNot Nothing Then mPassword = password.Copy()
            mPersistence = persistence
            mDescription = description
        End Sub

        Public ReadOnly Property TargetName() As String
            Get
                Return mTargetName
            End Get
        End Property

        Public ReadOnly Property Type() As StoredCredentialType
            Get
                Return mType
            End Get
        End Property

        Public ReadOnly Property UserName() As String
            Get
                Return mUserName
            End Get
        End Property

        Public ReadOnly Property Password() As System.Security.SecureString
            Get
                Return mPassword
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mDescription
            End Get
        End Property

        ''' <summary>
        ''' Reads the stored entry of this target and type. Throws a Win32Exception with
        ''' ERROR_NOT_FOUND when there is none.
        ''' </summary>
        Public Sub Load()
            Dim strFile As String = FileFor(mTargetName, mType)
            If Not System.IO.File.Exists(strFile) Then Throw New System.ComponentModel.Win32Exception(ERROR_NOT_FOUND)
            ReadFrom(strFile)
        End Sub

        ''' <summary>
        ''' Writes the entry, replacing one of the same target and type.
        ''' </summary>
        Public Sub Save()
            Dim strPassword As String = String.Empty
            If mPassword IsNot Nothing Then
                Dim bstr As IntPtr = System.Runtime.InteropServices.Marshal.SecureStringToBSTR(mPassword)
                Try
                    strPassword = System.Runtime.InteropServices.Marshal.PtrToStringBSTR(bstr)
                Finally
                    System.Runtime.InteropServices.Marshal.ZeroFreeBSTR(bstr)
                End Try
            End If
            System.IO.Directory.CreateDirectory(StoreFolder())
            Dim objDoc As New System.Xml.XmlDocument()
            Dim objNode As System.Xml.XmlElement = objDoc.CreateElement("credential")
            objNode.SetAttribute("target", mTargetName)
            objNode.SetAttribute("type", CInt(mType).ToString())
            objNode.SetAttribute("user", mUserName)
            objNode.SetAttribute("persistence", CInt(mPersistence).ToString())
            objNode.SetAttribute("description", mDescription)
            objNode.SetAttribute("password", strPassword)
            objDoc.AppendChild(objNode)
            objDoc.Save(FileFor(mTargetName, mType))
        End Sub

        Public Shared Function Exists(ByVal targetName As String, ByVal type As StoredCredentialType) As Boolean
            Return System.IO.File.Exists(FileFor(targetName, type))
        End Function

        Public Shared Sub Delete(ByVal targetName As String, ByVal type As StoredCredentialType)
            Dim strFile As String = FileFor(targetName, type)
            If Not System.IO.File.Exists(strFile) Then Throw New System.ComponentModel.Win32Exception(ERROR_NOT_FOUND)
            System.IO.File.Delete(strFile)
        End Sub

        Friend Sub ReadFrom(ByVal strFile As String)
            Dim objDoc As New System.Xml.XmlDocument()
            objDoc.Load(strFile)
            Dim objNode As System.Xml.XmlElement = objDoc.DocumentElement
            mTargetName = objNode.GetAttribute("target")
            mType = CType(CInt(objNode.GetAttribute("type")), StoredCredentialType)
            mUserName = objNode.GetAttribute("user")
            mPersistence = CType(CInt(objNode.GetAttribute("persistence")), StoredCredentialPersistence)
            mDescription = objNode.GetAttribute("description")
            If mPassword IsNot Nothing Then mPassword.Dispose()
            mPassword = New System.Security.SecureString()
            For Each ch As Char In objNode.GetAttribute("password")
                mPassword.AppendChar(ch)
            Next
        End Sub

        Friend Shared Function StoreFolder() As String
            Return System.IO.Path.Combine(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Pelvera"), "Credentials")
        End Function

        ''' <summary>
        ''' Target names are compared without case, as Windows does. The file name holds the type
        ''' and the hexadecimal UTF-8 bytes of the lower-cased target, since a target such as
        ''' "DOMAIN\user" is no valid file name.
        ''' </summary>
        Friend Shared Function FileFor(ByVal targetName As String, ByVal type As StoredCredentialType) As String
            Dim objName As New System.Text.StringBuilder()
            For Each b As Byte In System.Text.Encoding.UTF8.GetBytes(targetName.ToLowerInvariant())
                objName.Append(b.ToString("x2"))
            Next
            Return System.IO.Path.Combine(StoreFolder(), CInt(type).ToString() & "_" & objName.ToString() & ".cred")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If mPassword IsNot Nothing Then
                mPassword.Dispose()
                mPassword = Nothing
            End If
        End Sub

    End Class

    ''' <summary>
    ''' The stored credentials whose target matches the filter: "*" (or none) for all, "prefix*" for
    ''' those starting with prefix, any other text for that target alone.
    ''' </summary>
    Public Class StoredCredentialCache
        Implements IEnumerable(Of StoredCredential), IDisposable

        Private mCredentials As New List(Of StoredCredential)

        Public Sub New(ByVal filter As String)
            Dim strFolder As String = StoredCredential.StoreFolder()
            If Not System.IO.Directory.Exists(strFolder) Then Exit Sub
            For Each strFile As String In System.IO.Directory.GetFiles(strFolder, "*.cred")
                Dim objCredential As New StoredCredential(String.Empty, StoredCredentialType.Generic)
                objCredential.ReadFrom(strFile)
                If IsMatch(objCredential.TargetName, filter) Then
                    mCredentials.Add(objCredential)
                Else
                    objCredential.Dispose()
                End If
            Next
        End Sub

        Private Shared Function IsMatch(ByVal targetName As String, ByVal filter As String) As Boolean
            If String.IsNullOrEmpty(filter) OrElse filter = "*" Then Return True
            If filter.EndsWith("*") Then Return targetName.StartsWith(filter.Substring(0, filter.Length - 1), StringComparison.OrdinalIgnoreCase)
            Return String.Equals(targetName, filter, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of StoredCredential) Implements IEnumerable(Of StoredCredential).GetEnumerator
            Return mCredentials.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return mCredentials.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each objCredential As StoredCredential In mCredentials
                objCredential.Dispose()
            Next
            mCredentials.Clear()
        End Sub

    End Class

End Namespace
