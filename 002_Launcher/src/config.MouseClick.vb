' Handles mouse clicks on the configuration form's custom buttons and picks a branch by comparing
' the sender's Name with fixed control names. A left click resets the button's image and then
' toggles a panel, fills the archive slot list from the registry, switches the shared number
' editor between two modes, opens a context menu, starts an import in another executable, or
' exports through reflection. A right click hides or resets controls, depending on the form-level
' Program and Program_Version values. Every target control is looked up by name in Me.Controls, so
' each branch only works when the form has already created that control. Besides the controls, the
' branches read and write the registry key named by Prog_RegSTR and the description field
' UC20_DefaultNUD_Des.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Security.Permissions
Imports System.IO
Namespace Launcher
Partial Public Class config
    Inherits System.Windows.Forms.Form

#Region "AO checked listbox Options"
    ''' <summary>
    ''' The sender is typed Object, so sender.Name and sender.BackgroundImage are late-bound. Any
    ''' sender routed here must expose those members, or the call fails at run time. Only the left
    ''' and right buttons are handled; other buttons fall through without any effect.
    ''' </summary>
    Protected Friend Sub Control_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Every left click first passes the real sender to Hide_Aux, before any branch runs.
            Hide_Aux(sender, New System.EventArgs)
            If sender.Name = "MA_DefaultsBTN" Then
                ' Each button branch restores its button's normal background image before it does
                ' its own work.
                sender.BackgroundImage = My.Resources.MA_DefaultsBTN_Normal
                If Me.Controls.ContainsKey("MA_DefaultsCOM") Then
                    ' Several branches below pass Hide_Aux a throwaway control named "Hide"
                    ' instead of the clicked button. Hide_Aux then sees that name as the sender.
                    Dim combobox As System.Windows.Forms.ComboBox = CType(Me.Controls.Item("MA_DefaultsCOM"), System.Windows.Forms.ComboBox)
                    ' Enabled is the toggle state here. A disabled combobox is enabled and shown.
                    If combobox.Enabled = False Then
                        Hide_Aux(New System.Windows.Forms.Control With {.Name = "Hide"}, New System.EventArgs)
                        combobox.Enabled = True
                        combobox.Visible = True
                    Else
                        ' When the combobox is already enabled, only Hide_Aux runs. This branch
                        ' leaves the combobox's own Enabled and Visible untouched.
                        Hide_Aux(New System.Windows.Forms.Control With {.Name = "Hide"}, New System.EventArgs)
                    End If
                    combobox = Nothing
                End If
            ElseIf sender.Name = "MA_SA_ClearBTN" Then
                sender.BackgroundImage = My.Resources.MA_SA_ClearBTN_Normal
                If Me.Controls.ContainsKey("MA_SA_ListCB") Then
                    Dim checkbox As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("MA_SA_ListCB"), System.Windows.Forms.CheckedListBox)
                    For i As Integer = 0 To checkbox.Items.Count - 1
                        ' The Integer 0 converts to False, so every item is unchecked. An empty
                        ' list runs the loop zero times.
                        checkbox.SetItemChecked(i, 0)
                    Next
                    checkbox = Nothing
                End If
            ElseIf sender.Name = "MA_SA_SelectAllBTN" Then
                sender.BackgroundImage = My.Resources.MA_SA_SelectAllBTN_Normal
                If Me.Controls.ContainsKey("MA_SA_ListCB") Then
                    Dim checkbox As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("MA_SA_ListCB"), System.Windows.Forms.CheckedListBox)
                    Dim value As Integer
                    For value = 0 To checkbox.Items.Count - 1
                        ' The Integer 1 converts to True, so every item in the list becomes
                        ' checked.
                        checkbox.SetItemChecked(value, 1)
                    Next
                    checkbox = Nothing
                End If
            ElseIf sender.Name = "MA_SArchiveBTN" Then
                sender.BackgroundImage = My.Resources.MA_SArchiveBTN_Normal
                If Me.Controls.ContainsKey("MA_SA_ListCB") Then
                    Dim MA_SA_ListCB As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("MA_SA_ListCB"), System.Windows.Forms.CheckedListBox)
                    ' The list is rebuilt each time it is opened. An already enabled list is not
                    ' refilled; the click goes to the Else branch instead.
                    If MA_SA_ListCB.Enabled = False Then
                        Hide_Aux(New System.Windows.Forms.Control With {.Name = "Hide"}, New System.EventArgs)
                        ' Old entries are cleared first, so the slot scan below cannot add
                        ' duplicates.
                        MA_SA_ListCB.Items.Clear()
                        Dim Root As String = "Software\Pelronor\Milestone Archiver\"
                        Dim Slot As String = Nothing
                        ' The loop tries one slot name per subkey under the root. For example,
                        ' three subkeys make it test slots 00, 01 and 02.
                        For i As Integer = 0 To Registry.CurrentUser.OpenSubKey(Root, False).SubKeyCount - 1
                            ' Indexes below 10 get a leading zero, so i = 3 gives "Slot : 03" and
                            ' i = 12 gives "Slot : 12".
                            If i < 10 Then
                                Slot = "Slot : 0" & i
                            Else
                                Slot = "Slot : " & i
                            End If
                            If main.KeyExists(Root, Slot) = True Then
                                ' Registry.GetValue with an empty value name reads the key's
                                ' default value. Only slots whose default value is "[Occupied]"
                                ' are listed.
                                If GetValue("HKEY_CURRENT_USER\" + Root + Slot, "", Nothing) = "[Occupied]" Then
                                    MA_SA_ListCB.Items.Add(Slot)
                                End If
                            End If
                        Next
                        ' A saved selection is restored only when the SLC_Arch value is stored.
                        ' Otherwise every slot stays unchecked.
                        If (GetValue(Prog_RegSTR, "SLC_Arch", Nothing) = Nothing) = False Then
                            Dim stringReader As New System.IO.StringReader(GetValue(Prog_RegSTR, "SLC_Arch", Nothing))
                            Dim SplitStr As String = "|"
                            Using textFieldParser As New FileIO.TextFieldParser(stringReader)
                                ' The saved value is a "|"-separated list of slot names. For
                                ' example, "Slot : 01|Slot : 03" checks those two slots if they
                                ' were listed above.
                                textFieldParser.SetDelimiters(SplitStr)
                                Dim splitvalue As String()
                                Dim index As Integer
                                While Not textFieldParser.EndOfData
                                    splitvalue = textFieldParser.ReadFields()
                                    ' A saved name with no matching list item is skipped. Each
                                    ' line of the saved text is matched against the whole list.
                                    For index = 0 To MA_SA_ListCB.Items.Count - 1
                                        If splitvalue.Contains(MA_SA_ListCB.Items(index).ToString) Then
                                            MA_SA_ListCB.SetItemChecked(index, True)
                                        End If
                                    Next
                                End While
                            End Using
                            ' The reader is closed after the parser's Using block has ended. Only
                            ' then does Application_Specific_Exit run, and only when a saved
                            ' selection was found.
                            stringReader.Close()
                            stringReader.Dispose()
                            Application_Specific_Exit()
                        End If
                        ' The slot list, its two helper buttons and the shutdown checkbox become
                        ' usable together. These three helpers are fetched without a ContainsKey
                        ' check, so they must already exist on the form.
                        MA_SA_ListCB.Enabled = True
                        MA_SA_ListCB.Visible = True
                        Dim Select_Label As System.Windows.Forms.Control = Me.Controls.Item("MA_SA_SelectAllBTN")
                        Select_Label.Enabled = True
                        Select_Label.Visible = True
                        Select_Label = Nothing
                        Dim Clear_Label As System.Windows.Forms.Control = Me.Controls.Item("MA_SA_ClearBTN")
                        Clear_Label.Enabled = True
                        Clear_Label.Visible = True
                        Clear_Label = Nothing
                        Dim Shutdown_CheckBox As System.Windows.Forms.Control = Me.Controls.Item("MA_SA_ShutdownCB")
                        Shutdown_CheckBox.Enabled = True
                        Shutdown_CheckBox.Visible = True
                        Shutdown_CheckBox = Nothing
                    Else
                        ' Clicking while the list is already enabled only calls Hide_Aux and
                        ' Application_Specific_Exit. The list's flags are not changed here.
                        Hide_Aux(New System.Windows.Forms.Control With {.Name = "Hide"}, New System.EventArgs)
                        Application_Specific_Exit()
                    End If
                    MA_SA_ListCB = Nothing
                End If
            ElseIf sender.Name = "S_DecimalBTN" Then
                sender.BackgroundImage = My.Resources.DecimalBTN_Normal_Sight
                Dim DecimalNUD As System.Windows.Forms.Control = Me.Controls.Item("S_DecimalNUD")
                ' Visible is the toggle state for this editor. Enabled is set first when showing
                ' it and last when hiding it.
                If DecimalNUD.Visible = False Then
                    DecimalNUD.Enabled = True
                    DecimalNUD.Visible = True
                Else
                    DecimalNUD.Visible = False
                    DecimalNUD.Enabled = False
                End If
                DecimalNUD = Nothing
            ElseIf sender.Name = "S_CapacityBTN" Then
                sender.BackgroundImage = My.Resources.CapacityBTN_Normal
                Dim Capacity_DUD As System.Windows.Forms.Control = Me.Controls.Item("S_CapacityDUD")
                ' This is the same show/hide toggle as above, applied to the capacity editor.
                If Capacity_DUD.Visible = False Then
                    Capacity_DUD.Enabled = True
                    Capacity_DUD.Visible = True
                Else
                    Capacity_DUD.Visible = False
                    Capacity_DUD.Enabled = False
                End If
                Capacity_DUD = Nothing
            ElseIf sender.Name = "S_ExtensionLB" Then
                Dim List_Extension As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("S_ExtensionList"), System.Windows.Forms.CheckedListBox)
                If List_Extension.Visible = False Then
                    List_Extension.Enabled = True
                    List_Extension.Visible = True
                Else
                    List_Extension.Visible = False
                    List_Extension.Enabled = False
                    ' ClearSelected removes the highlighted selection when the list is hidden. It
                    ' leaves the items' check marks as they are.
                    List_Extension.ClearSelected()
                End If
                List_Extension = Nothing
            ElseIf sender.Name = "UC20_IncrementBTN" Then
                ' The integer and conversion labels and editors are hidden first. This leaves the
                ' shared number editor as the only one shown.
                If Me.Controls.ContainsKey("UC20_IntLB") Then
                    Dim LabelA As System.Windows.Forms.Label = CType(Me.Controls.Item("UC20_IntLB"), System.Windows.Forms.Label)
                    LabelA.Enabled = False
                    LabelA.Visible = False
                    LabelA = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_IntDUD") Then
                    Dim DUD_A As System.Windows.Forms.DomainUpDown = CType(Me.Controls.Item("UC20_IntDUD"), System.Windows.Forms.DomainUpDown)
                    DUD_A.Enabled = False
                    DUD_A.Visible = False
                    DUD_A = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_ConLB") Then
                    Dim LabelC As System.Windows.Forms.Label = CType(Me.Controls.Item("UC20_ConLB"), System.Windows.Forms.Label)
                    LabelC.Enabled = False
                    LabelC.Visible = False
                    LabelC = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_ConDUD") Then
                    Dim DUD_C As System.Windows.Forms.DomainUpDown = CType(Me.Controls.Item("UC20_ConDUD"), System.Windows.Forms.DomainUpDown)
                    DUD_C.Enabled = False
                    DUD_C.Visible = False
                    DUD_C = Nothing
                End If
                sender.BackgroundImage = My.Resources.IncrementBTN_Normal
                If Me.Controls.ContainsKey("UC20_DefaultNUD") Then
                    Dim NUD_Default As System.Windows.Forms.NumericUpDown = CType(Me.Controls.Item("UC20_DefaultNUD"), System.Windows.Forms.NumericUpDown)
                    ' The editor is disabled while it is reconfigured. Minimum and Maximum are set
                    ' before Value, so the stored value only has to fit the new 0.1 to 100 range.
                    ' Raising Minimum to 0.1 also pulls a current Value of 0 up to 0.1.
                    NUD_Default.Enabled = False
                    NUD_Default.DecimalPlaces = 1
                    NUD_Default.Increment = 0.1D
                    NUD_Default.Minimum = 0.1D
                    NUD_Default.Maximum = 100
                    ' The Tag records which stored setting the editor is currently showing, here
                    ' "IN".
                    NUD_Default.Tag = "IN"
                    NUD_Default.Enabled = True
                    ' A non-numeric stored value is skipped, which leaves the value clamped by the
                    ' new range. When the value is missing, the default of 1 is used.
                    If IsNumeric(GetValue(Prog_RegSTR, "IN", 1)) Then
                        NUD_Default.Value = CDec(GetValue(Prog_RegSTR, "IN", 1))
                    End If
                    ' The editor takes over this button's description while it is in this mode.
                    UC20_DefaultNUD_Des = UC20_IncrementBTN_Des
                    NUD_Default.Enabled = True
                    NUD_Default.Visible = True
                    NUD_Default = Nothing
                End If
            ElseIf sender.Name = "UC20_DecimalBTN" Then
                ' Same hiding as the increment branch, so that both modes leave the same set of
                ' controls visible.
                If Me.Controls.ContainsKey("UC20_IntLB") Then
                    Dim LabelA As System.Windows.Forms.Label = CType(Me.Controls.Item("UC20_IntLB"), System.Windows.Forms.Label)
                    LabelA.Enabled = False
                    LabelA.Visible = False
                    LabelA = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_IntDUD") Then
                    Dim DUD_A As System.Windows.Forms.DomainUpDown = CType(Me.Controls.Item("UC20_IntDUD"), System.Windows.Forms.DomainUpDown)
                    DUD_A.Enabled = False
                    DUD_A.Visible = False
                    DUD_A = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_ConLB") Then
                    Dim LabelC As System.Windows.Forms.Label = CType(Me.Controls.Item("UC20_ConLB"), System.Windows.Forms.Label)
                    LabelC.Enabled = False
                    LabelC.Visible = False
                    LabelC = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_ConDUD") Then
                    Dim DUD_C As System.Windows.Forms.DomainUpDown = CType(Me.Controls.Item("UC20_ConDUD"), System.Windows.Forms.DomainUpDown)
                    DUD_C.Enabled = False
                    DUD_C.Visible = False
                    DUD_C = Nothing
                End If
                sender.BackgroundImage = My.Resources.DecimalBTN_Normal
                If Me.Controls.ContainsKey("UC20_DefaultNUD") Then
                    Dim NUD_Default As System.Windows.Forms.NumericUpDown = CType(Me.Controls.Item("UC20_DefaultNUD"), System.Windows.Forms.NumericUpDown)
                    NUD_Default.Enabled = False
                    ' Decimal-places mode edits whole numbers from 0 to 100 under Tag "DP". A
                    ' missing stored value falls back to 3.
                    NUD_Default.DecimalPlaces = 0
                    NUD_Default.Increment = 1
                    NUD_Default.Minimum = 0
                    NUD_Default.Maximum = 100
                    NUD_Default.Tag = "DP"
                    NUD_Default.Enabled = True
                    If IsNumeric(GetValue(Prog_RegSTR, "DP", 3)) Then
                        NUD_Default.Value = CDec(GetValue(Prog_RegSTR, "DP", 3))
                    End If
                    ' The editor's description switches to the decimal button's text for this
                    ' mode.
                    UC20_DefaultNUD_Des = UC20_DecimalBTN_Des
                    NUD_Default.Enabled = True
                    NUD_Default.Visible = True
                    NUD_Default = Nothing
                End If
            ElseIf sender.Name = "UC20_DefaultBTN" Then
                sender.BackgroundImage = My.Resources.DefaultBTN_Normal
                ' The first pass clears every default mark. The second pass marks only items whose
                ' Tag equals UC20_ConversionGroupSTR, so the current group is the one shown as
                ' default.
                For Each item In Me.UC20_ConversionGroup_Menu.MenuItems
                    item.DefaultItem = False
                Next
                For Each item In Me.UC20_ConversionGroup_Menu.MenuItems
                    If item.Tag = UC20_ConversionGroupSTR Then
                        item.DefaultItem = True
                    End If
                Next
                Dim Default_Label As Launcher_Module.Web_Label = CType(sender, Launcher_Module.Web_Label)
                ' A client rectangle starts at 0,0 and "+ +15" is just +15, so the menu opens at
                ' (15,15) inside the button.
                Me.UC20_ConversionGroup_Menu.Show(CType(sender, System.Windows.Forms.Control), New Point(Default_Label.ClientRectangle.Location.X + +15, Default_Label.ClientRectangle.Y + +15))
                Default_Label = Nothing
            ElseIf sender.Name = "UC25_ImportBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ImportBTN_Normal
                ' The import itself is done by a separate executable whose path is read from the
                ' machine-wide registry key.
                Dim openFileDialog As New System.Windows.Forms.OpenFileDialog()
                openFileDialog.Filter = "Pelronor Preference Format|*.epf|All Files|*.*"
                openFileDialog.Title = CType(UC25_ImportBTN_Des, String)
                If (openFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    Dim QCS_Location As String = GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher\", "Unit Converter", Nothing)
                    ' If that path is not stored, the click ends here and the chosen file is
                    ' ignored.
                    If QCS_Location Is Nothing Then Exit Sub
                    If File.Exists(QCS_Location) = True Then
                        Dim fileName As String = openFileDialog.FileName
                        ' The file name is wrapped in quotes so a path with spaces reaches the
                        ' executable as one argument.
                        System.Diagnostics.Process.Start(QCS_Location, """" & openFileDialog.FileName & """")
                        ' When the running application is itself that executable, this form closes
                        ' after starting the import.
                        If Application.ProductName = "Unit Converter" Then
                            Close()
                        End If
                    End If
                End If
            ElseIf sender.Name = "UC25_ExportBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExportBTN_Normal
                Dim Label As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
                ' The export menu opens at the same (15,15) offset as the defaults menu.
                UC25_Export_Menu.Show(CType(sender, System.Windows.Forms.Control), New Point(Label.ClientRectangle.Location.X + +15, Label.ClientRectangle.Y + +15))
                Label = Nothing
            ElseIf sender.Name = "UC25_ExSelectBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExSelectBTN_Normal
                If Me.Controls.ContainsKey("UC25_Option_ListCB") Then
                    Dim Export_Options As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("UC25_Option_ListCB"), System.Windows.Forms.CheckedListBox)
                    For i As Integer = 0 To Export_Options.Items.Count - 1
                        ' The Integer 1 converts to True, so every export option becomes checked.
                        Export_Options.SetItemChecked(i, 1)
                    Next
                    Export_Options = Nothing
                End If
            ElseIf sender.Name = "UC25_ExClearBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExClearBTN_Normal
                If Me.Controls.ContainsKey("UC25_Option_ListCB") Then
                    Dim Export_Options As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("UC25_Option_ListCB"), System.Windows.Forms.CheckedListBox)
                    For i As Integer = 0 To Export_Options.Items.Count - 1
                        ' The Integer 0 converts to False, so every export option becomes
                        ' unchecked.
                        Export_Options.SetItemChecked(i, 0)
                    Next
                    Export_Options = Nothing
                End If
            ElseIf sender.Name = "UC25_ExExportBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExportBTN_Normal
                If Me.Controls.ContainsKey("UC25_Option_ListCB") Then
                    Dim Export_Options As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("UC25_Option_ListCB"), System.Windows.Forms.CheckedListBox)
                    ' Export needs three things: the list filled for the converter (Tag "QCS"),
                    ' the converter file present, and at least one checked item.
                    If Me.Controls.Item("UC25_Option_ListCB").Tag = "QCS" AndAlso File.Exists(GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Unit Converter", Nothing)) = True AndAlso Export_Options.CheckedItems.Count > 0 Then
                        Try
                            ' The first pass counts the checked items so the array can be sized
                            ' exactly. The check count is at least one here, so the bound Trues -
                            ' 1 is never negative.
                            Dim Trues As Integer = 0
                            For Value As Integer = 0 To Export_Options.Items.Count - 1 'Value is for items.
                                If Export_Options.GetItemChecked(Value) = True Then
                                    Trues += 1
                                End If
                            Next
                            Dim QCS_Options(Trues - 1) As Integer
                            Dim Position As Integer = 0
                            For Value As Integer = 0 To Export_Options.Items.Count - 1
                                If Export_Options.GetItemChecked(Value) = True Then
                                    ' Options are stored as one-based positions. For example, with
                                    ' items 0 and 2 checked out of four, QCS_Options becomes {1,
                                    ' 3}.
                                    QCS_Options(Position) = CInt(Value + 1)
                                    Position += 1
                                End If
                            Next
                            ' The converter assembly is loaded from its registry path. Its
                            ' Converter.main type is looked up by name, and Export_QCS is called
                            ' with the option array and a version string.
                            Dim QuickConvert_Assembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Unit Converter", Nothing))
                            Dim QuickConvert_Info As Type = QuickConvert_Assembly.GetType("Converter.main")
                            QuickConvert_Info.InvokeMember("Export_QCS", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {QCS_Options, "2.0.0.0"})
                            Hide_Aux(Nothing, Nothing)
                        Catch ex As Exception
                            ' Any failure while loading, looking up or invoking is shown in a
                            ' message box with the current error text. The export controls then
                            ' stay open because Hide_Aux is not reached.
                            MsgBox(ErrorToString())
                        End Try
                    End If
                    Export_Options = Nothing
                End If
            End If
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' A right click undoes the number editor's mode for this program. Its range goes back
            ' to whole numbers 1 to 100, its Tag and description are cleared, and it is hidden.
            If Program = "Unit Converter" And Program_Version >= "2.0.0.0" Then
                If Me.Controls.ContainsKey("UC20_DefaultNUD") Then
                    Dim NUD_Default As System.Windows.Forms.NumericUpDown = CType(Me.Controls.Item("UC20_DefaultNUD"), System.Windows.Forms.NumericUpDown)
                    NUD_Default.Increment = 1
                    NUD_Default.DecimalPlaces = 0
                    NUD_Default.Minimum = 1
                    NUD_Default.Maximum = 100
                    NUD_Default.Tag = Nothing
                    UC20_DefaultNUD_Des = Nothing
                    NUD_Default.Enabled = False
                    NUD_Default.Visible = False
                    NUD_Default = Nothing
                End If
                ' The integer and conversion labels and editors are hidden in the same way as in
                ' the left-click mode switches.
                If Me.Controls.ContainsKey("UC20_IntLB") Then
                    Dim LabelA As System.Windows.Forms.Label = CType(Me.Controls.Item("UC20_IntLB"), System.Windows.Forms.Label)
                    LabelA.Enabled = False
                    LabelA.Visible = False
                    LabelA = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_IntDUD") Then
                    Dim DUD_A As System.Windows.Forms.DomainUpDown = CType(Me.Controls.Item("UC20_IntDUD"), System.Windows.Forms.DomainUpDown)
                    DUD_A.Enabled = False
                    DUD_A.Visible = False
                    DUD_A = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_ConLB") Then
                    Dim LabelC As System.Windows.Forms.Label = CType(Me.Controls.Item("UC20_ConLB"), System.Windows.Forms.Label)
                    LabelC.Enabled = False
                    LabelC.Visible = False
                    LabelC = Nothing
                End If
                If Me.Controls.ContainsKey("UC20_ConDUD") Then
                    Dim DUD_C As System.Windows.Forms.DomainUpDown = CType(Me.Controls.Item("UC20_ConDUD"), System.Windows.Forms.DomainUpDown)
                    DUD_C.Enabled = False
                    DUD_C.Visible = False
                    DUD_C = Nothing
                End If
                ' The three export buttons are hidden one by one, each guarded by its own
                ' ContainsKey check.
                If Me.Controls.ContainsKey("UC25_ExSelectBTN") Then
                    Dim Export_Options As System.Windows.Forms.Control = Me.Controls.Item("UC25_ExSelectBTN")
                    Export_Options.Enabled = False
                    Export_Options.Visible = False
                    Export_Options = Nothing
                End If
                If Me.Controls.ContainsKey("UC25_ExClearBTN") Then
                    Dim Export_Options As System.Windows.Forms.Control = Me.Controls.Item("UC25_ExClearBTN")
                    Export_Options.Enabled = False
                    Export_Options.Visible = False
                    Export_Options = Nothing
                End If
                If Me.Controls.ContainsKey("UC25_ExExportBTN") Then
                    Dim Export_Options As System.Windows.Forms.Control = Me.Controls.Item("UC25_ExExportBTN")
                    Export_Options.Enabled = False
                    Export_Options.Visible = False
                    Export_Options = Nothing
                End If
                If Me.Controls.ContainsKey("UC25_Option_ListCB") Then
                    Dim Export_Options As System.Windows.Forms.CheckedListBox = CType(Me.Controls.Item("UC25_Option_ListCB"), System.Windows.Forms.CheckedListBox)
                    Export_Options.Enabled = False
                    Export_Options.Visible = False
                    ' The option list is emptied as well as hidden. Its items must therefore be
                    ' filled again before the next export.
                    Export_Options.Items.Clear()
                    Export_Options = Nothing
                End If
            ElseIf Program = "Sight" Then
                ' For this program a right click only calls Hide_Aux with the "Hide" placeholder.
                Hide_Aux(New System.Windows.Forms.Control With {.Name = "Hide"}, New System.EventArgs)
            ElseIf Program = "Milestone Archiver" AndAlso Program_Version = "2.0.0.0" AndAlso (sender.Name = "MA_DefaultsBTN" Or sender.Name = "MA_SArchiveBTN") Then
                Hide_Aux(New System.Windows.Forms.Control With {.Name = "Hide"}, New System.EventArgs)
                Control_MouseLeave(sender, New System.EventArgs)
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
