Imports Cypher.Pelronor.Controls
Imports Cypher.Pelronor.Functions
Imports Cypher.Pelronor.Nexus

Public Class CompressionTests
    <Fact>
    Public Sub GZipRoundTripGivesTheSameBytes()
        ' Path.GetTempFileName creates each of the three files empty, so the test checks their
        ' contents and not whether they exist.
        Dim Source As String = Path.GetTempFileName, Packed As String = Path.GetTempFileName, Unpacked As String = Path.GetTempFileName
        ' The input is 5000 repeated "q" characters plus "answer", 5006 bytes in all, so gzip must
        ' pack it smaller than the input, as the first assertion requires.
        Dim Original As Byte() = Text.Encoding.UTF8.GetBytes(New String("q"c, 5000) & "answer")
        File.WriteAllBytes(Source, Original)
        Compression.GZip_CompressFile(Source, Packed)
        Compression.GZip_DecompressFile(Packed, Unpacked)
        Assert.True(New FileInfo(Packed).Length < Original.Length)
        Assert.Equal(Original, File.ReadAllBytes(Unpacked))
    End Sub

    <Fact>
    Public Sub MissingSourceWritesNothing()
        ' The name comes from a new GUID and is never created, so any file found there at the end
        ' was written by one of the two calls.
        Dim Target As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        ' Both calls get a source that does not exist, and the test requires that neither call
        ' leaves an output file behind.
        Compression.GZip_CompressFile(Target & ".none", Target)
        Compression.GZip_DecompressFile(Target & ".none", Target)
        Assert.False(File.Exists(Target))
    End Sub

    <Fact>
    Public Sub SharedSourceDecompressesAndCorruptSourceThrows()
        Dim Source As String = Path.GetTempFileName, Packed As String = Path.GetTempFileName, Unpacked As String = Path.GetTempFileName
        File.WriteAllText(Source, "answer")
        Compression.GZip_CompressFile(Source, Packed)
        ' This stream holds Packed open with FileShare.Read, so decompression must open its source
        ' for reading only, or .NET refuses to open the file a second time.
        Using Reader As New FileStream(Packed, FileMode.Open, FileAccess.Read, FileShare.Read)
            Compression.GZip_DecompressFile(Packed, Unpacked)
        End Using
        Assert.Equal("answer", File.ReadAllText(Unpacked))
        ' Plain text has no gzip header, and the test accepts any exception type from
        ' decompressing it.
        File.WriteAllText(Source, "not a gzip file")
        Assert.ThrowsAny(Of Exception)(Sub() Compression.GZip_DecompressFile(Source, Unpacked))
    End Sub
End Class

Public Class EncryptionTests
    <Fact>
    Public Sub EncryptedTextDecryptsWithTheSameKeys()
        ' The non-ASCII "é" checks that characters beyond ASCII survive the round trip, and the
        ' ciphertext must not carry "Root" in readable form.
        Dim Secret As String = Encryption.EF_Encrypt_1000("<Root>é</Root>", "pass", "salt-of-the-suite", 128)
        Assert.DoesNotContain("Root", Secret)
        Assert.Equal("<Root>é</Root>", Encryption.EF_Decrypt_1000(Secret, "pass", "salt-of-the-suite", 128))
    End Sub

    <Fact>
    Public Sub WrongPasswordOrKeySizeFails()
        Dim Secret As String = Encryption.EF_Encrypt_1000("<Root>profile</Root>", "pass", "salt-of-the-suite", 128)
        ' Each decryption changes only one input, first the password and then the key size (256
        ' instead of 128), and either change must raise a CryptographicException or a subclass of
        ' it.
        Assert.ThrowsAny(Of Security.Cryptography.CryptographicException)(Function() Encryption.EF_Decrypt_1000(Secret, "other", "salt-of-the-suite", 128))
        Assert.ThrowsAny(Of Security.Cryptography.CryptographicException)(Function() Encryption.EF_Decrypt_1000(Secret, "pass", "salt-of-the-suite", 256))
    End Sub
