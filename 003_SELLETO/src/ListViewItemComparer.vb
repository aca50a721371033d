Option Strict Off
Option Explicit On
''' <summary>
''' Sorts list view items by the text of one column, as the wizards' ColumnClick handlers set it
''' on ListViewItemSorter: New ListViewItemComparer(column, order).
''' </summary>
Public Class ListViewItemComparer
    Implements System.Collections.IComparer

    Private mColumn As Integer
    Private mOrder As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        mColumn = column
        mOrder = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim intResult As Integer
        intResult = String.Compare(ColumnText(CType(x, ListViewItem)), ColumnText(CType(y, ListViewItem)), StringComparison.CurrentCultureIgnoreCase)
        If mOrder = SortOrder.Descending Then intResult = -intResult
        Return intResult
    End Function

    ''' <summary>
    ''' An item with fewer sub-items than the column counts as empty there.
    ''' </summary>
    Private Function ColumnText(ByVal objItem As ListViewItem) As String
        If mColumn < objItem.SubItems.Count Then Return objItem.SubItems(mColumn).Text
        Return String.Empty
    End Function
End Class
