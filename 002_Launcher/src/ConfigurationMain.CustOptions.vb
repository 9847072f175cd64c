' Handles a change of the customization option on the configuration form, and works in one of two
' modes chosen by ResetKeyPress. In apply mode, most options open a color or image-file dialog and
' write the choice under the program's Config registry key. The form is then updated directly, or
' a message is sent to the running target program, or RestartSettings(True) is called. The Icon
' option instead builds a picture box and up-down selector whose handlers live elsewhere in the
' class. In reset mode, the matching value is deleted through CustOptions_DeleteValue, and the
' default comes from a fixed color or, by reflection, from the target program's resource class.
Imports System.IO
Imports Microsoft.Win32

Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits Form

    ''' <summary>
    ''' Raised with sender set to the options combo box, whose Text is the selected option name.
    ''' Every branch tests that exact text, so renaming an item in the list silently disables its
    ''' branch. In both modes, every call first tears down any icon-picker controls left over from a
    ''' previous selection.
    ''' </summary>
    Protected Friend Sub CustOptions_SelectedIndexChanged(sender As Object, e As EventArgs)
        'Handles Index Changing in CustOption Combobox to Display proper Customization setting

        On Error GoTo DebugSub
        ' Both icon controls must exist together before the cleanup runs. Disposing them removes
        ' them from Me.Controls, so the next Icon selection creates fresh ones instead of adding
        ' duplicates under the same names.
        If Me.Controls.ContainsKey("SelectIcoPIC") And Me.Controls.ContainsKey("SelectIcoDUD") Then  'If The Ico Selection options are Visible and "Ico" not Selected from combobox, then remove the icon options
            Me.Controls.Item("SelectIcoPIC").Dispose()
            Me.Controls.Item("SelectIcoDUD").Dispose()

            ' Puts the combo box back at (11, 76), the spot the up-down selector takes over while
            ' the icon picker is shown.
            Me.Controls.Item("CustOptionsCmB").Location = New Point(11, 76)

            ' Restores the two buttons that the Icon branch hides and disables while the picker
            ' occupies the top of the form.
            Me.Controls.Item("PackageBTN").Visible = True
            Me.Controls.Item("LocateBTN").Visible = True
            Me.Controls.Item("PackageBTN").Enabled = True
            Me.Controls.Item("LocateBTN").Enabled = True
        End If

        ' ResetKeyPress is a form-level flag. False means the user picked an option to change it;
        ' True means the same selection is to be reset to its default.
        If Not ResetKeyPress Then 'Runs when Option is changed by the user and Apply button not pressed
            ' Builds a 110x55 preview and a selector below it. The preview's MouseUp handler
            ' accepts or discards the new icon.
            If sender.Text = "Icon" Then 'Allow User to Change the Icon image
                Dim Pic As New PictureBox
                Dim Du As New DomainUpDown

                ' Hidden and disabled, not just hidden, so keyboard focus cannot reach them while
                ' the icon picker covers their area.
                Me.Controls.Item("PackageBTN").Visible = False
                Me.Controls.Item("LocateBTN").Visible = False
                Me.Controls.Item("PackageBTN").Enabled = False
                Me.Controls.Item("LocateBTN").Enabled = False

                'Picturebox in configuration window to select and preview the icons to be used.
                With Pic
                    ' The preview background is taken from the stored HorLine color, falling back
                    ' to Gainsboro when that value is absent.
                    .BackColor = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb))
                    .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                    .Location = New Point(11, 13)
                    .Name = "SelectIcoPIC"
                    .Size = New Size(110, 55)
                    .SizeMode = PictureBoxSizeMode.CenterImage

                    ' The text stored in SelectIcoPIC_Des depends on the program name and on
                    ' ProgramVersion being at least 1300. ChrW(13) and ChrW(10) add a line break
                    ' before the tip.
                    If Program.ToLower() = "wallpaper switcher" AndAlso ProgramVersion >= 1300 Then
                        SelectIcoPIC_Des = "Customize the Icon used for " & Program & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & "Tip: Right-Click to Discard Changes"
                    Else
                        SelectIcoPIC_Des = "The image in this control represents the icon that is to be shown in " & Program & ". Click to accept the new icon and right-click to discard the change."
                    End If
                    ' The control is added to the form before its mouse handlers are attached; the
                    ' hover and leave handlers are shared with other controls.
                    Me.Controls.Add(Pic)
                    AddHandler .MouseUp, AddressOf SelectIcoPIC_MouseUp
                    AddHandler .MouseHover, AddressOf Control_MouseHover
                    AddHandler .MouseLeave, AddressOf Control_MouseLeave
                End With

                'Selector to choose the Icon to be Assigned to the Program
                Me.Controls.Item("CustOptionsCmB").Location = New Point(11, 101)

                ' The selector lists seven icon sets at indexes 0 to 6. The stored "!Icon" string
                ' encodes a one-based position in this list.
                With Du
                    .Location = New Point(11, 76)
                    .Name = "SelectIcoDUD"
                    .Size = New Size(110, 22)
                    ' The order of these items must match the numbering of the stored icon keys.
                    ' Inserting or reordering an entry shifts which icon each stored key selects.
                    With .Items
                        .Add("Classic")
                        .Add("Halloween")
                        .Add("Ebony & Ivory")
                        .Add("Ebony & Silver")
                        .Add("Launcher 1.1")
                        .Add("Launcher Aqua")
                        .Add("Launcher Rust")
                    End With

                    ' The preview shows the icon returned by Cypher_GetIcon for the stored key,
                    ' converted to a bitmap. The key defaults to "Ico5" when the value is absent.
                    Pic.Image = Cypher_GetIcon(CStr(Registry.GetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico5"))).ToBitmap()
                    ' The first three characters are stripped and the remaining number, made
                    ' zero-based, becomes the index. For example, "Ico5" gives "5", then 5 - 1 =
                    ' 4, which selects "Launcher 1.1". A stored number outside 1 to 7 gives an
                    ' index outside 0 to 6.
                    .SelectedIndex = CDbl(Registry.GetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico5").ToString.Remove(0, 3)) - 1
                    'Value is assigned before the handlers are attached to avoid triggering selection change sub

                    Me.Controls.Add(Du)
                    ' Handlers are attached only after SelectedIndex is set, so the initial
                    ' selection raises no change event.
                    AddHandler .KeyDown, AddressOf SelectIcoDUD_KeyDown
                    AddHandler .SelectedItemChanged, AddressOf SelectIcoDUD_SelectedItemChanged
                End With

            ElseIf sender.Text = "Buttons" Then

                ' Opens fully expanded with the stored button color preselected, or Gainsboro when
                ' none is stored.
                Dim ColorDia As New ColorDialog
                With ColorDia
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Buttons", Color.Gainsboro.ToArgb))
                End With

                If ColorDia.ShowDialog() = DialogResult.OK Then
                    ' The ARGB value is a signed Int32 and is stored as a DWord.
                    Registry.SetValue(main.RegSTR & Program & "\Config", "Buttons", ColorDia.Color.ToArgb, RegistryValueKind.DWord)
                    ColorDia.Dispose()

                    ' Reads the value back from the registry rather than using the dialog's color,
                    ' so the form reflects what was actually stored.
                    Me.LButtons_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Buttons", Color.Gainsboro.ToArgb))

                    ' Any control tagged "Cust_Distribution" receives the new button back color.
                    ' The reset branch below only recolors Web_Control and Label instances with
                    ' that tag.
                    For Each cnt In Me.Controls
                        If TypeOf cnt Is Control And cnt.Tag = "Cust_Distribution" Then cnt.BackColor = LButtons_Clr
                    Next

                End If


            ElseIf sender.Text = "Config" Then 'Colores background of configuration window

                ' Same dialog pattern as Buttons, but with WhiteSmoke as the preselected fallback.
                Dim ColorDia As New ColorDialog
                With ColorDia
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Config", Color.WhiteSmoke.ToArgb))
                End With

                If ColorDia.ShowDialog() = DialogResult.OK Then
                    Registry.SetValue(main.RegSTR & Program & "\Config", "Config", ColorDia.Color.ToArgb, RegistryValueKind.DWord)
                    ColorDia.Dispose()

                    ' The stored color is applied straight to the form background, so no restart
                    ' is needed.
                    Me.Config_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Config", Color.Gainsboro.ToArgb))
                    Me.BackColor = Me.Config_Clr
                End If

            ElseIf sender.Text = "Config Back" Then

                ' The Using block disposes the dialog on every path, including cancel.
                Using OpenFile As New OpenFileDialog
                    With OpenFile
                        .Title = "Select Config Background"
                        .Filter = "Image Files|*.bmp;*.gif;*.jpe;*.jpeg;*.jpg;*.png;*.tif;*.tiff"

                        ' Starts in the program's shared background folder when it exists.
                        ' Otherwise the empty InitialDirectory leaves the starting folder to the
                        ' dialog.
                        Dim StartDir As String = "C:\Users\All Users\Pelronor\" & Program & "\Config Backgrounds"
                        If Directory.Exists(StartDir) = True Then
                            .InitialDirectory = StartDir
                        Else
                            .InitialDirectory = String.Empty
                        End If
                    End With

                    If OpenFile.ShowDialog() = DialogResult.OK Then
                        ' The image is loaded only to be serialized by Cypher_BytesfromImage into
                        ' Config_Background. Disposing it afterward releases the file.
                        Using Img As Image = Image.FromFile(OpenFile.FileName)
                            Registry.SetValue(main.RegSTR & Program & "\Config", "Config_Background", Cypher_BytesfromImage(Img))
                        End Using

                        ' For the named program at ProgramVersion 1300 or later, the form
                        ' background is swapped in place and the running program is messaged. Any
                        ' other program goes through RestartSettings(True).
                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                            If Not Me.BackgroundImage Is Nothing Then
                                ' The previous background is disposed before it is replaced, so
                                ' its image resources are not held until collection.
                                Me.BackgroundImage.Dispose()
                            End If
                            Me.BackgroundImage = New Bitmap(OpenFile.FileName)

                            Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                        Else
                            RestartSettings(True)
                        End If
                    End If
                End Using


            ElseIf sender.Text = "Main" Then 'Colores background of Main window

                ' From here on the color branches use Using, so the dialog is disposed whether or
                ' not the user confirms.
                Using ColorDia As New ColorDialog
                    With ColorDia
                        .AnyColor = True
                        .AllowFullOpen = True
                        .FullOpen = True
                        .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Main", Color.WhiteSmoke.ToArgb))
                    End With

                    If ColorDia.ShowDialog() = DialogResult.OK Then
                        ' No RegistryValueKind is passed; an Int32 value is stored as a DWord by
                        ' default.
                        Registry.SetValue(main.RegSTR & Program & "\Config", "Main", ColorDia.Color.ToArgb)

                        ' Launcher needs neither a message nor a restart here; the registry write
                        ' is the only effect this branch has for it.
                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                            Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                        ElseIf Not Program = "Launcher" Then
                            RestartSettings(True)
                        End If
                    End If
                End Using

            ElseIf sender.Text = "Main Back" Then

                ' Same flow as Config Back, except the image goes to Main_Background and this
                ' form's background is left alone.
                Using OpenFile As New OpenFileDialog
                    With OpenFile
                        .Title = "Select Main Background"
                        .Filter = "Image Files|*.bmp;*.gif;*.jpe;*.jpeg;*.jpg;*.png;*.tif;*.tiff"

                        ' This path ends with a trailing backslash, unlike the Config Back folder;
                        ' Directory.Exists accepts either form.
                        Dim StartDir As String = "C:\Users\All Users\Pelronor\" & Program & "\Main Backgrounds\"
                        If Directory.Exists(StartDir) = True Then
                            .InitialDirectory = StartDir
                        Else
                            .InitialDirectory = String.Empty
                        End If
                    End With

                    If OpenFile.ShowDialog() = DialogResult.OK Then
                        Using Img As Image = Image.FromFile(OpenFile.FileName)
                            Registry.SetValue(main.RegSTR & Program & "\Config", "Main_Background", Cypher_BytesfromImage(Img))
                        End Using

                        ' Unlike the Main color branch, Launcher also falls into RestartSettings
                        ' here.
                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                            Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                        Else
                            RestartSettings(True)
                        End If
                    End If
                End Using

            ElseIf sender.Text = "Wall Active" Then

                ' The Wall Active, Wall Fade, Switch and Switch Text branches share one shape.
                ' Each preselects the stored color, writes the DWord, then messages the program or
                ' restarts. None of them changes this form.
                Using ColorDia As New ColorDialog
                    With ColorDia
                        .AnyColor = True
                        ' SolidColorOnly is False, so the dialog does not restrict the choice to
                        ' solid system colors.
                        .SolidColorOnly = False
                        .FullOpen = True
                        .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Wall_Active", Color.DimGray.ToArgb))
                    End With

                    If ColorDia.ShowDialog() = DialogResult.OK Then
                        Registry.SetValue(main.RegSTR & Program & "\Config", "Wall_Active", ColorDia.Color.ToArgb, RegistryValueKind.DWord)

                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                            Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                        Else
                            RestartSettings(True)
                        End If
                    End If
                End Using

            ElseIf sender.Text = "Wall Fade" Then

                Using ColorDia As New ColorDialog
                    With ColorDia
                        .AnyColor = True
                        .SolidColorOnly = False
                        .FullOpen = True
                        .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Wall_Fade", Color.DimGray.ToArgb))
                    End With

                    If ColorDia.ShowDialog() = DialogResult.OK Then
                        Registry.SetValue(main.RegSTR & Program & "\Config", "Wall_Fade", ColorDia.Color.ToArgb, RegistryValueKind.DWord)

                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                            Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                        Else
                            RestartSettings(True)
                        End If
                    End If
                End Using

            ElseIf sender.Text = "Switch" Then

                Using ColorDia As New ColorDialog
                    With ColorDia
                        .AnyColor = True
                        .SolidColorOnly = False
                        .FullOpen = True
                        ' WhiteSmoke is the fallback here; Wall Active, Wall Fade and Switch Text
                        ' use DimGray.
                        .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Switch", Color.WhiteSmoke.ToArgb))
                    End With

                    If ColorDia.ShowDialog() = DialogResult.OK Then
                        Registry.SetValue(main.RegSTR & Program & "\Config", "Switch", ColorDia.Color.ToArgb, RegistryValueKind.DWord)

                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                            Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                        Else
                            RestartSettings(True)
                        End If
                    End If
                End Using

            ElseIf sender.Text = "Switch Text" Then

                Using ColorDia As New ColorDialog
                    With ColorDia
                        .AnyColor = True
                        .SolidColorOnly = False
                        .FullOpen = True
                        .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Switch_Text", Color.DimGray.ToArgb))
                    End With

                    If ColorDia.ShowDialog() = DialogResult.OK Then
                        Registry.SetValue(main.RegSTR & Program & "\Config", "Switch_Text", ColorDia.Color.ToArgb, RegistryValueKind.DWord)

                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                            Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                        Else
                            RestartSettings(True)
                        End If
                    End If
                End Using

            ElseIf sender.Text = "Text" Then

                ' Text changes recolor the form immediately, so no message or restart follows.
                Dim ColorDia As New ColorDialog
                With ColorDia
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Text", Color.Gainsboro.ToArgb))
                End With

                If ColorDia.ShowDialog() = DialogResult.OK Then
                    Registry.SetValue(main.RegSTR & Program & "\Config", "Text", ColorDia.Color.ToArgb, RegistryValueKind.DWord)
                    ColorDia.Dispose()

                    ' Reads back with Black as the fallback, while the dialog above preselects
                    ' Gainsboro when the value is absent.
                    Me.Text_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Text", Color.Black.ToArgb))

                    ' Only CheckBox controls take the text color; labels and other controls keep
                    ' their ForeColor.
                    For Each cnt In Me.Controls
                        If TypeOf cnt Is CheckBox Then CType(cnt, CheckBox).ForeColor = Text_Clr
                    Next

                End If


            ElseIf sender.Text = "Horizontal Line" Then

                Dim ColorDia As New ColorDialog
                With ColorDia
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb))
                End With

                If ColorDia.ShowDialog() = DialogResult.OK Then
                    Registry.SetValue(main.RegSTR & Program & "\Config", "HorLine", ColorDia.Color.ToArgb, RegistryValueKind.DWord)
                    ' The color from the dialog is used directly rather than read back from the
                    ' registry as in the other branches.
                    Me.HorLine_Clr = ColorDia.Color
                    ' The old pen is disposed before it is replaced, so only one pen for the line
                    ' is held at a time.
                    If Not Me.HorLine_Pen Is Nothing Then Me.HorLine_Pen.Dispose()
                    Me.HorLine_Pen = New Pen(HorLine_Clr, 1)
                    ColorDia.Dispose()

                    ' Calls the base OnPaint, which raises Paint, on a temporary Graphics over a
                    ' 469x174 area, so Paint handlers redraw at once with the new pen.
                    Using Gfx As Graphics = Me.CreateGraphics
                        MyBase.OnPaint(New System.Windows.Forms.PaintEventArgs(Gfx, New Rectangle(0, 0, 469, 174)))
                    End Using
                End If

            ElseIf sender.Text = "Description" Then

                ' DarkGray is preselected here, but the read-back below falls back to Black.
                Dim ColorDia As New ColorDialog
                With ColorDia
                    .AnyColor = True
                    .AllowFullOpen = True
                    .FullOpen = True
                    .Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Description", Color.DarkGray.ToArgb))
                End With

                If ColorDia.ShowDialog() = DialogResult.OK Then
                    Registry.SetValue(main.RegSTR & Program & "\Config", "Description", ColorDia.Color.ToArgb, RegistryValueKind.DWord)

                    ColorDia.Dispose()

                    Me.Description_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Description", Color.Black.ToArgb))

                    ' The label exists only in some layouts, so its color is changed only when a
                    ' control with that key is present.
                    If Me.Controls.ContainsKey("DescriptionLB") Then
                        Me.Controls.Item("DescriptionLB").ForeColor = Description_Clr
                    End If
                End If

            End If
        Else 'Reset Change in program Registry
            'Runs When Reset Changes are appllied to values by the user, (Changes corresponding value in Registry and Windows Environment)
            Dim ResourcesfromDLL As Type = Nothing
            If Program.ToLower = "wallpaper switcher" Then
                Select Case Program.ToLower
                    Case "wallpaper switcher"
                        If ProgramVersion >= 1300 Then
                            ' Loads the target program's assembly from Program_Path and takes its
                            ' first manifest resource name. Everything before the first dot is
                            ' used as the root namespace. For example, "Ws.Resources.resources"
                            ' gives "Ws", so the type looked up is "Ws.My.Resources.Resources". A
                            ' name with no dot makes Substring throw, which goes to DebugSub.
                            Dim Assem As Reflection.Assembly = Reflection.Assembly.LoadFrom(Program_Path)
                            Dim Name As String = Assem.GetManifestResourceNames(0)
                            Name = Name.Substring(0, Name.IndexOf("."))
                            ResourcesfromDLL = Assem.GetType(Name & ".My.Resources.Resources")
                        End If
                End Select
            End If

            'Resetting the Icon will not affect tiles in HelpCentre or Main Window.
            'HelpCentre tile icons are set as The Icon fromProgram_Path & Main_Recentner tiles take program icon from Tiles folder in MainDirectory
            If sender.Text = "Icon" Then
                ' Resume Next stays active for the rest of the method once executed, so later
                ' failures in any reset step are skipped instead of reaching DebugSub.
                On Error Resume Next
                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    ' Reads the DefaultIcon property of the resources type by reflection; the
                    ' result is the registry key string for the default icon.
                    Dim WS_DefaultIcon = CStr(ResourcesfromDLL.InvokeMember("DefaultIcon", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing))

                    If Program.ToLower = "wallpaper switcher" Then
                        ' Writes to Prog_Config_RegSTR rather than the main.RegSTR path used
                        ' elsewhere, then messages the running program so it can pick up the
                        ' change.
                        If ProgramVersion >= 1300 Then Registry.SetValue(Prog_Config_RegSTR, "!Icon", WS_DefaultIcon) : Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                    End If
                    Me.Icon = Cypher_GetIcon(WS_DefaultIcon)
                Else
                    ' The other programs reset "!Icon" to "Ico5" and then delete the separate
                    ' "Icon" value.
                    Registry.SetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico5")
                    Dim RegSub As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Pelronor\" & Program & "\Config", True)
                    RegSub.DeleteValue("Icon")
                    RegSub.Close()
                    ' Launcher can update its open windows and tray icon in place. Any other
                    ' program needs RestartSettings to show the new icon.
                    If Program = "Launcher" Then 'This unless block handles resetting the icons in HelpCentre and Main windows.
                        Me.Icon = Cypher_GetIcon("Ico5")
                        main.Icon = Me.Icon
                        helpcentre.Icon = Me.Icon
                        main.LaunchPadIcon.Icon = Me.Icon
                    Else
                        RestartSettings(True)
                    End If
                End If

            ElseIf sender.text = "Buttons" Then
                ' Deleting the value makes later reads fall back to their built-in defaults. The
                ' in-memory color below is reset separately because it is cached on the form.
                On Error Resume Next
                CustOptions_DeleteValue("Buttons")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Select Case Program.ToLower
                        Case "wallpaper switcher"
                            ' The default comes from the target program's DefaultButtonColor
                            ' resource, read only when the resources type was loaded. Otherwise
                            ' LButtons_Clr keeps its current value.
                            If ProgramVersion >= 1300 Then If Not ResourcesfromDLL Is Nothing Then Me.LButtons_Clr = Color.FromArgb(CInt(ResourcesfromDLL.InvokeMember("DefaultButtonColor", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)))
                    End Select
                Else
                    Me.LButtons_Clr = Color.Gainsboro
                End If

                ' Only Web_Control and Label instances tagged "Cust_Distribution" are recolored;
                ' other tagged controls keep the old color.
                For Each buttonitem In Me.Controls
                    If TypeOf buttonitem Is Web_Control AndAlso CStr(CType(buttonitem, Web_Control).Tag) = "Cust_Distribution" Then
                        CType(buttonitem, Web_Control).BackColor = LButtons_Clr
                    ElseIf TypeOf buttonitem Is Label AndAlso CStr(CType(buttonitem, Label).Tag) = "Cust_Distribution" Then
                        CType(buttonitem, Label).BackColor = LButtons_Clr
                    End If
                Next

            ElseIf sender.text = "Config" Then
                On Error Resume Next
                CustOptions_DeleteValue("Config")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Select Case Program.ToLower
                        Case "wallpaper switcher"
                            ' Relies on ResourcesfromDLL being set. Any failure is skipped under
                            ' the Resume Next set just above.
                            If ProgramVersion >= 1300 Then Me.Config_Clr = Color.FromArgb(CInt(ResourcesfromDLL.InvokeMember("DefaultConfigColor", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)))
                    End Select
                Else
                    ' Silver is the reset default here, while the apply branch falls back to
                    ' WhiteSmoke or Gainsboro.
                    Me.Config_Clr = Color.Silver
                End If

                Me.BackColor = Me.Config_Clr

            ElseIf sender.Text = "Config Back" Then
                On Error Resume Next
                CustOptions_DeleteValue("Config_Background")
                ' The background is cleared before a default is loaded, so for programs without a
                ' default image the form is left with no background image.
                If Not Me.BackgroundImage Is Nothing Then Me.BackgroundImage.Dispose() : Me.BackgroundImage = Nothing

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Select Case Program.ToLower
                        Case "wallpaper switcher"
                            ' GetDefaultResources supplies the default background, cast to Bitmap.
                            If ProgramVersion >= 1300 Then Me.BackgroundImage = CType(GetDefaultResources("Default_Config_Background"), Bitmap)
                    End Select
                ElseIf Not Program = "Launcher" Then
                    RestartSettings(True)
                End If


            ElseIf sender.Text = "Main" Then
                ' This and the following reset branches run without Resume Next unless an earlier
                ' statement in this call already set it.
                CustOptions_DeleteValue("Main")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                ElseIf Not Program = "Launcher" Then
                    RestartSettings(True)
                End If

            ElseIf sender.Text = "Main Back" Then
                CustOptions_DeleteValue("Main_Background")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                ElseIf Not Program = "Launcher" Then
                    RestartSettings(True)
                End If

            ElseIf sender.Text = "Wall Active" Then
                On Error Resume Next
                CustOptions_DeleteValue("Wall_Active")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                ElseIf Not Program = "Launcher" Then
                    RestartSettings(True)
                End If

            ElseIf sender.Text = "Wall Fade" Then
                On Error Resume Next
                CustOptions_DeleteValue("Wall_Fade")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                ElseIf Not Program = "Launcher" Then
                    RestartSettings(True)
                End If

            ElseIf sender.Text = "Switch" Then
                CustOptions_DeleteValue("Switch")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                ElseIf Not Program = "Launcher" Then
                    RestartSettings(True)
                End If

            ElseIf sender.Text = "Switch Text" Then
                CustOptions_DeleteValue("Switch_Text")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                ElseIf Not Program = "Launcher" Then
                    RestartSettings(True)
                End If

            ElseIf sender.Text = "Text" Then
                CustOptions_DeleteValue("Text")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Select Case Program.ToLower
                        Case "wallpaper switcher"
                            If ProgramVersion >= 1300 Then Me.Text_Clr = Color.FromArgb(CInt(ResourcesfromDLL.InvokeMember("DefaultTextColor", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)))
                    End Select
                Else
                    ' Resets to a dark gray of RGB 64, 64, 64 when the program has no resource
                    ' default.
                    Me.Text_Clr = Color.FromArgb(64, 64, 64)
                End If

                For Each cnt In Me.Controls
                    If TypeOf cnt Is CheckBox Then CType(cnt, CheckBox).ForeColor = Text_Clr
                Next

            ElseIf sender.Text = "Horizontal Line" Then
                CustOptions_DeleteValue("HorLine")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Select Case Program.ToLower
                        Case "wallpaper switcher"
                            If ProgramVersion >= 1300 Then Me.HorLine_Clr = Color.FromArgb(CInt(ResourcesfromDLL.InvokeMember("DefaultHLineColor", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)))
                    End Select
                Else
                    Me.HorLine_Clr = Color.Gainsboro
                End If

                ' Same pen replacement and immediate base-paint redraw as the apply branch for
                ' Horizontal Line.
                If Not Me.HorLine_Pen Is Nothing Then Me.HorLine_Pen.Dispose()
                Me.HorLine_Pen = New Pen(HorLine_Clr, 1)

                Using Gfx As Graphics = Me.CreateGraphics
                    MyBase.OnPaint(New System.Windows.Forms.PaintEventArgs(Gfx, New Rectangle(0, 0, 469, 174)))
                End Using

            ElseIf sender.Text = "Description" Then
                CustOptions_DeleteValue("Description")

                If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                    Select Case Program.ToLower
                        Case "wallpaper switcher"
                            If ProgramVersion >= 1300 Then Me.Description_Clr = Color.FromArgb(CInt(ResourcesfromDLL.InvokeMember("DefaultDescriptionColor", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)))
                    End Select
                Else
                    Me.Description_Clr = Color.DimGray
                End If

                If Me.Controls.ContainsKey("DescriptionLB") Then
                    Me.Controls.Item("DescriptionLB").ForeColor = Description_Clr
                End If


            ElseIf sender.Text = "Reset All" Then

                ' Asks for confirmation first; nothing is reset unless the prompt returns OK.
                If main.PresetMode_Text("Selecting this option will reset all of the custom theme " & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & "settings. Are you sure you wish to proceed?", 0, Nothing) = Windows.Forms.DialogResult.OK Then

                    ' VB's And binds tighter than Or, so this reads as (named program And version
                    ' check) Or (Launcher And version check). Each name has its own ProductVersion
                    ' threshold.
                    If (Program = "Wallpaper Switcher" And Application.ProductVersion > "1.1.0.0") Or Program = "Launcher" And Application.ProductVersion > "1.0.0.0" Then
                        On Error Resume Next

                        Dim verSTR As String = main.RegSTR & Program & "\Config"
                        Dim ProgSTR As String = "Software\Pelronor\" & Program & "\Config"

                        'Launcher and Custom Sub Folder Registery files Open
                        Dim ProgSub As RegistryKey = Registry.CurrentUser.OpenSubKey(ProgSTR, True)
                        With ProgSub

                            ' Each value is deleted only when present. Passing False also keeps
                            ' DeleteValue from throwing when a name is missing.
                            If Not .GetValue("!Icon", Nothing) Is Nothing Then .DeleteValue("!Icon", False)

                            'CustOptions Items Reset
                            If Not .GetValue("Buttons", Nothing) Is Nothing Then .DeleteValue("Buttons", False)
                            If Not .GetValue("Config", Nothing) Is Nothing Then .DeleteValue("Config", False)
                            If Not .GetValue("Config_Background", Nothing) Is Nothing Then .DeleteValue("Config_Background", False)
                            If Not .GetValue("Main", Nothing) Is Nothing Then .DeleteValue("Main", False)
                            If Not .GetValue("Main_Background", Nothing) Is Nothing Then .DeleteValue("Main_Background", False)
                            If Not .GetValue("Description", Nothing) Is Nothing Then .DeleteValue("Description", False)
                            If Not .GetValue("HorLine", Nothing) Is Nothing Then .DeleteValue("HorLine", False)
                            If Not .GetValue("Text", Nothing) Is Nothing Then .DeleteValue("Text", False)
                            If Not .GetValue("Wall_Active", Nothing) Is Nothing Then .DeleteValue("Wall_Active", False)
                            If Not .GetValue("Wall_Fade", Nothing) Is Nothing Then .DeleteValue("Wall_Fade", False)
                            If Not .GetValue("Switch", Nothing) Is Nothing Then .DeleteValue("Switch", False)
                            If Not .GetValue("Switch_Text", Nothing) Is Nothing Then .DeleteValue("Switch_Text", False)

                            ' Applies the icon, background image and config color defaults to this
                            ' form directly. It then messages the running program and reloads all
                            ' customization settings from the now-emptied key.
                            If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                                Me.Icon = Cypher_GetIcon(CStr(ResourcesfromDLL.InvokeMember("DefaultIcon", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)))
                                If Not Me.BackgroundImage Is Nothing Then Me.BackgroundImage.Dispose()
                                Me.BackgroundImage = CType(GetDefaultResources("Default_Config_Background"), Bitmap)
                                Me.BackColor = Color.FromArgb(CInt(ResourcesfromDLL.InvokeMember("DefaultConfigColor", System.Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)))
                                Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
                                LoadCustomizationSettings()
                            Else
                                RestartSettings(True)
                            End If

                        End With
                        ' Closes the key opened above once all deletions and refreshes are done.
                        ProgSub.Close()
                    End If

                End If

            End If

            ' Runs after any reset branch, with a placeholder sender and a Shift key event.
            If ResetKeyPress Then CustOptions_KeyDown(New Object, New System.Windows.Forms.KeyEventArgs(Keys.ShiftKey)) 'Brings Focus into Dialog
        End If

        ' Keeps the normal path from falling into the error handler below.
        Exit Sub
DebugSub:
        ' Shows message code "130" in mode 3 through main.PresetMode_Text whenever an error
        ' reaches this handler.
        main.PresetMode_Text("130", 3, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes one named value from the program's Config subkey under HKEY_CURRENT_USER, and only
    ''' when that value currently exists. If the subkey itself is absent, OpenSubKey returns Nothing
    ''' and GetValue throws, which the caller's active error handler receives. The Using block
    ''' disposes the key on every path.
    ''' </summary>
    Private Sub CustOptions_DeleteValue(ByVal Name As String)
        Using Config_Key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Pelronor\" & Program & "\Config", True)
            If Not Information.IsNothing(Config_Key.GetValue(Name)) Then Config_Key.DeleteValue(Name)
        End Using
    End Sub

End Class
End Namespace
