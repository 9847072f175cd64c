' Applies a hosted program's look to this configuration form and handles the form's own option
' events. LoadCustomizationSettings loads the program's assembly from Program_Path, finds its
' My.Resources class by reflection, and for each colour, icon or image takes the saved registry
' value if present, else the program's embedded default. It then pushes the values to the named
' controls through the MyBaseControlSet helpers and to the fields HorLine_Pen, Config_Clr and
' others, which config_Paint reads. The checkbox handlers write each option straight to the
' registry, to the per-user Run key or to a desktop shortcut as the box changes.
Imports System.Windows.Forms, System.Text.RegularExpressions
Imports Microsoft.Win32, Microsoft.Win32.Registry

Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

#Region "Customization Settings"

    'this sub locates and applies customization settings
    Protected Friend Sub LoadCustomizationSettings()
        ' Any exception ends the whole customisation pass and is written to the console, so
        ' settings applied before the failing step stay on the form and later ones are skipped.
        Try
            Dim Program_Component As Reflection.Assembly, Program_ResourcesClass As Type, ResourcesProperties As List(Of String), MemberName As Reflection.MemberInfo

            ' Only one program name has a case here; for every other name the sub does nothing and
            ' the form keeps its designer colours.
            Select Case Program.ToLower
                Case Is = "wallpaper switcher" '1.3.0 integration
                    If ProgramVersion < 1300 Then Exit Sub
                    Program_Component = Reflection.Assembly.LoadFrom(Program_Path)
                    ' The root namespace is read from the first manifest resource name up to its
                    ' first dot, e.g. "Prog.Form1.resources" gives "Prog", then
                    ' "Prog.My.Resources.Resources". With no resources or no dot in the name this
                    ' throws and the Try above catches it.
                    Dim classPrefix As String = Program_Component.GetManifestResourceNames.ElementAt(0)
                    classPrefix = classPrefix.Substring(0, classPrefix.IndexOf("."))
                    Program_ResourcesClass = Program_Component.GetType(classPrefix & ".My.Resources.Resources")
                    ResourcesProperties = New List(Of String)()
                    ' The member names are gathered once so that each optional Default... property
                    ' below is checked with Contains before InvokeMember is called on it.
                    For Each MemberName In Program_ResourcesClass.GetMembers() 'load resources properties
                        ResourcesProperties.Add(MemberName.Name)
                    Next

                    If Program = "Launcher" And Program_Version >= "1.1.0.0" Or _
                    Program = "Wallpaper Switcher" And Program_Version >= "1.0.0.0" Then

                        ' The icon choice is keyed by the entry selected in main's MiddleLB, not
                        ' by Program; with no saved !Icon the program's DefaultIcon resource is
                        ' used.
                        If IsNothing(GetValue(main.RegSTR + main.MiddleLB.Text + "\Config", "!Icon", Nothing)) Then
                            Me.Icon = Cypher_GetIcon(Program_ResourcesClass.InvokeMember("DefaultIcon", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing))
                        Else : Me.Icon = Cypher_GetIcon(GetValue(main.RegSTR + main.MiddleLB.Text + "\Config", "!Icon", "Ico5"))
                        End If

                    ElseIf Application.ProductName <> "Launcher" Then : Me.Icon = Application.OpenForms.Item(0).Icon
                    Else : Dim iconIDX As Integer = 1

                        If Program = "Milestone Archiver" Then
                            If Program_Version > "1.0.0.0" Then iconIDX = 3 Else iconIDX = 3
                        ElseIf Program = "Sight" Then : iconIDX = 3
                        ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then : iconIDX = 3
                        ElseIf Program = "vFlash Card" And Program_Version.Replace(".", "") > 1000 Then : iconIDX = 3
                        End If

                        ' The icon is set only if the file exists, so a missing Resources folder
                        ' leaves the form's current icon in place.
                        If FileIO.FileSystem.FileExists(main.CoreSTR & "Resources\Ico" & iconIDX & ".ico") _
                        Then Me.Icon = Icon.ExtractAssociatedIcon(main.CoreSTR & "Resources\Ico" & iconIDX & ".ico")
                    End If


                    ' Each colour follows the same order: a saved registry value (an ARGB integer)
                    ' wins, else the program's embedded default if that property exists, else the
                    ' field keeps the value it already had.
                    If IsNothing(GetValue(Prog_Config_RegSTR, "Buttons", Nothing)) Then
                        LButtons_Clr = If(ResourcesProperties.Contains("DefaultButtonColor"), Color.FromArgb(Program_ResourcesClass.InvokeMember("DefaultButtonColor", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)), LButtons_Clr)
                    Else : LButtons_Clr = Color.FromArgb(GetValue(Prog_Config_RegSTR, "Buttons", Nothing))
                    End If
                    ' Controls that are absent from this form are skipped by the helper, so
                    ' control names from other program layouts can be listed here without harm.
                    MyBaseControlSetBackColor("PackageBTN", LButtons_Clr)
                    MyBaseControlSetBackColor("LocateBTN", LButtons_Clr)
                    MyBaseControlSetBackColor("WS1300ClassicButton", LButtons_Clr)
                    MyBaseControlSetBackColor("WS1300PreviewButton", LButtons_Clr)

                    If IsNothing(GetValue(Prog_Config_RegSTR, "Config", Nothing)) Then
                        Config_Clr = If(ResourcesProperties.Contains("DefaultConfigColor"), Color.FromArgb(Program_ResourcesClass.InvokeMember("DefaultConfigColor", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)), Config_Clr)
                    Else : Config_Clr = Color.FromArgb(GetValue(Prog_Config_RegSTR, "Config", Nothing))
                    End If
                    Me.BackColor = Config_Clr

                    If IsNothing(GetValue(Prog_Config_RegSTR, "Config_Background", Nothing)) Then
                        ' GetDefaultResources loads the assembly again and returns the first
                        ' embedded resource whose name matches this text as an image.
                        Me.BackgroundImage = CType(GetDefaultResources("Default_Config_Background"), Bitmap)
                    Else : Me.BackgroundImage = Cypher_GetImagefromBytes(GetValue(main.RegSTR & Program & "\Config", "Config_Background", Nothing))
                    End If

                    If IsNothing(GetValue(Prog_Config_RegSTR, "Text", Nothing)) Then
                        Text_Clr = If(ResourcesProperties.Contains("DefaultTextColor"), Color.FromArgb(Program_ResourcesClass.InvokeMember("DefaultTextColor", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)), Text_Clr)
                    Else : Text_Clr = Color.FromArgb(GetValue(Prog_Config_RegSTR, "Text", Nothing))
                    End If
                    MyBaseControlSetForeColor("TrayCB", Text_Clr)
                    MyBaseControlSetForeColor("StartCB", Text_Clr)
                    MyBaseControlSetForeColor("ShortcutCB", Text_Clr)
                    MyBaseControlSetForeColor("WS1300ExpandFavoritesCheckBox", Text_Clr)
                    MyBaseControlSetForeColor("WS1300ShowOnClickCheckBox", Text_Clr)
                    MyBaseControlSetForeColor("WS1300PromptsCheckBox", Text_Clr)

                    If IsNothing(GetValue(Prog_Config_RegSTR, "HorLine", Nothing)) Then
                        HorLine_Clr = If(ResourcesProperties.Contains("DefaultHLineColor"), Color.FromArgb(Program_ResourcesClass.InvokeMember("DefaultHLineColor", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)), HorLine_Clr)
                    Else : HorLine_Clr = Color.FromArgb(GetValue(Prog_Config_RegSTR, "HorLine", Nothing))
                    End If
                    ' The old pen is disposed before it is replaced; Refresh then raises Paint,
                    ' which draws the separator with the new pen.
                    If Not HorLine_Pen Is Nothing Then HorLine_Pen.Dispose()
                    HorLine_Pen = New Pen(HorLine_Clr, 1) : Refresh()

                    If IsNothing(GetValue(Prog_Config_RegSTR, "Description", Nothing)) Then
                        Description_Clr = If(ResourcesProperties.Contains("DefaultDescriptionColor"), Color.FromArgb(Program_ResourcesClass.InvokeMember("DefaultDescriptionColor", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)), Description_Clr)
                    Else : Description_Clr = Color.FromArgb(GetValue(Prog_Config_RegSTR, "Description", Nothing))
                    End If
                    MyBaseControlSetForeColor("DescriptionLB", Description_Clr).ToString()
            End Select

        Catch ex As Exception : System.Console.WriteLine(ex.ToString) : End Try
    End Sub

