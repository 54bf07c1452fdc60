''' <summary>
''' Orders ListView items by the text of one sub-item, as set up by ssControls.SortListView.
''' Sub-item 0 is the item's own text; a row with fewer sub-items counts as "".
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Private ReadOnly mintColumn As Integer
    Private ReadOnly meOrder As SortOrder

    Public Sub New(ByVal intColumn As Integer, ByVal eOrder As SortOrder)
        mintColumn = intColumn
        meOrder = eOrder
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim intResult As Integer = String.Compare(ColumnText(CType(x, ListViewItem)), ColumnText(CType(y, ListViewItem)))
        If meOrder = SortOrder.Descending Then
            intResult = -intResult
        End If
        Return intResult
    End Function

    Private Function ColumnText(ByVal lvi As ListViewItem) As String
        If mintColumn < lvi.SubItems.Count Then
            Return lvi.SubItems(mintColumn).Text
        End If
        Return ""
    End Function
End Class
