' Sets up the configuration window for whichever program the main launcher form currently names.
' Field initializers take the program name, version and registry paths from that form and read a
' first set of colours. The constructor then reloads the colours, builds the pages, and picks the
' window icon from the program and its version. It also reads the start-up, tray, shortcut and
' window-position settings into the form. Load_Config has to run after LoadColors, because it
' paints the page with those colours.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports IWshRuntimeLibrary
Imports xTask = System.Threading.Tasks.Task
Imports System.Threading

Namespace Launcher
Partial Public Class ConfigurationMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Field initializers run before the constructor body, so the main form's label and version
	''' must already be filled in when this form is created.
	''' </summary>
	Public Program As String = main.MiddleLB.Text
	Public Program_Version As String = main.VerNo.Text
	Public ProgramVersion As Integer = main.VerNo.Text.Replace(".", "")

	Protected Friend Run_RegSTR As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
	''' <summary>
	''' Built from Program while the fields are initialized, so it keeps the name the main form
	''' showed at that moment.
	''' </summary>
	Protected Friend Prog_RegSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\" & Program
	Protected Friend Prog_Config_RegSTR As String = Prog_RegSTR & "\Config"

	''' <summary>
	''' These first registry reads have their own fallbacks, and LoadColors replaces them later with
	''' different defaults.
	''' </summary>
	Protected Friend LButtons_Clr As Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Buttons", Color.Gainsboro.ToArgb))
	Protected Friend Config_Clr As Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Config", Color.WhiteSmoke.ToArgb))
	Protected Friend Text_Clr As Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Text", Color.Black.ToArgb))
	Protected Friend HorLine_Clr As Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb))
	Protected Friend HorLine_Pen As New Pen(HorLine_Clr, 1)
	Protected Friend Description_Clr As Color = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Description", Color.DarkGray.ToArgb))

	'Page One
	Private ResetBTN_Des = "This option reverts " & Program & " to its default configuration. This cannot be undone."
	Private ShortcutCB_Des = "Creates or deletes a shortcut for " & Program & " on the desktop."
	Private StartCB_Des = "Indicates whether to start " & Program & " when the system starts."
	Private TrayCB_Des = "You can specify whether " & Program & " should start minimized in the notification tray."

	'Page Two

	Protected Friend ResetKeyPress As Boolean = False
	Protected Friend PackageThemeForm As New Form

	Protected Friend WS12RetroBoolean As Boolean = False
	Protected Friend WithEvents WS12DurationContextMenu As New ContextMenu
	Protected Friend WS12DurationModeInteger As Integer = 0

	Protected Friend WithEvents UC20_ConversionGroup_Menu As New ContextMenu, UC20_AreaMI As New MenuItem, UC20_LengthMI As New MenuItem, UC20_MassMI As New MenuItem, UC20_TemperatureMI As New MenuItem, UC20_VolumeMI As New MenuItem, UC20_DensityMI As New MenuItem

	Protected Friend WithEvents UC25_Export_Menu As New ContextMenu, UC25_QCSMI As New MenuItem, UC25_PROMI As New MenuItem

	''' <summary>
	''' Ready-made left and right single-click arguments at point (0,0).
	''' </summary>
	Dim emuMouseClick_Left As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
	Dim emuMouseClick_Right As New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)

	Public Sub New()
		InitializeComponent()
		' From here on, a failing statement is skipped, for example when TryCast finds no control
		' of the given name and the next member access throws.
		On Error Resume Next
		' If the interop library is not in the core folder, the form closes as soon as it loads.
		' The core folder comes from the registry value CoreSTR, or main.CoreSTR when that value
		' is absent.
		If Not FileIO.FileSystem.FileExists(Registry.GetValue(main.RegSTR, "CoreSTR", main.CoreSTR) & "Interop.IWshRuntimeLibrary.dll") Then
			AddHandler Me.Load, AddressOf Close_OnLoad
		End If
		Program = main.MiddleLB.Text
		' The install path stored under HKLM; it is later compared with the Run entry.
		Program_Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", Program, Nothing)
		LoadColors()
		Load_Config(Program)
		Dim icoIndex As Integer
		' And binds tighter than Or, so each program is paired with its own version test. The
		' versions are compared as strings, character by character.
		If Program = "Launcher" And Program_Version >= "1.1.0.0" Or Program = "Wallpaper Switcher" And Program_Version >= "1.0.0.0" Then
			' With no stored "!Icon" value, the form reuses the main form's icon.
			If Registry.GetValue(main.RegSTR & main.MiddleLB.Text & "\Config", "!Icon", Nothing) = Nothing Then
				Icon = main.Icon
			Else
				Icon = Launcher_Module.Cypher_GetIcon(Registry.GetValue(main.RegSTR & main.MiddleLB.Text & "\Config", "!Icon", "Ico5"))
			End If
		ElseIf Application.ProductName <> "Launcher" Then
			' When another application hosts this form, it borrows the icon of that application's
			' first open form.
			Icon = Application.OpenForms(0).Icon
		Else
			icoIndex = 1
			If Program = "Milestone Archiver" Then
				If Program_Version > "1.0.0.0" Then
					icoIndex = 3
				Else
					icoIndex = 3
				End If
			ElseIf Program = "Sight" Then
				icoIndex = 3
			ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then
				icoIndex = 3
			ElseIf Program = "vFlash Card" And Program_Version.Replace(".", "") > 1000 Then
				icoIndex = 3
			End If
			' When the .ico file is missing, the form keeps its default icon.
			If FileIO.FileSystem.FileExists(main.CoreSTR & "Resources\Ico" & icoIndex & ".ico") Then
				Icon = System.Drawing.Icon.ExtractAssociatedIcon(main.CoreSTR & "Resources\Ico" & icoIndex & ".ico")
			End If
		End If
		LoadCustomizationSettings()
		' StartPosition is not the point here: StartCB is ticked only when the Run entry matches
		' the install path exactly.
		If Registry.GetValue(Run_RegSTR, Program, Nothing) = Program_Path Then
			TryCast(Me.Controls("StartCB"), CheckBox).Checked = True
		End If
		' The tray option stays enabled for only four programs.
		If Not (Program = "ClockED") And Not (Program = "Launcher") And Not (Program = "Milestone Archiver") And Not (Program = "Wallpaper Switcher") Then
			TryCast(Me.Controls("TrayCB"), CheckBox).Enabled = False
		End If
		' The stored "Minimize" number becomes the CheckState directly, and a missing value (0)
		' leaves the box unchecked.
		TryCast(Me.Controls("TrayCB"), CheckBox).CheckState = Registry.GetValue(main.RegSTR & Program, "Minimize", 0)
		If Registry.GetValue(Run_RegSTR, Program, Nothing) = Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Pelronor\Launcher", Program, Nothing) Then
			TryCast(Me.Controls("StartCB"), CheckBox).Checked = True
		End If
		' The box shows whether a desktop .lnk with the program's name exists. It does not read
		' any stored setting.
		If Not FileIO.FileSystem.FileExists(SpecialDirectories.Desktop & "\" & Program & ".lnk") Then
			TryCast(Me.Controls("ShortcutCB"), CheckBox).Checked = False
		Else
			TryCast(Me.Controls("ShortcutCB"), CheckBox).Checked = True
		End If
		' Hovering over the bare form runs the same handler as leaving a control.
		AddHandler Me.MouseHover, AddressOf Control_MouseLeave
		Me.Text = Program & ConfigGenericTitle
		If Program = "Wallpaper Switcher" And Program_Version > "1.1.0.0" Then
			WS12RetroBoolean = Registry.GetValue(Prog_Config_RegSTR, "Retro", 0)
			If WS12RetroBoolean = 0 Then
				Me.Text = "WS " & Program_Version.Substring(0, 3) & ConfigGenericTitle
			End If
		ElseIf Program = "Unit Converter" And Program_Version > "1.0.0.0" Then
			Me.Text = "Unit Converter v" & Program_Version.Substring(0, 3) & ConfigGenericTitle
		End If
		If Program = "Launcher" And Program_Version > "1.0.0.0" Then
			' Demand defaults to 1 (checked) and InvertCycle defaults to 0 (unchecked).
			TryCast(Me.Controls("DemandCB"), CheckBox).CheckState = Registry.GetValue(main.RegSTR & "Launcher\Config", "Demand", 1)
			TryCast(Me.Controls("InvertCycleCB"), CheckBox).CheckState = Registry.GetValue(main.RegSTR & "Launcher\Config", "InvertCycle", 0)
		End If
		If IsNumeric(Registry.GetValue(main.RegSTR & Program & "\Config", "X", 0)) And IsNumeric(Registry.GetValue(main.RegSTR & Program & "\Config", "Y", 0)) Then
			' A stored position of (0,0) counts as "no saved position", so Windows picks the
			' location. Any other pair places the window exactly there.
			If Registry.GetValue(main.RegSTR & Program & "\Config", "X", 0) = 0 And Registry.GetValue(main.RegSTR & Program & "\Config", "Y", 0) = 0 Then
				StartPosition = FormStartPosition.WindowsDefaultLocation
			Else
				StartPosition = FormStartPosition.Manual
				Me.Location = New Point(CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "X", Nothing)), CInt(Registry.GetValue(main.RegSTR & Program & "\Config", "Y", Nothing)))
			End If
		End If
		' Double-buffers painting to reduce flicker when the form redraws.
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
	End Sub

	Private Sub Close_OnLoad(sender As Object, e As EventArgs)
		Close()
	End Sub

	''' <summary>
	''' Builds the page for Program: the controls common to every program (Config_CommonPage), their
	''' descriptions, and the program's own (Load_Page).
	''' </summary>
	Protected Friend Sub Load_Config(ByVal Program As String)
		' These descriptions use the Program argument, which hides the field of the same name.
		CustOptionsCmB_Des = "Select a part of " & Program & " to customise. Hold Shift to reset a part instead."
		PackageBTN_Des = "Saves " & Program & "'s current appearance as a theme file."
		LocateBTN_Des = "Applies a theme file to " & Program & "."
		' Sets the background before the common controls are built on it.
		BackColor = Config_Clr
		Config_CommonPage(Me, Text_Clr, LButtons_Clr, Description_Clr)
		Load_Page(Program)
	End Sub

	Protected Friend Sub LoadColors()
		Try
			LButtons_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Buttons", Color.Gainsboro.ToArgb))
			Config_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Config", Color.Silver.ToArgb))
			Text_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Text", Color.FromArgb(64, 64, 64).ToArgb))
			HorLine_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "HorLine", Color.Gainsboro.ToArgb))
			' Disposes the old pen before replacing it, which frees its GDI handle.
			If HorLine_Pen IsNot Nothing Then HorLine_Pen.Dispose()
			HorLine_Pen = New Pen(HorLine_Clr, 1)
			Description_Clr = Color.FromArgb(Registry.GetValue(main.RegSTR & Program & "\Config", "Description", Color.DimGray.ToArgb))
			' A stored value of 0 (transparent black) is treated as unset and replaced with the
			' default.
			If LButtons_Clr.ToArgb = 0 Then
				LButtons_Clr = Color.Gainsboro
			End If
			If Config_Clr.ToArgb = 0 Then
				Config_Clr = Color.Silver
			End If
			If Text_Clr.ToArgb = 0 Then
				Text_Clr = Color.FromArgb(64, 64, 64)
			End If
			If HorLine_Clr.ToArgb = 0 Then
				HorLine_Clr = Color.Gainsboro
				If HorLine_Pen IsNot Nothing Then HorLine_Pen.Dispose()
				HorLine_Pen = New Pen(HorLine_Clr, 1)
			End If
			If Description_Clr.ToArgb = 0 Then
				Description_Clr = Color.DimGray
			End If

			' Milestone Archiver 2.x ignores the stored colours and always uses this fixed
			' palette.
			If Program = "Milestone Archiver" Then
				If Program_Version >= "2.0.0.0" Then
					LButtons_Clr = Color.DarkGray
					Text_Clr = Color.Goldenrod
					HorLine_Clr = Color.Goldenrod
					Description_Clr = Color.Goldenrod
					If HorLine_Pen IsNot Nothing Then HorLine_Pen.Dispose()
					HorLine_Pen = New Pen(HorLine_Clr, 1)
				End If
			ElseIf Program = "vFlash Card" Then
				Dim ver As String = Program_Version.Replace(".", "")
				If ver >= CStr(2000) Then
					' An alpha of 50 makes the separator line faint.
					HorLine_Clr = Color.FromArgb(50, 117, 126, 131)
					If HorLine_Pen IsNot Nothing Then HorLine_Pen.Dispose()
					HorLine_Pen = New Pen(HorLine_Clr, 1)
					LButtons_Clr = Color.FromArgb(117, 126, 131)
					Text_Clr = Color.FromArgb(117, 126, 131)
					Description_Clr = Color.FromArgb(117, 126, 131)
					If HorLine_Pen IsNot Nothing Then HorLine_Pen.Dispose()
					HorLine_Pen = New Pen(HorLine_Clr, 1)
				End If
			End If
		Catch ex As Exception
			' Colours already assigned before the error are kept, and the error is only written to
			' the console.
			Console.WriteLine(ex.ToString)
		End Try
	End Sub

End Class
End Namespace
