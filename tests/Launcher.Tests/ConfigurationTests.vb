Imports Launcher.Tests.Program

Public Class ConfigurationTests
    ''' <summary>
    ''' Root of the per-user settings that every job reads and writes. It ends in a backslash, so a
    ''' program's key is appended directly, as in Settings &amp; "Launcher\Config". Programs are
    ''' registered under HKEY_LOCAL_MACHINE instead, by Installed.
    ''' </summary>
    Private Const Settings As String = "HKEY_CURRENT_USER\Software\Pelronor\"

    ''' <summary>
    ''' Programs of the ring installed at a version: empty assemblies with that file version,
    ''' registered where the installer registers a program. Removed again after Job.
    ''' </summary>
    Private Shared Sub Installed(ByVal Programs As String(,), ByVal Job As Action)
        ' CreateDirectory returns the folder when it already exists, so repeated runs and Running
        ' share this programs folder without error.
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "programs")).FullName
        Try
            For Index As Integer = 0 To Programs.GetUpperBound(0)
                Dim Name As String = Programs(Index, 0).Replace(" ", "") & Programs(Index, 1).Replace(".", "") & ".exe"
                ' The assembly takes the same name minus ".exe" and the given version. The Save
                ' access, with Folder as the directory, is what lets Builder.Save write the file
                ' there.
                Dim Builder = AppDomain.CurrentDomain.DefineDynamicAssembly(New Reflection.AssemblyName(Name.Replace(".exe", "")) With {.Version = New Version(Programs(Index, 1))}, Reflection.Emit.AssemblyBuilderAccess.Save, Folder)
                ' The module's file name equals the name passed to Save, so this one module
                ' becomes the assembly's file on disk.
                Builder.DefineDynamicModule(Name, Name)
                ' Builds the unmanaged version resource from the assembly's name and attributes,
                ' so the saved file carries the Version set above.
                Builder.DefineVersionInfoResource()
                Builder.Save(Name)
                ' SetValue creates the key if it is missing. The value name is the program's
                ' display name and its data is the full path of the saved file. A second call with
                ' the same name overwrites the path, so only the last version listed for a program
                ' stays registered.
                Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", Programs(Index, 0), Path.Combine(Folder, Name))
            Next
            ' Job runs only once every program is saved and registered. A failure while saving
            ' skips Job but still reaches the cleanup.
            Job()
        Finally
            ' Opened writable so values can be deleted. Only the registry values are removed; the
            ' saved files stay in the programs folder.
            Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Pelronor\Launcher", True)
                For Index As Integer = 0 To Programs.GetUpperBound(0)
                    ' False makes deleting a value that was never written no error, which happens
                    ' when an earlier save failed partway.
                    Key.DeleteValue(Programs(Index, 0), False)
                Next
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Runs Action; the modal dialogs it opens, one after the other, get Answers in turn: a
    ''' DialogResult closes the dialog with it, a String is the file that a file dialog accepts, an
    ''' Action(Of Form) does what the user does in the dialog (and closes it). Returns the dialogs'
    ''' texts; a failure of an Action(Of Form) fails the call.
    ''' </summary>
    Private Shared Function Answering(ByVal Action As Action, ByVal ParamArray Answers() As Object) As List(Of String)
        ' Seen collects dialog texts in the order they are noticed. Busy holds the dialogs being
        ' answered, Waiting hands out Answers first to last, and Failure keeps the first exception
        ' an answer raised.
        Dim Seen As New List(Of String), Busy As New HashSet(Of Form), Waiting As New Queue(Of Object)(Answers), Failure As Exception = Nothing
        ' A Windows Forms timer ticks on the UI thread and only while messages are pumped. A modal
        ' ShowDialog loop pumps them, so the handler runs from inside the shown dialog's own loop,
        ' checking every 100 ms.
        Dim Ticker As New Timer With {.Interval = 100}
        AddHandler Ticker.Tick, Sub()
                                    For Each Open As Form In Application.OpenForms
                                        ' Busy.Add returns False for a dialog already being
                                        ' answered, so a dialog that is still visible on later
                                        ' ticks is not answered twice.
                                        If Open.Modal AndAlso Open.Visible AndAlso Busy.Add(Open) Then
                                            ' A dialog shown again (the same form) is answered again.
                                            AddHandler Open.VisibleChanged, Sub() If Not Open.Visible Then Busy.Remove(Open)
                                            ' The text is taken before the answer runs, so a
                                            ' dialog is listed even if its answer fails or it only
                                            ' gets the default Cancel.
                                            Seen.Add(Dialogs.DialogText(Open))
                                            ' Once Answers run out, every further dialog gets
                                            ' Cancel. With Answers {OK}, for example, the second
                                            ' dialog is cancelled.
                                            Dim Answer As Object = If(Waiting.Count > 0, Waiting.Dequeue(), DialogResult.Cancel)
                                            ' The answer is posted to the dialog rather than run
                                            ' inside the tick, so it executes from the dialog's
                                            ' message loop after the tick handler has returned.
                                            Open.BeginInvoke(Sub()
                                                                 Try
                                                                     If TypeOf Answer Is String Then
                                                                         ' Mono's file dialog hangs when it closes while drawing thumbnails: let it draw them.
                                                                         Dim Drawn As Date = Now.AddMilliseconds(500)
                                                                         Do While Now < Drawn
                                                                             Application.DoEvents()
                                                                         Loop
                                                                         ' The path goes into the first editable
                                                                         ' (DropDown-style) combo box found anywhere among
                                                                         ' the dialog's nested controls. Then the first
                                                                         ' button labelled Open or Save is clicked, so one
                                                                         ' String answer serves open and save dialogs alike.
                                                                         ' If no such control exists, First throws and the
                                                                         ' failure is recorded.
                                                                         Controls(Open).OfType(Of ComboBox).First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = Answer
                                                                         Controls(Open).OfType(Of Button).First(Function(Accept) Accept.Text = "Open" OrElse Accept.Text = "Save").PerformClick()
                                                                     ElseIf TypeOf Answer Is DialogResult Then
                                                                         ' Setting DialogResult on a modal form closes it and
                                                                         ' makes ShowDialog return that value.
                                                                         Open.DialogResult = Answer
                                                                     Else
                                                                         ' Any other answer must be an Action(Of Form).
                                                                         ' Anything else fails this cast and is recorded like
                                                                         ' any other failure.
                                                                         CType(Answer, Action(Of Form))(Open)
                                                                     End If
                                                                 Catch ex As Exception
                                                                     ' Only the first failure is kept, so the exception
                                                                     ' rethrown is the earliest one.
                                                                     If Failure Is Nothing Then Failure = ex
                                                                     ' Closing the failing dialog lets the code that
                                                                     ' showed it carry on. Action can then return and the
                                                                     ' failure be rethrown instead of the run stalling on
                                                                     ' an open dialog.
                                                                     Open.Close()
                                                                 End Try
                                                             End Sub)
                                            ' At most one new dialog is handled per tick; another
                                            ' dialog that is waiting is picked up on a later tick.
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Ticker.Start()
        Try
            Action()
        Finally
            ' Disposing stops the timer even when Action throws, so no dialog shown afterwards is
            ' answered from leftover Answers.
            Ticker.Dispose()
        End Try
        ' ExceptionDispatchInfo rethrows the recorded exception with its original stack trace. A
        ' failing answer therefore fails the call even though Action itself returned normally.
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
        ' The list holds every dialog shown during Action, whether it was answered from Answers or
        ' by the default Cancel.
        Return Seen
    End Function

    Private Shared Function Controls(ByVal Parent As Control) As IEnumerable(Of Control)
        ' Depth-first: each child is followed at once by all its descendants, so First in
        ' Answering finds the earliest match in this order. Evaluation is lazy; the tree is walked
        ' only when the result is enumerated.
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(Child) {Child}.Concat(Controls(Child)))
    End Function

    ''' <summary>
    ''' Opens the configuration dialog of Program as the window's Config button does, runs Job in it
    ''' and closes it; Answers answer the dialogs that Job opens.
    ''' </summary>
    Private Shared Function Configure(ByVal Form As Launcher.main, ByVal Program As String, ByVal Job As Action(Of Launcher.ConfigurationMain), ByVal ParamArray Answers() As Object) As List(Of String)
        ' Job runs while the configuration dialog is shown. Closing the dialog afterwards ends
        ' ConfigSub's modal call, so Configure can return.
        Dim Open As Action(Of Form) = Sub(Dialog)
                                          Job(Dialog)
                                          Dialog.Close()
                                      End Sub
        ' Open becomes the first answer, so it goes to the configuration dialog itself and Answers
        ' go to the dialogs Job opens, in order. Skip(1) drops the configuration dialog's own
        ' text, so index 0 of the result is the first dialog Job opened. CObj makes the array one
        ' of Object, so Concat accepts the other answers.
        Return Answering(Sub() Form.ConfigSub(Program), {CObj(Open)}.Concat(Answers).ToArray).Skip(1).ToList
    End Function

    Private Shared Function Box(ByVal Dialog As Form, ByVal Name As String) As CheckBox
        ' Looks up only the direct children of Dialog by name. A check box inside a container is
        ' not found, and a missing name yields Nothing, so a later Checked access throws.
        Return CType(Dialog.Controls(Name), CheckBox)
    End Function

    ''' <summary>
    ''' The user's click on Target (a check box turns to its next state).
    ''' </summary>
    Private Shared Sub Click(ByVal Target As Control)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Answers a colour dialog with Colour, as the user's choice.
    ''' </summary>
    Private Shared Function Picking(ByVal Colour As Color) As Action(Of Form)
        Return Sub(Dialog)
                   ' The colour dialog's form holds its ColorDialog in a non-public instance field
                   ' named owner, and the colour is set on that component. If the field is
                   ' missing, GetField gives Nothing, the call throws and Answering records the
                   ' failure.
                   CType(Dialog.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dialog), ColorDialog).Color = Colour
                   Dialog.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>
    ''' Runs Job while a stand-in for the program runs (a copy of this exe that waits, started as
    ''' Name.exe).
    ''' </summary>
    Private Shared Sub Running(ByVal Name As String, ByVal Job As Action)
        ' Uses the same programs folder as Installed. The copy is named after Name, so the started
        ' process carries that name.
        Dim Copy As String = Path.Combine(Directory.CreateDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "programs")).FullName, Name & ".exe")
        File.Copy(GetType(Program).Assembly.Location, Copy, True)
        ' Started through mono with the path quoted, so a folder containing spaces still works.
        ' UseShellExecute False runs the mono executable directly.
        Using Stand As Process = Process.Start(New ProcessStartInfo("mono", """" & Copy & """") With {.UseShellExecute = False})
            Try
                Job()
            Finally
                ' Killed in Finally, so the process never outlives Job even when Job throws; Using
                ' then releases the Process object.
                Stand.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DialogOpensForEachProgramOfTheRing()
        InProgram("ConfigurationTests.EachProgram")
    End Sub

    Public Sub EachProgram()
        ' Five programs are registered. vFlash Card still gets a page below without being among
        ' them.
        Installed({{"Milestone Archiver", "2.0.0.0"}, {"Sight", "1.0.0.0"}, {"Unit Converter", "2.5.0.0"}, {"Wallpaper Switcher", "1.3.0.0"}, {"ClockED", "1.0.0.0"}},
                  Sub()
                      Dim Form As Launcher.main = Startup()
                      Dim Pages = {({"Launcher", "Launcher - Configuration Utility", "DemandCB", "InvertCycleCB"}), ({"Milestone Archiver", "Milestone Archiver - Configuration Utility", "MA_DefaultsBTN", "MA_SA_ListCB"}),
                                   ({"Sight", "Sight - Configuration Utility", "S_CapacityBTN", "S_ExtensionList"}), ({"Unit Converter", "Unit Converter v2.5 - Configuration Utility", "UC20_DefaultBTN", "UC25_ExportBTN"}),
                                   ({"vFlash Card", "vFlash Card - Configuration Utility", "vFC20_AutosaveCB", "vFC20_OpenInFullScreenCB"}), ({"Wallpaper Switcher", "WS 1.3 - Configuration Utility", "WS1300ClassicButton", "WS1300PromptsCheckBox"})}
                      For Each Page As String() In Pages
                          Configure(Form, Page(0), Sub(Dialog)
                                                       Assert.Equal(Page(1), Dialog.Text)
                                                       ' The Launcher's own page uses the main window's
                                                       ' icon; every other page only needs some icon.
                                                       If Page(0) = "Launcher" Then Assert.Same(Form.Icon, Dialog.Icon) Else Assert.NotNull(Dialog.Icon)
                                                       ' The non-short-circuit And evaluates all three
                                                       ' lookups. CustOptionsCmB is expected on every page,
                                                       ' not only the Launcher's.
                                                       Assert.True(Dialog.Controls.ContainsKey(Page(2)) And Dialog.Controls.ContainsKey(Page(3)) And Dialog.Controls.ContainsKey("CustOptionsCmB"))
                                                       ' Every dialog is moved to the same point, so a
                                                       ' later opening can check that the position carries
                                                       ' over.
                                                       Dialog.Location = New Point(120, 90)
                                                   End Sub)
                      Next
                      ' Sight was opened and moved above, so this reopening must find the moved
                      ' location.
                      Configure(Form, "Sight", Sub(Dialog) Assert.Equal(New Point(120, 90), Dialog.Location))
                      ' vFC opens the dialog of ClockED, whose Config button starts ClockED instead.
                      Answering(Sub() Launcher.main.Launch_Config("ClockED"), CType(Sub(Dialog As Form)
                                                                                       Assert.Equal("ClockED - Configuration Utility", Dialog.Text)
                                                                                       Click(Box(Dialog, "GroupCB"))
                                                                                       Dialog.Close()
                                                                                   End Sub, Action(Of Form)))
                      ' GetValue's default of 0 makes a value that was never written fail.
                      ' Clicking GroupCB once from unchecked must save 1.
                      Assert.Equal(1, Registry.GetValue(Settings & "ClockED\Config", "Group", 0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub CommonOptionsLandInTheRegistryAndShowAgain()
        InProgram("ConfigurationTests.CommonOptions")
    End Sub

    Public Sub CommonOptions()
        Dim Form As Launcher.main = Startup()
        ' Removing Demand shows what the dialog assumes when the value is missing: DemandCB starts
        ' checked. If the Config key is absent, OpenSubKey returns Nothing and this call throws.
        Registry.CurrentUser.OpenSubKey("Software\Pelronor\Launcher\Config", True).DeleteValue("Demand", False)
        ' CreateDirectory makes sure the desktop folder exists, so the shortcut can be written
        ' there and checked.
        Dim Shortcut As String = Path.Combine(Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)).FullName, "Launcher.lnk")
        Dim Names = {"TrayCB", "StartCB", "ShortcutCB", "DemandCB", "InvertCycleCB"}
        Configure(Form, "Launcher", Sub(Dialog)
                                        ' These are the initial states in Names order. Each is
                                        ' flipped by the clicks below, so the later checks expect
                                        ' the opposite.
                                        Assert.Equal({False, False, False, True, False}, Names.Select(Function(Name) Box(Dialog, Name).Checked))
                                        For Each Name As String In Names
                                            Click(Box(Dialog, Name))
                                        Next
                                    End Sub)
        ' TrayCB's state is saved as Minimize directly under the Launcher key, not under Config.
        Assert.Equal(1, Registry.GetValue(Settings & "Launcher", "Minimize", 0))
        Assert.Equal(Install.Folder & "Launcher.exe", Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "Launcher", Nothing))
        Dim Link As Byte() = File.ReadAllBytes(Shortcut)
        ' Reads the shortcut's bytes directly. The Int32 at offset 0 gives a position, the Int16
        ' at that position gives a count of UTF-16 characters, and the text starts two bytes
        ' later. If the first Int32 reads 100 and the Int16 at 100 reads 17, then 34 bytes from
        ' offset 102 are decoded, which is the length of "Pelronor Launcher".
        Assert.Equal("Pelronor Launcher", Text.Encoding.Unicode.GetString(Link, BitConverter.ToInt32(Link, 0) + 2, BitConverter.ToInt16(Link, BitConverter.ToInt32(Link, 0)) * 2))
        ' Each default is the opposite of the expected value, so a missing value fails: Demand
        ' must be written as 0 and InvertCycle as 1.
        Assert.Equal({0, 1}, {Registry.GetValue(Settings & "Launcher\Config", "Demand", 1), Registry.GetValue(Settings & "Launcher\Config", "InvertCycle", 0)})
        Configure(Form, "Launcher", Sub(Dialog)
                                        ' States are reloaded on reopening. Unchecking StartCB and
                                        ' ShortcutCB must undo what checking them did.
                                        Assert.Equal({True, True, True, False, True}, Names.Select(Function(Name) Box(Dialog, Name).Checked))
                                        Click(Box(Dialog, "StartCB"))
                                        Click(Box(Dialog, "ShortcutCB"))
                                    End Sub)
        ' The Run value must be gone entirely, not emptied, and the shortcut file must be deleted.
        Assert.Null(Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "Launcher", Nothing))
        Assert.False(File.Exists(Shortcut))
    End Sub

    <Fact>
    Public Sub ResetRemovesTheProgramsSettingsAndEndsTheLauncher()
        ' The two jobs run one after the other, so AfterReset sees whatever state the reset left.
        InProgram("ConfigurationTests.Reset")
        InProgram("ConfigurationTests.AfterReset")
    End Sub

    Public Sub Reset()
        ' Unsaved is called before the Buttons colour is written, so that colour is a setting the
        ' reset must remove.
        Unsaved()
        Registry.SetValue(Settings & "Launcher\Config", "Buttons", Color.Red.ToArgb)
        Run(Sub(Form)
                ' Cancel keeps the settings and the Launcher.
                Assert.Equal({"Reset all of Launcher's customisations?"}, Configure(Form, "Launcher", Sub(Dialog) Raise(Dialog.Controls("ResetBTN"), "OnMouseClick", Left), DialogResult.Cancel))
                Assert.NotNull(Registry.GetValue(Settings & "Launcher\Config", "Buttons", Nothing))
                ' Confirming with OK performs the reset. Per the test's name the Launcher then
                ' ends, and checking the settings is left to AfterReset in a separate job.
                Configure(Form, "Launcher", Sub(Dialog) Raise(Dialog.Controls("ResetBTN"), "OnMouseClick", Left), DialogResult.OK)
            End Sub)
    End Sub

    ''' <summary>
    ''' The next start, once the Launcher has ended: no settings, and its window shown.
    ''' </summary>
    Public Sub AfterReset()
        ' Buttons was written before the reset, so its absence shows that the reset removed it.
        Assert.Null(Registry.GetValue(Settings & "Launcher\Config", "Buttons", Nothing))
        Registry.SetValue(Settings & "Launcher\Config", "Demand", 0)
        Run(Sub(Form)
                ' Menu text and opacity are checked together: "Hide" followed by an Opacity of 1
                ' concatenates to "Hide1", the shown window the summary describes.
                Assert.Equal("Hide1", Form.Hide_Show_MenuItem.Text & Form.Opacity)
                Form.BypassClose = True
                Form.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub RestartNowEndsTheLauncherAndStartsANewOne()
        ' A report left by an earlier run would end the wait at once and be read, so it is deleted
        ' first.
        File.Delete(Restarted)
        ' The code asks for a restart only while a Launcher runs, which the job's process isn't named.
        Running("Launcher", Sub()
                                InProgram("ConfigurationTests.Restart")
                                ' Polls every 200 ms for up to 20 seconds. If no report arrives,
                                ' ReadAllText below throws and the test fails.
                                Dim Until As Date = Date.Now.AddSeconds(20)
                                Do Until File.Exists(Restarted) OrElse Date.Now > Until
                                    Threading.Thread.Sleep(200)
                                Loop
                            End Sub)
        ' The restarted job writes its three findings joined by ", ", one for each check in
        ' Restart's second branch.
        Assert.Equal("old ended, background saved, window shown", File.ReadAllText(Restarted))
    End Sub

    ''' <summary>
    ''' The test and the restarted Launcher resolve the same base directory, so they meet at this
    ''' file.
    ''' </summary>
    Private Shared ReadOnly Restarted As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "restarted")

    ''' <summary>
    ''' A change that asks for a restart, answered Restart now: the Launcher that Application.Restart
    ''' starts runs this job again (its process id in RESTARTED_FROM) and reports what it finds.
    ''' </summary>
    Public Sub Restart()
        ' Nothing on the first run. In the restarted process it holds the old process id,
        ' inherited from the environment set below.
        Dim Old As String = Environment.GetEnvironmentVariable("RESTARTED_FROM")
        If Old Is Nothing Then
            Unsaved()
            ' Set in this process's environment before Run, so any process started from it
            ' afterwards inherits the value.
            Environment.SetEnvironmentVariable("RESTARTED_FROM", Process.GetCurrentProcess.Id.ToString)
            Dim Picture As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "back.png")
            ' An 8 by 4 PNG is enough to serve as a background image.
            Using Back As New Bitmap(8, 4)
                Back.Save(Picture, Imaging.ImageFormat.Png)
            End Using
            ' Answers in order: Picture goes to the file dialog that Config Back opens, and OK
            ' answers the restart prompt that follows.
            Run(Sub(Form) Configure(Form, "Launcher", Sub(Dialog) CType(Dialog.Controls("CustOptionsCmB"), ComboBox).SelectedItem = "Config Back", Picture, DialogResult.OK))
        Else
            Run(Sub(Form)
                    ' On Linux a running process has a directory /proc/<id>, so if that directory
                    ' is absent the old Launcher has ended.
                    File.WriteAllText(Restarted, String.Join(", ", If(Directory.Exists("/proc/" & Old), "old runs", "old ended"),
                                                             If(Registry.GetValue(Settings & "Launcher\Config", "Config_Background", Nothing) Is Nothing, "no background", "background saved"),
                                                             If(Form.Hide_Show_MenuItem.Text & Form.Opacity = "Hide1", "window shown", "window hidden")))
                    Form.BypassClose = True
                    Form.Close()
                End Sub)
        End If
    End Sub

    <Fact>
    Public Sub CustomiseColoursIconAndBackgrounds()
        InProgram("ConfigurationTests.Customise")
    End Sub

    Public Sub Customise()
        Dim Form As Launcher.main = Startup()
        ' A restart already asked for: the changes that need one ask no more.
        Registry.SetValue(Settings & "Launcher", "/R", 1)
        Dim Picture As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "back.png")
        Using Back As New Bitmap(8, 4)
            Back.Save(Picture, Imaging.ImageFormat.Png)
        End Using
        ' Options are list items in the order they are picked. Values are the registry names they
        ' save under, at the same index: "Wall Active" saves as Wall_Active and "Horizontal Line"
        ' as HorLine.
        Dim Options = {"Buttons", "Config", "Main", "Wall Active", "Wall Fade", "Switch", "Switch Text", "Text", "Horizontal Line", "Description"}
        Dim Values = {"Buttons", "Config", "Main", "Wall_Active", "Wall_Fade", "Switch", "Switch_Text", "Text", "HorLine", "Description"}
        ' One distinct colour per option, with Colours(i) belonging to Options(i). Index 1 gives
        ' (255, 20, 0, 235) and index 10 gives (255, 200, 0, 55).
        Dim Colours = Enumerable.Range(1, Options.Length).Select(Function(Index) Color.FromArgb(Index * 20, 0, 255 - Index * 20)).ToArray
        Configure(Form, "Launcher", Sub(Dialog)
                                        Dim Choice As ComboBox = Dialog.Controls("CustOptionsCmB")
                                        Choice.SelectedItem = "Icon"
                                        ' Index 2 is the third icon; the name checked after the
                                        ' dialog closes is "Ico3".
                                        CType(Dialog.Controls("SelectIcoDUD"), DomainUpDown).SelectedIndex = 2
                                        ' After the icon is picked, the picture control must be
                                        ' removed and PackageBTN shown.
                                        Raise(Dialog.Controls("SelectIcoPIC"), "OnMouseUp", Left)
                                        Assert.False(Dialog.Controls.ContainsKey("SelectIcoPIC"))
                                        Assert.True(Dialog.Controls("PackageBTN").Visible)
                                        ' Each selection opens a dialog that takes the next
                                        ' answer. The ten colour options get Picking with their
                                        ' colour, and Config Back and Main Back each get the
                                        ' Picture path.
                                        For Each Option_ As String In Options.Concat({"Config Back", "Main Back"})
                                            Choice.SelectedItem = Option_
                                        Next
                                        ' Chosen colours apply in the open dialog: Buttons to
                                        ' PackageBTN, Config to the dialog's background, Text to
                                        ' TrayCB and Description to DescriptionLB.
                                        Assert.Equal({Colours(0), Colours(1), Colours(7), Colours(9)}.Select(Function(Colour) Colour.ToArgb), {Dialog.Controls("PackageBTN").BackColor, Dialog.BackColor, Dialog.Controls("TrayCB").ForeColor, Dialog.Controls("DescriptionLB").ForeColor}.Select(Function(Colour) Colour.ToArgb))
                                        ' Shift turns the list to resetting.
                                        Raise(Choice, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey))
                                        ' In reset mode, selecting Buttons restores it to
                                        ' Gainsboro, and the checks after the dialog show its
                                        ' value removed.
                                        Choice.SelectedItem = "Buttons"
                                        Assert.Equal(Color.Gainsboro.ToArgb, Dialog.Controls("PackageBTN").BackColor.ToArgb)
                                    End Sub, Colours.Select(Function(Colour) CObj(Picking(Colour))).Concat({Picture, Picture}).ToArray)
        Assert.Equal("Ico3", Registry.GetValue(Settings & "Launcher\Config", "!Icon", Nothing))
        Assert.Null(Registry.GetValue(Settings & "Launcher\Config", "Buttons", Nothing))
        ' The loop starts at 1 because Buttons, at index 0, was reset. Every other colour must be
        ' saved as its ARGB integer.
        For Index As Integer = 1 To Values.Length - 1
            Assert.Equal(Colours(Index).ToArgb, Registry.GetValue(Settings & "Launcher\Config", Values(Index), 0))
        Next
        For Each Value As String In {"Config_Background", "Main_Background"}
            ' Backgrounds are stored as image bytes. Decoding them back to an 8 by 4 image shows
            ' the picture itself was saved.
            Using Saved As Image = Image.FromStream(New MemoryStream(CType(Registry.GetValue(Settings & "Launcher\Config", Value, Nothing), Byte())))
                Assert.Equal(New Size(8, 4), Saved.Size)
            End Using
        Next
        Configure(Form, "Launcher", Sub(Dialog)
                                        ' Reopened, the dialog loads the saved state: Buttons back
                                        ' at Gainsboro, and Horizontal Line, Colours(8), as the
                                        ' pen's colour.
                                        Assert.Equal({Color.Gainsboro, Colours(1), Colours(7), Colours(9), Colours(8)}.Select(Function(Colour) Colour.ToArgb), {Dialog.Controls("PackageBTN").BackColor, Dialog.BackColor, Dialog.Controls("TrayCB").ForeColor, Dialog.Controls("DescriptionLB").ForeColor, CType(Dialog, Launcher.ConfigurationMain).HorLine_Pen.Color}.Select(Function(Colour) Colour.ToArgb))
                                        ' Reset mode offers Reset All, which clears every colour and background once confirmed.
                                        Raise(Dialog.Controls("CustOptionsCmB"), "OnKeyDown", New KeyEventArgs(Keys.ShiftKey))
                                        CType(Dialog.Controls("CustOptionsCmB"), ComboBox).SelectedItem = "Reset All"
                                    End Sub, DialogResult.OK)
        ' OK answers the Reset All confirmation. The intersection must be empty, so no colour,
        ' icon or background value is left.
        Assert.Empty(Registry.CurrentUser.OpenSubKey("Software\Pelronor\Launcher\Config").GetValueNames.Intersect(Values.Concat({"!Icon", "Config_Background", "Main_Background"})))
    End Sub

    <Fact>
    Public Sub PackageThemeSavesAndLocateThemeLoadsBothFormats()
        InProgram("ConfigurationTests.PackageAndLocate")
    End Sub

    Public Sub PackageAndLocate()
        Dim Form As Launcher.main = Startup()
        Dim Theme As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "grey.et"), Older As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "older.et")
        ' Deleting first ensures the file loaded below was written by this run.
        File.Delete(Theme)
        ' The packaged theme must carry this Gray as its Buttons value.
        Registry.SetValue(Settings & "Launcher\Config", "Buttons", Color.Gray.ToArgb)
        ' Typed details with the author left untouched are confirmed before they go.
        Dim Cancel As Action(Of Form) = Sub(Package)
                                            Package.Controls("ThemeTXT").Text = "Grey"
                                            Package.Controls("CommentTXT").Text = "Mine"
                                            CType(Package.Controls("CancelBTN"), Button).PerformClick()
                                        End Sub
        Dim Proceed As Action(Of Form) = Sub(Package)
                                             Package.Controls("ThemeTXT").Text = "Grey"
                                             Package.Controls("AuthorTXT").Text = "Me"
                                             CType(Package.Controls("OKBTN"), Button).PerformClick()
                                         End Sub
        ' Answers in order: Cancel answers the package dialog from the first click, OK answers the
        ' confirmation its cancel asks for, Proceed answers the package dialog from the second
        ' click, and Theme answers the save dialog. Index 1 of the result is that confirmation's
        ' text.
        Assert.Equal("Are you sure you want to cancel?", Configure(Form, "Launcher", Sub(Dialog)
                                                                                Raise(Dialog.Controls("PackageBTN"), "OnMouseClick", Left)
                                                                                Raise(Dialog.Controls("PackageBTN"), "OnMouseClick", Left)
                                                                            End Sub, Cancel, DialogResult.OK, Proceed, Theme)(1))
        ' The packaged file nests its values in a Pelronor_Theme_Table element under the root. The
        ' older format written below keeps them directly under Root.
        Dim Saved As XElement = XDocument.Load(Theme).Root.Element("Pelronor_Theme_Table")
        Assert.Equal({"Launcher", "Grey", "Me", CStr(Color.Gray.ToArgb)}, {Saved.Element("Application").Value, Saved.Element("Theme").Value, Saved.Element("Author").Value, Saved.Element("Buttons").Value})
        ' A theme without its optional comment installs too.
        Saved.Element("Comment").Remove()
        ' Saving through Saved.Document writes back the whole file without the removed element.
        Saved.Document.Save(Theme)
        File.WriteAllText(Older, "<Root><Application>Launcher</Application><Required>1.0.0.0</Required><Theme>Blue</Theme><Author>Me</Author><Comment>Older format</Comment>" &
                          "<Icon>Ico2</Icon><Buttons>-16776961</Buttons><Config>-1</Config><Text>-16777216</Text><HorLine>-1</HorLine><Description>-1</Description></Root>")
        ' As in the restart test, a prompt to restart is expected only while a process named
        ' Launcher runs.
        Running("Launcher", Sub()
                                ' Red is written first, so the check below shows the theme's Gray
                                ' replaced it.
                                Registry.SetValue(Settings & "Launcher\Config", "Buttons", Color.Red.ToArgb)
                                ' Each locate takes a file answer and then two prompts: Theme, OK,
                                ' Cancel for the first, and Older, OK, Cancel for the second. With
                                ' index 0 being the first file dialog, the prompts answered Cancel
                                ' sit at indexes 2 and 5.
                                Dim Seen = Configure(Form, "Launcher", Sub(Dialog)
                                                                           Raise(Dialog.Controls("LocateBTN"), "OnMouseClick", Left)
                                                                           Assert.Equal(Color.Gray.ToArgb, Registry.GetValue(Settings & "Launcher\Config", "Buttons", 0))
                                                                           Raise(Dialog.Controls("LocateBTN"), "OnMouseClick", Left)
                                                                       End Sub, Theme, DialogResult.OK, DialogResult.Cancel, Older, DialogResult.OK, DialogResult.Cancel)
                                Assert.StartsWith("Settings will be fully applied once Launcher has", Seen(2))
                                Assert.StartsWith("Launcher is required to be restarted", Seen(5))
                            End Sub)
        ' The restart request is recorded as /R under the Launcher key even though both prompts
        ' were cancelled.
        Assert.Equal(1, Registry.GetValue(Settings & "Launcher", "/R", 0))
        ' The older file was loaded last, so its icon and Buttons colour are the ones that remain.
        Assert.Equal({"Ico2", CStr(Color.Blue.ToArgb)}, {Registry.GetValue(Settings & "Launcher\Config", "!Icon", Nothing), CStr(Registry.GetValue(Settings & "Launcher\Config", "Buttons", 0))})
    End Sub

    <Fact>
    Public Sub MilestoneArchiverSlotsAndDefaults()
        InProgram("ConfigurationTests.MilestoneArchiver")
    End Sub

    Public Sub MilestoneArchiver()
        Installed({{"Milestone Archiver", "2.0.0.0"}},
                  Sub()
                      Dim Form As Launcher.main = Startup()
                      ' Each slot is a subkey whose default value marks it occupied; the archive
                      ' list must show both.
                      For Each Slot As String In {"Slot : 00", "Slot : 01"}
                          Registry.SetValue(Settings & "Milestone Archiver\" & Slot, "", "[Occupied]")
                      Next
                      Dim Names = {"MA_DoubleClickCB", "MA_SuspendCB", "MA_NotifyCB", "MA_SA_ShutdownCB"}
                      ' Check runs once with Again False to change every option, then once with
                      ' True to see the saved states come back. On the first pass all boxes start
                      ' unchecked and slot 01 is unchecked.
                      Dim Check As Action(Of Form, Boolean) = Sub(Dialog, Again)
                                                                  Assert.True(Names.All(Function(Name) Box(Dialog, Name).Checked = Again))
                                                                  Raise(Dialog.Controls("MA_SArchiveBTN"), "OnMouseClick", Left)
                                                                  Dim Slots As CheckedListBox = Dialog.Controls("MA_SA_ListCB")
                                                                  Assert.Equal({"Slot : 00", "Slot : 01"}, Slots.Items.Cast(Of String))
                                                                  Assert.Equal({False, Again}, {Slots.GetItemChecked(0), Slots.GetItemChecked(1)})
                                                                  ' Checking slot 01 is what saves "Slot : 01" as
                                                                  ' SLC_Arch; on the second pass it is already
                                                                  ' checked.
                                                                  Slots.SetItemChecked(1, True)
                                                                  For Each Name As String In Names
                                                                      If Not Again Then Click(Box(Dialog, Name))
                                                                  Next
                                                                  ' A second press of the same button must hide the
                                                                  ' slot list again.
                                                                  Raise(Dialog.Controls("MA_SArchiveBTN"), "OnMouseClick", Left)
                                                                  Assert.False(Slots.Visible)
                                                                  Raise(Dialog.Controls("MA_DefaultsBTN"), "OnMouseClick", Left)
                                                                  Dim Defaults As ComboBox = Dialog.Controls("MA_DefaultsCOM"), Choice As DomainUpDown = Dialog.Controls("MA_DefaultsDUD")
                                                                  ' Selecting index 0 and then 1 guarantees a change
                                                                  ' of index, so the second default is loaded into
                                                                  ' Choice even if index 1 was already selected.
                                                                  Defaults.SelectedIndex = 0
                                                                  Defaults.SelectedIndex = 1
                                                                  ' With nothing saved, the second default shows index
                                                                  ' 2. After the first pass saves 4, it shows 4.
                                                                  Assert.Equal(If(Again, 4, 2), Choice.SelectedIndex)
                                                                  Choice.SelectedIndex = 4
                                                              End Sub
                      Configure(Form, "Milestone Archiver", Sub(Dialog) Check(Dialog, False))
                      ' The default of -1 makes any value that was never written fail; D_CM must
                      ' be written as 0.
                      Assert.Equal({1, 1, 1, 4, 0}, {"BrowseDC", "NotifyTray", "SLC_Shutdown", "D_CL", "D_CM"}.Select(Function(Value) CInt(Registry.GetValue(Settings & "Milestone Archiver\Config", Value, -1))))
                      ' These two values sit under the program's own key, not Config, and are
                      ' compared as strings.
                      Assert.Equal({"1", "Slot : 01"}, {"Suspend Auto-Archive", "SLC_Arch"}.Select(Function(Value) CStr(Registry.GetValue(Settings & "Milestone Archiver", Value, Nothing))))
                      Configure(Form, "Milestone Archiver", Sub(Dialog) Check(Dialog, True))
                  End Sub)
    End Sub

    <Fact>
    Public Sub SightOptions()
        InProgram("ConfigurationTests.Sight")
    End Sub

    Public Sub Sight()
        Installed({{"Sight", "1.0.0.0"}},
                  Sub()
                      Dim Form As Launcher.main = Startup()
                      Configure(Form, "Sight", Sub(Dialog)
                                                   ' The NumericUpDown is visible only while the
                                                   ' decimal option is open; pressing the capacity
                                                   ' button hides it.
                                                   Raise(Dialog.Controls("S_DecimalBTN"), "OnMouseClick", Left)
                                                   Dim Places As NumericUpDown = Dialog.Controls("S_DecimalNUD")
                                                   Assert.True(Places.Visible)
                                                   Places.Value = 4
                                                   Raise(Dialog.Controls("S_CapacityBTN"), "OnMouseClick", Left)
                                                   Assert.False(Places.Visible)
                                                   CType(Dialog.Controls("S_CapacityDUD"), DomainUpDown).SelectedIndex = 3
                                                   Raise(Dialog.Controls("S_ExtensionLB"), "OnMouseClick", Left)
                                                   Dim Types As CheckedListBox = Dialog.Controls("S_ExtensionList")
                                                   ' Items are found by their text, so the list must
                                                   ' contain "JPG" and "PNG".
                                                   Types.SetItemChecked(Types.Items.IndexOf("JPG"), True)
                                                   Types.SetItemChecked(Types.Items.IndexOf("PNG"), True)
                                                   Click(Box(Dialog, "S_ThousandSepCB"))
                                                   Click(Box(Dialog, "S_CrawledSortCB"))
                                               End Sub)
                      ' Saved under the program's own key: decimal places as "4", the capacity
                      ' index as "3", the checked types lowercased and joined by "|", and each
                      ' clicked box as "1".
                      Assert.Equal({"4", "3", "jpg|png", "1", "1"}, {"DP", "CP", "FT", "DS", "CF"}.Select(Function(Value) CStr(Registry.GetValue(Settings & "Sight", Value, Nothing))))
                      Configure(Form, "Sight", Sub(Dialog)
                                                   Assert.Equal(4D, CType(Dialog.Controls("S_DecimalNUD"), NumericUpDown).Value)
                                                   ' The saved capacity index 3 shows as "GB" when the
                                                   ' dialog is reopened.
                                                   Assert.Equal("GB", Dialog.Controls("S_CapacityDUD").Text)
                                                   Assert.Equal({"JPG", "PNG"}, CType(Dialog.Controls("S_ExtensionList"), CheckedListBox).CheckedItems.Cast(Of String))
                                                   Assert.True(Box(Dialog, "S_ThousandSepCB").Checked And Box(Dialog, "S_CrawledSortCB").Checked)
                                               End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub UnitConverterDefaultsAndExport()
        InProgram("ConfigurationTests.UnitConverter")
    End Sub

    Public Sub UnitConverter()
        ' The buttons show their menus in a loop of their own (ContextMenu.Show): the menus' items are
        ' clicked here, as in the other tests of menus.
        Installed({{"Unit Converter", "2.5.0.0"}},
                  Sub()
                      Dim Form As Launcher.main = Startup()
                      ' Every Quick_Convert value is written, the two Int_UnitSTR names with
                      ' "Metre" and the rest with "Foot", which yields the single quick conversion
                      ' listed as "Metre to Foot".
                      For Each Value As String In {"Int_UnitSTR_1", "Con_UnitSTR_1", "Int_1", "Con_1", "A_1", "B_1", "C_1", "D_1"}
                          Registry.SetValue(Settings & "Unit Converter\Quick_Convert", Value, If(Value.StartsWith("Int_U"), "Metre", "Foot"))
                      Next
                      Configure(Form, "Unit Converter", Sub(Dialog)
                                                            Dim Page = CType(Dialog, Launcher.ConfigurationMain)
                                                            Raise(Dialog.Controls("UC20_IncrementBTN"), "OnMouseClick", Left)
                                                            ' One NumericUpDown serves both the increment and
                                                            ' the decimal option. The value set after each
                                                            ' button press belongs to that option: 2.5 as the
                                                            ' increment, 5 as decimal places.
                                                            Dim Value As NumericUpDown = Dialog.Controls("UC20_DefaultNUD")
                                                            Value.Value = 2.5D
                                                            Raise(Dialog.Controls("UC20_DecimalBTN"), "OnMouseClick", Left)
                                                            Value.Value = 5
                                                            ' The menu item is clicked directly because the
                                                            ' button's menu runs its own loop. The Mass view
                                                            ' hides the number box and shows mass units.
                                                            Page.UC20_MassMI.PerformClick()
                                                            Assert.False(Value.Visible)
                                                            Assert.Equal({"Gram (g)", "Ounce (oz)"}, {Dialog.Controls("UC20_IntDUD").Text, Dialog.Controls("UC20_ConDUD").Text})
                                                            CType(Dialog.Controls("UC20_IntDUD"), DomainUpDown).SelectedItem = "Kilogram (kg)"
                                                            Click(Box(Dialog, "UC20_ThousandSepCB"))
                                                            Page.UC25_QCSMI.PerformClick()
                                                            Assert.Equal({"Metre to Foot"}, CType(Dialog.Controls("UC25_Option_ListCB"), CheckedListBox).Items.Cast(Of String))
                                                            Assert.True(Dialog.Controls("UC25_ExExportBTN").Visible)
                                                        End Sub)
                      ' The increment and decimal places are saved as "2.5" and "5", and the
                      ' chosen unit by its short form "kg" under Mass_Int.
                      Assert.Equal({"2.5", "5", "kg", "1"}, {"IN", "DP", "Mass_Int", "DS"}.Select(Function(Name) CStr(Registry.GetValue(Settings & "Unit Converter", Name, Nothing))))
                      Configure(Form, "Unit Converter", Sub(Dialog)
                                                            ' Reopening the Mass view must start at the saved
                                                            ' unit.
                                                            CType(Dialog, Launcher.ConfigurationMain).UC20_MassMI.PerformClick()
                                                            Assert.Equal("Kilogram (kg)", Dialog.Controls("UC20_IntDUD").Text)
                                                        End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub VFlashCardOptionsAreTheKeysItReads()
        InProgram("ConfigurationTests.VFlashCard")
    End Sub

    Public Sub VFlashCard()
        Dim Form As Launcher.main = Startup()
        ' Names and the value names below are paired by index. One click each flips every box from
        ' its default.
        Dim Names = {"vFC20_Def_ShufCB", "vFC20_Pro_ClosCB", "vFC20_AutosaveCB", "vFC20_FullStatReportCB", "vFC20_HighlightFollowsCB", "vFC20_OpenInFullScreenCB"}
        ' vFC's defaults when a value is missing.
        Dim Defaults = {True, True, True, False, True, False}
        Configure(Form, "vFlash Card", Sub(Dialog)
                                           Assert.Equal(Defaults, Names.Select(Function(Name) Box(Dialog, Name).Checked))
                                           For Each Name As String In Names
                                               Click(Box(Dialog, Name))
                                           Next
                                       End Sub)
        ' After one click each, every value reads 0 where the default was True and 1 where it was
        ' False, for example Def_Shuf 0 and TS_FSRe 1.
        Assert.Equal(Defaults.Select(Function(Was) If(Was, 0, 1)), {"Def_Shuf", "Pro_Clos", "Autosave", "TS_FSRe", "QaHighlightFollow", "TsOpenInFullscreen"}.Select(Function(Value) CInt(Registry.GetValue(Settings & "vFlash Card\Config", Value, -1))))
        ' Reopened, each box must show the opposite of its default, read back from the values just
        ' saved.
        Configure(Form, "vFlash Card", Sub(Dialog) Assert.Equal(Defaults.Select(Function(Was) Not Was), Names.Select(Function(Name) Box(Dialog, Name).Checked)))
    End Sub

    <Fact>
    Public Sub WallpaperSwitcherDurationsAndMenus()
        ' Versions 1.2 and 1.3 run as separate jobs, each registering only its own version.
        InProgram("ConfigurationTests.WallpaperSwitcher12")
        InProgram("ConfigurationTests.WallpaperSwitcher13")
    End Sub

    ''' <summary>
    ''' Both Wallpaper Switcher jobs read their values from this one key.
    ''' </summary>
    Private Const Switcher As String = Settings & "Wallpaper Switcher\Config"

    Public Sub WallpaperSwitcher12()
        Installed({{"Wallpaper Switcher", "1.2.0.0"}},
                  Sub()
                      Dim Form As Launcher.main = Startup()
                      Configure(Form, "Wallpaper Switcher", Sub(Dialog)
                                                                Dim Page = CType(Dialog, Launcher.ConfigurationMain)
                                                                Assert.Equal("WS 1.2 - Configuration Utility", Dialog.Text)
                                                                ' The duration box starts at 3. Clicking the mode
                                                                ' label switches it to the Wallpaper duration, so 7
                                                                ' and 5 land in different values.
                                                                Raise(Dialog.Controls("DurationBTN"), "OnMouseUp", Left)
                                                                Dim Seconds As NumericUpDown = Dialog.Controls("WS_DurationNUD")
                                                                Assert.Equal(3D, Seconds.Value)
                                                                Seconds.Value = 7
                                                                Raise(Dialog.Controls("WS_Duration_ModeLB"), "OnMouseClick", Left)
                                                                Assert.Equal("Wallpaper", Dialog.Controls("WS_Duration_ModeLB").Text)
                                                                Seconds.Value = 5
                                                                ' The second press removes the box from the dialog
                                                                ' rather than only hiding it.
                                                                Raise(Dialog.Controls("DurationBTN"), "OnMouseUp", Left)
                                                                Assert.False(Dialog.Controls.ContainsKey("WS_DurationNUD"))
                                                                ' Popup is raised by hand so the menu sets its check
                                                                ' marks without being shown. Item 3 starts checked,
                                                                ' and clicking item 2 must set the mode to 1.
                                                                Raise(Page.WS12DurationContextMenu, "OnPopup", EventArgs.Empty)
                                                                Assert.Equal({False, True}, {Page.WS12DurationContextMenu.MenuItems(2).Checked, Page.WS12DurationContextMenu.MenuItems(3).Checked})
                                                                Page.WS12DurationContextMenu.MenuItems(2).PerformClick()
                                                                Assert.Equal(1, Page.WS12DurationModeInteger)
                                                                Click(Box(Dialog, "WS_RetroCB"))
                                                            End Sub)
                      ' QSM_Duration keeps 7, Wall_Duration keeps 5, and Retro reads 1 from the
                      ' clicked box.
                      Assert.Equal({7, 5, 1}, {"QSM_Duration", "Wall_Duration", "Retro"}.Select(Function(Value) CInt(Registry.GetValue(Switcher, Value, 0))))
                  End Sub)
    End Sub

    Public Sub WallpaperSwitcher13()
        Installed({{"Wallpaper Switcher", "1.3.0.0"}},
                  Sub()
                      Dim Form As Launcher.main = Startup()
                      Configure(Form, "Wallpaper Switcher", Sub(Dialog)
                                                                Dim Page = CType(Dialog, Launcher.ConfigurationMain)
                                                                ' Popup is raised by hand, as for the 1.2 menu;
                                                                ' Retro must start unchecked.
                                                                Raise(Page.WS1300ClassicMenu, "OnPopup", EventArgs.Empty)
                                                                Assert.False(Page.WS1300ClassicRetroMI.Checked)
                                                                Page.WS1300ClassicRetroMI.PerformClick()
                                                                ' Turning Retro on changes the title from "WS 1.3 -
                                                                ' Configuration Utility" to the full program name.
                                                                Assert.Equal("Wallpaper Switcher - Configuration Utility", Dialog.Text)
                                                                Raise(Page.WS1300PreviewMenu, "OnPopup", EventArgs.Empty)
                                                                ' Favourites and Style start checked; Solid and
                                                                ' Startup start unchecked.
                                                                Assert.Equal({True, True, False, False}, {Page.WS1300PreviewFavMI.Checked, Page.WS1300PreviewStyleMI.Checked, Page.WS1300PreviewSolidMI.Checked, Page.WS1300PreviewStartupMI.Checked})
                                                                Page.WS1300PreviewSolidMI.PerformClick()
                                                                Click(Box(Dialog, "WS1300PromptsCheckBox"))
                                                            End Sub)
                      ' FavSwitch must read 1 without a click, matching its checked item.
                      ' SolidSwitch and WallpaperPrompts come from the clicks, and Retro from the
                      ' menu item above.
                      Assert.Equal({1, 1, 1, 1}, {"Retro", "SolidSwitch", "FavSwitch", "WallpaperPrompts"}.Select(Function(Value) CInt(Registry.GetValue(Switcher, Value, 0))))
                  End Sub)
    End Sub
End Class