End Class

Public Class RegistryTests
    ''' <summary>
    ''' This path is relative to HKEY_CURRENT_USER, where every check in this class looks.
    ''' </summary>
    Private Const Loc As String = "Software\PelronorCypherTests"

    <Fact>
    Public Sub KeysAndValuesAreFoundUnderTheCurrentUser()
        ' Passing False means no error when the key is absent, so leftovers from an earlier run
        ' are cleared first.
        Registry.CurrentUser.DeleteSubKeyTree(Loc, False)
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(Loc)
            Key.CreateSubKey("Config").Close()
            Key.SetValue("Set", "yes")
            ' The test requires that ValueExists treats an empty string value as absent.
            Key.SetValue("Empty", "")
        End Using
        Assert.True(Windows_Registry.KeyExists(Loc, "Config"))
        Assert.False(Windows_Registry.KeyExists(Loc, "Other"))
        ' A parent key that is missing gives False and not an exception.
        Assert.False(Windows_Registry.KeyExists(Loc & "\Missing", "Config"))
        Assert.True(Windows_Registry.ValueExists(Loc, "Set"))
        Assert.False(Windows_Registry.ValueExists(Loc, "Empty"))
        Assert.False(Windows_Registry.ValueExists(Loc, "Missing"))
        Registry.CurrentUser.DeleteSubKeyTree(Loc, False)
    End Sub
End Class

Public Class EHFTests
    <Fact>
    Public Sub HelpFileIsNamedAfterProgramAndVersion()
        Install.Ensure()
        Directory.CreateDirectory(Install.Folder & "EHF")
        Dim HelpFile As String = Install.Folder & "EHF/si_987.ehf"
        ' With True, GetEHF returns only the file name: a short prefix for the program ("si" for
        ' Sight) and the version without its dots. A program that is not listed gets an empty
        ' prefix, giving "_987.ehf".
        Assert.Equal("si_987.ehf", EHF.GetEHF("Sight", "9.8.7", True))
        Assert.Equal("_987.ehf", EHF.GetEHF("Unlisted", "9.8.7", True))
        ' Without the flag, GetEHF returns Nothing until the file is present in the EHF folder.
        Assert.Null(EHF.GetEHF("Sight", "9.8.7"))
        File.WriteAllText(HelpFile, "")
        Try
            ' After the file exists, GetEHF returns its full path, and "SIGHT" shows that the
            ' program name matches regardless of case. The Replace calls make paths built with
            ' either separator comparable.
            Assert.Equal(HelpFile, EHF.GetEHF("SIGHT", "9.8.7").Replace("\", "/").Replace("//", "/"))
        Finally
            File.Delete(HelpFile)
        End Try
    End Sub
End Class

Public Class CypherServicesTests
    <Fact>
    Public Sub ImageBytesReadBackAsTheSameImage()
        Dim Picture As New Bitmap(3, 2)
        ' Only the pixel at (2,1) is set, to opaque ARGB 255,10,20,30, so the byte conversion must
        ' keep both the size and the exact colour.
        Picture.SetPixel(2, 1, Color.FromArgb(255, 10, 20, 30))
        Dim Back As New Bitmap(Image.FromStream(New MemoryStream(Global.Cypher.Cypher.GetByteArrayFromImage(Picture))))
        Assert.Equal(New Size(3, 2), Back.Size)
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb, Back.GetPixel(2, 1).ToArgb)
    End Sub

    <Fact>
    Public Sub RunningProcessesAreFoundByName()
        Assert.True(Global.Cypher.Cypher.ProcessesRunning(Process.GetCurrentProcess.ProcessName))
        Assert.False(Global.Cypher.Cypher.ProcessesRunning("NoSuchPelronorProgram"))
        ' Another managed program: under Mono its process is named after the runtime.
        Using Other As Process = Process.Start(New ProcessStartInfo("csharp", "-e ""System.Threading.Thread.Sleep(20000);""") With {.UseShellExecute = False})
            ' The wait gives the child process time to start before it is searched for by name.
            Threading.Thread.Sleep(1000)
            Assert.Contains(Other.Id, Global.Cypher.Cypher.ProcessesByName("csharp").Select(Function(Found) Found.Id))
            ' The child sleeps for 20 seconds, so ending within the 5-second wait shows that
            ' SingleInstance with True ended the other process.
            Global.Cypher.Cypher.SingleInstance("csharp", True)
            Assert.True(Other.WaitForExit(5000))
        End Using
    End Sub

    <Fact>
    Public Sub PresetDialogsReturnTheAnswer()
        Dim Result As DialogResult
        ' PresetMode(4) must return exactly the button the dialog was answered with.
        Dim Texts = Answering(DialogResult.Cancel, Sub() Result = Global.Cypher.Cypher.PresetMode(4))
        Assert.Equal(DialogResult.Cancel, Result)
        Texts = Answering(DialogResult.OK, Sub() Result = Global.Cypher.Cypher.PresetMode_Text("302", 3, "The specified file(s) cannot be located."))
        Assert.Equal(DialogResult.OK, Result)
        ' A numeric code is shown prefixed with "#", together with the detail text.
        Assert.Contains("#302", Texts(0))
        Assert.Contains("cannot be located", Texts(0))
        Texts = Answering(DialogResult.OK, Sub() Result = Global.Cypher.Cypher.PresetMode_Text("Run it now?", 2, Nothing))
        ' Text that is not a code, given with no detail, is shown unchanged.
        Assert.Equal("Run it now?", Texts(0))
    End Sub
End Class

Public Class ControlTests
    Private Class PointedLabel
        Inherits Hover_Label
        Public Sub Point()
            ' &H20 is the Windows WM_SETCURSOR message, with the label's own handle as the window
            ' under the pointer, so WndProc runs as if the mouse were over the label.
            WndProc(Message.Create(Handle, &H20, Handle, IntPtr.Zero))
        End Sub
    End Class

    Private Class PointedCypherLabel
        Inherits Cypher_Module.Cypher_Label
        Public Sub Point()
            WndProc(Message.Create(Handle, &H20, Handle, IntPtr.Zero))
        End Sub
    End Class

    <Fact>
    Public Sub PointerOverLabelsDoesNotThrow()
        Using Hover As New PointedLabel, Plain As New PointedCypherLabel
            Hover.Point()
            Plain.Point()
        End Using
    End Sub

    Private Class MovedImage
        Inherits HoverImage
        Public Sub Move()
            ' &H200 is WM_MOUSEMOVE, and a zero lParam places the pointer at (0,0).
            WndProc(Message.Create(Handle, &H200, IntPtr.Zero, IntPtr.Zero))
        End Sub
    End Class

    <Fact>
    Public Sub FailingHandlerRunsOnce()
        Dim Runs As Integer
        Using Image As New MovedImage
            AddHandler Image.MouseMove, Sub()
                                            Runs += 1
                                            Throw New InvalidOperationException
                                        End Sub
            ' The handler's exception must reach the caller of Move, and Runs equal to 1 shows
            ' MouseMove was raised only once.
            Assert.Throws(Of InvalidOperationException)(AddressOf Image.Move)
        End Using
        Assert.Equal(1, Runs)
    End Sub

    <Fact>
    Public Sub ApplyFontMeasures()
        ' ApplyFont(12, Bold) must give a 12-point bold font with a positive height.
        Dim Applied As Font = Cypher_Module.ApplyFont(12, FontStyle.Bold)
        Assert.True(Applied.Height > 0)
        Assert.Equal(12, Applied.SizeInPoints)
        Assert.True(Applied.Bold)
    End Sub
End Class
