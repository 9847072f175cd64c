Imports Microsoft.Win32
Imports System.Reflection.Assembly
Imports System.Drawing.Text
Imports System.IO

Namespace Launcher
Public Module Launcher_Module
    Public Pelronor_Red As Color = Color.FromArgb(8985116)
    Public Pelronor_Green As Color = Color.FromArgb(31026)
    ''' <summary>
    ''' Read once when the module is first used. The default folder applies only when the CoreSTR
    ''' value is absent, and the fonts folder is appended after a separator.
    ''' </summary>
    Public FontSTR As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Resources\Fonts\"
    Public PelronorFonts_EurostileDeux As PrivateFontCollection
    Public EurostileDeux_Con As FontFamily

    ''' <summary>
    ''' Prefers a loose .ico file under CoreSTR\Resources, then the property named Icon on the
    ''' library's resources class. Any error returns the helpcentre form's own icon. CoreSTR is
    ''' expected to end with a backslash, since "Resources\" is joined without one.
    ''' </summary>
    Public Function Cypher_GetIcon(ByVal Icon As String) As System.Drawing.Icon
        On Error GoTo L0
        If FileIO.FileSystem.FileExists(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Resources\" & Icon & ".ico") = True Then
            Cypher_GetIcon = System.Drawing.Icon.ExtractAssociatedIcon(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Resources\" & Icon & ".ico")
        Else
            Dim CypherLoc As String
            Dim CypherDLL As Reflection.Assembly
            Dim CypherType As Type
            CypherType = Nothing
            CypherDLL = Nothing
            CypherLoc = Nothing
            ' Without a CoreSTR value the library is looked for in the default install folder.
            If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
                CypherLoc = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
            Else
                CypherLoc = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Cypher.dll"
            End If
            CypherDLL = LoadFrom(CypherLoc)
            CypherType = CypherDLL.GetType("Cypher.My.Resources.Resources")
            ' Icon is used as a resource property name, so it must match a name in the library's
            ' resources exactly.
            Cypher_GetIcon = CypherType.InvokeMember(Icon, Reflection.BindingFlags.GetProperty, Type.DefaultBinder, "", New Object() {})
        End If
        Exit Function
L0:
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(helpcentre))
        Return TryCast(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    End Function

    ''' <summary>
    ''' On any failure control falls through to End Function, so the result is Nothing and callers
    ''' must check for it.
    ''' </summary>
    Public Function Cypher_BytesfromImage(ByVal IMG As Bitmap) As Byte()
        On Error GoTo L0
        Dim CypherLoc As String
        Dim CypherDLL As Reflection.Assembly
        Dim CypherType As Type
        CypherType = Nothing
        CypherDLL = Nothing
        CypherLoc = Nothing
        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            CypherLoc = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            CypherLoc = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Cypher.dll"
        End If
        CypherDLL = LoadFrom(CypherLoc)
        CypherType = CypherDLL.GetType("Cypher.Cypher")
        ' Returning here keeps the success path from reaching the L0 label.
        Return CypherType.InvokeMember("GetByteArrayFromImage", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", {IMG})
L0:
    End Function
    ''' <summary>
    ''' Returns Nothing for null or undecodable bytes. The stream is not disposed because
    ''' Image.FromStream needs it open for the image's lifetime.
    ''' </summary>
    Public Function Cypher_GetImagefromBytes(ByVal bytes As Byte()) As Bitmap
        On Error GoTo L0
        Return DirectCast(Image.FromStream(New MemoryStream(bytes)), Bitmap)
L0:
    End Function
    ''' <summary>
    ''' Returns Nothing on any failure, like the other library calls.
    ''' </summary>
    Friend Function Cypher_GetUACShield() As Bitmap
        On Error GoTo L0
        Dim CypherLoc As String
        Dim CypherDLL As Reflection.Assembly
        Dim CypherType As Type
        CypherType = Nothing
        CypherDLL = Nothing
        CypherLoc = Nothing
        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            CypherLoc = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            CypherLoc = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Cypher.dll"
        End If
        CypherDLL = LoadFrom(CypherLoc)
        CypherType = CypherDLL.GetType("Cypher.UAC.VistaSecurity")
        Return CypherType.InvokeMember("GetUACShieldImage", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {})
