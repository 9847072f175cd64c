' Loads, checks, saves and clears a question profile held in memory as the XDocument TestSlot, and
' keeps the labels and buttons of the question, statistics, full-statistics and import/export
' panels in step with it. Reading strips a "_1000" suffix from the file text, decrypts the rest,
' parses it and checks its Meta block. HardSave runs the same path backwards, encrypting and
' appending the suffix. Per-question edits are tracked through ModifiedIndex, isModified and
' isInvalid_Question, and unSaved and PromptSave ask the user before changes are kept or dropped.
' PromptHardSave compares the disk copy with TestSlot before reloading, and TestSlot_Null clears
' the shared state and calls each panel's reset.
Option Explicit On

Imports System.IO
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms.Timer


Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region "Option States"

    ''' <summary>
    ''' Sets the enabled and visible state of the option labels for one panel: QAPanel, then
    ''' STPanel, then FSPanel are tested in that order, and only the first enabled one is updated.
    ''' ViewList is used only by the question branch; the other two read TestSlot and their own
    ''' general-view flags. Any exception is swallowed with no output.
    ''' </summary>
    Protected Sub OptionStates(ByVal ViewList As ListView)
        Try
            If QAPanel.Enabled Then
                If ViewList IsNot Nothing Then
                    With ViewList

                        ' With no profile loaded, no question action can run, so every question
                        ' label is disabled, along with the editor's Edit button.
                        If TestSlot Is Nothing Then
                            QA_ShufLB.Enabled = False
                            QA_AddNLB.Enabled = False
                            QA_DeleLB.Enabled = False
                            QA_ToggLB.Enabled = False
                            QA_StatLB.Enabled = False

                            VPQA_Edit.Enabled = False

                        Else
                            QA_ShufLB.Enabled = True
                            QA_AddNLB.Enabled = True

                            ' Delete, Toggle and Stats need a selection, so the selected count
                            ' picks which of them apply.
                            Select Case .SelectedItems.Count
                                Case Is = 0
                                    QA_DeleLB.Enabled = False
                                    QA_ToggLB.Enabled = False
                                    QA_StatLB.Enabled = False
                                Case Is = 1
                                    QA_DeleLB.Enabled = True
                                    QA_ToggLB.Enabled = True
                                    QA_StatLB.Enabled = True

                                    ' For one question the Toggle tooltip is blanked here;
                                    ' ToggleEnabled sets its text and tooltip for that question
                                    ' when called with Save.
                                    QA_DeleLB.Text = "Delete"
                                    ViewToolTip.SetToolTip(QA_DeleLB, "Delete Question")
                                    ViewToolTip.SetToolTip(QA_ToggLB, "")
                                ' Stats act on one question, so they are off for a
                                ' multi-selection. Delete and Toggle stay on: DeleteQuestions
                                ' removes, and the ListView overload of ToggleEnabled flips, every
                                ' selected item.
                                Case Is > 1
                                    QA_DeleLB.Enabled = True
                                    QA_ToggLB.Enabled = True
                                    QA_StatLB.Enabled = False
                                    'SET TOOLTIPS AND TEXT
                                    ViewToolTip.SetToolTip(QA_DeleLB, "Delete Questions")
                                    QA_ToggLB.Text = "Toggle"
                                    ViewToolTip.SetToolTip(QA_ToggLB, "Toggle Enabled / Disabled States")
                                    ' The editor holds one question, so for a multi-selection it
                                    ' is reverted with VPQA_Revert(False) and its Edit button is
                                    ' disabled.
                                    VPQA_Revert(False)
                                    VPQA_Edit.Enabled = False
                            End Select

                        End If
                    End With
                End If

            ElseIf STPanel.Enabled Then
                ' Both labels act on loaded results, so they need a TestSlot.
                If TestSlot IsNot Nothing Then
                    ST_FResLB.Enabled = True
                    ST_tGenLB.Enabled = True
                Else
                    ST_FResLB.Enabled = False
                    ST_tGenLB.Enabled = False
                End If

                ' ST_Gene chooses the general summary view or the per-question view. Each label
                ' belongs to only one of the two sets, so one set is shown while the other is
                ' hidden. Reset and Edit work only in the per-question view.
                Select Case ST_Gene
                    Case Is = False
                        'General Off
                        ST_GeneLB.Hide()
                        ST_CompLB.Hide()
                        ST_ElapLB.Hide()
                        ST_ScorLB.Hide()
                        ST_ReseLB.Enabled = True
                        ST_EditLB.Enabled = True
                        ST_qQueLB.Show()
                        ST_qElaLB.Show()
                        ST_qScoLB.Show()
                        ST_qIncLB.Show()
                        ST_qcElLB.Show()
                        ST_qcElIN.Show()
                        ST_qTimLB.Show()
                        ST_qTimIN.Show()
                    Case Is = True
                        'General On
                        ST_GeneLB.Show()
                        ST_CompLB.Show()
                        ST_ElapLB.Show()
                        ST_ScorLB.Show()
                        ST_ReseLB.Enabled = False
                        ST_EditLB.Enabled = False
                        ST_qQueLB.Hide()
                        ST_qElaLB.Hide()
                        ST_qScoLB.Hide()
                        ST_qIncLB.Hide()
                        ST_qcElLB.Hide()
                        ST_qcElIN.Hide()
                        ST_qTimLB.Hide()
                        ST_qTimIN.Hide()
                End Select

            ElseIf FSPanel.Enabled Then
                ' These three labels act on the loaded profile, so they need a TestSlot.
                If TestSlot Is Nothing Then
                    FS_HLitLB.Enabled = False
                    FS_tGenLB.Enabled = False
                    FS_tLasLB.Enabled = False
                Else
                    FS_HLitLB.Enabled = True
                    FS_tGenLB.Enabled = True
                    FS_tLasLB.Enabled = True
                End If

                ' FsGeneral swaps the per-question fields against the general summary fields in
                ' the same way as ST_Gene. Here each control is set both Enabled and Visible, and
                ' Edit and Stats are disabled in the general view.
                Select Case FsGeneral
                    Case Is = False
                        'General off
                        FS_EditLB.Enabled = True
                        FS_StatLB.Enabled = True
                        With FS_QuesLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_AnswLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_UAnsLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_qTimLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_qTimIN
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_qTimLS
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_qCorLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_qCorIN
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_qCasLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_qCasIN
                            .Enabled = True
                            .Visible = True
                        End With

                        With FS_GeneLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_DateLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_ScorLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_OTimLB
                            .Enabled = False
                            .Visible = False
                        End With
                    Case Is = True
                        'General On
                        FS_EditLB.Enabled = False
                        FS_StatLB.Enabled = False
                        With FS_GeneLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_DateLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_ScorLB
                            .Enabled = True
                            .Visible = True
                        End With
                        With FS_OTimLB
                            .Enabled = True
                            .Visible = True
                        End With

                        With FS_QuesLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_AnswLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_UAnsLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_qTimLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_qTimIN
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_qTimLS
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_qCorLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_qCorIN
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_qCasLB
                            .Enabled = False
                            .Visible = False
                        End With
                        With FS_qCasIN
                            .Enabled = False
                            .Visible = False
                        End With

                End Select
                ' VPFS_Edit is repainted once after the swap, so it is redrawn against the new
                ' layout.
                VPFS_Edit.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on which panel object is passed: QAPanel goes to OptionStates with QA_ViewList,
    ''' and IEPanel sets its export buttons here. The STPanel and FSPanel branches do nothing in
    ''' this method. Errors are written to the console.
    ''' </summary>
    Protected Sub OptionStates_Panel(ByVal vPanel As Panel)
        Try
            If vPanel Is QAPanel Then
                OptionStates(QA_ViewList)
            ElseIf vPanel Is STPanel Then

            ElseIf vPanel Is FSPanel Then

            ElseIf vPanel Is IEPanel Then
                ' Both export buttons write out the loaded profile, so they are enabled only when
                ' TestSlot is set.
                If TestSlot IsNot Nothing Then
                    IE_ExpoBT.Enabled = True
                    IE_ExQPBT.Enabled = True
                Else
                    IE_ExpoBT.Enabled = False
                    IE_ExQPBT.Enabled = False
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

#Region "VPQ Actions"

    ''' <summary>
    ''' Checks the question being edited, ModifiedIndex, through the Integer overload.
    ''' </summary>
    Private Function unSaved() As DialogResult
        Return unSaved(ModifiedIndex)
    End Function

    ''' <summary>
    ''' Returns None when there is nothing to ask about: the index is negative, the list is empty,
    ''' or the question is valid. For an invalid question the user is asked to discard it. OK
    ''' reloads the list from TestSlot through LoadTestSlot, which drops the edit, and returns OK;
    ''' refusing returns Cancel. For example, index 2 with an invalid question and the user clicking
    ''' OK gives a rebuilt list and OK.
    ''' </summary>
    Private Function unSaved(ByVal QA_ViewList_ As ListView, ByVal index As Integer) As DialogResult
        Dim Result As DialogResult
        Try
            If index > -1 And QA_ViewList_.Items.Count > 0 Then
                If isInvalid_Question(False) Then
                    If MessageBox.Show("This question is invalid and therefore has not been saved. " & _
                                        "Discard changes?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                        LoadTestSlot(QA_ViewList_, Nothing, True)
                        Result = DialogResult.OK
                    Else
                        Result = DialogResult.Cancel
                    End If
                Else
                    Result = DialogResult.None
                End If
            Else
                Result = DialogResult.None
            End If
        Catch ex As Exception
            ' An error gives Cancel, so a caller that stops on Cancel leaves the user where they
            ' are.
            Result = DialogResult.Cancel

        End Try

        Return Result
    End Function

    ''' <summary>
    ''' None means no prompt was needed; otherwise the user's OK or Cancel is returned unchanged,
    ''' and unlike the ListView overload nothing is reloaded here. Invalidity is tested before
    ''' modification, so an invalid question always gets the invalid wording even if it was also
    ''' modified. Errors give None in this overload.
    ''' </summary>
    Protected Friend Function unSaved(ByVal index As Integer) As DialogResult
        Dim Result As DialogResult

        Try
            If index = -1 Then
                Result = DialogResult.None
            Else
                If isInvalid_Question(index, False) Then
                    Result = MessageBox.Show("This question is invalid and therefore hasn't been saved. " & _
                                                            vbNewLine & "Discard changes?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                ElseIf isModified(index) Then
                    Result = MessageBox.Show("This question has been modified and not saved. " & _
                                                            vbNewLine & "Discard changes?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                Else
                    Result = DialogResult.None
                End If
            End If

        Catch ex As Exception
            Result = DialogResult.None
        End Try
        Return Result
    End Function

#End Region

#Region "Profile Modification"

    ''' <summary>
    ''' Clears both Selected and Focused on every item. It returns False only when the loop throws,
    ''' for example on a Nothing list.
    ''' </summary>
    Protected Friend Function ClearSelection(ByVal ViewList As ListView) As Boolean
        Try
            For Each i As ListViewItem In ViewList.Items
                i.Selected = False
                i.Focused = False
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Without Save, only VPQA_EnableTog is repainted and the state goes into the question's
    ''' details, for its save. With Save, the list label, the item colour and the "enab" attribute
    ''' are written too.
    ''' </summary>
    Protected Friend Sub ToggleEnabled(ByVal Index As Integer, Optional ByVal Save As Boolean = False)
        Try
            ' An index of -1 means no question is selected, so nothing is painted or written.
            If Index = -1 Then Exit Sub
            ' Bounds check on the Ques children: with 5 questions, index 4 passes (5 >= 5) and
            ' index 5 is skipped.
            If TestSlot IsNot Nothing AndAlso TestSlot.Root.Element("Ques").Elements.Count >= Index + 1 Then
                Dim CheckQuestion As XElement = TestSlot.Root.Element("Ques").Elements.ToList(Index)
                ' Item_Enabled holds the state read from "enab" before any change is made.
                Item_Enabled = CheckQuestion.Attribute("enab").Value.ToString
                Console.Write(CheckQuestion.Attribute("enab").Value.ToString)
                ' The state switched to, which the question's save writes.
                CurrentQuestionDetails.Enabled = Not Item_Enabled

                ' Each case paints the state being switched to. A question that is now disabled
                ' (False) becomes enabled, so the button offers "Disable Question" in ActivatedClr
                ' and, with Save, "enab" becomes 1. The True case mirrors this with DeactivatedClr
                ' and 0.
                Select Case Item_Enabled
                    Case Is = False
                        With VPQA_EnableTog
                            .ForeColor = ActivatedClr
                            .Text = "Disable Question"
                            ViewToolTip.SetToolTip(VPQA_EnableTog, "Disable Question")
                        End With
                        If Save Then
                            With QA_ToggLB
                                .ForeColor = ActivatedClr
                                .Text = "Disable"
                                ViewToolTip.SetToolTip(QA_ToggLB, "Disable Question")
                            End With

                            ' An invalid question keeps InvalidClr in the list whatever its
                            ' enabled state; otherwise the item takes the new state's colour.
                            If isInvalid_Question(Index, False) And QA_ViewList.Items.Count >= Index + 1 Then
                                QA_ViewList.Items(Index).ForeColor = InvalidClr
                            Else
                                QA_ViewList.Items(Index).ForeColor = ActivatedClr
                            End If

                            CheckQuestion.SetAttributeValue("enab", 1)
                        End If
                    Case Is = True
                        With VPQA_EnableTog
                            .ForeColor = DeactivatedClr
                            .Text = "Enable Question"
                            ViewToolTip.SetToolTip(VPQA_EnableTog, "Enable Question")
                        End With
                        If Save Then
                            With QA_ToggLB
                                .ForeColor = DeactivatedClr
                                .Text = "Enable"
                                ViewToolTip.SetToolTip(QA_ToggLB, "Enable Question")
                            End With
                            If isInvalid_Question(Index, False) And QA_ViewList.Items.Count >= Index + 1 Then
                                QA_ViewList.Items(Index).ForeColor = InvalidClr
                            Else
                                QA_ViewList.Items(Index).ForeColor = DeactivatedClr
                            End If

                            CheckQuestion.SetAttributeValue("enab", 0)
                        End If
                End Select
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Flips "enab" for each selected item by taking the Ques child at the same position as the
    ''' item's Index, so the list order must match the XML order. Values other than "0" or "1" are
    ''' left as they are. The change is made only in the TestSlot held in memory; afterwards the
    ''' list is rebuilt with LoadTestSlot, so item colours come from the new attributes.
    ''' </summary>
    Protected Friend Sub ToggleEnabled(ByVal viewList As ListView)
        Try
            If TestSlot IsNot Nothing Then
                Dim AllQuestions = TestSlot.Root.Element("Ques").Elements
                Dim JustTesting As String

                ' ToList is rebuilt on each access. Only attributes change inside the loop, so
                ' element positions stay the same for every selected item.
                For Each Item As ListViewItem In viewList.SelectedItems
                    JustTesting = AllQuestions.ToList(Item.Index).Attribute("enab").Value.ToString
                    If JustTesting = "0" Then
                        AllQuestions.ToList(Item.Index).SetAttributeValue("enab", "1")
                    ElseIf JustTesting = "1" Then
                        AllQuestions.ToList(Item.Index).SetAttributeValue("enab", "0")
                    End If
                Next
                AllQuestions = Nothing
                ' SelectedIndex is set to -1 (no selection) before the list is rebuilt.
                SelectedIndex = -1
                LoadTestSlot(viewList, Nothing, True)

            End If
        Catch ex As Exception
            Console.WriteLine("ToggleEnabled (Multiple):" & vbNewLine & ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Uses the question being edited and does not force the dialog.
    ''' </summary>
    Protected Friend Sub PromptSave()
        Console.WriteLine("PromptSave - " & ModifiedIndex.ToString)
        PromptSave(ModifiedIndex, False)
    End Sub

    ''' <summary>
    ''' Index -1 does nothing. Without forceShow, an unmodified question returns silently, and a
    ''' modified one is saved with no prompt when AutosaveBL is on; otherwise execution falls
    ''' through to the prompt. forceShow skips both checks and always asks. OK saves through
    ''' VPQA_Save, while Cancel leaves the edit in place unsaved.
    ''' </summary>
    Protected Friend Sub PromptSave(ByVal index As Integer, ByVal forceShow As Boolean)
        Try
            Console.WriteLine("Prompt: " & index)
            If index = -1 Then
                Console.WriteLine("Exiting sub.")
                Exit Sub
            ElseIf Not forceShow Then

                If isModified(index) Then
                    If AutosaveBL Then
                        Console.WriteLine("Modified. Saving. - Prompt Save")
                        VPQA_Save(index)
                        Exit Sub
                    End If
                Else : Exit Sub
                End If
            End If

            If MessageBox.Show("This question has been modified. Save changes?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                VPQA_Save(index)
                Exit Sub
            End If

        Catch ex As Exception
            Console.WriteLine(ex)
        End Try
    End Sub

#End Region

#Region "Profile Control"


    ''' <summary>
    ''' Reads the whole file and handles only text ending in "_1000". The 5-character suffix is
    ''' removed and the rest is decrypted with the same pass, salt and size arguments HardSave uses,
    ''' then parsed. The result replaces TestSlot only if Meta passes all three checks. A missing,
    ''' unrecognised or rejected file leaves TestSlot unchanged, and errors are logged.
    ''' </summary>
    Protected Friend Sub Load_Profile(ByVal Location As String)
        Try
            If Location IsNot Nothing AndAlso File.Exists(Location) Then
                Dim TempSlot As String = File.ReadAllText(Location)
                Dim OutputSlot As XDocument = Nothing
                If TempSlot.EndsWith("_1000") Then
                    OutputSlot = XDocument.Parse(EF_Decrypt_1000(TempSlot.Substring(0, TempSlot.Length - 5), _
                                                                EPF_EncryptPASS_1000, _
                                                                EPF_EncryptSALT_1000, 128))
                    With OutputSlot.Root.Element("Meta")

                        If .Element("App").Value = Me.ProductName AndAlso _
                            Integer.Parse(Me.ProductVersion.Replace(".", "")) >= Integer.Parse(.Element("Min_Ver").Value) AndAlso _
                            .Element("Type").Value = "EPF" Then

                            TestSlot = OutputSlot

                            If QA_ShufLB IsNot Nothing Then
                                With QA_ShufLB
                                    ' The Ques "shuf" attribute sets QaShuffleBool. The label
                                    ' shows the current state, and its tooltip offers the opposite
                                    ' action.
                                    QaShuffleBool = TestSlot.Root.Element("Ques").Attribute("shuf").Value.ToString
                                    If QaShuffleBool = False Then
                                        .ForeColor = LightGrey
                                        .Text = "Shuffle OFF"
                                        ViewToolTip.SetToolTip(QA_ShufLB, "Turn ON Shuffle")
                                    Else
                                        .ForeColor = DarkGrey
                                        .Text = "Shuffle ON"
                                        ViewToolTip.SetToolTip(QA_ShufLB, "Turn OFF Shuffle")
                                    End If
                                End With
                            End If

                            ' The full-statistics view button is enabled only when FSta has child
                            ' elements to show.
                            If TestSlot.Root.Element("FSta").HasElements = False Then
                                VP_FSt.Enabled = False
                            Else
                                VP_FSt.Enabled = True
                            End If
                        End If
                    End With

                End If
            End If


        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the panel currently shown and engages it.
    ''' </summary>
    Protected Friend Sub Reload_Profile()
        Reload_Profile(CurrentViewPanel, True)
    End Sub

    ''' <summary>
    ''' With no profile path or no TestSlot, the profile manager opens instead and nothing is
    ''' refreshed. Otherwise the loader that matches the given button (compared by identity) is run.
    ''' VP_QPk only refreshes the import/export buttons, and TestViewPanel has no action. When
    ''' EngageViewPanel is False, only the null check runs. The parameter hides the field of the
    ''' same name.
    ''' </summary>
    Protected Friend Sub Reload_Profile(ByVal CurrentViewPanel As ViewButton, ByVal EngageViewPanel As Boolean)
        Try 'Find CurrentViewPanel and refresh its contents
            If CurrentProfile Is Nothing Or TestSlot Is Nothing Then ProfManage() : Exit Sub
            If EngageViewPanel AndAlso CurrentViewPanel IsNot Nothing Then
                If CurrentViewPanel Is VP_Que Then
                    QA_LoadSlot(False)
                ElseIf CurrentViewPanel Is VP_Sta Then
                    ST_LoadSlot()
                ElseIf CurrentViewPanel Is VP_FSt Then
                    FS_LoadSlot()
                ElseIf CurrentViewPanel Is VP_QPk Then
                    OptionStates_Panel(IEPanel)
                ElseIf CurrentViewPanel Is TestViewPanel Then

                End If
            End If

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub ProfManage()
        Try
            ' A pending question edit goes through PromptSave before the modal ProfileManage
            ' dialog opens; Using disposes the dialog once it closes.
            If QAEditing Then PromptSave()
            Using U As New ProfileManage()
                U.ShowDialog()
            End Using

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads from the current profile path.
    ''' </summary>
    Protected Friend Sub HardReload()
        HardReload(CurrentProfile)
    End Sub

    Protected Friend Sub HardReload(ByVal Location As String)
        Try
            ' When Location is set, Load_Profile rereads CurrentProfile from disk into TestSlot;
            ' Reload_Profile then refreshes the current panel either way.
            If Location IsNot Nothing Then Load_Profile(CurrentProfile)
            Reload_Profile()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the in-memory TestSlot to the current profile path.
    ''' </summary>
    Protected Friend Sub HardSave()
        HardSave(TestSlot, CurrentProfile)
    End Sub

    Protected Friend Sub HardSave(ByVal saveTestSlot As XDocument, ByVal saveLocation As String)
        Try
            ' Does nothing unless both a document and a location are given.
            If saveTestSlot IsNot Nothing And saveLocation <> Nothing Then
                ' The XML text is encrypted with the same arguments Load_Profile decrypts with,
                ' and "_1000" is appended so Load_Profile and isFileSaved accept it. The existing
                ' file is overwritten (append False) and written as UTF-8.
                FileIO.FileSystem.WriteAllText(saveLocation, EF_Encrypt_1000(saveTestSlot.ToString, _
                                                                        EPF_EncryptPASS_1000, _
                                                                        EPF_EncryptSALT_1000, _
                                                                        128) & "_1000", _
                                                                    False, Encoding.UTF8)
            End If

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Compares the current profile path against TestSlot.
    ''' </summary>
    Protected Friend Function isFileSaved() As Boolean
        Return isFileSaved(CurrentProfile)
    End Function

    ''' <summary>
    ''' Decodes the file the same way Load_Profile does and compares its XML text with TestSlot's.
    ''' False comes back only when the file is an accepted profile whose text differs. A missing
    ''' file, no suffix, a failed Meta check or any error returns True, so callers skip saving. Any
    ''' attribute change counts; for example, toggling one question's "enab" in memory makes the
    ''' texts differ.
    ''' </summary>
    Protected Friend Function isFileSaved(ByVal profLocation As String) As Boolean
        Try
            If profLocation IsNot Nothing AndAlso File.Exists(profLocation) Then
                Dim TempSlot As String = File.ReadAllText(profLocation)
                Dim OutputSlot As XDocument = Nothing
                If TempSlot.EndsWith("_1000") Then
                    OutputSlot = XDocument.Parse(EF_Decrypt_1000(TempSlot.Substring(0, TempSlot.Length - 5), _
                                                                EPF_EncryptPASS_1000, _
                                                                EPF_EncryptSALT_1000, 128))
                    With OutputSlot.Root.Element("Meta")
                        If .Element("App").Value = Me.ProductName AndAlso _
                            Integer.Parse(Me.ProductVersion.Replace(".", "")) >= Integer.Parse(.Element("Min_Ver").Value) AndAlso _
                            .Element("Type").Value = "EPF" Then

                            If OutputSlot.ToString <> TestSlot.ToString Then Return False

                        End If
                    End With
                End If
            End If
            Return True

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Uses the current profile path and the question being edited.
    ''' </summary>
    Protected Friend Sub PromptHardSave()
        PromptHardSave(CurrentProfile, ModifiedIndex)
    End Sub

    ''' <summary>
    ''' When the disk copy differs from TestSlot, AutosaveBL writes it without asking; otherwise the
    ''' user is asked Yes or No. While QA_ViewList is enabled, the check uses the parameterless
    ''' isFileSaved, which reads CurrentProfile, and the editor is then reverted with
    ''' VPQA_Revert(True); otherwise profLocation is checked.
    ''' </summary>
    Protected Friend Sub PromptHardSave(ByVal profLocation As String, ByVal index As Integer)
        Try
            If profLocation IsNot Nothing Then
                If QA_ViewList.Enabled Then
                    If isFileSaved() = False Then
                        If AutosaveBL Then
                            HardSave(TestSlot, profLocation)
                        ElseIf MessageBox.Show("Would You Like to Save the Changes Made to the Profile?", Me.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                            HardSave(TestSlot, profLocation)
                        End If
                    End If
                    VPQA_Revert(True)
                Else
                    If isFileSaved(profLocation) = False Then
                        If AutosaveBL Then
                            HardSave(TestSlot, profLocation)
                        ElseIf MessageBox.Show("Would You Like to Save the Changes Made to the Profile?", Me.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                            HardSave(TestSlot, profLocation)
                        End If
                    End If
                End If
            End If
            ' HardReload always runs and rereads CurrentProfile. When that file loads, in-memory
            ' changes the user declined to save are replaced by the disk copy.
            HardReload()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Clears the profile path and document first, then calls each panel's own reset routine:
    ''' questions, statistics, full statistics, import/export and the test panel.
    ''' </summary>
    Protected Friend Sub TestSlot_Null()
        Try
            CurrentProfile = Nothing
            TestSlot = Nothing
            QA_TestSlot_Null()
            ST_TestSlot_Null()
            FS_TestSlot_Null()
            IE_TestSlot_Null()
            TS_TestSlot_Null()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

End Class
