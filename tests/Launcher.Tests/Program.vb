''' <summary>
''' Runs the Launcher in a process of its own, as Launcher.exe does: each test runs its job
''' (Class.Method) in a child process of this exe. Without arguments the exe only waits: a copy of it
''' stands for a program of the ring that the Launcher starts, restarts and ends.
''' </summary>
Public Module Program
    <STAThread>
    Public Function Main(ByVal Args As String()) As Integer
        If Args.Length = 0 Then
            Threading.Thread.Sleep(120000)
            Return 0
        End If
        Dim Job As String() = Args(0).Split("."c)
        Dim Owner As Type = GetType(Program).Assembly.GetType("Launcher.Tests." & Job(0))
        Try
            Owner.GetMethod(Job(1)).Invoke(Activator.CreateInstance(Owner), Nothing)
            Return 0
        Catch ex As Reflection.TargetInvocationException
            Console.WriteLine("FAILED: " & ex.InnerException.ToString)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Runs Job ("Class.Method" of this assembly) in a child process; fails with its output when
    ''' the job fails. A child whose Mono couldn't open the X display (now and then on a busy machine,
    ''' before the server sees the connection) is started again.
    ''' </summary>
    Public Sub InProgram(ByVal Job As String)
        Install.Ensure()
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Launcher.Tests.exe") & """ " & Job) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        For Attempt As Integer = 1 To 3
            Using Child As Process = Process.Start(Info)
                Dim Output = Child.StandardOutput.ReadToEndAsync()
                If Not Child.WaitForExit(120000) Then Child.Kill()
                Child.WaitForExit()
                If Child.ExitCode <> 0 AndAlso Output.Result.Contains("Could not open display") AndAlso Attempt < 3 Then Continue For
                Assert.True(Child.ExitCode = 0, Output.Result.Substring(Math.Max(0, Output.Result.IndexOf("FAILED: "))))
                Return
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The program's startup (My.MyApplication) with no settings or catalogue saved; returns its
    ''' main window. It fetches the catalogue (the Demand setting, on while unset) only when asked to:
    ''' otherwise the setting stays off.
    ''' </summary>
    Public Function Startup(Optional ByVal Fetch As Boolean = False) As Launcher.main
        Registry.CurrentUser.DeleteSubKeyTree("Software\Pelronor", False)
        If Not Fetch Then Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher\Config", "Demand", 0)
        Dim Saved As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Pelronor")
        If Directory.Exists(Saved) Then Directory.Delete(Saved, True)
        Dim App As New Global.My.MyApplication
        App.LA_Startup()
        Return Global.My.MyProject.Forms.main
    End Function

    ''' <summary>
    ''' Raises an event of Target as the user's action does, through Target's own On... method.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal e As EventArgs)
        Target.GetType.GetMethod(Method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(Target, {e})
    End Sub

    Public ReadOnly Left As New MouseEventArgs(MouseButtons.Left, 1, 4, 4, 0)
    Public ReadOnly Right As New MouseEventArgs(MouseButtons.Right, 1, 4, 4, 0)
End Module
