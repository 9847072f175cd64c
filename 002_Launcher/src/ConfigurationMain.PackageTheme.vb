' Handles two features of the settings form: choosing the program icon and packaging the current
' colour theme into a file. The icon picker previews a choice as the selection changes, and on
' mouse-up either saves it to the registry or reverts it; either way the picker controls are then
' removed. The package dialog is built once and reused. Its three text boxes copy their text into
' the shared Package_Author, Package_Theme and Package_Comment fields, which ProceedBTN and
' CancelBTN read and Reset_Package clears. Every close of the dialog passes through CancelBTN,
' which confirms discarding typed text and then resets the boxes.
Imports Microsoft.Win32
Imports Launcher.Pelronor.Communication



Namespace Launcher


Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form
    
#Region " Profile Changes "
#End Region


#Region " Selected Icon PictureBox - Mouse Up "

    ''' <summary>
    ''' A left click saves the chosen icon and applies it. A right click reloads the stored icon,
    ''' undoing any live preview. Any other button leaves the picker in place. After a left or right
    ''' click, the picker controls are removed and the package and locate buttons are shown again.
    ''' </summary>
    Protected friend Sub SelectIcoPIC_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Any failure jumps to the empty handler and ends the sub, so the later steps, including
        ' removing the picker, do not run.
        On Error GoTo Err_Handler
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' Concatenation binds looser than addition, so the stored value is "Ico" plus the
            ' one-based index: SelectedIndex 2 stores "Ico3".
            Registry.SetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico" & CType(Me.Controls("SelectIcoDUD"), DomainUpDown).SelectedIndex + 1, RegistryValueKind.String)

            If (Me.Controls.ContainsKey("ShortcutCB") AndAlso CType(Me.Controls("ShortcutCB"), CheckBox).Checked) Then
                ' Calls the checkbox's own state-change handler as though its state had changed,
                ' but only when the box exists and is ticked.
                ShortcutCB_CheckStateChanged(Me.Controls("ShortcutCB"), New System.EventArgs())
            End If

            ' A Wallpaper Switcher at version 1300 or above gets its new icon at once and a
            ' message to the running program. Launcher is left out of the next branch because
            ' SelectIcoDUD_SelectedItemChanged already applied the icon live.
            If (Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300) Then
                Me.Icon = Cypher_GetIcon(CType(Registry.GetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico3"), String))
                PelronorMessaging.PelronorSendMessage(PelronorMessaging.AppList.WallpaperSwitcher, 1300, "ws0a03")
            ElseIf (Program <> "Launcher") Then
                Me.RestartSettings(True)
            End If

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
            ' Reads the stored icon (default "Ico5" when no value is stored) and pushes it back to
            ' every window that the preview may have changed.
            Me.Icon = Cypher_GetIcon(CType(Registry.GetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico5"), String))
            main.Icon = Me.Icon
            main.LaunchPadIcon.Icon = Me.Icon
            helpcentre.Icon = Me.Icon
        Else
            Exit Sub
        End If

        ' Once disposed, these names no longer resolve in Me.Controls. A second pass through this
        ' code would fail here and drop into Err_Handler.
        Me.Controls("SelectIcoPIC").Dispose()
        Me.Controls("SelectIcoDUD").Dispose()
        ' Moves the combo box up into the space the picker occupied.
        Me.Controls("CustOptionsCmB").Location = New Point(11, 76)
        Me.Controls("PackageBTN").Visible = True
        Me.Controls("LocateBTN").Visible = True
        Me.Controls("PackageBTN").Enabled = True
        Me.Controls("LocateBTN").Enabled = True

        Exit Sub
Err_Handler:
    End Sub

#End Region


#Region " Selected Icon Domain Up Down - Selected Item Changed "

    ''' <summary>
    ''' Previews the selected icon in the picture box; index 4 shows "Ico5". Only for Launcher is
    ''' the icon also applied to this form, the main form, the help centre and the tray icon before
    ''' it is saved. SelectedIndex is read late-bound from sender.
    ''' </summary>
    Protected friend Sub SelectIcoDUD_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo Err_Handler
        CType(Me.Controls("SelectIcoPIC"), PictureBox).Image = Cypher_GetIcon("Ico" & sender.SelectedIndex + 1).ToBitmap
        If (Program = "Launcher") Then
            Me.Icon = Cypher_GetIcon("Ico" & sender.SelectedIndex + 1)
            main.Icon = Me.Icon
            helpcentre.Icon = Me.Icon
            main.LaunchPadIcon.Icon = Me.Icon
        End If
        Exit Sub
