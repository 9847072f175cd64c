''' <summary>
''' Runs the Launcher in a process of its own, as Launcher.exe does: each test runs its job
''' (Class.Method) in a child process of this exe (Jobs.InProgram). Without arguments the exe only
''' waits: a copy of it stands for a program of the ring that the Launcher starts, restarts and ends.
''' </summary>
Public Module Program
    <STAThread>
    Public Function Main(ByVal Args As String()) As Integer
        If Args.Length = 0 Then
            Threading.Thread.Sleep(120000)
            Return 0
        End If
        Return RunJob(Args)
    End Function

    ''' <summary>
    ''' The program's startup (My.MyApplication) with no settings or catalogue saved; returns its
    ''' main window. It fetches the catalogue (the Demand setting, on while unset) only when asked to:
    ''' otherwise the setting stays off.
    ''' </summary>
    Public Function Startup(Optional ByVal Fetch As Boolean = False) As Launcher.main
        Unsaved(Fetch)
        Dim App As New Global.My.MyApplication
        App.LA_Startup()
        Return Global.My.MyProject.Forms.main
    End Function

    Public Sub Unsaved(Optional ByVal Fetch As Boolean = False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Pelronor", False)
        If Not Fetch Then Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher\Config", "Demand", 0)
        Dim Saved As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Pelronor")
        If Directory.Exists(Saved) Then Directory.Delete(Saved, True)
    End Sub

    ''' <summary>
    ''' Runs the program as Launcher.exe does (My.MyApplication.Run: its single instance and message
    ''' loop); Job gets its main window once shown. A Job that fails, or a program still running 10 s
    ''' after Job, ends the process as a failure.
    ''' </summary>
    Public Sub Run(ByVal Job As Action(Of Launcher.main))
        Dim Ticker As New Timer With {.Interval = 500}
        AddHandler Ticker.Tick, Sub()
                                    Ticker.Stop()
                                    Try
                                        If Ticker.Tag IsNot Nothing Then Throw New Exception("The Launcher runs on.")
                                        Job(Global.My.MyProject.Forms.main)
                                    Catch ex As Exception
                                        Console.WriteLine("FAILED: " & ex.ToString)
                                        Environment.Exit(1)
                                    End Try
                                    Ticker.Tag = True
                                    Ticker.Interval = 10000
                                    Ticker.Start()
                                End Sub
        Ticker.Start()
        Call New Global.My.MyApplication().Run({})
    End Sub

    ''' <summary>
    ''' Raises an event of Target as the user's action does, through Target's own On... method.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal e As EventArgs)
        Target.GetType.GetMethod(Method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(Target, {e})
    End Sub

    Public ReadOnly Left As New MouseEventArgs(MouseButtons.Left, 1, 4, 4, 0)
    Public ReadOnly Right As New MouseEventArgs(MouseButtons.Right, 1, 4, 4, 0)
End Module
