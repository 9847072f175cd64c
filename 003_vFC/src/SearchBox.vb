' A TextBox that draws a grey outline over itself after every native paint, shows watermark text
' in grey italic, and places a small coloured strip on its left edge.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class SearchBox : Inherits System.Windows.Forms.TextBox
    Private BorderPen As Pen = New Pen(Color.Gainsboro, 2)
    Private MarginControl As New Control

    Private _Watermark As String
    Public Property Watermark As String
        Get
            Return _Watermark
        End Get
        Set(ByVal value As String)
            ' The text is replaced only while it is empty or still shows the old watermark, so
            ' typed text survives a watermark change.
            If String.IsNullOrEmpty(Me.Text) OrElse Me.Text = _Watermark Then Me.Text = value
            _Watermark = value
        End Set
    End Property

    Private _SB_Margin As Integer = 5
    Public Property SB_Margin As Integer
        Get
            Return _SB_Margin
        End Get
        Set(ByVal value As Integer)
            _SB_Margin = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        ' Clips the control to a 173x18 area (17*10+3) starting at (1,1).
        Me.Region = New Region(New Rectangle(New Point(1, 1), New Size(17 * 10 + 3, 18)))

        ' The strip is sized once, here; setting SB_Margin later does not resize it.
        MarginControl.Height = Me.Height
        MarginControl.Width = SB_Margin
        MarginControl.BackColor = Color.Gold
        MarginControl.Location = New Point(1, 0)
        Me.Controls.Add(MarginControl)

        ' The watermark is still Nothing at this point, so the box starts with no text until
        ' Watermark is set.
        Me.Text = Watermark
        Me.Font = New Font("Arial", 8.25, FontStyle.Italic, GraphicsUnit.Point)
        Me.ForeColor = Color.DimGray
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Using outlinePen As New Pen(Color.DimGray, 2)
            e.Graphics.DrawRectangle(outlinePen, New Rectangle(New Point(1, 1),
                                                               New Size(172, 17)))
        End Using
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' &HF is WM_PAINT. The native edit control paints without calling OnPaint, so the outline
        ' is drawn again on a fresh Graphics after the base handling.
        If m.Msg = &HF Then
            Using g As Graphics = Me.CreateGraphics()
                OnPaint(New PaintEventArgs(g, Me.ClientRectangle))
            End Using
        End If
    End Sub
End Class
