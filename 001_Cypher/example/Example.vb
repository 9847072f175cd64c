' The README's example: loads Cypher.dll by path, as the programs do, calls its functions by name
' and shows each of its controls on a form.
Module Example
    ''' <summary>
    ''' Resolves the type by its full name in the loaded assembly and calls a Shared method on it,
    ''' so the target is Nothing. An unknown type name makes GetType return Nothing, and the call
    ''' then throws.
    ''' </summary>
    Private Function Invoke(Cypher As [Assembly], TypeName As String, Member As String, ParamArray Args As Object()) As Object
        Return Cypher.GetType(TypeName).InvokeMember(Member, BindingFlags.InvokeMethod, Nothing, Nothing, Args)
    End Function

    Sub Main()
        Dim CoreSTR As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing))
        ' CoreSTR is joined directly to the file name, so the stored folder must end with a path
        ' separator.
        Dim Cypher As [Assembly] = [Assembly].LoadFrom(CoreSTR & "Cypher.dll")
        ' The .gz and .txt outputs are named by appending to this temp file's path.
        Dim Temp As String = Path.GetTempFileName
        File.WriteAllText(Temp, "Hello, Cypher")
        Invoke(Cypher, "Cypher.Pelronor.Functions.Compression", "GZip_CompressFile", Temp, Temp & ".gz")
        Invoke(Cypher, "Cypher.Pelronor.Functions.Compression", "GZip_DecompressFile", Temp & ".gz", Temp & ".txt")
        Console.WriteLine("GZip: " & File.ReadAllText(Temp & ".txt"))
        Dim Secret = Invoke(Cypher, "Cypher.Pelronor.Functions.Encryption", "EF_Encrypt_1000", "<Root/>", "password", "salt-text", 128)
        ' Decryption needs the same password, salt and key size that the encryption used.
        Console.WriteLine("Encryption: " & Secret & " -> " & Invoke(Cypher, "Cypher.Pelronor.Functions.Encryption", "EF_Decrypt_1000", Secret, "password", "salt-text", 128))
        Console.WriteLine("KeyExists: " & Invoke(Cypher, "Cypher.Pelronor.Functions.Windows_Registry", "KeyExists", "Software", "Pelronor"))
        Console.WriteLine("ValueExists: " & Invoke(Cypher, "Cypher.Pelronor.Functions.Windows_Registry", "ValueExists", "Volatile Environment", "APPDATA"))
        Console.WriteLine("GetEHF: " & Invoke(Cypher, "Cypher.Pelronor.Nexus.EHF", "GetEHF", "Launcher", "1.2.0.1", True))
        Console.WriteLine("IsAdmin: " & Invoke(Cypher, "Cypher.UAC.VistaSecurity", "IsAdmin"))
        Console.WriteLine("ProcessesRunning: " & Invoke(Cypher, "Cypher.Cypher", "ProcessesRunning", "Example"))
        ' Invoke returns Object, so the PNG bytes are cast back to Byte().
        Console.WriteLine("Image bytes: " & CType(Invoke(Cypher, "Cypher.Cypher", "GetByteArrayFromImage", New Bitmap(8, 8)), Byte()).Length)

        Dim Window As New Form With {.Text = "Cypher controls", .ClientSize = New Size(420, 200)}
        Dim Names As String() = {"Cypher.Pelronor.Controls.CypherBTN", "Cypher.Pelronor.Controls.HoverImage", "Cypher.Pelronor.Controls.Hover_Label",
                                 "Cypher.Pelronor.Controls.TextFadeLabel", "Cypher.Cypher_Module+Cypher_Label", "Cypher.Cypher_Module+Cypher_Image"}
        For Index As Integer = 0 To Names.Length - 1
            Dim Item As Control = CType(Activator.CreateInstance(Cypher.GetType(Names(Index))), Control)
            ' The caption is the text after the last "." or "+". The "+" separates a nested type
            ' in reflection names, so "Cypher.Cypher_Module+Cypher_Label" gives "Cypher_Label".
            Item.Text = Names(Index).Substring(Names(Index).LastIndexOfAny({"."c, "+"c}) + 1)
            ' The controls form a two-column grid. Index 3 gives column 1 and row 1, which places
            ' it at x 210, y 70.
            Item.Bounds = New Rectangle(10 + (Index Mod 2) * 200, 10 + (Index \ 2) * 60, 190, 50)
            Item.BackColor = Color.LightSteelBlue
            Window.Controls.Add(Item)
        Next
        ' Run blocks until the form is closed.
        Application.Run(Window)
    End Sub
End Module
