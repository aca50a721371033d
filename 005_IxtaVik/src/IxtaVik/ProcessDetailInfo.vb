' Holds the progress fields the dialog reads from each report's UserState.
Namespace IxtaVik
Public Class ProcessDetailInfo
    Public CurrentProcessInfo As String
    Public OverAllProcessInfo As String
    Public IsCancelButtonEnabled As Boolean
    Public OverAllCount As Long
End Class
End Namespace
