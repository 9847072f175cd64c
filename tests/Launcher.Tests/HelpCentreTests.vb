Imports Launcher.Tests.Program

''' <summary>
''' The Help Centre (helpcentre) as the Launcher opens it, on the help files that the build makes from
''' 002_Launcher/help.
''' </summary>
Public Class HelpCentreTests
    ''' <summary>
    ''' The text of Section (Abo, Ver, Tro, Ack, Tut_TXT_1000...) in the help source Name.
    ''' </summary>
    Private Shared Function Source(ByVal Name As String, ByVal Section As String) As String
        ' The help sources are read from the repository's 002_Launcher/help folder beside the
        ' install, not from the built help files. Single throws when the section element is
        ' missing or repeated, so a bad section name fails the test instead of comparing against
        ' empty text.
        Return Xml.Linq.XDocument.Load(Path.Combine(Install.Folder, "../002_Launcher/help/" & Name & ".xml")).Descendants(Section).Single.Value
    End Function

    Private Shared Function Field(ByVal Help As Object, ByVal Name As String) As Object
        ' Reads a non-public instance field of helpcentre by reflection. If the field is renamed,
        ' GetField returns Nothing and the GetValue call throws.
        Return GetType(Launcher.helpcentre).GetField(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Help)
    End Function

    ''' <summary>
    ''' The text section on show, or the tutorial page's text.
    ''' </summary>
    Private Shared Function Shown(ByVal Help As Form) As String
        ' A tutorial page is recognised by a top-level control named TutorialLB_Description. When
        ' that control exists, its text is returned and the section label is never read.
        If Help.Controls.ContainsKey("TutorialLB_Description") Then Return Help.Controls("TutorialLB_Description").Text
        Dim Text As Label = Field(Help, "HC_Text")
        ' A section label whose page panel is hidden reads as Nothing, so a section that isn't on
        ' show can't pass an assertion with stale text.
        Return If(Text.Parent.Visible, Text.Text, Nothing)
    End Function

    <Fact>
    Public Sub HelpMenuOpensEachSectionOfTheLaunchersHelp()
        ' The test body is named by a "Class.Method" string, so renaming Sections must be matched
        ' here.
        InProgram("HelpCentreTests.Sections")
    End Sub

    Public Sub Sections()
        ' TutorialSeen records the Launcher's tutorial as seen, so help opens on its sections
        ' rather than on the tutorial.
        Dim Form As Launcher.main = MainWindowTests.TutorialSeen()
        Dim Read As New List(Of String)
        For Each Item As ToolStripItem In {Form.Help_Centre_About, Form.Help_Centre_VersionLog, Form.Help_Centre_Troubleshooting, Form.Help_Centre_Acknowledgments}
            ' Each item must open exactly one window, titled as the Launcher's Help Centre. The
            ' callback records the section on show before the window is cancelled, so Read gains
            ' About, Version Log, Troubleshooting and Acknowledgments in that order.
            Assert.Equal({"Launcher - Help Centre"}, Dialogs.Answering(DialogResult.Cancel, Sub() Item.PerformClick(), Sub(Help) Read.Add(Shown(Help))))
        Next
        ' The tabs switch the sections.
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Help_Centre_Acknowledgments.PerformClick(),
                          Sub(Help)
                              ' The Acknowledgments wrap at the page's width, and the label is as high as the wrapped text.
                              Dim Text As Label = Field(Help, "HC_Text")
                              ' 282 is the page width the text must wrap at. The same text is
                              ' measured with WordBreak at that width, so a label left at
                              ' single-line height fails, and its actual size becomes the failure
                              ' message.
                              Assert.True(Text.Width = 282 AndAlso Text.Height >= TextRenderer.MeasureText(Text.Text, Text.Font, New Size(282, 0), TextFormatFlags.WordBreak).Height, Text.Size.ToString)
                              ' The About tab is clicked inside the still-open window. This adds
                              ' the fifth entry, which must be About again.
                              Raise(CType(Help, Launcher.helpcentre).AboutLB, "OnMouseUp", Left)
                              Read.Add(Shown(Help))
                          End Sub)
        ' The expected order mirrors Read: the four menu items, then the About tab.
        Assert.Equal({Source("la_1201", "Abo"), Source("la_1201", "Ver"), Source("la_1201", "Tro"), Source("la_1201", "Ack"), Source("la_1201", "Abo")}, Read)
    End Sub

    <Fact>
    Public Sub EachEntryOpensTheHelpOfItsProgram()
        InProgram("HelpCentreTests.Entries")
    End Sub

    Public Sub Entries()
        Dim Form As Launcher.main = MainWindowTests.TutorialSeen()
        Dim Opened As New List(Of String)
        ' There are three ways in: F1 on the form, the help button and the tray menu item. Each
        ' must show one Launcher Help Centre window.
        For Each Entry As Action In {Sub() Raise(Form, "OnKeyDown", New KeyEventArgs(Keys.F1)), Sub() Form.HelpBTN.PerformButtonClick(), Sub() Form.Launcher_HelpCentre_MenuItem.PerformClick()}
            Opened.AddRange(Dialogs.Answering(DialogResult.Cancel, Entry))
        Next
        Assert.Equal({"Launcher - Help Centre", "Launcher - Help Centre", "Launcher - Help Centre"}, Opened)
        ' vFlash Card, on its first run, opens on its tutorial.
        For Turn As Integer = 1 To 4
            ' Four clicks on the bottom label turn the ring to vFlash Card, whose help is expected
            ' next.
            Raise(Form.BottomLB, "OnMouseUp", Left)
        Next
        Dim Page As String = Nothing
        Assert.Equal({"vFlash Card - Help Centre"}, Dialogs.Answering(DialogResult.Cancel, Sub() Form.HelpBTN.PerformButtonClick(), Sub(Help) Page = Shown(Help)))
        ' On vFlash Card's first run, its help opens on the first tutorial page of vfc_2000.
        Assert.Equal(Source("vfc_2000", "Tut_TXT_1000"), Page)
        ' While ClockED runs (a copy of this exe stands for it), the tray menu has its submenu. It has
        ' no help file here: the ring turns to it and its file is asked for.
        Dim ClockED As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClockED.exe")
        ' The overwrite flag lets a rerun replace a copy left by an earlier run.
        File.Copy(GetType(Program).Assembly.Location, ClockED, True)
        Using Running As Process = Process.Start(New ProcessStartInfo("mono", """" & ClockED & """") With {.UseShellExecute = False})
            Try
                ' With an empty Before, any process running that path counts. Its result isn't
                ' checked, so a slow start only spends the 20 s wait.
                DemandTests.Started(ClockED, {})
                ' The tray menu is built on this right-button press, and the ClockED submenu
                ' appears only while a ClockED process is found.
                Raise(Form.LaunchPadIcon, "OnMouseDown", Right)
                ' Cancelling the download question still leaves the ring turned to ClockED, as the
                ' next line checks.
                Assert.Equal({"The help file cannot be found. Do you wish to download it?"}, Dialogs.Answering(DialogResult.Cancel, Sub() Form.ClockED_HelpCentreMI.PerformClick()))
                Assert.Equal("ClockED", Form.MiddleLB.Text)
            Finally
                ' The kill is in Finally so the copy doesn't outlive a failed assertion; Using
                ' then disposes only the handle.
                Running.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LaunchHCOpensTheCallingProgramsHelp()
        InProgram("HelpCentreTests.LaunchHC")
    End Sub

    Public Sub LaunchHC()
        Dim Form As Launcher.main = Startup()
        Dim Read As String() = Nothing
        ' As vFlash Card calls it (by name, through reflection).
        Dialogs.Answering(DialogResult.Cancel, Sub() GetType(Launcher.main).InvokeMember("Launch_HC", Reflection.BindingFlags.InvokeMethod, Nothing, Nothing, {"vFlash Card"}), Sub(Help) Read = {Help.Text, Shown(Help)})
        ' Launch_HC is invoked as a shared member, with Nothing as its target. The program name
        ' alone picks the window title and the About section of vfc_2000.
        Assert.Equal({"vFlash Card - Help Centre", Source("vfc_2000", "Abo")}, Read)
        ' Once Launch_HC has run, the Launcher's own form is disposed.
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub TutorialStepsThroughItsPagesInTheWidenedWindow()
        InProgram("HelpCentreTests.Tutorial")
    End Sub

    Public Sub Tutorial()
        Dim Form As Launcher.main = Startup()
        Dim Read As New List(Of Object)
        ' On the program's first run, F1 opens the tutorial.
        Dialogs.Answering(DialogResult.Cancel, Sub() Raise(Form, "OnKeyDown", New KeyEventArgs(Keys.F1)),
                          Sub(Help)
                              ' The implicit conversion from Form relies on late binding; it
                              ' throws if the window isn't a helpcentre.
                              Dim Centre As Launcher.helpcentre = Help
                              Read.AddRange({Help.ClientSize, Shown(Help), CType(Help.Controls("TutorialLB_Image"), PictureBox).Image IsNot Nothing})
                              ' The five presses trace pages 0→1→0→1→2→0. A press past the third
                              ' page wraps back to the first.
                              For Each Button As Control In {Centre.Down_Right_BTN, Centre.Up_Left_BTN, Centre.Down_Right_BTN, Centre.Down_Right_BTN, Centre.Down_Right_BTN}
                                  Raise(Button, "OnMouseUp", Left)
                                  Read.Add(Shown(Help))
                              Next
                              ' Another tab shrinks the window back to the size it opened with.
                              Raise(Centre.AboutLB, "OnMouseUp", Left)
                              ' HC_ClientSize holds the size the window opened with. Leaving the
                              ' tutorial must restore that size, a width of 302, and show the
                              ' About section.
                              Read.AddRange({Help.ClientSize = CType(Field(Help, "HC_ClientSize"), Size), Help.ClientSize.Width, Shown(Help)})
                          End Sub)
        Dim Pages As String() = {Source("la_1201", "Tut_TXT_1000"), Source("la_1201", "Tut_TXT_1001"), Source("la_1201", "Tut_TXT_1002")}
        ' The expected order is: the widened 647×441 size, page 0 with its image, the five pages
        ' traced above, then the restore check, the width and About.
        Assert.Equal(New Object() {New Size(647, 441), Pages(0), True, Pages(1), Pages(0), Pages(1), Pages(2), Pages(0), True, 302, Source("la_1201", "Abo")}, Read.ToArray)
        ' The default of 0 makes a missing First Run value fail, just as a 0 would.
        Assert.Equal(1, Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher", "First Run", 0))
    End Sub

    <Fact>
    Public Sub ScrollButtonsScrollTheText()
        InProgram("HelpCentreTests.Scroll")
    End Sub

    Public Sub Scroll()
        Dim Form As Launcher.main = MainWindowTests.TutorialSeen()
        Dim Tops As New List(Of Integer)
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Help_Centre_Troubleshooting.PerformClick(),
                          Sub(Help)
                              Dim Centre As Launcher.helpcentre = Help
                              Dim Text As Label = Field(Help, "HC_Text")
                              ' Tops(0) is the label's starting top. Tops(1) is how far the label
                              ' is taller than its panel; only a positive overflow leaves room to
                              ' scroll.
                              Tops.AddRange({Text.Top, Text.Height - Text.Parent.Height})
                              For Each Button As Control In {Centre.Down_Right_BTN, Centre.Down_Right_BTN, Centre.Up_Left_BTN}
                                  ' Each press is raised as the full hover, down and up sequence
                                  ' that a pointer makes.
                                  Raise(Button, "OnMouseHover", EventArgs.Empty)
                                  Raise(Button, "OnMouseDown", Left)
                                  Raise(Button, "OnMouseUp", Left)
                                  Tops.Add(Text.Top)
                              Next
                          End Sub)
        Assert.Equal(0, Tops(0))
        Assert.True(Tops(1) > 0, "the text is longer than its page")
        ' Each press moves the text 10 pixels: down twice to -20, then up once back to -10.
        Assert.Equal({-10, -20, -10}, Tops.Skip(2))
    End Sub

    <Fact>
    Public Sub ClosingTheHelpBringsTheLauncherBack()
        InProgram("HelpCentreTests.Closing")
    End Sub

    Public Sub Closing()
        Dim Form As Launcher.main = MainWindowTests.TutorialSeen()
        Dim During As String = Nothing
        ' "Show0" means the Launcher is hidden and fully transparent while the Help Centre is
        ' open.
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Help_Centre_About.PerformClick(), Sub(Help) During = Form.Hide_Show_MenuItem.Text & Form.Opacity)
        ' After the window is cancelled, "Hide1" means the Launcher is shown and opaque again.
        Assert.Equal({"Show0", "Hide1"}, {During, Form.Hide_Show_MenuItem.Text & Form.Opacity})
    End Sub

    <Fact>
    Public Sub MissingHelpFileIsDownloadedThenShown()
        ' The help file is moved from the install to the stand-in web site.
        Dim Site As String = Path.Combine(Path.GetTempPath, "help-site-" & Process.GetCurrentProcess.Id)
        ' The download path is resolved through the proxy as updates.example/ehf/la_1201.ehf under
        ' the served folder.
        Dim Served As String = Path.Combine(Site, "updates.example", "ehf", "la_1201.ehf")
        Directory.CreateDirectory(Path.GetDirectoryName(Served))
        ' Moving, rather than copying, makes the Launcher find its help file missing.
        File.Move(Installed, Served)
        Try
            DemandTests.Serving(Site, "HelpCentreTests.Download")
            ' The downloaded file must match the served one byte for byte as text.
            Assert.Equal(File.ReadAllText(Served), File.ReadAllText(Installed))
            ' A fresh run reads the downloaded file, because Download ends with the Launcher
            ' closed.
            InProgram("HelpCentreTests.About")
        Finally
            ' The file is restored only when the download didn't put it back, so later tests still
            ' find it installed.
            If Not File.Exists(Installed) Then File.Copy(Served, Installed)
            Directory.Delete(Site, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shared initialisers run before first use, so this field is set even though it is declared
    ''' after the test that uses it.
    ''' </summary>
    Private Shared ReadOnly Installed As String = Path.Combine(Install.Folder, "EHF", "la_1201.ehf")

    Public Sub Download()
        Dim Form As Launcher.main = MainWindowTests.TutorialSeen()
        ' Launcher processes already running are recorded so that only the restarted one is found.
        Dim Before As Process() = DemandTests.Running(Install.Folder & "Launcher.exe")
        ' EFH fetches the file while the Launcher closes, then starts the Launcher again.
        Assert.Equal({"The help file cannot be found. Do you wish to download it?"}, Dialogs.Answering(DialogResult.OK, Sub() Form.Help_Centre_About.PerformClick()))
        Assert.True(Form.IsDisposed)
        ' Started waits up to 20 s, and Assert.Single requires exactly one new Launcher, which is
        ' then killed.
        Dim Again As Process() = DemandTests.Started(Install.Folder & "Launcher.exe", Before)
        Assert.Single(Again)
        Again(0).Kill()
    End Sub

    ''' <summary>
    ''' The next start's Help Centre.
    ''' </summary>
    Public Sub About()
        Dim Read As String = Nothing
        ' A second start must show the downloaded file's About section with no download question.
        Dialogs.Answering(DialogResult.Cancel, Sub() MainWindowTests.TutorialSeen().Help_Centre_About.PerformClick(), Sub(Help) Read = Shown(Help))
        Assert.Equal(Source("la_1201", "Abo"), Read)
    End Sub
End Class