#End Region

    'returns whether or not a control is present in the current window
    Public Function MyBaseContainsControl(ByVal controlName As String) As Boolean
        ' The indexer by key gives Nothing when no control has that name, and Contains(Nothing) is
        ' False, so a missing name returns False instead of throwing.
        Return Controls.Contains(Controls.Item(controlName))
    End Function

    'applies custom fore colour to control
    Public Function MyBaseControlSetForeColor(ByVal controlName As String, ByVal foreColor As Color) As Boolean
        ' Returns True only when the control exists and its colour was set; any error gives False.
        Try : If Me.MyBaseContainsControl(controlName) Then
                Me.Controls(controlName).ForeColor = foreColor : Return True
            End If
        Catch ex As Exception : End Try : Return False
    End Function

    'applies custom back colour to control
    Public Function MyBaseControlSetBackColor(ByVal controlName As String, ByVal backColor As Color) As Boolean
        Try : If Me.MyBaseContainsControl(controlName) Then
                ' Only Labels get the colour: any other control type fails the CType, the
                ' exception is swallowed and False is returned.
                CType(Me.Controls(controlName), Label).BackColor = backColor : Return True
            End If
        Catch ex As Exception : End Try : Return False
    End Function

    'locates default resources embedded in the program's assembly
    Protected Friend Function GetDefaultResources(ByVal resourceName As String) As Object
        Try
            Dim Program_Component As Reflection.Assembly = Reflection.Assembly.LoadFrom(Program_Path)
            For Each res As String In Program_Component.GetManifestResourceNames
                ' resourceName is used as a regular-expression pattern matched anywhere in each
                ' name, so the first resource whose name contains a match is returned as an image.
                If Regex.IsMatch(res, resourceName) Then Return Image.FromStream(Program_Component.GetManifestResourceStream(res))
            Next
        Catch ex As Exception : System.Console.WriteLine(ex.ToString) : Return Nothing : End Try
        Return Nothing
    End Function

