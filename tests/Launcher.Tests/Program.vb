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
