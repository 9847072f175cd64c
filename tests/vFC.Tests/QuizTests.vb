''' <summary>
''' Drives the quiz view end to end through its own controls: MakeQuiz writes and encrypts a
''' seven-question profile with one special case per question and makes it the AutoLoad profile,
''' OpenQuiz starts the program on it and switches to the quiz view, and Answer and RunThrough play
''' the user's part. Each test begins by clearing settings, so its registry values and the profile
''' file start fresh. ProfileText decrypts the saved file again, so results can be checked on disk
''' as well as on screen. Dialogs raised at restart, exit and the end are captured and answered
''' through Dialogs.Answering.
''' </summary>
Public Class QuizTests
    ''' <summary>
    ''' Writes Quiz.epf, a profile of seven questions: 0 typed with acceptable answers, 1 True/False,
    ''' 2 with a picture, 3 followed by 4, 5 case-sensitive, 6 disabled; sets it as AutoLoad.
    ''' </summary>
    Private Shared Function MakeQuiz(ByVal Form As vFC.main, Optional ByVal Shuffle As Integer = 0) As String
        ' The profile starts with plain question/answer pairs. Items 0 to 6 below match this
        ' argument order, so reordering the pairs would move each special case onto a different
        ' question.
        Dim Location As String = MakeProfile(Form, "Quiz.epf", "Capital of France?", "Paris", "The sun is a star.", "True",
                                             "What colour is the picture?", "Red", "First half of 'tic-tac'?", "tic",
                                             "Second half of 'tic-tac'?", "tac", "Chemical symbol of gold?", "Au", "Never asked", "x")
        Dim Doc As XDocument = ProfileText(Form, Location)
        ' A 40 x 30 solid red PNG; PictureAndText later reads a pixel inside it to prove the
        ' picture is the one shown.
        Dim Picture As New IO.MemoryStream
        Using Red As New Bitmap(40, 30)
            Graphics.FromImage(Red).Clear(Color.Red)
            Red.Save(Picture, Imaging.ImageFormat.Png)
        End Using
        ' Shuffle is written as the profile's "shuf" attribute, so OpenQuiz(Shuffle:=1) gives a
        ' shuffled profile and the default 0 gives one asked in stored order.
        Doc.Root.Element("Ques").SetAttributeValue("shuf", Shuffle)
        Dim Items As XElement() = Doc.Root.Element("Ques").Elements.ToArray
        ' Commas separate acceptable answers and "\," keeps a comma inside one, so "PARIS, france
        ' (f.)" in AnswerEach must be judged against "paris, France (F.)".
        Items(0).Element("acan").Value = "paris\, France (F.),Lutetia"
        Items(1).SetAttributeValue("type", 2)
        Items(2).SetAttributeValue("type", 1)
        Items(2).Element("img").SetAttributeValue("src", Convert.ToBase64String(Picture.ToArray))
        Items(2).Element("img").SetAttributeValue("type", "png")
        ' Questions 3 and 4 point at each other, one as "folb" and one as "foll"; Order checks
        ' that 4 always comes straight after 3, even when shuffled.
        Items(3).SetAttributeValue("folb", 4)
        Items(4).SetAttributeValue("foll", 3)
        Items(5).SetAttributeValue("case", 1)
        Items(6).SetAttributeValue("enab", 0)
        ' HardSave writes the edited document back to Location; it must come before AutoLoad is
        ' set, because the program reads the file when the form is shown.
        Form.HardSave(Doc, Location)
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings, "AutoLoad", "Quiz.epf")
        Return Location
    End Function

    ''' <summary>
    ''' Starts the program on Quiz.epf and opens the quiz view.
    ''' </summary>
    Private Function OpenQuiz(Optional ByVal Shuffle As Integer = 0) As vFC.main
        ' MakeQuiz needs a started form, and the profile must be written before Show so that
        ' AutoLoad finds it.
        Dim Form As vFC.main = Startup()
        MakeQuiz(Form, Shuffle)
        Form.Show()
        Click(Form.TestViewPanel)
        Return Form
    End Function

    Private Function Button(ByVal Form As vFC.main, ByVal Name As String) As Label
        Return DirectCast(Form.Controls("TSPanel").Controls(Name), Label)
    End Function

    ''' <summary>
    ''' Answers the question on show as the user does: True/False by its button, else typed, then Enter.
    ''' </summary>
    Private Sub Answer(ByVal Form As vFC.main, ByVal Text As String)
        ' A visible True button marks a True/False question, which is answered by clicking; every
        ' other reply goes through the text box.
        If DirectCast(Form.TS_TrueBT, Label).Visible Then
            Click(DirectCast(If(Text = "True", Form.TS_TrueBT, Form.TS_FalsBT), Label))
        Else
            Form.TS_AnswTX.Text = Text
            ' OnKeyUp is protected on Control, so reflection raises the KeyUp event with Enter, as
            ' a user's key press would, and the answer is submitted.
            GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.TS_AnswTX, {New KeyEventArgs(Keys.Enter)})
        End If
    End Sub

    ''' <summary>
    ''' Begins the quiz and answers every question "x"; returns the questions in the order asked and
    ''' the texts of the dialogs at the end (answered with Result).
    ''' </summary>
    Private Function RunThrough(ByVal Form As vFC.main, ByRef Dialogs As List(Of String), Optional ByVal Result As DialogResult = DialogResult.Cancel) As List(Of String)
        Dim Asked As New List(Of String)
        ' TS_AnswBT begins the quiz, and the first question is then on show.
        Click(DirectCast(Form.TS_AnswBT, Label))
        ' The loop answers until TS_Started turns false. The last answer raises the end dialogs,
        ' so the whole loop runs inside Answering, which answers them with Result and hands back
        ' their texts through the ByRef Dialogs.
        Dialogs = Tests.Dialogs.Answering(Result, Sub()
                                                       Do While Form.TS_Started
                                                           Asked.Add(Form.TS_QuesLB.Text)
                                                           Answer(Form, "x")
                                                       Loop
                                                   End Sub)
        Return Asked
    End Function

    Private Shared Function ProfileText(ByVal Form As vFC.main, ByVal Location As String) As XDocument
        Dim Text As String = File.ReadAllText(Location)
        ' The saved file is decrypted with the form's own pass and salt after its last five
        ' characters are cut off, and the result is parsed as XML.
        Return XDocument.Parse(Form.EF_Decrypt_1000(Text.Substring(0, Text.Length - 5), Form.EPF_EncryptPASS_1000, Form.EPF_EncryptSALT_1000))
    End Function

    <Fact>
    Public Sub AnswersAreJudgedByTheAnswersTheirCaseAndTrueFalse()
        InProgram("QuizTests.AnswerEach")
    End Sub

    Public Sub AnswerEach()
        ClearSettings()
        Dim Form As vFC.main = OpenQuiz()
        Dim Panel As Control = Form.Controls("TSPanel")
        ' The quiz panel must be both shown and enabled once OpenQuiz switches views.
        Assert.True(Panel.Visible AndAlso Panel.Enabled)
        Click(DirectCast(Form.TS_AnswBT, Label))
        Assert.Equal("Capital of France?", Form.TS_QuesLB.Text)
        ' An acceptable answer, in another case and with brackets and a dot; False to a true
        ' statement; a wrong colour; the follow-on pair; the case-sensitive symbol in lower case.
        For Each Reply As String In {"PARIS, france (f.)", "False", "Blue", "tic", "tac"}
            Answer(Form, Reply)
        Next
        ' Answering the sixth and last enabled question ends the quiz, so its summary dialog is
        ' captured here and cancelled.
        Dim Summary = Dialogs.Answering(DialogResult.Cancel, Sub() Answer(Form, "au"))
        ' Column 1 of each answered row holds the verdict. Case-insensitive match for 0; "False"
        ' to a true statement for 1; "Blue" against "Red" for 2; "tic" and "tac" for 3 and 4; "au"
        ' against the case-sensitive "Au" for 5. Only six rows appear because question 6 is
        ' disabled.
        Assert.Equal({"True", "False", "False", "True", "True", "False"}, Enumerable.Range(0, 6).Select(Function(Row) Form.TestLogUserAnswer(Row, 1)))
        ' 3 right of 6 asked gives 3 / 6 = 50.0%.
        Assert.Contains("Questions Correct: 3" & vbNewLine & "Questions Incorrect: 3" & vbNewLine & "Score: 50.0%", Assert.Single(Summary))
        Assert.False(Form.TS_Started)
    End Sub

    <Fact>
    Public Sub FollowOnQuestionsComeRightAfterTheirsDisabledNeverShuffledOrNot()
        InProgram("QuizTests.Order")
    End Sub

    Public Sub Order()
        ClearSettings()
        Dim Ended As List(Of String) = Nothing
        Dim InOrder As List(Of String) = RunThrough(OpenQuiz(), Ended)
        ' With shuffle off, the six enabled questions come in profile order, and the disabled
        ' seventh never appears.
        Assert.Equal({"Capital of France?", "The sun is a star.", "What colour is the picture?", "First half of 'tic-tac'?",
                      "Second half of 'tic-tac'?", "Chemical symbol of gold?"}, InOrder)
        ' The profile's shuffle flag, as the Q&A view's Shuffle button (its own issue) sets it on load.
        Dim Form As vFC.main = OpenQuiz(Shuffle:=1)
        ' The private QaShuffleBool is set directly, in the way the existing comment says the
        ' Shuffle button would set it.
        GetType(vFC.main).GetField("QaShuffleBool", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Form, True)
        Dim Orders As New List(Of String)
        ' The same form runs six quizzes in a row, since RunThrough starts each one again with
        ' TS_AnswBT.
        For Run As Integer = 1 To 6
            Dim Shuffled As List(Of String) = RunThrough(Form, Ended)
            ' Sorting both lists shows that each run asks exactly the same six questions, only in
            ' a different order.
            Assert.Equal(InOrder.OrderBy(Function(Q) Q), Shuffled.OrderBy(Function(Q) Q))
            Assert.Equal(Shuffled.IndexOf("First half of 'tic-tac'?") + 1, Shuffled.IndexOf("Second half of 'tic-tac'?"))
            Orders.Add(String.Join("|", Shuffled))
        Next
        ' At least two of the six orders must differ; otherwise the shuffle flag changed nothing.
        Assert.True(Orders.Distinct.Count > 1)
    End Sub

    <Fact>
    Public Sub ExitAndRestartAreAsked()
        InProgram("QuizTests.ExitAndRestart")
    End Sub

    Public Sub ExitAndRestart()
        ClearSettings()
        Dim Form As vFC.main = OpenQuiz()
        Click(DirectCast(Form.TS_AnswBT, Label))
        Answer(Form, "Paris")
        ' Restart asks first, and Cancel leaves the quiz on the second question that "Paris" moved
        ' it to.
        Assert.Equal({"Are you sure you wish to restart? All progress will be lost."}, Dialogs.Answering(DialogResult.Cancel, Sub() Click(Button(Form, "restart"))))
        Assert.Equal("The sun is a star.", Form.TS_QuesLB.Text)
        ' OK restarts the quiz from its first question.
        Dialogs.Answering(DialogResult.OK, Sub() Click(Button(Form, "restart")))
        Assert.Equal("Capital of France?", Form.TS_QuesLB.Text)
        Assert.Equal({"Are you sure you wish to quit? All progress will be lost."}, Dialogs.Answering(DialogResult.Cancel, Sub() Click(Button(Form, "exit"))))
        ' A cancelled exit must leave the quiz running and its answer box usable.
        Assert.True(Form.TS_Started)
        Assert.True(Form.TS_AnswTX.Enabled)
        Dialogs.Answering(DialogResult.OK, Sub() Click(Button(Form, "exit")))
        Assert.False(Form.TS_Started)
        Assert.Equal("", Form.TS_QuesLB.Text)
    End Sub

    <Fact>
    Public Sub FullScreenAndBackAndOpenedInFullScreenBySetting()
        InProgram("QuizTests.FullScreen")
    End Sub

    Public Sub FullScreen()
        ClearSettings()
        ' TsOpenInFullscreen is written before Startup so that the setting is read when the
        ' program loads.
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "TsOpenInFullscreen", 1)
        Dim Form As vFC.main = Startup()
        MakeQuiz(Form)
        Form.Show()
        ' The bounds are taken before the quiz view opens, so they are the windowed size that
        ' leaving full screen must restore exactly.
        Dim Normal As Rectangle = Form.Bounds
        Click(Form.TestViewPanel)
        Dim Column As vFC.ViewPanel = DirectCast(Form.Controls("ViewPanel"), vFC.ViewPanel)
        Assert.Equal(FormBorderStyle.None, Form.FormBorderStyle)
        ' Under Mono the border goes after the client was sized: the client then covers a little more.
        Assert.True(New Rectangle(Form.PointToScreen(Point.Empty), Form.ClientSize).Contains(Screen.PrimaryScreen.Bounds))
        ' Full screen also snaps the view column, and going back unsnaps it.
        Assert.True(Column.Snapped)
        Click(Button(Form, "full"))
        Assert.Equal(FormBorderStyle.Sizable, Form.FormBorderStyle)
        Assert.Equal(Normal, Form.Bounds)
        Assert.False(Column.Snapped)
        Click(Button(Form, "full"))
        Assert.Equal(FormBorderStyle.None, Form.FormBorderStyle)
    End Sub

    <Fact>
    Public Sub FontLargerAndSmallerIsShownAndKept()
        InProgram("QuizTests.FontSize")
    End Sub

    Public Sub FontSize()
        ClearSettings()
        ' Pro_Clos is set to 0 before the program starts; the Close below is then met by one
        ' dialog, answered Yes.
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Pro_Clos", 0)
        Dim Form As vFC.main = OpenQuiz()
        Assert.Equal(16, Form.TS_QuesLB.Font.Size)
        ' Each change of size shows a sample sentence in the question label and clears it again
        ' later.
        Click(Button(Form, "fontIncrease"))
        Assert.Equal(20, Form.TS_QuesLB.Font.Size)
        Assert.True(Form.TS_QuesLB.Font.Height > 0)
        Assert.Equal("This is a sample of your new font size.", Form.TS_QuesLB.Text)
        Click(Button(Form, "fontDecrease"))
        Click(Button(Form, "fontDecrease"))
        ' Two decreases from 20 end at 14.
        Assert.Equal(14, Form.TS_QuesLB.Font.Size)
        Dim Shown As Date = Date.Now
        ' Messages are pumped for up to 10 seconds so that the timed clearing of the sample text
        ' can run.
        Do While Form.TS_QuesLB.Text <> "" AndAlso Date.Now < Shown.AddSeconds(10)
            Application.DoEvents()
        Loop
        Assert.Equal("", Form.TS_QuesLB.Text)
        Dialogs.Answering(DialogResult.Yes, Sub() Form.Close())
        ' A fresh start on the same profile must come back at 14, which proves the size was saved
        ' when the form closed.
        Form = OpenQuiz()
        Assert.Equal(14, Form.TS_QuesLB.Font.Size)
    End Sub

    <Fact>
    Public Sub PictureAndTextOfAQuestion()
        InProgram("QuizTests.PictureAndText")
    End Sub

    Public Sub PictureAndText()
        ClearSettings()
        Dim Form As vFC.main = OpenQuiz()
        Click(DirectCast(Form.TS_AnswBT, Label))
        ' Question 0 has no picture, so the image button stays disabled until question 2 is
        ' reached.
        Assert.False(Button(Form, "image").Enabled)
        Answer(Form, "Paris")
        Answer(Form, "True")
        Assert.True(Button(Form, "image").Enabled)
        Click(Button(Form, "image"))
        Assert.Equal("", Form.TS_QuesLB.Text)
        ' (20, 15) lies inside the red image, so a red pixel there shows the picture from the
        ' profile was drawn as the label's background.
        Assert.Equal(Color.Red.ToArgb, DirectCast(Form.TS_QuesLB.BackgroundImage, Bitmap).GetPixel(20, 15).ToArgb)
        ' The question button puts the text back and removes the picture.
        Click(Button(Form, "question"))
        Assert.Null(Form.TS_QuesLB.BackgroundImage)
        Assert.Equal("What colour is the picture?", Form.TS_QuesLB.Text)
    End Sub

    <Fact>
    Public Sub TheEndWritesTheStatsSavesAndShowsTheSummaryThenFullStats()
        InProgram("QuizTests.EndWithSummary")
    End Sub

    Public Sub EndWithSummary()
        ClearSettings()
        Dim Form As vFC.main = OpenQuiz()
        Dim Ended As List(Of String) = Nothing
        RunThrough(Form, Ended, DialogResult.OK)
        ' Every question was answered "x", so the best score saved below is 0.
        Assert.StartsWith("You have successfully answered all of the questions.", Assert.Single(Ended))
        Assert.Same(Form.VP_FSt, Form.CurrentViewPanel)
        Dim Saved As XElement = ProfileText(Form, Form.CurrentProfile).Root
        ' comp counts finished quizzes and is written to disk because Autosave is left at its
        ' default after ClearSettings.
        Assert.Equal("1", Saved.Element("Stat").Attribute("comp").Value)
        Assert.Equal("0", Saved.Element("Stat").Element("scor").Attribute("best").Value)
        ' Each of the six asked questions records one incorrect answer; the disabled seventh
        ' records none.
        Assert.Equal({"1", "1", "1", "1", "1", "1", "0"}, Saved.Element("Stat").Elements("item").Select(Function(Item) Item.Attribute("inco").Value))
        ' The full stats keep one item per question asked in the last quiz.
        Assert.Equal(6, Saved.Element("FSta").Elements("item").Count)
    End Sub

    <Fact>
    Public Sub WithoutAutosaveTheEndAsksAndTheFullStatsSettingSkipsTheSummary()
        InProgram("QuizTests.EndAskingToSave")
    End Sub

    Public Sub EndAskingToSave()
        ClearSettings()
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Autosave", 0)
        ' With TS_FSRe set, the end goes straight to full stats, so the save question is the only
        ' dialog.
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "TS_FSRe", 1)
        Dim Form As vFC.main = OpenQuiz()
        Dim Ended As List(Of String) = Nothing
        RunThrough(Form, Ended, DialogResult.Cancel)
        Assert.Equal({"Would you like to save Changes?"}, Ended)
        Assert.Same(Form.VP_FSt, Form.CurrentViewPanel)
        ' After Cancel the file on disk still shows 0 completions.
        Assert.Equal("0", ProfileText(Form, Form.CurrentProfile).Root.Element("Stat").Attribute("comp").Value)
        Click(Form.TestViewPanel)
        RunThrough(Form, Ended, DialogResult.OK)
        ' The second run saves 2, so the unsaved first completion was kept in memory and written
        ' along with the second.
        Assert.Equal("2", ProfileText(Form, Form.CurrentProfile).Root.Element("Stat").Attribute("comp").Value)
    End Sub
End Class
