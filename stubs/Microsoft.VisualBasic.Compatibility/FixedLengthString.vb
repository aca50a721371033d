' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString (Mono has no VB6
' compatibility library): VB6's String * n, a buffer that keeps its length.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class FixedLengthString
        Private mstrValue As String
        Private ReadOnly mintLength As Integer

        ' A new buffer holds n null characters, as a VB6 String * n did.
        Public Sub New(ByVal MaxChars As Integer)
            mintLength = MaxChars
            mstrValue = New String(ChrW(0), MaxChars)
        End Sub

        Public Sub New(ByVal MaxChars As Integer, ByVal InitialValue As String)
            Me.New(MaxChars)
            Value = InitialValue
        End Sub

        ' Assigning pads with spaces or cuts to the fixed length.
        Public Property Value() As String
            Get
                Return mstrValue
            End Get
            Set(ByVal NewValue As String)
                If NewValue Is Nothing Then NewValue = ""
                If NewValue.Length >= mintLength Then
                    mstrValue = NewValue.Substring(0, mintLength)
                Else
                    mstrValue = NewValue & New String(" "c, mintLength - NewValue.Length)
                End If
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return mstrValue
        End Function
    End Class

End Namespace
