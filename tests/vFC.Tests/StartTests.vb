''' <summary>
''' Starts the program, either in-process or as a separate mono process, and checks what happens at
''' startup. One test starts with no AutoLoad profile, one starts with an AutoLoad profile, and one
''' runs two instances at once. The two-instance test waits on the running program's socket through
''' the Linux proc file system, and both before and after the run it deletes the socket files left
''' in the temp folder.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub ComponentCheckPassesAndTheProfileManagerOpensWithoutAutoLoad()
        InProgram("StartTests.StartWithoutAutoLoad")
    End Sub

    Public Sub StartWithoutAutoLoad()
        ClearSettings()
        Dim Form As vFC.main = Nothing
        ' No dialog may appear while Startup runs, which is the sign that the component check
        ' passed.
        Assert.Empty(Dialogs.Answering(DialogResult.OK, Sub() Form = Startup()))
        Assert.Equal(Install.Folder, Form.CoreSTR)
        ' Without AutoLoad, showing the form opens the profile manager; cancelling it leaves no
        ' profile loaded.
        Assert.Equal({"vFlash Card - Profile Manager"}, Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show()))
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
        ' The Q&A list shows the profile's questions in the order they were written.
        Assert.Equal({"Capital of France?", "2 + 2"}, Form.QA_ViewList.Items.Cast(Of ListViewItem).Select(Function(Row) Row.Text))
    End Sub

    <Fact>
    Public Sub SecondStartLeavesTheRunningProgramAlone()
        Install.Ensure()
        ' The running program listens for the next instances on a pipe named after its build; a
        ' killed one leaves its pipe behind.
        Dim Build As String = GetType(vFC.main).Assembly.ManifestModule.ModuleVersionId.ToString("N").Substring(0, 10)
        Dim Pipes = Function() Directory.GetFiles(Path.GetTempPath, "CoreFxPipe_*" & Build)
        ' Old socket files are deleted first, so that a leftover from a killed run cannot pass for
        ' the new listener.
        Array.ForEach(Pipes(), AddressOf File.Delete)
        Using First As Process = StartProgram()
            Try
                ' The socket listens once its flags say so (Linux's /proc/net/unix).
                Do Until First.HasExited OrElse File.ReadAllLines("/proc/net/unix").Any(Function(Socket) Socket.EndsWith(Build) AndAlso Socket.Split(" "c)(3) = "00010000")
                    Threading.Thread.Sleep(200)
                Loop
                Using Second As Process = StartProgram()
                    ' The second instance must exit by itself within 20 seconds.
                    Assert.True(Second.WaitForExit(20000))
                End Using
                ' The first instance must still be running after the second has come and gone.
                If First.HasExited Then Throw New Exception("FIRST ended: " & First.ExitCode)
            Finally
                If Not First.HasExited Then First.Kill()
                First.WaitForExit()
                Array.ForEach(Pipes(), AddressOf File.Delete)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Starts vFlashCard.exe; its output is read off, so that its writes never fail.
    ''' </summary>
    Private Function StartProgram() As Process
        Dim Program As Process = Process.Start(New ProcessStartInfo("mono", """" & Install.Folder & "vFlashCard.exe""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' Both streams are read to the end without being awaited, so the child's output never
        ' fills the pipe.
        Program.StandardOutput.ReadToEndAsync()
        Program.StandardError.ReadToEndAsync()
        Return Program
    End Function
End Class
