' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem (Mono has no VB6 compatibility
' library): a list or combo box entry with its text and its VB6 ItemData.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class ListBoxItem
        Friend ItemString As String
        Friend ItemData As Integer

        Public Sub New(ByVal ItemString As String, ByVal ItemData As Integer)
            Me.ItemString = ItemString
            Me.ItemData = ItemData
        End Sub

        Public Overrides Function ToString() As String
            Return ItemString
        End Function
    End Class

End Namespace
