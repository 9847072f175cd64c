' Handles two parts of the settings form: an icon picker that previews, saves or reverts the
' application icon, and a dialog that packages the current colour settings into an XML theme file.
' The picker's up-down control drives a live preview. A mouse-up on the preview picture commits
' the choice (left click) or reverts it (right click), then tears the picker down and restores the
' package buttons. The packaging dialog is built in code on each click, and its text boxes mirror
' into Package_Author, Package_Theme and Package_Comment, which ProceedBTN reads. Each exit path
' clears those three fields before Reset_Package disposes the dialog's controls.
Imports Microsoft.Win32

Namespace Launcher
Partial Public Class config
    Inherits Form

    Protected Friend Sub SelectIcoPIC_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        On Error GoTo Ex
        If e.Button = MouseButtons.Left Then
            ' Left click commits the choice. The stored string is "Ico" plus the one-based index
            ' because + binds tighter than &, so index 0 is stored as "Ico1".
            Registry.SetValue((main.RegSTR & Program & "\Config"), "!Icon", "Ico" & CType(Controls.Item("SelectIcoDUD"), Windows.Forms.DomainUpDown).SelectedIndex + 1, RegistryValueKind.String)
            If Controls.ContainsKey("ShortcutCB") AndAlso CType(Controls.Item("ShortcutCB"), CheckBox).Checked Then
                ' When a shortcut is enabled, its handler runs again with a fresh EventArgs after
                ' the new icon has been saved.
                ShortcutCB_CheckStateChanged(Controls.Item("ShortcutCB"), New System.EventArgs)
            End If
            ' For programs other than the Launcher, the icon was only previewed in the picture box
            ' and never applied to the forms, so RestartSettings(True) is called instead.
            If Program <> "Launcher" Then
                RestartSettings(True)
            End If
        ElseIf e.Button = MouseButtons.Right Then
            ' Right click reverts the live preview, which is applied only for the Launcher, by
            ' reloading the saved value, with Ico5 used when none is stored.
            Icon = Cypher_GetIcon(CStr(Registry.GetValue((main.RegSTR & Program & "\Config"), "!Icon", "Ico5")))
            main.Icon = Icon
            main.LaunchPadIcon.Icon = Icon
            helpcentre.Icon = Icon
        Else
            ' Other mouse buttons leave the picker open; both handled buttons fall through to the
            ' teardown below.
            Exit Sub
        End If
        ' The picker controls are disposed rather than hidden, so they must be recreated before
        ' the picker can appear again. The combo box moves back and both package buttons become
        ' visible and enabled.
        Controls.Item("SelectIcoPIC").Dispose()
        Controls.Item("SelectIcoDUD").Dispose()
        Controls.Item("CustOptionsCmB").Location = New Point(11, 76)
        Controls.Item("PackageBTN").Visible = True
        Controls.Item("LocateBTN").Visible = True
        Controls.Item("PackageBTN").Enabled = True
        Controls.Item("LocateBTN").Enabled = True

        Exit Sub
' Any error in the commit or teardown ends the handler with no message.
Ex:     Exit Sub
    End Sub
    Protected Friend Sub SelectIcoDUD_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo Ex
        ' sender is used late-bound for SelectedIndex, so this handler expects the DomainUpDown.
        ' The picture box previews every choice.
        CType(Controls.Item("SelectIcoPIC"), PictureBox).Image = Cypher_GetIcon("Ico" & sender.SelectedIndex + 1).ToBitmap
        ' Only the Launcher applies the choice live to all of its open forms; a right click in
        ' SelectIcoPIC_MouseUp undoes this.
        If Program = "Launcher" Then
            Icon = Cypher_GetIcon("Ico" & sender.SelectedIndex + 1)
            main.Icon = Icon
            helpcentre.Icon = Icon
            main.LaunchPadIcon.Icon = Icon
        End If
