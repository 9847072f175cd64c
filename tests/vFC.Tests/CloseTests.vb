''' <summary>
''' Runs a close-and-restart round in a child process. Closing unasked is off and autosave is off. A
''' No to the exit question keeps the form, and a Yes passes two dialogs and disposes it, with the
''' profile file still holding the program's own question. A second Startup must then bring back the
''' window size and the snapped view panel.
''' </summary>
Public Class CloseTests
    <Fact>
    Public Sub ClosingAsksOffersToSaveAndKeepsTheWindowForTheNextStart()
        InProgram("CloseTests.CloseAndStartAgain")
    End Sub

    Public Sub CloseAndStartAgain()
        ClearSettings()
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Pro_Clos", 1)
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Autosave", 0)
        Dim Form As vFC.main = Startup()
        Dim Saved As String = MakeProfile(Form, "Profile_1.epf", "Capital of France?", "Paris")
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings, "AutoLoad", "Profile_1.epf")
        Form.Show()
        ' Another copy of the file now differs from what the program holds.
        MakeProfile(Form, "Profile_1.epf", "Changed elsewhere", "yes")
        Form.Size = New Size(700, 480)
        ' The double-click is expected to leave the view panel Snapped, which the second start
        ' then checks.
        DoubleClick(Form.Controls("ViewPanel"))

        Assert.Equal({"Are you sure you want to exit " & Application.ProductName & "?"}, Dialogs.Answering(DialogResult.No, Sub() Form.Close()))
        Assert.False(Form.IsDisposed)
        Assert.Equal(2, Dialogs.Answering(DialogResult.Yes, Sub() Form.Close()).Count)
        Assert.True(Form.IsDisposed)
        Assert.Contains("Capital of France?", ProfileText(Form, Saved))

        Dim Again As vFC.main = Startup()
        Assert.Equal(New Size(700, 480), Again.Size)
        Assert.True(DirectCast(Again.Controls("ViewPanel"), vFC.ViewPanel).Snapped)
    End Sub

    Private Function ProfileText(ByVal Form As vFC.main, ByVal Location As String) As String
        Dim Text As String = File.ReadAllText(Location)
        ' The last five characters of the file are cut off before it is decrypted with the form's
        ' own password and salt.
        Return Form.EF_Decrypt_1000(Text.Substring(0, Text.Length - 5), Form.EPF_EncryptPASS_1000, Form.EPF_EncryptSALT_1000)
    End Function
End Class
