' Implements a label-like control that draws its own text with an adjustable alpha and fades that
' alpha up on mouse hover and down on mouse leave or when the control is disabled. A 50 ms timer
' drives the fade; the Begin methods set the shared FadeMode, reset or preset a per-direction tick
' counter, start the timer and run one tick at once. Each tick first counts down a wait delay,
' then steps TextOpacity by a fixed amount until the minimum or maximum bound would be crossed,
' and then stops the timer. Painting reads the current opacity and ForeColor, and can shorten the
' text with an ellipsis to fit the width. Left mouse press and release swap between the active and
' normal text colours, and an optional link mode shows the hand cursor.
Namespace Pelronor.Controls
Public Class TextFadeLabel

    Inherits System.Windows.Forms.Control


    Public Enum FadeModeType
        FadeEnter
        FadeExit
    End Enum
    Private FadeTimer As New Timer
    ''' <summary>
    ''' Ticks counted so far toward the enter delay; reset to 0 when a fade finishes or restarts, so
    ''' a later fade waits the full delay again.
    ''' </summary>
    Private TrackFadeWaitEnter As Integer = 0
    ''' <summary>
    ''' Same tick counter for the exit delay, kept separate so switching direction does not reuse
    ''' the other direction's progress.
    ''' </summary>
    Private TrackFadeWaitExit As Integer = 0
    Private TempForeColor As New Color()

    Private Declare Function LoadCursor Lib "user32.dll" (ByVal instance As Integer, _
    ByVal nCursorNum As Integer) As Integer
    Private Declare Function SetCursor Lib "user32.dll" (ByVal nCursorNum As Integer) As Integer

    ''' <summary>
    ''' Windows message sent when the cursor must be set; WndProc intercepts it for link mode.
    ''' </summary>
    Const WM_SETCURSOR As Integer = &H20
    Const IDC_Default As Long = 0&
    ''' <summary>
    ''' Win32 identifier of the system hand cursor, passed to LoadCursor with a zero instance.
    ''' </summary>
    Const IDC_HAND As Long = 32649&

    Private Link As Boolean = False

    Public Property ShowLink() As Boolean
        Get
            Return Link
        End Get
        Set(ByVal value As Boolean)
            Link = value
        End Set
    End Property

    Private _EnableAutoFadeEffect As Boolean = True
    Public Property EnableAutoFadeEffect As Boolean
        Get
            Return _EnableAutoFadeEffect
        End Get
        Set(value As Boolean)
            _EnableAutoFadeEffect = value
        End Set
    End Property

    Private toDir As FadeModeType = FadeModeType.FadeEnter
    Public Property FadeMode() As FadeModeType
        Get
            Return toDir
        End Get
        Set(ByVal value As FadeModeType)
            toDir = value
        End Set
    End Property

    Private tOpac As Integer = 255
    Public Property TextOpacity() As Integer
        Get
            If tOpac > 255 Then
                Return 255
            Else
                Return tOpac
            End If
        End Get
        Set(ByVal value As Integer)
            ' Values above 255 are stored as 255, and the control repaints so the new alpha shows
            ' at once.
            If value <= 255 Then
                tOpac = value
            Else
                tOpac = 255
            End If
            Refresh()
        End Set
    End Property

    Private toMin As Integer = 55
    Public Property MinimumTextOpacity() As Integer
        Get
            Return toMin
        End Get
        Set(ByVal value As Integer)
            ' The new minimum is silently ignored unless it is within 0..255 and strictly below
            ' the current maximum, so min < max holds after any accepted change.
            If (value >= 0) And (value <= 255) Then
                If value < toMax Then
                    toMin = value
                    Refresh()
                End If
            End If
        End Set
    End Property

    Private toMax As Integer = 255
    Public Property MaximumTextOpacity() As Integer
        Get
            Return toMax
        End Get
        Set(ByVal value As Integer)
            ' Accepted only if at most 255 and not below the current minimum; otherwise the old
            ' maximum stays unchanged.
            If value <= 255 Then
                If value >= toMin Then
                    toMax = value
                    Refresh()
                End If
            End If
        End Set
    End Property

    Private fadeIncrement As Integer = 50
    Private _TextOpacityIncrement As Integer
    Public Property TextOpacityIncrement() As Integer
        Get
            Return _TextOpacityIncrement
        End Get
        Set(ByVal value As Integer)
            _TextOpacityIncrement = value
        End Set
    End Property


    Private fadeWaitEnter As Double = 1.5

    Public Property FadeTimerWaitEnter() As Double
        Get
            Return fadeWaitEnter
        End Get
        Set(ByVal value As Double)
            ' The plain setter stores only 70% of the given seconds, e.g. 2.0 becomes 1.4; use the
            ' Absolute overload to store an exact value.
            fadeWaitEnter = value - (value * 0.3)
        End Set
    End Property

    ''' <summary>
    ''' With Absolute True the seconds are stored as given; with False this behaves like the plain
    ''' setter.
    ''' </summary>
    Public Property FadeTimerWaitEnter(ByVal Absolute As Boolean) As Double
        Get
            Return fadeWaitEnter
        End Get
        Set(ByVal value As Double)
            If Absolute Then
                fadeWaitEnter = value
            Else
                fadeWaitEnter = value - (value * 0.3)
            End If
        End Set
    End Property

    Private fadeWaitExit As Double = 3.0

    Public Property FadeTimerWaitExit() As Double
        Get
            Return fadeWaitExit
        End Get
        Set(ByVal value As Double)
            ' Same 70% scaling as the enter wait: 3.0 assigned here is stored as 2.1.
            fadeWaitExit = value - (value * 0.3)
        End Set
    End Property


    Public Property FadeTimerWaitExit(ByVal Absolute As Boolean) As Double
        Get
            Return fadeWaitExit
        End Get
        Set(ByVal value As Double)
            If Absolute Then
                fadeWaitExit = value
            Else
                fadeWaitExit = value - (value * 0.3)
            End If
        End Set
    End Property

    Private eclipseText As Boolean = True

    Public Property Eclipse() As Boolean
        Get
            Return eclipseText
        End Get
        Set(ByVal value As Boolean)
            ' Repaints only when the value actually changes.
            If eclipseText <> value Then
                eclipseText = value
                MyBase.Refresh()
            End If
        End Set
    End Property

    Private fadeToolTip As ToolTip = Nothing
    Public Property TextFadeToolTip() As ToolTip
        Get
            Return fadeToolTip
        End Get
        Set(ByVal value As ToolTip)
            fadeToolTip = value
            ' Registers the current text with the new tooltip; OnTextChanged keeps it in step
            ' afterwards.
            If MyBase.Text IsNot Nothing AndAlso fadeToolTip IsNot Nothing Then
                fadeToolTip.SetToolTip(Me, MyBase.Text)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Captures the base ForeColor when the control is created; later ForeColor changes do not
    ''' update it.
    ''' </summary>
    Private foreColorNormal As Color = MyBase.ForeColor

    Public Property TextColorNormal() As Color
        Get
            Return foreColorNormal
        End Get
        Set(ByVal value As Color)
            foreColorNormal = value
        End Set
    End Property

    Private foreColorActive As Color = MyBase.ForeColor
    Public Property TextColorActive() As Color
        Get
            Return foreColorActive
        End Get
        Set(ByVal value As Color)
            ' An empty colour derives the active colour as 80% of each channel of the normal
            ' colour, e.g. R 200 becomes 160. If the normal colour is also empty, the active
            ' colour keeps its previous value.
            If value = Color.Empty Then

                If foreColorNormal <> Color.Empty Then
                    'not empty, good to adjust an appropriate color
                    'the value is empty, so we need to use ours to do a +/-
                    Dim tmpActive() As Integer = {foreColorNormal.R * 0.8, foreColorNormal.G * 0.8, foreColorNormal.B * 0.8}
                    foreColorActive = Color.FromArgb(tmpActive(0), tmpActive(1), tmpActive(2))
                End If
            Else
                foreColorActive = value
            End If
        End Set
    End Property


    Public Overrides Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
        End Set
    End Property

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        ' Disabling always fades the text out, even when EnableAutoFadeEffect is off.
        If Enabled = False Then
            BeginFadeExit()
        End If
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnMouseHover(ByVal e As EventArgs)
        If EnableAutoFadeEffect Then
            BeginFadeEnter()
        End If
        MyBase.OnMouseHover(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If EnableAutoFadeEffect Then
            BeginFadeExit()
        End If
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Pressing jumps straight to full opacity and the active colour; the release below
            ' restores only the colour, not the opacity.
            BeginTextEffectPress()
        End If
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            BeginTextEffectRelease()
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The brush combines the current opacity as alpha with ForeColor, so both the fade and the
        ' press colour show here.
        Using tB As SolidBrush = New SolidBrush(Color.FromArgb(tOpac, MyBase.ForeColor))
            Try
                With e.Graphics
                    Dim textStr As String = MyBase.Text
                    If textStr IsNot Nothing Then 'Unlikely that the creator formatted it as "" without setting it to Nothing, but just in case.
                        If eclipseText Then

                            Dim strSizeF As SizeF = .MeasureString(textStr, MyBase.Font)
                            Dim ellipSizeF As SizeF = .MeasureString("...", MyBase.Font)

                            ' Trimming runs only when the full text is wider than the client area.
                            If strSizeF.Width > MyBase.ClientSize.Width Then
                                While strSizeF.Width + ellipSizeF.Width > MyBase.ClientSize.Width
                                    ' If nothing fits, trimming stops at one character or fewer,
                                    ' and no ellipsis is added.
                                    If textStr.Length <= 1 Then
                                        Exit While
                                    End If
                                    ' Two characters are removed each pass. Once the trimmed text
                                    ' plus "..." fits, the ellipsis is appended, and because
                                    ' strSizeF still holds the trimmed width, the loop condition
                                    ' then fails and the loop ends.
                                    textStr = textStr.Substring(0, textStr.Length - 2)
                                    strSizeF = .MeasureString(textStr, MyBase.Font)
                                    If strSizeF.Width + ellipSizeF.Width <= MyBase.ClientSize.Width Then
                                        textStr = textStr + "..."
                                    End If
                                End While
                            End If
                        End If
                        ' Text is drawn at the client area's top-left corner without wrapping or
                        ' alignment.
                        .DrawString(textStr, _
                                    MyBase.Font, _
                                    tB, _
                                    New PointF(MyBase.ClientRectangle.Left, _
                                               MyBase.ClientRectangle.Top))
                    End If
                End With
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
            End Try
        End Using
        MyBase.OnPaint(e)
    End Sub


    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        Try
            ' Repaint so the new text, and any re-computed ellipsis, appear.
            MyBase.Refresh()
            If fadeToolTip IsNot Nothing Then
                fadeToolTip.SetToolTip(Me, MyBase.Text)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            If m.Msg = WM_SETCURSOR Then
                ' In link mode the message is not passed to the base class, so the default cursor
                ' does not overwrite the hand cursor.
                If Link Then
                    SetCursor(LoadCursor(0, IDC_HAND))
                Else
                    MyBase.WndProc(m)
                End If
            Else
                MyBase.WndProc(m)
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        End Try
    End Sub

    Public Sub New()
        MyBase.New()
        Try
            Dim mSize As New Size()
            ' Minimum width of 40 keeps room for at least some text plus the ellipsis; height is
            ' not constrained.
            mSize.Width = 40
            mSize.Height = 0
            MyBase.MinimumSize = mSize

            ' Double buffering with all painting in WM_PAINT avoids flicker while the timer
            ' repaints every step, and ResizeRedraw re-runs the ellipsis fitting on resize.
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)

            With FadeTimer
                ' The 50 ms interval matches the divisor used to turn wait seconds into tick
                ' counts in FadeTimer_Tick and in the Begin methods.
                .Interval = 50
                AddHandler .Tick, AddressOf FadeTimer_Tick
            End With
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    Public Sub BeginFadeEnter()
        BeginFadeEnter(False)
    End Sub
    Public Sub BeginFadeEnter(ByVal immediate As Boolean)
        Try
            MyClass.FadeMode = FadeModeType.FadeEnter
            If immediate Then
                ' Immediate presets the counter to the threshold so opacity starts stepping on the
                ' very next tick instead of after the delay.
                TrackFadeWaitEnter = fadeWaitEnter * 1000 / 50
            Else
                TrackFadeWaitEnter = 0
            End If
            ' Starting the timer then calling the tick directly makes the first count or step
            ' happen now rather than 50 ms later. Because FadeMode is shared, this reverses any
            ' exit fade in progress.
            FadeTimer.Start()
            FadeTimer_Tick(Nothing, Nothing)
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString)
        End Try
    End Sub

    Public Sub BeginFadeExit()
        BeginFadeExit(False)
    End Sub
    Public Sub BeginFadeExit(ByVal immediate As Boolean)
        Try
            MyClass.FadeMode = FadeModeType.FadeExit
            If immediate Then
                ' Mirror of the enter case: immediate skips the exit delay.
                TrackFadeWaitExit = fadeWaitExit * 1000 / 50
            Else
                TrackFadeWaitExit = 0
            End If
            FadeTimer.Start()
            FadeTimer_Tick(Nothing, Nothing)
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString)
        End Try
    End Sub

    Public Sub BeginTextEffectPress()
        Try
            ' Goes through the TextOpacity property so the control repaints with full alpha.
            TextOpacity = MaximumTextOpacity
            MyBase.ForeColor = foreColorActive
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub
    Public Sub BeginTextEffectRelease()
        Try
            MyBase.ForeColor = foreColorNormal
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Each call either advances the wait counter for the current FadeMode or moves opacity by
    ''' fadeIncrement (50). The step is applied only if it stays within the bounds; otherwise the
    ''' counter resets and the timer stops.
    ''' </summary>
    Protected Overridable Sub FadeTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With Me
                Select Case .FadeMode
                    Case FadeModeType.FadeEnter
                        ' The wait is counted in 50 ms ticks and must reach seconds * 1000 / 50
                        ' before stepping starts, so 1.5 s waits 30 ticks. This divisor
                        ' has to stay in step with the timer interval.
                        If TrackFadeWaitEnter >= fadeWaitEnter * 1000 / 50 Then
                            Dim tmpTextOpacity As Integer = .TextOpacity + fadeIncrement
                            ' Example with the defaults 55..255: 55, 105, 155, 205, 255, then 305
                            ' is rejected and the timer stops. With a maximum of 230 the fade
                            ' stops at 205, because 255 would overshoot.
                            If tmpTextOpacity < (.MaximumTextOpacity + 1) Then
                                .TextOpacity = tmpTextOpacity
                            Else
                                TrackFadeWaitEnter = 0
                                FadeTimer.Stop()
                            End If
                        Else
                            TrackFadeWaitEnter += 1
                        End If

                    Case FadeModeType.FadeExit
                        If TrackFadeWaitExit >= fadeWaitExit * 1000 / 50 Then
                            Dim tmpTextOpacity = .TextOpacity - fadeIncrement
                            ' Example from 255 with minimum 55: 205, 155, 105, 55, then 5 is
                            ' rejected and the timer stops. The exit wait of 3.0 s means 60 ticks
                            ' before the first step.
                            If tmpTextOpacity > (.MinimumTextOpacity - 1) Then
                                .TextOpacity = tmpTextOpacity
                            Else
                                TrackFadeWaitExit = 0
                                FadeTimer.Stop()
                            End If
                        Else
                            TrackFadeWaitExit += 1
                        End If
                End Select
            End With
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        End Try
    End Sub

End Class
End Namespace
