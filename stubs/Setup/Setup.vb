' Stand-in for the suite's installer, which isn't in this repository. The build puts every part in
' one folder (install/); run this from there to write what the installer would write in the
' registry: the install folders, the path of each program present, and the APPDATA value that
' Windows keeps under HKCU\Volatile Environment.
Module Setup
    ' The ring's program names and their executables.
    Private ReadOnly Programs As String(,) = {{"Launcher", "Launcher.exe"}, {"vFlash Card", "vFlashCard.exe"}}

    Sub Main()
        Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
        If Not Folder.EndsWith(Path.DirectorySeparatorChar) Then Folder &= Path.DirectorySeparatorChar
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Folder)
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", Folder)
        For Index As Integer = 0 To Programs.GetUpperBound(0)
            If File.Exists(Folder & Programs(Index, 1)) Then
                Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", Programs(Index, 0), Folder & Programs(Index, 1))
            End If
        Next
        Registry.SetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        Console.WriteLine("Installed in " & Folder)
    End Sub
End Module
