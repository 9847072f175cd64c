Imports Launcher.Tests.Program

Public Class MainWindowTests
    ''' <summary>
    ''' The middle label is the selected program; the top and bottom labels are its neighbours on
    ''' the ring.
    ''' </summary>
    Private Shared Function Ring(ByVal Form As Launcher.main) As String()
        Return {Form.TopLB.Text, Form.MiddleLB.Text, Form.BottomLB.Text}
    End Function

    ''' <summary>
    ''' Shows whether the program is installed, its installed version and the catalogue's latest
    ''' version.
    ''' </summary>
    Private Shared Function Info(ByVal Form As Launcher.main) As String()
        Return {Form.Installed.Text, Form.VerNo.Text, Form.LatestVerNo.Text}
    End Function

    <Fact>
    Public Sub WindowShowsTheLauncherSelected()
        InProgram("MainWindowTests.WindowShows")
    End Sub

    Public Sub WindowShows()
        Dim Form As Launcher.main = Startup()
        Assert.True(Form.Visible)
        Assert.True(Form.LaunchPadIcon.Visible)
        Assert.Equal({"ClockED", "Launcher", "Milestone Archiver"}, Ring(Form))
        ' On a fresh start, the Launcher is selected and its installed and latest versions are
        ' both 1.2.0.1.
        Assert.Equal({"Yes", "1.2.0.1", "1.2.0.1"}, Info(Form))
    End Sub

    <Fact>
    Public Sub SecondStartHandsOverToTheFirst()
        ' This test starts Launcher.exe from Install.Folder itself rather than through InProgram.
        Install.Ensure()
        ' The running program listens for the next instances on a pipe named after its build. A start
        ' whose Mono couldn't open the display (see InProgram) ends at once and is made again.
        Dim Build As String = GetType(Launcher.main).Assembly.ManifestModule.ModuleVersionId.ToString("N").Substring(0, 10)
        Dim First As Process = Nothing
        Try
            For Attempt As Integer = 1 To 3
                Dim Started As Date = Date.Now
                First = StartLauncher()
                ' A pipe file written up to 1 s before the start counts, which allows for coarse
                ' file timestamps.
                Do Until First.HasExited OrElse Directory.GetFiles(Path.GetTempPath, "CoreFxPipe_*" & Build).Any(Function(Pipe) File.GetLastWriteTime(Pipe) >= Started.AddSeconds(-1))
                    Threading.Thread.Sleep(200)
                Loop
                ' After three attempts that all exited, the test still goes on and then fails at
                ' the HasExited check below.
                If Not First.HasExited Then Exit For
            Next
            Using Second As Process = StartLauncher()
                ' The second instance must hand over and exit within 20 000 ms.
                Dim HandedOver As Boolean = Second.WaitForExit(20000)
                ' One that didn't hand over would keep the next starts from handing over to theirs.
                If Not HandedOver Then Second.Kill()
                Assert.True(HandedOver)
            End Using
            Assert.False(First.HasExited)
        Finally
            If Not First.HasExited Then First.Kill()
        End Try
    End Sub

    Private Shared Function StartLauncher() As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Install.Folder & "Launcher.exe""") With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub ArrowsAndLabelsTurnTheRingAndTheInfoFollows()
        InProgram("MainWindowTests.TurnTheRing")
    End Sub

    Public Sub TurnTheRing()
        Dim Form As Launcher.main = Startup()
        ' The down arrow brings the program above the middle into the middle: here ClockED, which
        ' isn't installed and has latest version 1.0.0.0.
        Raise(Form.Down_PicBTN, "OnMouseUp", Left)
        Assert.Equal({"Wallpaper Switcher", "ClockED", "Launcher"}, Ring(Form))
        Assert.Equal({"No", "0.0.0.0", "1.0.0.0"}, Info(Form))
        Raise(Form.Up_PicBTN, "OnMouseUp", Left)
        Assert.Equal({"ClockED", "Launcher", "Milestone Archiver"}, Ring(Form))
        ' A click on the bottom label selects that label's program, Milestone Archiver.
        Raise(Form.BottomLB, "OnMouseUp", Left)
        Assert.Equal({"Launcher", "Milestone Archiver", "Sight"}, Ring(Form))
        Assert.Equal({"No", "0.0.0.0", "2.0.0.0"}, Info(Form))
        Raise(Form.TopLB, "OnMouseUp", Left)
        ' Two clicks on the top label step back twice, from Milestone Archiver through Launcher to
        ' ClockED.
        Raise(Form.TopLB, "OnMouseUp", Left)
        Assert.Equal({"Wallpaper Switcher", "ClockED", "Launcher"}, Ring(Form))
    End Sub

    <Fact>
    Public Sub WindowMenuSwitchesScrollTypeAndInvertsTheArrows()
        InProgram("MainWindowTests.WindowMenu")
    End Sub

    Public Sub WindowMenu()
        Dim Form As Launcher.main = Startup()
        ' The collection is taken once. Its items are refilled on each right-click and emptied on
        ' collapse, as the Assert.Empty below shows.
        Dim Menu As Menu.MenuItemCollection = Form.LiveContextMenu.MenuItems
        Raise(Form, "OnMouseDown", Right)
        Assert.Equal({"Select Scroll Type", " Applications", " Documentation", "-", "Invert Scroll"}, Menu.Cast(Of MenuItem).Select(Function(Item) Item.Text))
        ' Index 0 is the title and index 3 the separator, so only 1, 2 and 4 carry check marks.
        Assert.Equal({True, False, False}, {Menu(1).Checked, Menu(2).Checked, Menu(4).Checked})
        ' Documentation: the arrows scroll the selected program's description instead of the ring.
        Dialogs.Answering(DialogResult.OK, Sub() Menu(2).PerformClick())
        ' Collapse empties the menu, so every later read of it first needs a new right-click.
        Raise(Form.LiveContextMenu, "OnCollapse", EventArgs.Empty)
        Assert.Empty(Menu)
        Raise(Form.Down_PicBTN, "OnMouseDown", Left)
        Raise(Form.Down_PicBTN, "OnMouseUp", Left)
        ' In Documentation mode, the down arrow leaves the ring where it was.
        Assert.Equal({"ClockED", "Launcher", "Milestone Archiver"}, Ring(Form))
        Raise(Form, "OnMouseDown", Right)
        Assert.True(Menu(2).Checked)
        Menu(1).PerformClick()
        Raise(Form.LiveContextMenu, "OnCollapse", EventArgs.Empty)
        Raise(Form, "OnMouseDown", Right)
        Menu(4).PerformClick()
        Raise(Form.LiveContextMenu, "OnCollapse", EventArgs.Empty)
        ' The default of 0 makes a missing InvertCycle value fail.
        Assert.Equal(1, Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher\Config", "InvertCycle", 0))
        Raise(Form.Down_PicBTN, "OnMouseUp", Left)
        ' With the scroll inverted, the down arrow now moves like the bottom label did, bringing
        ' Milestone Archiver to the middle.
        Assert.Equal({"Launcher", "Milestone Archiver", "Sight"}, Ring(Form))
        Raise(Form, "OnMouseDown", Right)
        Assert.Equal({True, False, True}, {Menu(1).Checked, Menu(2).Checked, Menu(4).Checked})
        Menu(4).PerformClick()
        ' Unchecking writes 0; the default of 1 makes a missing value fail.
        Assert.Equal(0, Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher\Config", "InvertCycle", 1))
    End Sub

    ''' <summary>
    ''' The processes running a program file named File (under Mono they all bear the runtime's name).
    ''' </summary>
    Private Shared Function Running(ByVal File As String) As Process()
        ' The match is on the file name alone, so a program of that name in any folder is counted.
        Return Process.GetProcesses.Where(Function(Other) IO.File.Exists("/proc/" & Other.Id & "/cmdline") AndAlso IO.File.ReadAllText("/proc/" & Other.Id & "/cmdline").Split(ChrW(0)).Any(Function(Arg) Path.GetFileName(Arg) = File)).ToArray
    End Function

    Private Shared Function WaitFor(ByVal File As String, ByVal Count As Integer) As Process()
        Dim Until As Date = Date.Now.AddSeconds(20)
        ' Polls every 200 ms for up to 20 s until the count is exact. The list returned is read
        ' again after the assertion.
        Do Until Running(File).Length = Count OrElse Date.Now > Until
            Threading.Thread.Sleep(200)
        Loop
        Assert.Equal(Count, Running(File).Length)
        Return Running(File)
    End Function

    <Fact>
    Public Sub SelectedProgramRunsAndItsMenuRestartsAndEndsIt()
        InProgram("MainWindowTests.RunTheProgram")
    End Sub

    Public Sub RunTheProgram()
        ' A copy of this exe, registered as Sight, stands for the program.
        Dim Sight As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sight.exe")
        File.Copy(GetType(Program).Assembly.Location, Sight, True)
        ' Registering the copy's path under the Sight name makes the Launcher treat Sight as
        ' installed.
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Sight", Sight)
        Try
            Dim Form As Launcher.main = Startup()
            Dim Menu As Menu.MenuItemCollection = Form.LiveContextMenu.MenuItems
            Raise(Form.BottomLB, "OnMouseUp", Left)
            Raise(Form.BottomLB, "OnMouseUp", Left)
            Assert.Equal("Yes", Form.Installed.Text)
            ' Cancelling the tutorial question still runs the program, as the WaitFor after it
            ' shows.
            Assert.Equal({"Would you like to view Sight's tutorial before you begin?"}, Dialogs.Answering(DialogResult.Cancel, Sub() Raise(Form.MiddleLB, "OnMouseUp", Left)))
            Dim First As Process = WaitFor("Sight.exe", 1)(0)
            ' "Show" means the Launcher has hidden itself while the program runs.
            Assert.Equal("Show", Form.Hide_Show_MenuItem.Text)
            Raise(Form.MiddleLB, "OnMouseDown", Right)
            Assert.Equal({"Run", "Run as Admin", "Restart", "-", "Force Exit"}, Menu.Cast(Of MenuItem).Select(Function(Item) Item.Text))
            ' While the program runs, Run and Run as Admin are disabled and Restart and Force Exit
            ' are enabled; the separator at 3 is skipped.
            Assert.Equal({False, False, True, True}, {Menu(0).Enabled, Menu(1).Enabled, Menu(2).Enabled, Menu(4).Enabled})
            Menu(2).PerformClick()
            ' A restart must leave exactly one process, with a new id.
            Assert.NotEqual(First.Id, WaitFor("Sight.exe", 1)(0).Id)
            Raise(Form.LiveContextMenu, "OnCollapse", EventArgs.Empty)
            Raise(Form.MiddleLB, "OnMouseDown", Right)
            Menu(4).PerformClick()
            WaitFor("Sight.exe", 0)
            Raise(Form.LiveContextMenu, "OnCollapse", EventArgs.Empty)
            Raise(Form.MiddleLB, "OnMouseDown", Right)
            ' Once the program has ended, the enabled states are reversed.
            Assert.Equal({True, True, False, False}, {Menu(0).Enabled, Menu(1).Enabled, Menu(2).Enabled, Menu(4).Enabled})
            ' Run as Admin shows a dialog; even after Cancel, one process is expected.
            Dialogs.Answering(DialogResult.Cancel, Sub() Menu(1).PerformClick())
            WaitFor("Sight.exe", 1)
        Finally
            ' Every Sight.exe process is killed by file name, whatever its folder.
            For Each Other As Process In Running("Sight.exe")
                Other.Kill()
            Next
            Registry.LocalMachine.OpenSubKey("SOFTWARE\Pelronor\Launcher", True).DeleteValue("Sight")
        End Try
    End Sub

    <Fact>
    Public Sub UnregisteredProgramOpensItsDemandPage()
        InProgram("MainWindowTests.RunUnregistered")
    End Sub

    Public Sub RunUnregistered()
        Dim Form As Launcher.main = Startup()
        ' One click on the top label selects Wallpaper Switcher, which isn't installed.
        Raise(Form.TopLB, "OnMouseUp", Left)
        Assert.Equal("No", Form.Installed.Text)
        Dim Seen As List(Of String) = Dialogs.Answering(DialogResult.OK, Sub() Raise(Form.MiddleLB, "OnMouseUp", Left))
        ' The outcome depends on the machine: with a network, the Demand catalogue tab opens;
        ' without one, a single message is shown.
        If My.Computer.Network.IsAvailable Then
            Assert.False(Form.CycleType)
            Assert.True(Form.InfoPanel.Controls("Net_InfoLB").Visible)
        Else
            Assert.Equal({"No network connection is available."}, Seen)
        End If
    End Sub

    <Fact>
    Public Sub TrayIconShowsAndHidesTheWindow()
        InProgram("MainWindowTests.TrayIcon")
    End Sub

    Public Sub TrayIcon()
        Dim Form As Launcher.main = Startup()
        Raise(Form.LaunchPadIcon, "OnMouseDoubleClick", Left)
        ' A double-click on the tray icon hides the window by dropping its opacity to 0; a second
        ' double-click restores it.
        Assert.Equal({"Show", "0"}, {Form.Hide_Show_MenuItem.Text, CStr(Form.Opacity)})
        Raise(Form.LaunchPadIcon, "OnMouseDoubleClick", Left)
        Assert.Equal({"Hide", "1"}, {Form.Hide_Show_MenuItem.Text, CStr(Form.Opacity)})
        Form.Hide_Show_MenuItem.PerformClick()
        Assert.Equal("Show", Form.Hide_Show_MenuItem.Text)
        Form.Hide_Show_MenuItem.PerformClick()
        Assert.Equal("Hide", Form.Hide_Show_MenuItem.Text)
    End Sub

    <Fact>
    Public Sub TrayMenuOpensHelpAndConfigurationAndExitAsks()
        InProgram("MainWindowTests.TrayMenu")
    End Sub

    Public Sub TrayMenu()
        Dim Form As Launcher.main = TutorialSeen()
        ' Passes if any dialog is either the Help Centre window or the missing-file question, so
        ' it holds whether or not the help file is installed.
        Assert.Contains(Dialogs.Answering(DialogResult.Cancel, Sub() Form.Launcher_HelpCentre_MenuItem.PerformClick()), AddressOf IsHelpCentre)
        Assert.Equal({"Launcher - Configuration Utility"}, Dialogs.Answering(DialogResult.Cancel, Sub() Form.Launcher_Config_MenuItem.PerformClick()))
        Assert.Equal({"Are you sure you want to exit?"}, Dialogs.Answering(DialogResult.Cancel, Sub() Form.Exit_MenuItem.PerformClick()))
        ' Cancelling the exit question keeps the form alive; OK disposes it.
        Assert.False(Form.IsDisposed)
        Dialogs.Answering(DialogResult.OK, Sub() Form.Exit_MenuItem.PerformClick())
        Assert.True(Form.IsDisposed)
    End Sub

    ''' <summary>
    ''' The start, for a user who has seen the Launcher's tutorial: help opens on its first page.
    ''' </summary>
    Friend Shared Function TutorialSeen() As Launcher.main
        Dim Form As Launcher.main = Startup()
        ' The registry value is written after Startup, and Select_Info is called only after that
        ' write.
        Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher", "First Run", 1)
        Form.Select_Info()
        Return Form
    End Function

    ''' <summary>
    ''' The Help Centre's window, or its question when the help file is missing.
    ''' </summary>
    Private Shared Function IsHelpCentre(ByVal Text As String) As Boolean
        ' A prefix match is enough, because the full question also asks about downloading.
        Return Text = "Launcher - Help Centre" OrElse Text.StartsWith("The help file cannot be found.")
    End Function

    <Fact>
    Public Sub F1OpensTheHelpCentreAndF2TheConfiguration()
        InProgram("MainWindowTests.FunctionKeys")
    End Sub

    Public Sub FunctionKeys()
        Dim Form As Launcher.main = TutorialSeen()
        Assert.Contains(Dialogs.Answering(DialogResult.Cancel, Sub() Raise(Form, "OnKeyDown", New KeyEventArgs(Keys.F1))), AddressOf IsHelpCentre)
        ' F2 must show exactly one dialog: the configuration window.
        Assert.Equal({"Launcher - Configuration Utility"}, Dialogs.Answering(DialogResult.Cancel, Sub() Raise(Form, "OnKeyDown", New KeyEventArgs(Keys.F2))))
    End Sub
End Class
