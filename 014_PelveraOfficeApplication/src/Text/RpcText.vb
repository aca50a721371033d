' Turns names that carry "_xHHHH_" escapes back into readable text; for example, "My_x0020_Name"
' becomes "My Name". If hand decoding fails anywhere, XmlConvert.DecodeName is tried on the
' original input, and if that also fails the input is returned unchanged.
Namespace Text

Public Module RpcText

    Public Function GetRpcInternalName(ByVal internalName As String) As String

        Dim strName As String = internalName
        Try
            Dim i As Integer = strName.IndexOf("_x")
            Dim strChar As String
            While i >= 0
                strChar = "&H" & strName.Substring(i + 2, 4)
                ' Skips all seven characters of the escape, the "_x", four hex digits and the
                ' trailing underscore, and puts the decoded character in their place.
                strName = strName.Substring(0, i) & Chr(CInt(strChar)) & strName.Substring(i + 7)
                i = strName.IndexOf("_x", i + 1)
            End While
        Catch
            Try
                strName = System.Xml.XmlConvert.DecodeName(internalName)
            Catch
                strName = internalName
            End Try
        End Try

        Return strName

    End Function

End Module

End Namespace
