Imports System.Reflection

''' <summary>
''' The Q&A view's jobs, each in a child process (Jobs.InProgram), on a profile of five
''' questions that the job writes and the program loads at start.
''' </summary>
Public Class QATests
    ''' <summary>
    ''' The form that Startup returns in Open. Every helper below reads controls from it, so each
    ''' job must call Open first.
    ''' </summary>
    Private Form As vFC.main

    ''' <summary>
    ''' Builds a known state for each job. Clearing the settings comes before Startup so that no
    ''' earlier run's settings are read. MakeProfile needs the form for its folder and its save, and
    ''' AutoLoad is set before Show.
    ''' </summary>
    Private Sub Open()
        ClearSettings()
        Form = Startup()
        MakeProfile(Form, "QA.epf", "Capital of France?", "Paris", "2 + 2", "4", "Largest planet?", "Jupiter", "Colour of the sky?", "Blue", "What is H2O?", "Water")
        ' AutoLoad takes the bare file name that MakeProfile wrote into the profiles folder, not a
        ' full path.
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings, "AutoLoad", "QA.epf")
        ' Show runs inside Dialogs.Answering with Cancel as the answer. Delete uses the same
        ' helper and checks a dialog's message in the text it returns.
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
    End Sub

    ''' <summary>
    ''' The window's control (or value) of that name, as the Q&A view built it.
    ''' </summary>
    Private Function Part(ByVal Name As String) As Object
        ' A WithEvents field is compiled as a property over a field named with "_".
        Dim Found As FieldInfo = If(GetType(vFC.main).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance), GetType(vFC.main).GetField("_" & Name, BindingFlags.NonPublic Or BindingFlags.Instance))
        ' If neither the plain name nor the underscored name exists, Found is Nothing and this
        ' call throws, so a misspelt control name fails the job here.
        Return Found.GetValue(Form)
    End Function

    ''' <summary>
    ''' Rows come in display order, so after a sort or a delete an index follows what the list
    ''' shows. Text is the question, SubItems(1) the shown number and SubItems(2) the answer.
    ''' </summary>
    Private Function Rows() As ListViewItem()
        Return Form.QA_ViewList.Items.Cast(Of ListViewItem).ToArray
    End Function

    ''' <summary>
    ''' Rows are chosen by their shown number, not their position. After a delete the numbers close
    ''' up: removing question 2 makes "Largest planet?" number 2. Single throws unless exactly one
    ''' row has that number.
    ''' </summary>
    Private Sub Pick(ParamArray Numbers As Integer())
        ' Clearing first means only the given numbers end up selected, and the selection changes
        ' even when the same row is picked again.
        Form.QA_ViewList.SelectedItems.Clear()
        For Each Number As Integer In Numbers
            Rows.Single(Function(Row) Row.SubItems(1).Text = CStr(Number)).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Clicks the editor's label, types Text into the box that takes its place, and clicks the
    ''' editor's free space, which ends the edit.
    ''' </summary>
    Private Sub Type(ByVal Label As String, ByVal Text As String)
        ' Clicking the label brings up its text box. The box's name is the label's with LB changed
        ' to TX, so QA_QuesLB gives QA_QuesTX.
        Click(Part(Label))
        Dim Box As TextBox = Part(Label.Replace("LB", "TX"))
        ' This checks that the box appeared before any text goes in, so a label that no longer
        ' opens its box fails here rather than at a later save.
        Assert.True(Box.Visible)
        Box.Text = Text
        Click(Part("VPQA_Edit"))
    End Sub

    Private Function Text(ByVal Name As String) As String
        ' Part returns Object. The cast to Control lets labels, combo boxes and buttons all give
        ' their Text.
        Return DirectCast(Part(Name), Control).Text
    End Function

    ''' <summary>
    ''' The questions of the profile file as the program reads it back.
    ''' </summary>
    Private Function Saved() As XElement()
        ' This reads the file the form has loaded, which is the one MakeProfile wrote and each
        ' save has rewritten since.
        Dim File As String = IO.File.ReadAllText(Form.CurrentProfile)
        Assert.EndsWith("_1000", File)
        ' "Paris" is an answer in the profile. It must not appear in the saved text, which shows
        ' the file is not plain XML.
        Assert.DoesNotContain("Paris", File)
        ' The five characters removed are the "_1000" suffix checked above. The rest is decrypted
        ' with the form's own routine and settings, giving back the XML that MakeProfile built.
        Dim Doc As XDocument = XDocument.Parse(Form.EF_Decrypt_1000(File.Substring(0, File.Length - 5), Form.EPF_EncryptPASS_1000, Form.EPF_EncryptSALT_1000, 128))
        ' Items come in file order by indx. Saved(1) is the question shown as number 2, because
        ' the shown number is indx plus one.
        Return Doc.Root.Element("Ques").Elements.ToArray
    End Function

    ''' <summary>
    ''' Unlike Pointer's Raise, this looks the method up on the target's runtime type and takes any
    ''' EventArgs. That lets it reach the list's protected OnDoubleClick and OnColumnClick.
    ''' </summary>
    Private Shared Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal Args As EventArgs)
        Target.GetType.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    ''' <summary>
    ''' Each Fact only names its job as Class.Method text, which must match the public Sub below it.
    ''' </summary>
    <Fact>
    Public Sub ListShowsTheQuestionsAndTheEditorTheSelectedOne()
        InProgram("QATests.ListAndEditor")
    End Sub

    Public Sub ListAndEditor()
        Open()
        ' The first row is question 1: number "1", its question text, and "Paris" in the answer
        ' column.
        Assert.Equal({"1", "Capital of France?", "Paris"}, {Rows(0).SubItems(1).Text, Rows(0).Text, Rows(0).SubItems(2).Text})
        Assert.Equal(5, Rows.Length)
        Pick(2)
        ' MakeProfile saved an empty acan, so the acceptable-answers label shows its placeholder.
        Assert.Equal({"2 + 2", "4", "Insert Acceptable Answers Here"}, {Text("QA_QuesLB"), Text("QA_AnswLB"), Text("QA_AcAnLB")})
        Assert.True(DirectCast(Part("QA_DeleLB"), Control).Enabled)
        Assert.Equal("Disable", Text("QA_ToggLB"))
    End Sub

    <Fact>
    Public Sub EditedQuestionIsSavedEncryptedAndShownOnReload()
        InProgram("QATests.EditAndSave")
    End Sub

    Public Sub EditAndSave()
        Open()
        Pick(2)
        Type("QA_QuesLB", "Two plus two?")
        Type("QA_AnswLB", "Four")
        ' The acceptable answers left at their placeholder are saved empty.
        Type("QA_AcAnLB", "Insert Acceptable Answers Here")
        Click(Part("QA_Save"))
        ' Question 2 is Saved(1). The placeholder typed into acceptable answers is saved as an
        ' empty string.
        Assert.Equal({"Two plus two?", "Four", ""}, {Saved(1).Element("ques").Value, Saved(1).Element("answ").Value, Saved(1).Element("acan").Value})
        Type("QA_AcAnLB", "four")
        Click(Part("QA_Save"))
        Assert.Equal("four", Saved(1).Element("acan").Value)
        ' Acceptable answers cleared to their placeholder are a change, saved (autosave) when
        ' another is picked.
        Type("QA_AcAnLB", "Insert Acceptable Answers Here")
        ' Pick clears the selection before selecting 2 again. The check below shows that the save
        ' ran on that change.
        Pick(2)
        Assert.Equal("", Saved(1).Element("acan").Value)
        ' After the reload the list must show the saved edit, and question 1 must still be as
        ' MakeProfile wrote it.
        Form.HardReload()
        Assert.Equal({"Two plus two?", "Four"}, {Rows(1).Text, Rows(1).SubItems(2).Text})
        Assert.Equal("Capital of France?", Saved(0).Element("ques").Value)
    End Sub

    <Fact>
    Public Sub TrueFalseTypeTakesTrueOrFalseAsItsAnswer()
        InProgram("QATests.TrueFalse")
    End Sub

    Public Sub TrueFalse()
        Open()
        Pick(2)
        ' The type box's index is saved as the type attribute. Index 2 makes the answer "True",
        ' index 1 shows the picture button, and index 0 hides it.
        DirectCast(Part("QA_QTypCO"), ComboBox).SelectedIndex = 2
        Assert.Equal("True", Text("QA_AnswLB"))
        Click(Part("QA_Save"))
        Assert.Equal({"2", "True"}, {Saved(1).Attribute("type").Value, Saved(1).Element("answ").Value})
        ' The answer's menu, as a right click on the answer opens it.
        DirectCast(Part("QA_FalsMI"), MenuItem).PerformClick()
        Click(Part("QA_Save"))
        Assert.Equal("False", Saved(1).Element("answ").Value)
        ' Changing the answer through the menu leaves the type as true/false.
        Assert.Equal(2, DirectCast(Part("QA_QTypCO"), ComboBox).SelectedIndex)
    End Sub

    <Fact>
    Public Sub CaseSensitivityIsSaved()
        InProgram("QATests.CaseSensitivity")
    End Sub

    Public Sub CaseSensitivity()
        Open()
        Pick(3)
        DirectCast(Part("QA_CaseCB"), CheckBox).Checked = True
        Click(Part("QA_Save"))
        ' A ticked box is saved as case "1".
        Assert.Equal("1", Saved(2).Attribute("case").Value)
        ' Picking away and back refills the editor from the saved item, so the box state checked
        ' below is the saved one.
        Pick(1) : Pick(3)
        Assert.True(DirectCast(Part("QA_CaseCB"), CheckBox).Checked)
    End Sub

    <Fact>
    Public Sub EnabledIsToggledAndSaved()
        InProgram("QATests.Enabled")
    End Sub

    Public Sub Enabled()
        Open()
        Pick(4)
        Click(Part("QA_ToggLB"))
        Assert.Equal("Enable", Text("QA_ToggLB"))
        ' A disabled question shows in DeactivatedClr, and the label then offers "Enable".
        Assert.Equal(Form.DeactivatedClr, Rows(3).ForeColor)
        Click(Part("QA_Save"))
        Assert.Equal("0", Saved(3).Attribute("enab").Value)
        ' A double click on a row toggles it back.
        Raise(Form.QA_ViewList, "OnDoubleClick", EventArgs.Empty)
        Click(Part("QA_Save"))
        Assert.Equal("1", Saved(3).Attribute("enab").Value)
        ' The editor's toggle takes effect with the question's save.
        Click(Part("VPQA_EnableTog"))
        Assert.Equal("Enable Question", Text("VPQA_EnableTog"))
        ' Before the save, the file still holds enab "1".
        Assert.Equal("1", Saved(3).Attribute("enab").Value)
        Click(Part("QA_Save"))
        Assert.Equal("0", Saved(3).Attribute("enab").Value)
    End Sub

    <Fact>
    Public Sub PictureIsChosenSavedAndKept()
        InProgram("QATests.Picture")
    End Sub

    Public Sub Picture()
        Open()
        ' The picture is 4 by 4 so that its width can be checked after it has been turned into
        ' Base64 and back.
        Dim File As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "picture.png")
        Using Picture As New Bitmap(4, 4) : Picture.Save(File, Imaging.ImageFormat.Png) : End Using
        Pick(3)
        Dim Browse As Label = Part("QA_QTyp_IMG")
        Assert.False(Browse.Visible)
        DirectCast(Part("QA_QTypCO"), ComboBox).SelectedIndex = 1
        Assert.True(Browse.Visible)
        ' The picture's path goes into the file dialog's name box, then Open, as a user does.
        Using Opener As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler Opener.Tick, Sub()
                                        For Each Open As Form In Application.OpenForms
                                            If Open.Modal AndAlso Open.Visible Then
                                                Opener.Stop()
                                                ' Single throws unless exactly one combo box is
                                                ' empty.
                                                Open.Controls.OfType(Of ComboBox).Single(Function(Box) Box.Text = "").Text = File
                                                Open.AcceptButton.PerformClick() : Exit For
                                            End If
                                        Next
                                    End Sub
            Click(Browse)
        End Using
        Click(Part("QA_Save"))
        Dim Source As String = Saved(2).Element("img").Attribute("src").Value
        ' The src attribute holds the picture as Base64. BytestoImage must give back the 4-pixel
        ' width.
        Assert.Equal(4, Form.BytestoImage(Convert.FromBase64String(Source)).Width)
        Assert.Equal("png", Saved(2).Element("img").Attribute("type").Value)
        ' Saving the question again, or another one, keeps its picture.
        Pick(1) : Pick(3)
        Type("QA_AnswLB", "Jupiter!")
        Click(Part("QA_Save"))
        Assert.Equal(Source, Saved(2).Element("img").Attribute("src").Value)
        ' Question 1 never had a picture, so its src stays as MakeProfile wrote it.
        Assert.Equal("", Saved(0).Element("img").Attribute("src").Value)
        ' A written-answer question hides the picture button.
        DirectCast(Part("QA_QTypCO"), ComboBox).SelectedIndex = 0
        Assert.False(Browse.Visible)
    End Sub

    <Fact>
    Public Sub QuestionFollowsAnotherUntilCancelled()
        InProgram("QATests.Follow")
    End Sub

    Public Sub Follow()
        Open()
        Pick(2)
        Click(Part("QaFollowLabel"))
        ' The follow label turns on a mode in which the next double-clicked row becomes the
        ' question to follow.
        Assert.True(Form.QaFollowsSelectionEngaged)
        Pick(5)
        Raise(Form.QA_ViewList, "OnDoubleClick", EventArgs.Empty)
        Assert.False(Form.QaFollowsSelectionEngaged)
        ' No save is clicked here. Question 2 (indx 1) gets foll "4", the indx of question 5, and
        ' question 5 gets folb "1", so the link is stored on both sides by indx.
        Assert.Equal({"4", "1"}, {Saved(1).Attribute("foll").Value, Saved(4).Attribute("folb").Value})
        Assert.Equal("Follows ""What is H2O?""", Text("QaFollowLabel"))
        ' Saving another change keeps the link.
        Type("QA_AnswLB", "four")
        Click(Part("QA_Save"))
        Assert.Equal("4", Saved(1).Attribute("foll").Value)
        Pick(5)
        Assert.Equal("Followed by ""2 + 2""", Text("QaFollowedBy"))
        Pick(2)
        Click(Part("QaCancelFollowing"))
        Click(Part("QA_Save"))
        ' Cancelling and saving puts both sides back to -1, the value MakeProfile writes.
        Assert.Equal({"-1", "-1"}, {Saved(1).Attribute("foll").Value, Saved(4).Attribute("folb").Value})
    End Sub

    <Fact>
    Public Sub NewQuestionIsAddedAndAnEmptyOneMarkedInvalid()
        InProgram("QATests.AddNew")
    End Sub

    Public Sub AddNew()
        Open()
        Pick(1)
        Click(Part("QA_AddNLB"))
        ' The new question is appended as row 6 and selected, and it is saved with indx 5.
        Assert.Equal(6, Rows.Length)
        Assert.True(Rows(5).Selected)
        Assert.Equal({"Insert Question Here", "Insert Answer Here"}, {Text("QA_QuesLB"), Text("QA_AnswLB")})
        ' Until it has a question and an answer it shows as invalid, and the quiz leaves it out.
        Assert.Equal(Form.InvalidClr, Rows(5).ForeColor)
        Type("QA_QuesLB", "Square root of 9?")
        Type("QA_AnswLB", "3")
        Click(Part("QA_Save"))
        Assert.Equal({"5", "Square root of 9?", "3"}, {Saved(5).Attribute("indx").Value, Saved(5).Element("ques").Value, Saved(5).Element("answ").Value})
        Assert.NotEqual(Form.InvalidClr, Rows(5).ForeColor)
        Type("QA_QuesLB", "")
        Click(Part("QA_Save"))
        ' A saved question with empty text is marked invalid again.
        Assert.Equal(Form.InvalidClr, Rows(5).ForeColor)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedQuestionsOnly()
        InProgram("QATests.Delete")
    End Sub

    Public Sub Delete()
        Open()
        Pick(2)
        Assert.Contains("Are you sure you wish to delete this question? All statistics will be reset.", Dialogs.Answering(DialogResult.OK, Sub() Click(Part("QA_DeleLB"))))
        ' After the first delete, the shown numbers are 1 Capital, 2 Largest, 3 Colour and 4 H2O.
        Assert.Equal({"Capital of France?", "Largest planet?", "Colour of the sky?", "What is H2O?"}, Rows.Select(Function(Row) Row.Text))
        Pick(2, 4)
        Assert.True(DirectCast(Part("QA_DeleLB"), Control).Enabled)
        ' With two rows selected, Largest and H2O are deleted.
        Dialogs.Answering(DialogResult.OK, Sub() Click(Part("QA_DeleLB")))
        Assert.Equal({"Capital of France?", "Colour of the sky?"}, Rows.Select(Function(Row) Row.Text))
        Assert.Equal({"Capital of France?", "Colour of the sky?"}, Saved.Select(Function(Q) Q.Element("ques").Value))
        ' The saved indx values close up to 0 and 1, so number 2 is now "Colour of the sky?" with
        ' the answer Blue.
        Assert.Equal({"0", "1"}, Saved.Select(Function(Q) Q.Attribute("indx").Value))
        Pick(2)
        Assert.Equal("Blue", Text("QA_AnswLB"))
    End Sub

    <Fact>
    Public Sub ShuffleIsToggledAndSaved()
        InProgram("QATests.Shuffle")
    End Sub

    Public Sub Shuffle()
        Open()
        Assert.Equal("Shuffle OFF", Text("QA_ShufLB"))
        Pick(1)
        Click(Part("QA_ShufLB"))
        Assert.Equal("Shuffle ON", Text("QA_ShufLB"))
        Click(Part("QA_Save"))
        ' Shuffle lives on the Ques element (the parent of each item), which MakeProfile wrote as
        ' shuf "0".
        Assert.True(CBool(Saved(0).Parent.Attribute("shuf").Value))
    End Sub

    <Fact>
    Public Sub SearchSelectsTheMatchesWithEachOption()
        InProgram("QATests.Search")
    End Sub

    Public Sub Search()
        Open()
        Dim Box As vFC.Search = Form.QASearch
        ' Each search types the words, clicks the magnifier to search, takes the selected numbers,
        ' then clicks again to end the search. A menu click changes an option that stays in force
        ' for later calls.
        Dim Find = Function(Words As String, Menu As String) As String()
                       If Menu IsNot Nothing Then DirectCast(Part(Menu), MenuItem).PerformClick()
                       Box.srch.Text = Words
                       Click(Box.magn)
                       Dim Found As String() = Form.QA_ViewList.SelectedItems.Cast(Of ListViewItem).Select(Function(Row) Row.SubItems(1).Text).ToArray
                       Click(Box.magn)
                       Assert.False(Box.Searching)
                       Return Found
                   End Function
        ' "e" is in questions 1, 3 and 4 and in the answers Jupiter, Blue and Water of 3, 4 and 5.
        ' Only "2 + 2" and "4" lack it.
        Assert.Equal({"1", "3", "4", "5"}, Find("e", Nothing))
        Assert.Equal({"1", "3", "4"}, Find("e", "MI_QAQues"))
        Assert.Equal({"3", "4", "5"}, Find("e", "MI_QAAnsw"))
        Assert.Equal({"3"}, Find("j", "MI_QAAll"))
        ' With case on, "j" misses "Jupiter", while "J" below finds it.
        Assert.Empty(Find("j", "MI_QACase"))
        Assert.Equal({"3"}, Find("J", Nothing))
        ' With the exact option on, "Blu" matches nothing, while the whole answer "Blue" finds
        ' question 4.
        Assert.Empty(Find("Blu", "MI_QAExact"))
        Assert.Equal({"4"}, Find("Blue", Nothing))
        ' The options are kept as the settings of the next start.
        Assert.Equal({1, 1, 1}, {"QA_Search_Type", "QA_Search_Case", "QA_Search_Exac"}.Select(Function(Name) CInt(Registry.GetValue("HKEY_CURRENT_USER\" & Settings & "\Config", Name, 0))))
    End Sub

    <Fact>
    Public Sub ListSortsByEachColumn()
        InProgram("QATests.Sort")
    End Sub

    Public Sub Sort()
        Open()
        Dim Column = Function(Index As Integer) As String()
                         ' A second click on the same column reverses the order. The first click
                         ' on column 1 gives numbers descending.
                         Raise(Form.QA_ViewList, "OnColumnClick", New ColumnClickEventArgs(Index))
                         Return Rows.Select(Function(Row) Row.SubItems(1).Text).ToArray
                     End Function
        Assert.Equal({"1", "2", "3", "4", "5"}, Rows.Select(Function(Row) Row.SubItems(1).Text))
        Assert.Equal({"5", "4", "3", "2", "1"}, Column(1))
        Assert.Equal({"2", "1", "4", "3", "5"}, Column(0))
        Assert.Equal({"5", "3", "4", "1", "2"}, Column(0))
        ' The answers ascending are "4", "Blue", "Jupiter", "Paris", "Water", which gives rows 2,
        ' 4, 3, 1, 5.
        Assert.Equal({"2", "4", "3", "1", "5"}, Column(2))
    End Sub

    <Fact>
    Public Sub CancelRevertsTheEdits()
        InProgram("QATests.Cancel")
    End Sub

    Public Sub Cancel()
        Open()
        Pick(2)
        Type("QA_QuesLB", "Changed")
        DirectCast(Part("QA_QTypCO"), ComboBox).SelectedIndex = 2
        ' Cancel restores both the typed question and the type, and the file keeps the original
        ' text.
        Click(Part("QA_Cancel"))
        Assert.Equal({"2 + 2", "4"}, {Text("QA_QuesLB"), Text("QA_AnswLB")})
        Assert.Equal(0, DirectCast(Part("QA_QTypCO"), ComboBox).SelectedIndex)
        Assert.Equal("2 + 2", Saved(1).Element("ques").Value)
    End Sub
End Class
