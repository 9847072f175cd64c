' Handles mouse-up and related events for the configuration form by branching on the sender's name
' or tag. The duration button opens and closes a mode label and a 1-to-10 number box. The panel is
' created on open and disposed on close, and the box value is written to a registry DWord for the
' active mode. The duration context menu and the mode label both change that mode through
' Duration_Switch. Unit-group menu items refill the initial and conversion unit lists and
' preselect the units stored in the registry, while export menu items fill a checked list with
' quick-conversion slots or profile entries. Mode and group state are kept in shared fields such
' as WS12DurationModeInteger and UC20_ConversionGroupSTR.
Imports Launcher.Launcher_Module
Imports Microsoft.Win32
Imports System.Math
Imports System.Reflection

Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serves as the handler for several controls and menu items, including the created mode
    ''' label's click and the number box's value change. Because sender is late-bound, only its
    ''' Name, Tag, Index and similar members decide which branch runs.
    ''' </summary>
    Protected Friend Sub Control_MouseUp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Any failing statement is skipped and execution carries on, so a missing control or
        ' registry value leaves the rest of the branch running with whatever state it had reached.
        On Error Resume Next
        Dim TMPLB As Web_Label, TMPNUD As NumericUpDown
        If sender.Name = "DurationBTN" Then
            ' Mode 0 means no duration has been picked yet, so opening or closing the panel
            ' defaults it to 1, the quick-select duration.
            If WS12DurationModeInteger = 0 Then
                WS12DurationModeInteger = 1
            End If
            ' When both controls are present the panel is open, so this click closes it. If only
            ' one of them exists, neither branch runs and the click does nothing.
            If Controls.ContainsKey("WS_Duration_ModeLB") And Controls.ContainsKey("WS_DurationNUD") Then
                If WS12DurationModeInteger = 1 Then
                    ' The value is saved before the box is disposed below, since the box is the
                    ' only place the edited value is held.
                    Registry.SetValue(Prog_Config_RegSTR, "QSM_Duration", DirectCast(Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                ElseIf WS12DurationModeInteger = 2 Then
                    Registry.SetValue(Prog_Config_RegSTR, "Wall_Duration", DirectCast(Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                End If
                Controls("WS_Duration_ModeLB").Dispose()
                Controls("WS_DurationNUD").Dispose()
                With sender
                    .BackColor = LButtons_Clr
                    .BackgroundImage = My.Resources.Duration_Normal
                End With
            ElseIf Controls.ContainsKey("WS_Duration_ModeLB") = False And Controls.ContainsKey("WS_DurationNUD") = False Then
                TMPLB = New Web_Label
                TMPNUD = New NumericUpDown

                With TMPLB
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font(Font, FontStyle.Bold)
                    .ForeColor = Text_Clr
                    .Location = New Point(12, 18)
                    .Name = "WS_Duration_ModeLB"
                    .Size = New Size(76, 14)
                    ' Only modes 1 and 2 get text, so any other mode leaves the label blank.
                    If WS12DurationModeInteger = 1 Then
                        .Text = "Quick-Select"
                    ElseIf WS12DurationModeInteger = 2 Then
                        .Text = "Wallpaper"
                    End If
                    WS_Duration_ModeLB_Des = "Indicates the duration you are adjusting. Click to cycle to the next duration."
                    AddHandler .MouseHover, AddressOf Control_MouseHover
                    AddHandler .MouseLeave, AddressOf Control_MouseLeave
                    ' Clicking the label re-enters this method through the WS_Duration_ModeLB
                    ' branch, which switches the mode.
                    AddHandler .MouseClick, AddressOf Control_MouseUp

                    Controls.Add(TMPLB)
                End With
                With TMPNUD
                    .AutoSize = False
                    .Location = New Point(63, 35)
                    .Name = "WS_DurationNUD"
                    .Minimum = 1
                    .Maximum = 10
                    .Size = New Size(55, 20)
                    .TextAlign = HorizontalAlignment.Center

                    ' The stored value is used only when it is numeric and within 1 to 10. A
                    ' missing value falls back to 3, so with nothing stored the box shows 3, while
                    ' an out-of-range stored value such as 15 leaves the box at its initial value.
                    If WS12DurationModeInteger = 1 And IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3)) Then
                        If Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) >= .Minimum And Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) <= .Maximum Then
                            .Value = CDec(Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3))
                        End If
                    ElseIf WS12DurationModeInteger = 2 And IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3)) Then
                        If Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) >= .Minimum And Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) <= .Maximum Then
                            .Value = CDec(Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3))
                        End If
                    End If
                    WS_DurationNUD_Des = "Adjusts the selected duration."
                    AddHandler .Enter, AddressOf Control_MouseHover
                    AddHandler .Leave, AddressOf Control_MouseLeave
                    AddHandler .ValueChanged, AddressOf Control_MouseHover
                    ' Each change re-enters this method with the box as sender. No branch matches
                    ' the box's name, so within this method the value is written only by the
                    ' closing click and by the Dur menu branch.
                    AddHandler .ValueChanged, AddressOf Control_MouseUp

                    Controls.Add(TMPNUD)
                End With
                With sender
                    ' SlateGray marks the button as open, and the closing branch restores
                    ' LButtons_Clr.
                    .BackColor = Color.SlateGray
                    .BackgroundImage = My.Resources.Duration_Normal
                End With
            End If
        ElseIf sender.Name = "Config_DurationBTN" Then
            With DirectCast(sender, Web_Label)
                ' ClientRectangle always starts at 0,0, so the menu opens 15 pixels right of and
                ' below the label's top-left corner.
                WS12DurationContextMenu.Show(CType(sender, Control), New Point(.ClientRectangle.Location.X + 15, .ClientRectangle.Location.Y + 15))
            End With
            sender.BackgroundImage = My.Resources.Config_Duration_Normal
        ElseIf sender.Tag = "Dur" Then
            ' The open box's value is written under the mode still in effect, before the mode
            ' changes below. Reversing the order would store it under the newly chosen duration.
            ' Any mode other than 1 writes the wallpaper key.
            If Controls.ContainsKey("WS_Duration_ModeLB") And Controls.ContainsKey("WS_DurationNUD") Then
                If WS12DurationModeInteger = 1 Then
                    Registry.SetValue(Prog_Config_RegSTR, "QSM_Duration", DirectCast(Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                Else
                    Registry.SetValue(Prog_Config_RegSTR, "Wall_Duration", DirectCast(Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                End If
            End If
            ' Menu items 2 and 3 map to modes 1 and 2, so index 3 gives mode 2. Only those two
            ' items are unchecked before the sender is checked, which makes them behave as a radio
            ' pair.
            WS12DurationModeInteger = sender.Index - 1
            WS12DurationContextMenu.MenuItems(2).Checked = False
            WS12DurationContextMenu.MenuItems(3).Checked = False
            sender.Checked = True
            ' The third argument is False on this path and True on the label path below.
            Duration_Switch(sender, e, False)
        ElseIf sender.Name = "WS_Duration_ModeLB" Then
            Duration_Switch(sender, e, True)
            ' Hover handling runs again for the label once the switch has finished.
            Control_MouseHover(sender, e)
        ElseIf sender.Name.ToString.StartsWith("UC20") And sender.Name.ToString.EndsWith("MI") Then
            ' Visibility is captured before Hide_Aux and the hide below, so it still records
            ' whether the defaults box was open for the previous group.
            Dim UC20_DefaultOpen As Boolean = Controls("UC20_DefaultNUD").Visible
            Hide_Aux(sender, e)
            With DirectCast(Controls("UC20_DefaultNUD"), NumericUpDown)
                .Enabled = False
                .Visible = False
            End With
            ' The menu item's Tag names the conversion group and is also the registry value prefix
            ' read below, for example Length_Int.
            UC20_ConversionGroupSTR = CStr(sender.Tag)
            Dim TMPIUs As String = Nothing, C As String = Nothing, U As String = Nothing, DU As String = Nothing
            Dim GT As Object = Nothing, GV As Object = Nothing
            If UC20_ConversionGroupSTR = "Area" Then
                UC20_DefaultDUD_Des = "Set the default Initial and Conversion units for the Area Conversion Group"
            ElseIf UC20_ConversionGroupSTR = "Length" Then
                UC20_DefaultDUD_Des = "Set the default Initial and Conversion units for the Length Conversion Group"
            ElseIf UC20_ConversionGroupSTR = "Mass" Then
                UC20_DefaultDUD_Des = "Set the default Initial and Conversion units for the Mass Conversion Group"
            ElseIf UC20_ConversionGroupSTR = "Temperature" Then
                UC20_DefaultDUD_Des = "Set the default Initial and Conversion units for the Temperature Conversion Group"
            ElseIf UC20_ConversionGroupSTR = "Volume" Then
                UC20_DefaultDUD_Des = "Set the default Initial and Conversion units for the Volume Conversion Group"
            ElseIf UC20_ConversionGroupSTR = "Den" Then
                UC20_DefaultDUD_Des = "Set the default density unit."
            End If
            If UC20_DefaultOpen Then
                ' If the defaults box was open, a right-button click on UC20_DefaultBTN is
                ' replayed through Control_MouseClick, using a throwaway MenuItem that carries
                ' that name. This happens after the group has already changed.
                Control_MouseClick(New MenuItem With {.Name = "UC20_DefaultBTN"}, New MouseEventArgs(Windows.Forms.MouseButtons.Right, 1, 0, 0, 0))
            End If
            With DirectCast(Controls("UC20_IntLB"), Label)
                .Enabled = True
                .Visible = True
            End With
            With DirectCast(Controls("UC20_IntDUD"), DomainUpDown)
                .Tag = UC20_ConversionGroupSTR
                .Items.Clear()
                ' Each group sets C, the fallback initial unit code, and DU, the fallback
                ' conversion unit code. Both are used only when the registry has no stored value.
                If sender.Tag = "Area" Then
                    .Items.AddRange(New String() {"Sq. Centimetre (cm²)", "Sq. Metre (m²)", "Sq. Kilometre (km²)", "Are (a)", "Hect" &
                                                  "are (ha)", "Sq. Inch (in²)", "Sq. Foot (ft²)", "Sq. Yard (yd²)", "Sq. Mile (mi²)", "Ac" &
                                                  "re (ac)"})
                    C = "ha"
                    DU = "ac"
                ElseIf sender.Tag = "Length" Then
                    .Items.AddRange(New String() {"Millimetre (mm)", "Centimetre (cm)", "Metre (m)", "Kilometre (km)", "Inch (in)",
                        "Foot (ft)", "Yard (yd)", "Mile (mi)"})
                    C = "cm"
                    DU = "in"
                ElseIf sender.Tag = "Mass" Or sender.Tag = "Den" Then
                    .Items.AddRange(New String() {"Milligram (mg)", "Gram (g)", "Kilogram (kg)", "Metric Ton (tonne)", "Ounce (oz)",
                                                  "Pound (lb)", "Stone (st)", "Ton - UK (long)", "Ton - US (short)"})
                    ' Density has no conversion unit, so DU stays Nothing and its conversion
                    ' controls are hidden further down.
                    If sender.Tag = "Den" Then
                        C = "g"
                    Else
                        C = "g"
                        DU = "oz"
                    End If
                ElseIf sender.Tag = "Temperature" Then
                    .Items.AddRange(New String() {"Celsius / Centigrade (C)", "Kelvin (K)", "Fahrenheit (F)"})
                    C = "deg_c"
                    DU = "deg_k"
                ElseIf sender.Tag = "Volume" Then
                    .Items.AddRange(New String() {"Millilitre (ml)", "Litre (l)", "Teaspoon (tsp)", "Tablespoon (tbsp)", "Cup (c)",
                                                  "Fluid Ounce - UK (fl. oz)", "Fluid Ounce - US (fl. oz)", "Pint - UK (pt)",
                                                  "Pint - US (pt)",
                        "Quart - UK (qt)", "Quart - US (qt)", "Gallon - UK (gal)", "Gallon - US (gal)"})
                    C = "l"
                    DU = "gal_uk"
                End If
                ' Stored codes are turned into the abbreviation shown in brackets in the list:
                ' sq_m becomes m², deg_k becomes K, and ton_short becomes short with the qualifier
                ' us.
                TMPIUs = CStr(Registry.GetValue(Prog_RegSTR, sender.Tag & "_Int", C))
                U = Nothing
                If TMPIUs.StartsWith("sq_") Then
                    TMPIUs = TMPIUs.Replace("sq_", "")
                    TMPIUs &= "²"
                ElseIf TMPIUs.StartsWith("deg_") Then
                    TMPIUs = TMPIUs.Replace("deg_", "")
                    TMPIUs = TMPIUs.ToUpper
                ElseIf TMPIUs = "ton_short" Then
                    TMPIUs = "short"
                    U = "us"
                ElseIf TMPIUs = "ton_long" Then
                    TMPIUs = "long"
                    U = "uk"
                End If
                ' A remaining underscore splits off a qualifier, so gal_uk gives gal and uk, which
                ' lets the UK gallon be told apart from the US one.
                If TMPIUs.Contains("_") Then
                    U = TMPIUs.Substring(TMPIUs.IndexOf("_") + 1)
                    TMPIUs = TMPIUs.Remove(TMPIUs.IndexOf("_"))
                End If
                ' With a qualifier, an item must contain it in upper case and end with the
                ' bracketed abbreviation, for example "Gallon - UK (gal)". Without one, only the
                ' ending is checked, so cm picks "Centimetre (cm)". If nothing matches, no item is
                ' chosen in the freshly cleared list.
                For Each GT In .Items
                    If Not U = vbNullString Then
                        If GT.ToString.Contains(U.ToUpper) And GT.ToString.EndsWith("(" & TMPIUs & ")") Then
                            .Text = GT
                            Exit For
                        Else
                            Continue For
                        End If
                    Else
                        If GT.ToString.EndsWith("(" & TMPIUs & ")") Then
                            .SelectedItem = GT
                            Exit For
                        End If
                    End If
                Next
                .Enabled = True
                .Visible = True
                .Refresh()
            End With
            ' Density uses only the initial unit, so the conversion label and list are hidden
            ' instead of filled.
            If sender.Tag = "Den" Then
                With DirectCast(Controls("UC20_ConLB"), Label)
                    .Enabled = False
                    .Visible = False
                End With
                With DirectCast(Controls("UC20_ConDUD"), DomainUpDown)
                    .Enabled = False
                    .Visible = False
                End With
            Else
                With DirectCast(Controls("UC20_ConLB"), Label)
                    .Enabled = True
                    .Visible = True
                End With
                With DirectCast(Controls("UC20_ConDUD"), DomainUpDown)
                    .Tag = UC20_ConversionGroupSTR
                    .Items.Clear()
                    ' The conversion list receives the same units as the initial list, so both
                    ' choices come from one group.
                    For Each GV In DirectCast(Controls("UC20_IntDUD"), DomainUpDown).Items
                        .Items.Add(GV)
                    Next
                    ' Decoding and matching work as for the initial unit, but read the _Con value
                    ' with DU as the fallback. For example, the Volume default gal_uk selects
                    ' "Gallon - UK (gal)".
                    TMPIUs = CStr(Registry.GetValue(Prog_RegSTR, sender.Tag & "_Con", DU))
                    U = Nothing
                    If TMPIUs.StartsWith("sq_") Then
                        TMPIUs = TMPIUs.Replace("sq_", "")
                        TMPIUs &= "²"
                    ElseIf TMPIUs.StartsWith("deg_") Then
                        TMPIUs = TMPIUs.Replace("deg_", "")
                        TMPIUs = TMPIUs.ToUpper
                    ElseIf TMPIUs = "ton_short" Then
                        TMPIUs = "short"
                        U = "us"
                    ElseIf TMPIUs = "ton_long" Then
                        TMPIUs = "long"
                        U = "uk"
                    End If
                    If TMPIUs.Contains("_") Then
                        U = TMPIUs.Substring(TMPIUs.IndexOf("_") + 1)
                        TMPIUs = TMPIUs.Remove(TMPIUs.IndexOf("_"))
                    End If
                    For Each GT In .Items
                        If Not U = vbNullString Then
                            If GT.ToString.Contains(U.ToUpper) And GT.ToString.EndsWith("(" & TMPIUs & ")") Then
                                .Text = GT
                                Exit For
                            Else
                                Continue For
                            End If
                        Else
                            If GT.ToString.EndsWith("(" & TMPIUs & ")") Then
                                .SelectedItem = GT
                                Exit For
                            End If
                        End If
                    Next
                    .Enabled = True
                    .Visible = True
                End With
            End If
        ElseIf sender.Name.ToString.StartsWith("UC25") And sender.Name.ToString.EndsWith("MI") Then
            Hide_Aux(sender, e)
            If sender.Name = "UC25_QCSMI" Then
                ' Each export button is shown only if it exists on the form.
                If Controls.ContainsKey("UC25_ExSelectBTN") Then
                    With DirectCast(Controls("UC25_ExSelectBTN"), Label)
                        .Enabled = True
                        .Visible = True
                    End With
                End If
                If Controls.ContainsKey("UC25_ExClearBTN") Then
                    With DirectCast(Controls("UC25_ExClearBTN"), Label)
                        .Enabled = True
                        .Visible = True
                    End With
                End If
                If Controls.ContainsKey("UC25_ExExportBTN") Then
                    With DirectCast(Controls("UC25_ExExportBTN"), Label)
                        .Enabled = True
                        .Visible = True
                    End With
                End If
                With DirectCast(Controls("UC25_Option_ListCB"), CheckedListBox)
                    UC25_Option_ListCB_Des = "Export Quick-Conversion Slot(s)"
                    .Items.Clear()
                    .Enabled = True
                    .Visible = True
                    .Tag = "QCS"
                    Dim QC_EX_INT As Integer
                    Dim QC_Key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Pelronor\Unit Converter\Quick_Convert")
                    ' Each slot takes eight registry values, so the slot count is the value count
                    ' divided by eight and rounded by CInt: 24 values give 3 slots. If the key
                    ' cannot be opened, the error is skipped, the count stays 0 and no slot is
                    ' listed.
                    QC_EX_INT = CInt(QC_Key.ValueCount / 8)
                    QC_Key.Close()
                    For i As Integer = 1 To QC_EX_INT
                        ' A slot is listed only when both its initial and conversion unit strings
                        ' exist, and it is shown as "initial to conversion".
                        If Not Registry.GetValue(Prog_RegSTR & "\Quick_Convert", "Int_UnitSTR_" & CStr(i), Nothing) Is Nothing And Not Registry.GetValue(Prog_RegSTR & "\Quick_Convert", "Con_UnitSTR_" & CStr(i), Nothing) Is Nothing Then
                            .Items.Add(Registry.GetValue(Prog_RegSTR & "\Quick_Convert", "Int_UnitSTR_" & CStr(i), Nothing) & " to " & Registry.GetValue(Prog_RegSTR & "\Quick_Convert", "Con_UnitSTR_" & CStr(i), Nothing))
                        End If
                    Next
                End With
            ElseIf sender.Name = "UC25_PROMI" Then
                With DirectCast(Controls("UC25_Option_ListCB"), CheckedListBox)
                    UC25_Option_ListCB_Des = "Export Profile Settings"
                    .Items.Clear()
                    .Tag = "PRO"

                    ' Clearing Err first means the check below reflects only the assembly load,
                    ' the type lookup and the call.
                    Err.Clear()
                    ' The assembly path comes from a machine-wide registry value. If that value is
                    ' missing, or the load, type lookup or call fails, the error is recorded and
                    ' the two export entries are not added.
                    Dim Converter_Asse As Assembly = Assembly.LoadFrom(CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Unit Converter", Nothing)))
                    Dim ConverterM_TY As Type = Converter_Asse.GetType("Converter.main")
                    ' The method is called by name through reflection, with one string argument
                    ' and an empty string as the target.
                    ConverterM_TY.InvokeMember("Export_PRO", BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {"2.0.0.0"})
                    If Err.Number = 0 Then
                        .Items.AddRange(New Object() {"Profile Settings", "Quick-Conversion Slots"})
                    End If
                End With
            End If
        End If
    End Sub
End Class
End Namespace