#Region "Default Icon"
    'locates default icon in the resources namespace of the program's assembly
    Protected Friend Function GetDefaultIcon() As Icon
        ' Uses the same namespace lookup as LoadCustomizationSettings; any failure is logged and
        ' Nothing is returned.
        Try
            Dim Program_Component As Reflection.Assembly = Reflection.Assembly.LoadFrom(Program_Path)
            Dim classPrefix As String = Program_Component.GetManifestResourceNames.ElementAt(0)
            classPrefix = classPrefix.Substring(0, classPrefix.IndexOf("."))
            Dim Program_ResourcesClass As Type = Program_Component.GetType(classPrefix & ".My.Resources.Resources")
            Return Program_ResourcesClass.InvokeMember("defaultIco", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing)
        Catch ex As Exception : System.Console.WriteLine(ex.ToString) : End Try
        Return Nothing
    End Function
#End Region

#Region "UAC Shield Function"
    Protected Friend Sub AddUACShield(ByVal BTN As Button)
        Dim CypherNorm As Reflection.Assembly = Nothing, Cypher_Path As String = Nothing, Cypher As Type = Nothing, VistaSecurity As Type = Nothing
        ' With no machine-wide CoreSTR value the helper assembly is loaded from a fixed Program
        ' Files path; otherwise from the folder stored there.
        If GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            Cypher_Path = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else : Cypher_Path = GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If
        ' This sub has no Try, so a missing assembly or type raises to the caller.
        CypherNorm = Reflection.Assembly.LoadFrom(Cypher_Path)
        VistaSecurity = CypherNorm.GetType("Cypher.UAC.VistaSecurity")
        ' AddUACShield is called by reflection with the button as its single argument and an empty
        ' string as the target object.
        VistaSecurity.InvokeMember("AddUACShield", Reflection.BindingFlags.InvokeMethod, Nothing, "", {BTN})
    End Sub
#End Region

