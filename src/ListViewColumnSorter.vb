''' <summary>
''' Orders ListView items ascending by the text of subitem SortColumn (0, the default, is the item's
''' own text) using String.Compare; there is no descending mode.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    ' Column whose text orders the items.
    Public Property SortColumn As Integer = 0

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim itemX As ListViewItem = CType(x, ListViewItem)
        Dim itemY As ListViewItem = CType(y, ListViewItem)

        Return String.Compare(itemX.SubItems(SortColumn).Text, itemY.SubItems(SortColumn).Text)
    End Function

End Class
