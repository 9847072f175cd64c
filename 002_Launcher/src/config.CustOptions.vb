' Handles a choice in the theme customisation list on the config form, either editing or resetting
' the chosen theme setting depending on the ResetKeyPress flag. In edit mode each entry opens a
' colour or image dialog seeded from the program's Config registry key, writes the result back as
' an ARGB integer or image bytes, and then updates the affected controls or calls
' RestartSettings(True). The Icon entry instead builds a temporary picture box and up-down picker,
' which the next selection change tears down. In reset mode each entry deletes its stored value
' through CustOptions_DeleteValue and restores a built-in default, and Reset All clears every
' value after confirmation. Registry reads use main.RegSTR while deletes open the same path under
' HKEY_CURRENT_USER, so both must point at one key.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.AccessControl
Imports Microsoft.VisualBasic.Devices

Namespace Launcher
Partial Public Class config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sender is read late-bound through its Text property, so any caller must pass a control
    ''' whose Text is one of the entry names tested below. Any runtime error not covered by a local
    ''' On Error Resume Next jumps to the er label, which reports it through main.PresetMode_Text.
    ''' </summary>
    Protected Friend Sub CustOptions_SelectedIndexChanged(sender As Object, e As EventArgs)
        On Error GoTo er
        ' Tears down the icon picker left by an earlier Icon selection and restores the layout it
        ' changed: the list goes back to y = 76 and the Package and Locate buttons reappear. This
        ' runs before the branch below, so choosing Icon again rebuilds the picker from scratch
        ' instead of adding duplicates.
        If Me.Controls.ContainsKey("SelectIcoPIC") And Me.Controls.ContainsKey("SelectIcoDUD") Then
            Me.Controls("SelectIcoPIC").Dispose()
            Me.Controls("SelectIcoDUD").Dispose()
            Me.Controls("CustOptionsCmB").Location = New Point(11, 76)
            Me.Controls("PackageBTN").Visible = True
            Me.Controls("LocateBTN").Visible = True
            Me.Controls("PackageBTN").Enabled = True
            Me.Controls("LocateBTN").Enabled = True
        End If
        ' False means edit the chosen setting; True means reset it to its default.
        If ResetKeyPress = False Then
            If sender.Text = "Icon" Then
                Dim BipPIC As New PictureBox
                Dim SelectIcoDUD As New DomainUpDown
                ' The picker occupies the area where these buttons sit, so they are hidden and
                ' disabled until the teardown block above restores them.
                Me.Controls("PackageBTN").Visible = False
                Me.Controls("LocateBTN").Visible = False
                Me.Controls("PackageBTN").Enabled = False
                Me.Controls("LocateBTN").Enabled = False
                With BipPIC
                    ' The picture box border area takes the stored horizontal line colour, falling
                    ' back to Gainsboro when no value is stored.
                    .BackColor = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "HorLine", Color.Gainsboro.ToArgb))
                    .BorderStyle = BorderStyle.FixedSingle
                    .Location = New Point(11, 13)
                    .Name = "SelectIcoPIC"
                    .Size = New Size(110, 55)
                    .SizeMode = PictureBoxSizeMode.CenterImage
                    ' Sets the hover text for the picture box; it names the current Program and
                    ' explains click to accept and right-click to discard.
                    SelectIcoPIC_Des = "The image in this control represents the icon that is to be shown in " + Program + ". Click to accept the new icon,right-click to discard changes."
                    Me.Controls.Add(BipPIC)
                    ' Mouse handlers are attached after the control is added; SelectIcoPIC_MouseUp
                    ' decides whether the shown icon is kept.
                    AddHandler .MouseUp, AddressOf Me.SelectIcoPIC_MouseUp
                    AddHandler .MouseHover, AddressOf Me.Control_MouseHover
                    AddHandler .MouseLeave, AddressOf Me.Control_MouseLeave
                End With
                With SelectIcoDUD
                    ' The list is pushed down to y = 101 so the up-down can take its old spot at y
                    ' = 76; the teardown block moves it back.
                    Me.Controls("CustOptionsCmB").Location = New Point(11, 101)
                    .Location = New Point(11, 76)
                    .Name = "SelectIcoDUD"
                    .Size = New Size(110, 22)
                    ' Item order matters: the item at zero-based index n stands for the stored
                    ' icon name "Ico" followed by n + 1, so new entries must be appended to keep
                    ' that mapping.
                    With .Items
                        .Add("Classic")
                        .Add("Halloween")
                        .Add("Ebony & Ivory")
                        .Add("Ebony & Silver")
                        .Add("Launcher 1.1")
                        .Add("Launcher Aqua")
                        .Add("Launcher Rust")
                    End With
                    ' Shows the icon currently stored in "!Icon", or "Ico5" when none is stored.
                    BipPIC.Image = Cypher_GetIcon(Registry.GetValue(main.RegSTR + Program + "\Config", "!Icon", "Ico5")).ToBitmap
                    ' Maps the stored name to an index by dropping its first three characters:
                    ' "Ico5" becomes "5", minus 1 gives index 4, "Launcher 1.1". A name that is
                    ' not "Ico" followed by a number makes CDbl throw and control goes to er. The
                    ' index is set before the SelectedItemChanged handler is attached, so this
                    ' initial selection does not fire it.
                    SelectIcoDUD.SelectedIndex = CDbl(Registry.GetValue(main.RegSTR + Program + "\Config", "!Icon", "Ico5").ToString.Remove(0, 3)) - 1
                    Me.Controls.Add(SelectIcoDUD)
                    AddHandler .KeyDown, AddressOf Me.SelectIcoDUD_KeyDown
                    AddHandler .SelectedItemChanged, AddressOf Me.SelectIcoDUD_SelectedItemChanged
                End With
            ElseIf sender.Text = "Buttons" Then
                ' Each colour entry follows the same pattern: seed the dialog with the stored
                ' colour or a default, and on OK save the colour as a DWord ARGB value.
                Dim LButtons_ClrDOI As New ColorDialog
                With LButtons_ClrDOI
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Buttons", Color.Gainsboro.ToArgb))
                End With
                If LButtons_ClrDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Buttons", LButtons_ClrDOI.Color.ToArgb, RegistryValueKind.DWord)
                    LButtons_ClrDOI.Dispose()
                    ' The colour is read back from the value just written, so the Gainsboro
                    ' fallback applies only if the write did not land.
                    LButtons_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Buttons", Color.Gainsboro.ToArgb))
                    For Each ctr In Me.Controls
                        ' Only top-level controls of this form tagged "Cust_Distribution" are
                        ' recoloured; Me.Controls does not include nested children, and And
                        ' evaluates both tests.
                        If TypeOf (ctr) Is Windows.Forms.Control And ctr.Tag = "Cust_Distribution" Then
                            ctr.BackColor = LButtons_Clr
                        End If
                    Next
                End If
            ElseIf sender.Text = "Config" Then
                Dim Config_ClrDOI As New ColorDialog
                With Config_ClrDOI
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Config", Color.WhiteSmoke.ToArgb))
                End With
                If Config_ClrDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Config", Config_ClrDOI.Color.ToArgb, RegistryValueKind.DWord)
                    Config_ClrDOI.Dispose()
                    ' Applies the saved colour to the form background at once, with no restart.
                    Config_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Config", Color.Gainsboro.ToArgb))
                    BackColor = Config_Clr
                End If
            ElseIf sender.Text = "Config Back" Then
                ' Background images start browsing in a per-program folder under the shared user
                ' profile when it exists, otherwise no starting folder is set.
                Dim Config_BackDOI As New OpenFileDialog
                With Config_BackDOI
                    .Title = "Select Config Background"
                    .Filter = "Image Files|*.bmp;*.gif;*.jpe;*.jpeg;*.jpg;*.png;*.tif;*.tiff"
                    If FileIO.FileSystem.DirectoryExists("C:\Users\All Users\Pelronor\" + Program) Then
                        .InitialDirectory = "C:\Users\All Users\Pelronor\" + Program
                    Else
                        .InitialDirectory = String.Empty
                    End If
                End With
                If Config_BackDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The file is loaded, converted to bytes by Cypher_BytesfromImage and stored;
                    ' a byte array is written as a binary registry value. Disposing the image
                    ' releases the lock Image.FromFile keeps on the file before
                    ' RestartSettings(True) runs.
                    Dim Config_BackIMG As Image = Bitmap.FromFile(Config_BackDOI.FileName)
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Config_Background", Cypher_BytesfromImage(Config_BackIMG))
                    Config_BackIMG.Dispose()
                    RestartSettings(True)
                End If
                Config_BackDOI.Dispose()
            ElseIf sender.Text = "Main" Then
                Dim Main_ClrDOI As New ColorDialog
                With Main_ClrDOI
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Main", Color.WhiteSmoke.ToArgb))
                End With
                If Main_ClrDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' No value kind is given here, so the registry infers DWord from the Integer
                    ' ARGB value, the same kind the other colour entries set explicitly.
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Main", Main_ClrDOI.Color.ToArgb)
                    Main_ClrDOI.Dispose()
                    ' A new main colour triggers RestartSettings(True) only when the running
                    ' program is not Launcher.
                    If Program <> "Launcher" Then
                        RestartSettings(True)
                    End If
                End If
            ElseIf sender.Text = "Main Back" Then
                Dim Main_BackDOI As New OpenFileDialog
                With Main_BackDOI
                    .Title = "Select Main Background"
                    .Filter = "Image Files|*.bmp;*.gif;*.jpe;*.jpeg;*.jpg;*.png;*.tif;*.tiff"
                    If FileIO.FileSystem.DirectoryExists("C:\Users\All Users\Pelronor\" + Program) Then
                        .InitialDirectory = "C:\Users\All Users\Pelronor\" + Program
                    Else
                        .InitialDirectory = String.Empty
                    End If
                End With
                If Main_BackDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim Main_BackIMG As Image = Bitmap.FromFile(Main_BackDOI.FileName)
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Main_Background", Cypher_BytesfromImage(Main_BackIMG))
                    Main_BackIMG.Dispose()
                    RestartSettings(True)
                End If
                Main_BackDOI.Dispose()
            ElseIf sender.Text = "Wall Active" Then
                Dim WActiveDOI As New ColorDialog
                With WActiveDOI
                    .AnyColor = True
                    .SolidColorOnly = False
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Wall_Active", Color.DimGray.ToArgb))
                End With
                ' Wall Active, Wall Fade, Switch and Switch Text save their colour and then call
                ' RestartSettings(True) rather than recolouring controls directly.
                If WActiveDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Wall_Active", WActiveDOI.Color.ToArgb, RegistryValueKind.DWord)
                    WActiveDOI.Dispose()
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Wall Fade" Then
                Dim WFadeDOI As New ColorDialog
                With WFadeDOI
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Wall_Fade", Color.DarkGray.ToArgb))
                End With
                If WFadeDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Wall_Fade", WFadeDOI.Color.ToArgb, RegistryValueKind.DWord)
                    WFadeDOI.Dispose()
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Switch" Then
                Dim SwitchDOI As New ColorDialog
                With SwitchDOI
                    .AnyColor = True
                    .SolidColorOnly = False
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Switch", Color.WhiteSmoke.ToArgb))
                End With
                If SwitchDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Switch", SwitchDOI.Color.ToArgb, RegistryValueKind.DWord)
                    SwitchDOI.Dispose()
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Switch Text" Then
                Dim SwitchTxtDOI As New ColorDialog
                With SwitchTxtDOI
                    .AnyColor = True
                    .SolidColorOnly = False
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Switch_Text", Color.DimGray.ToArgb))
                End With
                If SwitchTxtDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Switch_Text", SwitchTxtDOI.Color.ToArgb, RegistryValueKind.DWord)
                    SwitchTxtDOI.Dispose()
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Text" Then
                Dim Text_ClrDOI As New ColorDialog
                With Text_ClrDOI
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Text", Color.Gainsboro.ToArgb))
                End With
                If Text_ClrDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Text", Text_ClrDOI.Color.ToArgb, RegistryValueKind.DWord)
                    Text_ClrDOI.Dispose()
                    Text_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Text", Color.Black.ToArgb))
                    ' Text colour is applied only to CheckBox controls directly on this form.
                    For Each ctr In Me.Controls
                        If TypeOf ctr Is CheckBox Then
                            ctr.ForeColor = Text_Clr
                        End If
                    Next
                End If
            ElseIf sender.Text = "Horizontal Line" Then
                Dim HorLine_ClrDOI As New ColorDialog
                With HorLine_ClrDOI
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "HorLine", Color.Gainsboro.ToArgb))
                End With
                If HorLine_ClrDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "HorLine", HorLine_ClrDOI.Color.ToArgb, RegistryValueKind.DWord)
                    ' The line colour is kept in HorLine_Clr and a fresh one-pixel pen is built;
                    ' the old pen is disposed first to free its GDI handle.
                    HorLine_Clr = HorLine_ClrDOI.Color
                    If Not HorLine_Pen Is Nothing Then HorLine_Pen.Dispose()
                    HorLine_Pen = New Pen(HorLine_Clr, 1)
                    HorLine_ClrDOI.Dispose()
                    ' Redraws immediately by calling the base OnPaint, which raises the Paint
                    ' event, with a graphics object for this form and a 469 by 174 clip area; the
                    ' graphics object is disposed afterwards.
                    Dim graphics As Graphics = Me.CreateGraphics()
                    Dim rectangle As New Rectangle(0, 0, 469, 174)
                    MyBase.OnPaint(New PaintEventArgs(graphics, rectangle))
                    graphics.Dispose()
                End If
            ElseIf sender.Text = "Description" Then
                Dim Description_ClrDOI As New ColorDialog
                With Description_ClrDOI
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Description", Color.DarkGray.ToArgb))
                End With
                If Description_ClrDOI.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Registry.SetValue(main.RegSTR + Program + "\Config", "Description", Description_ClrDOI.Color.ToArgb, RegistryValueKind.DWord)
                    Description_ClrDOI.Dispose()
                    Description_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR + Program + "\Config", "Description", Color.Black.ToArgb))
                    ' The description label is optional, so it is recoloured only when present.
                    If Me.Controls.ContainsKey("DescriptionLB") Then
                        Me.Controls("DescriptionLB").ForeColor = Description_Clr
                    End If
                End If
            End If
        ElseIf ResetKeyPress = True Then
            If sender.Text = "Icon" Then
                ' Each reset branch switches to On Error Resume Next because
                ' RegistryKey.DeleteValue throws when the value does not exist, and a missing
                ' value is normal after a default.
                On Error Resume Next
                ' Writes the default "Ico5" into "!Icon", then deletes the value named "Icon".
                Registry.SetValue(main.RegSTR + Program + "\Config", "!Icon", "Ico5")
                CustOptions_DeleteValue("Icon")
                ' For Launcher the default icon is applied in place to this form, main, helpcentre
                ' and main.LaunchPadIcon; other programs call RestartSettings(True) instead.
                If Program = "Launcher" Then
                    Icon = Cypher_GetIcon("Ico5")
                    main.Icon = Icon
                    helpcentre.Icon = Icon
                    main.LaunchPadIcon.Icon = Icon
                Else
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Buttons" Then
                On Error Resume Next
                CustOptions_DeleteValue("Buttons")
                LButtons_Clr = Color.Gainsboro
                For Each ctr In Me.Controls
                    ' The reset recolours only controls of type Launcher_Module.Web_Control that
                    ' carry the "Cust_Distribution" tag.
                    If TypeOf (ctr) Is Launcher_Module.Web_Control And ctr.Tag = "Cust_Distribution" Then
                        ctr.BackColor = LButtons_Clr
                    End If
                Next
            ElseIf sender.Text = "Config" Then
                On Error Resume Next
                CustOptions_DeleteValue("Config")
                ' Config resets to Silver and is applied to the form background at once.
                Config_Clr = Color.Silver
                BackColor = Config_Clr
            ElseIf sender.Text = "Config Back" Then
                On Error Resume Next
                CustOptions_DeleteValue("Config_Background")
                ' The reset branches for the remaining keys call RestartSettings(True) only when
                ' the program is not Launcher.
                If Program <> "Launcher" Then
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Main" Then
                On Error Resume Next
                CustOptions_DeleteValue("Main")
                If Program <> "Launcher" Then
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Main Back" Then
                On Error Resume Next
                CustOptions_DeleteValue("Main_Background")
                If Program <> "Launcher" Then
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Wall Active" Then
                On Error Resume Next
                CustOptions_DeleteValue("Wall_Active")
                If Program <> "Launcher" Then
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Wall Fade" Then
                On Error Resume Next
                CustOptions_DeleteValue("Wall_Fade")
                If Program <> "Launcher" Then
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Switch" Then
                On Error Resume Next
                CustOptions_DeleteValue("Switch")
                If Program <> "Launcher" Then
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Switch Text" Then
                On Error Resume Next
                ' Registry value names are not case-sensitive, so "SWitch_Text" removes the value
                ' written as "Switch_Text".
                CustOptions_DeleteValue("SWitch_Text")
                If Program <> "Launcher" Then
                    RestartSettings(True)
                End If
            ElseIf sender.Text = "Text" Then
                On Error Resume Next
                CustOptions_DeleteValue("Text")
                ' Text reverts to RGB 64, 64, 64 on every CheckBox directly on the form.
                Text_Clr = Color.FromArgb(64, 64, 64)
                For Each ctr In Me.Controls
                    If TypeOf ctr Is CheckBox Then
                        ctr.ForeColor = Text_Clr
                    End If
                Next
            ElseIf sender.Text = "Horizontal Line" Then
                On Error Resume Next
                CustOptions_DeleteValue("HorLine")
                HorLine_Clr = Color.Gainsboro
                ' Same pen rebuild and immediate redraw as the edit branch, using the Gainsboro
                ' default.
                If Not HorLine_Pen Is Nothing Then HorLine_Pen.Dispose()
                HorLine_Pen = New Pen(HorLine_Clr, 1)
                Dim graphics As Graphics = Me.CreateGraphics()
                Dim rectangle As New Rectangle(0, 0, 469, 174)
                MyBase.OnPaint(New PaintEventArgs(graphics, rectangle))
                graphics.Dispose()
            ElseIf sender.Text = "Description" Then
                On Error Resume Next
                CustOptions_DeleteValue("Description")
                Description_Clr = Color.DimGray
                If Me.Controls.ContainsKey("DescriptionLB") Then
                    Me.Controls("DescriptionLB").ForeColor = Description_Clr
                End If
            ElseIf sender.Text = "Reset All" Then
                ' Reset All goes ahead only when the confirmation from main.PresetMode_Text
                ' returns OK.
                If main.PresetMode_Text("Selecting this option will reset all of the custom theme " + ControlChars.NewLine + "settings. Are you sure you wish to proceed?", 0, Nothing) = Windows.Forms.DialogResult.OK Then
                    If Program = "Wallpaper Switcher" And Application.ProductVersion > "1.1.0.0" Or Program = "Launcher" And Application.ProductVersion > "1.0.0.0" Then
                        On Error Resume Next
                        Dim RegCheck_Str = main.RegSTR + Program + "\Config"
                        Dim RegDEL_Str = "Software\Pelronor\" + Program + "\Config"
                        ' Parses as (GetValue = Nothing) = False, so a value is deleted only when
                        ' it exists, keeping DeleteValue from throwing for absent entries.
                        If Registry.GetValue(RegCheck_Str, "!Icon", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("!Icon")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Buttons", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Buttons")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Config", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Config")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Config_Background", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Config_Background")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Description", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Description")
                        End If
                        If Registry.GetValue(RegCheck_Str, "HorLine", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("HorLine")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Main", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Main")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Main_Background", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Main_Background")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Text", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Text")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Wall_Active", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Wall_Active")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Wall_Fade", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Wall_Fade")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Switch", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Switch")
                        End If
                        If Registry.GetValue(RegCheck_Str, "Switch_Text", Nothing) = Nothing = False Then
                            CustOptions_DeleteValue("Switch_Text")
                        End If
                    End If
                    ' RestartSettings(True) runs after any confirmed Reset All, whether or not the
                    ' version test allowed the deletes.
                    RestartSettings(True)
                End If
            End If
            ' When ResetKeyPress is still set after a reset, passes a synthetic Shift key event to
            ' CustOptions_KeyDown.
            If ResetKeyPress Then CustOptions_KeyDown(New Object, New KeyEventArgs(Keys.ShiftKey))
        End If
        ' Leaves before the er label so a successful run does not show the error message.
        Exit Sub
er:
        ' Shared error exit for any failure not covered by a local On Error Resume Next, such as a
        ' bad stored icon name or an unreadable image file.
        main.PresetMode_Text("130", 3, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the program's Config key under HKEY_CURRENT_USER for writing and removes one value;
    ''' Using closes the key. A missing key gives Nothing and a missing value makes DeleteValue
    ''' throw, so callers wrap calls in On Error Resume Next or check for the value first.
    ''' </summary>
    Private Sub CustOptions_DeleteValue(ByVal Name As String)
        Using Config_Key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Pelronor\" + Program + "\Config", True)
            Config_Key.DeleteValue(Name)
        End Using
    End Sub
End Class
End Namespace