Err_Handler:
    End Sub

#End Region


#Region " Select Icon Domain Up Down - Key Down "

    ''' <summary>
    ''' Letter keys jump straight to an entry. SuppressKeyPress stops the letter from being typed
    ''' into the box. In the chained If, the first matching branch wins, and any other key leaves
    ''' the index unchanged.
    ''' </summary>
    Protected friend Sub SelectIcoDUD_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        e.SuppressKeyPress = True
        Dim DUD As DomainUpDown = TryCast(sender, DomainUpDown)
        If (e.KeyCode = Keys.C) Then DUD.SelectedIndex = 0 _
        Else If (e.KeyCode = Keys.H) Then DUD.SelectedIndex = 1 _
        Else If (Not (DUD.SelectedIndex = 2) And e.KeyCode = Keys.E) Then DUD.SelectedIndex = 2 _
        Else If (DUD.SelectedIndex = 2 And e.KeyCode = Keys.E) Then DUD.SelectedIndex = 3 _
        Else If (e.KeyCode = Keys.L) Then DUD.SelectedIndex = 4 _
        Else If (e.KeyCode = Keys.A) Then DUD.SelectedIndex = 5 _
        Else If (e.KeyCode = Keys.R) Then DUD.SelectedIndex = 6 _
        Else DUD.SelectedIndex = DUD.SelectedIndex
        DUD = Nothing
    End Sub

#End Region


#Region " Package Button - Mouse Button "

    ''' <summary>
    ''' Runs for the left button only. It builds the dialog's controls on the first call and then
    ''' shows the same dialog modally on every call.
    ''' </summary>
    Protected friend Sub PackageBTN_Click(ByVal sender As Object, ByVal e As MouseEventArgs)
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            Try
                ' New controls are created on each click, but they are added only on the first.
                ' Later clicks show the controls already on PackageThemeForm.
                Dim AppNameLB As New Label, AppVerLB As New Label
                Dim AuthorTXT As New TextBox, ThemeTXT As New TextBox, CommentTXT As New TextBox
                Dim ActionBTN1 As New Button, ActionBTN2 As New Button

                ' Static keeps the flag for the life of this form instance. Without it, each click
                ' would add duplicate controls and duplicate handlers, and ProceedBTN and
                ' CancelBTN would then run more than once per event.
                Static SetForm As Boolean = False
                If SetForm = False Then
                    SetForm = True

                    Dim FontStyleB As Font = main.ApplyFont1200(8.25, FontStyle.Regular)
                    With PackageThemeForm
                        .BackColor = Color.WhiteSmoke
                        .BackgroundImage = My.Resources.Package_Outline1200
                        .Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
                        .ForeColor = Color.DimGray
                        .FormBorderStyle = FormBorderStyle.FixedDialog
                        .Icon = Me.Icon
                        .MaximizeBox = False
                        .MinimizeBox = False
                        .Name = "PackageThemeFRM"
                        ' Sizing the client area to the background image makes the outline graphic
                        ' fill the window exactly.
                        .ClientSize = .BackgroundImage.Size
                        .ShowInTaskbar = False
                        .StartPosition = FormStartPosition.CenterScreen
                        .Text = Program + " - Package Theme"

                        ' Gives a shorter title for Wallpaper Switcher unless WS12RetroBoolean is
                        ' set.
                        If (Program = "Wallpaper Switcher" And Not WS12RetroBoolean) Then .Text = "WS - Package Theme"

                        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)

                        ' Every way of closing passes through CancelBTN: the title-bar close, the
                        ' Cancel button through its DialogResult, and the Close calls in
                        ' ProceedBTN and PackageThemeForm_Close.
                        AddHandler .FormClosing, AddressOf CancelBTN

                    End With

                    'App Name
                    With AppNameLB
                        .AutoSize = True
                        .BackColor = Color.Transparent
                        .ForeColor = Color.WhiteSmoke
                        .Location = New Point(14, 9)
                        .Name = "AppNameLB"
                        .Text = "Application: " + Program
                        .UseCompatibleTextRendering = True
                        .Font = FontStyleB
                        PackageThemeForm.Controls.Add(AppNameLB)
                    End With

                    'App Version
                    With AppVerLB
                        .AutoSize = True
                        .BackColor = Color.Transparent
                        .ForeColor = Color.WhiteSmoke
                        .Location = New Point(319, 9)
                        .Name = "AppVerLB"
                        .Text = "Version: " + Program_Version.ToString.Remove(3)
                        .UseCompatibleTextRendering = True
                        .Font = FontStyleB
                        PackageThemeForm.Controls.Add(AppVerLB)
                    End With

                    'Author Input Text
                    With AuthorTXT
                        .ForeColor = Color.DarkGray
                        .Location = New Point(12, 37)
                        .Name = "AuthorTXT"
                        .Size = New Size(146, 19)                       'Higher for multilines. Standard is 19.
                        .TabIndex = 3
                        ' The placeholder is set before the handlers are attached, so it is not
                        ' copied into Package_Author when the box is created.
                        .Text = "Insert author name here."
                        PackageThemeForm.Controls.Add(AuthorTXT)
                        ' Text_Enter and Text_Leave also change Text, which fires this handler.
                        ' The shared field can therefore end up holding an empty string or the
                        ' placeholder, and the later checks test for both.
                        AddHandler .TextChanged, AddressOf Text_Changed
                        AddHandler .Enter, AddressOf Text_Enter
                        AddHandler .Leave, AddressOf Text_Leave
                    End With

                    'Theme Input Text
                    With ThemeTXT
                        .ForeColor = Color.DarkGray
                        .Location = New Point(164, 37)
                        .Name = "ThemeTXT"
                        .Size = New Size(218, 19)                       'Higher for multilines. Standard is 19.
                        .TabIndex = 4
                        .Text = "Insert theme name here."
                        PackageThemeForm.Controls.Add(ThemeTXT)
                        AddHandler .TextChanged, AddressOf Text_Changed
                        AddHandler .Enter, AddressOf Text_Enter
                        AddHandler .Leave, AddressOf Text_Leave
                    End With

                    'Comment Input Text
                    With CommentTXT
                        .ForeColor = Color.DarkGray
                        .Location = New Point(12, 62)
                        ' Only the comment box is multiline, which is why it is 55 pixels tall.
                        .Multiline = True
                        .Name = "CommentTXT"
                        .Size = New Size(370, 55)                       'Higher for multilines. Standard is 19.
                        .TabIndex = 5
                        .Text = "Insert author comments here."
                        PackageThemeForm.Controls.Add(CommentTXT)
                        AddHandler .TextChanged, AddressOf Text_Changed
                        AddHandler .Enter, AddressOf Text_Enter
                        AddHandler .Leave, AddressOf Text_Leave
                    End With

                    'Proceed Theme Package
                    With ActionBTN1
                        .BackColor = Color.Transparent
                        .Focus()
                        .ForeColor = Color.FromArgb(64, 64, 64)
                        .Location = New Point(244, 122)
                        .Name = "OKBTN"
                        .Font = New Font("Arial", 7.5, FontStyle.Regular, GraphicsUnit.Point)
                        .Size = New Size(66, 20)
                        .TabIndex = 1
                        .Text = "Proceed"
                        PackageThemeForm.Controls.Add(ActionBTN1)
                        ' ProceedBTN takes no parameters. VB's relaxed delegate conversion lets it
                        ' handle Click anyway.
                        AddHandler .Click, AddressOf ProceedBTN
                    End With

                    'Cancel Theme Package
                    With ActionBTN2
                        ' Setting DialogResult makes a click close the modal dialog without a
                        ' Click handler. The close then raises FormClosing, which runs CancelBTN.
                        .DialogResult = Windows.Forms.DialogResult.Cancel
                        .BackColor = Color.Transparent
                        .Focus()
                        .ForeColor = Color.FromArgb(64, 64, 64)
                        .Font = New Font("Arial", 7.5, FontStyle.Regular, GraphicsUnit.Point)
                        .Location = New Point(316, 122)
                        .Name = "CancelBTN"
                        .Size = New Size(66, 20)
                        .TabIndex = 2
                        .Text = "Cancel"
                        PackageThemeForm.Controls.Add(ActionBTN2)
                    End With
                End If

                ' A form shown with ShowDialog is hidden rather than disposed when it closes, so
                ' the same PackageThemeForm can be shown again on the next click.
                PackageThemeForm.ShowDialog()
            Catch ex As Exception
                ' Failures are written to the console only; the user sees nothing.
                Console.WriteLine(ex.ToString())
            End Try
        End If
    End Sub

#End Region

#Region " Input Text Box Handlers "

    ''' <summary>
    ''' Matches on the control's Name to copy each box into its shared field. ProceedBTN reads only
    ''' these fields, never the boxes.
    ''' </summary>
    Protected friend Sub Text_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf (sender) Is TextBox Then
            Dim InputTB As TextBox = CType(sender, TextBox)

            If (InputTB.Name = "AuthorTXT") Then
                Package_Author = InputTB.Text
            ElseIf (InputTB.Name = "ThemeTXT") Then
                Package_Theme = InputTB.Text
            ElseIf (InputTB.Name = "CommentTXT") Then
                Package_Comment = InputTB.Text
            End If
            InputTB = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Clears a box on entry only while it still shows its own placeholder, so text the user typed
    ''' is kept. The darker colour marks real input.
    ''' </summary>
    Protected friend Sub Text_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        If TypeOf (sender) Is TextBox Then
            Dim InputTB As TextBox = CType(sender, TextBox)

            ' And binds tighter than Or, so each Name is paired only with its own placeholder.
            If (InputTB.Name = "AuthorTXT" And InputTB.Text = "Insert author name here." Or
                InputTB.Name = "ThemeTXT" And InputTB.Text = "Insert theme name here." Or
                InputTB.Name = "CommentTXT" And InputTB.Text = "Insert author comments here.") Then
                InputTB.ForeColor = Color.DimGray
                InputTB.Text = Nothing
            End If
            InputTB = Nothing
        End If
    End Sub
    ''' <summary>
    ''' On leaving an empty box, restores that box's placeholder and grey colour.
    ''' </summary>
    Protected friend Sub Text_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        If TypeOf (sender) Is TextBox Then
            Dim InputTB As TextBox = CType(sender, TextBox)

            ' In VB, comparing a string to Nothing is true for an empty string as well.
            If InputTB.Text = Nothing Then
                InputTB.ForeColor = Color.DarkGray
                If (InputTB.Name = "AuthorTXT") Then InputTB.Text = "Insert author name here." _
                Else If (InputTB.Name = "ThemeTXT") Then InputTB.Text = "Insert theme name here." _
                Else If (InputTB.Name = "CommentTXT") Then InputTB.Text = "Insert author comments here."
            End If
            InputTB = Nothing
        End If
    End Sub

