Imports System.Runtime.CompilerServices
Imports vFC.My.Resources
Module ListViewExtensionsBeta
    ''' <summary>
    ''' Returns False only when lv is Nothing; otherwise clears the selection and returns True.
    ''' </summary>
    Public Function ClearListViewSelectedItems(ByRef lv As ListView) As Boolean
        If lv IsNot Nothing Then
            lv.SelectedItems.Clear()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Marks the sorted column's header with an arrow (up for ascending, down for descending) and
    ''' clears the others' marks.
    ''' </summary>
    <Extension()>
    Public Sub SetSortIcon(ByVal lv As ListView, ByVal column As Integer, ByVal order As SortOrder)
        For Each header As ColumnHeader In lv.Columns
            header.Text = header.Text.TrimEnd(" "c, ChrW(&H25B2), ChrW(&H25BC))
            If header.Index = column AndAlso order <> SortOrder.None Then
                header.Text &= " " & If(order = SortOrder.Ascending, ChrW(&H25B2), ChrW(&H25BC))
            End If
        Next
    End Sub
End Module
