' Handles mouse clicks for the configuration form's custom buttons. It dispatches on the clicked
' control's Name to toggle, reset or fill sibling controls that it looks up by name in
' Me.Controls. A left click restores the pressed button's normal image and then does that button's
' work: opening a menu, filling a checked list from the registry, switching the shared
' UC20_DefaultNUD field between two settings, or passing work to an external program or assembly
' whose path is stored in the registry. A right click instead returns the per-program groups of
' controls to a reset, hidden state. Hide_Aux is called before any program-specific handling on
' every click, and again inside many branches.
Imports System.IO
Imports System.Reflection
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32

Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler shared by many controls. Because sender is typed Object, members such as Name
    ''' and BackgroundImage are reached late-bound, so every sender must actually have them. Most
    ''' lookups of sibling controls are guarded by ContainsKey, but a few branches fetch controls by
    ''' name without that check.
    ''' </summary>
    Protected Friend Sub Control_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Runs on every click, whichever mouse button was used, before any program-specific
        ' handling.
        Hide_Aux(sender, New EventArgs)

        ' Lowercasing Program makes this match ignore its casing, unlike the right-click
        ' comparisons against Program further down, which are exact.
        Select Case Program.ToLower
            Case "wallpaper switcher"
                ' ProgramVersion is compared as a number here; the right-click branch uses a
                ' different member, Program_Version.
                If ProgramVersion >= 1300 Then

                    ' Casting sender to Control lets the block read Name and swap BackgroundImage
                    ' to the button's normal resource image.
                    With CType(sender, Control)

                        Select Case (.Name)

                            Case "WS1300ClassicButton"
                                .BackgroundImage = My.Resources.WS1300_Config_Menu_Buttons_Classic_Normal
                                ' ClientRectangle always starts at (0,0), so the menu opens at
                                ' (15,15) relative to the clicked button, whichever rectangle
                                ' supplies each coordinate; nothing is shown if the menu was never
                                ' created.
                                If Not WS1300ClassicMenu Is Nothing Then WS1300ClassicMenu.Show(CType(sender, Control), New Point(Me.ClientRectangle.Location.X + 15, .ClientRectangle.Location.Y + 15))

                            Case "WS1300PreviewButton"
                                .BackgroundImage = My.Resources.WS1300_Config_Menu_Buttons_Preview_Normal
                                If Not WS1300PreviewMenu Is Nothing Then WS1300PreviewMenu.Show(CType(sender, Control), New Point(Me.ClientRectangle.Location.X + 15, .ClientRectangle.Location.Y + 15))

                        End Select

                    End With

                End If
        End Select

        ' Each button's own work happens on a left click, chosen by comparing sender.Name with
        ' literal control names. A name that matches no branch gets only the Hide_Aux calls.
        If e.Button = Windows.Forms.MouseButtons.Left Then 'User clicked the left mouse button.

            ' Hide_Aux runs a second time here with the real sender, after the program-specific
            ' menu handling above.
            Hide_Aux(sender, New EventArgs)

            If sender.Name = "MA_DefaultsBTN" Then 'Defaults button clicked.
                sender.BackgroundImage = My.Resources.MA_DefaultsBTN_Normal

                If Me.Controls.ContainsKey("MA_DefaultsCOM") = True Then
                    ' The ContainsKey check above keeps a missing combo box from reaching this
                    ' cast.
                    With CType(Me.Controls("MA_DefaultsCOM"), ComboBox)

                        ' Enabled doubles as the open/closed flag. A disabled box is enabled and
                        ' shown; an enabled box means this is a second click, so only Hide_Aux
                        ' runs and this branch sets none of the box's properties itself.
                        If .Enabled = False Then
                            'Disable all open combo boxes.
                            Hide_Aux(New Control() With {.Name = "Hide"}, New EventArgs)
                            'Enable the defaults combo box.
                            .Enabled = True
                            .Visible = True
                        Else
                            'Second time clicked. Hide combo box.
                            Hide_Aux(New Control() With {.Name = "Hide"}, New EventArgs)
                        End If

                    End With
                End If

            ElseIf sender.Name = "MA_SA_ClearBTN" Then 'Clear all button clicked.
                sender.BackgroundImage = My.Resources.MA_SA_ClearBTN_Normal

                If Me.Controls.ContainsKey("MA_SA_ListCB") = True Then
                    With CType(Me.Controls("MA_SA_ListCB"), CheckedListBox)
                        ' Unchecks every item by index; with an empty list the loop runs zero
                        ' times.
                        For i = 0 To .Items.Count - 1
                            .SetItemChecked(i, False)
                        Next
                    End With
                End If

            ElseIf sender.Name = "MA_SA_SelectAllBTN" Then 'Select all button clicked.
                sender.BackgroundImage = My.Resources.MA_SA_SelectAllBTN_Normal

                If Me.Controls.ContainsKey("MA_SA_ListCB") = True Then
                    With CType(Me.Controls("MA_SA_ListCB"), CheckedListBox)
                        For i = 0 To .Items.Count - 1
                            ' Same loop as the clear button, but it checks every item.
                            .SetItemChecked(i, True)
                        Next
                    End With
                End If

            ElseIf sender.Name = "MA_SArchiveBTN" Then 'Profile archive button clicked.
                sender.BackgroundImage = My.Resources.MA_SArchiveBTN_Normal

                If Me.Controls.ContainsKey("MA_SA_ListCB") = True Then
                    With CType(Me.Controls("MA_SA_ListCB"), CheckedListBox)

                        ' As with the defaults combo box, Enabled separates the first click, which
                        ' fills and shows the list, from the second click, which cleans up.
                        If .Enabled = False Then

                            Hide_Aux(New Control() With {.Name = "Hide"}, New EventArgs)
                            ' Clearing first keeps repeated opens from piling up duplicate slot
                            ' entries.
                            .Items.Clear()

                            Dim KPath As String = "Software\Pelronor\Milestone Archiver\"
                            Dim KSTR As String = Nothing

                            ' The key is opened read-only. If it is missing, ArchKey is Nothing,
                            ' the loop bound becomes 0 - 1, and no slots are probed.
                            Using ArchKey As RegistryKey = Registry.CurrentUser.OpenSubKey(KPath, False)
                                ' The slot numbers probed run from 0 to SubKeyCount - 1. With 3
                                ' subkeys, the names tried are slots 00, 01 and 02, whatever those
                                ' subkeys are actually called.
                                For i = 0 To If(ArchKey Is Nothing, 0, ArchKey.SubKeyCount) - 1
                                    If (i < 10) Then
                                        ' Pads the number to two digits: i = 3 gives "Slot : 03",
                                        ' while i = 12 takes the else branch and gives "Slot :
                                        ' 12".
                                        KSTR = "Slot : 0" & i 'Add leading zero to number.

                                    Else
                                        KSTR = "Slot : " & i

                                    End If

                                    ' Existence is checked before reading, so GetValue is only
                                    ' asked about slot subkeys that are present.
                                    If (main.KeyExists(KPath, KSTR) = True) Then 'Check if the profile exists.

                                        ' Reads the slot key's unnamed default value. Only slots
                                        ' whose value equals the exact marker text are listed; the
                                        ' others are skipped without notice.
                                        If (Registry.GetValue("HKEY_CURRENT_USER\" & KPath & KSTR, "", Nothing) = "[Occupied]") Then 'Listbox if the profile is availbable.
                                            .Items.Add(KSTR)
                                        End If

                                    End If

                                Next
                            End Using

                            'Check if the listbox selection is present.
                            If Registry.GetValue(Prog_RegSTR, "SLC_Arch", Nothing) = Nothing = False Then

                                ' The saved selection is one string of slot names separated by
                                ' "|", for example "Slot : 00|Slot : 03". Wrapping it in a
                                ' StringReader lets TextFieldParser split it into fields.
                                Dim SloReader As New StringReader(CStr(Registry.GetValue(Prog_RegSTR, "SLC_Arch", Nothing)))
                                Dim Delimiter As String = "|"
                                Dim CurrentLine As String()
                                Using MyReader As New TextFieldParser(SloReader)
                                    MyReader.SetDelimiters(Delimiter)

                                    ' Each line of the stored text gives one array of fields. An
                                    ' item is checked when its text equals one of those fields
                                    ' exactly, so a saved name for a slot that is no longer listed
                                    ' is simply ignored.
                                    Do While Not MyReader.EndOfData

                                        CurrentLine = MyReader.ReadFields()

                                        For i = 0 To .Items.Count - 1
                                            If CurrentLine.Contains(.Items(i).ToString) Then
                                                .SetItemChecked(i, True)
                                            End If
                                        Next

                                    Loop
                                End Using

                                ' The parser's Using block has already ended; the underlying
                                ' reader is closed and disposed here.
                                SloReader.Close()
                                SloReader.Dispose()

                                ' On a first click, Application_Specific_Exit runs only when a
                                ' saved selection was found; the else branch below calls it on
                                ' every second click.
                                Application_Specific_Exit()

                            End If

                            ' The list is shown only after it has been filled and its saved checks
                            ' restored, so it first appears in its final state.
                            .Enabled = True
                            .Visible = True

                            'Allow the elements dependent on the list box to be visible.
                            With Controls("MA_SA_SelectAllBTN")
                                ' These three companion controls are fetched without ContainsKey,
                                ' so they must exist whenever MA_SA_ListCB exists.
                                .Enabled = True
                                .Visible = True
                            End With

                            With Controls("MA_SA_ClearBTN")
                                .Enabled = True
                                .Visible = True
                            End With

                            With Controls("MA_SA_ShutdownCB")
                                .Enabled = True
                                .Visible = True
                            End With

                        Else
                            'Clean up.
                            Hide_Aux(New Control() With {.Name = "Hide"}, New EventArgs)
                            ' Second click: after the Hide_Aux call, the same exit routine runs as
                            ' on the restore path above.
                            Application_Specific_Exit()

                        End If

                    End With
                End If

            ElseIf sender.Name = "S_DecimalBTN" Then 'Decimal point button.
                sender.BackgroundImage = My.Resources.DecimalBTN_Normal_Sight

                With Controls("S_DecimalNUD")

                    ' Visible holds the toggle state: a hidden field is enabled and then shown, a
                    ' shown one is hidden and then disabled. There is no ContainsKey check, so
                    ' S_DecimalNUD must exist on the form.
                    If Not .Visible Then
                        'Enable before display.
                        .Enabled = True
                        .Visible = True
                    Else
                        'Disable before display.
                        .Visible = False
                        .Enabled = False
                    End If

                End With

                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////

            ElseIf sender.Name = "S_CapacityBTN" Then 'Capacity button.
                sender.BackgroundImage = My.Resources.CapacityBTN_Normal

                With Controls("S_CapacityDUD")

                    ' Same toggle as the decimal button, applied to S_CapacityDUD and likewise
                    ' unguarded.
                    If Not .Visible Then
                        'Enable before display.
                        .Enabled = True
                        .Visible = True
                    Else
                        'Disable before display.
                        .Visible = False
                        .Enabled = False
                    End If

                End With

            ElseIf sender.Name = "S_ExtensionLB" Then
                ' Toggles S_ExtensionList. Hiding it also calls ClearSelected, which drops the
                ' highlighted selection but leaves the check marks unchanged.
                With CType(Controls("S_ExtensionList"), CheckedListBox)
                    If Not CBool(.Visible) Then
                        .Enabled = True
                        .Visible = True

                    Else
                        .Visible = False
                        .Enabled = False
                        .ClearSelected()

                    End If

                End With

                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////

            ElseIf sender.Name = "UC20_IncrementBTN" Then

                'First block out the three unnecessary fields.
                If Controls.ContainsKey("UC20_IntLB") = True Then
                    ' Each hide is guarded by ContainsKey, so a form without one of these fields
                    ' just skips it. The decimal button and a right click hide the same four
                    ' controls.
                    With CType(Controls("UC20_IntLB"), Label)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_IntDUD") = True Then
                    With CType(Controls("UC20_IntDUD"), DomainUpDown)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_ConLB") = True Then
                    With CType(Controls("UC20_ConLB"), Label)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_ConDUD") = True Then
                    With CType(Controls("UC20_ConDUD"), DomainUpDown)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                sender.BackgroundImage = My.Resources.IncrementBTN_Normal

                If Controls.ContainsKey("UC20_DefaultNUD") = True Then
                    ' UC20_DefaultNUD is shared by the increment and decimal buttons. Each click
                    ' reconfigures its range, step and Tag for the setting it now edits.
                    With CType(Controls("UC20_DefaultNUD"), NumericUpDown)

                        'Reset the properties so it does not error when raising or lowering the minimum when compared to the maximum.
                        .Enabled = False
                        ' One decimal place with a 0.1 step makes the field move in tenths between
                        ' 0.1 and 100.
                        .DecimalPlaces = 1
                        .Increment = New Decimal(0.1)
                        ' NumericUpDown pulls Value into range when Minimum changes, so a 0 left
                        ' over from decimal mode becomes 0.1 here.
                        .Minimum = 0.1
                        .Maximum = 100
                        ' The Tag holds the same registry value name that is read below, marking
                        ' which setting the field now shows; a right click clears it.
                        .Tag = "IN"

                        .Enabled = True

                        'Set up the buttons first so the following infomation can be transfered correctly.
                        If IsNumeric(Registry.GetValue(Prog_RegSTR, "IN", 1)) = True Then
                            ' GetValue returns the default 1 when the "IN" value is missing, which
                            ' gives 1.0. NumericUpDown throws if a stored number falls outside 0.1
                            ' to 100.
                            .Value = CDec(Registry.GetValue(Prog_RegSTR, "IN", 1))

                        End If

                        ' The field's description follows the chosen button, so it now carries the
                        ' increment text; a right click resets it to Nothing.
                        UC20_DefaultNUD_Des = UC20_IncrementBTN_Des

                        .Enabled = True
                        .Visible = True

                    End With
                End If

            ElseIf sender.Name = "UC20_DecimalBTN" Then

                'First block out the three unnecessary fields.
                If Controls.ContainsKey("UC20_IntLB") = True Then
                    With CType(Controls("UC20_IntLB"), Label)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_IntDUD") = True Then
                    With CType(Controls("UC20_IntDUD"), DomainUpDown)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_ConLB") = True Then
                    With CType(Controls("UC20_ConLB"), Label)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_ConDUD") = True Then
                    With CType(Controls("UC20_ConDUD"), DomainUpDown)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                sender.BackgroundImage = My.Resources.DecimalBTN_Normal

                If Controls.ContainsKey("UC20_DefaultNUD") = True Then
                    With CType(Controls("UC20_DefaultNUD"), NumericUpDown)

                        'Reset the properties so it does not error when raising or lowering the minimum when compared to the maximum.
                        .Enabled = False
                        ' Changing DecimalPlaces only affects display. A fractional Value from
                        ' increment mode keeps its fraction unless the stored "DP" value replaces
                        ' it below.
                        .DecimalPlaces = 0
                        .Increment = 1
                        .Minimum = 0
                        .Maximum = 100
                        .Tag = "DP"

                        .Enabled = True

                        ' The default here is 3, so a missing "DP" value shows as 3.
                        If IsNumeric(Registry.GetValue(Prog_RegSTR, "DP", 3)) = True Then
                            .Value = CDec(Registry.GetValue(Prog_RegSTR, "DP", 3))
                        End If

                        ' Swaps in the decimal button's description for the shared field.
                        UC20_DefaultNUD_Des = UC20_DecimalBTN_Des

                        .Enabled = True
                        .Visible = True

                    End With
                End If


            ElseIf sender.Name = "UC20_DefaultBTN" Then
                sender.BackgroundImage = My.Resources.DefaultBTN_Normal

                'Loop through and turn off the defaults.
                For Each item In UC20_ConversionGroup_Menu.MenuItems
                    item.DefaultItem = False
                Next

                For Each item In UC20_ConversionGroup_Menu.MenuItems
                    If item.Tag = UC20_ConversionGroupSTR Then
                        'Set the current default based on the current setting of UC20_ConversionGroup_Lb_Text.
                        item.DefaultItem = True
                    End If
                Next

                ' The cast requires the sender to be a Launcher_Module.Web_Label; the menu opens
                ' at (15,15) inside it.
                With CType(sender, Launcher_Module.Web_Label)
                    UC20_ConversionGroup_Menu.Show(CType(sender, Control), New Point(.ClientRectangle.Location.X + 15, .ClientRectangle.Y + 15))
                End With

                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////

            ElseIf sender.Name = "UC25_ImportBTN" Then 'Open Unit Converter file.
                sender.BackgroundImage = My.Resources.UC25_ImportBTN_Normal

                Dim UFile As New OpenFileDialog
                With UFile
                    ' The filter lists the preference extension first, with an all-files fallback.
                    .Filter = "Pelronor Preference Format|*.epf|All Files|*.*"
                    .Title = UC25_ImportBTN_Des
                End With

                'If user selects OK()
                If UFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The program path comes from the machine-wide registry; if the value is
                    ' missing, the handler ends without any message.
                    Dim EXE As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher\", "Unit Converter", Nothing))
                    'If does not exist.
                    If EXE Is Nothing Then Exit Sub

                    ' A stored path that points to no existing file is also ignored without
                    ' notice.
                    If File.Exists(CStr(EXE)) Then
                        'Start the open in another process.
                        Dim Str As String = UFile.FileName
                        ' Quoting the chosen path keeps a file name with spaces as a single
                        ' command-line argument.
                        Process.Start(CStr(EXE), """" & UFile.FileName & """")

                        ' When the running application's ProductName equals the registry value
                        ' name used above, this form closes after handing the file over.
                        If Application.ProductName = "Unit Converter" Then
                            Close()
                        End If

                    End If
                End If


                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////

            ElseIf sender.Name = "UC25_ExportBTN" Then 'Export button.
                sender.BackgroundImage = My.Resources.UC25_ExportBTN_Normal

                With CType(sender, System.Windows.Forms.Label)
                    ' Cast to Label, so the sender must be a Label; the menu opens at (15,15)
                    ' inside it, like the other menus.
                    UC25_Export_Menu.Show(CType(sender, Control), New Point(.ClientRectangle.Location.X + 15, .ClientRectangle.Y + 15))
                End With

                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////

            ElseIf sender.Name = "UC25_ExSelectBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExSelectBTN_Normal

                If Controls.ContainsKey("UC25_Option_ListCB") = True Then
                    With CType(Controls("UC25_Option_ListCB"), CheckedListBox)

                        For i = 0 To .Items.Count - 1
                            ' Checks every option in the list.
                            .SetItemChecked(i, True)

                        Next
                    End With
                End If

            ElseIf sender.Name = "UC25_ExClearBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExClearBTN_Normal

                If Controls.ContainsKey("UC25_Option_ListCB") = True Then
                    With CType(Controls("UC25_Option_ListCB"), CheckedListBox)

                        For i = 0 To .Items.Count - 1
                            ' Unchecks every option in the list.
                            .SetItemChecked(i, False)

                        Next
                    End With
                End If


            ElseIf sender.Name = "UC25_ExExportBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExportBTN_Normal

                If Controls.ContainsKey("UC25_Option_ListCB") = True Then
                    With CType(Controls("UC25_Option_ListCB"), CheckedListBox)

                        ' Only a list tagged "QCS" is exported through this path; any other tag
                        ' leaves the click with nothing to do beyond restoring the button image.
                        If Controls("UC25_Option_ListCB").Tag = "QCS" Then

                            'If the SRC does not exist.
                            If Not File.Exists(CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Unit Converter", Nothing))) Then
                            Else

                                If .CheckedItems.Count > 0 Then 'If the user checked one or more items - perform the operation.

                                    Try

                                        'The external function uses target indexes to load. Load them.
                                        Dim QCS_int_LB As Integer = 0
                                        ' Counting first sizes the array exactly. The checked
                                        ' count is already known to be at least one, so the array
                                        ' bound below is never negative.
                                        For i = 0 To .Items.Count - 1 'For every item in the file - count it if it is checked.
                                            If .GetItemChecked(i) = True Then
                                                QCS_int_LB += 1
                                            End If
                                        Next

                                        'Constuct the array.
                                        Dim ExInt_Array(QCS_int_LB - 1) As Integer
                                        Dim Array_Loop As Integer = 0

                                        For i = 0 To .Items.Count - 1
                                            If .GetItemChecked(i) = True Then
                                                ' Indexes are stored one-based: if items 0, 2 and 5
                                                ' are checked, the array becomes {1, 3, 6}.
                                                ExInt_Array(Array_Loop) = CInt(i + 1)
                                                Array_Loop += 1
                                            End If
                                        Next

                                        ' The path is read again from the same registry value
                                        ' whose file was found above. LoadFrom loads that assembly
                                        ' into this process.
                                        Dim fileAssy As Assembly = Assembly.LoadFrom(CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Unit Converter", Nothing)))
                                        ' If the type is not found, GetType returns Nothing and
                                        ' the next call fails; that error is caught below like any
                                        ' other.
                                        Dim MyType As Type = fileAssy.GetType("Converter.main")
                                        ' Calls the method by name with two arguments: the index
                                        ' array and a version string.
                                        MyType.InvokeMember("Export_QCS", BindingFlags.InvokeMethod, Type.DefaultBinder, "", {ExInt_Array, "2.0.0.0"})

                                        'Close up the part auto closed when the underloaded function was called.
                                        Hide_Aux(Nothing, Nothing)

                                    Catch ex As Exception
                                        ' Inside a Catch, Visual Basic records the exception in
                                        ' Err, so ErrorToString shows this exception's message.
                                        MsgBox(ErrorToString)

                                    End Try

                                End If
                            End If
                        End If
                    End With
                End If
            End If

            '////////////////////////////////////////////////////////////////////////////////////////////////

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then 'Right click, fires the menu.
            ' Program is matched exactly here, and Program_Version is compared as a string, so the
            ' ordering is textual.
            If Program = "Unit Converter" And Program_Version >= "2.0.0.0" Then

                If Controls.ContainsKey("UC20_DefaultNUD") = True Then
                    With CType(Controls("UC20_DefaultNUD"), NumericUpDown)

                        ' Returns the shared field to whole numbers from 1 to 100 with no Tag, a
                        ' state different from what either button sets, and then hides it.
                        .Increment = 1
                        .DecimalPlaces = 0
                        .Minimum = 1
                        .Maximum = 100
                        .Tag = Nothing

                        'Set the block back.
                        UC20_DefaultNUD_Des = Nothing

                        .Enabled = False
                        .Visible = False

                    End With
                End If

                If Controls.ContainsKey("UC20_IntLB") = True Then
                    With CType(Controls("UC20_IntLB"), Label)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_IntDUD") = True Then
                    With CType(Controls("UC20_IntDUD"), DomainUpDown)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_ConLB") = True Then
                    With CType(Controls("UC20_ConLB"), Label)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC20_ConDUD") = True Then
                    With CType(Controls("UC20_ConDUD"), DomainUpDown)
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                ' The export buttons are hidden as well, each guarded by ContainsKey.
                If Controls.ContainsKey("UC25_ExSelectBTN") = True Then
                    With Controls("UC25_ExSelectBTN")
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                If Controls.ContainsKey("UC25_ExClearBTN") = True Then
                    With Controls("UC25_ExClearBTN")
                        .Enabled = False
                        .Visible = False
                    End With
                End If


                If Controls.ContainsKey("UC25_ExExportBTN") = True Then
                    With Controls("UC25_ExExportBTN")
                        .Enabled = False
                        .Visible = False
                    End With
                End If

                ' The option list is hidden and emptied, so it has no items the next time it is
                ' shown.
                If Controls.ContainsKey("UC25_Option_ListCB") = True Then
                    With CType(Controls("UC25_Option_ListCB"), CheckedListBox)
                        .Enabled = False
                        .Visible = False
                        .Items.Clear()
                    End With
                End If


            ElseIf Program = "Sight" Then
                ' For this program, a right click only runs Hide_Aux with a placeholder Control
                ' named "Hide".
                Hide_Aux(New Control() With {.Name = "Hide"}, New EventArgs)

            ElseIf Program = "Milestone Archiver" Then
                ' Requires an exact version-string match. Only the defaults and archive buttons
                ' react, by running Hide_Aux and then the form's Control_MouseLeave for the same
                ' sender.
                If Program_Version = "2.0.0.0" Then
                    If sender.Name = "MA_DefaultsBTN" Or sender.Name = "MA_SArchiveBTN" Then
                        Hide_Aux(New Control() With {.Name = "Hide"}, New EventArgs)
                        Control_MouseLeave(sender, New EventArgs)
                    End If

                End If

            End If

        End If
    End Sub

End Class

End Namespace
