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
End Module
