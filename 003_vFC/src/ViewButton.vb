''' <summary>
''' A button of the view column: vFC_Pulse fills it with BackgroundColor, then it shows FullImage
''' and its Text, or SnappedImage alone while its ViewPanelOwner is snapped. While Hover is on, the
''' pointer over it lightens it.
''' </summary>
Public Class ViewButton : Inherits vFC_Pulse
    Public Property FullImage As Image
    Public Property SnappedImage As Image
    Public Property ViewPanelOwner As ViewPanel
    Public Property Hover As Boolean = True
    Private pointerIn As Boolean

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim snap As Boolean = ViewPanelOwner IsNot Nothing AndAlso ViewPanelOwner.Snapped
        Dim img As Image = If(snap, SnappedImage, FullImage)
        If img IsNot Nothing Then e.Graphics.DrawImage(img, 0, (Height - img.Height) \ 2, img.Width, img.Height)
        If Not snap Then
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(48, 0, Width - 48, Height), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.NoPrefix)
        End If
        If Hover AndAlso pointerIn Then
            Using light As New SolidBrush(Color.FromArgb(40, Color.White))
                e.Graphics.FillRectangle(light, ClientRectangle)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        pointerIn = True : Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        pointerIn = False : Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub
End Class
