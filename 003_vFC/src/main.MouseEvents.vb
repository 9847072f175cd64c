' Routes mouse clicks, double-clicks, presses and hovers from many controls to actions on the main
' form. Each handler first checks which panel is enabled, in the fixed order QA, ST, FS, IE, TS,
' and then compares the sender by reference against known controls. MouseDown only swaps a label's
' image to a pressed variant, loaded from resources by a name built from the control's Tag or
' Name. MouseClick performs the actions, and the hover handler recolors editable fields and linked
' list rows. Click and hover share state such as SelectedIndex, QAEditing, QaShuffleBool and
' QaFollowsSelectionEngaged, and the click handler calls the hover handler directly to refresh
' colors.
Option Explicit On

Imports Ionic.Zip

Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region "Events"

#Region "Mouse"
    ''' <summary>
    ''' Shared click handler. VP_Evr is checked before the mouse button, so it reacts to any button.
    ''' With the left button, a ViewButton switches views before any panel is consulted; otherwise
    ''' only the first enabled panel in QA, ST, FS, IE, TS order gets the click. The right button is
    ''' used only for the QA answer menu and for clearing the IE pack flags.
    ''' </summary>
    Private Sub Control_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If sender Is VP_Evr Then EB_callPelronorCon(sender) : Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If TypeOf sender Is ViewButton Then
                ' Selecting a view returns at once, so no panel action runs for a ViewButton.
                CurrentViewPanel = DirectCast(sender, ViewButton) : Exit Sub
            End If
            If QAPanel.Enabled Then
                If sender Is QASearch.magn Then
                    Global_Search(QASearch, QA_SearST, QA_ExacBL, QA_CaseBL, QA_ViewList)
                ElseIf sender Is QA_ShufLB Then
                    ' Text, color and tooltip are set together so the label always shows the
                    ' current QaShuffleBool state.
                    If Not QaShuffleBool Then
                        QaShuffleBool = True
                        sender.ForeColor = ActivatedClr
                        sender.Text = "Shuffle ON"
                        ViewToolTip.SetToolTip(sender, "Turn OFF Shuffle")
                    ElseIf QaShuffleBool = True Then
                        QaShuffleBool = False
                        sender.ForeColor = DeactivatedClr
                        sender.Text = "Shuffle OFF"
                        ViewToolTip.SetToolTip(sender, "Turn ON Shuffle")
                    End If
                    ' The shuffle choice is also stored as the "shuf" attribute of the Ques
                    ' element, but only while a TestSlot is loaded. It relies on the root having a
                    ' Ques child.
                    If TestSlot IsNot Nothing Then
                        TestSlot.Root.Element("Ques").SetAttributeValue("shuf", QaShuffleBool)
                    End If
                ElseIf sender Is QA_ProfLB Then
                    ProfManage()
                ElseIf sender Is QA_Save Then
                    ' Saving needs exactly one selected row; with none or several selected,
                    ' nothing is saved and QAEditing keeps its value.
                    If QA_ViewList.SelectedItems.Count = 1 Then
                        VPQA_Save()
                        QAEditing = False
                    End If
                ElseIf sender Is QA_Cancel Then
                    ' Cancel always leaves edit mode, but VPQ_Cancel runs only when something is
                    ' selected.
                    If QA_ViewList.SelectedItems.Count > 0 Then
                        VPQ_Cancel()
                    End If
                    QAEditing = False
                ElseIf sender Is QA_AddNLB Then
                    Console.WriteLine(SelectedIndex & " " & ModifiedIndex)
                    ' Any unsaved changes of the current selection are offered for saving before
                    ' the new question is created.
                    PromptSave(SelectedIndex, False)
                    QA_Create()
                ElseIf sender Is QA_DeleLB Then
                    If QA_ViewList.SelectedItems.Count = 1 Then
                        ' Column 1 shows a 1-based question number, so a row showing "5" deletes
                        ' index 4. With several rows selected, DeleteQuestions works on the whole
                        ' list selection instead.
                        DeleteQuestion(CInt(QA_ViewList.SelectedItems(0).SubItems(1).Text) - 1, True)
                    ElseIf QA_ViewList.SelectedItems.Count > 1 Then
                        DeleteQuestions(QA_ViewList, True)
                    End If
                ElseIf sender Is QA_ToggLB Or sender Is VPQA_EnableTog Then
                    ' A multi-row selection is toggled through the list overload. A single item is
                    ' toggled by SelectedIndex, and the Boolean records whether the request came
                    ' from the toolbar label (True) or from the editor's toggle (False).
                    If QA_ViewList.SelectedItems.Count > 1 Then
                        ToggleEnabled(QA_ViewList)
                    Else
                        If sender Is QA_ToggLB Then
                            ToggleEnabled(SelectedIndex, True)
                        Else
                            ToggleEnabled(SelectedIndex, False)
                        End If
                    End If
                ElseIf sender Is QA_StatLB Then
                    ST_Stat(VP_Que)
                ElseIf sender Is Me.QA_QTyp_IMG Then
                    setQType_IMG()
                ElseIf sender Is QaFollowLabel Then
                    QaFollowsSelectionEngaged = Not QaFollowsSelectionEngaged
                ElseIf sender Is QaCancelFollowing Then
                    QaFollowCancel()
                ElseIf VPQA_Edit.Visible Then
                    ' Labels tagged "ess" are click-to-edit fields, each paired with a TextBox
                    ' named after the label plus "TX". The click hides the label and shows,
                    ' focuses and selects the box filled with the label's text. If no such box
                    ' exists, the label is shown again so it never vanishes.
                    If sender.Tag = "ess" Then
                        Dim newIntroducedAndActive As Boolean = False
                        ' With nothing selected, a question is created first. The flag makes the
                        ' list selection clear once editing has started.
                        If SelectedIndex = -1 Then CreateNewQuestion() : newIntroducedAndActive = True
                        sender.ForeColor = Color.DarkGray
                        ' For question types 2 and 3, the answer label opens the QA_QTypCM menu at
                        ' the cursor instead of inline editing, and only the question label
                        ' switches to its text box.
                        If (Item_QType = 2) Or (Item_QType = 3) Then
                            If sender Is QA_AnswLB Then QA_QTypCM.Show(Me, Me.PointToClient(Windows.Forms.Control.MousePosition))
                            If sender Is QA_QuesLB Then
                                sender.Enabled = False
                                sender.Visible = False
                                If VPQA_Edit.Controls.ContainsKey(sender.Name & "TX") Then
                                    With TryCast(VPQA_Edit.Controls.Item(sender.Name & "TX"), TextBox)
                                        .Text = sender.Text
                                        .Enabled = True
                                        .Visible = True
                                        .Focus()
                                        .SelectAll()
                                    End With
                                Else
                                    sender.Enabled = True
                                    sender.Visible = True
                                End If
                            End If
                            ' Controls.Item returns Nothing for a missing key and TryCast returns
                            ' Nothing for a non-TextBox, so QAEditingControl can end up Nothing
                            ' here.
                            Me.QAEditingControl = TryCast(VPQA_Edit.Controls.Item(sender.Name & "TX"), TextBox)
                            ' Calling the hover handler makes the clicked label black and the
                            ' other "ess" labels dim gray; the hover handler never reads its
                            ' EventArgs, so passing Nothing is harmless.
                            Control_MouseHover(sender, Nothing)
                            If newIntroducedAndActive Then QA_ViewList.SelectedItems.Clear()
                        Else
                            sender.Enabled = False
                            sender.Visible = False
                            If VPQA_Edit.Controls.ContainsKey(sender.Name & "TX") Then
                                With TryCast(VPQA_Edit.Controls.Item(sender.Name & "TX"), TextBox)
                                    .Text = sender.Text
                                    .Enabled = True
                                    .Visible = True
                                    .Focus()
                                    .SelectAll()
                                End With
                                Me.QAEditingControl = TryCast(VPQA_Edit.Controls.Item(sender.Name & "TX"), TextBox)
                            Else
                                sender.Enabled = True
                                sender.Visible = True
                            End If
                            Control_MouseHover(sender, Nothing)
                        End If
                    ElseIf sender Is VPQA_Edit Or sender Is VPQA_Opp Then
                        QaEdit(False)
                    End If
                End If
            ElseIf STPanel.Enabled Then
                If sender Is ST_SearSB.magn Then
                    Global_Search(ST_SearSB, ST_SearST, ST_ExacBL, ST_CaseBL, ST_ViewList)
                ElseIf sender Is ST_ProfLB Then
                    ProfManage()
                ElseIf sender Is ST_FResLB Then
                    StatsFullReset()
                ElseIf sender Is ST_ReseLB Then
                    StatQuestionReset()
                ElseIf sender Is ST_EditLB Then
                    FS_Edit(ST_SeleIndx)
                ElseIf sender Is ST_tGenLB Then
                    If ST_Gene = True Then
                        ST_Gene = False
                    Else
                        ST_Gene = True
                    End If
                End If
            ElseIf FSPanel.Enabled Then
                If sender Is FS_SearSB.magn Then
                    Global_Search(FS_SearSB, FS_SearST, FS_ExacBL, FS_CaseBL, FS_ViewList)
                ElseIf sender Is FS_HLitLB Then
                    ' Assigning the FsHighlight property, rather than the field, to the opposite
                    ' of _fsHighlight flips the state while still running whatever the setter
                    ' does. FsGeneral and FsLast below follow the same pattern.
                    Select Case _fsHighlight
                        Case False : FsHighlight = True
                        Case True : FsHighlight = False
                    End Select
                ElseIf sender Is FS_ProfLB Then
                    ProfManage()
                ElseIf sender Is FS_EditLB Then
                    FS_Edit()
                ElseIf sender Is FS_StatLB Then
                    If FS_ViewList.SelectedItems.Count > 0 Then
                        ST_Stat(VP_FSt)
                    End If
                ElseIf sender Is Me.FS_tGenLB Then
                    If _fsGeneral Then
                        FsGeneral = False
                    Else
                        FsGeneral = True
                    End If
                ElseIf sender Is Me.FS_tLasLB Then
                    If _fsLast Then
                        FsLast = False
                    Else
                        FsLast = True
                    End If
                End If
            ElseIf IEPanel.Enabled Then
                If sender Is IE_ImpoBT Then
                    IE_ProImport(True, False)
                ElseIf sender Is IE_IQP1BT Then
                    IE_QPk1_Import()
                ElseIf sender Is IE_ImQPBT Then
                    IE_QPac_Import(False)
                ElseIf sender Is IE_ExpoBT Then
                    IE_ProExport()
                ElseIf sender Is IE_ExQPBT Then
                    ' Flips the export-pack flag on each click.
                    If IE_Export_QuestionPack Then IE_Export_QuestionPack = False Else IE_Export_QuestionPack = True
                ElseIf sender Is IE_QPCaBT Then
                    ' IE_Import_QuestionPack is an indexed property called with Nothing as its
                    ' argument; this sets it to False.
                    IE_Import_QuestionPack(Nothing) = False
                ElseIf sender Is IE_ExQPBT Then
                    If IE_Import_QuestionPack(Nothing) Then IE_Import_QuestionPack(Nothing) = False Else IE_Import_QuestionPack(Nothing) = True
                ElseIf sender Is IE_QPReBT Then
                    IE_QPReset()
                ElseIf sender Is IE_QPExBT Then
                    IE_QPExport()
                ElseIf sender Is IE_QPCaBT Then
                    IE_Import_QuestionPack(Nothing) = False
                ElseIf sender Is IE_QPImBT Then
                    ' Import runs only once a location has been chosen, but the import flag is
                    ' reset either way.
                    Console.WriteLine("Import Location:" & IE_Import_Loc)
                    If IE_Import_Loc IsNot Nothing Then
                        IE_ImportAction(IE_Import_Loc, True)
                    End If
                    IE_Import_QuestionPack(Nothing) = False
                End If
            ElseIf TSPanel.Enabled Then
                If sender Is TS_ExitLB Then
                    TS_Acti(TS_Act.testExit)
                ElseIf sender Is TS_RestLB Then
                    TS_Acti(TS_Act.testRestart)
                ElseIf sender Is TS_FullLB Then
                    TS_FullScreen()
                ElseIf sender Is TestFontPlus OrElse sender Is TestFontMinus Then
                    TestFontIncreaseDecrease(sender)
                ElseIf sender Is TS_ImagLB Then
                    TS_ShowIMG()
                ElseIf sender Is TS_TextLB Then
                    TS_ShowTXT()
                ElseIf sender Is TS_TrueBT Then
                    ' The True and False buttons put a fixed answer string into TS_Answ before
                    ' TS_Acti runs; the answer button uses the typed text instead.
                    TS_Answ = "True" : TS_Acti()
                ElseIf sender Is TS_FalsBT Then
                    TS_Answ = "False" : TS_Acti()
                ElseIf sender Is TS_AnswBT Then
                    TS_Answ = TS_AnswTX.Text : TS_Acti()
                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            If QAPanel.Enabled Then
                If sender Is QA_AnswLB Then
                    If (Item_QType = 2) Or (Item_QType = 3) Then
                        QA_QTypCM.Show(Me, Me.PointToClient(Windows.Forms.Control.MousePosition))
                    End If
                End If
            ElseIf IEPanel.Enabled Then
                ' Right-clicking any of these five IE buttons clears both the import and export
                ' pack flags.
                If sender Is IE_ImpoBT Or _
                    sender Is IE_IQP1BT Or _
                    sender Is IE_ImQPBT Or _
                    sender Is IE_ExpoBT Or _
                    sender Is IE_ExQPBT Then
                    IE_Import_QuestionPack(Nothing) = False
                    IE_Export_QuestionPack = False
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' In WinForms a quick second click raises the double-click events instead of a second
    ''' MouseClick. Handling the font buttons here makes every rapid click count. On the QA panel, a
    ''' double-click on a follow label moves the list selection to the linked question.
    ''' </summary>
    Private Sub Control_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If QAPanel.Enabled Then
                If sender Is QaFollowLabel Then
                    ' Jumping is skipped while follow-selection mode is engaged, so that mode's
                    ' selection is not overwritten.
                    If Not QaFollowsSelectionEngaged Then
                        ' The linked index comes from CurrentQuestionDetails. If no row matches,
                        ' nothing changes.
                        Dim qaItem As ListViewItem = QaGetItemByIndex(CurrentQuestionDetails.Follows, True)
                        If qaItem IsNot Nothing Then
                            ' The target row is selected only if clearing the old selection
                            ' succeeds. Colors are reset first so the old highlight does not
                            ' linger.
                            If QaClearSelected() = True Then
                                QaSetColors()
                                qaItem.Focused = True
                                qaItem.Selected = True
                            End If
                        End If
                    End If
                ElseIf sender Is QaFollowedBy Then
                    If Not QaFollowsSelectionEngaged Then
                        Dim qaItem As ListViewItem = QaGetItemByIndex(CurrentQuestionDetails.FollowedBy, True)
                        If qaItem IsNot Nothing Then
                            If QaClearSelected() Then
                                QaSetColors()
                                qaItem.Focused = True
                                qaItem.Selected = True
                            End If
                        End If
                    End If
                End If
            ElseIf TSPanel.Enabled Then
                If sender Is TestFontPlus OrElse sender Is TestFontMinus Then TestFontIncreaseDecrease(sender)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives the pressed look on mouse down, while MouseClick performs the action. The whole body
    ''' sits in a Try, so a failed cast or any other exception is only written to the console.
    ''' </summary>
    Private Sub Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' ViewPanel senders get no pressed image.
                If TypeOf sender Is ViewPanel Then Exit Sub
                If QAPanel.Enabled And QAPanel.Visible Then
                    If sender Is QA_Save Or sender Is QA_Cancel Then
                        ' The resource name comes from the Tag: a Tag of "save" would load
                        ' "qa_save_press". The two labels below use their Name instead.
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("qa_" & sender.Tag & "_press")
                    ElseIf sender Is Me.QA_QTyp_IMG Or sender Is Me.QaCancelFollowing Then
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("qa_" & sender.Name & "_press")
                    End If
                ElseIf STPanel.Enabled Then
                    If sender Is ST_tGenLB Then
                        ' The image is chosen from ST_Gene's value before the click flips it:
                        ' pressed when off, normal when on. The FS toggles below follow the same
                        ' rule with their own fields.
                        If ST_Gene = False Then ST_tGenLB.Image = My.Resources.pres_fs_gene Else ST_tGenLB.Image = My.Resources.norm_fs_gene
                    End If
                ElseIf FSPanel.Enabled Then
                    If sender Is Me.FS_tGenLB Then
                        If _fsGeneral = False Then
                            FS_tGenLB.Image = My.Resources.pres_fs_gene
                        Else
                            FS_tGenLB.Image = My.Resources.norm_fs_gene
                        End If
                    ElseIf sender Is Me.FS_tLasLB Then
                        If _fsLast = False Then
                            FS_tLasLB.Image = My.Resources.pres_fs_last
                        Else
                            FS_tLasLB.Image = My.Resources.norm_fs_last
                        End If
                    End If
                ElseIf IEPanel.Enabled Then
                    If sender Is IE_ImpoBT Or _
                       sender Is IE_IQP1BT Or _
                       sender Is IE_ImQPBT Or _
                       sender Is IE_ExpoBT Or _
                       sender Is IE_ExQPBT Or _
                       sender Is IE_QPCaBT Or _
                       sender Is IE_QPImBT Or _
                       sender Is IE_QPReBT Or _
                       sender Is IE_QPExBT Then
                        ' IE buttons change BackgroundImage, not Image, and use the Tag plus
                        ' "_pres" as the resource name.
                        DirectCast(sender, Windows.Forms.Label).BackgroundImage = My.Resources.ResourceManager.GetObject(sender.Tag & "_pres")
                    End If
                ElseIf TSPanel.Enabled And TSPanel.Visible Then
                    ' Array.IndexOf compares these labels by reference. A match loads the
                    ' control's Name plus "Press".
                    If Array.IndexOf({TS_ExitLB, TS_RestLB, TS_FullLB, TS_ImagLB, TS_TextLB, TestFontPlus, TestFontMinus}, sender) <> -1 Then
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject(sender.Name & "Press")
                    ElseIf (sender Is TS_TrueBT) Or (sender Is TS_FalsBT) Then
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("ts_" & DirectCast(sender, Label).Tag & "_press")
                    ElseIf sender Is TS_AnswBT Then
                        With DirectCast(sender, Label)
                            ' The answer button shows a begin or answer pressed image depending on
                            ' whether a test has started.
                            Select Case TS_Started
                                Case False : .Image = My.Resources.ts_begi_press
                                Case True : .Image = My.Resources.ts_answ_press
                            End Select
                        End With
                    End If
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' Right presses do nothing on the QA panel; IE buttons get the same pressed
                ' background as for a left press.
                If QAPanel.Enabled Then
                Else
                    If IEPanel.Enabled Then
                        If sender Is IE_ImpoBT Or _
                            sender Is IE_IQP1BT Or _
                            sender Is IE_ImQPBT Or _
                            sender Is IE_ExpoBT Or _
                            sender Is IE_ExQPBT Or _
                            sender Is IE_QPCaBT Or _
                            sender Is IE_QPImBT Or _
                            sender Is IE_QPReBT Or _
                            sender Is IE_QPExBT Then
                            DirectCast(sender, Windows.Forms.Label).BackgroundImage = My.Resources.ResourceManager.GetObject(sender.Tag & "_pres")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Acts only on the QA panel while the editor is visible. It recolors the "ess" fields and, on
    ''' the follow labels, tints the linked list row, unless QaHighlightFollow is set. It only sets
    ''' colors and never restores them; QaSetColors in the double-click path resets them.
    ''' </summary>
    Private Sub Control_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        If QAPanel.Enabled Then
            If sender Is Me.ViewPanel Then Exit Sub
            If VPQA_Edit.Visible Then
                ' Tag and ForeColor are read late-bound on each child. A child whose Tag is
                ' Nothing does not equal "ess" and is skipped.
                For Each q_Item As Object In VPQA_Edit.Controls
                    If q_Item.Tag = "ess" Then
                        If sender Is q_Item Then q_Item.ForeColor = Color.Black Else q_Item.ForeColor = Color.DimGray
                    End If
                Next

                If sender Is QaFollowLabel Then
                    If Not QaHighlightFollow Then
                        ' The list is checked for items before the lookup, so an empty list causes
                        ' no search.
                        If QA_ViewList IsNot Nothing AndAlso QA_ViewList.Items.Count > 0 Then
                            Dim qaItem As ListViewItem = QaGetItemByIndex(CurrentQuestionDetails.Follows, True)
                            If qaItem IsNot Nothing Then
                                With qaItem
                                    .ForeColor = QaFollowingColor
                                End With
                            End If
                        End If
                    End If
                ElseIf sender Is QaFollowedBy Then
                    If Not QaHighlightFollow Then
                        If QA_ViewList IsNot Nothing AndAlso QA_ViewList.Items.Count > 0 Then
                            Dim qaItem As ListViewItem = QaGetItemByIndex(CurrentQuestionDetails.FollowedBy, True)
                            If qaItem IsNot Nothing Then
                                With qaItem
                                    .ForeColor = QaFollowedByColor
                                End With
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#End Region

End Class
