' Supplies fonts built from an embedded font resource, plus two WinForms controls that show the
' hand cursor. LoadFont copies the resource bytes into unmanaged memory and registers them in a
' new private font collection held in the shared PelronorFonts field. ApplyFont calls LoadFont on
' every read, then builds a Font from the collection's first family, falling back to the installed
' Garuda family by name. The label and picture box intercept WM_SETCURSOR in their window
' procedures to set the system hand cursor, and pass every other message to the base class.
Imports System.Runtime.InteropServices.Marshal
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Drawing
Public Module Cypher_Module
    ''' <summary>
    ''' Shared by every caller of ApplyFont and replaced with a fresh collection on each LoadFont
    ''' call.
    ''' </summary>
    Public PelronorFonts As PrivateFontCollection = Nothing
#Region "Load New Font"
    Public ReadOnly Property ApplyFont(ByVal Size As Single, ByVal style As FontStyle) As Font
        Get
            ' Each read reloads the font into a new collection. Where the private font can't be
            ' used (loading failed, or Mono's libgdiplus), the installed Garuda family is taken.
            LoadFont()
            Try
                ApplyFont = New Font(PelronorFonts.Families(0), Size, style, GraphicsUnit.Point)
                ' A font whose Height is zero or less is treated as unusable and dropped in favour
                ' of the fallback below.
                If ApplyFont.Height > 0 Then Return ApplyFont
            Catch ex As Exception
            End Try
            Return New Font("Garuda", Size, style, GraphicsUnit.Point)
        End Get
    End Property
    Public Sub LoadFont()
        Try
            PelronorFonts = New PrivateFontCollection
            ' AllocCoTaskMem and Copy come from the Marshal import; the resource's byte length
            ' sizes both the buffer and the copy.
            Dim fontMemPointer As IntPtr = AllocCoTaskMem(My.Resources.Garuda.Length)
            Copy(My.Resources.Garuda, 0, fontMemPointer, My.Resources.Garuda.Length)
            ' The memory is not freed: GDI+ reads the font from it for as long as a font built
            ' from the collection is drawn.
            PelronorFonts.AddMemoryFont(fontMemPointer, My.Resources.Garuda.Length)
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Cypher System Controls"
    Public Class Cypher_Label
        Inherits Label
#Region "Cursor Lib"
        Private Const WM_SETCURSOR As Integer = &H20
        Private Const IDC_HAND As Long = 32649&

        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer
#End Region


        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            Try
                ' Handling WM_SETCURSOR without calling the base class keeps the default handler
                ' from setting its own cursor afterwards.
                If (m.Msg = WM_SETCURSOR) Then
                    SetCursor(LoadCursor(0, IDC_HAND))
                Else
                    MyBase.WndProc(m)
                End If
            Catch ex As Exception When m.Msg = WM_SETCURSOR
                Console.WriteLine(ex.ToString)
                MyBase.WndProc(m)
            End Try
        End Sub
    End Class
    Public Class Cypher_Image
        Inherits PictureBox
#Region "Cursor Lib"
        Private Const WM_SETCURSOR As Integer = &H20
        Private Const IDC_HAND As Long = 32649&
        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer
#End Region
        ''' <summary>
        ''' When False, the picture box passes WM_SETCURSOR on and keeps its normal cursor.
        ''' </summary>
        Public ShowLink As Boolean = True
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            Try
                If (m.Msg = WM_SETCURSOR) Then
                    If ShowLink = True Then
                        SetCursor(LoadCursor(0, IDC_HAND))
                    Else
                        MyBase.WndProc(m)
                    End If
                Else
                    MyBase.WndProc(m)
                End If
            Catch ex As Exception When m.Msg = WM_SETCURSOR AndAlso ShowLink
                Console.WriteLine(ex.ToString)
                MyBase.WndProc(m)
            End Try
        End Sub
    End Class
#End Region
End Module
