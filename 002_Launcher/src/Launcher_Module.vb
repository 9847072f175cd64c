' Shared helpers for the launcher: fixed colours, a private font loaded from the install folder,
' an administrator check, and thin wrappers that load the Cypher library by reflection and call
' its members. The library is found through the CoreSTR registry value, with a fixed default
' folder. Every wrapper but Cypher_ProcessesByName returns Nothing or a fallback when anything
' fails. Config_CommonPage builds the page both configuration dialogs share and wires each control
' to dialog methods found by name through Attach, so the dialog must define every handler it
' names. The Web_ controls show the hand cursor by answering WM_SETCURSOR themselves.
Imports Microsoft.Win32
Imports System.Reflection.Assembly
Imports System.Drawing.Text
Imports System.IO

Namespace Launcher
Public Module Launcher_Module
    ''' <summary>
    ''' Opaque: the RGB values alone carry alpha 0, which text drawn with GDI+ (as under Mono) doesn't show.
    ''' </summary>
    Public Pelronor_Red As Color = Color.FromArgb(255, Color.FromArgb(8985116))
    ''' <summary>
    ''' Made opaque for the same reason as Pelronor_Red.
    ''' </summary>
    Public Pelronor_Green As Color = Color.FromArgb(255, Color.FromArgb(31026))
    ''' <summary>
    ''' Read once, when the module is first used, so later changes to the registry value are not
    ''' seen by EurostileDeux_Font; the default applies only when the value is absent.
    ''' </summary>
    Public FontSTR As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Resources\Fonts\"
    ''' <summary>
    ''' Replaced on every EurostileDeux_Font call, so it always holds the last collection loaded and
    ''' EurostileDeux_Con holds that collection's first family.
    ''' </summary>
    Public PelronorFonts_EurostileDeux As PrivateFontCollection
    Public EurostileDeux_Con As FontFamily

    Public Function Cypher_GetIcon(ByVal Icon As String) As System.Drawing.Icon
        ' Any error in either branch jumps to L0, so the caller gets the help form's icon instead
        ' of an exception.
        On Error GoTo L0
        ' CoreSTR is concatenated without a separator, so the value must end with one for the icon
        ' file to be found.
        If FileIO.FileSystem.FileExists(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Resources\" & Icon & ".ico") = True Then
            Cypher_GetIcon = System.Drawing.Icon.ExtractAssociatedIcon(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Resources\" & Icon & ".ico")
        Else
            Dim CypherLoc As String
            Dim CypherDLL As Reflection.Assembly
            Dim CypherType As Type
            CypherType = Nothing
            CypherDLL = Nothing
            CypherLoc = Nothing
            ' A missing value takes the fixed default folder; otherwise the library is expected
            ' beside the install folder's Resources directory.
            If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
                CypherLoc = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
            Else
                CypherLoc = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) & "Cypher.dll"
            End If
            CypherDLL = LoadFrom(CypherLoc)
            CypherType = CypherDLL.GetType("Cypher.My.Resources.Resources")
            ' Reads the resource property named after Icon on the library's resource type, passing
            ' no arguments; the result is converted to Icon on assignment.
            Cypher_GetIcon = CypherType.InvokeMember(Icon, Reflection.BindingFlags.GetProperty, Type.DefaultBinder, "", New Object() {})
        End If
        Exit Function
L0:
        ' Fallback: the icon the helpcentre form's designer stored as "$this.Icon"; TryCast gives
        ' Nothing if that resource is not an Icon.
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(helpcentre))
        Return TryCast(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    End Function

    Public Function Cypher_BytesfromImage(ByVal IMG As Bitmap) As Byte()
        ' On failure control jumps to L0, where the function ends without assigning, so it returns
        ' Nothing.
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
        ' The image goes to the library's GetByteArrayFromImage as the only argument; the
        ' empty-string target only fills the parameter.
        Return CypherType.InvokeMember("GetByteArrayFromImage", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", {IMG})
L0:
    End Function
    Public Function Cypher_GetImagefromBytes(ByVal bytes As Byte()) As Bitmap
        On Error GoTo L0
        ' Any failure, such as Nothing or undecodable bytes, or data that does not decode to a
        ' Bitmap, lands on L0 and returns Nothing.
        Return DirectCast(Image.FromStream(New MemoryStream(bytes)), Bitmap)
L0:
    End Function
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
        ' The shield bitmap comes from the library's UAC type; callers must allow for Nothing when
        ' the library or type can't be loaded.
        Return CypherType.InvokeMember("GetUACShieldImage", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {})
L0:
    End Function

    Public Function IsRunAsAdmin() As Boolean
        Try
            Dim objIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
            Dim objPrincipal As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(objIdentity)
            ' Checks membership of the built-in Administrators role for the current Windows
            ' identity; an unelevated process under UAC reports False, as does any exception.
            Return objPrincipal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function EurostileDeux_Font(ByVal Size As Single, ByVal Style As Drawing.FontStyle) As Font
        Try
            ' A new collection is built on every call, so each font returned depends on the font
            ' file being readable at that moment.
            PelronorFonts_EurostileDeux = New PrivateFontCollection()
            PelronorFonts_EurostileDeux.AddFontFile(FontSTR & "eurosti.ttf")
            EurostileDeux_Con = PelronorFonts_EurostileDeux.Families(0)
            ' Returns Nothing when the file is missing or holds no family, so callers must handle
            ' Nothing before assigning the font.
            Return New Font(EurostileDeux_Con, Size, Style, GraphicsUnit.Point)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Public Function EF_Encrypt_1000(ByVal PlainText As String, ByVal Password As String, ByVal Salt As String, Optional ByVal KeySizeINT As Integer = 128) As String
        ' Called before the Try, so any exception it raises reaches the caller rather than turning
        ' into Nothing.
        main.Critical_ComponentSearch()
        Try
            Dim CypherDLL As Reflection.Assembly
            Dim EncryptionType As Type
            CypherDLL = LoadFrom(main.CoreSTR & "\Cypher.dll")
            EncryptionType = CypherDLL.GetType("Cypher.Pelronor.Functions.Encryption")
            ' Plain text, password, salt and key size go to the library's method in that order;
            ' KeySizeINT defaults to 128.
            EF_Encrypt_1000 = EncryptionType.InvokeMember("EF_Encrypt_1000", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", {PlainText, Password, Salt, KeySizeINT})
            Return EF_Encrypt_1000
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function EF_Decrypt_1000(ByVal CypherText As String, ByVal Password As String, ByVal Salt As String, Optional ByVal KeySizeINT As Integer = 128) As String
        ' Mirror of EF_Encrypt_1000: same library type and argument order, but calling
        ' EF_Decrypt_1000, and any failure again yields Nothing.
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

    ''' <summary>
    ''' The processes of the program Name, as the library finds them (under Mono, where every other
    ''' program is named after the runtime, by the Name.exe in their command line).
    ''' </summary>
    Public Function Cypher_ProcessesByName(ByVal Name As String) As Process()
        ' No error handling: a missing library or type throws to the caller; the registry value
        ' must end with a separator.
        Dim CypherDLL As Reflection.Assembly = LoadFrom(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "Cypher.dll")
        Return CypherDLL.GetType("Cypher.Cypher").InvokeMember("ProcessesByName", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", {Name})
    End Function

    ''' <summary>
    ''' The configuration dialogs' Control_MouseHover: DescriptionLB shows the description that the
    ''' dialog keeps for the control (its field "Name_Des" or "NameDes"), and with Pictures an image
    ''' button gets the _Hover picture of the one Control_MouseLeave puts back.
    ''' </summary>
    Friend Sub Config_MouseHover(ByVal Dialog As Form, ByVal sender As Object, ByVal Pictures As Boolean)
        ' Every failing statement is skipped; with no matching field, GetValue throws, and
        ' DescriptionLB keeps its previous text.
        On Error Resume Next
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        ' If with two arguments takes the first field that exists, so "_Des" wins over "Des" when
        ' both are present.
        Dim Field As Reflection.FieldInfo = If(Dialog.GetType.GetField(sender.Name & "_Des", Flags), Dialog.GetType.GetField(sender.Name & "Des", Flags))
        If Dialog.Controls.ContainsKey("DescriptionLB") Then Dialog.Controls.Item("DescriptionLB").Text = CStr(Field.GetValue(Dialog))
        If Pictures AndAlso TypeOf sender Is Control Then
            Dim Name As String = sender.Name
            ' Strips the prefix through the first underscore, e.g. "S_DecimalBTN" becomes
            ' "DecimalBTN"; other names pass unchanged.
            If Name.StartsWith("UC20_") Or Name.StartsWith("S_") Then Name = Name.Substring(Name.IndexOf("_") + 1)
            ' The resource name is built from the stripped name, e.g. "UC20_DurationBTN" looks up
            ' "Duration_Hover", while "S_DecimalBTN" alone gets "_Sight" appended, giving
            ' "DecimalBTN_Hover_Sight".
            Dim Picture As Object = My.Resources.ResourceManager.GetObject(Name.Replace("ExExport", "Export").Replace("DurationBTN", "Duration") & "_Hover" & If(sender.Name = "S_DecimalBTN", "_Sight", ""))
            ' With no such resource the current picture stays, so controls without hover art are
            ' left alone.
            If Picture IsNot Nothing Then sender.BackgroundImage = Picture
        End If
    End Sub

    ''' <summary>
    ''' Load_Config's common page, the same in both configuration dialogs: Start in Tray, Run on
    ''' Startup and Display Shortcut, the Package and Locate theme buttons, the customisation list
    ''' (the options CustOptions_SelectedIndexChanged handles), Reset, and DescriptionLB below the
    ''' line. Each control is attached to the dialog's handler of its name and to its hover handlers.
    ''' </summary>
    Friend Sub Config_CommonPage(ByVal Dialog As Form, ByVal Text_Clr As Color, ByVal LButtons_Clr As Color, ByVal Description_Clr As Color)
        Dim Options As New ComboBox With {.Name = "CustOptionsCmB", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(11, 76), .Size = New Size(110, 22)}
        ' Thirteen entries; the dialog's CustOptions_SelectedIndexChanged receives the selection
        ' from exactly this list.
        Options.Items.AddRange({"Icon", "Buttons", "Config", "Config Back", "Main", "Main Back", "Wall Active", "Wall Fade", "Switch", "Switch Text", "Text", "Horizontal Line", "Description"})
        Dim Page() As Control = {
            New CheckBox With {.Name = "TrayCB", .Text = "Start in Tray", .Location = New Point(350, 19)},
            New CheckBox With {.Name = "StartCB", .Text = "Run on Startup", .Location = New Point(350, 51)},
            New CheckBox With {.Name = "ShortcutCB", .Text = "Display Shortcut", .Location = New Point(350, 83)},
            New Web_Label With {.Name = "PackageBTN", .Location = New Point(11, 13), .BackgroundImage = My.Resources.PackageBTN_Normal},
            New Web_Label With {.Name = "LocateBTN", .Location = New Point(11, 44), .BackgroundImage = My.Resources.LocateBTN_Normal},
            Options,
            New Web_Label With {.Name = "ResetBTN", .Text = "Reset", .Location = New Point(350, 104), .TextAlign = ContentAlignment.MiddleCenter},
            New Label With {.Name = "DescriptionLB", .AutoEllipsis = True, .BackColor = Color.Transparent, .ForeColor = Description_Clr, .Location = New Point(12, 130), .Size = New Size(445, 35), .TextAlign = ContentAlignment.MiddleCenter}}
        ' The page is laid out in the designer's client size, which font scaling (Mono's) may shrink.
        Dialog.ClientSize = New Size(469, 174)
        ' Styles each control by type before adding it; the checkboxes and DescriptionLB keep
        ' their layout, and the Web_Label buttons get fixed sizes.
        For Each Item As Control In Page
            If TypeOf Item Is CheckBox Then
                Item.AutoSize = True
                Item.BackColor = Color.Transparent
                Item.ForeColor = Text_Clr
            ElseIf TypeOf Item Is Web_Label Then
                ' ResetBTN is 75x18; the two image buttons are 110x24 with their picture centred.
                Item.Size = If(Item.Name = "ResetBTN", New Size(75, 18), New Size(110, 24))
                Item.BackColor = LButtons_Clr
                Item.ForeColor = Text_Clr
                Item.Tag = "Cust_Distribution"
                CType(Item, Label).BackgroundImageLayout = ImageLayout.Center
            End If
            ' Controls are added first so the lookups by name in the loops below find them.
            Dialog.Controls.Add(Item)
            ' DescriptionLB only displays hover text, so it gets no hover handlers of its own.
            If Item.Name <> "DescriptionLB" Then
                Attach(Dialog, Item, "MouseHover", "Control_MouseHover")
                Attach(Dialog, Item, "MouseLeave", "Control_MouseLeave")
            End If
        Next
        For Each Name As String In {"TrayCB", "StartCB", "ShortcutCB"}
            ' Each checkbox needs a dialog method named after it, e.g. "TrayCB_CheckStateChanged";
            ' if one is absent, GetMethod gives Nothing and Attach throws.
            Attach(Dialog, Dialog.Controls(Name), "CheckStateChanged", Name & "_CheckStateChanged")
        Next
        ' Handlers wired to MouseClick must take MouseEventArgs, or CreateDelegate throws.
        Attach(Dialog, Dialog.Controls("PackageBTN"), "MouseClick", "PackageBTN_Click")
        Attach(Dialog, Dialog.Controls("LocateBTN"), "MouseClick", "LocateBTN_Click")
        Attach(Dialog, Dialog.Controls("ResetBTN"), "MouseClick", "ResetBTN_MouseClick")
        Attach(Dialog, Options, "SelectedIndexChanged", "CustOptions_SelectedIndexChanged")
        Attach(Dialog, Options, "KeyDown", "CustOptions_KeyDown")
    End Sub

    ''' <summary>
    ''' Attaches the dialog's method Handler to the control's event.
    ''' </summary>
    Private Sub Attach(ByVal Dialog As Form, ByVal Item As Control, ByVal EventName As String, ByVal Handler As String)
        Dim Target As Reflection.EventInfo = Item.GetType.GetEvent(EventName)
        ' Binds the handler to the dialog instance; private handlers are found too, and the
        ' method's signature must match the event's delegate type.
        Target.AddEventHandler(Item, [Delegate].CreateDelegate(Target.EventHandlerType, Dialog, Dialog.GetType.GetMethod(Handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)))
    End Sub

    Public Class Web_Label
        Inherits System.Windows.Forms.Label
        ''' <summary>
        ''' Windows message and hand-cursor identifiers passed to the user32 calls below.
        ''' </summary>
        Protected Friend Const WM_SETCURSOR As Integer = 32
        Protected Friend Const IDC_HAND As Long = 32649
        Protected Friend Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Protected Friend Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer

        ''' <summary>
        ''' Defaults to True, so every Web_Label shows the hand cursor unless this is turned off.
        ''' </summary>
        Public Property ShowLNK As Boolean = True
        Public Sub New()
            ' Draws text with GDI+, the rendering the colour opacity at the top of the module is
            ' set for.
            Me.UseCompatibleTextRendering = True
        End Sub
        ''' <summary>
        ''' Setting the cursor without passing WM_SETCURSOR on keeps the default handler from
        ''' restoring the arrow. With ShowLNK off, the message goes to the base handler, as it does
        ''' when the cursor calls fail (user32 isn't there under Mono).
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
            Catch ex As Exception When m.Msg = WM_SETCURSOR AndAlso ShowLNK
                Console.WriteLine(ex.ToString)
                MyBase.WndProc(m)
            End Try
        End Sub

    End Class
    Public Class Web_PictureBox
        Inherits System.Windows.Forms.PictureBox
        Private Const WM_SETCURSOR As Integer = 32
        Private Const IDC_HAND As Long = 32649
        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer
        Protected Overrides Sub WndProc(ByRef m As Message)
            Try
                If m.Msg = WM_SETCURSOR Then
                    ' Always shows the hand, with no ShowLNK switch; the catch below falls back to
                    ' the default cursor.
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
    Public Class Web_Control
        Inherits System.Windows.Forms.Control
        Private Const WM_SETCURSOR As Integer = 32
        Private Const IDC_HAND As Long = 32649
        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer
        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer
        Protected Overrides Sub WndProc(ByRef m As Message)
            Try
                If m.Msg = WM_SETCURSOR Then
                    ' Same cursor handling as Web_PictureBox, for any plain control.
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

End Module
End Namespace
