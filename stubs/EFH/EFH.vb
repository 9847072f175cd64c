' Stand-in for EFH.exe, the suite's help downloader, which isn't in this repository. The programs
' start it as `EFH.exe download[<file>] true <ProductName>` when a help file is missing, and exit
' while it works: it fetches <file> from the help source (HelpSource, reached through http_proxy
' like the programs' other addresses) into CoreSTR\EHF\, then, with "true", starts <ProductName>
' again from the path the install registered for it.
Module EFH
    Private Const HelpSource As String = "http://updates.example/ehf/"

    Function Main(ByVal Args As String()) As Integer
        Dim Request As Match = Regex.Match(String.Join(" ", Args), "^download\[(.+)\] (true|false) ?(.*)$")
        If Not Request.Success Then
            Console.WriteLine("Usage: EFH download[<file>] true|false <ProductName>")
            Return 1
        End If
        Dim Folder As String = Path.Combine(CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", AppDomain.CurrentDomain.BaseDirectory)), "EHF")
        Dim Target As String = Path.Combine(Folder, Path.GetFileName(Request.Groups(1).Value))
        Directory.CreateDirectory(Folder)
        Try
            Using Client As New WebClient
                Client.DownloadFile(HelpSource & Request.Groups(1).Value, Target)
            End Using
        Catch ex As WebException
            Console.WriteLine(ex.Message)
            File.Delete(Target)
            Return 2
        End Try
        If Request.Groups(2).Value = "true" Then
            Dim Program As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", Request.Groups(3).Value, Nothing)
            If Program IsNot Nothing Then Process.Start(CStr(Program))
        End If
        Return 0
    End Function
End Module
