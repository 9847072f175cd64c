Namespace vFC_Controls
Partial Public Class tsAnswerPanel
    ''' <summary>
    ''' The four edges one pixel inside the client area, corners left out: top, left, bottom, right.
    ''' </summary>
    Protected Friend Sub TrySetBorder()
        Dim W As Integer = ClientSize.Width - 1, H As Integer = ClientSize.Height - 1
        borderEdges = {New Point(1, 0), New Point(W - 1, 0), New Point(0, 1), New Point(0, H - 1),
                       New Point(1, H), New Point(W - 1, H), New Point(W, 1), New Point(W, H - 1)}
    End Sub
End Class
End Namespace
