' A control that fills its whole client area with a solid brush of BackgroundColor. Setting that
' colour disposes the old brush, builds a new one and repaints at once.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Threading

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
            ' Until BackgroundColor is set, OnPaint fills with the default, empty colour.
            If drawBrush IsNot Nothing Then drawBrush.Dispose()
            drawBrush = New SolidBrush(Background)
            ' Refresh repaints immediately rather than waiting for the next paint message.
            Me.Refresh()
        End Set
    End Property

    Private drawBrush As New SolidBrush(Color.Empty)
    Private fadeTimer As New System.Windows.Forms.Timer

    Public Sub New()
        MyBase.New()
        ' With AllPaintingInWmPaint and double buffering, the single fill in OnPaint draws the
        ' whole surface without a separate background pass.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.FillRectangle(drawBrush, Me.ClientRectangle)
        MyBase.OnPaint(e)
    End Sub
End Class