#Region "Important Events"
    Private Sub config_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors from the component search are ignored so the form still opens.
        On Error Resume Next
        main.Critical_ComponentSearch()
    End Sub
    Private Sub config_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next

        ' Program-specific cleanup runs first, then the window position is saved as X and Y under
        ' the program's Config key.
        Application_Specific_Exit()
        SetValue(main.RegSTR & Program & "\Config", "X", Me.Location.X)
        SetValue(main.RegSTR & Program & "\Config", "Y", Me.Location.Y)

        Me.Dispose()
        ' The launcher window is brought back only when the saved Minimize value is 0 or 2, the
        ' running product is the launcher, and the tray menu item currently reads "Show".
        If GetValue(main.RegSTR & "\Launcher", "Minimize", 0) = 0 Or GetValue(main.RegSTR & "\Launcher", "Minimize", 0) = 2 Then
            If Application.ProductName = "Launcher" Then
                If main.Hide_Show_MenuItem.Text = "Show" Then main.Launcher_Visibility(2)
            End If
        End If
    End Sub
#End Region

#Region "Minor Cosmetics"
    Private Sub config_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            HorLine_Clr = Color.FromArgb(GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb))
            ' The separator is a fixed line from (17,125) to (452,125) drawn with HorLine_Pen; if
            ' the pen was never created the call throws and the error goes to the console.
            e.Graphics.DrawLine(HorLine_Pen, New PointF(17F, 125F), New PointF(452F, 125F))
        Catch ex As Exception : System.Console.WriteLine(ex.ToString) : End Try
    End Sub 'sub to invoke if drawn objects are deleted during a paint event
#End Region

