' Encrypts and decrypts strings with Rijndael in CBC mode, deriving the key from a pass phrase and
' salt through PBKDF2 (Rfc2898DeriveBytes). Both functions take the same parameter list, and
' decryption only recovers the text when the pass phrase, salt, iteration count, initialisation
' vector and key size all match those used to encrypt. Ciphertext travels as Base64 text, so it
' can be stored wherever a string fits.
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Namespace Text

Public Class Cryptographer

#Region " RijndaelEncrypt "
    Public Shared Function RijndaelEncrypt(ByVal plainText As String, ByVal passPhrase As String, ByVal saltValue As String, _
                                           ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim initVectorBytes As Byte()
        ' The ASCII bytes of the initialisation vector are used directly, so the string's length
        ' must equal the cipher block size (16 characters for the default 128-bit block) or
        ' CreateEncryptor throws.
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)

        Dim password As New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)

        Dim keyBytes As Byte()
        ' keySize is in bits and is converted to a byte count; for example, 256 gives 32 key
        ' bytes. It must be a size Rijndael accepts (128, 192 or 256).
        keyBytes = password.GetBytes(CInt(keySize / 8))

        Dim mgr As New RijndaelManaged

        mgr.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform = mgr.CreateEncryptor(keyBytes, initVectorBytes)

        Dim memoryStream As New MemoryStream()

        Dim cryptoStream As New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)

        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)

        ' FlushFinalBlock pads and writes the last block; without it the final partial block never
        ' reaches memoryStream and the ciphertext is truncated.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()

        cipherTextBytes = memoryStream.ToArray()

        memoryStream.Close()
        cryptoStream.Close()

        Return Convert.ToBase64String(cipherTextBytes)
    End Function
#End Region

#Region " RijndaelDecrypt "
    Public Shared Function RijndaelDecrypt(ByVal cipherText As String, ByVal passPhrase As String, ByVal saltValue As String, _
                                           ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim cipherTextBytes As Byte()
        cipherTextBytes = Convert.FromBase64String(cipherText)

        Dim password As New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)

        Dim keyBytes As Byte()
        keyBytes = password.GetBytes(CInt(keySize / 8))

        Dim mgr As New RijndaelManaged

        mgr.Mode = CipherMode.CBC

        Dim decryptor As ICryptoTransform = mgr.CreateDecryptor(keyBytes, initVectorBytes)

        Dim memoryStream As New MemoryStream(cipherTextBytes)

        Dim cryptoStream As New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)

        Dim plainTextBytes As Byte()
        ' The ciphertext length is enough room for the plaintext, because padding only ever adds
        ' bytes during encryption.
        ReDim plainTextBytes(cipherTextBytes.Length - 1)

        Dim decryptedByteCount As Integer

        ' The returned count excludes the removed padding, and it is used below to trim the
        ' oversized buffer to the real plaintext.
        decryptedByteCount = cryptoStream.Read(plainTextBytes, _
                                               0, _
                                               plainTextBytes.Length)
        memoryStream.Close()
        cryptoStream.Close()

        Return Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
    End Function
#End Region

End Class

End Namespace
