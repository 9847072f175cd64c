' Writes the settings form's checkbox and checked-list choices to the registry and keeps the
' duration controls in step with a shared mode value. Control_CheckstateChanged picks the registry
' value from the sender's Name and writes it under either Prog_Config_RegSTR or Prog_RegSTR.
' WS_Duration_Mode is read by both ContextMenu_Popup and Duration_Switch. With Switch set,
' Duration_Switch stores the spin box under the outgoing mode's name, flips the mode, then loads
' the incoming mode's stored value into the same spin box.
Imports Microsoft.Win32

Namespace Launcher
Partial Public Class config
	Inherits System.Windows.Forms.Form

#Region " EVENT HANDLERS "

	'Updates the corresponding registry value based on the checked value
	Protected Friend Sub Control_CheckstateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' Any error from a cast or registry call is passed over and execution resumes at the next
		' statement.
		On Error Resume Next

		If TypeOf (sender) Is CheckBox Then
			Dim tmpCheckbox As CheckBox = sender

			' The CheckState enum is stored as a DWord: 0 unchecked, 1 checked, 2 indeterminate.
			' Some names share one value: both Notify boxes write NotifyTray and both ThousandSep
			' boxes write DS.
			If sender.Name = "GroupCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Group", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "MA_DoubleClickCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "BrowseDC", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "MA_SuspendCB" Then
				' This value and the DS and CF values go under Prog_RegSTR, not
				' Prog_Config_RegSTR.
				Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "Suspend Auto-Archive", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "MA_SA_ShutdownCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "SLC_Shutdown", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "MA_NotifyCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "NotifyTray", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "WS_PreviewCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Preview", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "WS_FavSwitchCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "FavSwitch", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "WS_RetroCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Retro", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "WS_NotifyCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "NotifyTray", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "UC20_ThousandSepCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "DS", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "vFC20_Def_ShufCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Def_Shuf", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "vFC20_Pro_ClosCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Pro_Clos", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "vFC20_AutosaveCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Autosave", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "S_ThousandSepCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "DS", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			ElseIf sender.Name = "S_CrawledSortCB" Then
				Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "CF", tmpCheckbox.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
			End If

			' The registry write above always happens before RestartSettings is called for boxes
			' tagged "/R".
			If tmpCheckbox.Tag = "/R" Then
				Call RestartSettings(True)
			End If

			tmpCheckbox = Nothing
		ElseIf TypeOf (sender) Is CheckedListBox Then
			If sender.Name = "S_ExtensionList" Then
				Dim tmpSTR As String = Nothing
				Dim tmpCheckedListBox As CheckedListBox = sender

				' Checked items are joined lower-cased with a trailing pipe, e.g. checked "JPG"
				' and "Png" give "jpg|png|", and the Remove below trims it to "jpg|png".
				For index As Integer = 0 To tmpCheckedListBox.Items.Count - 1
					If tmpCheckedListBox.GetItemChecked(index) = True Then
						tmpSTR = tmpSTR & tmpCheckedListBox.GetItemText(tmpCheckedListBox.Items(index)).ToLower & "|"
					End If
				Next

				' With nothing checked tmpSTR stays Nothing, so this line raises an error; Resume
				' Next then moves to the write, which also fails, and FT keeps its old value.
				tmpSTR = tmpSTR.Remove(tmpSTR.Length - 1)
				Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "FT", tmpSTR, Microsoft.Win32.RegistryValueKind.String)
				tmpCheckedListBox = Nothing
			ElseIf sender.Name = "MA_SA_ListCB" Then
				Dim tmpSTR As String = Nothing
				Dim tmpCheckedListBox As CheckedListBox = sender

				For index As Integer = 0 To tmpCheckedListBox.Items.Count - 1
					If tmpCheckedListBox.GetItemChecked(index) = True Then
						' Unlike the extension list, item text keeps its original case here.
						tmpSTR = tmpSTR & tmpCheckedListBox.GetItemText(tmpCheckedListBox.Items(index)) & "|"
					End If
				Next

				' An empty selection leaves SLC_Arch as it was in the registry.
				If tmpSTR IsNot Nothing Then
					tmpSTR = tmpSTR.Remove(tmpSTR.Length - 1)
					Microsoft.Win32.Registry.SetValue(Prog_RegSTR, "SLC_Arch", tmpSTR, Microsoft.Win32.RegistryValueKind.String)
				End If

				tmpCheckedListBox = Nothing
			End If
		End If
	End Sub

	'Changes the menu item to reflect the mode
	Protected Friend Sub ContextMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs)
		On Error Resume Next

		If TypeOf (sender) Is System.Windows.Forms.ContextMenu Then
			Dim tmpContextMenu As System.Windows.Forms.ContextMenu = sender

			If tmpContextMenu.Name = "WS_DurationContext" Then
				' Both mode items are cleared first, so only one is ever left checked: mode 0 or 1
				' checks item 2, any other mode checks item 3.
				tmpContextMenu.MenuItems(2).Checked = False
				tmpContextMenu.MenuItems(3).Checked = False

				If WS_Duration_Mode = 0 Or WS_Duration_Mode = 1 Then
					tmpContextMenu.MenuItems(2).Checked = True
				Else
					tmpContextMenu.MenuItems(3).Checked = True
				End If
			End If

			tmpContextMenu = Nothing
		End If
	End Sub

