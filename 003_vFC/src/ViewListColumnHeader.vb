''' <summary>
''' A column of a ViewList: DefaultSortOrder is the order of its first sort (Control_ListViewColumnClick).
''' </summary>
Public Class ViewListColumnHeader : Inherits ColumnHeader
    Public Property DefaultSortOrder As SortOrder = SortOrder.Ascending
End Class
