' Event handlers for the configuration form that save checkbox states to the registry, create or
' delete a desktop shortcut for the current Program, and switch a "Reset All" entry in the
' custom-options combo box on and off with the Shift key. The shortcut handler builds its target
' and icon paths from registry values under main.RegSTR and main.CoreSTR, with hard-coded defaults
' when a value is missing. The handlers share Program, Program_Version and ResetKeyPress with the
' rest of the class.
Imports Microsoft.Win32
Namespace Launcher
Partial Public Class config
    Inherits Form

#Region "Common"
    Protected Friend Sub ShortcutCB_CheckStateChanged(sender As System.Object, e As System.EventArgs)
        ' Static, so it keeps its value between calls; setting Checked in the error path raises
        ' this handler again, and this flag makes that nested call exit at once.
        Static Resetting As Boolean
        On Error GoTo reset
        Dim PGchk = DirectCast(Me.Controls("ShortcutCB"), CheckBox)
        Dim ShortcutPath As String = FileIO.SpecialDirectories.Desktop & "\" & Program & ".lnk"
        ' Default icon index is 1, and the branches below raise it to 3 for some programs and
        ' versions.
        Dim icon As Integer = 1
        If Program = "Milestone Archiver" Then
            icon = 3
        ElseIf Program = "Sight" Then
            icon = 3
        ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then
            icon = 3
        ElseIf Program = "vFlash Card" Then
            Dim version As Integer = Integer.Parse(Program_Version.Replace(".", ""))
            If version > 1000 Then icon = 3
        End If
        If PGchk.Checked Then
            Dim shell = New IWshRuntimeLibrary.WshShell
            Dim link = CType(shell.CreateShortcut(ShortcutPath), IWshRuntimeLibrary.IWshShortcut)
            With link
                ' The target comes from a per-program registry value, or the default install
                ' folder plus Program & ".exe" when that value is absent.
                .TargetPath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher\", Program, "C:\Program Files\Pelronor\" & Program & "\" & Program & ".exe")
                .Description = "Pelronor " & Program
                .IconLocation = main.CoreSTR & "Resources\" & Registry.GetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico" & icon) & ".ico"
                ' When the location holds no name before ".ico", a fixed icon file is chosen for
                ' each program instead of the numbered default.
                If .IconLocation.Contains("Pelronor\Launcher\Resources\.ico,0") Then
                    If Program = "ClockED" Then
                        .IconLocation = main.CoreSTR & "Resources\ico2.ico"
                    ElseIf Program = "Launcher" Then
                        .IconLocation = main.CoreSTR & "Resources\ico5.ico"
                    ElseIf Program = "Milestone Archiver" Then
                        .IconLocation = main.CoreSTR & "Resources\ico3.ico"
                    ElseIf Program = "Sight" Then
                        .IconLocation = main.CoreSTR & "Resources\ico3.ico"
                    ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then
                        .IconLocation = main.CoreSTR & "Resources\ico3.ico"
                    ElseIf Program = "vFlash Card" Then
                        Dim version As Integer = Integer.Parse(Program_Version.Replace(".", ""))
                        If version > 1000 Then
                            .IconLocation = main.CoreSTR & "Resources\ico3.ico"
                        End If
                    ElseIf Program = "Wallpaper Switcher" And Program_Version > "1.1.0.0" Then
                        .IconLocation = main.CoreSTR & "Resources\ico4.ico"
                    Else
                        .IconLocation = main.CoreSTR & "Resources\ico1.ico"
                    End If
                End If
                .Save()
            End With
        Else
            ' Unchecking deletes the shortcut. If the delete fails, for example because the file
            ' is gone, the error path puts the tick back.
            FileIO.FileSystem.DeleteFile(ShortcutPath)
        End If
        Exit Sub
' Any failure above flips the checkbox back to its previous state, so the box keeps matching
' whether the shortcut exists.
reset:
        If Resetting Then Exit Sub
        Resetting = True
        If PGchk.Checked Then
            PGchk.Checked = False
        Else
            PGchk.Checked = True
        End If
        Resetting = False
    End Sub

    Protected Friend Sub DemandCB_CheckStateChanged(sender As System.Object, e As System.EventArgs)
        Try
            ' The CheckState enum is stored as a number (0 unchecked, 1 checked, 2 indeterminate).
            ' Registry errors are ignored, and the box stays as the user set it.
            Registry.SetValue(main.RegSTR & "Launcher\Config", "Demand", DirectCast(sender, CheckBox).CheckState, Microsoft.Win32.RegistryValueKind.DWord)
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub
#End Region
#Region "Config"
    Protected Friend Sub InvertCycleCB_CheckStateChanged(sender As System.Object, e As System.EventArgs)
        Try
            ' A sender that is not a CheckBox gives Nothing here, and the resulting exception is
            ' swallowed.
            Registry.SetValue(main.RegSTR & Program & "\Config", "InvertCycle", TryCast(sender, System.Windows.Forms.CheckBox).CheckState, Microsoft.Win32.RegistryValueKind.DWord)
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Protected Friend Sub CustOptions_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' With On Error Resume Next, a missing combo box skips the failing lines instead of
        ' raising.
        On Error Resume Next
        If e.KeyCode = Keys.ShiftKey Then
            e.SuppressKeyPress = True
            ' ResetKeyPress switches on each Shift press: the first press marks the combo red and
            ' may add "Reset All", and the next press restores black and removes it.
            If Not ResetKeyPress Then
                ResetKeyPress = True
                Dim cmb = TryCast(Me.Controls("CustOptionsCmB"), ComboBox)
                cmb.ForeColor = Color.IndianRed
                cmb.DroppedDown = False
                If (Program = "Wallpaper Switcher" And Application.ProductVersion > "1.1.0.0") Or (Program = "Launcher" And Application.ProductVersion > "1.0.0.0") Then
                    ' The Contains check keeps repeated Shift presses from adding duplicate
                    ' entries.
                    If Not cmb.Items.Contains("Reset All") Then cmb.Items.Add("Reset All")
                End If
            Else
                ResetKeyPress = False
                Dim cmb = TryCast(Me.Controls("CustOptionsCmB"), ComboBox)
                cmb.ForeColor = Color.Black
                cmb.DroppedDown = False
                If cmb.Items.Contains("Reset All") Then cmb.Items.Remove("Reset All")
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
