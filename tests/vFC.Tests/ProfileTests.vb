''' <summary>
''' The profile jobs: the profile manager, the Import/Export view and a profile on the command line,
''' each run in a program of its own (Jobs.InProgram) on profiles that the test makes.
''' </summary>
Public Class ProfileTests
    <Fact>
    Public Sub ManagerListsTheProfilesWithTheirAverageScore()
        InProgram("ProfileTests.Listing")
    End Sub

    Public Sub Listing()
        Dim Form As vFC.main = Fresh()
        MakeProfile(Form, "Profile_0.epf", "Q", "A")
        ' Profile_1's score average is set to 87.456 in the file itself, and the manager must show
        ' it rounded to one place, 87.5%. The untouched Profile_0 must show 0%.
        Rewrite(Form, MakeProfile(Form, "Profile_1.epf", "Q", "A"), Sub(Doc) Doc.Root.Element("Stat").Element("scor").SetAttributeValue("aver", "87.456"))
        ' A non-profile file in the same folder must not become a row; only two rows are expected.
        File.WriteAllText(Form.AppDataSTR & vFC.main.vFC_Path & "notes.txt", "not a profile")
        Registry.SetValue(Form.RegSTR, "AutoLoad", "Profile_1.epf")
        Dim Rows = OpenManager().PM_ViewList.Items.Cast(Of ListViewItem)
        ' Each row becomes "name|score|bold" and the rows are sorted, so the listing order does
        ' not matter; only the AutoLoad profile is bold.
        Assert.Equal({"Profile_0.epf|0%|False", "Profile_1.epf|87.5%|True"}, Rows.Select(Function(Row) Row.SubItems(1).Text & "|" & Row.SubItems(2).Text & "|" & Row.Font.Bold).OrderBy(Function(Text) Text))
    End Sub

    <Fact>
    Public Sub CreateAsksForANameAndRefusesAnEmptyOne()
        InProgram("ProfileTests.Create")
    End Sub

    Public Sub Create()
        Dim Form As vFC.main = Fresh()
        Dim Manager As vFC.ProfileManage = OpenManager()
        ' The create prompt is answered first with an empty name, then with "Biology". Two dialogs
        ' are seen, the second again the name prompt, so the empty name is refused and asked for
        ' again.
        Dim Seen = Replying(Sub() Click(Part(Manager, "PM_CreaLB")), Naming(""), Naming("Biology"))
        Assert.Equal(2, Seen.Count)
        Assert.EndsWith("Set Profile Name", Seen(1))
        Assert.Equal("Biology", Manager.PM_ViewList.SelectedItems(0).SubItems(1).Text)
        ' In the emptied folder the new profile is written as Profile_0.epf, holding the given
        ' name in Spec_0/name.
        Assert.Equal("Biology", Decrypted(Form, Form.AppDataSTR & vFC.main.vFC_Path & "Profile_0.epf").Root.Element("Spec_0").Element("name").Value)
        ' Cancelling the prompt creates nothing, and the list keeps its single row.
        Replying(Sub() Click(Part(Manager, "PM_CreaLB")), Reply(DialogResult.Cancel))
        Assert.Single(Manager.PM_ViewList.Items)
    End Sub

    <Fact>
    Public Sub RenameAndDeleteTheSelectedProfile()
        InProgram("ProfileTests.RenameAndDelete")
    End Sub

    Public Sub RenameAndDelete()
        Dim Form As vFC.main = Fresh()
        Dim Location As String = MakeProfile(Form, "Profile_0.epf", "Q", "A")
        Registry.SetValue(Form.RegSTR, "AutoLoad", "Profile_0.epf")
        ' The profile is loaded and the test view made current, so deleting it must also clear the
        ' form's profile and switch its view.
        Form.CurrentProfile = Location
        Form.Load_Profile(Location)
        Form.CurrentViewPanel = Form.TestViewPanel
        Dim Manager As vFC.ProfileManage = OpenManager()
        Manager.PM_ViewList.Items(0).Selected = True
        Replying(Sub() Click(Part(Manager, "PM_ARenLB")), Naming("Botany"))
        Assert.Equal("Botany", Manager.PM_ViewList.Items(0).SubItems(1).Text)
        Assert.Equal("Botany", Decrypted(Form, Location).Root.Element("Spec_0").Element("name").Value)

        Manager.PM_ViewList.Items(0).Selected = True
        ' Cancel keeps the file. OK deletes it, empties the list and, because it was the AutoLoad
        ' profile, resets AutoLoad to "n/a".
        Assert.Equal({"Are you sure you want to delete this profile?"}, Replying(Sub() Click(Part(Manager, "PM_ADelLB")), Reply(DialogResult.Cancel)))
        Assert.True(File.Exists(Location))
        Replying(Sub() Click(Part(Manager, "PM_ADelLB")), Reply(DialogResult.OK))
        Assert.False(File.Exists(Location))
        Assert.Empty(Manager.PM_ViewList.Items)
        Assert.Equal("n/a", Registry.GetValue(Form.RegSTR, "AutoLoad", Nothing))
        ' Every view lets go of the profile: the quiz gives way to the questions.
        Assert.Null(Form.CurrentProfile)
        Assert.Same(Form.VP_Que, Form.CurrentViewPanel)
    End Sub

    <Fact>
    Public Sub LoadByButtonDoubleClickAndEnter()
        InProgram("ProfileTests.Load")
    End Sub

    Public Sub Load()
        Dim Form As vFC.main = Fresh()
        ' Each profile is loaded by a different gesture: the Load button, a double-click on the
        ' list, and Enter raised through the list's OnKeyDown.
        Dim Loads As New Dictionary(Of String, Action(Of vFC.ProfileManage)) From {
            {"Profile_0.epf", Sub(Manager) Click(Part(Manager, "PM_LoadLB"))},
            {"Profile_1.epf", Sub(Manager) DoubleClick(Manager.PM_ViewList)},
            {"Profile_2.epf", Sub(Manager) Raise(Manager.PM_ViewList, "OnKeyDown", New KeyEventArgs(Keys.Enter))}}
        For Each Way In Loads
            MakeProfile(Form, Way.Key, "Question of " & Way.Key, "A")
        Next
        For Each Way In Loads
            Dim Manager As vFC.ProfileManage = OpenManager()
            Manager.PM_ViewList.Items.Cast(Of ListViewItem).First(Function(Row) Row.SubItems(1).Text = Way.Key).Selected = True
            ' Any dialog the load opens is cancelled. Afterwards the manager must be hidden and
            ' the form must hold the chosen file and show its first question.
            Replying(Sub() Way.Value.Invoke(Manager))
            Assert.False(Manager.Visible)
            Assert.EndsWith(Way.Key, Form.CurrentProfile)
            Assert.Equal("Question of " & Way.Key, Form.QA_ViewList.Items(0).Text)
        Next
    End Sub

    <Fact>
    Public Sub AutoLoadIsSetAndClearedAndShownBold()
        InProgram("ProfileTests.AutoLoad")
    End Sub

    Public Sub AutoLoad()
        Dim Form As vFC.main = Fresh()
        MakeProfile(Form, "Profile_0.epf", "Q", "A")
        Dim Manager As vFC.ProfileManage = OpenManager()
        Manager.PM_ViewList.Items(0).Selected = True
        ' The AutoLoad button toggles. On an unset profile it writes the file name to the registry
        ' and bolds the row; on the set one it writes "n/a" and unbolds it. The row is selected
        ' again before the second click.
        Click(Part(Manager, "PM_AAutLB"))
        Assert.Equal("Profile_0.epf", Registry.GetValue(Form.RegSTR, "AutoLoad", Nothing))
        Assert.True(Manager.PM_ViewList.Items(0).Font.Bold)
        Manager.PM_ViewList.Items(0).Selected = True
        Click(Part(Manager, "PM_AAutLB"))
        Assert.Equal("n/a", Registry.GetValue(Form.RegSTR, "AutoLoad", Nothing))
        Assert.False(Manager.PM_ViewList.Items(0).Font.Bold)
    End Sub

    <Fact>
    Public Sub SearchSelectsTheMatchingProfile()
        InProgram("ProfileTests.Search")
    End Sub

    Public Sub Search()
        Dim Form As vFC.main = Fresh()
        MakeProfile(Form, "Biology.epf", "Q", "A")
        MakeProfile(Form, "Chemistry.epf", "Q", "A")
        Dim Manager As vFC.ProfileManage = OpenManager()
        ' The text is typed into the search box and its magnifier clicked. The lower-case "chem"
        ' must select Chemistry.epf alone.
        Manager.PM_SearSB.srch.Text = "chem"
        Click(Manager.PM_SearSB.magn)
        Assert.Equal({"Chemistry.epf"}, Manager.PM_ViewList.SelectedItems.Cast(Of ListViewItem).Select(Function(Row) Row.SubItems(1).Text))
    End Sub

    <Fact>
    Public Sub ManagerImportsAProfileAndExportsTheSelectedOne()
        InProgram("ProfileTests.ManagerImportExport")
    End Sub

    Public Sub ManagerImportExport()
        Dim Form As vFC.main = Fresh()
        ' The pack is moved out of the profiles folder, so importing it must copy it back in as
        ' Profile_0.epf, listed under its file name Pack.epf.
        Dim Outside As String = Moved(MakeProfile(Form, "Pack.epf", "Capital of France?", "Paris"))
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
        Dim Manager As vFC.ProfileManage = OpenManager()
        Replying(Sub() Click(Part(Manager, "PM_AImpLB")), Choosing(Outside))
        Assert.Equal("Pack.epf", Manager.PM_ViewList.Items(0).SubItems(1).Text)
        Assert.True(File.Exists(Form.AppDataSTR & vFC.main.vFC_Path & "Profile_0.epf"))

        Manager.PM_ViewList.Items(0).Selected = True
        ' Exporting from the manager first loads the profile, after one confirmation. The form
        ' then shows the question-pack view with its export panel open.
        Assert.Equal({"This profile will be loaded. Do you wish to continue?"}, Replying(Sub() Click(Part(Manager, "PM_AExpLB")), Reply(DialogResult.OK)))
        Assert.EndsWith("Profile_0.epf", Form.CurrentProfile)
        Assert.Same(Form.VP_QPk, Form.CurrentViewPanel)
        Assert.True(Form.IE_Export_QuestionPack)
        Assert.True(DirectCast(Part(Form, "IE_ExPanel"), Panel).Visible)
    End Sub

    <Fact>
    Public Sub ImportExportViewExportsTheProfile()
        InProgram("ProfileTests.ExportProfile")
    End Sub

    Public Sub ExportProfile()
        Dim Form As vFC.main = Loaded()
        Dim Target As String = Elsewhere("export.epf")
        ' The current profile was moved outside by Loaded. The export must write a copy that
        ' decrypts and holds its question at the chosen target.
        Click(Form.VP_QPk)
        Dim View As Panel = Part(Form, "IEPanel")
        Assert.True(View.Visible AndAlso View.Enabled)
        Replying(Sub() Click(Part(Form, "IE_ExpoBT")), Choosing(Target))
        Assert.Equal("Capital of France?", Decrypted(Form, Target).Root.Element("Ques").Element("item").Element("ques").Value)
    End Sub

    <Fact>
    Public Sub ImportExportViewExportsAQuestionPackWithItsDetailsAndNoStatistics()
        InProgram("ProfileTests.ExportQuestionPack")
    End Sub

    ''' <summary>
    ''' The steps run in order: the export panel opens, the default details are refused, the filled
    ''' details export, and the pack is then read back through the import preview.
    ''' </summary>
    Public Sub ExportQuestionPack()
        Dim Form As vFC.main = Loaded()
        Dim Target As String = Elsewhere("question-pack.epf")
        Click(Form.VP_QPk)
        Click(Part(Form, "IE_ExQPBT"))
        Assert.True(DirectCast(Part(Form, "IE_ExPanel"), Panel).Visible)
        Assert.Equal({"The exportation details are invalid. Please correct."}, Replying(Sub() Click(Part(Form, "IE_QPExBT"))))

        Part(Form, "IE_NameTX").Text = "Capitals" : Part(Form, "IE_CateTX").Text = "Geography"
        DirectCast(Part(Form, "IE_VersNU"), NumericUpDown).Value = 1.5D
        DirectCast(Part(Form, "IE_DateDP"), DateTimePicker).Value = New Date(2024, 3, 1)
        ' The date is written under en-US and read back under de-DE. Getting the same day back
        ' shows that it survives a change of culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' Any file with "5" appended to the target name is removed first, so its absence
        ' afterwards shows that only the pack was written.
        File.Delete(Target & "5")
        Replying(Sub() Click(Part(Form, "IE_QPExBT")), Choosing(Target))
        ' The pack alone is written, and its date reads back under another culture.
        Assert.False(File.Exists(Target & "5"))
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Replying(Sub() Click(Part(Form, "IE_ImQPBT")), Choosing(Target))
        Assert.Equal("01.03.24", Part(Form, "IE_IDateTX").Text)
        Dim Pack As XDocument = Decrypted(Form, Target)
        Dim Details = Pack.Root.Element("Spec_0")
        ' Fields left untouched come out as their fallbacks: author Anonymous and description "No
        ' description...".
        Assert.Equal({"Capitals", "Anonymous", "Geography", "1.5", "No description..."}, {"name", "auth", "cate", "vers", "desc"}.Select(Function(Name) Details.Element(Name).Value))
        ' A question pack carries no statistics, so its average is -1, while the loaded profile
        ' keeps its 50 once saved.
        Assert.Equal("-1", Pack.Root.Element("Stat").Element("scor").Attribute("aver").Value)
        ' The loaded profile keeps its own details and statistics.
        Form.HardSave()
        Assert.Equal("50", Decrypted(Form, Form.CurrentProfile).Root.Element("Stat").Element("scor").Attribute("aver").Value)

        ' The reset button brings the name box back to its placeholder text.
        Click(Part(Form, "IE_QPReBT"))
        Assert.Equal("Question Pack Name", Part(Form, "IE_NameTX").Text)
    End Sub

    <Fact>
    Public Sub ImportExportViewPreviewsAndImportsAPackOfThisVersionOnly()
        InProgram("ProfileTests.ImportQuestionPack")
    End Sub

    Public Sub ImportQuestionPack()
        Dim Form As vFC.main = Loaded()
        Dim Pack As String = Moved(MakeProfile(Form, "Pack.epf", "2 + 2", "4"))
        ' The Spec_0 element is replaced with full details, so each preview box can be checked
        ' against a known value.
        Rewrite(Form, Pack, Sub(Doc) Doc.Root.Element("Spec_0").ReplaceWith(<Spec_0><auth>Ann</auth><name>Capitals</name><desc>Cities</desc><cate>Geography</cate><vers>1.5</vers><date>2024-03-01</date></Spec_0>))
        Click(Form.VP_QPk)
        Replying(Sub() Click(Part(Form, "IE_ImQPBT")), Choosing(Pack))
        Assert.True(DirectCast(Part(Form, "IE_ImPanel"), Panel).Visible)
        Assert.Equal({"Capitals", "Ann", "Geography", "1.5", "01.03.24", "Cities"}, {"IE_INameTX", "IE_IAuthTX", "IE_ICateTX", "IE_IVersTX", "IE_IDateTX", "IE_IDescTX"}.Select(Function(Box) Part(Form, Box).Text))
        ' Cancel hides the preview and resets its boxes to their placeholders.
        Click(Part(Form, "IE_QPCaBT"))
        Assert.False(DirectCast(Part(Form, "IE_ImPanel"), Panel).Visible)
        Assert.Equal("Question Pack Name", Part(Form, "IE_INameTX").Text)

        Replying(Sub() Click(Part(Form, "IE_ImpoBT")), Choosing(Pack))
        Replying(Sub() Click(Part(Form, "IE_QPImBT")), Reply(DialogResult.Cancel))
        Dim Copy As String = Form.AppDataSTR & vFC.main.vFC_Path & "Profile_0.epf"
        ' The import copies the pack unchanged as Profile_0.epf; any dialog that follows is
        ' cancelled.
        Assert.Equal(File.ReadAllText(Pack), File.ReadAllText(Copy))

        ' A pack that needs a later version of the program is refused.
        Rewrite(Form, Pack, Sub(Doc) Doc.Root.Element("Meta").Element("Min_Ver").Value = "9999")
        ' With a Min_Ver of 9999 the preview is refused. Skip(1) drops the file dialog's own text,
        ' leaving only the error message, which OK closes.
        Assert.Equal({"Unable to read document. It appears to be invalid."}, Replying(Sub() Click(Part(Form, "IE_ImQPBT")), Choosing(Pack), Reply(DialogResult.OK)).Skip(1))
    End Sub

    <Fact>
    Public Sub ImportExportViewImportsAVersion1PackUnderTheNameGiven()
        InProgram("ProfileTests.ImportVersion1Pack")
    End Sub

    Public Sub ImportVersion1Pack()
        Dim Form As vFC.main = Loaded()
        Dim Zip As String = Elsewhere("version-1-pack.zip")
        Using Pack As New Ionic.Zip.ZipFile()
            ' A version-1 pack is built as a zip whose entries come in pairs numbered from 0: nQ
            ' holds the question and nA its answer.
            Pack.AddEntry("0Q", "Capital of Italy?") : Pack.AddEntry("0A", "Rome")
            Pack.AddEntry("1Q", "3 + 3") : Pack.AddEntry("1A", "6")
            Pack.Save(Zip)
        End Using
        Click(Form.VP_QPk)
        ' A cancelled name ends the import.
        Replying(Sub() Click(Part(Form, "IE_IQP1BT")), Choosing(Zip), Reply(DialogResult.OK), Reply(DialogResult.Cancel))
        Assert.Empty(Directory.GetFiles(Form.AppDataSTR & vFC.main.vFC_Path))
        ' With a name given, the pack becomes Profile_0.epf with the pairs as items in order. The
        ' name is also stored in the registry's profile key under the value "0".
        Replying(Sub() Click(Part(Form, "IE_IQP1BT")), Choosing(Zip), Reply(DialogResult.OK), Naming("Old Pack"), Reply(DialogResult.Cancel))
        Dim Imported As XDocument = Decrypted(Form, Form.AppDataSTR & vFC.main.vFC_Path & "Profile_0.epf")
        Assert.Equal("Old Pack", Imported.Root.Element("Spec_0").Element("name").Value)
        Assert.Equal({"Capital of Italy?|Rome", "3 + 3|6"}, Imported.Root.Element("Ques").Elements.Select(Function(Item) Item.Element("ques").Value & "|" & Item.Element("answ").Value))
        Assert.Equal("Old Pack", Registry.GetValue(Form.RegSTR_Profile, "0", Nothing))
    End Sub

    <Fact>
    Public Sub AProfileOnTheCommandLineIsOfferedForImportAndLoaded()
        InProgram("ProfileTests.CommandLine")
    End Sub

    Public Sub CommandLine()
        Dim Form As vFC.main = Fresh()
        Dim Outside As String = Moved(MakeProfile(Form, "Pack.epf", "Capital of France?", "Paris"))
        ' The import asks first and reports success afterwards; Yes and OK answer them in that
        ' order.
        Assert.Equal({"Would you like to Import the Question Pack?", "The Importation Process has been Successfully Completed"},
                     Replying(Sub() Startup(Outside), Reply(DialogResult.Yes), Reply(DialogResult.OK)))
        Dim Copy As String = Form.AppDataSTR & vFC.main.vFC_Path & "Profile_0.epf"
        Assert.Equal(Copy, Form.CurrentProfile)
        Assert.Equal("Capital of France?", Form.QA_ViewList.Items(0).Text)
        ' A profile of the profiles folder loads as it is; a switch is no profile.
        Form.CurrentProfile = Nothing
        ' CurrentProfile is cleared before each start, so any value afterwards can only come from
        ' that start.
        Assert.Empty(Replying(Sub() Startup(Copy.Replace("\", "/"))))
        Assert.Equal(Copy.Replace("\", "/"), Form.CurrentProfile)
        Form.CurrentProfile = Nothing
        Assert.Empty(Replying(Sub() Startup("/co")))
        Assert.Null(Form.CurrentProfile)
    End Sub

    ''' <summary>
    ''' The program started afresh: no settings, no profiles.
    ''' </summary>
    Private Shared Function Fresh() As vFC.main
        ClearSettings()
        Dim Form As vFC.main = Startup()
        ' Whatever profiles folder exists after the start is deleted, so every job begins with
        ' none.
        If Directory.Exists(Form.AppDataSTR & vFC.main.vFC_Path) Then Directory.Delete(Form.AppDataSTR & vFC.main.vFC_Path, True)
        Return Form
    End Function

    ''' <summary>
    ''' The window shown with a profile loaded at start (AutoLoad) whose score average is 50.
    ''' </summary>
    Private Shared Function Loaded() As vFC.main
        Dim Form As vFC.main = Fresh()
        ' The average is forced to 50 so the export tests can tell the profile's statistics from a
        ' pack's.
        Rewrite(Form, MakeProfile(Form, "Profile_9.epf", "Capital of France?", "Paris"), Sub(Doc) Doc.Root.Element("Stat").Element("scor").SetAttributeValue("aver", "50"))
        Registry.SetValue(Form.RegSTR, "AutoLoad", "Profile_9.epf")
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
        ' After loading, the profile file is moved out of the profiles folder and the form is
        ' pointed at its new place.
        Form.CurrentProfile = Moved(Form.CurrentProfile)
        Return Form
    End Function

    Private Shared Function OpenManager() As vFC.ProfileManage
        ' The manager is shown modeless, so the test drives it directly with no dialog to answer.
        Dim Manager As New vFC.ProfileManage()
        Manager.Show()
        Return Manager
    End Function

    ''' <summary>
    ''' Moves a profile out of the profiles folder, as a file that a user brings.
    ''' </summary>
    Private Shared Function Moved(ByVal Location As String) As String
        Dim Target As String = Elsewhere(Path.GetFileName(Location))
        File.Move(Location, Target)
        Return Target
    End Function

    ''' <summary>
    ''' A file of this name in the test's home folder, none there yet.
    ''' </summary>
    Private Shared Function Elsewhere(ByVal Name As String) As String
        ' The file sits in the Personal folder. Any old file of that name is deleted, so later
        ' checks only see what the test writes.
        Dim Location As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), Name)
        File.Delete(Location)
        Return Location
    End Function

    Private Shared Function Decrypted(ByVal Form As vFC.main, ByVal Location As String) As XDocument
        Dim Text As String = File.ReadAllText(Location)
        ' The last five characters are cut before the form's decrypt runs with its password, its
        ' salt and a further argument of 128.
        Return XDocument.Parse(Form.EF_Decrypt_1000(Text.Substring(0, Text.Length - 5), Form.EPF_EncryptPASS_1000, Form.EPF_EncryptSALT_1000, 128))
    End Function

    Private Shared Sub Rewrite(ByVal Form As vFC.main, ByVal Location As String, ByVal Edit As Action(Of XDocument))
        Dim Doc As XDocument = Decrypted(Form, Location)
        Edit(Doc)
        ' The edited document is written back through the form's HardSave to the same path.
        Form.HardSave(Doc, Location)
    End Sub

    Private Shared Function Part(ByVal Owner As Object, ByVal Name As String) As Control
        Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim Field = Owner.GetType.GetField(Name, Flags)
        ' A field is looked for first, then a property, public or not. When the name is neither,
        ' GetProperty returns Nothing and the call throws.
        Return If(Field IsNot Nothing, Field.GetValue(Owner), Owner.GetType.GetProperty(Name, Flags).GetValue(Owner))
    End Function

    Private Shared Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal Args As EventArgs)
        ' Control's protected On... method is called by name; reflection dispatches virtually, so
        ' the control's own overrides and handlers run.
        GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    ''' <summary>
    ''' Runs Action; the modal dialogs it opens get Replies in turn (one a look, so a dialog that
    ''' stays open gets the next), Cancel past them. Returns the dialogs' texts.
    ''' </summary>
    Private Shared Function Replying(ByVal Action As Action, ByVal ParamArray Replies As Action(Of Form)()) As List(Of String)
        Dim Seen As New List(Of String), Index As Integer = 0
        Dim Ticker As New Timer With {.Interval = 200}
        AddHandler Ticker.Tick, Sub()
                                    ' The last visible modal form is taken, so a dialog opened on
                                    ' top of another is answered first.
                                    Dim Dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(Open) Open.Modal AndAlso Open.Visible)
                                    If Dialog Is Nothing Then Exit Sub
                                    Seen.Add(DialogText(Dialog))
                                    ' Index advances on every tick that finds a dialog, so a
                                    ' dialog still open after its reply gets the next one 200 ms
                                    ' later. Once the replies are used up, every dialog gets
                                    ' Cancel.
                                    If Index < Replies.Length Then Replies(Index)(Dialog) Else Dialog.DialogResult = DialogResult.Cancel
                                    Index += 1
                                End Sub
        Ticker.Start()
        Try
            Action()
        Finally
            Ticker.Dispose()
        End Try
        Return Seen
    End Function

    Private Shared Function Reply(ByVal Result As DialogResult) As Action(Of Form)
        ' Setting DialogResult closes a modal form.
        Return Sub(Dialog) Dialog.DialogResult = Result
    End Function

    ''' <summary>
    ''' Types the name into the name prompt and presses Enter.
    ''' </summary>
    Private Shared Function Naming(ByVal Name As String) As Action(Of Form)
        Return Sub(Dialog)
                   ' The prompt must hold exactly one text box, or Single throws. The name is then
                   ' sent with Enter as a KeyUp.
                   Dim Box As TextBox = Dialog.Controls.OfType(Of TextBox).Single()
                   Box.Text = Name
                   Raise(Box, "OnKeyUp", New KeyEventArgs(Keys.Enter))
               End Sub
    End Function

    ''' <summary>
    ''' Types the file name into a file dialog and presses its Open or Save button.
    ''' </summary>
    Private Shared Function Choosing(ByVal FileName As String) As Action(Of Form)
        Return Sub(Dialog)
                   ' The file-name box is the first ComboBox of exactly that type in drop-down
                   ' style, so subclasses are excluded. The button is matched by its text, Open or
                   ' Save.
                   Dialog.Controls.OfType(Of ComboBox).First(Function(Box) Box.GetType Is GetType(ComboBox) AndAlso Box.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                   Dialog.Controls.OfType(Of Button).First(Function(Button) Button.Text = "Open" OrElse Button.Text = "Save").PerformClick()
               End Sub
    End Function
End Class
