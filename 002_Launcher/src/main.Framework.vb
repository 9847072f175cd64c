' Backs the launcher's main window, which shows seven program names in a rotating three-line list
' and details about the middle entry. A cycle call does one of two things: it rotates the shared
' Cache1–Cache7 names and calls Select_Info to refresh the version and install details, or it
' scrolls a network info label. Registry helpers load an external core library by reflection. The
' other methods turn the Minimize settings and tray-menu text into window visibility. The help and
' configuration entry points first cycle the list to the requested program, so the shared
' selection state is set before any dialog opens.
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Xml
Imports System.Diagnostics
Imports System.Security
Imports System.Security.Permissions
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Launcher.Launcher_Module
Imports System.Xml.Serialization
Imports System.Media
Imports System.Drawing
Imports System.Xml.Linq

Namespace Launcher
Partial Public Class main
#Region "Dimensions"
    Inherits System.Windows.Forms.Form
    'Primary Dimensions
    'String Containers

    'Boolean Containers
    'Object Containers
    'Trigger Conditions
#End Region
#Region "Main Framework"
    ''' <summary>
    ''' Builds the core library path from the CoreSTR machine value, or from a fixed default folder
    ''' when that value is missing. It then loads the library and calls its registry type's
    ''' KeyExists by reflection. Any failure along the way, such as a missing file, a missing type
    ''' or a throwing call, jumps to Err and yields False, so the caller cannot tell "absent" apart
    ''' from "could not check".
    ''' </summary>
    Protected Friend Function KeyExists(ByVal Loc As String, ByVal SubKeyName As String) As Boolean
        On Error GoTo Err
        Dim Launcher_Core As System.Reflection.Assembly = Nothing
        Dim Cypher As System.Type
        Dim Core_Loc As String = Nothing
        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            Core_Loc = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            Core_Loc = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If
        Launcher_Core = Assembly.LoadFrom(Core_Loc)
        Cypher = Launcher_Core.GetType("Cypher.Pelronor.Functions.Windows_Registry")
        KeyExists = CBool(Cypher.InvokeMember("KeyExists", BindingFlags.InvokeMethod, Nothing, "", New Object() {Loc, SubKeyName}))
        Exit Function
Err:
        KeyExists = False
        Exit Function
    End Function
    'Value Exists - if the function returns true, the value name in the registry exists.
    Protected Friend Function ValueExists(ByVal Loc As String, ByVal Val As String) As Boolean
        On Error GoTo Err
        Dim Launcher_Core As System.Reflection.Assembly = Nothing
        Dim Cypher As System.Type
        Dim Core_Loc As String = Nothing
        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            Core_Loc = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            Core_Loc = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If
        Launcher_Core = Assembly.LoadFrom(Core_Loc)
        Cypher = Launcher_Core.GetType("Cypher.Pelronor.Functions.Windows_Registry")
        Dim ValReturn As Boolean
        ValReturn = CType(Cypher.InvokeMember("ValueExists", BindingFlags.InvokeMethod, Nothing, "", New Object() {Loc, Val}), Boolean)
        Return ValReturn
Err:
        Return False
    End Function

    ''' <summary>
    ''' Each missing or outdated component shows its own error code and then ends the whole process
    ''' with End. When all three files are present, the method returns normally.
    ''' </summary>
    Protected Friend Sub Critical_ComponentSearch()
        On Error Resume Next
        Dim Version As System.Version
        Dim Err_Ttl As String = "Launcher - Fatal Error"
        If FileIO.FileSystem.FileExists(CoreSTR & "\Cypher.dll") = False Then
            MessageBox.Show("Error Code: #84 - Critical Component Not Found", Err_Ttl, MessageBoxButtons.OK, MessageBoxIcon.Error)
            GoTo Terminate
        Else
            ' The product version parts are compared, so "1.4.1" or later passes, while "1.4.0"
            ' fails. If reading fails, Resume Next leaves Version as Nothing, which also
            ' fails.
            Dim Core_Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(CoreSTR & "\Cypher.dll")
            Version = New System.Version(Core_Info.ProductMajorPart, Core_Info.ProductMinorPart, Core_Info.ProductBuildPart, Core_Info.ProductPrivatePart)
            If Version < New System.Version(1, 4, 1) Then
                MessageBox.Show("Error Code: #84 - Critical Component Not Found", Err_Ttl, MessageBoxButtons.OK, MessageBoxIcon.Error)
                GoTo Terminate
            End If
        End If
        ' These checks run only after the core library passed its version test. The GoTo jumps
        ' above skip them, so at most one error box is ever shown.
        If FileIO.FileSystem.FileExists(CoreSTR & "\Interop.IWshRuntimeLibrary.dll") = False Then
            MessageBox.Show("Error Code: #85 - Critical Component Not Found", Err_Ttl, MessageBoxButtons.OK, MessageBoxIcon.Error)
            GoTo Terminate
        End If
        If FileIO.FileSystem.FileExists(CoreSTR & "\VistaMenu.dll") = False Then
            MessageBox.Show("Error Code: #86 - Critical Component Not Found", Err_Ttl, MessageBoxButtons.OK, MessageBoxIcon.Error)
            GoTo Terminate
        End If
        Exit Sub
Terminate:
        End
    End Sub

    ''' <summary>
    ''' Refreshes the detail labels for whichever name is currently in MiddleLB, reading its
    ''' executable path from the machine Launcher key. It is called after every type-mode rotation.
    ''' </summary>
    Protected Friend Sub Select_Info()
        Dim Latest_Ver As String
        Dim Demand_Data As Demand
        Dim Demand_Row As Demand.Demand_XMLRow
        Try
            SelectedProgram = MiddleLB.Text
            ProgramLocation = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", CStr(SelectedProgram), Nothing))
            Demand_Data = New Demand
            Latest_Ver = Nothing
            ' A missing Demand.xml is recreated from the embedded default resource, so ReadXml
            ' below always has a file to read.
            If FileIO.FileSystem.FileExists(CStr(Pelronor_AppData & "\Launcher\Demand.xml")) = False Then
                FileIO.FileSystem.CreateDirectory(CStr(Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing) & "\Pelronor\Launcher"))
                File.WriteAllText(CStr(Pelronor_AppData & "\Launcher\Demand.xml"), My.Resources.Demand)
            End If
            Demand_Data.ReadXml(Pelronor_AppData & "\Launcher\Demand.xml", XmlReadMode.IgnoreSchema)
            ' Each program maps to a fixed row position, from 0 to 6, with its latest version in
            ' its own column. A name that matches none of these leaves Latest_Ver as Nothing.
            If SelectedProgram = "ClockED" Then
                Demand_Row = CType(Demand_Data.Demand_XML.Rows(0), Demand.Demand_XMLRow)
                Latest_Ver = Demand_Row.ClockED_Latest
            ElseIf SelectedProgram = "Launcher" Then
                Demand_Row = CType(Demand_Data.Demand_XML.Rows(1), Demand.Demand_XMLRow)
                Latest_Ver = Demand_Row.Launcher_Latest
            ElseIf SelectedProgram = "Milestone Archiver" Then
                Demand_Row = CType(Demand_Data.Demand_XML.Rows(2), Demand.Demand_XMLRow)
                Latest_Ver = Demand_Row.Milestone_Archiver_Latest
            ElseIf SelectedProgram = "Sight" Then
                Demand_Row = CType(Demand_Data.Demand_XML.Rows(3), Demand.Demand_XMLRow)
                Latest_Ver = Demand_Row.Sight_Latest
            ElseIf SelectedProgram = "Unit Converter" Then
                Demand_Row = CType(Demand_Data.Demand_XML.Rows(4), Demand.Demand_XMLRow)
                Latest_Ver = Demand_Row.Unit_Converter_Latest
            ElseIf SelectedProgram = "vFlash Card" Then
                Demand_Row = CType(Demand_Data.Demand_XML.Rows(5), Demand.Demand_XMLRow)
                Latest_Ver = Demand_Row.vFlash_Card_Latest
            ElseIf SelectedProgram = "Wallpaper Switcher" Then
                Demand_Row = CType(Demand_Data.Demand_XML.Rows(6), Demand.Demand_XMLRow)
                Latest_Ver = Demand_Row.Wallpaper_Switcher_Latest
            End If
            LatestVerNo.Text = Latest_Ver
            If FileIO.FileSystem.FileExists(ProgramLocation) Then
                Installed.Text = "Yes"
                VerNo.Text = FileVersionInfo.GetVersionInfo(ProgramLocation).FileVersion.ToString()
                Try
                    If New System.Version(VerNo.Text) < New System.Version(LatestVerNo.Text) Or Installed.Text = "No" Then
                        VerNo.ForeColor = Launcher_Module.Pelronor_Red
                    ElseIf New System.Version(VerNo.Text) >= New System.Version(LatestVerNo.Text) Then
                        VerNo.ForeColor = Color.Black
                    End If
                Catch ex As Exception
                End Try
                ' Sets the first-run flag that HelpCentreSub reads. Because it is read only for
                ' installed programs, it keeps the previous program's value otherwise.
                FRunInt = CInt(Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\" & SelectedProgram, "First Run", 0))
            Else
                Installed.Text = "No"
                VerNo.Text = "0.0.0.0"
                VerNo.ForeColor = Launcher_Module.Pelronor_Red
            End If
        Catch ex As Exception
            FileIO.FileSystem.CreateDirectory(CStr(Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing) & "\Pelronor\Launcher"))
            File.WriteAllText(CStr(Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing) & "\Pelronor\Launcher\Demand.xml"), My.Resources.Demand)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the tray indicator image and the Network_Availability flag that main_Load checks before
    ''' starting the demand thread.
    ''' </summary>
    Protected Friend Sub Check_Connection()
        With Online_Indicator
            If Network_Check.IsAvailable Then
                .BackgroundImage = My.Resources.Feed_Logo
                Network_Availability = True
            Else
                .BackgroundImage = My.Resources.No_Connection
                Network_Availability = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mode 1 applies the startup Minimize setting: 0 shows the window, 1 hides it, and 2 restores
    ''' the last state saved in MinimizeVal. Mode 2 toggles between shown and hidden. Mode 3 hides
    ''' the window and records it as hidden. The result is always Nothing, and errors are swallowed.
    ''' </summary>
    Protected Friend Function Launcher_Visibility(ByVal Mode As Integer) As Object
        Try
            ' While ShowUS is False, the window is kept out of view before any mode is applied.
            If ShowUS = False Then
                SetVisibleCore(ShowUS)
            End If
            If Mode = 1 Then
                If Registry.GetValue(RegSTR & "Launcher", "Minimize", 0) = 0 Then
