Imports Launcher.Tests.Program

''' <summary>
''' Pelronor on Demand, the catalogue, fetched from the stand-in web site (stubs/WebServer) that the
''' Launcher reaches as its proxy.
''' </summary>
Public Class DemandTests
    Private Shared ReadOnly Site As String = Path.Combine(Install.Folder, "../stubs/WebServer/site")
    Private Shared ReadOnly Served As String = Path.Combine(Site, "updates.example/launcher/demand.xml")

    ''' <summary>
    ''' Runs Job (InProgram) with the stand-in web server serving Folder on a free port of 127.0.0.1,
    ''' as the proxy of the job's process and its children; with no Folder, no server is on that port.
    ''' </summary>
    Friend Shared Sub Serving(ByVal Folder As String, ByVal Job As String)
        Dim Server As Process = Nothing
        Dim Port As Integer
        If Folder Is Nothing Then
            Dim Free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            Free.Start()
            Port = CType(Free.LocalEndpoint, Net.IPEndPoint).Port
            Free.Stop()
        Else
            Server = Process.Start(New ProcessStartInfo("mono", """" & Install.Folder & "WebServer.exe"" 0 """ & Folder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Port = CInt(Server.StandardOutput.ReadLine().Split(":"c).Last)
        End If
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & Port)
        Try
            InProgram(Job)
        Finally
            Environment.SetEnvironmentVariable("http_proxy", Nothing)
            If Server IsNot Nothing Then Server.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' The processes that run Program (its full path).
    ''' </summary>
    Friend Shared Function Running(ByVal Program As String) As Process()
        Return Process.GetProcesses.Where(Function(Other) File.Exists("/proc/" & Other.Id & "/cmdline") AndAlso File.ReadAllText("/proc/" & Other.Id & "/cmdline").Split(ChrW(0)).Any(Function(Arg) Arg.Replace("\"c, "/"c) = Program)).ToArray
    End Function

    ''' <summary>
    ''' Waits (20 s at most) until processes run Program that didn't before, and returns them.
    ''' </summary>
    Friend Shared Function Started(ByVal Program As String, ByVal Before As Process()) As Process()
        Dim Until As Date = Date.Now.AddSeconds(20)
        Do
            Dim Found As Process() = Running(Program).Where(Function(Other) Not Before.Any(Function(Old) Old.Id = Other.Id)).ToArray
            If Found.Length > 0 OrElse Date.Now > Until Then Return Found
            Threading.Thread.Sleep(200)
        Loop
    End Function

    ''' <summary>
    ''' The start, which fetches the catalogue; returns the texts of the dialogs that it shows.
    ''' </summary>
    Private Shared Function Fetching(ByRef Form As Launcher.main) As List(Of String)
        Dim Opened As Launcher.main = Nothing
        Fetching = Dialogs.Answering(DialogResult.OK, Sub()
                                                           Opened = Startup(True)
                                                           Do While Opened.DemandTHRD.IsAlive
                                                               Application.DoEvents()
                                                           Loop
                                                       End Sub)
        Form = Opened
    End Function

    Private Shared Function Row(ByVal Catalogue As String, ByVal Column As String) As String
        Return Xml.Linq.XDocument.Load(Catalogue).Descendants(Xml.Linq.XName.Get(Column, "http://tempuri.org/Demand.xsd")).Single.Value
    End Function

    <Fact>
    Public Sub StartFetchesTheCatalogueAndTheTabShowsIt()
        Serving(Site, "DemandTests.Catalogue")
    End Sub

    Public Sub Catalogue()
        Dim Form As Launcher.main = Nothing
        Fetching(Form)
        Assert.Equal(File.ReadAllText(Served), File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Pelronor/Launcher/Demand.xml")))
        Raise(Form.Demand_InfoTab, "OnMouseUp", Left)
        Dim Description As Control = Form.InfoPanel.Controls("Net_InfoLB")
        Assert.Equal({Row(Served, "Launcher_Description"), Row(Served, "Launcher_Latest")}, {Description.Text, Form.LatestVerNo.Text})
        Raise(Form.BottomLB, "OnMouseUp", Left)
        Assert.Equal({Row(Served, "Milestone_x0020_Archiver_Description"), Row(Served, "Milestone_x0020_Archiver_Latest")}, {Description.Text, Form.LatestVerNo.Text})
    End Sub

    <Fact>
    Public Sub NewerVersionMarksTheInstalledOneAndItsClickOpensTheCatalogue()
        Serving(Site, "DemandTests.Newer")
    End Sub

    Public Sub Newer()
        Dim Form As Launcher.main = Nothing
        Fetching(Form)
        ' The default catalogue has the Launcher's own version as its latest, the site a newer one:
        ' it shows once the ring moves.
        Raise(Form.Down_PicBTN, "OnMouseUp", Left)
        Raise(Form.Up_PicBTN, "OnMouseUp", Left)
        Assert.Equal(Launcher.Launcher_Module.Pelronor_Red, Form.VerNo.ForeColor)
        Raise(Form.VerNo, "OnClick", Left)
        Assert.False(Form.CycleType)
        Assert.True(Form.InfoPanel.Controls("Net_InfoLB").Visible)
    End Sub

    <Fact>
    Public Sub DownloadSavesTheProductOnTheDesktopAndRunsIt()
        Serving(Site, "DemandTests.Download")
    End Sub

    Public Sub Download()
        Dim Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        If Directory.Exists(Desktop) Then Directory.Delete(Desktop, True)
        Dim Form As Launcher.main = Nothing
        Fetching(Form)
        Raise(Form.Demand_InfoTab, "OnMouseUp", Left)
        Dim Product As String = Path.Combine(Desktop, "launcher1.2.exe")
        Dim Before As Process() = Running(Product)
        ' Versions are compared by their numbers.
        Form.VerNo.Text = "1.9.0.0" : Form.LatestVerNo.Text = "1.10.0.0"
        Assert.Equal({"Are you sure you want to download this application?", "Would you like to run Launcher? Other " & vbNewLine & "Pelronor applications will be forced to closed."}, Dialogs.Answering(DialogResult.OK, Sub() Raise(Form.InfoPanel.Controls("DownloadProduct"), "OnClick", Left)))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Site, "updates.example/launcher/launcher1.2.exe")), File.ReadAllBytes(Product))
        Dim Run As Process() = Started(Product, Before)
        Assert.Single(Run)
        Run(0).Kill()
        ' The Launcher closes for the one it started.
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub StoppedServerLeavesTheDefaultCatalogue()
        Serving(Nothing, "DemandTests.Stopped")
    End Sub

    Public Sub Stopped()
        Dim Form As Launcher.main = Nothing
        Assert.Equal({"Error Code: #302" & vbNewLine & "The specified file(s) cannot be located."}, Fetching(Form))
        Raise(Form.Demand_InfoTab, "OnMouseUp", Left)
        Assert.Equal(Row(Path.Combine(Install.Folder, "../002_Launcher/src/Resources/Demand.xml"), "Launcher_Latest"), Form.LatestVerNo.Text)
        Assert.True(Form.InfoPanel.Controls("Net_InfoLB").Visible)
    End Sub
End Class
