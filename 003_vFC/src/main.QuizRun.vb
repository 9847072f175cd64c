' Runs a quiz session over the question XML held in TestSlot, walking the questions in TestList
' order, grading each typed answer, timing it and reporting a score at the end. TS_Acti is the
' entry point: it chooses between beginning a test, advancing, completing, restarting or exiting.
' TS_NextQuestion does the stepping: it uses TS_QIndIN (-1 before the first question) to pick
' TS_xmlIndex, logs the accepted answers, grades the previous answer and times it with two shared
' stopwatches. When the list is exhausted, TS_Acti(testComplete) hands off to TS_StatReport, which
' counts the grades, saves and offers the full report view.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.Win32
Imports vFC.JSONModel
Imports System.Xml.Linq
Imports vFC.vFC_Controls
Imports vFC.Pelronor.Common
Imports vFC.My

Partial Public Class main
    Inherits Form

#Region "Variables"

#Region "Test Slot Interface"

    ''' <summary>
    ''' Position of the current question among the children of the slot's "Ques" element, looked up
    ''' from TestList for the current step; the per-question readers below all take this kind of
    ''' position.
    ''' </summary>
    Private TS_xmlIndex As Integer

    ''' <summary>
    ''' Controls kept as Object and cast with DirectCast to Label or Control where they are used.
    ''' </summary>
    Private TS_ExitLB As Object
    Private TS_RestLB As Object
    Private TS_FullLB As Object
    Private TestFontPlus As Object
    Private TestFontMinus As Object
    Private TS_ImagLB As Object
    Private TS_TextLB As Object

    Protected Friend TS_AnswPA As tsAnswerPanel
    Protected Friend TS_AnswTX As TextBox
    Protected Friend TS_TrueBT As Object
    Protected Friend TS_FalsBT As Object

    ''' <summary>
    ''' The user's typed answer, graded by TS_NextQuestion when moving past a question and cleared
    ''' by TS_ResetUI.
    ''' </summary>
    Private TS_Answ As String

    ''' <summary>
    ''' TS_OverST accumulates whole-test time: it is stopped at each answer and started again once
    ''' the next question is shown, and it is only reset at test start or exit. TS_QuesST is reset
    ''' for every question.
    ''' </summary>
    Private TS_OverST As Stopwatch
    Private TS_QuesST As Stopwatch
    ''' <summary>
    ''' Step within TestList. A value of -1 sends TS_NextQuestion down its initialisation path, and
    ''' a value past the last entry triggers completion.
    ''' </summary>
    Private TS_QIndIN As Integer

#End Region

#Region "Test Log"

    ''' <summary>
    ''' Both are indexed by step. TestLogAnswer column 0 holds the accepted answers joined by "|",
    ''' and column 1 holds the case-sensitivity flag as text.
    ''' </summary>
    Protected Friend TestLogQuestion As Integer()
    Protected Friend TestLogAnswer As String(,)

#End Region

#Region "Full Stats Reporting"

    ''' <summary>
    ''' Correct and incorrect counts, rebuilt from zero on each TS_StatReport.
    ''' </summary>
    Protected Friend TS_CorrST As Integer
    Protected Friend TS_IncoST As Integer

