' Saves the check states of the settings form's controls to the registry and keeps context menus
' and a duration editor in step with the stored values. ItemCheck events from check boxes and
' checked list boxes enter Control_CheckListStateChanged. It applies the new state first and then
' passes the control to Control_CheckStateChanged, where the control's Name picks the registry
' value to write under Prog_Config_RegSTR or Prog_RegSTR. ContextMenu_Popup reads several of the
' same values back each time a menu opens, and writes a default where none exists. Duration_Switch
' shares WS12DurationModeInteger with the popup handler and uses it to choose which of two stored
' durations the numeric box edits.
Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

#Region "Fields"

#Region "Applications"

#Region "Wallpaper Switcher"
#Region "Menus"
#End Region
#Region "Menu Items"

#End Region
#End Region
#Region "Music Player"

#End Region

#End Region

#End Region


#Region "Methods"

    ''' <summary>
    ''' Reentrancy guard. SetItemCheckState raises ItemCheck again, which re-enters
    ''' Control_CheckListStateChanged. While this flag is True the nested call returns at once, so
    ''' each click on a list item is persisted, and settings restarted, only once.
    ''' </summary>
    Private CheckListApplying As Boolean = False

    ''' <summary>
    ''' Handles ItemCheck, which is raised before the item's state actually changes. Applying
    ''' e.NewValue here first means Control_CheckStateChanged reads the new checked items through
    ''' GetItemChecked rather than the old ones.
    ''' </summary>
    Private Sub Control_CheckListStateChanged(sender As Object, e As ItemCheckEventArgs)
        ' Under On Error Resume Next a failing statement is skipped and the next one runs, so a
        ' failed cast, write or restart never stops the handler partway.
        On Error Resume Next
        If TypeOf sender Is CheckBox Then
            ' This is a late-bound assignment. NewValue is already a CheckState, so it is copied
            ' onto the box unchanged.
            sender.checkstate = e.NewValue
        ElseIf TypeOf sender Is CheckedListBox Then
            If CheckListApplying Then Exit Sub
            CheckListApplying = True
            DirectCast(sender, CheckedListBox).SetItemCheckState(e.Index, e.NewValue)
            CheckListApplying = False
        End If
        ' RestartSettings() runs after every non-nested call, whether or not the control's Name
        ' matched any key below.
        Control_CheckStateChanged(sender, e)
        RestartSettings()
    End Sub

    ''' <summary>
    ''' Maps a control's Name to one registry value. A CheckState is stored as its enum number in a
    ''' DWord: 0 for unchecked, 1 for checked, 2 for indeterminate.
    ''' </summary>
    Protected Friend Sub Control_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        If TypeOf sender Is CheckBox Then
            Dim dcb As CheckBox = sender
            ' The Wallpaper Switcher 1300+ boxes are matched here without regard to case, while
            ' the chain further down compares Name exactly, case included.
            Select Case Program.ToLower
                Case "wallpaper switcher"
                    If ProgramVersion >= 1300 Then
                        Dim changed As Boolean = False
                        If dcb.Name.ToLower = "WS1300ExpandFavoritesCheckBox".ToLower Then
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "FavoritesExpand", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
                            changed = True
                        ElseIf dcb.Name.ToLower = "WS1300ShowOnClickCheckBox".ToLower Then
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "ShowHidden", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
                            changed = True
                        ElseIf dcb.Name.ToLower = "WS1300PromptsCheckBox".ToLower Then
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "WallpaperPrompts", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
                            changed = True
                        End If
                        ' The Wallpaper Switcher is sent the "ws0a03" message only when one of the
                        ' three boxes above was written. Other boxes send no message.
                        If changed Then Pelronor.Communication.PelronorMessaging.PelronorSendMessage(Pelronor.Communication.PelronorMessaging.AppList.WallpaperSwitcher, ProgramVersion, "ws0a03")
                    End If
            End Select
            ' Some keys are shared. MA_NotifyCB and WS_NotifyCB both write NotifyTray, and
            ' UC20_ThousandSepCB and S_ThousandSepCB both write DS, so whichever changed last
            ' decides the stored value. ContextMenu_Popup later reads NotifyTray, Preview,
            ' FavSwitch and Retro back for its menu items.
            If sender.Name = "GroupCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Group", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "MA_DoubleClickCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "BrowseDC", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "MA_SuspendCB" Then
                ' Like DS and CF below, this value goes under Prog_RegSTR rather than
                ' Prog_Config_RegSTR.
                Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "Suspend Auto-Archive", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "MA_SA_ShutdownCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "SLC_Shutdown", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "MA_NotifyCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "NotifyTray", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "WS_PreviewCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Preview", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "WS_FavSwitchCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "FavSwitch", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "WS_RetroCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Retro", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "WS_NotifyCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "NotifyTray", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "UC20_ThousandSepCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "DS", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "vFC20_Def_ShufCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Def_Shuf", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "vFC20_Pro_ClosCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Pro_Clos", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "vFC20_AutosaveCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Autosave", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "vFC20_FullStatReportCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "TS_FSRe", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "vFC20_HighlightFollowsCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "QaHighlightFollow", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "vFC20_OpenInFullScreenCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "TsOpenInFullscreen", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "S_ThousandSepCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "DS", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            ElseIf sender.Name = "S_CrawledSortCB" Then
                Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "CF", dcb.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
            End If
            ' A Tag of "/R" marks a box whose change also calls RestartSettings(True), on top of
            ' the registry write.
            If dcb.Tag = "/R" Then
                RestartSettings(True)
            End If
            dcb = Nothing
        ElseIf TypeOf sender Is CheckedListBox Then
            ' Checked list contents are stored as a single String of item texts joined by "|".
            If sender.Name = "S_ExtensionList" Then
                Dim value As String = Nothing
                Dim val As CheckedListBox = sender
                For li As Integer = 0 To val.Items.Count - 1
                    If val.GetItemChecked(li) = True Then
                        ' Extensions are lowercased. With items "JPG" and "Png" checked, the loop
                        ' builds "jpg|png|", and the Remove below trims the final separator to
                        ' give "jpg|png".
                        value &= val.GetItemText(val.Items(li)).ToLower & "|"
                    End If
                Next
                value = value.Remove(value.Length - 1)
                Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "FT", value, Microsoft.Win32.RegistryValueKind.String)
                val = Nothing
            ElseIf sender.Name = "MA_SA_ListCB" Then
                ' This uses the same join as the extension list, but item text keeps its case.
                Dim value As String = Nothing
                Dim val As CheckedListBox = sender
                For li As Integer = 0 To val.Items.Count - 1
                    If val.GetItemChecked(li) = True Then
                        value &= val.GetItemText(val.Items(li)) & "|"
                    End If
                Next
                ' With no items checked, value stays Nothing and SLC_Arch is left unchanged.
                If value IsNot Nothing Then
                    value = value.Remove(value.Length - 1)
                    Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "SLC_Arch", value, Microsoft.Win32.RegistryValueKind.String)
                End If
                val = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the checkmarks from the registry each time a menu opens, so they show values that other
    ''' handlers or programs may have changed since the last popup.
    ''' </summary>
    Protected Friend Sub ContextMenu_Popup(sender As Object, e As EventArgs)
        On Error Resume Next
        If TypeOf sender Is ContextMenu Then
            Dim cm As ContextMenu = sender
            ' MenuItems(2) and (3) act as a two-way choice, so both are cleared before one is set.
            ' Mode 0 or 1 checks index 2; any other value, 2 included, checks index 3.
            If sender Is WS12DurationContextMenu Then
                cm.MenuItems(2).Checked = False
                cm.MenuItems(3).Checked = False
                If WS12DurationModeInteger = 0 Or WS12DurationModeInteger = 1 Then
                    cm.MenuItems(2).Checked = True
                Else
                    cm.MenuItems(3).Checked = True
                End If

            ElseIf sender Is WS1300PreviewMenu Then
                ' Each item is handled only if it exists and belongs to this menu. With a Nothing
                ' default, Registry.GetValue returns Nothing both when the key or the value is
                ' missing. The Else branch therefore covers both cases and writes the default, so
                ' later reads find a value.
                If WS1300PreviewFavMI IsNot Nothing AndAlso cm.MenuItems.Contains(WS1300PreviewFavMI) Then
                    With WS1300PreviewFavMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "FavSwitch", Nothing)) Then
                            ' The stored DWord converts to Boolean: 0 leaves the item unchecked
                            ' and any other number checks it. Defaults are 1 (checked) for
                            ' FavSwitch and Preview, and 0 for SolidSwitch and StartupSwitch.
                            .Checked = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "FavSwitch", 1)
                        Else
                            .Checked = True
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "FavSwitch", 1, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
                If WS1300PreviewStyleMI IsNot Nothing AndAlso cm.MenuItems.Contains(WS1300PreviewStyleMI) Then
                    With WS1300PreviewStyleMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Preview", Nothing)) Then
                            .Checked = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Preview", 1)
                        Else
                            .Checked = True
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Preview", 1, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
                If WS1300PreviewSolidMI IsNot Nothing AndAlso cm.MenuItems.Contains(WS1300PreviewSolidMI) Then
                    With WS1300PreviewSolidMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "SolidSwitch", Nothing)) Then
                            .Checked = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "SolidSwitch", 0)
                        Else
                            .Checked = False
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "SolidSwitch", 0, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
                If WS1300PreviewStartupMI IsNot Nothing AndAlso cm.MenuItems.Contains(WS1300PreviewStartupMI) Then
                    With WS1300PreviewStartupMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "StartupSwitch", Nothing)) Then
                            .Checked = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "StartupSwitch", 0)
                        Else
                            .Checked = False
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "StartupSwitch", 0, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
            ElseIf sender Is WS1300ClassicMenu Then
                ' Same read-or-write-default pattern as the preview menu. Retro, NotifyTray and
                ' LegacySwitch default to 0.
                If WS1300ClassicRetroMI IsNot Nothing AndAlso WS1300ClassicMenu.MenuItems.Contains(WS1300ClassicRetroMI) Then
                    With WS1300ClassicRetroMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Retro", Nothing)) Then
                            .Checked = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Retro", 0)
                        Else
                            .Checked = False
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Retro", 0, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
                If WS1300ClassicTrayNotificationMI IsNot Nothing AndAlso WS1300ClassicMenu.MenuItems.Contains(WS1300ClassicTrayNotificationMI) Then
                    With WS1300ClassicTrayNotificationMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "NotifyTray", Nothing)) Then
                            .Checked = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "NotifyTray", 0)
                        Else
                            .Checked = False
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "NotifyTray", 0, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
                If WS1300ClassicLinkMI IsNot Nothing AndAlso WS1300ClassicMenu.MenuItems.Contains(WS1300ClassicLinkMI) Then
                    With WS1300ClassicLinkMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "ThumbLink", Nothing)) Then
                            ' This item is inverted: it is checked when ThumbLink is 0. When
                            ' ThumbLink is absent, 1 is written and the item is shown unchecked,
                            ' which matches the inversion.
                            .Checked = Not CBool(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "ThumbLink", 1))
                        Else
                            .Checked = False
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "ThumbLink", 1, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
                If WS1300ClassicSwitchMI IsNot Nothing AndAlso WS1300ClassicMenu.MenuItems.Contains(WS1300ClassicSwitchMI) Then
                    With WS1300ClassicSwitchMI
                        If Not IsNothing(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "LegacySwitch", Nothing)) Then
                            .Checked = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "LegacySwitch", 0)
                        Else
                            .Checked = False
                            Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "LegacySwitch", 0, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    End With
                End If
            End If
            cm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Lets one numeric box edit two stored durations. Mode 1 edits QSM_Duration under the label
    ''' "Quick-Select", and mode 2 edits Wall_Duration under the label "Wallpaper".
    ''' </summary>
    Protected Friend Sub Duration_Switch(sender As Object, e As EventArgs, Optional Switch As Boolean = False)
        On Error Resume Next
        ' ContainsKey looks up by Name in the form's own Controls collection. If either control is
        ' absent, the method does nothing.
        If Me.Controls.ContainsKey("WS_Duration_ModeLB") And Me.Controls.ContainsKey("WS_DurationNUD") Then
            ' Before the mode flips, the box's current value is saved under the mode being left.
            ' For example, in mode 1 with the box at 5, QSM_Duration becomes 5, the mode becomes
            ' 2, and the box is then loaded from Wall_Duration.
            If Switch Then
                If WS12DurationModeInteger = 1 Then
                    Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "QSM_Duration", (DirectCast(Me.Controls.Item("WS_DurationNUD"), NumericUpDown)).Value, Microsoft.Win32.RegistryValueKind.DWord)
                    WS12DurationModeInteger = 2
                ElseIf WS12DurationModeInteger = 2 Then
                    Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Wall_Duration", (DirectCast(Me.Controls.Item("WS_DurationNUD"), NumericUpDown)).Value, Microsoft.Win32.RegistryValueKind.DWord)
                    WS12DurationModeInteger = 1
                End If
            End If
            ' For mode 0 neither branch runs, so the label and the box keep their values. A switch
            ' from mode 0 also changes nothing.
            If WS12DurationModeInteger = 1 Then
                DirectCast(Me.Controls.Item("WS_Duration_ModeLB"), Launcher_Module.Web_Label).Text = "Quick-Select"
                With (DirectCast(Me.Controls.Item("WS_DurationNUD"), NumericUpDown))
                    ' The stored value, 3 when absent, is applied only if it is numeric and within
                    ' Minimum..Maximum. Otherwise the box keeps what it showed, which after a
                    ' switch is the other mode's value. For example, with a range of 1 to 60 and a
                    ' stored 120, the box is left unchanged.
                    If IsNumeric(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3)) Then
                        If Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) >= .Minimum And Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) <= .Maximum Then
                            .Value = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3)
                        End If
                    End If
                End With
            ElseIf WS12DurationModeInteger = 2 Then
                DirectCast(Me.Controls.Item("WS_Duration_ModeLB"), Launcher_Module.Web_Label).Text = "Wallpaper"
                With (DirectCast(Me.Controls.Item("WS_DurationNUD"), NumericUpDown))
                    If WS12DurationModeInteger = 2 And IsNumeric(Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3)) Then
                        If Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) >= .Minimum And Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) <= .Maximum Then
                            .Value = Microsoft.Win32.Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3)
                        End If
                    End If
                End With
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
