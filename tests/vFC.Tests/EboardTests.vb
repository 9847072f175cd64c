Imports System.Reflection

Public Class EboardTests
    ''' <summary>
    ''' Starts vFC with no settings and with closing unasked (Pro_Clos 0). It writes a one-question
    ''' profile and names it for AutoLoad before Show, so the shown window loads it; any dialog
    ''' opened by the show is cancelled.
    ''' </summary>
    Private Shared Function Started() As vFC.main
        ClearSettings()
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Pro_Clos", 0)
        Dim Form As vFC.main = Startup()
        MakeProfile(Form, "Profile_1.epf", "Capital of France?", "Paris")
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings, "AutoLoad", "Profile_1.epf")
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
        Return Form
    End Function

    ''' <summary>
    ''' Finds a context-menu entry by its trimmed text; Single throws when none or more than one
    ''' matches, so a renamed entry fails right here.
    ''' </summary>
    Private Shared Function Item(ByVal Form As vFC.main, ByVal Text As String) As MenuItem
        Return Form.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(Entry) Entry.Text.Trim = Text)
    End Function

    ''' <summary>
    ''' The Launchers that this process started (Linux's /proc: parent and command line).
    ''' </summary>
    Private Shared Function Launchers() As Process()
        Return Process.GetProcesses.Where(Function(Other)
                                              Try
                                                  Dim Stat As String = File.ReadAllText("/proc/" & Other.Id & "/stat")
                                                  ' A stat line holds the pid, the name in brackets,
                                                  ' the state and then the parent id. Cutting two
                                                  ' characters past the last closing bracket skips the
                                                  ' name even if it holds spaces or brackets, leaving
                                                  ' the state at index 0 and the parent id at index 1:
                                                  ' "x) S 812 ..." gives 812.
                                                  Return CInt(Stat.Substring(Stat.LastIndexOf(")"c) + 2).Split(" "c)(1)) = Process.GetCurrentProcess.Id AndAlso
                                                         File.ReadAllText("/proc/" & Other.Id & "/cmdline").Contains("Launcher.exe")
                                              Catch ex As IOException
                                                  ' A process that ends between the listing and the
                                                  ' read has no /proc files left, and it is not
                                                  ' counted.
                                                  Return False
                                              End Try
                                          End Function).ToArray
    End Function

    <Fact>
    Public Sub EboardMenuItemsDoTheirJobs()
        InProgram("EboardTests.Menu")
    End Sub

    Public Sub Menu()
        Dim Form As vFC.main = Started()
        Assert.Equal({"Launcher", "-", "Help Centre", "Configuration", "-", "Profile Management", "Reload Profile", "Enter Full Screen Mode", "-", "Exit", "-",
                      "Visit Pelronor Online", "Facebook", "Twitter", "The Brirelor", "Official vFlash Card"}, Form.ContextMenu.MenuItems.Cast(Of MenuItem).Select(Function(Entry) Entry.Text.Trim))

        Assert.Single(Dialogs.Answering(DialogResult.Cancel, Sub() Item(Form, "Profile Management").PerformClick()))
        ' The profile is rewritten on disk behind the program's back, so the reload can be told
        ' apart from the copy held in memory.
        MakeProfile(Form, "Profile_1.epf", "Changed elsewhere", "yes")
        Item(Form, "Reload Profile").PerformClick()
        Assert.Equal("Changed elsewhere", Form.QA_ViewList.Items(0).Text)

        Item(Form, "Enter Full Screen Mode").PerformClick()
        Assert.Equal(FormBorderStyle.None, Form.FormBorderStyle)
        ' The same entry is found under its new text, so the first click must have renamed it.
        Item(Form, "Exit Full Screen Mode").PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, Form.FormBorderStyle)

        ' A link goes to the desktop (Process.Start), which has no handler for it here.
        Item(Form, "Twitter").PerformClick()
        ' The expected addresses are read by field name from the installed Cypher library and
        ' compared, in this order, with the form's private WebLNK array.
        Dim Cypher As Type = [Assembly].LoadFrom(Form.CoreSTR & "Cypher.dll").GetType("Cypher.Cypher")
        Assert.Equal({"PelronorBTN_FacLNK", "PelronorBTN_TwiLNK", "PelronorBTN_OffLNK", "PelronorBTN_OffLNK_VC"}.Select(Function(Name) Cypher.GetField(Name).GetValue(Nothing)),
                     CType(GetType(vFC.main).GetField("WebLNK", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form), String()))

        Item(Form, "Exit").PerformClick()
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub F1F2AndF11WorkInTheWholeWindow()
        InProgram("EboardTests.Keys")
    End Sub

    Public Sub Keys()
        Dim Form As vFC.main = Started()
        ' A click on a question row, as the message loop hands it to the list's inner item window
        ' (WM_LBUTTONDOWN/UP), gives the list the focus, also after a dialog has had it; a key then goes
        ' to the list (WM_KEYDOWN).
        Dim Rows As Control = CType(GetType(ListView).GetField("item_control", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form.QA_ViewList), Control)
        ' The click point is taken from the first row's bounds, two pixels inside its corner.
        Dim Row As Rectangle = Form.QA_ViewList.Items(0).Bounds
        Dim Send = Sub(Target As Control, Msg As Integer, WParam As Integer, LParam As Integer)
                       GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Message.Create(Target.Handle, Msg, New IntPtr(WParam), New IntPtr(LParam))})
                   End Sub
        Dim Press = Sub(Key As Keys)
                        ' LParam packs y into the high 16 bits and x into the low: a row at (0,
                        ' 20) gives (22 << 16) Or 2 = 1441794. WParam is 1 on the press, marking
                        ' the left button held, and 0 on the release.
                        Send(Rows, &H201, 1, (Row.Y + 2) << 16 Or (Row.X + 2))
                        Send(Rows, &H202, 0, (Row.Y + 2) << 16 Or (Row.X + 2))
                        Assert.True(Form.QA_ViewList.Focused)
                        ' The key goes through the pre-processing step rather than the list's
                        ' WndProc, so F1, F2 and F11 must be handled there for the test to pass.
                        Form.QA_ViewList.PreProcessControlMessage(Message.Create(Form.QA_ViewList.Handle, &H100, New IntPtr(Key), IntPtr.Zero))
                    End Sub
        ' F1 and F2 must each open at least one dialog, which the ticker cancels; F11 opens none
        ' and makes the window borderless.
        Assert.NotEmpty(Dialogs.Answering(DialogResult.Cancel, Sub() Press(Windows.Forms.Keys.F1)))
        Assert.NotEmpty(Dialogs.Answering(DialogResult.Cancel, Sub() Press(Windows.Forms.Keys.F2)))
        Press(Windows.Forms.Keys.F11)
        Assert.Equal(FormBorderStyle.None, Form.FormBorderStyle)
    End Sub

    <Fact>
    Public Sub CommandLineSwitchesDoTheMenusJobs()
        InProgram("EboardTests.Configuration", "/co")
        InProgram("EboardTests.HelpCentre", "/hc")
        ' Each switch runs in a child process of its own, placed after the job name on its command
        ' line.
        InProgram("EboardTests.Launcher", "/la")
    End Sub

    ''' <summary>
    ''' vFC /co: the Launcher's configuration opens; what it changes holds in vFC at once.
    ''' </summary>
    Public Sub Configuration()
        ClearSettings()
        ' Pro_Clos starts at 1, so a False afterwards shows that the dialog's write reached the
        ' form.
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Pro_Clos", 1)
        Dim Dialog As String = Nothing
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick, Sub()
                                    ' The first modal form found gets its type recorded, the
                                    ' setting written and OK; OK closes it, so later ticks find
                                    ' nothing.
                                    Dim Open As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(Other) Other.Modal)
                                    If Open Is Nothing Then Return
                                    Dialog = Open.GetType.FullName
                                    ' As its "ask before closing" box writes it.
                                    Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Pro_Clos", 0, RegistryValueKind.DWord)
                                    Open.DialogResult = DialogResult.OK
                                End Sub
        Ticker.Start()
        ' The ticker is started before Startup because the dialog opens during it and is modal; it
        ' is disposed right after, so later dialogs get no answer.
        Dim Form As vFC.main = Startup("/co")
        Ticker.Dispose()
        Assert.Equal("Launcher.ConfigurationMain", Dialog)
        Assert.False(Form.Pro_Clos)
    End Sub

    Public Sub HelpCentre()
        ClearSettings()
        Assert.NotEmpty(Dialogs.Answering(DialogResult.Cancel, Sub() Startup("/hc")))
    End Sub

    ''' <summary>
    ''' vFC /la starts the Launcher unless one runs; the menu's Launcher then leaves it alone.
    ''' </summary>
    Public Sub Launcher()
        ClearSettings()
        Dim Cypher As Type = [Assembly].LoadFrom(Install.Folder & "Cypher.dll").GetType("Cypher.Cypher")
        ' Ours is how many Launchers the switch should add: none if one already runs, otherwise
        ' one.
        Dim Ours As Integer = If(CBool(Cypher.GetMethod("ProcessesRunning").Invoke(Nothing, {"Launcher"})), 0, 1)
        Dim Form As vFC.main = Startup("/la")
        Try
            Assert.Equal(Ours, Launchers.Length)
            Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
            Item(Form, "Launcher").PerformClick()
            Assert.Equal(Ours, Launchers.Length)
        Finally
            ' Every Launcher child of this process is killed even when an assertion fails, so none
            ' outlives the job.
            Array.ForEach(Launchers(), Sub(Started) Started.Kill())
        End Try
    End Sub
End Class