#End Region

    ''' <summary>
    ''' Menu item whose text is kept equal to the full-screen label's tooltip.
    ''' </summary>
    Private MI_EB_FM As MenuItem

#End Region

#Region "Test Slot Controller"

    ''' <summary>
    ''' Joins the "answ" value with every non-empty entry of the comma-separated "acan" list, using
    ''' "|" as the separator. A comma preceded by a backslash does not split, and "\," is restored
    ''' to ",". For example, answ "Paris" with acan "paris,Par\,is" gives "Paris|paris|Par,is".
    ''' Returns Nothing when there is no slot or on any error.
    ''' </summary>
    Protected Friend Function TsGetAnswers(ByVal index As Integer) As String
        Try
            If IsTestSlotNull() = False Then
                Dim Q As XElement = TestSlot.Root.Element("Ques").Elements.ToList.Item(index)
                Dim ansContainer As New Text.StringBuilder(Q.Element("answ").Value.ToString)
                Dim ansValue As String() = Regex.Split(Q.Element("acan").Value.ToString, "(?<!\\)\,")
                For Each Reg_Answer As String In ansValue
                    If Reg_Answer.RegExIsEmpty = False Then
                        ' A separator is added only when something is already present, so an empty
                        ' "answ" gives no leading "|".
                        If ansContainer.ToString.RegExIsEmpty = False Then ansContainer.Append("|")
                        ansContainer.Append(Reg_Answer.Replace("\,", ","))
                    End If
                Next
                Return ansContainer.ToString
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Decodes the Base64 "src" attribute of the question's "img" element into a Bitmap. A missing
    ''' slot, a missing img element or a missing attribute all end up in the Catch block and give
    ''' Nothing.
    ''' </summary>
    Protected Friend Function getImage(ByVal index As Integer) As Bitmap
        Try
            If IsTestSlotNull("Ques") = False Then
                Dim Q As XElement = TestSlot.Root.Element("Ques").Elements.ToList.Item(index)
                If Not Q.Element("img").Attribute("src").Value Is Nothing And
                    Not Q.Element("img").Attribute("type").Value Is Nothing Then
                    Return BytestoImage(Convert.FromBase64String(Q.Element("img").Attribute("src").Value))
                Else
                    Throw New Exception()
                End If
            Else
                Throw New Exception()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True only when the "case" attribute is exactly "1". Any other value, a missing attribute or
    ''' a bad index gives False, so grading then ignores case.
    ''' </summary>
    Protected Friend Function isCaseSen(ByVal index As Integer) As Boolean
        Try
            If IsTestSlotNull() = False Then
                Dim Q As XElement = TestSlot.Root.Element("Ques").Elements.ToList.Item(index)
                If Q.Attribute("case").Value = "1" Then Return True Else Return False
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the numeric "type" attribute, or -1 when there is no slot or the value cannot be
    ''' read.
    ''' </summary>
    Protected Friend Function getQType(ByVal index As Integer) As Integer
        Try
            If IsTestSlotNull() = False Then
                Dim Q As XElement = TestSlot.Root.Element("Ques").Elements.ToList.Item(index)
                Return Convert.ToInt32(Q.Attribute("type").Value)
            Else
                Return -1
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Arranges the question and answer controls for the question's type. Types 1 and 3 may enable
    ''' the image label, and types 2 and 3 swap the text answer panel for True/False buttons. Every
    ''' other value, including -1, gets the text answer layout. Returns the type, or 0 on error.
    ''' </summary>
    Protected Friend Function TS_setGUI(ByVal index As Integer) As Integer
        Try
            Dim f As Integer = getQType(index)
            If f = 0 Or f = 2 Then
                If Not TS_ImagLB Is Nothing Then DirectCast(TS_ImagLB, Label).Enabled = False
                If Not TS_TextLB Is Nothing Then DirectCast(TS_TextLB, Label).Enabled = True
            ElseIf f = 1 Or f = 3 Then
                If IsTestSlotNull("Ques") = False Then
                    ' Here the question is found by its "indx" attribute, not by its position in
                    ' the list as in the other readers. In VB, "= Nothing" on a String is also
                    ' true for "", so empty src or type values disable the image label too.
                    For Each Q As XElement In TestSlot.Root.Element("Ques").Elements
                        If Q.Name = "item" Then
                            If Integer.Parse(Q.Attribute("indx").Value) = index Then
                                If Not TS_ImagLB Is Nothing Then
                                    If Not Q.Element("img").Attribute("src").Value = Nothing And
                                        Not Q.Element("img").Attribute("type").Value = Nothing Then
                                        DirectCast(TS_ImagLB, Label).Enabled = True
                                    Else
                                        DirectCast(TS_ImagLB, Label).Enabled = False
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
                If Not TS_TextLB Is Nothing Then
                    ' As above, an empty question string counts as Nothing and disables the text
                    ' label.
                    If TsGetQuestion(index) = Nothing Then
                        DirectCast(TS_TextLB, Label).Enabled = False
                    Else
                        DirectCast(TS_TextLB, Label).Enabled = True
                    End If
                End If
            End If
            If f = 2 Or f = 3 Then
                TS_AnswPA.Hide()
                DirectCast(TS_AnswBT, Label).Hide()
                DirectCast(TS_TrueBT, Label).Show()
                DirectCast(TS_FalsBT, Label).Show()
            Else
                DirectCast(TS_TrueBT, Label).Hide()
                DirectCast(TS_FalsBT, Label).Hide()
                TS_AnswPA.Show()
                DirectCast(TS_AnswBT, Label).Show()
                TS_AnswTX.Enabled = True
                TS_AnswTX.Focus()
            End If
            Return getQType(index)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Advances the test one step and does nothing unless a slot exists, TS_CanEngage allows it and
    ''' TestList has entries. The first call (TS_QIndIN = -1) loads question 0 and starts both
    ''' timers. Each later call grades the shown question, records its time and loads the next
    ''' question or completes the test.
    ''' </summary>
    Protected Friend Sub TS_NextQuestion()
        Try
            If TestSlot IsNot Nothing Then
                If TS_CanEngage() = True Then
                    If TestList.Count > 0 Then
                        If TS_QIndIN > TestList.Count - 1 Then
                            TS_OverLO = TS_OverST.ElapsedMilliseconds
                            TS_Acti(TS_Act.testComplete)
                        Else
                            If TS_QIndIN = -1 Then
                                'INITALIZING QUESTION SLOT AND POPULATING CONTENT.
                                TS_OverST.Reset() 'CLEAR TIMERS
                                TS_QuesST.Reset()
                                TS_ResetUI()
                                TS_QIndIN += 1
                                TS_xmlIndex = TestList.Item(TS_QIndIN)
                                ' The logs are filled as each question is shown, so they already
                                ' describe the question the user is about to answer when grading
                                ' reads them back.
                                TestLogQuestion(TS_QIndIN) = TS_xmlIndex
                                TestLogAnswer(TS_QIndIN, 0) = TsGetAnswers(TS_xmlIndex)
                                TestLogAnswer(TS_QIndIN, 1) = isCaseSen(TS_xmlIndex)
                                TS_setGUI(TS_xmlIndex)
                                TS_QuesLB.Text = TsGetQuestion(TS_xmlIndex)
                                TestPanelResize()
                                'SETTING INITAL CONTROL STATE
                                TS_ExitLB.Enabled = True
                                TS_RestLB.Enabled = True
                                ' Font size buttons stay disabled while a test is running.
                                ' TS_ResetUI enables them again once no test is started.
                                DirectCast(TestFontPlus, Control).Enabled = False
                                DirectCast(TestFontMinus, Control).Enabled = False
                                TS_Started = True
                                TS_OverST.Start()
                                TS_QuesST.Start()
                            Else
                                'FINISH TIMEING
                                TS_OverST.Stop()
                                TS_QuesST.Stop()
                                TestLogQuestion(TS_QIndIN) = TestList(TS_QIndIN)
                                TestLogUserAnswer(TS_QIndIN, 0) = TS_Answ
                                Dim regopt As RegexOptions = RegexOptions.IgnoreCase
                                ' The case choice follows TS_xmlIndex, which still refers to the
                                ' question being graded because it is only advanced further down.
                                If isCaseSen(TS_xmlIndex) = True Then regopt = RegexOptions.None Else regopt = RegexOptions.IgnoreCase
                                ' Each "|"-separated field of the logged accepted answers is tried
                                ' in turn. The grade is set to False on each miss and to True at
                                ' the first match, which ends the loop. With no fields at all, the
                                ' grade cell is left untouched.
                                Using readr As TextReader = New StringReader(TestLogAnswer(TS_QIndIN, 0))
                                    Using prsr As New FileIO.TextFieldParser(readr)
                                        prsr.SetDelimiters("|")
                                        While Not prsr.EndOfData
                                            For Each currentField As String In prsr.ReadFields()
                                                ' Each accepted answer is matched whole, as literal
                                                ' text, so characters such as ".", "+" or "(" in it
                                                ' stand for themselves.
                                                If Regex.IsMatch(TS_Answ, "^" & Regex.Escape(currentField) & "$", regopt) = True Then
                                                    TestLogUserAnswer(TS_QIndIN, 1) = True
                                                    Exit For
                                                Else
                                                    TestLogUserAnswer(TS_QIndIN, 1) = False
                                                End If
                                            Next
                                        End While
                                    End Using
                                End Using
                                Console.WriteLine(TestLogUserAnswer(TS_QIndIN, 1))
                                ' Per-question time in milliseconds, taken after the stopwatch was
                                ' stopped so grading is not counted.
                                TestLogElapse(TS_QIndIN) = TS_QuesST.ElapsedMilliseconds
                                Console.WriteLine("Q. " & TS_QIndIN & " - Elapsed: " & TestLogElapse(TS_QIndIN).ToString)
                                'END TESTING
                                TS_QuesST.Reset()
                                Try
                                    ' With TestList {4,1,7}, steps 0 and 1 load XML positions 1
                                    ' and 7. On step 2 the test completes instead, recording the
                                    ' accumulated overall time in TS_OverLO.
                                    If TS_QIndIN < TestList.Count - 1 Then
                                        TS_ResetUI()
                                        TS_QIndIN += 1
                                        TS_xmlIndex = TestList.Item(TS_QIndIN)
                                        TestLogQuestion(TS_QIndIN) = TS_xmlIndex
                                        TestLogAnswer(TS_QIndIN, 0) = TsGetAnswers(TS_xmlIndex)
                                        TestLogAnswer(TS_QIndIN, 1) = isCaseSen(TS_xmlIndex)
                                        TS_QuesLB.Text = TsGetQuestion(TestList.Item(TS_QIndIN))
                                        TestPanelResize()
                                        TS_setGUI(TS_xmlIndex)
                                        TS_OverST.Start()
                                        TS_QuesST.Start()
                                    Else
                                        TS_OverLO = TS_OverST.ElapsedMilliseconds
                                        TS_Acti(TS_Act.testComplete)
                                    End If
                                Catch ex As Exception
                                    Console.WriteLine("TS_QIndIN: " & TS_QIndIN)
                                End Try
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Counts grade cells equal to "True", the text form of the Boolean written during grading. It
    ''' then builds the percentage score, stamps the date, writes the stats, saves, and shows either
    ''' a summary or the full stats view.
    ''' </summary>
    Protected Friend Sub TS_StatReport()
        Try
            ' The grade log has two columns, so half its length is the number of questions. For
            ' example, a length of 20 gives 10 questions.
            Dim rAns As Integer = CInt(TestLogUserAnswer.Length / 2)
            TS_CorrST = 0
            TS_IncoST = 0
            TS_ScorST = "0"
            For i As Integer = 0 To rAns - 1
                If TestLogUserAnswer(i, 1) = "True" Then
                    TS_CorrST += 1
                Else
                    TS_IncoST += 1
                End If
            Next
            Dim myPercent As Double = (TS_CorrST / rAns) * 100
            ' 7 of 10 correct gives 70, which matches "< 100" and formats as "70.0", while a full
            ' score gives "100". Select Case takes the first matching case. With zero questions
            ' the percentage is NaN, no case matches and the score stays "0".
            Select Case myPercent
                Case 100
                    TS_ScorST = FormatNumber((TS_CorrST / rAns) * 100, 0, True)
                Case < 100
                    TS_ScorST = FormatNumber((TS_CorrST / rAns) * 100, 1, True)
                Case 0
                    TS_ScorST = "0"
            End Select
            If TS_ScorST = Nothing Then TS_ScorST = "0"
            TS_DateST = Date.Now.ToString("MM/dd/yy - HH:mm")
            TestWriteStats()
            TS_writeFullStats()
            ' Without autosave the user is asked before HardSave runs. With autosave it always
            ' runs.
            If AutosaveBL = False Then
                Dim rslt As DialogResult = MessageBox.Show("Would you like to save Changes?", Me.ProductName,
                                                           MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If rslt = Windows.Forms.DialogResult.OK Then HardSave()
            Else
                HardSave()
            End If
            TS_ResetUI()
            ' A registry setting of 1 skips the summary dialog and goes straight to the full stats
            ' view.
            If Registry.GetValue(vFcRegistryConfig, "TS_FSRe", 0) = 1 Then
                TS_gotoFS()
                Exit Sub
            End If
            Dim bHead As String = Me.ProductName & " - Stat Report (" & TS_DateST & ")"
            Dim btxt As String = "You have successfully answered all of the questions. Here is a simplified report of " &
            "your progress:" & vbNewLine & vbNewLine &
            "Questions Correct: " & TS_CorrST & vbNewLine &
            "Questions Incorrect: " & TS_IncoST & vbNewLine &
            "Score: " & TS_ScorST & "%" & vbNewLine &
            "Elasped Time: " & FormatNumber(TS_OverLO / 1000, 1, True) &
            " sec." & vbNewLine & vbNewLine &
            "Would you like to view the full report?"
            Dim rslt2 As DialogResult = MessageBox.Show(btxt, bHead, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            If rslt2 = Windows.Forms.DialogResult.OK Then TS_gotoFS() Else Exit Sub
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Parameterless form: treats the call as testAuto, so it either starts a test or advances the
    ''' current one.
    ''' </summary>
    Protected Friend Sub TS_Acti()
        TS_Acti(TS_Act.testAuto)
    End Sub

    Protected Friend Sub TS_Acti(ByVal Action As TS_Act)
        Try
            ' testAuto jumps to the advance branch when a test is running and to the begin branch
            ' otherwise.
            If Action = TS_Act.testAuto Then
                If TS_Started = True Then
                    GoTo TS_NAC
                ElseIf TS_Started = False Then
                    GoTo TS_BEG
                End If
            End If
            Select Case Action
                Case TS_Act.testStart, TS_Act.testAuto
' Beginning a test is always followed at once by TS_NextQuestion, which shows the first question.
TS_BEG:
                    TS_BeginTest()
                    TS_NextQuestion()
                Case TS_Act.testNext
TS_NAC:
                    TS_NextQuestion()
                Case TS_Act.testComplete
                    ' The running flag is cleared before reporting, so a later testAuto call
                    ' begins a new test instead of advancing.
                    TS_Started = False
                    TS_StatReport()
                Case TS_Act.testRestart
                    TS_RestartTest()
                Case TS_Act.testExit
                    TS_ExitTest()
            End Select
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' True only for a question that passes isInvalid_Question and whose "enab" attribute is
    ''' exactly "1". Errors give False.
    ''' </summary>
    Protected Friend Function QaIsAvailable(ByVal index As Integer) As Boolean
        Try
            If isInvalid_Question(index, False) = False Then
                If TestSlot.Root.Element("Ques").Elements.ToList.Item(index).Attribute("enab").Value = "1" Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears the shown question, the typed answer and the answer box on every call. When no test
    ''' is started, it also returns all controls to their idle layout: font buttons enabled,
    ''' navigation and question labels disabled, text answer panel shown but its box disabled.
    ''' </summary>
    Protected Friend Sub TS_ResetUI()
        Try
            'UI Overhaul.
            If TsStarted = False Then
                DirectCast(TestFontPlus, Control).Enabled = True
                DirectCast(TestFontMinus, Control).Enabled = True
                'Reset Questions.
                TS_Ques = Nothing
                TS_QuesBitmap = Nothing
                TS_ExitLB.Enabled = False
                TS_RestLB.Enabled = False
                TS_ImagLB.Enabled = False
                TS_TextLB.Enabled = False

                DirectCast(TS_TrueBT, Label).Hide()
                DirectCast(TS_FalsBT, Label).Hide()
                TS_AnswPA.Show()
                DirectCast(TS_AnswBT, Label).Show()
                TS_AnswTX.Enabled = False
            End If
            With TS_QuesLB
                .BackgroundImage = Nothing
                .Image = Nothing
                .Text = Nothing
            End With
            TS_Answ = Nothing
            If TS_AnswTX IsNot Nothing Then TS_AnswTX.ResetText()
            TestPanelResize()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Parameterless form: always asks for confirmation.
    ''' </summary>
    Protected Friend Sub TS_ExitTest()
        TS_ExitTest(True)
    End Sub

    ''' <summary>
    ''' Ends a running test without grading it and does nothing when no test is started. Passing
    ''' False skips the dialog by jumping straight to the teardown.
    ''' </summary>
    Protected Friend Sub TS_ExitTest(ByVal confirm As Boolean)
        Try
            If TsStarted = True Then
                If confirm = False Then GoTo TS_EXT
                TS_AnswTX.Enabled = False 'Prevent Accepency between Display Box and Message Box
                Dim rslt As DialogResult = MessageBox.Show(Me, "Are you sure you wish to quit? All progress will be lost.",
                                                           Me.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If rslt = Windows.Forms.DialogResult.OK Then
TS_EXT:
                    TS_Started = False
                    ' Both stopwatches are reset and stopped so the next test starts timing from
                    ' zero.
                    TS_QuesST.Reset() 'CLEAR TIMERS
                    TS_QuesST.Stop()
                    TS_OverST.Reset()
                    TS_OverST.Stop()
                    TS_ResetUI()
                Else
                    ' Cancelling re-enables the answer box that was disabled while the dialog was
                    ' shown.
                    TS_AnswTX.Enabled = True
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, clears the started flag so the parameterless TS_Acti takes its begin
    ''' path and starts the test over. The answer box is re-enabled whichever button was pressed.
    ''' </summary>
    Protected Friend Sub TS_RestartTest()
        Try
            If TsStarted = True Then
                TS_AnswTX.Enabled = False 'Prevent Acceptency between Display Box and Message Box
                Dim rslt As DialogResult = MessageBox.Show("Are you sure you wish to restart? All progress will be lost.",
                                                           Me.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If rslt = Windows.Forms.DialogResult.OK Then
                    TsStarted = False
                    TS_Acti()
                End If
                TS_AnswTX.Enabled = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles full screen based on the current isFull value.
    ''' </summary>
    Protected Friend Sub TS_FullScreen()
        If isFull = True Then
            TS_FullScreen(False)
        Else
            TS_FullScreen(True)
        End If
    End Sub

    ''' <summary>
    ''' False restores a sizable, iconed window and reads panel snapping from the VPSnap registry
    ''' value (0 when absent). True saves settings first, then makes the form borderless, placed at
    ''' 0,0 and sized to the primary screen. isFull is updated only when no exception occurs.
    ''' </summary>
    Protected Friend Sub TS_FullScreen(ByVal FMode As Boolean)
        Try
            If FMode = False Then
                Me.FormBorderStyle = FormBorderStyle.Sizable
                Me.Icon = My.Resources.Ebony_Ivory
                Me.ShowIcon = True
                Pysi_Settings()
                Me.ViewPanel.Snapped = CBool(Registry.GetValue(vFcRegistryConfig, "VPSnap", 0))
                ViewToolTip.SetToolTip(TS_FullLB, "Enter Full Screen Mode")
            ElseIf FMode = True Then
                Save_Settings()
                ' The form is un-maximized before its location and size are set, so the new bounds
                ' apply to a normal window.
                If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
                Me.Location = New Point(0, 0)
                Me.ClientSize = Screen.PrimaryScreen.Bounds.Size
                Me.FormBorderStyle = FormBorderStyle.None
                Me.ViewPanel.Snapped = True
                ViewToolTip.SetToolTip(TS_FullLB, "Exit Full Screen Mode")
            End If
            If MI_EB_FM IsNot Nothing Then MI_EB_FM.Text = ViewToolTip.GetToolTip(TS_FullLB)
            isFull = FMode
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the visible panel to VP_FSt. Both exits of TS_StatReport that show the full report
    ''' use it.
    ''' </summary>
    Protected Friend Sub TS_gotoFS()
        Try
            CurrentViewPanel = VP_FSt
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

End Class
