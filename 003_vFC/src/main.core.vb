' Part of the main form that handles several jobs: it writes a finished test's results into the
' FSta section of the TestSlot XML, formats elapsed times, and shows the current question as
' either text or an image. It also keeps the question font size in the registry, builds and shows
' the context menu, and reaches Cypher.dll and Launcher.exe through reflection. TestSlot, CoreSTR,
' WebLNK and the CypherAssembly/CypherType pair are state shared across these methods.
' CypherAssembly and CypherType are reloaded and overwritten by each reflection helper. Paths to
' both helper files are built from CoreSTR, which isCoreDependAvail refreshes from the registry.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Public Class main
    Inherits Form

#Region "Test Set"

    Protected Friend Sub TS_writeFullStats()
        Try
            'Create Final Stats Element
            If Not IsTestSlotNull("FSta") Then

                ' Builds a "last" element that holds the previous run's FSta attributes and item
                ' children, so one earlier result set survives the rewrite below.
                Dim FSta_eleRoot As New XElement(XName.Get("last", ""))
                FSta_eleRoot.Add("")
                Dim FSta_Final As XElement = FSta_eleRoot

                If Not IsTestSlotNull("FSta") Then
                    Dim FSta As XElement = TestSlot.Root.Element(XName.Get("FSta", ""))

                    If FSta.Element("last") IsNot Nothing Then
                        ' Drops the older snapshot first, so FSta never holds more than one "last"
                        ' level.
                        FSta.Element("last").Remove()
                    End If

                    For Each FSta_Att As XAttribute In FSta.Attributes
                        ' LINQ to XML adds a copy of an attribute or element that already has a
                        ' parent, so the snapshot keeps its contents after the originals are
                        ' removed below.
                        FSta_Final.Add(FSta_Att)
                    Next

                    For Each FSta_Element As XElement In FSta.Elements
                        ' Only item children go into the snapshot; other child elements of FSta
                        ' are not carried over.
                        If FSta_Element.Name = XName.Get("item", "") Then FSta_Final.Add(FSta_Element)
                    Next
                    FSta = Nothing
                End If

                ' Removing an element while its siblings are being enumerated lazily can cut a
                ' pass short, so the While loop repeats the passes. Non-item children are printed
                ' and left in place.
                While TestSlot.Root.Element(XName.Get("FSta", "")).Elements.Count <> 0
                    For Each FSta_Element As XElement In TestSlot.Root.Element(XName.Get("FSta", "")).Elements
                        If FSta_Element.Name = XName.Get("item", "") Then
                            FSta_Element.Remove()
                        Else
                            Console.WriteLine(FSta_Element.Name)
                        End If
                    Next
                End While

                'Recreate FSta
                Dim FSta_Root As New XElement(XName.Get("FSta", ""))

                FSta_Root.Add(New XAttribute("date", TS_DateST))
                FSta_Root.Add(New XAttribute("otim", TS_OverLO.ToString))
                FSta_Root.Add(New XAttribute("corr", TS_CorrST.ToString))
                FSta_Root.Add(New XAttribute("inco", TS_IncoST.ToString))
                FSta_Root.Add(New XAttribute("scor", TS_ScorST))
                FSta_Root.Add("")
                Dim FSta_Temp As XElement = FSta_Root

                ' The existing FSta element is updated in place rather than replaced, so its
                ' position in the document and any non-item children stay as they are.
                If TestSlot.Root.Element(XName.Get("FSta", "")) IsNot Nothing Then
                    Dim FSta_E As XElement = TestSlot.Root.Element(XName.Get("FSta", ""))
                    ' overwrite
                    FSta_E.SetAttributeValue("date", TS_DateST)
                    FSta_E.SetAttributeValue("otim", TS_OverLO.ToString)
                    FSta_E.SetAttributeValue("corr", TS_CorrST.ToString)
                    FSta_E.SetAttributeValue("inco", TS_IncoST.ToString)
                    FSta_E.SetAttributeValue("scor", TS_ScorST)
                    FSta_E.SetAttributeValue("order", "true")

                    Dim TS_Final_Element As XElement = Nothing
                    Dim TS_FSta_Ques As String = Nothing
                    Dim TS_FSta_Answ As String = Nothing


                    ' TestList(Count1) is a position in the Ques element's child list, not an indx
                    ' attribute. Count1 is also the row used in the TestLog arrays, which keeps
                    ' each item aligned with its logged answer, timing and case.
                    For Count1 As Integer = 0 To TestList.Count - 1
                        Dim TS_Fsta_Chk As XElement = TestSlot.Root.Element(XName.Get("Ques", "")).Elements.ToList(TestList(Count1)).Element(XName.Get("ques", ""))

                        ' In VB, comparing a String to Nothing with = treats Nothing as "", so an
                        ' empty ques text also counts as an image question.
                        If TS_Fsta_Chk.Value = Nothing Then
                            TS_FSta_Ques = "Image Question"
                        Else
                            TS_FSta_Ques = TS_Fsta_Chk.Value
                        End If

                        TS_Fsta_Chk = Nothing

                        ' Strips parentheses and turns pipes into commas; for example "(a)|(b)"
                        ' becomes "a,b".
                        TS_FSta_Answ = Regex.Replace(TestLogAnswer(Count1, 0), "(\(|\))", "")
                        TS_FSta_Answ = TS_FSta_Answ.Replace("|", ",")

                        FSta_Root = New XElement(XName.Get("item", ""))
                        FSta_Root.Add(New XAttribute("indx", TestList(Count1).ToString))
                        ' Column 1 of TestLogUserAnswer is stored as the correctness flag and
                        ' column 0 as the user's answer text.
                        FSta_Root.Add(New XAttribute("corr", TestLogUserAnswer(Count1, 1)))
                        FSta_Root.Add(New XAttribute("otim", TestLogElapse(Count1).ToString))
                        FSta_Root.Add(New XAttribute("case", TestLogAnswer(Count1, 1).ToString))
                        ' order is 1-based, so the first question asked gets order="1".
                        FSta_Root.Add(New XAttribute("order", Count1 + 1))
                        FSta_Root.Add(New XElement(XName.Get("ques", ""), TS_FSta_Ques))
                        FSta_Root.Add(New XElement(XName.Get("answ", ""), TS_FSta_Answ))
                        FSta_Root.Add(New XElement(XName.Get("uans", ""), TestLogUserAnswer(Count1, 0)))
                        TS_Final_Element = FSta_Root
                        FSta_E.Add(TS_Final_Element)

                    Next

                    ' The snapshot goes after the new items, so FSta ends with this run's items
                    ' followed by one "last" child holding the previous run.
                    FSta_E.Add(FSta_Final)
                    VP_FSt.Enabled = True
                    FSta_E = Nothing
                End If
            End If

        Catch TS_wftEx As Exception
            ' Failures are only written to the console, and the XML may be left part-written at
            ' that point.
            Console.WriteLine(TS_wftEx.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Treats val as milliseconds and rounds to whole seconds before choosing a unit. For example,
    ''' 45000 gives "45 sec.", 3600000 gives "1 hr." and 7200000 gives 7200 s, which becomes "2
    ''' hrs.". A value that Convert.ToInt64 rejects throws, and the Catch returns val unchanged.
    ''' </summary>
    Protected Friend Function formatTime(val As Object) As String
        Try
            If IsNumeric(Convert.ToInt64(val)) Then
                Dim time As Long = Convert.ToInt64(val) / 1000
                Select Case time
                    Case Is < 60
                        Return time.ToString + " sec."
                    Case 60
                        Return "1 min."
                    Case Is < 3600
                        Return String.Copy(time / 60) + " min."
                    Case 3600
                        Return "1 hr."
                    Case Is > 3600
                        Return String.Copy(time / 3600) + " hrs."
                    Case Else
                        Return time.ToString
                End Select
            Else
                Return val
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return val
        End Try
    End Function

    Private Sub TS_ShowIMG()
        Try
            If TsStarted Then
                ' Does nothing until a test has started; the bitmap is fetched for the current
                ' TS_xmlIndex.
                TS_QuesBitmap = getImage(TS_xmlIndex)
                TS_QuesLB.Text = Nothing
                With TS_QuesLB
                    .BackgroundImage = TS_QuesBitmap
                    ' Zoom is used only when the image is at least as large as the label in both
                    ' dimensions. For example, an 800x600 image in a 640x480 area is zoomed, while
                    ' an 800x300 image is centered because its height is smaller.
                    If TS_QuesBitmap.Size.Width >= .ClientSize.Width And TS_QuesBitmap.Size.Height >= .ClientSize.Height Then
                        .BackgroundImageLayout = ImageLayout.Zoom
                    Else
                        .BackgroundImageLayout = ImageLayout.Center
                    End If
                    ' TS_Showing records which mode is on screen, text or image.
                    TS_Showing = ShowType.Image
                End With
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub TS_ShowTXT()
        Try
            If TsStarted Then
                ' If there is no question text, the label keeps whatever it was showing, including
                ' an image.
                If TsGetQuestion(TS_xmlIndex) IsNot Nothing Then
                    TS_QuesLB.BackgroundImage = Nothing
                    TS_QueSTR = TsGetQuestion(TS_xmlIndex)
                    TS_QuesLB.Text = TS_QueSTR
                    TS_Showing = ShowType.Text
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True at the first item element whose indx is not rejected by isInvalid_Question.
    ''' Non-item children are skipped, and a missing or unparsable indx throws and yields False.
    ''' </summary>
    Private Function TS_CanEngage() As Boolean
        Try
            If TestSlot IsNot Nothing Then
                If Not IsTestSlotNull("Ques") Then
                    For Each item As XElement In TestSlot.Root.Element(XName.Get("Ques", "")).Elements
                        If item.Name = XName.Get("item", "") Then
                            If isInvalid_Question(Integer.Parse(item.Attribute(XName.Get("indx", ""))), False) Then
                                Continue For
                            Else
                                Return True
                            End If
                        End If
                    Next
                    Return False
                Else
                    Console.WriteLine("TS_CanEngage: Ques Null")
                    Return False
                End If
            Else
                Console.WriteLine("TS_CanEngage: TestSlot Null")
                Return False
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps the size enum to points: 12, 14, 16, 20 or 24. When fontFamily is Nothing, the size
    ''' stays at 14 whatever fontSize says. When save is True, the lowercase enum name is written
    ''' under TS_Font, where GetTestFont reads it back; for example, XLarge is stored as "xlarge".
    ''' Returns True unless an exception is thrown.
    ''' </summary>
    Protected Friend Function TestSetFont(fontFamily As Byte(), fontSize As TestSetFontSize, Optional save As Boolean = True) As Boolean
        Dim fontDefaultSize As Single = 14
        If fontFamily IsNot Nothing Then
            Select Case fontSize
                Case TestSetFontSize.XSmall
                    fontDefaultSize = 12
                Case TestSetFontSize.Small
                    fontDefaultSize = 14
                Case TestSetFontSize.Medium
                    fontDefaultSize = 16
                Case TestSetFontSize.Large
                    fontDefaultSize = 20
                Case TestSetFontSize.XLarge
                    fontDefaultSize = 24
            End Select
        End If

        TS_QuesLB.Font = ApplyFont(fontFamily, fontDefaultSize, FontStyle.Regular)
        TS_QuesLB.UseCompatibleTextRendering = True
        If save = True Then
            Registry.SetValue(vFcRegistryConfig, "TS_Font", fontSize.ToString.ToLower)
        End If
        Return True
    End Function

    Protected Friend Function GetTestFont() As TestSetFontSize
        ' A missing value falls back to "medium". Registry.GetValue returns Nothing when the key
        ' itself is absent, which becomes an empty string and leads to the Medium branch below.
        Dim strTheGetFST As String = LCase(CStr(Registry.GetValue(vFcRegistryConfig, "TS_Font", "medium")))
        Dim theWMPFontSetting = TestSetFontSize.Medium
        If Not String.IsNullOrEmpty(strTheGetFST) Then


            ' Any string that matches none of these cases leaves the Medium default in place.
            Select Case strTheGetFST

                Case "xsmall"
                    theWMPFontSetting = TestSetFontSize.XSmall
                Case "small"
                    theWMPFontSetting = TestSetFontSize.Small
                Case "medium"
                    theWMPFontSetting = TestSetFontSize.Medium
                Case "large"
                    theWMPFontSetting = TestSetFontSize.Large
                Case "xlarge"
                    theWMPFontSetting = TestSetFontSize.XLarge
            End Select


            Return theWMPFontSetting
        Else
            Return TestSetFontSize.Medium
        End If
    End Function

    ''' <summary>
    ''' Steps one enum value down from the stored setting and stops at XSmall. It only computes the
    ''' size; TestFontIncreaseDecrease applies and saves it.
    ''' </summary>
    Private Function TestFontDecrease() As TestSetFontSize
        Dim currentF = GetTestFont()
        Dim currentFS As TestSetFontSize = TestSetFontSize.Medium
        If currentF <> TestSetFontSize.XSmall Then
            Return CType(currentF - 1, TestSetFontSize)
        Else
            Return TestSetFontSize.XSmall
        End If
    End Function
    ''' <summary>
    ''' Steps one enum value up from the stored setting and stops at XLarge.
    ''' </summary>
    Private Function TestFontIncrease() As TestSetFontSize
        Dim currentF = GetTestFont()
        Dim currentFS As TestSetFontSize = TestSetFontSize.Medium
        If currentF <> TestSetFontSize.XLarge Then
            Return CType(currentF + 1, TestSetFontSize)
        Else
            Return TestSetFontSize.XLarge
        End If
    End Function

    ''' <summary>
    ''' Shows sample text only before a test starts, so a question on screen is never overwritten.
    ''' Stopping and restarting the timer makes each new click restart its interval.
    ''' </summary>
    Private Function TestShowFontSizeSample() As Boolean
        If TS_Started = False Then
            If TS_FontSampleTimer.Enabled Then TS_FontSampleTimer.Stop()
            TS_QuesLB.Text = "This is a sample of your new font size."
            TS_FontSampleTimer.Start()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Handles only the plus and minus buttons. It applies the embedded font resource at the new
    ''' size, saves it, and shows the sample. Any other sender returns False without changing
    ''' anything.
    ''' </summary>
    Private Function TestFontIncreaseDecrease(sender As Object) As Boolean
        If sender Is TestFontPlus OrElse sender Is TestFontMinus Then
            Dim currentFS As TestSetFontSize = TestSetFontSize.Medium

            If sender Is TestFontPlus Then
                currentFS = TestFontIncrease()
            ElseIf sender Is TestFontMinus Then
                currentFS = TestFontDecrease()
            End If

            TestSetFont(My.Resources.SourceSansPro_Black, currentFS, True)
            TestShowFontSizeSample()
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Eboard Code"

#Region "Context Menu"

    ''' <summary>
    ''' Handlers are attached on every call, so calling this once keeps each click to a single
    ''' handler run.
    ''' </summary>
    Private Sub EB_engageContext()
        Try
            With MI_EB_LA
                .DefaultItem = True
                .Text = "Launcher"
                AddHandler MI_EB_LA.Click, AddressOf EB_LA_Click
            End With

            With MI_EB_HC
                .Shortcut = Shortcut.F1
                .Text = "Help Centre"
                AddHandler MI_EB_HC.Click, AddressOf EB_HC_Click
            End With

            With MI_EB_CO
                .Shortcut = Shortcut.F2
                .Text = "Configuration"
                AddHandler MI_EB_CO.Click, AddressOf EB_CO_Click
            End With

            With MI_EB_PM
                .Text = "Profile Management"
                AddHandler MI_EB_PM.Click, AddressOf EB_PM_Click
            End With

            With MI_EB_RP
                .Text = "Reload Profile"
                AddHandler MI_EB_RP.Click, AddressOf EB_RP_Click
            End With

            With MI_EB_FM
                ' The full-screen item reuses the tooltip text of TS_FullLB, so the menu and the
                ' tooltip stay in step.
                .Text = ViewToolTip.GetToolTip(TS_FullLB)
                .Shortcut = Shortcut.F11
                .ShowShortcut = True
                AddHandler .Click, AddressOf EB_FM_Click
            End With

            With MI_EB_EX
                .Text = "Exit"
                AddHandler .Click, AddressOf EB_EX_Click
            End With

            With MI_EB_EO
                ' This disabled entry sits above the four link items as a label and has no click
                ' handler.
                .Enabled = False
                .Text = "Visit Pelronor Online"
            End With

            With MI_EB_FB
                ' The Tag values 0 to 3 index WebLNK, in the order EB_setLNK fills it.
                .Tag = 0
                .Text = " Facebook"
                AddHandler .Click, AddressOf EB_visLNK
            End With

            With MI_EB_TW
                .Tag = 1
                .Text = " Twitter"
                AddHandler .Click, AddressOf EB_visLNK
            End With

            With MI_EB_EN
                .Tag = 2
                .Text = " The Brirelor"
                AddHandler .Click, AddressOf EB_visLNK
            End With

            With MI_EB_PR
                .Tag = 3
                .Text = " Official vFlash Card"
                AddHandler .Click, AddressOf EB_visLNK
            End With

            With PelronorCon
                ' Items named "-" are drawn as separators.
                .MenuItems.AddRange(New MenuItem() {MI_EB_LA, New MenuItem("-"), MI_EB_HC, MI_EB_CO, New MenuItem("-"), MI_EB_PM, MI_EB_RP, MI_EB_FM, New MenuItem("-"), MI_EB_EX, New MenuItem("-"), MI_EB_EO, MI_EB_FB, MI_EB_TW, MI_EB_EN, MI_EB_PR})
            End With
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub EB_callPelronorCon()
        EB_callPelronorCon(VP_Evr)
    End Sub

    Private Sub EB_callPelronorCon(caller As Control)
        Try
            If PelronorCon IsNot Nothing Then
                If caller Is VP_Evr Then VP_Evr.Hover = False
                ' Shows the menu 15 pixels left of the caller's right edge and halfway down. For
                ' example, a 200x40 control gives the point (185, 20). Hover on VP_Evr is cleared
                ' before the menu is shown and set again afterwards.
                PelronorCon.Show(caller, New Point(caller.ClientRectangle.Right - 15, caller.ClientRectangle.Bottom / 2))
                If caller Is VP_Evr Then VP_Evr.Hover = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Reads four string fields from the Cypher type by reflection. If a read fails after ReDim,
    ''' WebLNK stays non-Nothing with empty slots, so EB_visLNK will not try loading it again.
    ''' </summary>
    Private Function EB_setLNK() As Boolean
        Try
            CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Cypher.dll")
            CypherType = CypherAssembly.GetType("Cypher.Cypher")

            ReDim WebLNK(3)

            WebLNK(0) = CType(CypherType.InvokeMember("PelronorBTN_FacLNK", Reflection.BindingFlags.GetField, Nothing, "", Nothing), String)
            WebLNK(1) = CType(CypherType.InvokeMember("PelronorBTN_TwiLNK", Reflection.BindingFlags.GetField, Nothing, "", Nothing), String)
            WebLNK(2) = CType(CypherType.InvokeMember("PelronorBTN_OffLNK", Reflection.BindingFlags.GetField, Nothing, "", Nothing), String)
            WebLNK(3) = CType(CypherType.InvokeMember("PelronorBTN_OffLNK_VC", Reflection.BindingFlags.GetField, Nothing, "", Nothing), String)

            Return True
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    Private Sub EB_visLNK(sender As Object, e As EventArgs)
        Try
            If TypeOf (sender) Is MenuItem Then
                Dim EoDialog As New Pelronor_Online(AddressOf EB_visLNK)
                ' Links are loaded lazily on the first click.
                If WebLNK Is Nothing Then EB_setLNK()
                ' The numeric Tag of the clicked item picks the link to open.
                If WebLNK IsNot Nothing AndAlso IsNumeric(sender.Tag) Then Process.Start(WebLNK(Convert.ToInt32(sender.Tag)))
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub EB_LA_Click()
        Try
            ' Full screen is left first, so the launcher window is not hidden behind this form.
            If TS_isFull Then TS_FullScreen(False)
            ' If ProcessRunning fails it returns False, so the launcher is started anyway.
            If Not ProcessRunning("Launcher") Then
                Process.Start(IO.Path.Combine(CoreSTR, "Launcher.exe"))
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub EB_HC_Click()
        Try
            ' hc_shown blocks a second help request while Launch_HC is still running. It is reset
            ' after the call returns and also in the Catch, so a failure does not leave the guard
            ' set.
            If hc_shown = False Then
                CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Launcher.exe")
                CypherType = CypherAssembly.GetType("Launcher.main")

                hc_shown = True
                Dim hc_Form As Form = CypherType.InvokeMember("Launch_HC", Reflection.BindingFlags.InvokeMethod, Nothing, "", New Object() {"vFlash Card"})
                hc_shown = False
            End If
        Catch ex As Exception
            hc_shown = False
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub EB_CO_Click()
        Try
            CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Launcher.exe")
            CypherType = CypherAssembly.GetType("Launcher.main")

            Dim co_Form As Form = CypherType.InvokeMember("Launch_Config", Reflection.BindingFlags.InvokeMethod, Nothing, "", New Object() {"vFlash Card"})
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
        ' Settings are reloaded outside the Try, so this runs even if the configuration window
        ' could not be opened.
        Load_Settings(False)
    End Sub

#End Region


#Region "Deprecated Test"


    ''' <summary>
    ''' With no argument, checks the Ques section.
    ''' </summary>
    Protected Friend Function IsTestSlotNull() As Boolean
        Return IsTestSlotNull("Ques")
    End Function

    ''' <summary>
    ''' Returns True when TestSlot is Nothing, when the named root child is missing, or when any
    ''' exception occurs, such as a document with no root.
    ''' </summary>
    Protected Friend Function IsTestSlotNull(iTSNull_Element As String) As Boolean
        Try
            If TestSlot IsNot Nothing Then
                If TestSlot.Root.Element(iTSNull_Element) IsNot Nothing Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function

#End Region


#Region "Core Dependencies"

    ''' <summary>
    ''' Loads Cypher.dll on each call. Any failure returns Nothing without logging.
    ''' </summary>
    Private Function GetByteArrayFromImage(img As Bitmap) As Byte()
        Try
            CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Cypher.dll")
            CypherType = CypherAssembly.GetType("Cypher.Cypher")

            Return CType(CypherType.InvokeMember("GetByteArrayFromImage", Reflection.BindingFlags.InvokeMethod, Nothing, "", New Object() {img}), Byte())
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Protected Friend Function BytestoImage(bytes As Byte()) As Bitmap
        Try
            ' The MemoryStream is left open; Image.FromStream needs its stream for the bitmap's
            ' lifetime. Nothing or unreadable bytes throw, and Nothing is returned.
            Return CType(Image.FromStream(New IO.MemoryStream(bytes)), Bitmap)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return Nothing
        End Try
    End Function

    Protected Friend Function ProcessRunning(Application As String) As Boolean
        Try
            CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Cypher.dll")
            CypherType = CypherAssembly.GetType("Cypher.Cypher")

            ' The check itself runs in the Cypher helper, and this method returns its result as a
            ' Boolean.
            Return CBool(CypherType.InvokeMember("ProcessesRunning", Reflection.BindingFlags.InvokeMethod, Nothing, "", New Object() {Application}))
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    Protected Friend Function isCoreDependAvail() As Boolean
        Try
            ' CoreSTR is refreshed only when it is already set; if it is Nothing, this returns
            ' False without reading the registry.
            If CoreSTR IsNot Nothing Then
                CoreSTR = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\"))
                ' Both Launcher.exe and Cypher.dll must exist, because the reflection helpers
                ' above load them from CoreSTR.
                If Not FileIO.FileSystem.FileExists(CoreSTR + "\Launcher.exe") Then
                    Console.WriteLine("Launcher Not Found")
                    Return False
                End If
                If Not FileIO.FileSystem.FileExists(CoreSTR + "\Cypher.dll") Then
                    Console.WriteLine("Cypher Not Found")
                    Return False
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

#End Region

End Class
