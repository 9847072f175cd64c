' Builds, resets and tears down the quiz panel on the main form, and turns the TestSlot XML into
' an ordered list of question indexes. LoadTestPanel builds TSPanel and its controls on its first
' call, creating most button labels by reflection from an assembly in the CoreSTR folder, and then
' calls itself again to run the reset path. TS_BeginTest must run while a TestSlot is loaded: it
' fills TestList, sizes the TestLog arrays to match and sets TS_QIndIN to -1. DisengageTestPanel
' and TS_TestSlot_Null leave testing through TS_ExitTest(False). Almost every method writes its
' exceptions to the console and carries on, so a failed step leaves the UI partly set rather than
' stopping the program.
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports System.Security.Permissions
Imports vFC.BuildExtension
Imports vFC.IO.Compression


Partial Public Class main
    Inherits Form
#Region "TestSlot UI"

    ''' <summary>
    ''' Has two paths, chosen by whether TSPanel already has child controls: a one-time build, or a
    ''' reset that disables the exit, restart, image and text buttons and shows the panel.
    ''' </summary>
    Protected Friend Sub LoadTestPanel()
        Try
            ' A child count above zero is the only sign that the build has already run.
            If TSPanel.Controls.Count > 0 Then
                ' An already built panel is reset and shown; the first build comes back here
                ' once its controls are in place.
                If TsOpenInFullscreen And Not TS_isFull Then TS_FullScreen(True)
                Try
                    ' DirectCast is used here because these fields hold objects that the build
                    ' path already used as Labels; the Nothing checks keep a partial build from
                    ' throwing.
                    If TS_ExitLB IsNot Nothing Then
                        With DirectCast(TS_ExitLB, Label)
                            .Enabled = False
                            .Image = My.Resources.exitNormal
                        End With
                        ViewToolTip.SetToolTip(TS_ExitLB, "Stop Testing")
                    End If
                    If TS_RestLB IsNot Nothing Then
                        With DirectCast(TS_RestLB, Label)
                            .Enabled = False
                            .Image = My.Resources.restartNormal
                        End With
                        ViewToolTip.SetToolTip(TS_RestLB, "Restart Test")
                    End If
                    If TS_ImagLB IsNot Nothing Then
                        With DirectCast(TS_ImagLB, Label)
                            .Enabled = False
                            .Image = My.Resources.imageNormal
                        End With
                        ViewToolTip.SetToolTip(TS_ImagLB, "Show Image")
                    End If
                    If TS_TextLB IsNot Nothing Then
                        With DirectCast(TS_TextLB, Label)
                            .Enabled = False
                            .Image = My.Resources.questionNormal
                        End With
                        ViewToolTip.SetToolTip(TS_TextLB, "Show Text")
                    End If
                    ' The panel is created hidden and disabled, so it only becomes visible through
                    ' this branch.
                    With TSPanel
                        .Enabled = True
                        .Visible = True
                        .Refresh()
                    End With
                    ' TS_ResetUI runs after the buttons are disabled and the panel is shown, so it
                    ' works on a visible panel.
                    TS_ResetUI()

                Catch ex As Exception
                    ' Any failure in the reset is logged and swallowed; the focus call at the end
                    ' still runs.
                    Console.WriteLine(ex.ToString)
                End Try
            Else
                Try
                    With TSPanel
                        .BackColor = Panel_BackColor
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                        .BorderStyle = BorderStyle.None
                        .Name = "TSPanel"
                        ' The panel fills the client area to the right of ViewPanel; for example,
                        ' a 900-wide client with a 200-wide ViewPanel gives a panel at x = 200
                        ' that is 700 wide.
                        .Location = New Point(ViewPanel.Width, 0)
                        .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                        ' It stays disabled and hidden until the recursive call below reaches the
                        ' reset branch.
                        .Enabled = False
                        .Visible = False
                    End With
                    Me.Controls.Add(TSPanel)
                    ' If loading the assembly or finding the type fails, the exception is caught
                    ' below and TSPanel keeps no children, so the next call takes the build path
                    ' again.
                    CypherAssembly = Reflection.Assembly.LoadFrom(CoreSTR & "\Cypher.dll")
                    CypherType = CypherAssembly.GetType("Cypher.Pelronor.Controls.Hover_Label")
                    ' Ten separate instances of the loaded type are created this way; each one is
                    ' then cast to Label and placed on the panel.
                    TS_ExitLB = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TS_RestLB = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TS_FullLB = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TestFontPlus = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TestFontMinus = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TS_ImagLB = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TS_TextLB = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TS_AnswBT = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TS_TrueBT = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    TS_FalsBT = CypherType.InvokeMember("New()", Reflection.BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    ' The timer ticks every 4500 ms (4.5 seconds); its handler is attached only on
                    ' this build path.
                    With TS_FontSampleTimer
                        .Interval = 4500
                        AddHandler .Tick, AddressOf TS_FontSampleTimer_Tick
                    End With

                    ' TryCast yields Nothing when the loaded type does not derive from Label, and
                    ' the With block would then throw, so these casts expect a Label subclass. All
                    ' the buttons share the same Control_* mouse handlers.
                    With TryCast(TS_ExitLB, Label)
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .BackColor = Color.Transparent
                        .Enabled = False
                        .Image = My.Resources.exitNormal
                        ' The top-left buttons sit 24 pixels apart (34, 58, 82, 108), each 19 by
                        ' 19.
                        .Location = New Point(34, 8)
                        .Name = "exit"
                        .Size = New Size(19, 19)
                        ViewToolTip.SetToolTip(TS_ExitLB, "Stop Testing")
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    With TryCast(TS_RestLB, Label)
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .BackColor = Color.Transparent
                        .Enabled = False
                        .Image = My.Resources.restartNormal
                        .Location = New Point(58, 8)
                        .Name = "restart"
                        .Size = New Size(19, 19)
                        ViewToolTip.SetToolTip(TS_RestLB, "Restart Test")
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    ' Unlike exit and restart, the full-screen button starts enabled. Its
                    ' double-click is also routed to the click handler so that a quick second
                    ' click still toggles the mode.
                    With TryCast(TS_FullLB, Label)
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .BackColor = Color.Transparent
                        .Image = My.Resources.fullNormal
                        .Location = New Point(82, 8)
                        .Name = "full"
                        .Size = New Size(19, 19)
                        ViewToolTip.SetToolTip(TS_FullLB, "Enter Full Screen Mode")
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    With TryCast(TestFontPlus, Label)
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .BackColor = Color.Transparent
                        .Enabled = True
                        .Image = My.Resources.fontIncreaseNormal
                        .Location = New Point(108, 8)
                        .Name = "fontIncrease"
                        .Size = New Size(19, 19)
                        ViewToolTip.SetToolTip(TestFontPlus, "Increase Font Size")
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    With TryCast(TestFontMinus, Label)
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .BackColor = Color.Transparent
                        .Enabled = True
                        .Image = My.Resources.fontDecreaseNormal
                        ' It sits 3 pixels closer than a full button width: 108 + 19 - 3 = 124.
                        .Location = New Point((DirectCast(TestFontPlus, Control).Location.X + 19) - 3, 8)
                        .Name = "fontDecrease"
                        .Size = New Size(19, 19)
                        ViewToolTip.SetToolTip(TestFontMinus, "Decrease Font Size")
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    With TryCast(TS_ImagLB, Label)
                        ' Anchored to the right, so the offsets below are measured from the
                        ' panel's right edge when it is built; with a 700-wide panel, the image
                        ' button lands at x = 619 and the text button at x = 650.
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                        .BackColor = Color.Transparent
                        .Enabled = False
                        .Image = My.Resources.imageNormal
                        .Location = New Point((TSPanel.ClientRectangle.Right - 81), 8)
                        .Name = "image"
                        .Size = New Size(25, 19)
                        ViewToolTip.SetToolTip(TS_ImagLB, "Show Image")
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    With TryCast(TS_TextLB, Label)
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                        .BackColor = Color.Transparent
                        .Enabled = False
                        .Image = My.Resources.questionNormal
                        .Location = New Point((TSPanel.ClientRectangle.Right - 50), 8)
                        .Name = "question"
                        .Size = New Size(21, 19)
                        ViewToolTip.SetToolTip(TS_TextLB, "Show Text")
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    ' The question panel holds the auto-sized question label and grows with
                    ' TSPanel on all four sides; its resize events drive the label's wrapping
                    ' width.
                    With TS_QuesPA
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                        .BackColor = Color.Transparent
                        .Location = New Point(23, 36)
                        .Size = New Size(649, 370)
                        .Controls.Add(TS_QuesLB)
                        AddHandler .Resize, AddressOf TS_QuesPA_Resize
                        AddHandler .SizeChanged, AddressOf TS_QuesPA_SizeChanged
                    End With

                    With TS_QuesLB
                        ' AutoSize lets the label grow in height; TestPanelResize limits its width
                        ' so that long questions wrap instead.
                        .AutoSize = True
                        .Location = New Point(0, 0)
                        .TabStop = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        Call TestSetFont(My.Resources.SourceSansPro_Black, GetTestFont(), True)
                        .UseCompatibleTextRendering = True
                        AddHandler .TextChanged, AddressOf TS_QuesLB_TextChanged
                    End With

                    With TS_AnswPA
                        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                        .BackColor = Color.Transparent
                        .Cursor = Cursors.IBeam
                        ' Places the answer strip 18 pixels below the question panel: 36 + 370 +
                        ' 18 = 424.
                        .Location = New Point(23, (36 + (TS_QuesPA.Height + 18)))
                        .Size = New Size(550, 48)
                        .TabStop = False
                        ' The helper object keeps a reference to the answer box so that a click
                        ' anywhere on the strip can be routed to it.
                        Dim LocalSub As New TSAnswProcExtClass
                        LocalSub.TSAnswPro_ctrl = TS_AnswTX
                        AddHandler .Click, AddressOf LocalSub.TSAnswPro
                        .Controls.Add(TS_AnswTX)
                    End With

                    With TS_AnswTX
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                        .BackColor = Color.WhiteSmoke
                        .AutoSize = False
                        .Font = New Font("Arial", 14, FontStyle.Regular, GraphicsUnit.Point)
                        .ForeColor = DarkGrey
                        .Size = New Size(526, 26)
                        .BorderStyle = BorderStyle.None
                        ' Centres the 526-wide box in the 550-wide strip: CInt(275 - 263) = 12;
                        ' its vertical offset comes from EFHMin.
                        .Location = New Point(CInt((TS_AnswPA.Width / 2) - (.Width / 2)), EFHMin)
                        .TabStop = False
                        AddHandler .KeyUp, AddressOf Control_KeyUp
                    End With

                    With TryCast(TS_FalsBT, Label)
                        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                        .BackColor = Color.Transparent
                        .Image = My.Resources.ts_fals_normal
                        ' The false button shares position (588, 424) with the begin button and
                        ' starts hidden; the two are told apart by their Tag values.
                        .Location = New Point(588, (36 + (TS_QuesPA.Height + 18)))
                        .Size = New Size(84, 48)
                        .TabStop = False
                        .Tag = "fals"
                        .Hide()
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    With TryCast(TS_TrueBT, Label)
                        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                        .BackColor = Color.Transparent
                        .Image = My.Resources.ts_true_normal
                        ' Sits one button width plus a 15-pixel gap left of the false button: 588
                        ' - 84 - 15 = 489.
                        .Location = New Point((DirectCast(TS_FalsBT, Label).Location.X - DirectCast(TS_FalsBT, Label).Width - 15), DirectCast(TS_FalsBT, Label).Location.Y)
                        .Size = New Size(84, 48)
                        .TabStop = False
                        .Tag = "true"
                        .Hide()
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave

                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With

                    With TryCast(TS_AnswBT, Label)
                        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                        .BackColor = Color.Transparent
                        .Image = My.Resources.ts_begi_normal
                        .Location = New Point(588, (36 + (TS_QuesPA.Height + 18)))
                        .Size = New Size(84, 48)
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDown, AddressOf Control_MouseDown
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                        AddHandler .MouseUp, AddressOf Control_MouseUp

                    End With
                    ' The question label and answer box are not added here because they already
                    ' sit inside TS_QuesPA and TS_AnswPA.
                    TSPanel.Controls.AddRange(New Control() {TS_ExitLB, TS_RestLB, TestFontPlus, TestFontMinus, TS_FullLB, TS_ImagLB, TS_TextLB, TS_QuesPA, TS_AnswPA, TS_AnswBT, TS_TrueBT, TS_FalsBT})
                    ' Now that TSPanel has children, this call takes the reset branch, so a fresh
                    ' panel gets the same reset as a reused one.
                    LoadTestPanel()
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
            ' Runs after either branch; on the first build it runs twice, once inside the
            ' recursive call and once here.
            TS_AnswTX.Focus()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Does anything only while the test view is current, so resizes of other views leave the
    ''' question label alone.
    ''' </summary>
    Private Sub TestPanelResize()
        If CurrentViewPanel Is TestViewPanel Then
            With TS_QuesLB
                ' MaximumSize uses a height of 0, which in WinForms puts no limit on height: an
                ' AutoSize label keeps the panel's width, wraps its text and grows downward.
                Dim ClSz As New Size(TS_QuesPA.ClientSize.Width, 0)
                ' The minimum is 3 pixels narrower than the panel and as tall as it; for a 600 by
                ' 300 client area this gives a minimum of 597 by 300 and a maximum width of 600.
                Dim TrgSz As New Size(ClSz.Width - 3, TS_QuesPA.ClientSize.Height)
                .MinimumSize = TrgSz
                .MaximumSize = ClSz
                .Size = TrgSz
                ' Scrolling is turned on only when the wrapped text is taller than the question
                ' panel, and turned off again when it fits.
                TS_QuesPA.AutoScroll = (.ClientSize.Height > TS_QuesPA.ClientSize.Height)
                TS_QuesPA.Refresh()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Leaves the test without the flag TS_ExitTest takes when passed True, drops the pending and
    ''' ordered question lists, then hides the panel. The panel's controls are kept, so a later
    ''' LoadTestPanel takes the reset path.
    ''' </summary>
    Protected Friend Sub DisengageTestPanel()
        Try
            TS_ExitTest(False)
            ' Both lists are checked for Nothing because this can run before any test has begun.
            If TS_TmpLST IsNot Nothing Then TS_TmpLST.Clear()
            If TestList IsNot Nothing Then TestList.Clear()
            With TSPanel
                .Enabled = False
                .Visible = False
            End With
            TS_ResetUI()
            TestViewPanel.BackgroundColor = LightGrey
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
#End Region

#Region "TestSlot Functions"
    ''' <summary>
    ''' Called when there is no test slot to show; it ends any test and moves the view to VP_Que
    ''' only if the test view was the current one.
    ''' </summary>
    Protected Friend Sub TS_TestSlot_Null()
        Try
            TS_ExitTest(False)
            If CurrentViewPanel Is TestViewPanel Then CurrentViewPanel = VP_Que
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds TestList, the order in which questions are asked. Questions whose foll attribute is
    ''' -1 start a chain, each question's folb names the question after it, and each start is
    ''' followed by its chain.
    ''' </summary>
    Private Sub TS_BeginTest()
        Try
            TS_ResetUI()
            ' If there is no slot, or TS_CanEngage refuses, the UI is reset but TestList and the
            ' log arrays keep their previous values.
            If TestSlot IsNot Nothing AndAlso TS_CanEngage() Then
                ' Both dictionaries map a question index to {foll, folb}. TS_QB stays complete and
                ' is used for lookups; TS_QSUB loses an entry each time that question's chain link
                ' is followed.
                Dim TS_QSUB As New Dictionary(Of Integer, Integer()), TS_QB As New Dictionary(Of Integer, Integer())
                TestList = New List(Of Integer)

                Dim QI As Integer, QF As Integer, QG As Integer, QEN As Integer
                ' CInt on a missing attribute throws, and the outer Catch then ends the whole
                ' build, leaving TestList partly filled.
                For Each TSQ As XElement In TestSlot.Root.Element("Ques").Elements()
                    With TSQ
                        QI = CInt(.Attribute("indx").Value)
                        QF = CInt(.Attribute("foll").Value)
                        QG = CInt(.Attribute("folb").Value)
                        QEN = CInt(.Attribute("enab").Value)
                    End With
                    ' Only enabled questions that pass isInvalid_Question can enter the test or be
                    ' linked to.
                    If QEN = 1 AndAlso Not isInvalid_Question(QI, False) Then
                        ' A repeated indx value makes Add throw, which ends the build through the
                        ' outer Catch.
                        TS_QB.Add(QI, New Integer() {QF, QG})
                        TS_QSUB.Add(QI, New Integer() {QF, QG})
                        If QF = -1 Then TestList.Add(QI)
                    End If
                Next
                ' With exactly one start there is nothing to shuffle and no error, so that case
                ' falls straight through.
                Select Case TestList.Count
                    Case Is = 0
                        Dim msg As String = "There is no beginning to this test."
                        MessageBox.Show(msg, ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        Exit Sub
                    Case Is > 1
                        If QaShuffleBool Then
                            Try
                                Dim TestListArray As Integer() = TestList.ToArray()
                                ' Only the chain starts are shuffled; their follow-on questions
                                ' are inserted later, so each chain stays in order behind its
                                ' start.
                                CType(New Random(), Random).Shuffle(TestListArray)
                                TestList.Clear()
                                TestList = TestListArray.ToList()
                            Catch ex As Exception

                                ' A shuffle failure leaves without sizing the log arrays or
                                ' setting TS_QIndIN.
                                Exit Sub
                            End Try
                        End If
                End Select
                ' The list is walked by position while it grows. For example, starts [1, 5] with 1
                ' followed by 2 and 5 followed by 6 become [1, 2, 5] and then [1, 2, 5, 6].
                Dim qj As Integer = 0, qk As Integer = TestList(qj), TS_QN As Integer
                ' The walk ends when every enabled question has been expanded, or at the Exit Do
                ' below once the position passes the end of the list. Questions that no chain
                ' reaches are then left out.
                Do Until TS_QSUB.Count = 0
                    If TestList.Count > qj Then
                        qk = TestList(qj)
                        If TS_QSUB.ContainsKey(qk) Then
                            TS_QN = TS_QSUB(qk)(1)
                            ' Removing the entry means each question's successor is added at most
                            ' once, which keeps a chain that loops back from growing forever.
                            TS_QSUB.Remove(qk)
                            ' A folb of -1, or one that names a disabled or invalid question, ends
                            ' the chain.
                            If TS_QN <> -1 AndAlso TS_QB.ContainsKey(TS_QN) Then
                                ' Appends when the current question is the last value in the list;
                                ' otherwise the successor goes directly after it, ahead of the
                                ' next chain start.
                                If qk = TestList.Last Then
                                    TestList.Add(TS_QN)
                                Else
                                    TestList.Insert(qj + 1, TS_QN)
                                End If
                            End If
                        End If
                        qj += 1
                    Else
                        Exit Do
                    End If
                Loop
                ' Each log array gets one slot per queued question; the answer arrays have two
                ' columns each. For five questions, Ti = 4, so the bounds are 0 to 4.
                Dim Ti As Integer = TestList.Count - 1
                ReDim TestLogQuestion(Ti)
                ReDim TestLogAnswer(Ti, 1)
                ReDim TestLogUserAnswer(Ti, 1)
                ReDim TestLogElapse(Ti)
                ' -1 means no question has been shown yet.
                TS_QIndIN = -1
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the "ques" text of the question at a given position among the Ques elements, not the
    ''' one whose indx attribute equals index. It also keeps the text in TS_QueSTR.
    ''' </summary>
    Protected Friend Function TsGetQuestion(ByVal index As Integer) As String
        Try
            ' Cleared first, so every path that returns Nothing also leaves TS_QueSTR empty.
            TS_QueSTR = ""
            If IsTestSlotNull() = False Then
                Dim QuestionList As List(Of XElement) = TestSlot.Root.Element("Ques").Elements.ToList
                Dim QuestionElement As XElement = QuestionList(index)
                ' In VB an empty string compares equal to Nothing, so a type 3 question with empty
                ' text returns Nothing. Questions of other types return their text even when it is
                ' empty. Because And does not short-circuit, both sides are always evaluated.
                If Convert.ToInt32(QuestionElement.Attribute("type").Value) = 3 And QuestionElement.Element("ques").Value = Nothing Then Return Nothing
                TS_QueSTR = QuestionElement.Element("ques").Value
                Return TS_QueSTR
            End If
            Return Nothing
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            ' An out-of-range position or a missing type attribute or ques element ends here, so
            ' callers get Nothing with no error raised.
            Return Nothing
        End Try
    End Function
#End Region
End Class
