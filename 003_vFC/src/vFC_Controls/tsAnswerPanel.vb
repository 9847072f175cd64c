' A panel that draws four translucent shadow lines from the eight points in borderEdges, then
' fills its interior WhiteSmoke. The points are rebuilt by TrySetBorder on each resize, and also
' on the first paint if they are still unset. TrySetBorder must fill at least eight points, or the
' paint fails and the error is logged.
Imports System.Windows.Forms
Imports System.Drawing

Namespace vFC_Controls
Partial Public Class tsAnswerPanel : Inherits System.Windows.Forms.Panel
    ''' <summary>
    ''' The override keeps the colour in BgColor, and the getter returns that field.
    ''' </summary>
    Private BgColor As Color = MyBase.BackColor
    Public Overrides Property BackColor As System.Drawing.Color
        Get
            Return BgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            BgColor = value
        End Set
    End Property

    ''' <summary>
    ''' Alpha 45 black gives a faint, translucent shadow.
    ''' </summary>
    Protected Friend shadowBrush As New SolidBrush(Color.FromArgb(45, Color.Black))
    Protected Friend shadowPen As New Pen(shadowBrush)

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.ResizeRedraw Or
                    ControlStyles.OptimizedDoubleBuffer Or
                    ControlStyles.UserPaint,
                    True)
    End Sub

    Private borderEdges As Point()
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            If borderEdges Is Nothing Then TrySetBorder()

            '-Draw Shadows
            With e.Graphics
                .DrawLine(shadowPen, borderEdges(0), borderEdges(1))
                .DrawLine(shadowPen, borderEdges(2), borderEdges(3))
                .DrawLine(shadowPen, borderEdges(4), borderEdges(5))
                .DrawLine(shadowPen, borderEdges(6), borderEdges(7))

                ' The fill is inset by 1 pixel, so only lines on the outermost pixels stay
                ' visible. The base OnPaint is not called, so Paint event handlers are not raised.
                .FillRectangle(Brushes.WhiteSmoke, New Rectangle(New Point(1, 1), New Size(
                    Me.ClientSize.Width - 2, Me.ClientSize.Height - 2)))
            End With
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Protected Overrides Sub OnResize(eventargs As System.EventArgs)
        ' The edges are recomputed before the base resize handling; ResizeRedraw then repaints the
        ' panel with the new points.
        TrySetBorder()
        MyBase.OnResize(eventargs)
    End Sub

End Class
End Namespace
