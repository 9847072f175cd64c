''' <summary>
''' A label button that cycles through a four-image array on a 75 ms timer. Hovering steps it
''' forward from index 0 to 3, and leaving steps it back from 3 to 0. A left press shows
''' Press_Image, and the release shows frame 0 or frame 3 depending on Fade. Start_FadeIn and
''' Start_FadeOut only set the direction and start index and start the timer; the Tick handler does
''' the stepping and stops the timer at either end.
''' </summary>
Public Class vFC_Button : Inherits Label
    ''' <summary>
    ''' The timer runs from creation, but with fadeDirection at -1 its ticks change nothing until a
    ''' fade starts.
    ''' </summary>
    Private WithEvents fadeTimer As New System.Windows.Forms.Timer With {.Interval = 75, .Enabled = True}
    ''' <summary>
    ''' Holds -1 while idle, 0 while fading in (index rising) and 1 while fading out (index
    ''' falling).
    ''' </summary>
    Private fadeDirection As Integer = -1
    Private fadeIteration As Integer = 0

    Private _fadeImage() As Image
    Private Property fadeImage As Image()
        Get
            Return _fadeImage
        End Get
        Set(ByVal value As Image())
            _fadeImage = value
        End Set
    End Property

    Private fadeAfterClick As Boolean = False
    Public Property Fade As Boolean
        Get
            Return fadeAfterClick
        End Get
        Set(ByVal value As Boolean)
            fadeAfterClick = value
        End Set
    End Property


    Private Property IMG_Press As Image = Nothing
    Public Property Press_Image As Image
        Get
            Return IMG_Press
        End Get
        Set(ByVal value As Image)
            IMG_Press = value
        End Set
    End Property

    ''' <summary>
    ''' OnMouseUp reads indices 0 and 3 when an array is set, so a set array must hold at least four
    ''' images.
    ''' </summary>
    Public ReadOnly Property GetFadeImages(ByVal index) As Image
        Get
            Return fadeImage(index)
        End Get
    End Property

    Public WriteOnly Property SetFadeImages As Image()
        Set(value As Image())
            Try
                fadeImage = value
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End Set
    End Property

    Private Sub fadeTimer_Elapsed(ByVal sender As Object, ByVal e As EventArgs) Handles fadeTimer.Tick
        If fadeImage IsNot Nothing Then
            If fadeIteration >= 0 And fadeIteration <= 3 Then
                If fadeImage.Count >= fadeIteration Then
                    ' A fade in takes four ticks: it shows 0, 1, 2 and 3, then stops on the tick
                    ' that shows 3, about 300 ms in all. A failed image lookup is logged, and the
                    ' index still advances.
                    If fadeDirection = 0 Then
                        Try
                            Me.Image = fadeImage(fadeIteration)
                        Catch ex As Exception
                            Console.WriteLine("FadeTimer -> fadeDirection: 0 -> fadeIteration: " & fadeIteration & " > " & ex.ToString)
                        End Try
                        If fadeIteration >= 3 Then
                            fadeTimer.Stop()
                        Else
                            fadeIteration += 1
                        End If
                    ElseIf fadeDirection = 1 Then
                        Try
                            Me.Image = fadeImage(fadeIteration)
                        Catch ex As Exception
                            Console.WriteLine("FadeTimer -> fadeDirection: 1 -> fadeIteration: " & fadeIteration & " > " & ex.ToString)
                        End Try
                        ' A fade out runs the mirror sequence: it shows 3, 2, 1 and 0, then stops
                        ' after showing 0.
                        If fadeIteration <= 0 Then
                            fadeTimer.Stop()
                        Else
                            fadeIteration -= 1
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseHover(ByVal e As EventArgs)
        Start_FadeIn()
        MyBase.OnMouseHover(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        Start_FadeOut()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If IMG_Press IsNot Nothing Then
                ' With no press image set, the current frame stays visible during the press.
                Me.Image = IMG_Press
            End If
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso fadeImage IsNot Nothing Then
            ' Fade True returns to the first, faded-out frame after a click; otherwise the last,
            ' fully hovered frame stays.
            If Fade Then
                Me.Image = GetFadeImages(0)
            Else
                Me.Image = GetFadeImages(3)
            End If
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing the timer with the control stops ticks from touching a disposed label.
        If disposing Then fadeTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Public Sub Start_FadeIn()
        Try
            fadeDirection = 0
            ' Restarting always resets the index, so hovering in the middle of a fade out jumps
            ' back to frame 0 instead of resuming from the current frame.
            fadeIteration = 0
            fadeTimer.Start()
        Catch ex As Exception
            Console.WriteLine("Start_FadeIn > " & ex.ToString)
        End Try
    End Sub
    Public Sub Start_FadeOut()
        Try
            fadeDirection = 1
            fadeIteration = 3
            fadeTimer.Start()
        Catch ex As Exception
            Console.WriteLine("Start_FadeOut > " & ex.ToString)
        End Try
    End Sub
End Class
