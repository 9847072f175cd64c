Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Namespace Pelronor.Controls
Public Class HoverImage
    Inherits PictureBox
    Private Const WM_SETCURSOR As Integer = 32
    Private Const IDC_HAND As Long = 32649

    ''' <summary>
    ''' A public field rather than a property, so it does not appear in the designer's property
    ''' grid.
    ''' </summary>
    Public ShowLink As Boolean = True

    <DllImport("user32.dll")> _
    Private Shared Function LoadCursor(instance As Integer, nCursorNum As Integer) As Integer
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function SetCursor(nCursorNum As Integer) As Integer
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)

        Try
            If m.Msg = WM_SETCURSOR Then
                If ShowLink Then
                    SetCursor(LoadCursor(0, IDC_HAND))
                Else
                    MyBase.WndProc(m)
                End If
            Else
                MyBase.WndProc(m)
            End If
        Catch ex As Exception When m.Msg = WM_SETCURSOR AndAlso ShowLink
            ' A failure to set the hand cursor is written to the console, and the message falls back to default
            ' handling, so the control's own cursor is shown.
            Console.WriteLine(ex.ToString())
            MyBase.WndProc(m)
        End Try

    End Sub

End Class
End Namespace
