' A borderless panel that paints a vertical WhiteSmoke-to-Gainsboro gradient behind its content
' and a 1.5-pixel rectangle in BorderColor over it.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ViewListPanel : Inherits System.Windows.Forms.Panel
    Private DefaultBorder As Color = Color.FromArgb(240, 240, 240)

    Private _BorderColor As Color
    Public Property BorderColor As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property

    Private _GradientBackground As Boolean
    Public Property GradientBackground As Boolean
        Get
            Return _GradientBackground
        End Get
        Set(ByVal value As Boolean)
            _GradientBackground = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me.BorderColor = DefaultBorder
        Me.GradientBackground = True
        ' ResizeRedraw repaints the whole panel on resize, since the gradient spans the full
        ' client height. Double buffering avoids flicker from the two-stage paint.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.ResizeRedraw Or _
                    ControlStyles.OptimizedDoubleBuffer, _
                    True)
        Me.BorderStyle = Windows.Forms.BorderStyle.None
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' When the gradient is off, nothing paints the background at all, because the base method
        ' is not called.
        If Me.GradientBackground = True Then
            Using bBrush As New Drawing2D.LinearGradientBrush(New Point(0, 0),
                       New Point(0, Me.ClientRectangle.Height),
                       Color.WhiteSmoke,
                       Color.Gainsboro)
                ' Only the clip rectangle is filled, but the brush is anchored to the full client
                ' height, so partial repaints match the rest of the gradient.
                e.Graphics.FillRectangle(bBrush, e.ClipRectangle)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Using bPen As New Pen(Me.BorderColor, 1.5)
                ' Width-1 and Height-1 keep the right and bottom edges of the border inside the
                ' client area.
                e.Graphics.DrawRectangle(bPen, New Rectangle(New Point(0, 0), New Size(Me.ClientSize.Width - 1, Me.ClientSize.Height - 1)))
            End Using
        Catch
        End Try
        MyBase.OnPaint(e)
    End Sub

End Class
