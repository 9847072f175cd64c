' Edits the question list of the test document held in TestSlot, whose Ques element holds item
' elements with indx, case, type, foll, folb and enab attributes and ques, answ and acan children,
' alongside a Stat element of item entries. The validity checks and isModified compare the editor
' controls or a stored item against the placeholder texts and each other, so the form can tell
' whether the current question needs saving. AddQuestion appends a placeholder item and selects
' the last row. DeleteQuestion removes one item and its statistics entry, unlinks it and renumbers
' the rest. DeleteQuestions runs those deletions from the highest number down, then saves and
' reloads.
Imports System.Linq
Imports System.Xml.Linq
Imports Microsoft.WindowsAPICodePack
Imports System.Text.RegularExpressions


Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index of the question being edited, used by the parameterless isModified; a negative value
    ''' or one at or past the item count makes that check report no change.
    ''' </summary>
    Protected Friend ModifiedIndex As Integer

#Region "Question Data"

    ''' <summary>
    ''' True when the editor's question or answer text is empty or still the placeholder; with
    ''' reqAcAn the acceptable-answer text is held to the same rule. Any exception also counts as
    ''' invalid.
    ''' </summary>
    Private Function isInvalid_Question(Optional reqAcAn As Boolean = False) As Boolean
        Try
            If QA_QuesLB Is Nothing Or QA_AnswLB Is Nothing Or QA_AnswLB Is Nothing Then Return True
            If QA_QuesLB.Text = main.PlaceholderQuestion Or QA_QuesLB.Text = "" Then Return True
            If QA_AnswLB.Text = main.PlaceholderAnswer Or QA_AnswLB.Text = "" Then Return True
            If reqAcAn Then If QA_AcAnLB.Text = main.PlaceholderAccetableAnswer Or QA_AcAnLB.Text = "" Then Return True
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Applies the same test to the stored item at position index within Ques, counted in document
    ''' order rather than by its indx attribute. A missing TestSlot, a negative index or one at or
    ''' past the item count is invalid; with three items, index 3 needs a count of 4 and so returns
    ''' True.
    ''' </summary>
    Protected Function isInvalid_Question(index As Integer, Optional reqAcAn As Boolean = False) As Boolean
        Try
            If TestSlot IsNot Nothing And index > -1 Then
                If TestSlot.Root.Element("Ques").Elements.ToList.Count >= (index + 1) Then
                    With TestSlot.Root.Element("Ques").Elements.ToList(index)
                        If .Element("ques").Value.ToString() = PlaceholderQuestion Or .Element("ques").Value.ToString() = "" Then Return True
                        If .Element("answ").Value.ToString() = PlaceholderAnswer Or .Element("answ").Value.ToString() = "" Then Return True
                        If reqAcAn Then If .Element("acan").Value.ToString() = PlaceholderAccetableAnswer Or .Element("acan").Value.ToString() = "" Then Return True
                        Return False
                    End With
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return True
        End Try
    End Function

    Private Function isInvalid_Questions() As Boolean()
        Dim retVal(2) As Boolean
        retVal(0) = True
        retVal(1) = True
        retVal(2) = True
        Try

        Catch ex As Exception
        End Try
        Return retVal
    End Function

    Private Function isModified() As Boolean
        ' Checks the question named by ModifiedIndex.
        Return isModified(ModifiedIndex)
    End Function

    'Return true for modified
    Protected Function isModified(index As Integer) As Boolean
        ' Looks up the item whose indx attribute equals index and compares each editor control
        ' with it in turn, returning True at the first difference and logging which field
        ' differed. No matching item, an index out of range or any exception yields False.
        Try
            If TestSlot IsNot Nothing Then
                If index > -1 And TestSlot.Root.Element("Ques").Elements.Count > index Then
                    For Each elem In TestSlot.Root.Element("Ques").Elements
                        If elem.Name = "item" Then
                            If Integer.Parse(elem.Attribute("indx").Value) = index Then
                                With elem
                                    'Question
                                    If .Element("ques").Value <> CStr(QA_QuesLB.Text) Then
                                        Console.WriteLine("isModified - Question Modified")
                                        Console.WriteLine(.Element("ques").Value & " \/\/ " & QA_QuesLB.Text)
                                        Return True
                                    End If
                                    'Answer
                                    If .Element("answ").Value <> DirectCast(QA_AnswLB, Label).Text Then
                                        Console.WriteLine("isModified - Answer Modified")
                                        Return True
                                    End If
                                    ' The placeholder text is used as a case-insensitive pattern
                                    ' here; when the field shows it or is blank, the stored acan
                                    ' must be empty, otherwise the two texts must match exactly.
                                    If Regex.IsMatch(QA_AcAnLB.Text, PlaceholderAccetableAnswer, RegexOptions.IgnoreCase) Or QA_AcAnLB.Text = "" Then
                                        If Not Regex.IsMatch(.Element("acan").Value.ToString(), "^$", RegexOptions.IgnoreCase) Then
                                            Console.WriteLine("isModified - Acceptable Answers Modified")
                                            Return True
                                        End If
                                    ElseIf Not (.Element("acan").Value.ToString() = QA_AcAnLB.Text) Then
                                        Console.WriteLine("isModified - Acceptable Answers Modified")
                                        Return True
                                    End If
                                    'Enabled State
                                    If DirectCast(VPQA_EnableTog, Label).Text.ToLower.Contains("enable") Then
                                        If Not Regex.IsMatch(.Attribute("enab").Value.ToString, "0") Then
                                            Console.WriteLine("isModified - Enabled State Modified")
                                            Return True
                                        End If
                                    Else
                                        If Not Regex.IsMatch(.Attribute("enab").Value.ToString, "1") Then
                                            Console.WriteLine("isModified - Enabled State Modified")
                                            Return True
                                        End If
                                    End If
                                    'Case
                                    If Not Regex.IsMatch(.Attribute("case").Value.ToString, Convert.ToInt32(QA_CaseCB.Checked).ToString) Then
                                        Console.WriteLine("isModified - Case Modified")
                                        Return True
                                    End If
                                    'Type
                                    If Not Regex.IsMatch(.Attribute("type").Value.ToString, QA_QTypCO.SelectedIndex.ToString) Then
                                        Console.WriteLine("isModified - Type Modified")
                                        Return True
                                    End If
                                    'Follow
                                    If qaModifiedFollow Then
                                        Console.WriteLine("isModified - Follow Modified")
                                        Return True
                                    End If
                                    'Image
                                    If .Attribute("type").Value.ToString = "1" Or .Attribute("type").Value = "3" Then
                                        Console.WriteLine("isModified - Image Modified")
                                        Return imgSrcMod
                                    End If
                                End With
                                ' Only the first item with this indx is examined.
                                Exit For
                            End If
                        End If
                    Next


                End If
            End If

        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            Return False
        End Try
        Return False
    End Function
#End Region

#Region "Method - AddQuestion()"


    Private Sub AddQuestion()
        Try
            ' Acts on the form's main list; any exception is swallowed.
            AddQuestion(QA_ViewList)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Clears the current selection and calls VPQA_Revert(True) before appending, then rebuilds
    ''' QA_ViewList from the document and selects its last row.
    ''' </summary>
    Private Sub AddQuestion(QA_ViewList_ As ListView)
        Try
            With QA_ViewList_
                Dim ind As Integer
                If .SelectedItems.Count > 0 Then
                    For Each X As ListViewItem In QA_ViewList_.Items
                        X.Selected = False
                    Next
                End If
                VPQA_Revert(True)
                If TestSlot IsNot Nothing Then
                    With TestSlot.Root.Element("Ques")
                        ' The new item's indx is the current element count, so with items 0 to 4
                        ' it receives 5; it has case and type 0, no follow links (-1), is enabled,
                        ' holds the placeholder question and answer, and has empty acceptable
                        ' answers and image.
                        Dim I As XElement =
                            <item indx=<%= .Elements().Count() %>
                                case="0"
                                type="0"
                                foll="-1"
                                folb="-1"
                                enab="1">
                                <ques><%= main.PlaceholderQuestion %></ques>
                                <answ><%= main.PlaceholderAnswer %></answ>
                                <acan></acan>
                                <img src="" type=""/>
                            </item>
                        .Add(I)
                    End With
                    LoadTestSlot(QA_ViewList, Nothing, True)
                    ' For an empty list this is -1, which the check below skips.
                    ind = QA_ViewList_.Items.Count - 1
                    If QA_ViewList_.SelectedItems.Count > 0 Then
                        QA_ViewList_.SelectedItems.Clear()
                    End If
                    If ind <> -1 Then
                        QA_ViewList_.Items.Item(ind).Selected = True
                    End If
                End If
            End With
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Removes the item at position index and its Stat entry, then renumbers. A question
    ''' IsQuestionNew reports as new is removed without prompting and without resetting statistics;
    ''' otherwise the user must confirm, and StatReset runs after removal.
    ''' </summary>
    Private Sub DeleteQuestion(index As Integer, Optional confirm As Boolean = True)
        Try
            Dim isNewQ As Boolean = IsQuestionNew(index)
            Dim promptMessage As String = "Are you sure you wish to delete this question? All statistics will be reset."
            If isNewQ Then confirm = False
            If Not confirm Then
            ElseIf Not (MessageBox.Show(promptMessage, Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK) Then
                Exit Sub
            End If
            If TestSlot IsNot Nothing Then
                ' Only the first item whose foll equals index is reset to -1, and likewise for
                ' folb below, so that link does not survive under a number another question will
                ' take.
                For Each elem In TestSlot.Root.Element("Ques").Elements.ToList
                    If elem.Name = "item" Then
                        If Integer.Parse(elem.Attribute("foll").Value) = index Then
                            elem.SetAttributeValue("foll", "-1")
                            Exit For
                        End If
                    End If
                Next
                For Each elem In TestSlot.Root.Element("Ques").Elements.ToList
                    If elem.Name = "item" Then
                        If Integer.Parse(elem.Attribute("folb").Value) = index Then
                            elem.SetAttributeValue("folb", "-1")
                            Exit For
                        End If
                    End If
                Next
                ' Removal goes by position in Ques, while the Stat entry below is matched by its
                ' indx attribute.
                TestSlot.Root.Element("Ques").Elements.ToList(index).Remove()
                For Each elem In TestSlot.Root.Element("Stat").Elements
                    If elem.Name = "item" Then
                        ' The attribute text is compared with the integer through Visual Basic's
                        ' implicit conversion.
                        If elem.Attribute("indx").Value = index Then
                            elem.Remove()
                            Exit For
                        End If
                    End If
                Next

                If Not isNewQ Then StatReset(-1, StatResetMode.Full, False, True)

                ' Renumbers the remaining items 0, 1, 2 in document order, carrying each old
                ' number X to its new position Y in the first foll and first folb that referenced
                ' X. Deleting 1 from items 0, 1, 2 leaves 0 and 2; the second becomes 1, and a
                ' foll of 2 becomes 1.
                With TestSlot.Root.Element("Ques")
                    Dim X As Integer = -1, Y As Integer = -1
                    For Each elem In .Elements.ToList
                        If elem.Name = "item" Then
                            X = Integer.Parse(elem.Attribute("indx").Value)
                            Y += 1
                            If elem.Attribute("indx").Value = X Then
                                elem.Attribute("indx").Value = Y.ToString()
                                For Each elem2 In .Elements.ToList
                                    If elem2.Name = "item" Then
                                        If elem2.Attribute("foll").Value = X Then
                                            elem2.SetAttributeValue("foll", Y)
                                            Exit For
                                        End If
                                    End If
                                Next

                                For Each elem2 In .Elements.ToList
                                    If elem2.Name = "item" Then
                                        If elem2.Attribute("folb").Value = X Then
                                            elem2.SetAttributeValue("folb", Y)
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End With
                ' Stat entries are renumbered the same way, from 0 in document order, so they line
                ' up with question positions.
                With TestSlot.Root.Element("Stat")
                    Dim X As Integer = -1
                    For Each elem In .Elements.ToList
                        If elem.Name = "item" Then
                            X += 1
                            elem.SetAttributeValue("indx", X.ToString)
                        End If
                    Next
                End With
                ' -1 clears the selection before the list is rebuilt from the changed document.
                SelectedIndex = -1
                LoadTestSlot(QA_ViewList, Nothing, True)
            End If
        Catch ex As Exception
            Console.WriteLine("DeleteQuestion - " & index & vbCrLf & ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Asks once for the whole batch; each selected row is then deleted without a further prompt.
    ''' </summary>
    Private Sub DeleteQuestions(viewList As ListView, Optional confirm As Boolean = True)
        Try
            If Not confirm Then
            ElseIf Not (MessageBox.Show("Are you sure you wish to delete these questions?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK) Then
                Exit Sub
            End If
            If TestSlot IsNot Nothing Then
                ' Each row's question goes by its number (column 1), as a single delete does, the
                ' highest first: the numbers of the rows still to go stay valid while the questions
                ' after each deleted one move up, and their links and statistics follow.
                For Each Number As Integer In viewList.SelectedItems.Cast(Of ListViewItem).Select(Function(itm) CInt(itm.SubItems(1).Text)).OrderByDescending(Function(N) N).ToList
                    DeleteQuestion(Number - 1, False)
                Next
                ' PromptHardSave then HardReload run once for the batch, and only afterwards is
                ' the selection cleared and the list rebuilt.
                PromptHardSave()
                HardReload()
                SelectedIndex = -1
                LoadTestSlot(QA_ViewList, Nothing, True)
            End If

        Catch ex As Exception
            Console.WriteLine("DeleteQuestions - " & vbCrLf & ex.ToString)
        End Try
    End Sub

End Class
