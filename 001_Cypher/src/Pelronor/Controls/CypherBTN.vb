' Turns a Label into an image button whose picture follows the mouse. With BackIMG True, BaseIMG
' stays as the BackgroundImage and the current state image (normal, hover or pressed) is drawn
' over it as the foreground Image. With BackIMG False, the state image itself becomes the
' BackgroundImage. Setting NormIMG, BaseIMG or BackIMG redraws at once through ApplyNormIMG.
' HoveIMG and PresIMG take effect only from the mouse overrides, which swap them in and return to
' NormIMG on click or leave.
Imports System
Imports System.Drawing
Imports System.Windows.Forms


Namespace Pelronor.Controls
Public Class CypherBTN
    Inherits System.Windows.Forms.Label

#Region " Properties "

    Private _NormIMG As Image = Nothing
    Public Property NormIMG As Image
        Get
            Return _NormIMG
        End Get
        Set(value As Image)
            _NormIMG = value
            ApplyNormIMG()
        End Set
    End Property

    ''' <summary>
    ''' Shown only from OnMouseHover, so setting it changes nothing on screen until then; Nothing
    ''' turns hover swapping off.
    ''' </summary>
    Private _HoveIMG As Image = Nothing
    Public Property HoveIMG As Image
        Get
            Return _HoveIMG
        End Get
        Set(value As Image)
            _HoveIMG = value
        End Set
    End Property

    ''' <summary>
    ''' Used by OnMouseDown; when Nothing, press, click and double-click all leave the picture as it
    ''' is.
    ''' </summary>
    Private _PresIMG As Image = Nothing
    Public Property PresIMG As Image
        Get
            Return _PresIMG
        End Get
        Set(value As Image)
            _PresIMG = value
        End Set
    End Property

    Private _BaseIMG As Image = Nothing
    Public Property BaseIMG() As Image
        Get
            Return _BaseIMG
        End Get
        Set(ByVal value As Image)
            _BaseIMG = value
            ApplyNormIMG()
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True, so in this mode nothing is drawn until BaseIMG is set.
    ''' </summary>
    Private _BackIMG As Boolean = True
    Public Property BackIMG As Boolean
        Get
            Return _BackIMG
        End Get
        Set(value As Boolean)
            _BackIMG = value
            ApplyNormIMG()
        End Set
    End Property

    ''' <summary>
    ''' When False, right-button presses and clicks return before the base handler, so their mouse
    ''' events are not raised either.
    ''' </summary>
    Private _Allow_RightClick As Boolean = False
    Public Property Allow_RightClick As Boolean
        Get
            Return _Allow_RightClick
        End Get
        Set(value As Boolean)
            _Allow_RightClick = value
        End Set
    End Property

#End Region

#Region " Initialization "
    ''' <summary>
    ''' Runs before any property can be set, so BackIMG is still True and BaseIMG still Nothing. The
    ''' early Return then leaves BackColor and Size at the Label defaults, and later drawing goes
    ''' through ApplyNormIMG, which does not resize.
    ''' </summary>
    Public Sub New()

        Try

            With Me

                If BackIMG Then

                    If BaseIMG IsNot Nothing Then
                        .BackgroundImage = BaseIMG
                    Else
                        Return
                    End If

                    If Not NormIMG Is Nothing Then .Image = NormIMG

                Else

                    If NormIMG Is Nothing Then
                        Return
                    Else
                        .BackgroundImage = NormIMG
                    End If

                End If

                .BackColor = Color.Transparent
                ' Size comes from whichever image was placed as the background; for example, a
                ' 120x40 BaseIMG gives a 120x40 control.
                .Size = .BackgroundImage.Size

            End With

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the NormIMG, BaseIMG and BackIMG setters. In background mode it waits for BaseIMG,
    ''' so setting NormIMG first and BaseIMG second still ends with both shown.
    ''' </summary>
    Private Sub ApplyNormIMG()
        If BackIMG Then
            If BaseIMG Is Nothing Then Return
            Me.BackgroundImage = BaseIMG
            If NormIMG IsNot Nothing Then Me.Image = NormIMG
        ElseIf NormIMG IsNot Nothing Then
            Me.BackgroundImage = NormIMG
        End If
    End Sub
#End Region

#Region " Routine "
    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)

        Try
            With Me

                ' Hover fires once the pointer rests on the control. BaseIMG is assigned again so
                ' the background stays the base picture while the hover image goes on top.
                If HoveIMG IsNot Nothing Then
                    If BackIMG Then
                        .BackgroundImage = BaseIMG
                        .Image = HoveIMG
                    Else
                        .BackgroundImage = HoveIMG
                    End If
                End If

            End With

        Catch ex As Exception
        End Try
        MyBase.OnMouseHover(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Right And Allow_RightClick = False Then Return

        Try
            With Me
                If PresIMG IsNot Nothing Then
                    If BackIMG Then
                        .BackgroundImage = BaseIMG
                        .Image = PresIMG
                    Else
                        .BackgroundImage = PresIMG
                    End If
                End If

            End With

        Catch ex As Exception
        End Try
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right And Allow_RightClick = False Then Return

        Try
            With Me
                ' The reset to NormIMG depends on PresIMG, not HoveIMG. A button given only a
                ' hover image keeps showing it after a click until the mouse leaves.
                If PresIMG IsNot Nothing Then
                    If BackIMG Then
                        .BackgroundImage = BaseIMG
                        .Image = NormIMG
                    Else
                        .BackgroundImage = NormIMG
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
        MyBase.OnMouseClick(e)
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right And Allow_RightClick = False Then Return

        Try
            With Me
                If PresIMG IsNot Nothing Then
                    If BackIMG Then
                        .BackgroundImage = BaseIMG
                        .Image = NormIMG
                    Else
                        .BackgroundImage = NormIMG
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
        MyBase.OnMouseDoubleClick(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)

        Try
            With Me
                ' Either a hover or a press image may have replaced the normal one, so leaving
                ' restores NormIMG when either exists.
                If PresIMG IsNot Nothing OrElse HoveIMG IsNot Nothing Then
                    If BackIMG Then
                        .BackgroundImage = BaseIMG
                        .Image = NormIMG
                    Else
                        .BackgroundImage = NormIMG
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
        MyBase.OnMouseLeave(e)
    End Sub

#End Region

End Class
End Namespace