Ex:     Exit Sub
    End Sub
    Protected Friend Sub SelectIcoDUD_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Suppressing the key stops the control's own handling of typed characters, so only the
        ' letters below change the selection.
        e.SuppressKeyPress = True
        With CType(sender, Windows.Forms.DomainUpDown)
            If e.KeyCode = Keys.C Then
                .SelectedIndex = 0
            ElseIf e.KeyCode = Keys.H Then
                .SelectedIndex = 1
            ' E alternates: from any item except index 2 it selects 2, and from 2 it selects 3, so
            ' pressing E twice reaches index 3.
            ElseIf .SelectedIndex <> 2 And e.KeyCode = Keys.E Then
                .SelectedIndex = 2
            ElseIf .SelectedIndex = 2 And e.KeyCode = Keys.E Then
                .SelectedIndex = 3
            ElseIf e.KeyCode = Keys.L Then
                .SelectedIndex = 4
            ElseIf e.KeyCode = Keys.A Then
                .SelectedIndex = 5
            ElseIf e.KeyCode = Keys.R Then
                .SelectedIndex = 6
            Else
                ' Any other key reassigns the current index, which leaves the selection unchanged.
                .SelectedIndex = .SelectedIndex
            End If
        End With
    End Sub
    Protected Friend Sub PackageBTN_Click(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try

        ' Right clicks are ignored. Any exception while the dialog is built or shown is swallowed
        ' by the empty Catch.
        If e.Button = MouseButtons.Right Then
            Exit Sub
        End If

        Dim AppNameLB As New Label, AppVerLB As New Label, AuthorTXT As New TextBox, CloseBTN As Button, CommentTXT As TextBox, OKBTN As Button, ThemeTXT As New TextBox
        CommentTXT = New TextBox
        OKBTN = New Button
        CloseBTN = New Button
        With PackageThemeFRM
            .BackColor = Color.WhiteSmoke
            .BackgroundImage = My.Resources.Package_Back
            .Font = New Font("Arial", 8!, FontStyle.Regular, GraphicsUnit.Point)
            .ForeColor = Color.DimGray
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .Icon = Icon
            .MaximizeBox = False
            .MinimizeBox = False
            .Name = "PackageThemeFRM"
            ' The client area is sized to the background image, and the fixed control positions
            ' below are laid out on it.
            .ClientSize = .BackgroundImage.Size
            .ShowInTaskbar = False
            .StartPosition = FormStartPosition.CenterScreen
            .Text = String.Concat(Program, " - Package Theme")
            ' Wallpaper Switcher gets a shortened title unless Retro_Bool is set.
            If Program = "Wallpaper Switcher" And Retro_Bool = False Then
                .Text = "WS - Package Theme"
            End If
        End With
        With AppNameLB
            .AutoSize = True
            .BackColor = Color.Transparent
            .ForeColor = Color.WhiteSmoke
            .Font = main.ApplyFont(8.25!, FontStyle.Regular)
            .Location = New Point(14, 9)
            .Name = "AppNameLB"
            .Text = "Application: " & Program
            .UseCompatibleTextRendering = True
            PackageThemeFRM.Controls.Add(AppNameLB)
        End With
        With AppVerLB
            .AutoSize = True
            .BackColor = Color.Transparent
            .ForeColor = Color.WhiteSmoke
            .Font = main.ApplyFont(8.25!, FontStyle.Regular)
            .Location = New Point(319, 9)
            .Name = "AppVerLB"
            .Text = "Version: " & Program_Version.ToString.Remove(3)
            .UseCompatibleTextRendering = True
            PackageThemeFRM.Controls.Add(AppVerLB)
        End With
        With AuthorTXT
            .ForeColor = Color.DarkGray
            .Location = New Point(12, 32)
            .Name = "AuthorTXT"
            .Size = New Size(146, 19)
            .TabIndex = 3
            ' The placeholder is set before the handlers are attached, so it does not reach
            ' Package_Author here. Text_Enter and Text_Leave compare against this exact string.
            .Text = "Insert author name here."
            PackageThemeFRM.Controls.Add(AuthorTXT)
            AddHandler .TextChanged, AddressOf Text_Changed
            AddHandler .Enter, AddressOf Text_Enter
            AddHandler .Leave, AddressOf Text_Leave
        End With
        With ThemeTXT
            .ForeColor = Color.DarkGray
            .Location = New Point(164, 32)
            .Name = "ThemeTXT"
            .Size = New Size(218, 19)
            .TabIndex = 4
            .Text = "Insert theme name here."
            PackageThemeFRM.Controls.Add(ThemeTXT)
            AddHandler .TextChanged, AddressOf Text_Changed
            AddHandler .Enter, AddressOf Text_Enter
            AddHandler .Leave, AddressOf Text_Leave
        End With
        With CommentTXT
            .ForeColor = Color.DarkGray
            .Location = New Point(12, 57)
            .Multiline = True
            .Name = "CommentTXT"
            .Size = New Size(370, 55)
            .TabIndex = 5
            .Text = "Insert author comments here."
            PackageThemeFRM.Controls.Add(CommentTXT)
            AddHandler .TextChanged, AddressOf Text_Changed
            AddHandler .Enter, AddressOf Text_Enter
            AddHandler .Leave, AddressOf Text_Leave
        End With
        With OKBTN
            .BackColor = Color.Transparent
            .Focus()
            .ForeColor = Color.FromArgb(64, 64, 64)
            .Location = New Point(244, 122)
            .Name = "OKBTN"
            .Font = New Font("Arial", 7.5!, FontStyle.Regular, GraphicsUnit.Point)
            .Size = New Size(66, 20)
            .TabIndex = 1
            .Text = "Proceed"
            PackageThemeFRM.Controls.Add(OKBTN)
            ' ProceedBTN takes no parameters; Visual Basic's relaxed delegate conversion lets it
            ' handle Click.
            AddHandler .Click, AddressOf ProceedBTN
        End With
        With CloseBTN
            ' The Cancel result closes the modal dialog, which raises FormClosing and runs
            ' CancelBTN. This button has no Click handler of its own.
            .DialogResult = DialogResult.Cancel
            .BackColor = Color.Transparent
            .Focus()
            .ForeColor = Color.FromArgb(64, 64, 64)
            .Font = New Font("Arial", 7.5!, FontStyle.Regular, GraphicsUnit.Point)
            .Location = New Point(316, 122)
            .Name = "CancelBTN"
            .Size = New Size(66, 20)
            .TabIndex = 2
            .Text = "Cancel"
            PackageThemeFRM.Controls.Add(CloseBTN)
            ' Every close of the dialog passes through CancelBTN, including the close after a
            ' save.
            AddHandler PackageThemeFRM.FormClosing, AddressOf CancelBTN
        End With
        ' ShowDialog is modal and blocks until the dialog closes.
        PackageThemeFRM.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub
    Protected Friend Sub Text_Changed(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is TextBox Then
            With CType(sender, TextBox)
                If .Name = "AuthorTXT" Then
                    ' The fields follow the boxes as the user types. Text_Leave restores
                    ' placeholders by setting Text, so a field can hold a placeholder string,
                    ' which is why later checks also test for it.
                    Package_Author = .Text
                ElseIf .Name = "ThemeTXT" Then
                    Package_Theme = .Text
                ElseIf .Name = "CommentTXT" Then
                    Package_Comment = .Text
                End If
            End With
        End If
    End Sub
    Protected Friend Sub Text_Enter(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If TypeOf sender Is TextBox Then
            With CType(sender, TextBox)
                ' A box is cleared only while it still shows its own placeholder, so user text
                ' survives re-entry. Clearing also fires Text_Changed, which empties the matching
                ' field.
                If (.Name = "AuthorTXT" And .Text = "Insert author name here.") Or (.Name = "ThemeTXT" And .Text = "Insert theme name here.") Or (.Name = "CommentTXT" And .Text = "Insert author comments here.") Then
                    .ForeColor = Color.DimGray
                    .Text = Nothing
                End If
            End With
        End If

    End Sub
    Protected Friend Sub Text_Leave(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If TypeOf sender Is TextBox Then
            With CType(sender, TextBox)
                ' In Visual Basic string comparison, an empty string equals Nothing, so an emptied
                ' box gets its placeholder back in the lighter colour.
                If .Text = Nothing Then
                    .ForeColor = Color.DarkGray
                    If .Name = "AuthorTXT" Then
                        .Text = "Insert author name here."
                    ElseIf .Name = "ThemeTXT" Then
                        .Text = "Insert theme name here."
                    ElseIf .Name = "CommentTXT" Then
                        .Text = "Insert author comments here."
                    End If
                End If
            End With
        End If

    End Sub
    Protected Friend Sub ProceedBTN()
        On Error Resume Next
        ' A missing theme name keeps the dialog open with a message. Author and comment get
        ' defaults only after this check passes.
        If Package_Theme = Nothing Or Package_Theme = "Insert theme name here." Then
            main.PresetMode_Text("A theme name is required.", 0, Nothing)
            Exit Sub
        ElseIf Package_Author = Nothing Or Package_Author = "Insert author name here." Then
            Package_Author = "Unknown Author"
        End If
        If Package_Comment = Nothing Or Package_Comment = "Insert author comments here." Then
            Package_Comment = "This theme was created for Pelronor " & Program & " v" & (Program_Version.ToString.Remove(3)) & " by " & Package_Author & "."
        End If
        Dim Pelronor_Theme As New PackageTheme, Pelronor_Theme_Table As PackageTheme.Pelronor_Theme_TableRow = Pelronor_Theme.Pelronor_Theme_Table.NewPelronor_Theme_TableRow, SaveFileDlg As SaveFileDialog
        With Pelronor_Theme_Table
            .Application = Program
            .Required = Program_Version
            .Theme = Package_Theme
            .Author = Package_Author
            .Comment = Package_Comment
            ' Colours are read from Prog_Config_RegSTR as ARGB integers and fall back to the named
            ' colour when the value is missing.
            .Buttons = CType(Registry.GetValue(Prog_Config_RegSTR, "Buttons", Color.Gainsboro.ToArgb), Integer)
            .Config = CType(Registry.GetValue(Prog_Config_RegSTR, "Config", Color.Silver.ToArgb), Integer)
            .Text = CType(Registry.GetValue(Prog_Config_RegSTR, "Text", Color.FromArgb(64, 64, 64).ToArgb), Integer)
            .HorLine = CType(Registry.GetValue(Prog_Config_RegSTR, "HorLine", Color.Gainsboro.ToArgb), Integer)
            .Description = CType(Registry.GetValue(Prog_Config_RegSTR, "Description", Color.DimGray.ToArgb), Integer)
            If Program = "Launcher" Then
                .Icon = CStr(Registry.GetValue(Prog_Config_RegSTR, "!Icon", "Ico5"))
            ElseIf Program = "Wallpaper Switcher" And Program_Version >= "1.1.0.0" Then
                .Icon = CStr(Registry.GetValue(Prog_Config_RegSTR, "!Icon", "Ico3"))
                .Config_Back = CType(Registry.GetValue(Prog_Config_RegSTR, "Config_Background", Nothing), Byte())
                .Main = CType(Registry.GetValue(Prog_Config_RegSTR, "Main", Color.Silver.ToArgb), Integer)
                .Main_Back = CType(Registry.GetValue(Prog_Config_RegSTR, "Main_Background", Nothing), Byte())
                .Wall_Active = CType(Registry.GetValue(Prog_Config_RegSTR, "Wall_Active", Color.DimGray.ToArgb), Integer)
                .Wall_Fade = CType(Registry.GetValue(Prog_Config_RegSTR, "Wall_Fade", Color.DarkGray.ToArgb), Integer)
                .Switch = CType(Registry.GetValue(Prog_Config_RegSTR, "Switch", Color.WhiteSmoke.ToArgb), Integer)
                .Switch_Text = CType(Registry.GetValue(Prog_Config_RegSTR, "Switch_Text", Color.DimGray.ToArgb), Integer)
            End If
        End With
        ' The row must be added to the table before WriteXml, or the written file would contain no
        ' theme row.
        Pelronor_Theme.Pelronor_Theme_Table.AddPelronor_Theme_TableRow(Pelronor_Theme_Table)
        SaveFileDlg = New SaveFileDialog
        With SaveFileDlg
            .AutoUpgradeEnabled = True
            .OverwritePrompt = True
            .Title = "Select Theme Save Location"
            .Filter = "Pelronor Theme File|*.et"
            If .ShowDialog = DialogResult.OK Then
                ' Under On Error Resume Next, clearing Err first means a nonzero Err.Number comes
                ' from WriteXml. On failure the dialog stays open with the fields intact, so the
                ' user can retry.
                Err.Clear()
                Pelronor_Theme.WriteXml(.FileName)
                If Err.Number <> 0 Then
                    main.PresetMode_Text("The theme could not be saved.", 0, Nothing)
                    .Dispose()
                    Exit Sub
                End If
            End If
            .Dispose()
        End With
        ' This point is reached after a successful save or when the save dialog is cancelled; both
        ' cases discard the entered text and close the dialog.
        Package_Author = Nothing
        Package_Theme = Nothing
        Package_Comment = Nothing
        Reset_Package()
        ' Close raises FormClosing, but CancelBTN finds the fields already cleared and closes
        ' without prompting.
        PackageThemeFRM.Close()
        PackageThemeFRM.Dispose()
    End Sub
    Protected Friend Sub CancelBTN(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Closes from Task Manager or a Windows shutdown skip the confirmation and go straight to
        ' clearing.
        If e.CloseReason = CloseReason.TaskManagerClosing = True Or e.CloseReason = CloseReason.WindowsShutDown Then
        Else
            With main
                ' There is no prompt when every field is empty or still holds its placeholder,
                ' because nothing would be lost.
                If (Package_Author = Nothing Or Package_Author = "Insert author name here.") And (Package_Theme = Nothing Or Package_Theme = "Insert theme name here.") And (Package_Comment = Nothing Or Package_Comment = "Insert author comments here.") Then
                ' PresetMode_Text acts as a confirmation here, and its DialogResult decides the
                ' outcome. Any result other than OK cancels the close and keeps the entered text.
                ElseIf .PresetMode_Text("Are you sure you want to cancel?", 0, Nothing) = DialogResult.OK Then
                    Package_Author = Nothing
                    Package_Theme = Nothing
                    Package_Comment = Nothing
                Else
                    e.Cancel = True
                    Exit Sub
                End If
            End With
        End If
        Package_Author = Nothing
        Package_Theme = Nothing
        Package_Comment = Nothing
        Reset_Package()
    End Sub
    ''' <summary>
    ''' Clearing the fields before Close lets the FormClosing handler close the dialog without
    ''' asking.
    ''' </summary>
    Protected Friend Sub PackageFRM_Close()
        On Error Resume Next
        Package_Author = Nothing
        Package_Theme = Nothing
        Package_Comment = Nothing
        Reset_Package()
        PackageThemeFRM.Close()
    End Sub
    Protected Friend Sub Reset_Package()
        On Error Resume Next
        ' Disposing a control removes it from Controls, which interrupts the For Each. On Error
        ' Resume Next absorbs that, and the outer loop repeats until Count reaches zero, since
        ' Nothing compares as 0.
        While PackageThemeFRM.Controls.Count <> Nothing
            Dim Control As Object
            For Each Control In PackageThemeFRM.Controls
                CType(Control, IDisposable).Dispose()
            Next
        End While
    End Sub
End Class
End Namespace
