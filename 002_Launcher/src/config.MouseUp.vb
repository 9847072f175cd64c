' Handles mouse-up and related events for many controls on the configuration form, choosing a
' branch by the sender's Name, Tag or a Name prefix and suffix. The duration button opens and
' closes a label and spin box, created on demand, that load and save the quick-select or wallpaper
' duration in the registry. WS_Duration_Mode picks which duration is edited, and the context-menu
' items and the mode label change it through Duration_Switch. Unit-converter menu items refill the
' initial and conversion unit lists for a conversion group and preselect the units stored in the
' registry. Export menu items fill a checked list with either the stored quick-conversion slots or
' the profile export choices.
Imports System.Xml, System.IO, System.Net, System.Threading, VistaMenu, System.Reflection, Microsoft.Win32
Namespace Launcher
Partial Public Class config
    Inherits Form

    ''' <summary>
    ''' Each branch identifies its sender by Name, Tag or a Name pattern, so a sender that matches
    ''' none of them passes through with no effect.
    ''' </summary>
    Protected Friend Sub Control_MouseUp(ByVal sender As Object, ByVal e As EventArgs)
        ' With On Error Resume Next, a statement that throws is skipped and execution continues
        ' with the next statement, so the remaining steps of the branch still run.
        On Error Resume Next : Dim Con_Default As String, Int_Default As String
        If sender.Name = "DurationBTN" Then
            ' Mode 0 is treated as the quick-select duration, so the editor always opens on a
            ' defined mode.
            If WS_Duration_Mode = 0 Then WS_Duration_Mode = 1
            ' The editor exists only as this pair of created controls. When both exist the click
            ' closes the editor, and when neither exists it opens it. If only one of them exists,
            ' neither branch runs.
            If Me.Controls.ContainsKey("WS_Duration_ModeLB") And Me.Controls.ContainsKey("WS_DurationNUD") Then
                If WS_Duration_Mode = 1 Then
                    ' On closing, the spin box value is written before the controls are disposed,
                    ' as a DWORD under the key for the current mode.
                    Registry.SetValue(Prog_Config_RegSTR, "QSM_Duration", CType(Me.Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                ElseIf WS_Duration_Mode = 2 Then
                    Registry.SetValue(Prog_Config_RegSTR, "Wall_Duration", CType(Me.Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                End If
                ' Disposing removes both controls from Me.Controls, so the next click takes the
                ' creating branch.
                Me.Controls("WS_Duration_ModeLB").Dispose() : Me.Controls("WS_DurationNUD").Dispose()
                With sender
                    .BackColor = LButtons_Clr
                    .BackgroundImage = My.Resources.Duration_Normal
                End With
            ElseIf Me.Controls.ContainsKey("WS_Duration_ModeLB") = False And Me.Controls.ContainsKey("WS_DurationNUD") = False Then
                ' The fixed names given below are what the ContainsKey checks and the other
                ' branches use to find these controls.
                Dim WS_Duration_ModeLB As New Web_Label, WS_DurationNUD As New NumericUpDown
                With WS_Duration_ModeLB
                    .AutoSize = False : .BackColor = Color.Transparent
                    .Font = New Font(Me.Font, FontStyle.Bold) : .ForeColor = Text_Clr : .Location = New Point(12, 18) : .Name = "WS_Duration_ModeLB" : .Size = New Size(76, 14)
                    ' The label shows which duration is being edited: mode 1 is quick-select and
                    ' mode 2 is wallpaper.
                    If WS_Duration_Mode = 1 Then : .Text = "Quick-Select"
                    ElseIf WS_Duration_Mode = 2 Then : .Text = "Wallpaper"
                    End If : WS_Duration_ModeLB_Des = "Indicates the duration you are adjusting. Click to cycle to the next duration."
                    ' A click on the label comes back into this handler, which hands it to
                    ' Duration_Switch to cycle the mode.
                    AddHandler .MouseHover, AddressOf Control_MouseHover : AddHandler .MouseLeave, AddressOf Control_MouseLeave : AddHandler .MouseClick, AddressOf Control_MouseUp : Me.Controls.Add(WS_Duration_ModeLB)
                End With
                With WS_DurationNUD
                    ' The range 1 to 10 limits both what the user can enter and which stored
                    ' values are accepted.
                    .AutoSize = False : .Location = New Point(63, 35) : .Name = "WS_DurationNUD" : .Minimum = 1 : .Maximum = 10 : .Size = New Size(55, 20) : .TextAlign = HorizontalAlignment.Center
                    ' A stored value is applied only if it is numeric and within Minimum..Maximum.
                    ' When the registry value is absent, 3 is used. For example, a stored 12 is
                    ' ignored and the spin box keeps its starting value, while a stored 5 is
                    ' shown.
                    If WS_Duration_Mode = 1 And IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3)) Then
                        If Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) >= .Minimum And Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) <= .Maximum Then .Value = Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3)
                    ElseIf WS_Duration_Mode = 2 And IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3)) Then
                        If Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) >= .Minimum And Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) <= .Maximum Then .Value = Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3)
                    End If : WS_DurationNUD_Des = "Adjusts the selected duration."
                    ' Focus and value changes reuse the hover handlers, so the description text
                    ' updates while the user types or spins.
                    AddHandler .Enter, AddressOf Control_MouseHover : AddHandler .Leave, AddressOf Control_MouseLeave : AddHandler .ValueChanged, AddressOf Control_MouseHover : AddHandler .ValueChanged, AddressOf Control_MouseUp
                    Me.Controls.Add(WS_DurationNUD)
                End With
                With sender
                    ' The slate gray background marks the editor as open, and closing restores
                    ' LButtons_Clr.
                    .BackColor = Color.SlateGray : .BackgroundImage = My.Resources.Duration_Normal
                End With
            End If
        ElseIf sender.Name = "Config_DurationBTN" Then
            Dim Senda As Web_Label = sender
            ' The sender is read as a Web_Label to get its client rectangle, and the menu opens 15
            ' pixels right of and below the button's top-left corner.
            WS_DurationContext.Show(sender, New Point(Senda.ClientRectangle.Location.X + 15, Senda.ClientRectangle.Y + 15))
            sender.BackgroundImage = My.Resources.Config_Duration_Normal
        ElseIf sender.Tag = "Dur" Then
            ' When the editor is open, the value for the mode being left is saved first, so it is
            ' not lost when the spin box reloads for the new mode. Any mode other than 1 saves to
            ' Wall_Duration. The new mode is the item's menu Index minus one: Index 2 gives mode 1
            ' and Index 3 gives mode 2. Only items 2 and 3 are unchecked before the clicked item
            ' is checked.
            If Me.Controls.ContainsKey("WS_Duration_ModeLB") And Me.Controls.ContainsKey("WS_DurationNUD") Then
                If WS_Duration_Mode = 1 Then : Registry.SetValue(Prog_Config_RegSTR, "QSM_Duration", CType(Me.Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                Else : Registry.SetValue(Prog_Config_RegSTR, "Wall_Duration", CType(Me.Controls("WS_DurationNUD"), NumericUpDown).Value, RegistryValueKind.DWord)
                End If
            End If : WS_Duration_Mode = sender.Index - 1 : WS_DurationContext.MenuItems(2).Checked = False : WS_DurationContext.MenuItems(3).Checked = False : sender.Checked = True
            ' Duration_Switch gets False here, whereas a click on the mode label passes True.
            Duration_Switch(sender, e, False)
        ElseIf sender.Name = "WS_Duration_ModeLB" Then
            ' The hover handler runs after the switch so the description reflects the new mode.
            Duration_Switch(sender, e, True) : Control_MouseHover(sender, e)
        ElseIf sender.Name.ToString.StartsWith("UC20") And sender.Name.ToString.EndsWith("MI") Then
            ' If the default spin box is still showing, a synthetic right-click on a MenuItem
            ' named UC20_DefaultBTN is sent through Control_MouseClick before the panel is rebuilt
            ' for the new group.
            If Me.Controls("UC20_DefaultNUD").Visible Then
                Dim BTN As New MenuItem : With BTN : .Name = "UC20_DefaultBTN" : End With : Control_MouseClick(BTN, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            End If
            ' The group name from the item's Tag is kept in UC20_ConversionGroupSTR and in both
            ' unit boxes' Tag. It selects the unit list and the registry values <group>_Int and
            ' <group>_Con. For Den, the conversion-unit controls are hidden, so only one unit is
            ' chosen. Otherwise the conversion box copies the initial list and preselects
            ' <group>_Con the same way as the initial box.
            Hide_Aux(sender, e) : With CType(Me.Controls("UC20_DefaultNUD"), NumericUpDown) : .Enabled = False : .Visible = False : End With : UC20_ConversionGroupSTR = sender.Tag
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
            ' Each group gets its unit list and fallback codes, and Den reuses the Mass list with
            ' only an initial default. The stored code is turned into the text inside an item's
            ' final parentheses. An sq_ prefix is dropped and ² appended, so sq_m matches Sq.
            ' Metre (m²). A deg_ prefix is dropped and the rest uppercased, so deg_c matches (C).
            ' A remaining underscore splits off a region, so gal_uk gives gal plus uk and matches
            ' the item containing UK and ending (gal). ton_short becomes short with us. The first
            ' matching item is selected.
            With CType(Me.Controls("UC20_IntLB"), Label) : .Enabled = True : .Visible = True : End With : With CType(Me.Controls("UC20_IntDUD"), DomainUpDown) : .Tag = UC20_ConversionGroupSTR : .Items.Clear() : If sender.Tag = "Area" Then : .Items.AddRange(New String() {"Sq. Centimetre (cm²)", "Sq. Metre (m²)", "Sq. Kilometre (km²)", "Are (a)", "Hectare (ha)", "Sq. Inch (in²)", "Sq. Foot (ft²)", "Sq. Yard (yd²)", "Sq. Mile (mi²)", "Acre (ac)"}) : Int_Default = "ha" : Con_Default = "ac" : ElseIf sender.Tag = "Length" Then : .Items.AddRange(New String() {"Millimetre (mm)", "Centimetre (cm)", "Metre (m)", "Kilometre (km)", "Inch (in)", "Foot (ft)", "Yard (yd)", "Mile (mi)"}) : Int_Default = "cm" : Con_Default = "in" : ElseIf sender.Tag = "Mass" Or sender.Tag = "Den" Then : .Items.AddRange(New String() {"Milligram (mg)", "Gram (g)", "Kilogram (kg)", "Metric Ton (tonne)", "Ounce (oz)", "Pound (lb)", "Stone (st)", "Ton - UK (long)", "Ton - US (short)"}) : If sender.Tag = "Den" Then : Int_Default = "g" : Else : Int_Default = "g" : Con_Default = "oz" : End If : ElseIf sender.Tag = "Temperature" Then : .Items.AddRange(New String() {"Celsius / Centigrade (C)", "Kelvin (K)", "Fahrenheit (F)"}) : Int_Default = "deg_c" : Con_Default = "deg_k" : ElseIf sender.Tag = "Volume" Then : .Items.AddRange(New String() {"Millilitre (ml)", "Litre (l)", "Teaspoon (tsp)", "Tablespoon (tbsp)", "Cup (c)", "Fluid Ounce - UK (fl. oz)", "Fluid Ounce - US (fl. oz)", "Pint - UK (pt)", "Pint - US (pt)", "Quart - UK (qt)", "Quart - US (qt)", "Gallon - UK (gal)", "Gallon - US (gal)"}) : Int_Default = "l" : Con_Default = "gal_uk"
            End If : Dim Int_Value As String = Registry.GetValue(Prog_RegSTR, sender.Tag & "_Int", Int_Default), Int_Append As String = vbNullString : If Int_Value.StartsWith("sq_") Then : Int_Value = Int_Value.Replace("sq_", "") : Int_Value += "²"
            ElseIf Int_Value.StartsWith("deg_") Then : Int_Value = Int_Value.Replace("deg_", "") : Int_Value = Int_Value.ToUpper
            ElseIf Int_Value = "ton_short" Then : Int_Value = "short" : Int_Append = "us"
            ElseIf Int_Value = "ton_long" Then : Int_Value = "long" : Int_Append = "uk"
            End If : If Int_Value.Contains("_") Then : Int_Append = Int_Value.Substring(Int_Value.IndexOf("_") + 1) : Int_Value = Int_Value.Remove(Int_Value.IndexOf("_")) : End If : For Each ExistingDUD In .Items : If Int_Append <> vbNullString Then : If ExistingDUD.ToString.Contains(Int_Append.ToUpper) And ExistingDUD.ToString.EndsWith("(" + Int_Value + ")") Then : .Text = ExistingDUD : Exit For : End If : ElseIf ExistingDUD.ToString.EndsWith("(" + Int_Value + ")") Then : .SelectedItem = ExistingDUD : Exit For : End If : Next : .Enabled = True : .Visible = True : .Refresh() : End With : If sender.Tag = "Den" Then : With CType(Me.Controls("UC20_ConLB"), Label) : .Enabled = False : .Visible = False : End With : With CType(Me.Controls("UC20_ConDUD"), DomainUpDown) : .Enabled = False : .Visible = False : End With : Else : With CType(Me.Controls("UC20_ConLB"), Label) : .Enabled = True : .Visible = True : End With : With CType(Me.Controls("UC20_ConDUD"), DomainUpDown) : .Tag = UC20_ConversionGroupSTR : .Items.Clear() : For Each Item In CType(Me.Controls("UC20_IntDUD"), DomainUpDown).Items : .Items.Add(Item) : Next : Dim Con_Value As String = Registry.GetValue(Prog_RegSTR, sender.Tag & "_Con", Con_Default), Con_Append As String = vbNullString : If Con_Value.StartsWith("sq_") Then : Con_Value = Con_Value.Replace("sq_", "") : Con_Value += "²"
                ElseIf Con_Value.StartsWith("deg_") Then : Con_Value = Con_Value.Replace("deg_", "") : Con_Value = Con_Value.ToUpper
                ElseIf Con_Value = "ton_short" Then : Con_Value = "short" : Con_Append = "us"
                ElseIf Con_Value = "ton_long" Then : Con_Value = "long" : Con_Append = "uk"
                End If : If Con_Value.Contains("_") Then : Con_Append = Con_Value.Substring(Con_Value.IndexOf("_") + 1) : Con_Value = Con_Value.Remove(Con_Value.IndexOf("_")) : End If : For Each ExistingDUD In .Items : If Con_Append <> vbNullString Then : If ExistingDUD.ToString.Contains(Con_Append.ToUpper) And ExistingDUD.ToString.EndsWith("(" + Con_Value + ")") Then : .Text = ExistingDUD : Exit For : End If : ElseIf ExistingDUD.ToString.EndsWith("(" + Con_Value + ")") Then : .SelectedItem = ExistingDUD : Exit For : End If : Next : .Enabled = True : .Visible = True : End With : End If
        ElseIf sender.Name.ToString.StartsWith("UC25") And sender.Name.ToString.EndsWith("MI") Then
            ' Hide_Aux runs before either export list is shown.
            Hide_Aux(sender, e)
            If sender.Name = "UC25_QCSMI" Then
                ' Each export button is shown only if it exists on the form.
                If Me.Controls.ContainsKey("UC25_ExSelectBTN") Then : With CType(Me.Controls("UC25_ExSelectBTN"), Label) : .Enabled = True : .Visible = True : End With : End If : If Me.Controls.ContainsKey("UC25_ExClearBTN") Then : With CType(Me.Controls("UC25_ExClearBTN"), Label) : .Enabled = True : .Visible = True : End With : End If : If Me.Controls.ContainsKey("UC25_ExExportBTN") Then : With CType(Me.Controls("UC25_ExExportBTN"), Label) : .Enabled = True : .Visible = True : End With : End If
                With CType(Me.Controls("UC25_Option_ListCB"), CheckedListBox)
                    ' The slot count is the key's value count divided by 8, rounded with
                    ' Math.Round's default to-even rule: 16 values give 2 slots, and 20 values
                    ' give 2.5, which rounds to 2. A slot is listed only when both its
                    ' Int_UnitSTR_n and Con_UnitSTR_n values exist, as "initial to conversion".
                    ' Skipped slots mean a list position need not equal its slot number.
                    UC25_Option_ListCB_Des = "Export Quick-Conversion Slot(s)" : .Items.Clear() : .Enabled = True : .Visible = True : .Tag = "QCS" : Dim QCS_Key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Pelronor\Unit Converter\Quick_Convert"), Total_QCS As Integer = Math.Round(QCS_Key.ValueCount / 8) : QCS_Key.Close() : For Mc = 1 To Total_QCS : If Not Registry.GetValue(Prog_RegSTR + "\Quick_Convert", "Int_UnitSTR_" & Mc, Nothing) Is Nothing And Not Registry.GetValue(Prog_RegSTR + "\Quick_Convert", "Con_UnitSTR_" & Mc, Nothing) Is Nothing Then
                            .Items.Add(Registry.GetValue(Prog_RegSTR + "\Quick_Convert", "Int_UnitSTR_" & Mc, Nothing) & " to " & Registry.GetValue(Prog_RegSTR + "\Quick_Convert", "Con_UnitSTR_" & Mc, Nothing))
                        End If
                    Next
                End With
            ElseIf sender.Name = "UC25_PROMI" Then
                ' The assembly whose path is stored under the machine registry is loaded, and
                ' Converter.main's Export_PRO is invoked with one string argument before the two
                ' profile export choices are listed. The Tag values QCS and PRO record which list
                ' is showing.
                With CType(Me.Controls("UC25_Option_ListCB"), CheckedListBox) : UC25_Option_ListCB_Des = "Export Profile Settings" : .Tag = "PRO" : Dim Assemble As Assembly = Assembly.LoadFrom(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Unit Converter", Nothing)), [CType] As Type = Assemble.GetType("Converter.main") : [CType].InvokeMember("Export_PRO", Reflection.BindingFlags.InvokeMethod, Nothing, "", New Object() {"2.0.0.0"}) : .Items.AddRange(New Object() {"Profile Settings", "Quick-Conversion Slots"}) : End With
            End If : End If
    End Sub
End Class
End Namespace
