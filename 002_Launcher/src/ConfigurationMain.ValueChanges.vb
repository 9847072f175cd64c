' Event handlers for the configuration form that save each option to the registry as it is changed
' and swap in pressed-state button images. Control_ValueChanged writes NumericUpDown and
' DomainUpDown values under Prog_RegSTR or Prog_Config_RegSTR. Control_SelectedIndexChanged
' refills the one MA_DefaultsDUD list for whichever Milestone Archiver default the MA_DefaultsCOM
' combo box names. Control_ValueChanged then reads that combo box's index to choose the registry
' name, so the combo box must be set before the list is. All handlers branch on the shared
' Program, Program_Version and ProgramVersion values, and the click handler also sends a message
' to the running program.
Imports Launcher.Pelronor
Imports Launcher.Pelronor.Evrgen
Imports Launcher.Pelronor.Communication

Imports System.Environment
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Threading.Thread

Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits Form


    'Config Generic Options


    'Milestone Archiver Config Defaults '

    'Wallpaper Switcher 1.3 Config Access/Bubble Controls (and comparative elements)

    Protected Friend Sub Control_MouseDoubleClick(
                      sender As Object, e As MouseEventArgs)
        'Mouse DoubleClick
        On Error Resume Next
        ' Treats a double-click as a single click, and On Error Resume Next hides any error
        ' Control_MouseClick raises.
        Control_MouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' Handles value changes for both up/down kinds. The sender is typed Object, so Name, Value,
    ''' Tag and SelectedIndex are reached through late binding, and the branch taken depends only on
    ''' the control's type, its Name and the Program string.
    ''' </summary>
    Protected Friend Sub Control_ValueChanged(sender As Object, e As EventArgs)

        'CHECKPOINT // Numeric Up/Down Value Changes 
        If TypeOf sender Is NumericUpDown Then

            ' Control names are compared exactly and with case, so a renamed control is ignored
            ' without notice.
            If sender.Name = "UC20_DefaultNUD" Then
                Dim UC20_DefaultNUD As NumericUpDown = sender
                ' The Tag doubles as the registry value name. "IN" is stored as a string value (its
                ' text: Mono turns no number into a string value) and every other tag as a DWORD,
                ' so readers must read them back differently.
                If UC20_DefaultNUD.Tag = "IN"
                    SetValue(Prog_RegSTR,
                             UC20_DefaultNUD.Tag, CStr(UC20_DefaultNUD.Value),
                             RegistryValueKind.String)
                Else
                    SetValue(Prog_RegSTR,
                             UC20_DefaultNUD.Tag, UC20_DefaultNUD.Value,
                             RegistryValueKind.DWord)
                End If
                ' Only the local reference is cleared; the control itself is untouched.
                UC20_DefaultNUD = Nothing

            ElseIf sender.Name = "S_DecimalNUD" Then
                ' Saves the decimal setting under the fixed name "DP" instead of using a Tag.
                SetValue(Prog_RegSTR, "DP", sender.Value,
                         RegistryValueKind.DWord)
            End If

            'CHECKPOINT // Domain Up/Down Value Changes
        ElseIf TypeOf sender Is DomainUpDown

            'Configure Unit Converter
            If Program = "Unit Converter" Then

                ' For a Unit Converter DomainUpDown, the Tag names the measurement section and the
                ' selected text carries the unit symbol in brackets. Both are combined into the
                ' registry name and the stored value.
                Dim UC20_SectionDUD As DomainUpDown = sender,
                    RegistryPath, UC20_UnitList As String

                ' The registry name is the Tag plus "_Int" or "_Con", which splits the two lists
                ' of one section; for example, Tag "Length" on UC20_ConDUD gives "Length_Con". A
                ' DomainUpDown with any other name leaves RegistryPath as Nothing.
                If sender.Name = "UC20_IntDUD" Then
                    RegistryPath = UC20_SectionDUD.Tag & "_Int"
                ElseIf sender.Name = "UC20_ConDUD" Then
                    RegistryPath = UC20_SectionDUD.Tag & "_Con"
                Else : RegistryPath = Nothing
                End If

                ' Keeps the text after the first "(" and then drops every ")". For example, "Metre
                ' (m)" becomes "m". If the text has no "(", IndexOf returns -1, so the start is 0
                ' and the whole text is kept.
                UC20_UnitList = UC20_SectionDUD.Text.Substring(
                                UC20_SectionDUD.Text.IndexOf("(") + 1)
                UC20_UnitList = UC20_UnitList.Replace(")", "")

                ' The checks run in order and only the first match applies, so a UK or US unit
                ' gets only its suffix even inside the Temperature section. For example, "Gallon
                ' UK (gal)" becomes "gal_uk".
                If UC20_SectionDUD.Text.Contains("UK") Then
                    UC20_UnitList += "_uk"
                ElseIf UC20_SectionDUD.Text.Contains("US") Then
                    UC20_UnitList += "_us"
                ElseIf UC20_SectionDUD.Tag = "Temperature" Then
                    ' Temperature symbols are lower-cased and given a prefix, so "Celsius (C)"
                    ' becomes "deg_c".
                    UC20_UnitList = "deg_" & UC20_UnitList.ToLower
                ElseIf UC20_SectionDUD.Text.Contains("²") Then
                    UC20_UnitList = "sq_" & UC20_UnitList
                    ' Count here is the string's character count, so Remove drops the final
                    ' character, the "²". For example, "Square Metre (m²)" gives "m²", then
                    ' "sq_m²", then "sq_m".
                    UC20_UnitList =
                    UC20_UnitList.Remove(UC20_UnitList.Count - 1)
                End If

                ' Two names built by the suffix rules are mapped to their stored forms: a
                ' bracketed "long" plus "_uk" becomes "ton_long", and "short" plus "_us" becomes
                ' "ton_short".
                If UC20_UnitList = "long_uk" Then
                    UC20_UnitList = "ton_long"
                ElseIf UC20_UnitList = "short_us" Then
                    UC20_UnitList = "ton_short"
                End If

                ' No value kind is passed, so the unit name is stored as a string.
                SetValue(Prog_RegSTR, RegistryPath, UC20_UnitList)

                UC20_SectionDUD = Nothing

            ElseIf Program = "Sight" Then

                If sender.Name = "S_CapacityDUD" Then

                    ' Saves the list position, not the item text, so the order of the capacity
                    ' list must match whatever later reads "CP".
                    SetValue(Prog_RegSTR, "CP",
                             sender.SelectedIndex,
                             RegistryValueKind.DWord)

                End If

            ElseIf Program = "Milestone Archiver" AndAlso
                   Program_Version = "2.0.0.0" Then

                'Milestone Archiver 2.0 Configuration Form Defaults
                If sender.Name = "MA_DefaultsDUD" Then

                    ' The one MA_DefaultsDUD list is reused for three settings, so the combo box's
                    ' current index decides which registry name gets the position. If the combo
                    ' box has no selection (-1), nothing is written.
                    Select Case _
                    DirectCast(Controls("MA_DefaultsCOM"), ComboBox).SelectedIndex

                        Case 0 'Compression Method

                            SetValue(Prog_Config_RegSTR, "D_CM", sender.SelectedIndex,
                                     RegistryValueKind.DWord)

                        Case 1 'Compression Level

                            SetValue(Prog_Config_RegSTR, "D_CL", sender.SelectedIndex,
                                     RegistryValueKind.DWord)

                        Case 2 'Auto-Archive Interval

                            SetValue(Prog_Config_RegSTR, "D_AA", sender.SelectedIndex,
                                         RegistryValueKind.DWord)

                    End Select

                End If
            End If

        End If

        ' Every path ends here, even for senders that matched no branch, so the hover handler runs
        ' again for the same control with an empty EventArgs.
        Control_MouseHover(sender, New EventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds MA_DefaultsDUD for the default chosen in MA_DefaultsCOM: it loads that setting's
    ''' item list, selects the stored position and sets the description text held in
    ''' MA_DefaultsDUD_Des. This runs only for Milestone Archiver 2.0.0.0.
    ''' </summary>
    Protected Friend Sub Control_SelectedIndexChanged(sender As Object, e As EventArgs)

        If TypeOf sender Is ComboBox Then

            'Configure Milestone Archiver Version 2 Options //
            If Program = "Milestone Archiver" AndAlso
               Program_Version = "2.0.0.0" Then

                'Milestone Archiver Default Options for new Projects

                Dim MA_DefaultsCom As ComboBox = sender

                If sender.Name = "MA_DefaultsCOM" Then

                    Dim MA_DefaultsDUD As DomainUpDown =
                                          DirectCast(Controls("MA_DefaultsDUD"), DomainUpDown)

                    ' The shared DomainUpDown is emptied before it is refilled, so each combo box
                    ' choice shows only its own list. Emptying it stores nothing (Mono reports the
                    ' cleared selection as a change).
                    RemoveHandler MA_DefaultsDUD.SelectedItemChanged, AddressOf Control_ValueChanged
                    MA_DefaultsDUD.SelectedItem = Nothing
                    MA_DefaultsDUD.Items.Clear()
                    AddHandler MA_DefaultsDUD.SelectedItemChanged, AddressOf Control_ValueChanged

                    MA_DefaultsDUD = Nothing

                    ' Each case follows the same pattern: set the description, add the items,
                    ' check the stored index against the list's last position, and fall back to
                    ' that setting's GetValue default if the stored value is not numeric or is too
                    ' large.
                    Select Case MA_DefaultsCom.SelectedIndex

                        Case 0 'Compression Method

                            MA_DefaultsDUD_Des = "Set the Default Compression Method for New " &
                                                 "Projects in " & Program

                            With DirectCast(Controls("MA_DefaultsDUD"), DomainUpDown)

                                .Items.AddRange({"None", "BZip", "Zip", "GZip", "7Zip"})

                                ' The handler was attached again above, so setting SelectedIndex
                                ' here fires Control_ValueChanged. That writes the chosen position
                                ' back under the registry name for the combo box's current entry,
                                ' so a fallback replaces a bad stored value.
                                If IsNumeric(GetValue(Prog_Config_RegSTR, "D_CM", 0)) Then
                                    If GetValue(Prog_Config_RegSTR, "D_CM", 0) <= 4 Then
                                        .SelectedIndex = CInt(GetValue(Prog_Config_RegSTR, "D_CM", 0))
                                    Else : .SelectedIndex = 0
                                    End If
                                Else : .SelectedIndex = 0
                                End If

                                ' The list is enabled and shown only after it has been filled.
                                .Enabled = True
                                .Visible = True
                            End With

                        Case 1 'Compression Level

                            ' Only this description has a second line.
                            MA_DefaultsDUD_Des = "Set the Default Compression Level for New " &
                                                 "Projects in " & Program & ControlChars.NewLine &
                                                 "Only Valid for Zip / GZip Compression Methods"

                            With DirectCast(Controls("MA_DefaultsDUD"), DomainUpDown)

                                .Items.AddRange({"Very Low", "Low", "Medium", "High", "Insane"})

                                ' Level defaults to 2 ("Medium"). For example, a stored D_CL of 7
                                ' fails the check against 4, so index 2 is selected and, through
                                ' the change handler, saved.
                                If IsNumeric(GetValue(Prog_Config_RegSTR, "D_CL", 2)) Then
                                    If GetValue(Prog_Config_RegSTR, "D_CL", 2) <= 4 Then
                                        .SelectedIndex = CInt(GetValue(Prog_Config_RegSTR, "D_CL", 2))
                                    Else : .SelectedIndex = 2
                                    End If
                                Else : .SelectedIndex = 2
                                End If

                                .Enabled = True
                                .Visible = True
                            End With

                        Case 2 'Auto-Archive Interval

                            MA_DefaultsDUD_Des = "Set the Default Auto-Archive Interval for New " &
                                                 "Projects in " & Program

                            With DirectCast(Controls("MA_DefaultsDUD"), DomainUpDown)

                                .Items.AddRange({"None", "Minute", "Hour", "Daily",
                                                 "Weekly", "Monthly"})

                                ' The interval list has six entries, so its upper bound is 5
                                ' rather than 4.
                                If IsNumeric(GetValue(Prog_Config_RegSTR, "D_AA", 0)) Then
                                    If GetValue(Prog_Config_RegSTR, "D_AA", 0) <= 5 Then
                                        .SelectedIndex = CInt(GetValue(Prog_Config_RegSTR, "D_AA", 0))
                                    Else : .SelectedIndex = 0
                                    End If
                                Else : .SelectedIndex = 0
                                End If

                                .Enabled = True
                                .Visible = True
                            End With

                    End Select

                    MA_DefaultsCom = Nothing
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Switches a button's BackgroundImage to its pressed image. On Error Resume Next skips any
    ''' failing step instead of stopping the handler.
    ''' </summary>
    Protected Friend Sub Button_MouseDown(
                         sender As Object, e As MouseEventArgs)
        'Button BackgroundImage Press State

        On Error Resume Next

        'Do not change Buttons for Right Mouse Button Click except for Buttons that require such
        If e.Button = MouseButtons.Right AndAlso
           Not (sender.Name = "MA_DefaultsBTN" Or
                sender.Name = "MA_SArchiveBTN") Then
            ' Right-clicks leave every button image alone except MA_DefaultsBTN and
            ' MA_SArchiveBTN.
            Return
        End If

        If TypeOf sender Is Control Then

            Dim Cont As Control = TryCast(sender, Control)

            ' Program is lower-cased here, so this match ignores case. The Wallpaper Switcher
            ' 1300+ buttons are set in this block, and the If chain below handles all other button
            ' names.
            Select Case Program.ToLower

                Case "wallpaper switcher"

                    If ProgramVersion >= 1300 Then

                        If Cont.Name = "WS1300ClassicButton" Then
                            'ClassicButton BackgroundImage 
                            Cont.BackgroundImage = My.Resources.WS1300_Config_Menu_Buttons_Classic_Press
                        ElseIf Cont.Name = "WS1300PreviewButton" Then
                            'PreviewButton BackgroundImage
                            Cont.BackgroundImage = My.Resources.WS1400_Config_Menu_Buttons_Preview_Press
                        End If

                    End If

            End Select

            ' Package and Locate use the Wallpaper Switcher 1300+ images only when both conditions
            ' hold; any other program or version gets the generic pressed image.
            If Cont.Name = "PackageBTN" Then

                If Program.ToLower = "wallpaper switcher" AndAlso
                   ProgramVersion >= 1300 Then
                    Cont.BackgroundImage = My.Resources.WS1300_Config_Buttons_Package_Press
                Else : Cont.BackgroundImage = My.Resources.PackageBTN_Press
                End If

            ElseIf Cont.Name = "LocateBTN" Then

                If Program.ToLower = "wallpaper switcher" AndAlso
                   ProgramVersion >= 1300 Then
                    Cont.BackgroundImage = My.Resources.WS1300_Config_Buttons_Locate_Press
                Else : Cont.BackgroundImage = My.Resources.LocateBTN_Press
                End If

            ElseIf Cont.Name = "DurationBTN" Then

                Cont.BackgroundImage = My.Resources.Duration_Press

            ElseIf Cont.Name = "Config_DurationBTN" Then

                Cont.BackgroundImage = My.Resources.Config_Duration_Press

            ElseIf Cont.Name = "MA_DefaultsBTN" Then

                sender.BackgroundImage = My.Resources.MA_DefaultsBTN_Press

            ElseIf Cont.Name = "MA_SA_ClearBTN" Then

                sender.BackgroundImage = My.Resources.MA_SA_ClearBTN_Press

            ElseIf Cont.Name = "MA_SA_SelectAllBTN" Then

                sender.BackgroundImage = My.Resources.MA_SA_SelectAllBTN_Press

            ElseIf Cont.Name = "MA_SArchiveBTN" Then

                sender.BackgroundImage = My.Resources.MA_SArchiveBTN_Press

            ElseIf Cont.Name = "UC20_IncrementBTN" Then

                Cont.BackgroundImage = My.Resources.IncrementBTN_Press

            ElseIf Cont.Name = "UC20_DefaultBTN" Then

                Cont.BackgroundImage = My.Resources.DefaultBTN_Press

            ElseIf Cont.Name = "UC20_DecimalBTN" Then

                Cont.BackgroundImage = My.Resources.DecimalBTN_Press

            ElseIf Cont.Name = "UC25_ExportBTN" Then

                Cont.BackgroundImage = My.Resources.UC25_ExportBTN_Press

            ElseIf Cont.Name = "UC25_ImportBTN" Then

                Cont.BackgroundImage = My.Resources.UC25_ImportBTN_Press

            ElseIf Cont.Name = "UC25_ExSelectBTN" Then

                Cont.BackgroundImage = My.Resources.UC25_ExSelectBTN_Press

            ElseIf Cont.Name = "UC25_ExClearBTN" Then

                Cont.BackgroundImage = My.Resources.UC25_ExClearBTN_Press

            ElseIf Cont.Name = "UC25_ExExportBTN" Then

                ' The export button inside the export panel reuses the main export button's
                ' pressed image.
                Cont.BackgroundImage = My.Resources.UC25_ExportBTN_Press

            ElseIf Cont.Name = "S_DecimalBTN" Then

                Cont.BackgroundImage = My.Resources.DecimalBTN_Press_Sight

            ElseIf Cont.Name = "S_CapacityBTN" Then

                Cont.BackgroundImage = My.Resources.CapacityBTN_Press

            End If

            ' Only the local reference is cleared; the image that was set stays on the control.
            Cont = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Toggles the Wallpaper Switcher 1300+ menu items, saves each item's Checked state under
    ''' Prog_Config_RegSTR and tells the running program to reload. Any exception is written to the
    ''' console rather than raised.
    ''' </summary>
    Protected Friend Sub Control_Click(
                         sender As Object, e As EventArgs)
        'Special Config Check Box Configurations...
        Try
            Select Case Program.ToLower

                Case "wallpaper switcher"

                    If ProgramVersion >= 1300 Then

                        If TypeOf sender Is MenuItem Then
                            'WS1300 Apps Launch Menu MenuItems (CheckBoxes?)

                            Dim WS1300_CheckMI As MenuItem = sender

                            ' Both sides are lower-cased, so menu item names match without regard
                            ' to case.
                            Select Case WS1300_CheckMI.Name.ToLower

                                Case "WS1300ClassicRetroMI".ToLower

                                    Dim BX_ParentManager, BX_ReturnSTR As String

                                    BX_ParentManager = ""
                                    BX_ReturnSTR = "WS " & Program_Version.Substring(0, 3)

                                    ' The name used to address the running program comes from the
                                    ' Retro value as it was before the toggle: 1 gives "Wallpaper
                                    ' Switcher" and anything else gives the short title. The
                                    ' message is therefore sent under the title the program
                                    ' currently has.
                                    If CInt(GetValue(Prog_Config_RegSTR, "Retro", 0)) = 1 Then
                                        BX_ParentManager = "Wallpaper Switcher"
                                    Else : BX_ParentManager = BX_ReturnSTR
                                    End If

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "Retro",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)

                                    ' The Retro change uses this overload, which takes the parent
                                    ' name.
                                    PelronorSendMessage(PelronorMessaging.AppList.WallpaperSwitcher,
                                                      BX_ParentManager,
                                                      1300, "ws0a03")

                                    ' The Retro value is read again after it has been saved, so
                                    ' the form title follows the new state. ConfigGenericTitle is
                                    ' then added to either name.
                                    If CInt(GetValue(Prog_Config_RegSTR,
                                                "Retro", BX_ReturnSTR)) = 1 Then

                                        Text = "Wallpaper Switcher"

                                    Else : Text = BX_ReturnSTR
                                    End If

                                    Text += ConfigGenericTitle

                                    ' Leaves the handler so the general message below is not sent
                                    ' a second time for the Retro change.
                                    Exit Sub

                                Case "WS1300ClassicTrayNotificationMI".ToLower

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "NotifyTray",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)
                                    Exit Select

                                Case "WS1300ClassicLinkMI".ToLower

                                    SetValue(Prog_Config_RegSTR, "ThumbLink",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)
                                    Exit Select

                                Case "WS1300ClassicSwitchMI".ToLower

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "LegacySwitch",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)
                                    Exit Select

                                Case "WS1300PreviewFavMI".ToLower

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "FavSwitch",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)
                                    Exit Select

                                Case "WS1300PreviewStyleMI".ToLower

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "Preview",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)
                                    Exit Select

                                Case "WS1300PreviewSolidMI".ToLower

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "SolidSwitch",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)

                                Case "WS1300PreviewStartupMI".ToLower

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "StartupSwitch",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)

                                Case "WS1400PreviewSelectMI".ToLower

                                    WS1300_CheckMI.Checked = Not WS1300_CheckMI.Checked

                                    SetValue(Prog_Config_RegSTR, "SwitchOnSelect",
                                             WS1300_CheckMI.Checked,
                                             RegistryValueKind.DWord)

                            End Select

                            ' Every other menu item name, including one that matches no case,
                            ' reaches this message, which does not take a parent name.
                            PelronorSendMessage(PelronorMessaging.AppList.WallpaperSwitcher,
                                              1300, "ws0a03")

                            WS1300_CheckMI = Nothing
                        End If
                    End If

            End Select

        Catch ex As Exception

            ' Errors such as a Program_Version shorter than three characters end up here and are
            ' only logged.
            Console.WriteLine(ex.ToString)
        End Try

    End Sub

End Class


End Namespace
