' Keeps and displays running quiz statistics stored as XML under the Stat element of the TestSlot
' document. TestWriteStats runs once per finished quiz and folds that quiz's overall time, its
' score and its per-question answer log into Stat and its item children; TestList,
' TestLogUserAnswer, TestLogElapse and the TS_ fields supply this data. Best and worst values use
' -1 to mean "not yet set". ST_GetStat reads the same attributes back, converts milliseconds to
' seconds or minutes, and fills either the per-question labels or the whole-test summary labels.
' Both methods catch any exception and write it to the console instead of raising it, and the two
' reset wrappers hand off to StatReset.
Partial Public Class main
    Inherits Form

    ''' <summary>
    ''' Summary labels filled when ST_GetStat runs with displayGene True; ST_qcElLB and ST_qTimLB
    ''' are also used to lay out the per-question time rows in either mode.
    ''' </summary>
    Private ST_CompLB As Label
    Private ST_ElapLB As Label
    Private ST_ScorLB As Label
    Private ST_qcElLB As Label
    Private ST_qTimLB As Label
    ''' <summary>
    ''' Elapsed milliseconds per answered question, in the same order as TestList; TestWriteStats
    ''' adds each entry to the matching item's tota and, for correct answers, to its ctot.
    ''' </summary>
    Protected Friend TestLogElapse() As Long
    ''' <summary>
    ''' Per-question answer log; column 1 is compared case-insensitively to "true" to decide between
    ''' counting a correct answer and an incorrect one.
    ''' </summary>
    Protected Friend TestLogUserAnswer(,) As String
    ''' <summary>
    ''' Date text written to the Stat date attribute on every save, and to fdat only when fdat is
    ''' missing or "0".
    ''' </summary>
    Protected Friend TS_DateST As String
    ''' <summary>
    ''' Total time of the finished quiz in milliseconds, added to the running otim total.
    ''' </summary>
    Protected Friend TS_OverLO As Long
    ''' <summary>
    ''' Score of the finished quiz as text; TestWriteStats parses it as a Double, so it must hold a
    ''' number.
    ''' </summary>
    Protected Friend TS_ScorST As String
    ''' <summary>
    ''' Question indices asked in the quiz, matched against the indx attribute of the Stat item
    ''' elements.
    ''' </summary>
    Private TestList As List(Of Integer)
    ''' <summary>
    ''' With displayGene False, shows the stats of the item whose indx equals index; with True,
    ''' shows the whole-test summary and ignores index. When Stat is absent no label text changes,
    ''' but the layout step and OptionStates still run.
    ''' </summary>
    Private Sub ST_GetStat(ByVal index As Integer, ByVal displayGene As Boolean)
        Try
            If Not IsTestSlotNull("Stat") Then
                Dim Stat As XElement = TestSlot.Root.Element("Stat")
                If displayGene = False Then
                    For Each quest As XElement In TestSlot.Root.Element("Stat").Elements
                        ' Only the first item with a matching indx is used; the Exit For after it
                        ' stops the search.
                        If quest.Name = "item" AndAlso Convert.ToInt32(quest.Attribute("indx").Value) = index Then
                            For Each test As XElement In TestSlot.Root.Element("Ques").Elements
                                If Convert.ToInt32(test.Attribute("indx").Value) = index Then
                                    If Not test.Element("ques").Value Is Nothing Then
                                        ' Question text longer than QMaxLen characters is cut down
                                        ' to its first QMaxLen characters.
                                        If test.Element("ques").Value.Count > QMaxLen Then
                                            ST_qQueLB.Text = test.Element("ques").Value.Substring(0, QMaxLen)
                                        Else
                                            ST_qQueLB.Text = test.Element("ques").Value
                                        End If
                                    Else
                                        ST_qQueLB.Text = "Question Text Not Applicable"
                                    End If
                                End If
                            Next
                            ' The item's comp counts how often this question was asked; zero means
                            ' there are no stats to show, so the labels are reverted instead.
                            If Convert.ToInt32(quest.Attribute("comp").Value) > 0 Then

                                ' VFCOmp is the number of completed quizzes, VFCInco the number of
                                ' times this question appeared, and VFCScor its number of correct
                                ' answers.
                                Dim VFCOmp, VFCScor, VFCInco As Integer, VFCTitm, VFCCtim, VFCAver, VFCTota, VFCIncRatio, VFCINRA As Double
                                If Not quest.Attribute("corr") Is Nothing Then
                                    VFCScor = Convert.ToDouble(quest.Attribute("corr").Value)
                                End If
                                If Not Stat.Attribute("comp") Is Nothing Then
                                    VFCOmp = Convert.ToInt32(Stat.Attribute("comp").Value)
                                End If
                                If Not quest.Attribute("comp") Is Nothing Then
                                    VFCInco = Convert.ToInt32(quest.Attribute("comp").Value)
                                End If

                                If Not quest.Element("time").Attribute("ctot") Is Nothing Then
                                    If Convert.ToInt32(quest.Element("time").Attribute("ctot").Value) > 0 Then
                                        ' ctot is the summed time of correct answers in
                                        ' milliseconds, converted here to minutes, e.g. 90000 ms
                                        ' gives 1.5.
                                        VFCCtim = Convert.ToInt32(quest.Element("time").Attribute("ctot").Value) / 1000 / 60
                                    End If
                                Else
                                    VFCCtim = 0
                                End If

                                If Not quest.Element("time").Attribute("ctot").Value Is Nothing Then
                                    If Convert.ToDouble(quest.Element("time").Attribute("ctot").Value) > 0 Then
                                        ' Seconds per correct answer. ctot only grows together
                                        ' with corr in TestWriteStats, so a positive ctot comes
                                        ' with a nonzero divisor; e.g. 90000 ms over 3 correct
                                        ' answers gives 30 sec.
                                        VFCTitm = Convert.ToDouble(quest.Element("time").Attribute("ctot").Value) / 1000 / VFCScor
                                    End If
                                Else
                                    VFCTitm = 0
                                End If

                                ' Score percentage is correct answers over appearances, e.g. 3
                                ' correct out of 4 gives 75.
                                If VFCInco > 0 Then
                                    VFCINRA = ((VFCScor / VFCInco) * 100)
                                Else
                                    VFCINRA = 0
                                End If

                                If Not quest.Element("time").Attribute("tota") Is Nothing Then
                                    If Convert.ToDouble(quest.Element("time").Attribute("tota").Value) > 0 Then
                                        VFCTota = Convert.ToDouble(quest.Element("time").Attribute("tota").Value) / 1000 / 60
                                    Else
                                        VFCTota = 0
                                    End If
                                Else
                                    VFCTota = 0
                                End If

                                If Not quest.Element("time").Attribute("aver") Is Nothing Then
                                    VFCAver = (Convert.ToDouble(quest.Element("time").Attribute("aver").Value) / 1000)
                                End If

                                ST_qElaLB.Text = "Overall Time: " & FormatNumber(VFCTota, 1, TriState.True, , TriState.True) & " min. (Average " & FormatNumber(VFCAver, 1, TriState.True, , ) & " sec.)"
                                ' Exactly 100 is shown without a decimal; every other value keeps
                                ' one decimal place.
                                If VFCINRA = 100 Then
                                    ST_qScoLB.Text = "Average Score: " & FormatNumber(VFCINRA, 0, TriState.True, , ) & "% (" & VFCScor & " / " & VFCInco & ")"
                                Else
                                    ST_qScoLB.Text = "Average Score: " & FormatNumber(VFCINRA, 1, TriState.True, , ) & "% (" & VFCScor & " / " & VFCInco & ")"
                                End If
                                ' Inclusion ratio is how many of the completed quizzes included
                                ' this question, e.g. 4 of 5 gives 80%. An appearance count above
                                ' the quiz total shows 0% (0 / 0).
                                If VFCOmp > 0 And VFCInco > 0 Then
                                    If VFCOmp >= VFCInco Then
                                        VFCIncRatio = ((VFCInco / VFCOmp) * 100)
                                        If VFCIncRatio = 100 Then
                                            ST_qIncLB.Text = "Inclusion Ratio: " & FormatNumber(VFCIncRatio, 0, TriState.True, , ) & "% (" & VFCInco & " / " & VFCOmp & ")"
                                        Else
                                            ST_qIncLB.Text = "Inclusion Ratio: " & FormatNumber(VFCIncRatio, 1, TriState.True, , ) & "% (" & VFCInco & " / " & VFCOmp & ")"
                                        End If
                                    Else
                                        ST_qIncLB.Text = "Inclusion Ratio: 0% (0 / 0)"
                                    End If
                                Else
                                    ST_qIncLB.Text = "Inclusion Ratio: 0% (0 / 0)"
                                End If

                                Dim VFCBest, VFCAver1, VFCWors As Double
                                ' Per-question best, average and worst times are stored in
                                ' milliseconds and shown in seconds; a negative value, such as the
                                ' -1 unset marker, shows as n/a.
                                If Not quest.Element("time").Attribute("best") Is Nothing Then
                                    VFCBest = Convert.ToDouble(quest.Element("time").Attribute("best").Value) / 1000
                                End If
                                If Not quest.Element("time").Attribute("aver") Is Nothing Then
                                    VFCAver1 = (Convert.ToDouble(quest.Element("time").Attribute("aver").Value) / 1000)
                                End If
                                If Not quest.Element("time").Attribute("wors") Is Nothing Then
                                    VFCWors = Convert.ToDouble(quest.Element("time").Attribute("wors").Value) / 1000
                                End If
                                Dim BEST, WORS, AVER As String
                                ST_qcElIN.Text = FormatNumber(VFCCtim, 2, TriState.True, , TriState.True) & " min. (Average " & FormatNumber(VFCTitm, 1, TriState.True, , TriState.True) & " sec.)"
                                If VFCBest < 0 Then
                                    BEST = "n/a"
                                Else
                                    BEST = FormatNumber(VFCBest, 2, TriState.True, , TriState.True) & " sec."
                                End If
                                If VFCAver1 < 0 Then
                                    AVER = "n/a"
                                Else
                                    AVER = FormatNumber(VFCAver1, 2, TriState.True, , TriState.True) & " sec."
                                End If
                                If VFCWors < 0 Then
                                    WORS = "n/a"
                                Else
                                    WORS = FormatNumber(VFCWors, 2, TriState.True, , TriState.True) & " sec."
                                End If
                                ST_qTimIN.Text = BEST & vbNewLine & AVER & vbNewLine & WORS

                            Else
                                ' With no recorded appearances, the question labels are reset and
                                ' the ratio shows 0 over the quiz count, or n/a when no quiz has
                                ' been completed.
                                Call VPST_Revert(False, False)
                                Dim VFCOOO As Integer = 0, VFCINRA As String = "n/a"
                                If Not Stat.Attribute("comp") Is Nothing Then
                                    VFCOOO = Convert.ToInt32(Stat.Attribute("comp").Value)
                                End If
                                If VFCOOO = 0 Then
                                    VFCINRA = "n/a"
                                Else
                                    VFCINRA = "0%"
                                End If
                                ST_qIncLB.Text = "Inclusion Ratio: " & VFCINRA & " (0 / " & VFCOOO & ")"
                            End If
                            Exit For
                        End If
                    Next
                Else
                    ' Summary mode: otim is the total time of all quizzes in milliseconds, shown
                    ' in minutes, and aver is the mean per quiz in milliseconds, shown in seconds.
                    Dim VFCOTIM As Double, VFCAver As Double
                    If Not Stat.Element("time").Attribute("otim") Is Nothing Then
                        VFCOTIM = Convert.ToDouble(Stat.Element("time").Attribute("otim").Value) / 1000 / 60
                    Else
                        VFCOTIM = 0
                    End If
                    If Not Stat.Element("time").Attribute("aver") Is Nothing Then
                        VFCAver = (Convert.ToDouble(Stat.Element("time").Attribute("aver").Value) / 1000)
                    Else
                        VFCAver = 0
                    End If
                    ST_CompLB.Text = "Times Completed: " & Stat.Attribute("comp").Value.ToString()
                    Dim BEST, WORS, AVER As Double, BTIM, WTIM, OTIM As String, StTime As New TimeSpan, StDate As Date, Timer1 As Date, Scor As XElement
                    OTIM = Nothing
                    StTime = New TimeSpan(0, 0, 0, 0, VFCOTIM)
                    StDate = New Date
                    Timer1 = StDate.AddMilliseconds(VFCOTIM)
                    ST_ElapLB.Text = "Overall Time: " & FormatNumber(VFCOTIM, 1, TriState.True, , TriState.True) & " min. (" & FormatNumber(VFCAver, 1, TriState.True, , TriState.True) & " sec. per Quiz)"
                    Scor = Stat.Element("scor")
                    ' Score best and worst start at -1 in TestWriteStats and show as n/a until a
                    ' run sets them; an average that does not parse falls back to 0.
                    BEST = Convert.ToDouble(Scor.Attribute("best").Value)
                    If Not IsNothing(Scor.Attribute("aver").Value.ToString) AndAlso Not String.IsNullOrEmpty(Scor.Attribute("aver").ToString) Then
                        If Not Double.TryParse(Scor.Attribute("aver").Value, AVER) Then AVER = 0
                    Else
                        AVER = 0
                        Console.WriteLine("Average: " & Scor.Attribute("aver").Value)
                    End If
                    WORS = Convert.ToDouble(Scor.Attribute("wors").Value)
                    If BEST < 0 Then BTIM = "n/a" Else BTIM = BEST.ToString
                    If AVER < 0 Then WTIM = "n/a" Else WTIM = AVER.ToString
                    If WORS < 0 Then OTIM = "n/a" Else OTIM = WORS.ToString
                    ST_ScorLB.Text = "Average Score: " & WTIM & " (Best: " & BTIM & " | Worst: " & OTIM & ")"
                    Scor = Nothing
                End If
                Stat = Nothing
            End If
            ' Places the time heading 7 pixels below the elapsed label and its value label on the
            ' same row, whichever mode ran.
            ST_qTimLB.Location = New Point(ST_qcElLB.Location.X, ST_qcElLB.Height + ST_qcElLB.Location.Y + 7)
            ST_qTimIN.Location = New Point(ST_qcElIN.Location.X, ST_qTimLB.Location.Y)
            Call OptionStates(ST_ViewList)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the just-finished quiz to the Stat element and returns True, or returns False when any
    ''' step throws. When TestSlot is Nothing it changes nothing and still returns True.
    ''' </summary>
    Protected Friend Function TestWriteStats() As Boolean
        Try
            If TestSlot Is Nothing = False Then
                If IsTestSlotNull("Stat") Then
                    With TestSlot.Root
                        ' The first save creates the skeleton, with best and worst score set to -1
                        ' to mean not set, and with zero totals.
                        .Add(<Stat comp="0" fdat=<%= TS_DateST %>>
                                 <time otim="0" aver="0"></time>
                                 <scor best="-1" wors="-1" aver="0" tota="0"></scor>
                             </Stat>)
                    End With
                End If

                Dim Stat1 As XElement = TestSlot.Root.Element("Stat")

                If Stat1.Attribute("fdat") Is Nothing OrElse Stat1.Attribute("fdat").Value = "0" Then
                    Stat1.SetAttributeValue("fdat", TS_DateST)
                End If
                ' comp is raised before the averages below are computed, so it already counts this
                ' quiz; e.g. an otim of 120000 after the second quiz gives an aver of 60000 ms.
                Stat1.SetAttributeValue("comp", Convert.ToInt32(Stat1.Attribute("comp").Value) + 1)
                Stat1.SetAttributeValue("date", TS_DateST)
                Stat1.Element("time").SetAttributeValue("otim", Long.Parse(Stat1.Element("time").Attribute("otim").Value + TS_OverLO))
                Dim VFCOTIM As Double = (Long.Parse(Stat1.Element("time").Attribute("otim").Value) / Long.Parse(Stat1.Attribute("comp").Value))
                Stat1.Element("time").SetAttributeValue("aver", VFCOTIM)
                Dim VFCBest, VFCWors, VFCTota, VFCScor As Double
                VFCBest = Double.Parse(Stat1.Element("scor").Attribute("best").Value)
                VFCWors = Double.Parse(Stat1.Element("scor").Attribute("wors").Value)
                VFCScor = Double.Parse(TS_ScorST)

                ' Scores 70, 80, 60 give best 70 and worst -1, then best 80 and worst 70, then
                ' worst 60. A score equal to best changes nothing, so worst stays unset while
                ' every run ties.
                If VFCBest < 0 Then
                    Stat1.Element("scor").Attribute("best").Value = VFCScor
                Else
                    Select Case VFCScor
                        Case Is > VFCBest
                            If VFCWors < 0 Then Stat1.Element("scor").Attribute("wors").Value = VFCBest.ToString
                            Stat1.Element("scor").Attribute("best").Value = VFCScor.ToString
                        Case Is < VFCBest
                            If VFCWors < 0 OrElse VFCScor < VFCWors Then
                                Stat1.Element("scor").Attribute("wors").Value = VFCScor.ToString
                            End If
                    End Select
                End If

                ' Running score total and mean: after scores 70, 80 and 50 the total is 200 and
                ' comp is 3, which gives 66.67 through the .## format.
                VFCTota = Double.Parse(Stat1.Element("scor").Attribute("tota").Value)
                Stat1.Element("scor").SetAttributeValue("tota", VFCTota + VFCScor)
                Dim VFCOOO As Integer = Integer.Parse(Stat1.Attribute("comp").Value)
                VFCTota = Double.Parse(Stat1.Element("scor").Attribute("tota").Value)
                ' After a single run the total equals that run's score, so it is stored unchanged.
                If VFCOOO = 1 Then
                    Stat1.Element("scor").SetAttributeValue("aver", VFCTota.ToString)
                Else
                    Stat1.Element("scor").SetAttributeValue("aver", Format(VFCTota / VFCOOO, ".##"))
                End If

                ' Xindx walks TestLogUserAnswer and TestLogElapse in step with TestList and
                ' advances only when a matching Stat item is found, so log rows pair with those
                ' matches in order.
                Dim SpecifiedQuestion As XElement, Xindx As Integer = 0
                For Each quest As Integer In TestList
                    For Each SpecifiedQuestion In TestSlot.Root.Element("Stat").Elements
                        If SpecifiedQuestion.Name = "item" AndAlso Convert.ToInt32(SpecifiedQuestion.Attribute("indx").Value) = quest Then
                            With SpecifiedQuestion
                                ' Any answer flag other than "true" counts as incorrect through
                                ' inco; comp and tota are updated for both outcomes.
                                Select Case TestLogUserAnswer(Xindx, 1).ToLower
                                    Case "true"
                                        .SetAttributeValue("corr", Convert.ToInt32(.Attribute("corr").Value) + 1)
                                        Dim bvt As Integer = 0, wvt As Integer = 0, evt As Integer = 0, elapsed As Long
                                        ' Times are per question, in milliseconds, with -1 as
                                        ' unset. E.g. with best 4000 and worst -1, an answer in
                                        ' 3000 makes worst 4000 and best 3000; a later answer in
                                        ' 5000 makes worst 5000.
                                        bvt = Convert.ToInt32(SpecifiedQuestion.Element("time").Attribute("best").Value)
                                        wvt = Convert.ToInt32(SpecifiedQuestion.Element("time").Attribute("wors").Value)
                                        evt = Math.Round(TestLogElapse(Xindx), 0)
                                        If bvt < 0 Then
                                            SpecifiedQuestion.Element("time").Attribute("best").Value = evt
                                        Else
                                            elapsed = TestLogElapse(Xindx)
                                            Select Case elapsed
                                                Case Is < bvt
                                                    If wvt < 0 Then SpecifiedQuestion.Element("time").Attribute("wors").Value = bvt.ToString
                                                    SpecifiedQuestion.Element("time").Attribute("best").Value = evt.ToString
                                                Case Is > wvt
                                                    SpecifiedQuestion.Element("time").Attribute("wors").Value = elapsed.ToString
                                            End Select
                                        End If
                                        .Element("time").SetAttributeValue("ctot", Convert.ToInt32(.Element("time").Attribute("ctot").Value) + TestLogElapse(Xindx))
                                        ' aver is the mean time of correct answers: ctot over
                                        ' corr, rounded half away from zero, e.g. 9001 ms over 2
                                        ' gives 4501.
                                        .Element("time").Attribute("aver").Value = Math.Round(Convert.ToInt32(.Element("time").Attribute("ctot").Value) / Convert.ToInt32(.Attribute("corr").Value), 0, MidpointRounding.AwayFromZero).ToString
                                    Case Else
                                        .SetAttributeValue("inco", Convert.ToInt32(.Attribute("inco").Value) + 1)
                                End Select
                                ' comp counts every appearance of the question and is the divisor
                                ' for its score percentage in ST_GetStat.
                                .SetAttributeValue("comp", Convert.ToInt32(.Attribute("comp").Value) + 1)
                                .Element("time").SetAttributeValue("tota", Convert.ToInt32(.Element("time").Attribute("tota").Value) + TestLogElapse(Xindx))
                            End With
                            Xindx += 1
                            Exit For
                        End If
                    Next
                Next


                Stat1 = Nothing
            End If
            Return True
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Passes -1 as the index together with the full reset mode.
    ''' </summary>
    Private Sub StatsFullReset()
        StatReset(-1, StatResetMode.Full, True, True)
    End Sub
    ''' <summary>
    ''' Resets stats for the selected question, passing ST_SeleIndx minus one as the index.
    ''' </summary>
    Private Sub StatQuestionReset()
        StatReset(ST_SeleIndx - 1, StatResetMode.Question, True, True)
    End Sub
End Class
