Imports Microsoft.Win32

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VB6's unchecked state, as the Q&A editor's case box reads it.
    ''' </summary>
    Private Const vbUnchecked As CheckState = CheckState.Unchecked

    ''' <summary>
    ''' The program's product version, as .NET gives it: Mono's Control.ProductVersion reads an
    ''' attribute that compilers don't emit and always gives "1.0.0.0".
    ''' </summary>
    Public Shadows ReadOnly Property ProductVersion As String
        Get
            Return FileVersionInfo.GetVersionInfo(GetType(main).Assembly.Location).ProductVersion
        End Get
    End Property

    ''' <summary>
    ''' user32's HideCaret; Control_HideCaret passes the null window.
    ''' Mono has no user32: the call throws and Control_HideCaret logs it.
    ''' </summary>
    Private Declare Function HideCaret Lib "user32" (ByVal hWnd As IntPtr) As Boolean

    Private _currentViewPanel As ViewButton
    ''' <summary>
    ''' The view on show. Setting it switches the view: ViewSwitch disengages the current one and
    ''' loads the new one.
    ''' </summary>
    Protected Friend Property CurrentViewPanel As ViewButton
        Get
            Return _currentViewPanel
        End Get
        Set(ByVal value As ViewButton)
            ViewSwitch(value)
            _currentViewPanel = value
        End Set
    End Property

    ''' <summary>
    ''' Puts the window where Save_Settings left it ("x, y" under Location), and with loadSize at
    ''' its saved size.
    ''' </summary>
    Protected Friend Sub Load_Loc_Siz(ByVal loadSize As Boolean)
        Dim Loc As Object = Registry.GetValue(RegSTR, "Location", Nothing)
        Dim Siz As Object = Registry.GetValue(RegSTR, "Size", Nothing)
        If Loc IsNot Nothing Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(CInt(Loc.Split(","c)(0)), CInt(Loc.Split(","c)(1)))
        End If
        If loadSize AndAlso Siz IsNot Nothing Then Me.Size = New Size(CInt(Siz.Split(","c)(0)), CInt(Siz.Split(","c)(1)))
    End Sub

    ''' <summary>
    ''' Enter in a search box searches, as its magnifier does; Enter in the quiz's answer box
    ''' answers, as the answer button does.
    ''' </summary>
    Private Sub Control_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Dim Click As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        If TypeOf sender.Parent Is Search Then
            Control_MouseClick(DirectCast(sender.Parent, Search).magn, Click)
        ElseIf sender Is TS_AnswTX Then
            Control_MouseClick(TS_AnswBT, Click)
        End If
    End Sub

End Class