ShowLauncher:
                    ShowUS = True
                    SetVisibleCore(ShowUS)
                ElseIf Registry.GetValue(RegSTR & "Launcher", "Minimize", 0) = 1 Then
' Hidden here means fully transparent and off the taskbar. The menu text "Show" is the only record
' of this state that mode 2 reads later.
HideLauncher:
                    Opacity = 0
                    ShowInTaskbar = False
                    Hide_Show_MenuItem.Text = "Show"
                ElseIf Registry.GetValue(RegSTR & "Launcher", "Minimize", 0) = 2 Then
                    ' With Minimize = 2, a saved 0 restores the hidden state and any other value
                    ' restores the shown state, by jumping to the labelled blocks above.
                    If Registry.GetValue(RegSTR & "Launcher", "MinimizeVal", 0) = 0 Then
                        GoTo HideLauncher
                    Else
                        GoTo ShowLauncher
                    End If
                End If
            ElseIf Mode = 2 Then
                ' The menu text decides the direction of the toggle. Setting TopMost to True and
                ' then back to False brings the shown window to the front without leaving it
                ' pinned above other windows.
                If Hide_Show_MenuItem.Text = "Show" Then
                    ShowUS = True
                    SetVisibleCore(ShowUS)
                    Opacity = 100
                    TopMost = True
                    Hide_Show_MenuItem.Text = "Hide"
                    TopMost = False
                ElseIf Hide_Show_MenuItem.Text = "Hide" Then
                    Opacity = 0
                    Hide_Show_MenuItem.Text = "Show"
                End If
                ' Only mode 2 of the Minimize setting persists the toggle, writing 1 for shown and
                ' 0 for hidden, which mode 1 reads at the next start.
                If Registry.GetValue(RegSTR & "Launcher", "Minimize", 0) = 2 Then
                    If Hide_Show_MenuItem.Text = "Hide" Then
                        Registry.SetValue(RegSTR & "Launcher", "MinimizeVal", 1)
                    Else
                        Registry.SetValue(RegSTR & "Launcher", "MinimizeVal", 0)
                    End If
                End If
            ElseIf Mode = 3 Then
                Opacity = 0
                ' False is stored as a DWord, which writes 0. That is the "hidden" value mode 1
                ' restores.
                Registry.SetValue(RegSTR & "Launcher", "MinimizeVal", False, RegistryValueKind.DWord)
                Hide_Show_MenuItem.Text = "Show"
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Updates the group menu item only while the named program's process is running. A Group value
    ''' of 0 offers "Ungroup", and any other value offers "Group".
    ''' </summary>
    Protected Friend Sub GroupState()
        Try
            If ProcessesRunning("ClockED") Then
                If Registry.GetValue(RegSTR & "ClockED\Config", "Group", 0) = 0 Then
                    ClockED_GroupMI.Text = "Ungroup"
                Else
                    ClockED_GroupMI.Text = "Group"
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes only after the user confirms with OK. If the confirmation box itself throws, the
    ''' window closes anyway.
    ''' </summary>
    Protected Friend Sub Exit_Launcher()
        Try
            If MessageBox.Show("Are you sure you want to exit?", Text & ": Confirmation", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                Close()
            End If
        Catch ex As Exception
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' MiddleSTR must be one of the seven cached names, because the loop rotates until MiddleLB
    ''' shows it and has no other exit. The rotation runs Select_Info, so FRunInt belongs to the
    ''' chosen program by the time it is tested.
    ''' </summary>
    Protected Friend Sub HelpCentreSub(ByVal MiddleSTR As String)
        Info_Section(New Object, EMU_MouseClick_LFT)
        If MiddleLB.Text <> MiddleSTR Then
            Do While MiddleLB.Text <> MiddleSTR
                Cycle_Down(1)
            Loop
        End If
        ' "Hide" in the menu means the window is currently shown, so this hides the launcher
        ' before help opens.
        If Hide_Show_MenuItem.Text = "Hide" Then
            Launcher_Visibility(2)
        End If
        ' Help opens with argument 0 after the first run and with 2 on the first run. The registry
        ' write marks the program so the next call uses 0; if the write fails, only the in-memory
        ' flag changes.
        If FRunInt = 1 Then
            My.Forms.helpcentre.Load_Argument(0)
        Else
            My.Forms.helpcentre.Load_Argument(2)
            Try
                FRunInt = 1
                Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\" & MiddleLB.Text, "First Run", FRunInt)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Cycles to MiddleSTR in the same way as HelpCentreSub and with the same precondition. It then
    ''' either opens the modal configuration dialog or, for the special-cased program, starts that
    ''' program if needed and leaves "/C" in its Argument value.
    ''' </summary>
    Protected Friend Sub ConfigSub(ByVal MiddleSTR As String)
        Try
            Info_Section(New Object, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            If MiddleLB.Text <> MiddleSTR Then
                Do While MiddleLB.Text <> MiddleSTR
                    Cycle_Down(1)
                Loop
            End If
            If MiddleLB.Text <> "ClockED" Then
                If Hide_Show_MenuItem.Text = "Hide" Then
                    Launcher_Visibility(2)
                End If
                My.Forms.ConfigurationMain.ShowDialog()
                ' Reset and Restart end the program from inside the dialog. Under Mono that ends the
                ' dialog's message loop only and closes this window without FormClosed (its tray
                ' icon would stay): both are done here.
                If IsDisposed Then main_FormClosed(Me, Nothing) : End
            Else
                If Hide_Show_MenuItem.Text = "Hide" Then
                    Launcher_Visibility(2)
                End If
                If ProcessesRunning("ClockED") = False Then
                    Process.Start(InstallSTR & "\ClockED\ClockED.exe")
                End If
                Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "Argument", "/C")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The demand thread starts only when demand fetching is enabled and the last Check_Connection
    ''' found the network available.
    ''' </summary>
    Sub main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetDemand = True And Network_Availability = True Then
            Initial_DemandTHRD()
        End If
    End Sub
    ''' <summary>
    ''' Disposing the tray icon here removes it from the notification area once the window has
    ''' closed. ConfigSub calls this handler directly for the same reason.
    ''' </summary>
    Sub main_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Feed_BWorker.Dispose()
        LaunchPadIcon.Dispose()
    End Sub
    ''' <summary>
    ''' Task Manager, Windows shutdown and BypassClose close the window at once. Otherwise, with
    ''' DefClose False a close only hides the window, and with DefClose True any answer other than
    ''' OK from PresetMode(4) cancels the close.
    ''' </summary>
    Sub main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.TaskManagerClosing Or e.CloseReason = CloseReason.WindowsShutDown Or BypassClose = True Then
        Else
            If DefClose = False Then
                e.Cancel = True
                Launcher_Visibility(2)
                Exit Sub
            ElseIf DefClose = True Then
                Dim Show_Preset As DialogResult = PresetMode(4)
                If Show_Preset <> DialogResult.OK Then
                    DefClose = True
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        ' Saves the final shown or hidden state for Minimize = 2. This runs only for closes that
        ' were not cancelled above.
        If Registry.GetValue(RegSTR & "Launcher", "Minimize", 0) = 2 Then
            If Hide_Show_MenuItem.Text = "Show" Then
                Registry.SetValue(RegSTR & "\Launcher", "MinimizeVal", False, RegistryValueKind.DWord)
            Else
                Registry.SetValue(RegSTR & "\Launcher", "MinimizeVal", True, RegistryValueKind.DWord)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A right click anywhere on the form switches between rotating the list and scrolling the info
    ''' label.
    ''' </summary>
    Sub main_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            CycleType_Switch()
        End If
    End Sub
    ''' <summary>
    ''' F1 opens help and F2 opens configuration for the launcher's own entry. SuppressKeyPress
    ''' stops the key from also reaching the focused control.
    ''' </summary>
    Private Sub main_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F1 Then
            e.SuppressKeyPress = True
            HelpCentreSub("Launcher")
        ElseIf e.KeyCode = Keys.F2 Then
            e.SuppressKeyPress = True
            ConfigSub("Launcher")
        End If
    End Sub
#Region "Services"
    Private Sub Notify_Click()
    End Sub
    Private Sub NetworkAvail_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
#End Region
#Region "Buttons & Control Mechanisms"
    ''' <summary>
    ''' Opens configuration for the currently selected program. ConfigSub's own cycling loop exits
    ''' immediately, because MiddleLB already matches.
    ''' </summary>
    Private Sub ConfigBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigBTN.Click
        ConfigSub(MiddleLB.Text)
    End Sub
    Private Sub UpdateBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateBTN.Click
    End Sub
#Region "Control Events"
    Private Sub DownloadTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DownloadTimer.Tick
    End Sub
#End Region
#Region "Cycling Mechanisms"
    ''' <summary>
    ''' CycleMode 1 forces a list rotation and 2 forces a label scroll. Any other value, including
    ''' the default 0, follows CycleType.
    ''' </summary>
    Protected Friend Sub Cycle_Up(Optional ByVal CycleMode As Integer = Nothing)
        Select Case CycleMode
            Case 1
                GoTo TypeCycle
            Case 2
                GoTo OrigCycle
        End Select
        If CycleType = True Then
TypeCycle:
            Try
                ' All seven names are copied first, so the shift reads the old values. Rotating up
                ' moves each name one slot earlier: A,B,C,D,E,F,G becomes B,C,D,E,F,G,A, and the
                ' middle label then shows C.
                Dim Cycle_Val1 As String = Cache1, Cycle_Val2 As String = Cache2, Cycle_Val3 As String = cache3, Cycle_Val4 As String = Cache4, Cycle_Val5 As String = Cache5, Cycle_Val6 As String = Cache6, Cycle_Val7 As String = Cache7
                Cache1 = Cycle_Val2
                Cache2 = Cycle_Val3
                cache3 = Cycle_Val4
                Cache4 = Cycle_Val5
                Cache5 = Cycle_Val6
                Cache6 = Cycle_Val7
                Cache7 = Cycle_Val1
                TopLB.Text = Cache1
                MiddleLB.Text = Cache2
                BottomLB.Text = cache3
                Select_Info()
                ' The network label is refreshed for the new selection only when it has been added
                ' to InfoPanel.
                If InfoPanel.Controls.ContainsKey("Net_InfoLB") = True Then
                    EvrnetonDemand(MiddleLB.Text)
                End If
            Catch ex As Exception
            End Try
            Exit Sub
        ElseIf CycleType = False Then
OrigCycle:
            Try
                If InfoPanel.Controls.ContainsKey("Net_InfoLB") = True Then
                    With CType(InfoPanel.Controls("Net_InfoLB"), Label)
                        ' Moves the label 10 pixels down unless its top would pass 23. Example: Y
                        ' = 13 moves to 23, while Y = 14 would give 24 and stays put.
                        If .Location.Y + 10 > 23 Then
                            Exit Try
                        Else
                            .Location = New Point(.Location.X, .Location.Y + 10)
                        End If
                    End With
                End If
            Catch ex As Exception
            End Try
            Exit Sub
        End If
    End Sub
    Private Sub Up_PicBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Up_PicBTN.MouseHover
        Try
            Up_PicBTN.Image = My.Resources.Direction_Up_32px_Hover
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' In scroll mode, releasing the button stops the repeat timer. In rotate mode, the InvertCycle
    ''' setting is re-read on every click, so a changed setting takes effect without a restart.
    ''' </summary>
    Private Sub Up_PicBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Up_PicBTN.MouseUp
        On Error Resume Next
        Up_PicBTN.Image = My.Resources.Direction_Up_32px_Normal
        Down_PicBTN.Image = My.Resources.Direction_Down_32px_Normal
        If CycleType = False Then
            ScrollTimer.Stop()
            DownBTN = 0
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If CycleType = True Then
                InvertCycle = CBool(Registry.GetValue(RegSTR & "Launcher\Config", "InvertCycle", 0))
                If InvertCycle = False Then
                    Cycle_Up()
                Else
                    Cycle_Down()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' In scroll mode, Scroll_Tick is called once right away, so a single click scrolls before the
    ''' timer's first tick. DownBTN = 1 tells that handler which direction to use.
    ''' </summary>
    Private Sub Up_PicBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Up_PicBTN.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                Up_PicBTN.Image = My.Resources.Direction_Up_32px_Press
                If CycleType = False Then
                    DownBTN = 1
                    Scroll_Tick(Nothing, Nothing)
                    ScrollTimer.Start()
                End If
            Catch ex As Exception
            End Try
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CycleType_Switch()
        End If
    End Sub
    Private Sub Up_PicBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Up_PicBTN.MouseLeave
        Try
            Up_PicBTN.Image = My.Resources.Direction_Up_32px_Normal
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors Cycle_Up, with the same CycleMode rules, but rotates and scrolls the opposite way.
    ''' </summary>
    Protected Friend Sub Cycle_Down(Optional ByVal CycleMode As Integer = Nothing)
        Select Case CycleMode
            Case 1
                GoTo TypeCycle
            Case 2
                GoTo OrigCycle
        End Select
        If CycleType = True Then
TypeCycle:
            Down_PicBTN.Image = My.Resources.Direction_Down_32px_Normal
            Try
                ' Rotating down moves each name one slot later: A,B,C,D,E,F,G becomes
                ' G,A,B,C,D,E,F, and the middle label then shows A. Repeated calls pass through
                ' all seven names, which is what the cycling loops rely on.
                Dim Cycle_Val1 As String = Cache1, Cycle_Val2 As String = Cache2, Cycle_Val3 As String = cache3, Cycle_Val4 As String = Cache4, Cycle_Val5 As String = Cache5, Cycle_Val6 As String = Cache6, Cycle_Val7 As String = Cache7
                Cache1 = Cycle_Val7
                Cache2 = Cycle_Val1
                cache3 = Cycle_Val2
                Cache4 = Cycle_Val3
                Cache5 = Cycle_Val4
                Cache6 = Cycle_Val5
                Cache7 = Cycle_Val6
                TopLB.Text = Cache1
                MiddleLB.Text = Cache2
                BottomLB.Text = cache3
                Select_Info()
                If InfoPanel.Controls.ContainsKey("Net_InfoLB") = True Then
                    EvrnetonDemand(MiddleLB.Text)
                End If
            Catch ex As Exception
            End Try
            Exit Sub
        ElseIf CycleType = False Then
OrigCycle:
            Try
                If InfoPanel.Controls.ContainsKey("Net_InfoLB") = True Then
                    With CType(InfoPanel.Controls("Net_InfoLB"), Label)
                        ' Moves the label 10 pixels up while its bottom edge is at 60 or below it.
                        ' Example: Y = 0 with Height = 70 moves to -10 and then to -20, where the
                        ' bottom is 50, so the next call stops.
                        If .Location.Y + .Height < 60 Then
                            Exit Try
                        Else
                            .Location = New Point(.Location.X, .Location.Y - 10)
                        End If
                    End With
                End If
            Catch ex As Exception
            End Try
            Exit Sub
        End If
    End Sub
#End Region
#End Region
#End Region
End Class
End Namespace