#End Region


#Region " Package Theme Button - Take Next Action "

    ''' <summary>
    ''' Validates the inputs, reads the current colours and icon from the registry into one table
    ''' row, and asks where to save the row as XML. It then clears the inputs and closes the dialog.
    ''' </summary>
    Protected friend Sub ProceedBTN()
        ' A failing step is skipped and the rest still run. Only a failed write of the file is
        ' reported, and then the window stays open.
        On Error Resume Next

        ' The theme name is the only required input. Exiting here leaves the dialog open with its
        ' text intact. The author default is applied only when a theme name is present.
        If (Package_Theme = Nothing Or Package_Theme = "Insert theme name here.") Then
            main.PresetMode_Text("A theme name is required.", 0, Nothing)
            Exit Sub
        ElseIf (Package_Author = Nothing Or Package_Author = "Insert author name here.") Then
            Package_Author = "Unknown Author"
        End If

        If (Package_Comment = Nothing Or Package_Comment = "Insert author comments here.") Then
            Package_Comment = "This theme was created for Pelronor " + Program + " v" + Program_Version.ToString.Remove(3) + " by " + Package_Author + "."
        End If

        ' The row is filled before it is added to the table.
        Dim ThemeDoc As New PackageTheme, ThemeData As PackageTheme.Pelronor_Theme_TableRow = ThemeDoc.Pelronor_Theme_Table.NewPelronor_Theme_TableRow
        With ThemeData
            .Application = Program
            .Required = Program_Version
            .Theme = Package_Theme
            .Author = Package_Author
            .Comment = Package_Comment

            ' Each colour is stored as an ARGB integer. The default given applies when the
            ' registry value is absent.
            .Buttons = Registry.GetValue(Prog_Config_RegSTR, "Buttons", Color.Gainsboro.ToArgb)
            .Config = Registry.GetValue(Prog_Config_RegSTR, "Config", Color.Silver.ToArgb)
            .Text = Registry.GetValue(Prog_Config_RegSTR, "Text", Color.FromArgb(64, 64, 64).ToArgb)
            .HorLine = Registry.GetValue(Prog_Config_RegSTR, "HorLine", Color.Gainsboro.ToArgb)
            .Description = Registry.GetValue(Prog_Config_RegSTR, "Description", Color.DimGray.ToArgb)

            ' These icon defaults match the ones used in SelectIcoPIC_MouseUp. Programs other than
            ' Launcher and Wallpaper Switcher get only the five colours above.
            If (Program = "Launcher") Then
                .Icon = CType(Registry.GetValue(Prog_Config_RegSTR, "!Icon", "Ico5"), String)
            ElseIf (Program = "Wallpaper Switcher" And Program_Version >= "1.1.0.0") Then
                .Icon = CType(Registry.GetValue(Prog_Config_RegSTR, "!Icon", "Ico3"), String)
                ' Background images are read as byte arrays and are Nothing when no value is
                ' stored.
                .Config_Back = CType(Registry.GetValue(Prog_Config_RegSTR, "Config_Background", Nothing), Byte())
                .Main = Registry.GetValue(Prog_Config_RegSTR, "Main", Color.Silver.ToArgb)
                .Main_Back = CType(Registry.GetValue(Prog_Config_RegSTR, "Main_Background", Nothing), Byte())
                .Wall_Active = Registry.GetValue(Prog_Config_RegSTR, "Wall_Active", Color.DimGray.ToArgb)
                .Wall_Fade = Registry.GetValue(Prog_Config_RegSTR, "Wall_Fade", Color.DarkGray.ToArgb)
                .Switch = Registry.GetValue(Prog_Config_RegSTR, "Switch", Color.WhiteSmoke.ToArgb)
                .Switch_Text = Registry.GetValue(Prog_Config_RegSTR, "Switch_Text", Color.DimGray.ToArgb)
            End If
        End With
        With ThemeDoc
            ' The row must be in the table before WriteXml, or the file would contain no theme.
            .Pelronor_Theme_Table.AddPelronor_Theme_TableRow(ThemeData)
            'create save window
            Dim SaveThemeFD As New SaveFileDialog With {.AutoUpgradeEnabled = True, .OverwritePrompt = True, .Title = "Select Theme Save Location", .Filter = "Pelronor Theme File|*.et"}
            ' If the save dialog is cancelled, nothing is written, but the inputs are still
            ' cleared and the package window still closes.
            If (SaveThemeFD.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' Clearing Err first means Err.Number reflects only WriteXml, since earlier steps
                ' under Resume Next may have left an error set.
                Err.Clear()
                .WriteXml(SaveThemeFD.FileName)
                If Err.Number <> 0 Then
                    main.PresetMode_Text("The theme could not be saved.", 0, Nothing)
                    ' The dialog is disposed here because Exit Sub skips the Dispose further down.
                    SaveThemeFD.Dispose()
                    Exit Sub
                End If
            End If
            SaveThemeFD.Dispose()
        End With

        ' Clearing the fields before Close means CancelBTN finds nothing typed and closes without
        ' asking for confirmation.
        Package_Author = Nothing
        Package_Theme = Nothing
        Package_Comment = Nothing

        Reset_Package()
        PackageThemeForm.Close()
    End Sub

#End Region

#Region " Cancel Package/Form Buttons - FormClosing "

    ''' <summary>
    ''' The FormClosing handler. Task Manager and Windows shutdown closes skip the prompt through
    ''' the empty Then branch.
    ''' </summary>
    Protected friend Sub CancelBTN(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If (e.CloseReason = System.Windows.Forms.CloseReason.TaskManagerClosing) Or
        (e.CloseReason = System.Windows.Forms.CloseReason.WindowsShutDown) Then
        Else
            'Confirm Window Closing, unless every box is empty or shows its placeholder
            If Not ((Package_Author = Nothing Or Package_Author = "Insert author name here.") And
                (Package_Theme = Nothing Or Package_Theme = "Insert theme name here.") And
                (Package_Comment = Nothing Or Package_Comment = "Insert author comments here.")) Then
                ' If only the theme box holds "Dusk", the combined And is false, so Not makes the
                ' test true and the prompt appears. Any answer other than OK cancels the close and
                ' skips the reset, so the typed text survives.
                If (main.PresetMode_Text("Are you sure you want to cancel?", 0, Nothing) = System.Windows.Forms.DialogResult.OK) Then
                    Package_Author = Nothing
                    Package_Theme = Nothing
                    Package_Comment = Nothing
                Else
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        ' Runs for every close that is not cancelled, including system shutdown, so the next
        ' opening starts with placeholders.
        Reset_Package()
    End Sub

    ''' <summary>
    ''' Resets before closing. The Close still raises FormClosing, but with the fields already
    ''' cleared CancelBTN does not prompt.
    ''' </summary>
    Protected friend Sub PackageThemeForm_Close()
        Try
            Reset_Package()
            PackageThemeForm.Close()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

#End Region

#Region " Reset Package Theme Options "

    ''' <summary>
    ''' Clears the shared fields and puts the placeholders back in the boxes. Writing a placeholder
    ''' that differs from the current text fires Text_Changed, which puts the placeholder back into
    ''' the field. ProceedBTN and CancelBTN treat a placeholder the same as Nothing, so this causes
    ''' no harm.
    ''' </summary>
    Protected friend Sub Reset_Package()
        Try
            Package_Author = Nothing
            Package_Theme = Nothing
            Package_Comment = Nothing

            ' Only the package form's direct child controls are scanned, and non-TextBox controls
            ' are skipped.
            For Each ctrlEntry As Control In PackageThemeForm.Controls
                If TypeOf (ctrlEntry) Is TextBox Then
                    With ctrlEntry
                        .ForeColor = Color.DarkGray
                        If (.Name = "AuthorTXT") Then .Text = "Insert author name here." _
                        Else If (.Name = "ThemeTXT") Then .Text = "Insert theme name here." _
                        Else If (.Name = "CommentTXT") Then .Text = "Insert author comments here."
                    End With
                End If
            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

#End Region

End Class

End Namespace