L0:
    End Function

    ''' <summary>
    ''' Any failure reports false. Under UAC an unelevated process has the Administrators group
    ''' filtered from its token, so this is true only when elevated.
    ''' </summary>
    Public Function IsRunAsAdmin() As Boolean
        Try
            Dim objIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
            Dim objPrincipal As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(objIdentity)
            Return objPrincipal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each call builds a new collection and replaces both module fields. Families(0) assumes the
    ''' file holds one family. A missing or unreadable file gives Nothing.
    ''' </summary>
    Public Function EurostileDeux_Font(ByVal Size As Single, ByVal Style As Drawing.FontStyle) As Font
        Try
            PelronorFonts_EurostileDeux = New PrivateFontCollection()
            PelronorFonts_EurostileDeux.AddFontFile(FontSTR & "eurosti.ttf")
            EurostileDeux_Con = PelronorFonts_EurostileDeux.Families(0)
            Return New Font(EurostileDeux_Con, Size, Style, GraphicsUnit.Point)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Critical_ComponentSearch runs before the library is loaded from main.CoreSTR. Any failure
    ''' returns Nothing.
    ''' </summary>
    Public Function EF_Encrypt_1000(ByVal PlainText As String, ByVal Password As String, ByVal Salt As String, Optional ByVal KeySizeINT As Integer = 128) As String
        main.Critical_ComponentSearch()
        Try
            Dim CypherDLL As Reflection.Assembly
            Dim EncryptionType As Type
            CypherDLL = LoadFrom(main.CoreSTR & "\Cypher.dll")
            EncryptionType = CypherDLL.GetType("Cypher.Pelronor.Functions.Encryption")
            ' Argument order and types must match the library method: three strings, then the key
            ' size.
            EF_Encrypt_1000 = EncryptionType.InvokeMember("EF_Encrypt_1000", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", {PlainText, Password, Salt, KeySizeINT})
            Return EF_Encrypt_1000
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Takes the same password, salt and key size arguments as EF_Encrypt_1000 and returns Nothing
    ''' on any failure.
    ''' </summary>
    Public Function EF_Decrypt_1000(ByVal CypherText As String, ByVal Password As String, ByVal Salt As String, Optional ByVal KeySizeINT As Integer = 128) As String
        main.Critical_ComponentSearch()
        Try
            Dim CypherDLL As Reflection.Assembly
            Dim EncryptionType As Type
            CypherDLL = LoadFrom(main.CoreSTR & "\Cypher.dll")
            EncryptionType = CypherDLL.GetType("Cypher.Pelronor.Functions.Encryption")
            EF_Decrypt_1000 = EncryptionType.InvokeMember("EF_Decrypt_1000", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", {CypherText, Password, Salt, KeySizeINT})
            Return EF_Decrypt_1000
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Public Class Web_Label
        Inherits System.Windows.Forms.Label
        ''' <summary>
        ''' WM_SETCURSOR is 0x20. IDC_HAND is the system hand cursor, loaded with a null instance.
        ''' </summary>
        Protected Friend Const WM_SETCURSOR As Integer = 32
        Protected Friend Const IDC_HAND As Long = 32649
        Protected Friend Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Protected Friend Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer

        Public Property ShowLNK As Boolean = True
        Public Sub New()
            ' Draws text with GDI+, which can render families from a PrivateFontCollection such as
            ' the one EurostileDeux_Font builds.
            Me.UseCompatibleTextRendering = True
        End Sub
        ''' <summary>
        ''' Setting the cursor without passing WM_SETCURSOR on keeps the default handler from
        ''' restoring the arrow. With ShowLNK off, the message goes to the base handler. Exceptions
        ''' are swallowed so none leaves WndProc.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Try
                If m.Msg = WM_SETCURSOR Then
                    If ShowLNK = True Then
                        SetCursor(LoadCursor(0, IDC_HAND))
                    Else
                        MyBase.WndProc(m)
                    End If
                Else
                    MyBase.WndProc(m)
                End If
            Catch ex As Exception
            End Try
        End Sub

    End Class
    Public Class Web_PictureBox
        Inherits System.Windows.Forms.PictureBox
        Private Const WM_SETCURSOR As Integer = 32
        Private Const IDC_HAND As Long = 32649
        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer
        ''' <summary>
        ''' Always shows the hand cursor. Unlike Web_Label, there is no switch to turn it off.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = WM_SETCURSOR Then
                SetCursor(LoadCursor(0, IDC_HAND))
            Else
                MyBase.WndProc(m)
            End If
        End Sub
    End Class
    Public Class Web_Control
        Inherits System.Windows.Forms.Control
        Private Const WM_SETCURSOR As Integer = 32
        Private Const IDC_HAND As Long = 32649
        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer
        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = WM_SETCURSOR Then
                SetCursor(LoadCursor(0, IDC_HAND))
            Else
                MyBase.WndProc(m)
            End If
        End Sub
    End Class

End Module
End Namespace
