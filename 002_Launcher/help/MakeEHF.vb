' Makes the suite's help files (EHF, format 1000) from their sources in this folder, as the Help
' Centre reads them: each <name>.xml, encrypted with Cypher's EF_Encrypt_1000 and the Help Centre's
' own keys, then "_1000", becomes <name>.ehf in each folder given after the source folder.
Module MakeEHF
    Sub Main(ByVal Args As String())
        Dim Keys As Type = GetType(Launcher.helpcentre)
        Dim Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim Password As String = CStr(Keys.GetField("EHF_EncryptPASS_1000", Flags).GetValue(Nothing))
        Dim Salt As String = CStr(Keys.GetField("EHF_EncryptSALT_1000", Flags).GetValue(Nothing))
        For Each Source As String In Directory.GetFiles(Args(0), "*.xml")
            Dim Help As String = Encryption.EF_Encrypt_1000(File.ReadAllText(Source), Password, Salt, 128) & "_1000"
            For Each Folder As String In Args.Skip(1)
                Directory.CreateDirectory(Folder)
                File.WriteAllText(Path.Combine(Folder, Path.GetFileNameWithoutExtension(Source) & ".ehf"), Help)
            Next
        Next
    End Sub
End Module
