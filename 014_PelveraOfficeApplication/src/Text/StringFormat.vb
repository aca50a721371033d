' Helpers for building quoted text: each quoting function doubles any embedded quote of its kind,
' so "it's" becomes 'it''s', and Nothing becomes an empty quoted pair. IsLike exposes the VB Like
' operator as a function.
Namespace Text
Public Module StringFormat

    Public Function Quotes(ByVal value As Object) As String
        Return String.Format("'{0}'", If(value Is Nothing, "", value.ToString.Replace("'", "''")))
    End Function

    Public Function DoubleQuotes(ByVal value As Object) As String
        Return String.Format("""{0}""", If(value Is Nothing, "", value.ToString.Replace("""", """""")))
    End Function

    Public Function IsLike(ByVal [String] As String, ByVal Pattern As String) As Boolean
        Return [String] Like Pattern
    End Function

End Module
End Namespace
