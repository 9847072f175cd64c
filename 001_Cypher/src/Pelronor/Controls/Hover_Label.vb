' Shows a Label with the hand cursor over it by answering WM_SETCURSOR itself whenever ShowLNK is
' True, and leaves the cursor choice to the base Label otherwise.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Namespace Pelronor.Controls
Public Class Hover_Label
    Inherits Label
    Private Const WM_SETCURSOR As Integer = 32
    Private Const IDC_HAND As Long = 32649


    <DllImport("user32.dll")> _
    Private Shared Function LoadCursor(instance As Integer, nCursorNum As Integer) As Integer
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function SetCursor(nCursorNum As Integer) As Integer
    End Function

    Public Overloads Property ShowLNK As Boolean = True

    Public Sub New()
        ' Double buffering with all painting in WM_PAINT reduces flicker when the label redraws.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)

        Try
            If m.Msg = WM_SETCURSOR Then
                If ShowLNK Then
                    ' Skipping MyBase here keeps the base handler from setting the default cursor
                    ' back.
                    SetCursor(LoadCursor(0, IDC_HAND))
                Else
                    MyBase.WndProc(m)
                End If
            Else
                MyBase.WndProc(m)
            End If
        Catch ex As Exception When m.Msg = WM_SETCURSOR AndAlso ShowLNK
            Console.WriteLine(ex.ToString())
            MyBase.WndProc(m)
        End Try

    End Sub

End Class
End Namespace
