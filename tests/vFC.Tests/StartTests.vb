Public Class StartTests
    <Fact>
    Public Sub ComponentCheckPassesAndTheProfileManagerOpensWithoutAutoLoad()
        InProgram("StartTests.StartWithoutAutoLoad")
    End Sub

    Public Sub StartWithoutAutoLoad()
        ClearSettings()
        Dim Form As vFC.main = Nothing
        Assert.Empty(Dialogs.Answering(DialogResult.OK, Sub() Form = Startup()))
        Assert.Equal(Install.Folder, Form.CoreSTR)
        Dim Manager As Boolean
        AddHandler Application.Idle, Sub() Manager = Manager Or Application.OpenForms.OfType(Of vFC.ProfileManage).Any
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
        Assert.True(Manager)
        Assert.Null(Form.CurrentProfile)
    End Sub

    <Fact>
    Public Sub AutoLoadProfileIsLoadedAtStart()
        InProgram("StartTests.StartWithAutoLoad")
    End Sub

    Public Sub StartWithAutoLoad()
        ClearSettings()
        Dim Form As vFC.main = Startup()
        MakeProfile(Form, "Profile_1.epf", "Capital of France?", "Paris", "2 + 2", "4")
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings, "AutoLoad", "Profile_1.epf")
        Assert.Empty(Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show()))
        Assert.EndsWith("Profile_1.epf", Form.CurrentProfile)
        Assert.Equal({"Capital of France?", "2 + 2"}, Form.QA_ViewList.Items.Cast(Of ListViewItem).Select(Function(Row) Row.Text))
    End Sub

    <Fact>
    Public Sub SecondStartLeavesTheRunningProgramAlone()
        Install.Ensure()
        Dim Started As Date = Date.Now
        Using First As Process = StartProgram()
            Try
                ' The running program listens for the next instances on a pipe of its own.
                Do Until First.HasExited OrElse Directory.GetFiles(Path.GetTempPath, "CoreFxPipe_*").Any(Function(Pipe) File.GetCreationTime(Pipe) >= Started.AddSeconds(-1))
                    Threading.Thread.Sleep(200)
                Loop
                Using Second As Process = StartProgram()
                    Assert.True(Second.WaitForExit(20000))
                End Using
                Assert.False(First.HasExited)
            Finally
                If Not First.HasExited Then First.Kill()
            End Try
        End Using
    End Sub

    Private Function StartProgram() As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Install.Folder & "vFlashCard.exe""") With {.UseShellExecute = False})
    End Function
End Class
