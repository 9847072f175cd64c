Imports vFC.CType
Imports System.Xml.XPath.Extensions
Imports Ionic.Zip
Imports System.Xml.Serialization
Imports microsoft.winx64c
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Runtime.InteropServices
Imports System.Deployment.Application


Partial Public Class main
    Inherits Form

    Dim QA_AddNLB
    Dim QA_DeleLB
    Dim QA_StatLB

    Private PreviousQuestionDetails As QuestionDetails


    ''' <summary>
    ''' Clears the follow choice and marks it modified. Returns False if updating the label throws.
    ''' </summary>
    Private Function QaFollowCancel() As Boolean
        Try
            QaFollowingInt = -1
            With CType(QaFollowLabel, Label)
                .Text = "Doesn't follow any questions."
                ViewToolTip.SetToolTip(CType(QaFollowLabel, Label), "Always Follows... ""None""" & vbNewLine & "Click to Select")
            End With
            qaModifiedFollow = True
            If QaCancelFollowing IsNot Nothing Then QaCancelFollowing.Hide()
            Return True
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Puts the editor into the no-slot state: no selection, an empty list, and disabled toolbar
    ''' labels and edit panel.
    ''' </summary>
    Private Sub QA_TestSlot_Null()
        Try
            SelectedIndex = -1
            ModifiedIndex = -1
            VPQA_Revert(True)
            QA_ViewList.Items.Clear()
            CType(QA_ShufLB, Label).Enabled = False
            CType(QA_AddNLB, Label).Enabled = False
            CType(QA_DeleLB, Label).Enabled = False
            CType(QA_ToggLB, Label).Enabled = False
            CType(QA_StatLB, Label).Enabled = False
            VPQA_Edit.Enabled = False
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a placeholder question and its statistics record. The new indx is the current number
    ''' of Ques children: 3 items (indx 0 to 2) give indx 3. It stays unique only while existing
    ''' indx values run from 0 without gaps.
    ''' </summary>
    Private Sub QA_Create()

        Try
            QaClearSelected()
            If TestSlot IsNot Nothing Then

                Dim Cr_QuesCnt As Integer = 0
                VPQA_Revert(True)
                If TestSlot.Root.Element("Ques") IsNot Nothing Then
                    Dim Ques As XElement = TestSlot.Root.Element("Ques")
                    Cr_QuesCnt = Ques.Elements.Count
                    Dim Cr_QuesNew As XElement = New XElement("item") 'items all will be referred to as
                    Cr_QuesNew.Add(New XAttribute("indx", Cr_QuesCnt)) 'question indx
                    Cr_QuesNew.Add(New XAttribute("case", "0")) 'question is case sensitive
                    Cr_QuesNew.Add(New XAttribute("type", "0")) 'Question types are predefined
                    Cr_QuesNew.Add(New XAttribute("foll", "-1")) 'went with number instead of character, follow tree setup, this question by default does not follow any question
                    Cr_QuesNew.Add(New XAttribute("folb", "-1")) 'go with a number instead of character, follow tree setup, this question is not followed by a question by default
                    Cr_QuesNew.Add(New XAttribute("enab", "1")) 'question is enabled, 0 for activatedStatus closed loop system
                    Cr_QuesNew.Add(New XAttribute("new", "1")) 'question is new, Delete's when this slot is reloaded
                    Cr_QuesNew.Add(New XElement("ques", PlaceholderQuestion)) 'question is initialized with the question value
                    Cr_QuesNew.Add(New XElement("answ", PlaceholderAnswer)) 'question is initialized with the answer value
                    Cr_QuesNew.Add(New XElement("acan", "")) 'acceptable answers start out empty and this is set
                    Cr_QuesNew.Add(New XElement("img", New XAttribute("src", ""), New XAttribute("type", ""))) ' Questions are initialized with an image namespace whose source is initialized but blank

                    Dim Cr_Quest As XElement = Cr_QuesNew
                    Ques.Add(Cr_Quest)
                    Ques = Nothing
                Else
                    Exit Sub
                End If

                If TestSlot.Root.Element("Stat") IsNot Nothing Then
                    Dim Stat As XElement = TestSlot.Root.Element("Stat")

                    Dim StatNew As XElement = New XElement("item")
                    ' Both names refer to one element, so attributes added through either land on
                    ' the same stat item.
                    Dim XStatItemNew As XElement = StatNew 'default empty question, this will be manipulated before being added to the accentable answers databases
                    StatNew.Add(New XAttribute("indx", Cr_QuesCnt)) 'question indx
                    XStatItemNew.Add(New XAttribute("corr", "0"))
                    XStatItemNew.Add(New XAttribute("inco", "0"))
                    XStatItemNew.Add(New XAttribute("comp", "0"))
                    ' Best, average and worst start at -1, while the two counters start at 0.
                    XStatItemNew.Add(New XElement("time",
                                                  New XAttribute("best", "-1"),
                                                  New XAttribute("aver", "-1"),
                                                  New XAttribute("wors", "-1"),
                                                  New XAttribute("ctot", "0"),
                                                  New XAttribute("tota", "0"),
                                                  "")) 'nested elements are all at -1

                    Dim Cr_QuesStat As XElement = StatNew
                    Stat.Add(Cr_QuesStat)
                    Stat = Nothing

                Else
                    ' Leaving here keeps the question already added above, but adds no stat record
                    ' and skips the reload and selection.
                    Exit Sub
                End If
                LoadTestSlot(QA_ViewList, Nothing, False)

                ' The previous selection is kept before the selection moves to the new last row.
                ModifiedIndex = SelectedIndex
                SelectedIndex = QA_ViewList.Items.Count - 1 'set the current selected index to the newest added item on the viewList

                ' An empty list gives -1, and indexing Items with it would throw.
                If SelectedIndex <> -1 Then
                    QA_ViewList.Items(SelectedIndex).Selected = True
                    QA_ViewList.Items(SelectedIndex).Focused = True
                End If

            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    'actual physpical save
    Private Sub VPQA_Save()
        QaSave()
    End Sub

    'for eventHandling, also handles later saving of other indexs
    Protected Friend Sub VPQA_Save(ByVal Index As Integer)
        QaSave()
    End Sub

    Protected Friend Function QaSave() As Boolean
        Return QaSave(CurrentQuestionDetails, TestSlot)
    End Function

    ''' <summary>
    ''' Writes q back into the item whose indx equals q.Index, fixes the follow links on the other
    ''' items, then saves and reloads. Returns False without changes when q.Index is -1 or there is
    ''' no document.
    ''' </summary>
    Protected Friend Function QaSave(ByRef q As QuestionDetails, ByVal testSlot As XDocument) As Boolean
        If Not q.Index = -1 AndAlso testSlot IsNot Nothing Then

            QaEdit(False)
            ' The item with this indx must exist, because nothing checks for a missing match
            ' before the attributes are set. The query is built from the number, for example
            ' "Ques/item[@indx=5]".
            Dim Xquery As XElement = XPathSelectElement(testSlot.FirstNode, "Ques/item[@indx=" & q.Index & "]")

            Xquery.SetAttributeValue("case", Convert.ToInt32(q.CaseSensitive))
            Xquery.SetAttributeValue("type", q.Type) 'the questionType is set, return types can be altered later in here to support potential return type support
            Xquery.SetAttributeValue("enab", Convert.ToInt32(q.Enabled))

            ' The editor's follow choice replaces q.Follows once one is made or cleared; with none
            ' (-1, not cleared) the question keeps the one it has.
            If QaFollowingInt <> -1 OrElse qaModifiedFollow Then q.Follows = QaFollowingInt
            Xquery.SetAttributeValue("foll", q.Follows) 'card's Question Following reference is set
            Xquery.SetAttributeValue("folb", q.FollowedBy) 'card's Question followed by, if any is set

            ' This pass only clears stale folb values pointing at q. It skips the item q follows,
            ' because the loop below sets that item's folb.
            If q.FollowedBy > -1 Then 'resets other cards previous following index if it was previously followed by this card
                For Each XQry As XElement In testSlot.Root.Element("Ques").Elements
                    If XQry.Name = "item" Then
                        If Not CInt(XQry.Attribute("indx").Value) = q.Follows Then
                            If CInt(XQry.Attribute("folb").Value) = q.Index Then
                                XQry.SetAttributeValue("folb", "-1")
                            End If
                        End If
                    End If
                Next
            End If

            ' The item q now follows gets folb = q.Index, and any other item whose folb still
            ' points at q is reset to -1. For example, if question 4 moves from following 1 to
            ' following 2, item 2 gets folb 4 and item 1 goes back to -1. When q.Follows is -1, no
            ' indx matches, so every folb pointing at q is cleared.
            For Each item As XElement In testSlot.Root.Element("Ques").Elements
                If item.Name.ToString.ToLower = "item" Then
                    If CInt(item.Attribute("indx")) = q.Follows Then 'check to see if the parsed items corespond
                        item.SetAttributeValue("folb", q.Index) 'sets the *'d SelectedIndex of the item that this new question will be following
                    ElseIf CInt(item.Attribute("folb")) = q.Index Then 'else it checks if it's current followed by value is set to the index
                        item.SetAttributeValue("folb", -1) 'if so it shifts it back to a value of -1
                    End If
                End If
            Next

            ' Only one question may follow a given target. Any other item with the same foll is
            ' reset to -1. For example, if 3 and 4 both followed 2 and 4 is saved, 3 drops to -1.
            ' When q.Follows is -1 this changes nothing.
            For Each objElement As XElement In testSlot.Root.Elements("Ques").Elements
                If objElement.Name.ToString.ToLower = "item" Then
                    Dim IndexI As Integer = objElement.Attribute("indx").Value
                    If Not IndexI = q.Index AndAlso Not IndexI = q.Follows Then
                        If CInt(objElement.Attribute("foll").Value) = q.Follows Then
                            objElement.SetAttributeValue("foll", "-1")
                        End If
                    End If
                End If
            Next

            Xquery.SetElementValue("ques", q.Question)
            Xquery.SetElementValue("answ", q.Answer)

            Dim AcceptableAnswers As String = If(q.AcceptableAnswers, "")

            ' The placeholder (QaEdit leaves Nothing for it) is matched in any letter case and
            ' stored as empty, so it never reaches the profile as an accepted answer.
            If AcceptableAnswers.ToLower = PlaceholderAccetableAnswer.ToLower Then AcceptableAnswers = ""

            Xquery.SetElementValue("acan", AcceptableAnswers)

            Xquery.Element("img").SetAttributeValue("src", q.ImageSource)
            Xquery.Element("img").SetAttributeValue("type", q.ImageType)

            StatReset(-1, StatResetMode.Full, False, False)

            ' Cleared so that a later save keeps the question's link unless another is chosen.
            QaFollowingInt = -1 : qaModifiedFollow = False
            HardSave()

            HardReload()
            QA_LoadSlot(False)

            Xquery = Nothing
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' When no document is loaded yet, only the profile is loaded and no rows are built in this
    ''' call.
    ''' </summary>
    Protected Friend Sub QA_LoadSlot(Optional ByVal skipSelect As Boolean = False)
        Try
            If CurrentProfile Is Nothing = False Then
                If TestSlot Is Nothing = True Then
                    Load_Profile(CurrentProfile)
                Else

                    If QA_ViewList.Items.Count >= 0 Then QA_ViewList.Items.Clear()

                    Dim Ques As XElement = TestSlot.Root.Element("Ques")

                    Dim Ccount As Integer = 0
                    For Each Xi As XElement In Ques.Elements
                        ' Columns are question text, 1-based row number and answer.
                        Dim lvi As New ListViewItem({Xi.Element("ques").Value, QA_ViewList.Items.Count + 1, Xi.Element("answ").Value})
                        With lvi
                            ' Ccount is the row position, which is passed as the question index,
                            ' so row order must match indx order. The invalid colour takes
                            ' precedence over the enabled and disabled colours.
                            If isInvalid_Question(Ccount, False) Then
                                lvi.ForeColor = InvalidClr
                            Else
                                ' Only "1" counts as enabled; any other value is shown as
                                ' disabled.
                                If Xi.Attribute("enab").Value.ToString = "1" Then
                                    .ForeColor = ActivatedClr
                                Else
                                    .ForeColor = DeactivatedClr
                                End If
                            End If
                        End With

                        QA_ViewList.Items.Add(lvi)
                        Ccount += 1
                    Next
                    Ques = Nothing

                    If Not skipSelect Then
                        ' The saved selection is restored only while it is in range. With 3 rows,
                        ' SelectedIndex 2 is reselected, -1 selects row 0, and 3 reverts the
                        ' editor.
                        If QA_ViewList.Items.Count > 0 AndAlso QA_ViewList.Items.Count >= SelectedIndex + 1 Then
                            If SelectedIndex = -1 Then
                                QA_ViewList.Items.Item(0).Selected = True
                            Else
                                QA_ViewList.Items.Item(SelectedIndex).Selected = True
                            End If
                        Else
                            VPQA_Revert(True)
                        End If
                    End If

                End If
            End If
            OptionStates(QA_ViewList)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a question from the editor controls. Label text equal to the placeholder or empty
    ''' keeps the placeholder, since an empty string compares equal to Nothing in VB.
    ''' </summary>
    Protected Friend Sub CreateNewQuestion()

        Try
            'set the ID and return values of query slot to Cr_Values

            Dim Cr_Ques As String = PlaceholderQuestion
            Dim Cr_Answ As String = PlaceholderAnswer
            Dim Cr_AcAn As String = PlaceholderAccetableAnswer
            Dim Cr_Enab As Boolean = True
            Dim Cr_Case As Boolean = True
            Dim Cr_Type As Integer = 0
            Dim Cr_ISrc As String = Nothing
            Dim Cr_ITyp As String = Nothing
            Dim Cr_Foll As Integer = -1

            Dim XvalsLB As Label = QA_QuesLB
            If XvalsLB.Text <> PlaceholderQuestion And XvalsLB.Text <> Nothing Then
                Cr_Ques = XvalsLB.Text
            End If
            XvalsLB = QA_AnswLB
            If XvalsLB.Text <> PlaceholderAnswer And XvalsLB.Text <> Nothing Then
                Cr_Answ = XvalsLB.Text
            End If
            XvalsLB = QA_AcAnLB
            If XvalsLB.Text <> PlaceholderAccetableAnswer And XvalsLB.Text <> Nothing Then
                Cr_AcAn = XvalsLB.Text
            End If

            Dim XvalsTG As Label = VPQA_EnableTog
            ' Text containing "enable" in any case is read as a disabled question. Any other text
            ' is read as enabled.
            If XvalsTG.Text.ToLower.Contains("enable") Then
                Cr_Enab = False
            Else
                Cr_Enab = True
            End If

            Dim XvalsCB As CheckBox = QA_CaseCB 'set a holder to the checkboxes value
            If XvalsCB.Checked Then
                Cr_Case = True
            Else
                Cr_Case = False
            End If

            Dim XvalsCO As ComboBox = QA_QTypCO 'set a combobox value to respective SelectedIndex
            If XvalsCO.SelectedIndex <> -1 Then
                Cr_Type = XvalsCO.SelectedIndex
            End If

            ' An image is taken only when both the path and the type are non-empty.
            If imgSrc <> Nothing And imgSrcType <> Nothing Then
                Cr_ISrc = imgSrc
                Cr_ITyp = imgSrcType
            End If

            Dim XvalsCcO As ComboBox = QA_FollCO
            ' The dropdown position is stored directly as the followed indx, so its rows must line
            ' up with indx values from 0.
            If XvalsCcO.SelectedIndex <> -1 Then
                Cr_Foll = XvalsCcO.SelectedIndex
            End If

            CreateNewQuestion(Cr_Ques, Cr_Answ, Cr_AcAn, Cr_Enab, Cr_Case, Cr_Type, Cr_ISrc, Cr_ITyp, Cr_Foll)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the form-driven overload, these defaults leave the question disabled and
    ''' case-insensitive. The "new" attribute is not written.
    ''' </summary>
    Protected Friend Sub CreateNewQuestion(Optional ByVal Cr_Ques As String = "Insert Question Here", Optional ByVal Cr_Answ As String = "Insert Answer Here", Optional ByVal Cr_AcAn As String = Nothing, Optional ByVal Cr_Enab As Boolean = False, Optional ByVal Cr_Case As Boolean = False, Optional ByVal Cr_Type As Integer = 0, Optional ByVal Cr_ISrc As String = Nothing, Optional ByVal Cr_ITyp As String = Nothing, Optional ByVal Cr_Foll As Integer = -1)
        Try
            If TestSlot IsNot Nothing Then 'releant to the new item implementation
                Dim Cr_QuesCnt As Integer = 0
                QA_ViewList.SelectedItems.Clear()
                VPQA_Revert(True)
                If TestSlot.Root.Element("Ques") IsNot Nothing Then
                    Dim Ques As XElement = TestSlot.Root.Element("Ques")
                    Cr_QuesCnt = Ques.Elements.Count
                    Dim Cr_QuesNew As XElement = New XElement("item") 'items all will be referred to as

                    Cr_QuesNew.Add(New XAttribute("indx", Cr_QuesCnt)) 'question indx
                    Cr_QuesNew.Add(New XAttribute("case", Convert.ToInt32(Cr_Case).ToString)) 'question is case sensitive
                    Cr_QuesNew.Add(New XAttribute("type", Cr_Type)) 'Question types are predefined
                    Cr_QuesNew.Add(New XAttribute("foll", Cr_Foll)) 'follow tree setup, this question by default does not follow any question
                    ' Only this item's foll is set. The target's folb stays as it is until a save
                    ' runs the follow-link pass.
                    Cr_QuesNew.Add(New XAttribute("folb", "-1")) 'follow tree setup, this question is not followed by a question by default
                    Cr_QuesNew.Add(New XAttribute("enab", Convert.ToInt32(Cr_Enab).ToString)) 'question is enabled, 0 for activatedStatus closed loop system
                    Cr_QuesNew.Add(New XElement("ques", Cr_Ques)) 'question is initialized with the question value
                    Cr_QuesNew.Add(New XElement("answ", Cr_Answ)) 'question is initialized with the answer value
                    Cr_QuesNew.Add(New XElement("acan", Cr_AcAn)) 'acceptable answers start out empty and this is set
                    ' An embedded attribute value of Nothing leaves that attribute out of the
                    ' literal, so a question without an image gets a bare img element.
                    Cr_QuesNew.Add(<img src=<%= Cr_ISrc %> type=<%= Cr_ITyp %>/>) ' Questions are initialized with an image namespace whose source is initialized but blank

                    Dim Cr_Quest As XElement = Cr_QuesNew
                    Ques.Add(Cr_Quest)
                    Ques = Nothing
                Else
                    Exit Sub
                End If

                If TestSlot.Root.Element("Stat") IsNot Nothing Then
                    Dim Stat As XElement = TestSlot.Root.Element("Stat")
                    Dim StatNew As XElement = New XElement("item")
                    Dim XStatItemNew As XElement = StatNew 'default empty question, this will be manipulated before being added to the accentable answers databases
                    StatNew.Add(New XAttribute("indx", Cr_QuesCnt)) 'question indx
                    XStatItemNew.Add(New XAttribute("corr", "0"))
                    XStatItemNew.Add(New XAttribute("inco", "0"))
                    XStatItemNew.Add(New XAttribute("comp", "0"))
                    XStatItemNew.Add(New XElement("time",
                                                  New XAttribute("best", "-1"),
                                                  New XAttribute("aver", "-1"),
                                                  New XAttribute("wors", "-1"),
                                                  New XAttribute("ctot", "0"),
                                                  New XAttribute("tota", "0"),
                                                  "")) 'nested elements are all at -1

                    Dim Cr_QuesStat As XElement = StatNew
                    Stat.Add(Cr_QuesStat)
                    Stat = Nothing

                Else
                    Exit Sub
                End If
                ' Selection is skipped so that the old SelectedIndex is not selected before it
                ' moves to the new row.
                QA_LoadSlot(True) 'reloading slot to show new question

                SelectedIndex = QA_ViewList.Items.Count - 1 'set the current selected index to the newest added item on the viewList
                If SelectedIndex <> -1 Then
                    QA_ViewList.Items(SelectedIndex).Selected = True
                End If

            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the item whose indx equals index into CurrentQuestionDetails. The old value moves to
    ''' PreviousQuestionDetails even when the lookup fails. Returns False for -1, an index not below
    ''' the item count, or no matching indx.
    ''' </summary>
    Protected Friend Function QuestionSelect(ByVal index As Integer) As Boolean

        Dim returnValue As Boolean = False

        PreviousQuestionDetails = CurrentQuestionDetails

        If Not index = -1 Then
            If TestSlot.Root.Element("Ques").Elements.Count > index Then
                For Each XUestionItem As XElement In TestSlot.Root.Element("Ques").Elements

                    If XUestionItem.Name = "item" Then 'for any given item - QuestionDetials.Index.value = item.SelectedIndex
                        If Integer.Parse(XUestionItem.Attribute("indx")) = index Then 'question index is obtained using its local calculated value
                            With XUestionItem
                                CurrentQuestionDetails.Index = .Attribute("indx").Value
                                CurrentQuestionDetails.Type = .Attribute("type").Value
                                CurrentQuestionDetails.CaseSensitive = .Attribute("case").Value
                                CurrentQuestionDetails.Enabled = .Attribute("enab").Value
                                CurrentQuestionDetails.Follows = .Attribute("foll").Value
                                CurrentQuestionDetails.FollowedBy = .Attribute("folb").Value
                                CurrentQuestionDetails.Question = .Element("ques").Value
                                CurrentQuestionDetails.Answer = .Element("answ").Value
                                CurrentQuestionDetails.AcceptableAnswers = .Element("acan").Value
                                CurrentQuestionDetails.ImageSource = CStr(.Element("img").Attribute("src")) : CurrentQuestionDetails.ImageType = CStr(.Element("img").Attribute("type"))
                                returnValue = True
                            End With
                            Exit For
                        End If
                    End If

                Next

                Return returnValue
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Fills the caller's instance from the item whose indx equals SelectedIndex. The index
    ''' argument only rules out -1. The current details are also copied to PreviousQuestionDetails.
    ''' </summary>
    Public Function GetQuestionDetails(ByRef QuestionDetailsInstance As QuestionDetails, ByVal index As Integer) As Boolean

        Dim returnValue As Boolean = False

        PreviousQuestionDetails = CurrentQuestionDetails

        If Not index = -1 Then
            If TestSlot.Root.Element("Ques").Elements.Count > SelectedIndex Then
                For Each XUestionItem As XElement In TestSlot.Root.Element("Ques").Elements

                    If XUestionItem.Name = "item" Then 'for any given item - QuestionDetials.Index.value = item.SelectedIndex
                        If Integer.Parse(XUestionItem.Attribute("indx")) = SelectedIndex Then 'question index is obtained using its local calculated value
                            With XUestionItem
                                QuestionDetailsInstance.Index = .Attribute("indx").Value
                                QuestionDetailsInstance.Type = .Attribute("type").Value
                                QuestionDetailsInstance.CaseSensitive = .Attribute("case").Value
                                QuestionDetailsInstance.Enabled = .Attribute("enab").Value
                                QuestionDetailsInstance.Follows = .Attribute("foll").Value
                                QuestionDetailsInstance.FollowedBy = .Attribute("folb").Value
                                QuestionDetailsInstance.Question = .Element("ques").Value
                                QuestionDetailsInstance.Answer = .Element("answ").Value
                                QuestionDetailsInstance.AcceptableAnswers = .Element("acan").Value
                                returnValue = True
                            End With
                            Exit For
                        End If
                    End If

                Next

                Return returnValue
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Compares every field, including the image fields, by their text form with an ordinal,
    ''' case-sensitive match. A Nothing field counts the same as an empty one.
    ''' </summary>
    Protected Friend Function CompareQuestions(ByVal question1 As QuestionDetails, ByVal question2 As QuestionDetails) As Boolean
        Dim string1 As String = Nothing
        Dim string2 As String = Nothing

        string1 = Len(CStr(question1.Index)) & ":" & CStr(question1.Index)
        string1 &= Len(CStr(question1.Type)) & ":" & CStr(question1.Type)
        string1 &= Len(CStr(question1.Follows)) & ":" & CStr(question1.Follows)
        string1 &= Len(CStr(question1.FollowedBy)) & ":" & CStr(question1.FollowedBy)
        string1 &= Len(question1.Question) & ":" & question1.Question
        string1 &= Len(question1.Answer) & ":" & question1.Answer
        string1 &= Len(question1.AcceptableAnswers) & ":" & question1.AcceptableAnswers
        string1 &= Len(CStr(question1.CaseSensitive)) & ":" & CStr(question1.CaseSensitive)
        string1 &= Len(CStr(question1.Enabled)) & ":" & CStr(question1.Enabled)
        string1 &= Len(question1.ImageSource) & ":" & question1.ImageSource
        string1 &= Len(question1.ImageType) & ":" & question1.ImageType

        string2 = Len(CStr(question2.Index)) & ":" & CStr(question2.Index)
        string2 &= Len(CStr(question2.Type)) & ":" & CStr(question2.Type)
        string2 &= Len(CStr(question2.Follows)) & ":" & CStr(question2.Follows)
        string2 &= Len(CStr(question2.FollowedBy)) & ":" & CStr(question2.FollowedBy)
        string2 &= Len(question2.Question) & ":" & question2.Question
        string2 &= Len(question2.Answer) & ":" & question2.Answer
        string2 &= Len(question2.AcceptableAnswers) & ":" & question2.AcceptableAnswers
        string2 &= Len(CStr(question2.CaseSensitive)) & ":" & CStr(question2.CaseSensitive)
        string2 &= Len(CStr(question2.Enabled)) & ":" & CStr(question2.Enabled)
        string2 &= Len(question2.ImageSource) & ":" & question2.ImageSource
        string2 &= Len(question2.ImageType) & ":" & question2.ImageType

        Dim Result As Boolean = String.Equals(string1, string2)


        Return Result
    End Function

End Class