#Region "Reset Customization"
    Protected Friend Sub ResetBTN_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The program's registry settings are removed only after main.PresetMode_Text returns OK.
        If main.PresetMode_Text(Program, 5, Nothing) = Windows.Forms.DialogResult.OK Then
            ' The program's key goes with its subkeys. DeleteSubKeyTree throws when the key is
            ' missing. Application.Exit shares this Try, so the program only exits after a
            ' successful delete; BypassClose lets the Launcher's window close instead of going to
            ' the tray.
            Try : CurrentUser.DeleteSubKeyTree("Software\Pelronor\" & Program) : main.BypassClose = True : Application.Exit() : Catch ex As Exception : End Try
        End If
    End Sub
#End Region

#Region "Important Events"
    'for Launcher.vb
    Protected Friend Sub TrayCB_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' CheckState is stored as a DWord: 0 unchecked, 1 checked, 2 indeterminate.
        Try : SetValue(main.RegSTR & Program, "Minimize", TryCast(sender, CheckBox).CheckState, Microsoft.Win32.RegistryValueKind.DWord) : Catch ex As Exception : End Try
    End Sub

    'for all apps
    Protected Friend Sub StartCB_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If TryCast(sender, CheckBox).Checked = True Then
            ' A value under the per-user Run key, named by the program and holding its path, makes
            ' Windows start the program at logon.
            Try : SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", Program, Program_Path) : Catch ex As Exception : End Try

        ElseIf TryCast(sender, CheckBox).Checked = False Then
            Try
                ' The value is deleted only when it exists, because DeleteValue throws on a
                ' missing name.
                If (GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", Program, Nothing) = Nothing) = False Then
                    ' The key is opened writable so that DeleteValue is allowed.
                    Using RunKey As RegistryKey = CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                        RunKey.DeleteValue(Program)
                    End Using
                End If
            Catch ex As Exception : End Try
        End If
    End Sub

    'for all apps
    Protected Friend Sub ShortcutCB_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Resetting keeps its value between calls and stops the error path from flipping the box
        ' back and forth without end.
        Static Resetting As Boolean
        On Error GoTo ShortcutError
        Dim ShortcutCB As CheckBox = Me.Controls("ShortcutCB"), ProgramShortcut As String = FileIO.SpecialDirectories.Desktop & "\" & Program & ".lnk", iconIDX As Integer = 1

        If Program = "Milestone Archiver" Then
            iconIDX = 3
        ElseIf Program = "Sight" Then : iconIDX = 3
        ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then : iconIDX = 3
        ElseIf Program = "vFlash Card" Then
            Dim ProgramVersion As Integer = Integer.Parse(Program_Version.Replace(".", ""))
            If ProgramVersion > 1000 Then iconIDX = 3
        End If

        ' When checked, a .lnk named after the program is written to the desktop through the
        ' Windows Script Host COM object; it is only written to disk by Save.
        If ShortcutCB.Checked = True Then
            Dim WShell As IWshRuntimeLibrary.WshShell = New IWshRuntimeLibrary.WshShellClass
            Dim Shortcut As IWshRuntimeLibrary.IWshShortcut = WShell.CreateShortcut(ProgramShortcut)
            With Shortcut
                ' The target comes from a value named after the program under the machine-wide
                ' launcher key, or falls back to the usual install path.
                .TargetPath = GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher\", Program, "C:\Program Files\Pelronor\" & Program & "\" & Program & ".exe")
                .Description = "Pelronor " & Program
                ' The saved !Icon name is used if present, else "Ico" plus the index above, e.g.
                ' index 3 gives Resources\Ico3.ico.
                .IconLocation = main.CoreSTR & "Resources\" & GetValue(main.RegSTR & Program & "\Config", "!Icon", "Ico" & iconIDX) & ".ico"
                ' The IconLocation getter appends an icon index of ",0". This matches only when
                ' the saved !Icon value is empty and CoreSTR ends in Pelronor\Launcher\.
                If .IconLocation.Contains("Pelronor\Launcher\Resources\.ico,0") Then 'if Icons folder is missing
                    ' Each program gets a fixed icon file as a fallback; versions not listed keep
                    ' whatever location was already set.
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
                        Dim ProgramVersion As Integer = Integer.Parse(Program_Version.Replace(".", ""))
                        If ProgramVersion > 1000 Then .IconLocation = main.CoreSTR & "Resources\ico3.ico"
                    ElseIf Program = "Wallpaper Switcher" And Program_Version > "1.1.0.0" Then
                        .IconLocation = main.CoreSTR & "Resources\ico4.ico"
                    Else
                        .IconLocation = main.CoreSTR & "Resources\ico1.ico"
                    End If
                End If
                .Save() : End With
        Else
            ' Deleting a shortcut that is not there throws, which sends control to ShortcutError.
            FileIO.FileSystem.DeleteFile(ProgramShortcut)
        End If
        ' Stops the success path from running into the error handler below.
        Exit Sub

ShortcutError:
        ' If this handler is attached to the box, changing Checked below runs it again. The nested
        ' run does the opposite create or delete, and if that fails too, it stops here because
        ' Resetting is already True.
        If Resetting Then Exit Sub
        Resetting = True
        If ShortcutCB.Checked = True Then
            ShortcutCB.Checked = False
        Else : ShortcutCB.Checked = True
        End If
        Resetting = False
    End Sub

    'for Launcher.vb
    Protected Friend Sub DemandCB_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Always written under the launcher's own Config key, whatever Program is.
        Try : SetValue(main.RegSTR & "Launcher\Config", "Demand", CType(sender, CheckBox).CheckState, Microsoft.Win32.RegistryValueKind.DWord) : Catch ex As Exception : End Try
    End Sub

    'for all apps
    Protected Friend Sub InvertCycleCB_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Saved per program, as a DWord CheckState like the tray option.
        Try : SetValue(main.RegSTR & Program & "\Config", "InvertCycle", TryCast(sender, CheckBox).CheckState, Microsoft.Win32.RegistryValueKind.DWord) : Catch ex As Exception : End Try
    End Sub
#End Region

#Region "Reset to Default"
    Protected Friend Sub CustOptions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        On Error Resume Next
        ' Each Shift press toggles reset mode through the ResetKeyPress field, and the key press
        ' itself is suppressed.
        If e.KeyCode = Keys.ShiftKey Then
            e.SuppressKeyPress = True
            If ResetKeyPress = False Then
                ResetKeyPress = True
                ' Red text shows that reset mode is on. "Reset All" is added only for two named
                ' programs above the versions shown, and Contains stops it being added twice.
                With TryCast(Me.Controls("CustOptionsCmB"), ComboBox)
                    .ForeColor = Color.IndianRed : .DroppedDown = False
                    If Program = "Wallpaper Switcher" And Application.ProductVersion > "1.1.0.0" Or _
                    Program = "Launcher" And Application.ProductVersion > "1.0.0.0" Then
                        If Not .Items.Contains("Reset All") Then .Items.Add("Reset All")
                    End If
                End With
            Else : ResetKeyPress = False
                ' Leaving reset mode puts the text back to black and removes "Reset All" if it was
                ' there.
                With TryCast(Me.Controls("CustOptionsCmB"), ComboBox)
                    .ForeColor = Color.Black : .DroppedDown = False
                    If .Items.Contains("Reset All") Then .Items.Remove("Reset All")
                End With
            End If
        End If
    End Sub 'allows previously reset items to be reset and subsequent reset button click event
#End Region

End Class
End Namespace
