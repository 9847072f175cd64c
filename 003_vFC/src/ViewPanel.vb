''' <summary>
''' The view column at the window's left: 145 wide, or 48 when snapped. A double click on its free
''' area snaps or unsnaps it; its ViewButtons then draw their snapped or full image.
''' </summary>
Public Class ViewPanel : Inherits Panel
    Private _snapped As Boolean
    Public Property Snapped As Boolean
        Get
            Return _snapped
        End Get
        Set(ByVal value As Boolean)
            _snapped = value
            Me.Width = If(value, 48, 145)
            Me.Invalidate(True)
        End Set
    End Property

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        Snapped = Not Snapped
        MyBase.OnMouseDoubleClick(e)
    End Sub
End Class
