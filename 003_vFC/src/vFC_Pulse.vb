Imports System.Windows.Forms
Imports System.Drawing
Imports System.Threading

''' <summary>
''' Fills its whole client area with BackgroundColor.
''' </summary>
Public Class vFC_Pulse : Inherits Control

    Private _Background As Color
    Private Property Background As Color
        Get
            Return _Background
        End Get
        Set(ByVal value As Color)
            _Background = value
        End Set
    End Property
    Public Property BackgroundColor As Color
        Get
            Return Background
        End Get
        Set(ByVal value As Color)
            Background = value
            ' BackgroundColor must be set before the first paint, because drawBrush stays Nothing
            ' until then and OnPaint fills with it.
            If drawBrush IsNot Nothing Then drawBrush.Dispose()
            drawBrush = New SolidBrush(Background)
            Me.Refresh()
        End Set
    End Property

    Private drawBrush As SolidBrush
    Private fadeTimer As New System.Windows.Forms.Timer

    Public Sub New()
        MyBase.New()
        ' Background erasing is skipped and drawing is buffered, so OnPaint alone paints the
        ' control.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.FillRectangle(drawBrush, Me.ClientRectangle)
        MyBase.OnPaint(e)
    End Sub
End Class
