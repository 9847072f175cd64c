''' <summary>
''' The install folder that the build fills, registered as the README's start does it.
''' </summary>
Public Module Install
    Public ReadOnly Folder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../install/"))
    Private Registered As Boolean

    ''' <summary>
    ''' Runs the installer stand-in (stubs/Setup) once per test run.
    ''' </summary>
    Public Sub Ensure()
        If Registered Then Return
        Using Installer As Process = Process.Start(New ProcessStartInfo("mono", """" & Folder & "Setup.exe""") With {.UseShellExecute = False})
            Installer.WaitForExit()
        End Using
        Registered = True
    End Sub
End Module
