''' <summary>
''' Sorts ListView rows by one column in the given order: numbers by value, other text
''' alphabetically.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Private ReadOnly column As Integer
    Private ReadOnly order As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        Me.column = column
        Me.order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As String = CellText(x), b As String = CellText(y)
        Dim na, nb As Double, result As Integer
        ' Rows compare by number only when both cells parse as Double in the current culture. For
        ' example, "10" against "9" gives 10 after 9, but "10" against "n/a" falls back to
        ' case-insensitive text order.
        If Double.TryParse(a, na) AndAlso Double.TryParse(b, nb) Then
            result = na.CompareTo(nb)
        Else
            result = String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
        End If
        ' Descending order negates the ascending result.
        Return If(order = SortOrder.Descending, -result, result)
    End Function

    Private Function CellText(ByVal item As Object) As String
        Dim row As ListViewItem = DirectCast(item, ListViewItem)
        ' A row with fewer subitems than the column reads as empty text, so it sorts before any
        ' non-empty cell in ascending order.
        Return If(column < row.SubItems.Count, row.SubItems(column).Text, "")
    End Function
End Class
