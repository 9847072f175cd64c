' A search field built from a text box and a label used as an icon button, inside one container.
' While the box is empty and unfocused, it shows the watermark in grey italic. Focus clears the
' watermark and switches the box to the regular black font. The Searching flag chooses between the
' magnifier and close icon sets, and the mouse handlers pick hover and press images from the set
' that flag selects. Every change to the box's text, including watermark resets, is copied into
' the container's own Text.
#Region " Namespaces "
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
#End Region

Public Class Search : Inherits ContainerControl
    ''' <summary>
    ''' Changing Watermark does not repaint the box; the new text appears only at the next reset,
    ''' resize or focus loss.
    ''' </summary>
    Private WatermarkSTR As String = "Search"
    Private WatermarkFNT As New Font("Arial", 8.25, FontStyle.Italic, GraphicsUnit.Point)
    Private RegularFNT As New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point)

    Public Property Watermark As String
        Get
            Return WatermarkSTR
        End Get
        Set(ByVal value As String)
            WatermarkSTR = value
        End Set
    End Property

    Friend WithEvents srch As New System.Windows.Forms.TextBox()
    Friend WithEvents magn As New System.Windows.Forms.Label()
    Private srchClr As Color = Color.FromArgb(240, 240, 240)
    Private magnClr As Color = Color.FromArgb(245, 245, 245)
    Private searchTooltip As New ToolTip

    Private inSearch As Boolean = False
    ''' <summary>
    ''' Setting True only swaps the icon to the close image. Setting False restores the magnifier
    ''' and, when reset is left at its default True, puts the watermark back, so Searching(False) =
    ''' False keeps the typed text.
    ''' </summary>
    Public Property Searching(Optional ByVal reset As Boolean = True) As Boolean
        Get
            Return inSearch
        End Get
        Set(ByVal value As Boolean)
            inSearch = value
            Select Case inSearch
                Case True
                    With magn
                        .BackgroundImage = My.Resources.si_close_normal
                    End With
                Case False
                    If reset Then
                        With srch
                            .Font = WatermarkFNT
                            .ForeColor = Color.DimGray
                            .Text = Watermark
                        End With
                    End If
                    With magn
                        .BackgroundImage = My.Resources.magn_normal
                    End With
            End Select
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me.Controls.Add(srch)
        Me.Controls.Add(magn)

        With srch
            .BorderStyle = BorderStyle.FixedSingle
            ' Clips the 210-pixel-wide box (14*15) to a 158x17 area (17*9+5) starting at (1,1),
            ' which hides its right part and its own border edge next to the icon.
            .Region = New Region(New Rectangle(New Point(1, 1), New Size(17 * 9 + 5, 17)))
            .Location = New Point(10, 0)
            .Width = 14 * 15
            .Height = 18
            .TabStop = False
            AddHandler .GotFocus, AddressOf srch_GotFocus
            AddHandler .LostFocus, AddressOf srch_LostFocus
            AddHandler .TextChanged, AddressOf srch_TextChanged
        End With

        With magn
            .AutoSize = False
            ' The icon label and the container take the box's back colour so the icon area blends
            ' with the field.
            .BackColor = srch.BackColor
            .BackgroundImage = My.Resources.magn_normal
            .BackgroundImageLayout = ImageLayout.Center
            .Location = New Point(165, 1)
            .Size = New Size(22, 17)
            .TabStop = False
            AddHandler .MouseHover, AddressOf magn_MouseHover
            AddHandler .MouseLeave, AddressOf magn_MouseLeave
            AddHandler .MouseDown, AddressOf magn_MouseDown
            AddHandler .MouseUp, AddressOf magn_MouseUp
            searchTooltip.SetToolTip(magn, "Right-click for search options.")
            ' In front of the box, whose region Mono doesn't clip it to.
            .BringToFront()
        End With

        Me.BackColor = srch.BackColor
        Me.TabStop = False

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Using outlineBrush As New SolidBrush(srchClr), outlinePen As New Pen(outlineBrush, 1.5)
            ' The 187x18 outline (17*11) reaches x=187, the right edge of the icon label (165+22),
            ' so it frames the box and the icon together.
            e.Graphics.DrawRectangle(outlinePen,
                                     New Rectangle(New Point(0, 0),
                                        New Size(17 * 11, 18)))
        End Using
        MyBase.OnPaint(e)
    End Sub


    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' VB's comparison with Nothing also matches an empty string, so any empty box gets the
        ' watermark back on resize.
        If srch.Text = Nothing Then
            srch.Font = WatermarkFNT
            srch.ForeColor = Color.DimGray
            srch.Text = Watermark
        End If
        MyBase.OnResize(e)
    End Sub

    Protected Sub srch_GotFocus(sender As Object, e As EventArgs)
        With srch
            ' Any text equal to the watermark is treated as the placeholder and cleared, even if
            ' the user typed it.
            If .Text = Watermark Then .Text = Nothing
            .Font = RegularFNT
            .ForeColor = Color.Black
        End With
    End Sub
    Protected Sub srch_LostFocus(sender As Object, e As EventArgs)
        With srch
            If .Text = Nothing Or .Text = Watermark Then
                .Font = WatermarkFNT
                .ForeColor = Color.DimGray
                .Text = Watermark
            Else
                .Font = RegularFNT
                .ForeColor = Color.Black
            End If
        End With
    End Sub

    Protected Sub srch_TextChanged(sender As Object, e As EventArgs)
        ' Consumers reading the container's Text see the watermark string whenever the placeholder
        ' is showing.
        Me.Text = srch.Text
    End Sub

    Protected Sub magn_MouseHover(sender As Object, e As EventArgs)
        Try
            ' Only the icon label is wired to these handlers, so sender is that label; the
            ' property is set late-bound on the Object, and any failure is written to the console.
            If inSearch Then
                sender.BackgroundImage = My.Resources.si_close_hover
            Else
                sender.BackgroundImage = My.Resources.magn_hover
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    Protected Sub magn_MouseLeave(sender As Object, e As EventArgs)
        Try
            If inSearch Then
                sender.BackgroundImage = My.Resources.si_close_normal
            Else
                sender.BackgroundImage = My.Resources.magn_normal
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    Protected Sub magn_MouseDown(sender As Object, e As MouseEventArgs)
        Try
            ' Only the left button shows a pressed image; a right press leaves the icon as it is.
            If e.Button = MouseButtons.Left Then
                If inSearch Then
                    sender.BackgroundImage = My.Resources.si_close_press
                Else
                    sender.BackgroundImage = My.Resources.magn_press
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    Protected Sub magn_MouseUp(sender As Object, e As MouseEventArgs)
        Try
            If e.Button = MouseButtons.Left Then
                If inSearch Then
                    sender.BackgroundImage = My.Resources.si_close_normal
                Else
                    sender.BackgroundImage = My.Resources.magn_normal
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves search mode: the magnifier comes back and the box shows its watermark.
    ''' </summary>
    Public Sub EndSearch()
        Searching = False
    End Sub
End Class
