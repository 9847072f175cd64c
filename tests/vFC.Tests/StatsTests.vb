Imports System.Reflection

Public Class StatsTests
    ''' <summary>
    ''' vFC started on a profile of three questions, after two quizzes: the first asked all three
    ''' (Paris right in 1 s, 4 right in 5 s, Madrid wrong in 3 s), the second the first two
    ''' (Paris right in 2 s, 4 right in 4 s).
    ''' </summary>
    Public Shared Function AfterTwoQuizzes() As vFC.main
        ' Each caller starts from cleared settings and a fresh profile, so the numbers in the
        ' tests depend only on the two Quiz calls below.
        ClearSettings()
        Dim Form As vFC.main = Startup()
        MakeProfile(Form, "Profile_1.epf", "Capital of France?", "Paris", "2 + 2", "4", "Capital of Spain?", "Madrid")
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings, "AutoLoad", "Profile_1.epf")
        ' The AutoLoad profile is loaded on Show; any dialog then is cancelled.
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
        ' Each tuple is (question index, answer given, right or not, time in ms); "Lisbon" stands
        ' for the wrong answer to question 2.
        Quiz(Form, (0, "Paris", True, 1000), (1, "4", True, 5000), (2, "Lisbon", False, 3000))
        Quiz(Form, (0, "Paris", True, 2000), (1, "4", True, 4000))
        Return Form
    End Function

    ''' <summary>
    ''' A finished quiz, as the quiz view ends it (TS_Act.testComplete): each question asked, in
    ''' order, with the answer given, whether it was right and its time (ms).
    ''' </summary>
    Public Shared Sub Quiz(ByVal Form As vFC.main, ParamArray Asked As (Index As Integer, Answer As String, Right As Boolean, Time As Long)())
        ' The private TestList holds the indexes of the questions asked, in the order asked.
        GetType(vFC.main).GetField("TestList", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, Asked.Select(Function(Question) Question.Index).ToList)
        ' Each log is a row per question asked: column 0 of TestLogAnswer holds the correct answer
        ' from the Q&A list, and column 1 of TestLogUserAnswer holds "True" or "False".
        Form.TestLogAnswer = New String(Asked.Length - 1, 1) {}
        Form.TestLogUserAnswer = New String(Asked.Length - 1, 1) {}
        Form.TestLogElapse = New Long(Asked.Length - 1) {}
        For Each Question In Asked.Select(Function(Item, Order) (Item, Order))
            ' SubItems(2) of the Q&A row is the cell this code uses as the question's correct
            ' answer.
            Form.TestLogAnswer(Question.Order, 0) = Form.QA_ViewList.Items(Question.Item.Index).SubItems(2).Text
            Form.TestLogAnswer(Question.Order, 1) = "False"
            Form.TestLogUserAnswer(Question.Order, 0) = Question.Item.Answer
            Form.TestLogUserAnswer(Question.Order, 1) = Question.Item.Right.ToString
            Form.TestLogElapse(Question.Order) = Question.Item.Time
        Next
        ' The overall time is the sum of the question times, for example 1000 + 5000 + 3000 = 9000
        ' ms for the first quiz.
        Form.TS_OverLO = Asked.Sum(Function(Question) Question.Time)
        ' testComplete records and saves the stats as the quiz view would; any dialog it raises is
        ' cancelled.
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.TS_Acti(vFC.main.TS_Act.testComplete))
    End Sub

    Private Shared Function Rows(ByVal List As ListView) As String()()
        ' Each row becomes an array of its cell texts, with the item text first.
        Return List.Items.Cast(Of ListViewItem).Select(Function(Row) Row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(Cell) Cell.Text).ToArray).ToArray
    End Function

    Private Shared Function Field(Of T)(ByVal Form As vFC.main, ByVal Name As String) As T
        ' Reads a private field of the form by name, so that labels not exposed by the form can be
        ' checked.
        Return CType(GetType(vFC.main).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form), T)
    End Function

    <Fact>
    Public Sub StatsListEachQuestionsRecordAndTheProfilesTotals()
        InProgram("StatsTests.StatsList")
    End Sub

    Public Sub StatsList()
        Dim Form As vFC.main = AfterTwoQuizzes()
        Click(Form.VP_Sta)
        Assert.True(Form.Controls("STPanel").Visible)
        ' France: 1 + 2 = 3 s in total, 1.50 s average, 2 right of 2. 2 + 2: 5 + 4 = 9 s, 4.50 s.
        ' Spain: its one wrong answer adds no time, so both times are 0.00 and the count is 0
        ' right of 1.
        Assert.Equal({({"Capital of France?", "1", "3.00 sec.", "1.50 sec.", "2", "2"}),
                      ({"2 + 2", "2", "9.00 sec.", "4.50 sec.", "2", "2"}),
                      ({"Capital of Spain?", "3", "0.00 sec.", "0.00 sec.", "0", "1"})}, Rows(Form.ST_ViewList))
        Assert.Equal("Times Completed: 2", Field(Of Label)(Form, "ST_CompLB").Text)
        ' Quiz one scored 2 / 3 = 66.7 and quiz two 100, and (66.7 + 100) / 2 = 83.35, so the
        ' average is taken over the rounded scores.
        Assert.Equal("Average Score: 83.35 (Best: 100 | Worst: 66.7)", Field(Of Label)(Form, "ST_ScorLB").Text)

        Form.ST_ViewList.Items(1).Selected = True
        Assert.False(Field(Of Label)(Form, "ST_CompLB").Visible)
        ' Selecting a question swaps the profile totals for that question's own figures.
        Assert.Equal("Average Score: 100% (2 / 2)", Field(Of Label)(Form, "ST_qScoLB").Text)
        ' Best, average and worst times of "2 + 2": 4, (4 + 5) / 2 = 4.5 and 5 seconds.
        Assert.Equal("4.00 sec." & vbNewLine & "4.50 sec." & vbNewLine & "5.00 sec.", Field(Of Label)(Form, "ST_qTimIN").Text)
        ' ST_tGenLB clears the selection, and the profile totals come back.
        Click(Field(Of Label)(Form, "ST_tGenLB"))
        Assert.Empty(Form.ST_ViewList.SelectedItems)
        Assert.True(Field(Of Label)(Form, "ST_CompLB").Visible)
    End Sub

    <Fact>
    Public Sub StatsResetOneQuestionOrAllAfterAsking()
        InProgram("StatsTests.StatsReset")
    End Sub

    Public Sub StatsReset()
        Dim Form As vFC.main = AfterTwoQuizzes()
        Click(Form.VP_Sta)
        Form.ST_ViewList.Items(0).Selected = True
        Dim Asked As List(Of String) = Dialogs.Answering(DialogResult.Cancel, Sub() Click(Field(Of Label)(Form, "ST_ReseLB")))
        Assert.Equal({"Are you sure you want to continue? This cannot be undone."}, Asked)
        ' After Cancel, the row still shows its 2 correct answers.
        Assert.Equal("2", Rows(Form.ST_ViewList)(0)(4))

        Dialogs.Answering(DialogResult.OK, Sub() Click(Field(Of Label)(Form, "ST_ReseLB")))
        ' Resetting one question zeroes only its own counts; the row below keeps 2 and 2.
        Assert.Equal({"0", "0"}, Rows(Form.ST_ViewList)(0).Skip(4))
        Assert.Equal({"2", "2"}, Rows(Form.ST_ViewList)(1).Skip(4))
        Click(Form.VP_FSt)
        ' The reset question is dropped from the last quiz's full stats too, so only "2 + 2" is
        ' left.
        Assert.Equal({"2 + 2"}, Form.FS_ViewList.Items.Cast(Of ListViewItem).Select(Function(Row) Row.Text))
        Click(Form.VP_Sta)

        ' ST_FResLB resets every question, after a confirmation answered OK.
        Dialogs.Answering(DialogResult.OK, Sub() Click(Field(Of Label)(Form, "ST_FResLB")))
        Assert.All(Rows(Form.ST_ViewList), Sub(Row) Assert.Equal({"0.00 sec.", "0.00 sec.", "0", "0"}, Row.Skip(2)))
        Assert.Equal("Times Completed: 0", Field(Of Label)(Form, "ST_CompLB").Text)
        ' Once the stats are cleared, the full stats view can no longer be opened.
        Assert.False(Form.VP_FSt.Enabled)
    End Sub

    <Fact>
    Public Sub EditAndStatsJumpToTheQuestion()
        InProgram("StatsTests.EditJumps")
    End Sub

    Public Sub EditJumps()
        Dim Form As vFC.main = AfterTwoQuizzes()
        Click(Form.VP_Sta)
        Form.ST_ViewList.Items(1).Selected = True
        ' Edit jumps to the Q&A view with the same question selected.
        Click(Field(Of Label)(Form, "ST_EditLB"))
        Assert.Same(Form.VP_Que, Form.CurrentViewPanel)
        Assert.Equal("2 + 2", Form.QA_ViewList.SelectedItems(0).Text)

        Click(Form.VP_FSt)
        Form.FS_ViewList.Items(0).Selected = True
        Click(Field(Of Label)(Form, "FS_EditLB"))
        Assert.Same(Form.VP_Que, Form.CurrentViewPanel)
        Assert.Equal("Capital of France?", Form.QA_ViewList.SelectedItems(0).Text)

        Click(Form.VP_FSt)
        Form.FS_ViewList.Items(1).Selected = True
        ' From full stats, the stats button opens the stats view on the same question.
        Click(Field(Of Label)(Form, "FS_StatLB"))
        Assert.Same(Form.VP_Sta, Form.CurrentViewPanel)
        Assert.Equal("2 + 2", Form.ST_ViewList.SelectedItems(0).Text)
    End Sub

    <Fact>
    Public Sub SearchFindsTheQuestionWithItsOptions()
        InProgram("StatsTests.Search")
    End Sub

    Public Sub Search()
        Dim Form As vFC.main = AfterTwoQuizzes()
        Click(Form.VP_Sta)
        ' Beside the unsnapped view column, in full sight.
        Assert.Equal(Form.ClientSize.Width - 345, Form.ST_SearSB.Left)
        ' By default the search ignores case, so "spain" finds "Capital of Spain?".
        Form.ST_SearSB.srch.Text = "spain"
        Click(Form.ST_SearSB.magn)
        Assert.Equal("Capital of Spain?", Form.ST_ViewList.SelectedItems(0).Text)
        Click(Form.ST_SearSB.magn)
        ' The third menu item turns on case matching, the same lowercase search then finds
        ' nothing, and the choice is saved as ST_Search_Case.
        Form.ST_SearCM.MenuItems(2).PerformClick()
        Form.ST_SearSB.srch.Text = "spain"
        Click(Form.ST_SearSB.magn)
        Assert.Empty(Form.ST_ViewList.SelectedItems)
        Assert.Equal(1, Registry.GetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "ST_Search_Case", 0))

        Click(Form.VP_FSt)
        ' The fourth menu item of the full stats search turns on exact matching, which is saved as
        ' FS_Search_Exac.
        Form.FS_SearCM.MenuItems(3).PerformClick()
        Form.FS_SearSB.srch.Text = "4"
        ' "4" matches no question text, so "2 + 2" is found through its answer cell, which is
        ' exactly "4".
        Click(Form.FS_SearSB.magn)
        Assert.Equal("2 + 2", Form.FS_ViewList.SelectedItems(0).Text)
        Assert.Equal(1, Registry.GetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "FS_Search_Exac", 0))
    End Sub

    <Fact>
    Public Sub FullStatsShowTheLastQuizQuestionByQuestion()
        InProgram("StatsTests.FullStats")
    End Sub

    Public Sub FullStats()
        Dim Form As vFC.main = AfterTwoQuizzes()
        Click(Form.VP_FSt)
        Assert.True(Form.Controls("FSPanel").Visible)
        ' Only the second quiz is listed, with each row's answer, given answer, verdict, time and
        ' the order in which it was asked.
        Assert.Equal({({"Capital of France?", "1", "Paris", "Paris", "True", "2.0 sec.", "1"}),
                      ({"2 + 2", "2", "4", "4", "True", "4.0 sec.", "2"})}, Rows(Form.FS_ViewList))
        Dim Score As Label = Field(Of Label)(Form, "FS_ScorLB")
        Assert.Equal("Score: 100% (2 / 2)", Score.Text)
        ' FS_tLasLB flips between the last quiz (2 / 2) and the one before it (2 / 3 = 66.7%).
        Click(Field(Of Label)(Form, "FS_tLasLB"))
        Assert.Equal("Score: 66.7% (2 / 3)", Score.Text)
        Click(Field(Of Label)(Form, "FS_tLasLB"))
        Assert.Equal("Score: 100% (2 / 2)", Score.Text)

        ' 4 s is the question's best time (5 s the worst), and the first question's worst.
        Form.FS_ViewList.Items(1).Selected = True
        Assert.False(Score.Visible)
        Dim Time As Label = Field(Of Label)(Form, "FS_qTimIN")
        Assert.Equal({"2 + 2", "4", "4", "4.000 sec.", "5.000 sec."}, {"FS_QuesLB", "FS_AnswLB", "FS_UAnsLB", "FS_qTimIN", "FS_qTimLS"}.Select(Function(Name) Field(Of Label)(Form, Name).Text))
        ' The 4 s just taken equals this question's best time, so the tooltip calls it a new best.
        Assert.Equal("New Best", Field(Of ToolTip)(Form, "ViewToolTip").GetToolTip(Time))

        Click(Field(Of Label)(Form, "FS_HLitLB"))
        Assert.Equal("Highlight ON", Field(Of Label)(Form, "FS_HLitLB").Text)
        ' Highlighting colours the time cell and the time label green for a best time.
        Assert.Equal(Color.ForestGreen, Form.FS_ViewList.Items(1).SubItems(5).ForeColor)
        Assert.Equal(Color.ForestGreen, Time.ForeColor)
        Click(Field(Of Label)(Form, "FS_tGenLB"))
        Assert.True(Score.Visible)
    End Sub

    <Fact>
    Public Sub StatsColumnWidthsAndOrderAreKeptAcrossStarts()
        InProgram("StatsTests.ColumnWidths")
    End Sub

    Public Sub ColumnWidths()
        Dim Form As vFC.main = AfterTwoQuizzes()
        ' Pro_Clos is set to 0 and the settings reloaded before the Close below.
        Registry.SetValue("HKEY_CURRENT_USER\" & Settings & "\Config", "Pro_Clos", 0)
        Form.Load_Settings()
        Click(Form.VP_Sta)
        Form.ST_ViewList.Columns(0).Width = 230
        ' Moving column 0 to display position 3 checks that order is saved as well as width.
        Form.ST_ViewList.Columns(0).DisplayIndex = 3
        Click(Form.VP_FSt)
        Form.FS_ViewList.Columns(0).Width = 250
        Form.FS_ViewList.Columns(6).Width = 55
        ' Closing saves the widths and the order that were just set.
        Form.Close()
        ' A session that opens neither view keeps what was set.
        Dim Between As vFC.main = Startup()
        Dialogs.Answering(DialogResult.Cancel, Sub() Between.Show())
        Between.Close()

        Dim Again As vFC.main = Startup()
        Dialogs.Answering(DialogResult.Cancel, Sub() Again.Show())
        Click(Again.VP_Sta)
        Assert.Equal({230, 3}, {Again.ST_ViewList.Columns(0).Width, Again.ST_ViewList.Columns(0).DisplayIndex})
        Click(Again.VP_FSt)
        Assert.Equal(250, Again.FS_ViewList.Columns(0).Width)
        Assert.Equal(55, Again.FS_ViewList.Columns(6).Width)
    End Sub
End Class
