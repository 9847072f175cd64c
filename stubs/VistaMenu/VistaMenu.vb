' Stand-in for VistaMenu.dll, the third-party component that puts images on the items of a
' classic MainMenu/ContextMenu; it isn't served by a package registry. Only the members the
' Launcher calls: the designer's constructor, ContainerControl and BeginInit/EndInit, and SetImage,
' which draws the image left of the item's text (the item becomes owner-drawn).
Public Class VistaMenu
    Inherits ComponentModel.Component
    Implements ComponentModel.ISupportInitialize

    Private ReadOnly Images As New Dictionary(Of MenuItem, Image)
    Private Const ImageSize As Integer = 16

    Public Property ContainerControl As ContainerControl

    Public Sub New()
    End Sub

    Public Sub New(ByVal Container As ComponentModel.IContainer)
        If Container IsNot Nothing Then Container.Add(Me)
    End Sub

    Public Sub SetImage(ByVal Item As MenuItem, ByVal Picture As Image)
        If Not Images.ContainsKey(Item) Then
            AddHandler Item.MeasureItem, AddressOf Item_MeasureItem
            AddHandler Item.DrawItem, AddressOf Item_DrawItem
        End If
        Images(Item) = Picture
        Item.OwnerDraw = True
    End Sub

    Public Function GetImage(ByVal Item As MenuItem) As Image
        Return If(Images.ContainsKey(Item), Images(Item), Nothing)
    End Function

    Private Sub Item_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
        Dim Item As MenuItem = sender
        Dim Size As SizeF = e.Graphics.MeasureString(Item.Text, SystemInformation.MenuFont)
        e.ItemWidth = CInt(Size.Width) + ImageSize + 12
        e.ItemHeight = Math.Max(CInt(Size.Height), ImageSize) + 4
    End Sub

    Private Sub Item_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        Dim Item As MenuItem = sender
        Dim Selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        e.Graphics.FillRectangle(If(Selected, SystemBrushes.Highlight, SystemBrushes.Menu), e.Bounds)
        If Images(Item) IsNot Nothing Then
            e.Graphics.DrawImage(Images(Item), e.Bounds.Left + 2, e.Bounds.Top + (e.Bounds.Height - ImageSize) \ 2, ImageSize, ImageSize)
        End If
        Dim TextBrush As Brush = If(Not Item.Enabled, SystemBrushes.GrayText, If(Selected, SystemBrushes.HighlightText, SystemBrushes.MenuText))
        Using Format As New StringFormat With {.LineAlignment = StringAlignment.Center, .HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show}
            e.Graphics.DrawString(Item.Text, SystemInformation.MenuFont, TextBrush, New RectangleF(e.Bounds.Left + ImageSize + 8, e.Bounds.Top, e.Bounds.Width - ImageSize - 8, e.Bounds.Height), Format)
        End Using
    End Sub

    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class
