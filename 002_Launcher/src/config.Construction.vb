' Shows and runs a configuration window for the program named by main's middle label. It keeps
' that program's settings in current-user registry keys built from main.RegSTR and Program. The
' constructor reads colors, the icon, check box states and the saved window position, then builds
' the shared page through Load_Config. The check box and reset handlers write changes back. On
' closing, the window saves its position and may make main visible again. Ensure_Colors must run
' before Load_Config so the page is built with the corrected colors.
Imports Microsoft.Win32

Namespace Launcher
Partial Public Class config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Taken from main's label when the form instance is created; the constructor reads the same
    ''' label again.
    ''' </summary>
    Public Program As String = main.MiddleLB.Text
    Public Program_Version As String = main.VerNo.Text
    ''' <summary>
    ''' Values under this well-known key are command lines that Windows starts at logon;
    ''' StartCB_CheckStateChanged adds and removes the entry named Program.
    ''' </summary>
    Protected Friend Run_RegSTR As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' Field initializers run in declaration order, so Program is already set when this path is
    ''' built.
    ''' </summary>
    Protected Friend Prog_RegSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\" & Program
    Protected Friend Prog_Config_RegSTR As String = Prog_RegSTR & "\Config"
    ''' <summary>
    ''' Colors are stored as ARGB integers; when a value is absent, the default is the ARGB of the
    ''' named color, and Ensure_Colors later reloads all five with its own defaults.
    ''' </summary>
    Protected Friend LButtons_Clr As Color = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Buttons", Color.Gainsboro.ToArgb)))
    Protected Friend Config_Clr As Drawing.Color = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Config", Color.WhiteSmoke.ToArgb)))
    Protected Friend Text_Clr As Drawing.Color = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Text", Color.Black.ToArgb)))
    Protected Friend HorLine_Clr As Drawing.Color = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb)))
    ''' <summary>
    ''' config_Paint draws with this pen; every code path that changes HorLine_Clr disposes it and
    ''' builds a new one.
    ''' </summary>
    Protected Friend HorLine_Pen As New Pen(HorLine_Clr, 1)
    Protected Friend Description_Clr As Drawing.Color = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Description", Color.DarkGray.ToArgb)))
    ''' <summary>
    ''' Each description embeds Program as it was when the form was created.
    ''' </summary>
    Dim ResetBTN_Des = "This option reverts " & Program & " to its default configuration. This cannot be undone."
    Dim ShortcutCB_Des = "Creates or deletes a shortcut for " & Program & " on the desktop."
    Dim StartCB_Des = "Indicates whether to start " & Program & " when the system starts."
    Dim TrayCB_Des = "You can specify whether " & Program & " should start minimized in the notification tray."
    Protected Friend ResetKeyPress As Boolean = False
    Protected Friend PackageThemeFRM As New Form
    Protected Friend Retro_Bool As Boolean = False
    Protected Friend WithEvents WS_DurationContext As New ContextMenu
    Protected Friend WithEvents UC20_ConversionGroup_Menu As New ContextMenu
    Protected Friend WithEvents UC20_AreaMI As New MenuItem
    Protected Friend WithEvents UC20_LengthMI As New MenuItem
    Protected Friend WithEvents UC20_MassMI As New MenuItem
    Protected Friend WithEvents UC20_TemperatureMI As New MenuItem
    Protected Friend WithEvents UC20_VolumeMI As New MenuItem
    Protected Friend WithEvents UC20_DensityMI As New MenuItem
    Protected Friend WithEvents UC25_Export_Menu As New ContextMenu
    Protected Friend WithEvents UC25_QCSMI As New MenuItem
    Protected Friend WithEvents UC25_PROMI As New MenuItem
    ''' <summary>
    ''' Ready-made single clicks at (0,0), left and right, with no wheel delta, in the form
    ''' MouseClick handlers such as ResetBTN_MouseClick accept.
    ''' </summary>
    Private emuMouseClick_Left As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
    Private emuMouseClick_Right As New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        On Error Resume Next
        ' With On Error Resume Next active, any failing registry read, cast or file check below
        ' skips only that statement.
        If FileIO.FileSystem.FileExists(Registry.GetValue(main.RegSTR, "CoreSTR", main.CoreSTR) & "Interop.IWshRuntimeLibrary.dll") = False Then Close()
        Program = main.MiddleLB.Text
        ' The installed path for Program, or Nothing if absent; StartCB_CheckStateChanged writes
        ' it as the Run value.
        Program_Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", Program, Nothing)
        Ensure_Colors()
        Load_Config(Program)
        If (Program = "Launcher" And Program_Version >= "1.1.0.0") Or (Program = "Wallpaper Switcher" And Program_Version >= "1.0.0.0") Then
            ' If no "!Icon" value is stored, main's icon is used; otherwise the stored name, or
            ' "Ico5" by default, goes to Cypher_GetIcon.
            If Registry.GetValue(main.RegSTR & main.MiddleLB.Text & "\Config", "!Icon", Nothing) = Nothing Then
                Icon = main.Icon
            Else
                Icon = Cypher_GetIcon(Registry.GetValue(main.RegSTR & main.MiddleLB.Text & "\Config", "!Icon", "Ico5"))
            End If
        ElseIf Application.ProductName <> "Launcher" Then
            ' When hosted in another application, the window takes the icon of that application's
            ' first open form.
            Icon = Application.OpenForms(0).Icon
        Else
            ' Selects Resources\Ico<n>.ico under main.CoreSTR; it stays 1 unless a branch below
            ' sets 3.
            Dim IconNO As Integer = 1
            If Program = "Milestone Archiver" Then
                If Program_Version > "1.0.0.0" Then
                    IconNO = 3
                Else
                    IconNO = 3
                End If
            ElseIf Program = "Sight" Then
                IconNO = 3
            ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then
                IconNO = 3
            ElseIf Program = "vFlash Card" And Program_Version.Replace(".", "") > 1000 Then
                IconNO = 3
            End If
            ' If the icon file is missing, the form keeps its current icon.
            If FileIO.FileSystem.FileExists(main.CoreSTR & "Resources\Ico" & IconNO & ".ico") Then Icon = System.Drawing.Icon.ExtractAssociatedIcon(main.CoreSTR & "Resources\Ico" & IconNO & ".ico")
        End If
        ' GROUP BOX SET
        If Registry.GetValue(Run_RegSTR, Program, Nothing) = Program_Path Then CType(Controls("StartCB"), CheckBox).Checked = True
        ' The tray option is only available to the four programs listed; for any other, TrayCB is
        ' disabled but still shows the stored state.
        If Program <> "ClockED" And Program <> "Launcher" And Program <> "Milestone Archiver" And Program <> "Wallpaper Switcher" Then CType(Controls("TrayCB"), CheckBox).Enabled = False
        ' A Minimize value of 0, 1 or 2 maps to Unchecked, Checked or Indeterminate; when absent,
        ' it is 0.
        CType(Controls("TrayCB"), CheckBox).CheckState = Registry.GetValue(main.RegSTR & Program, "Minimize", 00)
        ' StartCB is checked when the Run entry for Program equals the path read from the install
        ' key.
        If Registry.GetValue(Run_RegSTR, Program, Nothing) = Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Pelronor\Launcher", Program, Nothing) Then CType(Controls("StartCB"), CheckBox).Checked = True
        ' The shortcut box reflects whether "<Program>.lnk" exists on the desktop right now.
        If Not FileIO.FileSystem.FileExists(FileIO.SpecialDirectories.Desktop & "\" & Program & ".lnk") Then
            CType(Controls("ShortcutCB"), CheckBox).Checked = False
        Else
            CType(Controls("ShortcutCB"), CheckBox).Checked = True
        End If
        ' Hovering over the form's own surface runs the same handler as leaving a control.
        AddHandler MouseHover, AddressOf Control_MouseLeave
        Text = Program & " - Configuration Utility"
        If Program = "Wallpaper Switcher" And Program_Version > "1.1.0.0" Then
            Retro_Bool = CBool(Registry.GetValue(Prog_Config_RegSTR, "Retro", 0))
            If Retro_Bool = 0 Then Text = "WS " & Program_Version.Substring(0, 3) & " - Configuration Utility"
        ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then
            Text = "Unit Converter v" & Program_Version.Substring(0, 3) & " - Configuration Utility"
        End If
        If Program = "Launcher" And Program_Version > "1.0.0.0" Then
            ' If the value is absent, Demand starts checked and InvertCycle starts unchecked.
            CType(Controls("DemandCB"), CheckBox).CheckState = Registry.GetValue(main.RegSTR & "Launcher\Config", "Demand", 1)
            CType(Controls("InvertCycleCB"), CheckBox).CheckState = Registry.GetValue(main.RegSTR & "Launcher\Config", "InvertCycle", 0)
        End If
        ' If X and Y are both 0 (also the result when they are absent), Windows picks the
        ' location; otherwise, for example X=200 and Y=150, the form opens at (200,150).
        ' config_FormClosed saves these values.
        If IsNumeric(Registry.GetValue(main.RegSTR & Program & "\Config", "X", 0)) And IsNumeric(Registry.GetValue(main.RegSTR & Program & "\Config", "Y", 0)) Then
            If Registry.GetValue(main.RegSTR & Program & "\Config", "X", 0) = 0 And Registry.GetValue(main.RegSTR & Program & "\Config", "Y", 0) = 0 Then
                StartPosition = FormStartPosition.WindowsDefaultLocation
            Else
                StartPosition = FormStartPosition.Manual
                Location = New Point(Registry.GetValue(main.RegSTR & Program & "\Config", "X", Nothing), Registry.GetValue(main.RegSTR & Program & "\Config", "Y", Nothing))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the page for Program: the controls common to every program (Config_CommonPage) and
    ''' their descriptions.
    ''' </summary>
    Protected Friend Sub Load_Config(ByVal Program As String)
        CustOptionsCmB_Des = "Select a part of " & Program & " to customise. Hold Shift to reset a part instead."
        PackageBTN_Des = "Saves " & Program & "'s current appearance as a theme file."
        LocateBTN_Des = "Applies a theme file to " & Program & "."
        Config_CommonPage(Me, Text_Clr, LButtons_Clr, Description_Clr)
    End Sub

    ''' <summary>
    ''' Reloads the five colors with defaults that differ from the field initializers. A stored 0
    ''' (fully transparent black) is replaced by the default, and then program-specific palettes
    ''' override the result.
    ''' </summary>
    Protected Friend Sub Ensure_Colors()
        On Error Resume Next
        LButtons_Clr = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Buttons", Color.Gainsboro.ToArgb)))
        Config_Clr = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Config", Color.Silver.ToArgb)))
        Text_Clr = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Text", Color.FromArgb(64, 64, 64).ToArgb)))
        HorLine_Clr = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb)))
        ' The old pen is disposed before it is replaced, so its GDI handle is released.
        HorLine_Pen.Dispose()
        HorLine_Pen = New Pen(HorLine_Clr, 1)
        Description_Clr = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Description", Color.DimGray.ToArgb)))
        If LButtons_Clr.ToArgb = 0 Then LButtons_Clr = Color.Gainsboro
        If Config_Clr.ToArgb = 0 Then Config_Clr = Color.Silver
        If Text_Clr.ToArgb = 0 Then Text_Clr = Color.FromArgb(64, 64, 64)
        ' In a single-line If, the statements after the colons also run only when the condition
        ' holds.
        If HorLine_Clr.ToArgb = 0 Then HorLine_Clr = Color.Gainsboro : HorLine_Pen.Dispose() : HorLine_Pen = New Pen(HorLine_Clr, 1)
        If Description_Clr.ToArgb = 0 Then Description_Clr = Color.DimGray
        If Program = "Milestone Archiver" Then
            If Program_Version >= "2.0.0.0" Then
                LButtons_Clr = Color.DarkGray
                Text_Clr = Color.Goldenrod
                HorLine_Clr = Color.Goldenrod
                Description_Clr = Color.Goldenrod
                HorLine_Pen.Dispose() : HorLine_Pen = New Pen(HorLine_Clr, 1)
            End If
        ElseIf Program = "vFlash Card" Then
            Select Case Program_Version.Replace(".", "")
                Case 2000
                    HorLine_Clr = Color.FromArgb(117, 126, 131)
                    HorLine_Pen.Dispose() : HorLine_Pen = New Pen(HorLine_Clr, 1)
                    LButtons_Clr = Color.FromArgb(117, 126, 131)
                    Text_Clr = Color.FromArgb(117, 126, 131)
                    Description_Clr = Color.FromArgb(117, 126, 131)
                    HorLine_Pen.Dispose() : HorLine_Pen = New Pen(HorLine_Clr, 1)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Loads the assembly from the stored core directory, or from the default path, and calls its
    ''' static AddUACShield with the button as the only argument. There is no error handler here, so
    ''' a missing file, type or method raises an exception to the caller.
    ''' </summary>
    Protected Friend Sub AddUACShield(ByVal BTN As Button)
        Dim Core As Reflection.Assembly = Nothing
        Dim CorePath As String = Nothing
        Dim Poker As Type = Nothing
        Dim UACPK As Object = Nothing
        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            CorePath = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            ' The stored value is a directory, and the assembly name is appended to it.
            CorePath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If
        Core = System.Reflection.Assembly.LoadFrom(CorePath)
        Poker = Core.GetType("Cypher.UAC.VistaSecurity")
        Poker.InvokeMember("AddUACShield", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {BTN})
    End Sub
    Private Sub config_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Errors from the component search are ignored so that loading continues.
        main.Critical_ComponentSearch()
    End Sub
    Private Sub config_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        On Error Resume Next
        ' The program-specific cleanup runs first, then the position is saved so the constructor
        ' can restore it next time.
        Application_Specific_Exit()
        Registry.SetValue(main.RegSTR & Program & "\Config", "X", Location.X)
        Registry.SetValue(main.RegSTR & Program & "\Config", "Y", Location.Y)
        Dispose()
        ' When the main application's Minimize setting is 0 or 2 and main is hidden (its menu
        ' offers "Show"), main is shown again through Launcher_Visibility(2).
        If Registry.GetValue(main.RegSTR & "\Launcher", "Minimize", 0) = 0 Or Registry.GetValue(main.RegSTR & "\Launcher", "Minimize", 0) = 2 Then
            If Application.ProductName = "Launcher" Then
                If main.Hide_Show_MenuItem.Text = "Show" Then main.Launcher_Visibility(2)
            End If
        End If
    End Sub
    Private Sub config_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        On Error Resume Next
        HorLine_Clr = Color.FromArgb(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb)))
        ' Draws the separator at y=125 from x=17 to x=452 with the pen kept by Ensure_Colors.
        e.Graphics.DrawLine(HorLine_Pen, New PointF(17, 125), New PointF(452, 125))
    End Sub
    Protected Friend Sub ResetBTN_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only an OK from the confirmation deletes the program's entire settings subtree and exits
        ' the application; if deletion fails, the exception is swallowed and the application keeps
        ' running.
        If main.PresetMode_Text(Program, 5, Nothing) = DialogResult.OK Then
            Try
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Pelronor\" & Program)
                Application.Exit()
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Friend Sub TrayCB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Stores the check state as a DWORD 0, 1 or 2, which the constructor reads back into
            ' TrayCB.
            Registry.SetValue(main.RegSTR & Program, "Minimize", CType(sender, CheckBox).CheckState, RegistryValueKind.DWord)
        Catch ex As Exception
        End Try
    End Sub
    Protected Friend Sub StartCB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Checking writes Run\Program = Program_Path; unchecking deletes the entry only if one
        ' exists.
        If CType(sender, CheckBox).Checked Then
            Try
                Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", Program, Program_Path)
            Catch ex As Exception
            End Try
        ElseIf Not CType(sender, CheckBox).Checked Then
            Try
                ' This reads as (value = Nothing) = False, that is, true only when a non-empty Run
                ' entry exists.
                If Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", Program, Nothing) = Nothing = False Then
                    ' The key is opened writable so the value can be deleted; Using closes it
                    ' afterwards.
                    Using RunKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                        RunKey.DeleteValue(Program)
                    End Using
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
End Namespace
