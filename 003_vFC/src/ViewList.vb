''' <summary>
''' The list of the views (questions, statistics, full statistics, profiles).
''' </summary>
Public Class ViewList : Inherits ListView
    ''' <summary>
    ''' A clicked list takes the keys. Mono's ListView doesn't take the focus back on a click once
    ''' another window has had it.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If Not Focused Then Focus()
        MyBase.OnMouseDown(e)
    End Sub
End Class
