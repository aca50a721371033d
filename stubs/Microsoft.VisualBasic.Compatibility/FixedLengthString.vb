' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString (Mono has no VB6
' compatibility library): VB6's String * n, here only the fresh buffer the callers hand to an API.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class FixedLengthString
        ' A new buffer holds n null characters, as a VB6 String * n did.
        Public ReadOnly Property Value() As String

        Public Sub New(ByVal MaxChars As Integer)
            Value = New String(ChrW(0), MaxChars)
        End Sub
    End Class

End Namespace