#End Region

#Region " OTHER SUBs "

	'Toggles and saves the duration mode
	Protected Friend Sub Duration_Switch(ByVal sender As System.Object, ByVal e As System.EventArgs, Optional ByVal Switch As Boolean = False)
		On Error Resume Next

		' Both controls are looked up by key in the form's top-level Controls collection; if
		' either is absent nothing happens.
		If Me.Controls.ContainsKey("WS_Duration_ModeLB") And Me.Controls.ContainsKey("WS_DurationNUD") Then
			' The spin box still holds the outgoing mode's value, so it is saved before the mode
			' flips. Mode 1 saves QSM_Duration and becomes 2, mode 2 saves Wall_Duration and
			' becomes 1, and any other mode is left unchanged.
			If Switch Then
				If WS_Duration_Mode = 1 Then
					Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "QSM_Duration", DirectCast(Controls.Item("WS_DurationNUD"), System.Windows.Forms.NumericUpDown).Value, Microsoft.Win32.RegistryValueKind.DWord)
					WS_Duration_Mode = 2
				ElseIf WS_Duration_Mode = 2 Then
					Microsoft.Win32.Registry.SetValue(Prog_Config_RegSTR, "Wall_Duration", DirectCast(Controls.Item("WS_DurationNUD"), System.Windows.Forms.NumericUpDown).Value, Microsoft.Win32.RegistryValueKind.DWord)
					WS_Duration_Mode = 1
				End If
			End If

			If WS_Duration_Mode = 1 Then
				' The label is reached through a cast to Web_Label and then to Label so its Text
				' can be set.
				DirectCast(DirectCast(Controls.Item("WS_Duration_ModeLB"), Launcher_Module.Web_Label), System.Windows.Forms.Label).Text = "Quick-Select"

				Dim Duration_Custom As NumericUpDown = DirectCast(Controls.Item("WS_DurationNUD"), System.Windows.Forms.NumericUpDown)

				' A missing value reads as 3. It is applied only if numeric and inside the spin
				' box's Minimum to Maximum, e.g. with a range of 1 to 60 a stored 3 sets Value to
				' 3 while 500 leaves Value unchanged.
				If IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3)) Then
					If Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) >= Duration_Custom.Minimum And Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3) <= Duration_Custom.Maximum Then Duration_Custom.Value = Registry.GetValue(Prog_Config_RegSTR, "QSM_Duration", 3)
				End If

				Duration_Custom = Nothing
			ElseIf WS_Duration_Mode = 2 Then
				DirectCast(DirectCast(Controls.Item("WS_Duration_ModeLB"), Launcher_Module.Web_Label), System.Windows.Forms.Label).Text = "Wallpaper"

				Dim Duration_Custom As NumericUpDown = DirectCast(Controls.Item("WS_DurationNUD"), System.Windows.Forms.NumericUpDown)

				' Same range check as Quick-Select, here for the Wall_Duration value.
				If WS_Duration_Mode = 2 And IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3)) Then
					If Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) >= Duration_Custom.Minimum And Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3) <= Duration_Custom.Maximum Then Duration_Custom.Value = Registry.GetValue(Prog_Config_RegSTR, "Wall_Duration", 3)
				End If

				Duration_Custom = Nothing
			End If
		End If
	End Sub

#End Region

End Class
End Namespace
