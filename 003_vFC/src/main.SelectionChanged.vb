' Handles selection, double-click and paint events for the form's question, statistics and file
' list views, and for the question editor panel. Control_SelectedIndexChanged is one shared
' handler that branches on which control raised it. The question list goes to QaSelection, while
' the statistics and file lists read the selected row's number column and load statistics. The
' question-type combo box toggles the image control and the true/false answer state. Emptying the
' statistics or file selection starts a one-shot timer whose tick sets a general-view flag.
' VPQA_Revert puts the editor back to placeholder labels and cleared fields, and QA_Edit copies
' text-box contents back into those labels.
Imports System.Windows.Forms
Imports System.Windows.Forms.MouseEventArgs
Imports System.Linq
Imports System.Xml.Linq
Imports System.Drawing

Imports Ionic
Imports Ionic.Zip
Imports Ionic.Zip.ZipOutputStream
Imports Ionic.Zlib

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Longest question text shown in the statistics label; longer text shows its first 55
    ''' characters plus "...", so 58 characters at most.
    ''' </summary>
    Private Const QMaxLen As Integer = 55
#Region "View-Panel"
    ''' <summary>
    ''' Only the Y of VP_Se1 and VP_Se2 is read, as the heights of the two separator lines
    ''' ViewPanel_Paint draws.
    ''' </summary>
    Private VP_Se1 As Drawing.Point
    Private VP_Se2 As Drawing.Point

    Private Sub VPQA_Edit_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' Centred rule 6 pixels under the question label, from one eighth to seven eighths of
            ' its width; a 200-pixel label gives X 25 to 175, the Double products becoming Integer
            ' coordinates.
            e.Graphics.DrawLine(LinePen, New Point(QA_QuesLB.Width * 0.125, QA_QuesLB.Location.Y + QA_QuesLB.Height + 6), New Point(QA_QuesLB.Width * 0.875, QA_QuesLB.Location.Y + QA_QuesLB.Height + 6))
            ' The answer rule spans only the middle half of the answer label's width, e.g. 50 to
            ' 150 for 200 pixels.
            e.Graphics.DrawLine(LinePen, New Point(QA_AnswLB.Width * 0.25, QA_AnswLB.Location.Y + QA_AnswLB.Height + 6), New Point(QA_AnswLB.Width * 0.75, QA_AnswLB.Location.Y + QA_AnswLB.Height + 6))
            ' Vertical divider 15 pixels right of the question label's right edge, from 45 pixels
            ' below the sender's client top to 75 above its bottom; sender is read late-bound.
            e.Graphics.DrawLine(LinePen, New Point(TryCast(QA_QuesLB, Label).Location.X + TryCast(QA_QuesLB, Label).Size.Width + 15, sender.ClientRectangle.Top + 45), New Point(TryCast(QA_QuesLB, Label).Location.X + TryCast(QA_QuesLB, Label).Size.Width + 15, sender.ClientRectangle.Bottom - 75))
        Catch ex As Exception
            ' A paint error is only logged, and the lines after the failing call are not drawn in
            ' that pass.
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Protected Friend Sub ViewPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' Unsnapped lines start at one eighth of the client right edge but end at seven
            ' eighths of Width, which includes any border; snapped lines run from a quarter to
            ' thirteen sixteenths, e.g. 100 to 325 for 400 pixels.
            If Me.ViewPanel.Snapped = False Then
                e.Graphics.DrawLine(VP_Sep, New Drawing.Point(sender.ClientRectangle.Right * 0.125, VP_Se1.Y), New Drawing.Point(sender.Width * 0.875, VP_Se1.Y))
                e.Graphics.DrawLine(VP_Sep, New Drawing.Point(sender.ClientRectangle.Right * 0.125, VP_Se2.Y), New Drawing.Point(sender.Width * 0.875, VP_Se2.Y))
            Else
                e.Graphics.DrawLine(VP_Sep, New Drawing.Point(sender.ClientRectangle.Right * 0.25, VP_Se1.Y), New Drawing.Point(sender.ClientRectangle.Right * 0.8125, VP_Se1.Y))
                e.Graphics.DrawLine(VP_Sep, New Drawing.Point(sender.ClientRectangle.Right * 0.25, VP_Se2.Y), New Drawing.Point(sender.ClientRectangle.Right * 0.8125, VP_Se2.Y))
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "ValToStr"
#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "View_QA"

    Private Sub QAListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only double-clicks on the question list with exactly one selected item act; several
        ' selected items reach the empty Case and do nothing.
        If TypeOf sender Is ListView AndAlso sender Is QA_ViewList Then
            Select Case QA_ViewList.SelectedItems.Count
                Case 1
                    ' Normally the double-click flips the item's enabled state by index; in
                    ' follow-selection mode it instead picks the clicked item as the question to
                    ' follow.
                    If QaFollowsSelectionEngaged = False Then
                        ToggleEnabled(QA_ViewList.SelectedItems.Item(0).Index, True)
                    Else
                        QaMakeFollowSelection(QA_ViewList.SelectedItems(0))
                    End If
                Case Is > 1
            End Select
        End If
    End Sub

#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "Edit_QA"

#Region "EMPTIES"
    Private VPQA_EnableTog As Object
    Private QA_CaseCB As CheckBox
    Private QA_QTypCO As ComboBox
    Private QaFollowLabel As Object
    Private QaFollowedBy As Object
    ''' <summary>
    ''' Holds -1 when no question follows, as set by VPQA_Revert.
    ''' </summary>
    Private QaFollowedByInt As Integer
    ''' <summary>
    ''' imgSrc, imgSrcType and imgSrcMod describe the question's image source and whether it
    ''' changed; VPQA_Revert clears all three together.
    ''' </summary>
    Private imgSrc As String   'ImageSources
    Private imgSrcType As String    'ImageSources
    Private imgSrcMod As Boolean   'ImageSources
    ''' <summary>
    ''' Placeholders mark an empty field; VPQA_Revert writes them into the labels and QA_Edit
    ''' restores them when a text box was left empty.
    ''' </summary>
    Private Const PlaceholderQuestion As String = "Insert Question Here"
    Private Const PlaceholderAnswer As String = "Insert Answer Here"
    Private Const PlaceholderAccetableAnswer As String = "Insert Acceptable Answers Here"
    Private QA_QuesLB As Object
#End Region

#Region "FILE_SELECTION"
    ''' <summary>
    ''' Started when the file list selection becomes empty and stopped as soon as an item is
    ''' selected again.
    ''' </summary>
    Private WithEvents FS_TimerSLC As Timer
    Private FS_SeleIndx As Integer
    Protected Friend WithEvents VPFS_Edit As ViewListPanel

    Private Sub FS_TimerSLC_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FS_TimerSLC.Tick
        ' The tick only arrives if the selection stayed empty for a full interval, so the file
        ' view switches to its general state; stopping makes it fire once per empty spell.
        FsGeneral = True
        FS_TimerSLC.Stop() : Return
    End Sub
#End Region

#Region "FOLLOW_SELECTION"
    ''' <summary>
    ''' Working copies of the followed question's texts plus a modified flag, reset together by
    ''' VPQA_Revert.
    ''' </summary>
    Private qaQuestion As String
    Private qaAnswer As String
    Private qaAcceptAnswers As String
    Private qaModifiedFollow As Boolean

#End Region

#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "ShowAnsw_QA"

    Protected Friend Item_QType As Integer

#End Region

#Region "StringToValue"
#End Region

#Region "CardFile"
#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "Activate_QA"

#End Region

#Region "ShowQAtoListV"
#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "(ShowAnsw_ST)"

#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "View_St_Answers"

    Private ST_SeleIndx As Integer
    Protected Friend ST_ViewList As ViewList
    ''' <summary>
    ''' Same empty-selection timer as FS_TimerSLC, applied to the statistics list and ST_Gene.
    ''' </summary>
    Private WithEvents ST_TimerSLC As Timer

    Private Sub ST_TimerSLC_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ST_TimerSLC.Tick
        ST_Gene = True
        ST_TimerSLC.Stop() : Return
    End Sub
#End Region

    '//////////////////////////////////////////////////////////////////////////////////////////
#Region "Selection_Index Change"

    ''' <summary>
    ''' Reference checks on sender pick the branch, so unlisted controls are ignored. Any exception,
    ''' such as a non-numeric number column, is logged and ends the handler before the panel
    ''' refresh.
    ''' </summary>
    Private Sub Control_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim StInterval, FsInterval As Integer
        Try
            If TypeOf sender Is ListView Then
                If sender Is QA_ViewList Then
                    QaSelection()
                ElseIf sender Is ST_ViewList Then
                    With CType(sender, ListView)
                        ' Moving the selection to another item can briefly report none selected,
                        ' so only the timer starts here instead of clearing the view at once.
                        If .SelectedItems.Count = 0 Then
                            ST_TimerSLC.Start()
                        Else
                            ST_TimerSLC.Stop()
                            OptionStates(CType(sender, ListView))
                            ' A real selection leaves general mode, so ST_Gene is always False
                            ' when passed to ST_GetStat below.
                            If ST_Gene = True Then ST_Gene = False

                            ST_SeleIndx = Convert.ToInt32(.SelectedItems.Item(0).SubItems.Item(1).Text)
                            ' Count here is LINQ over the string's characters, equal to its
                            ' length; a 60-character question shows characters 0 to 54 followed by
                            ' "...".
                            If ST_ViewList.SelectedItems.Item(0).SubItems.Item(2).Text.Count > QMaxLen Then
                                ST_qQueLB.Text = ST_ViewList.SelectedItems.Item(0).SubItems.Item(2).Text.Substring(0, QMaxLen) & "..."
                            Else
                                ST_qQueLB.Text = ST_ViewList.SelectedItems.Item(0).SubItems.Item(2).Text
                            End If
                            ' The row number from column 1 is lowered by one before the lookup, so
                            ' "7" becomes 6.
                            StInterval = Convert.ToInt32(ST_ViewList.SelectedItems.Item(0).SubItems.Item(1).Text) - 1

                            ST_GetStat(StInterval, ST_Gene)
                        End If
                        VPST_Edit.Refresh()
                    End With
                ElseIf sender Is FS_ViewList Then
                    With CType(sender, ListView)
                        If .SelectedItems.Count = 0 Then
                            FS_TimerSLC.Start()
                        Else
                            FS_TimerSLC.Stop()
                            OptionStates(CType(sender, ListView))

                            If FsGeneral = True Then FsGeneral = False
                            FS_SeleIndx = Convert.ToInt32(.SelectedItems.Item(0).SubItems.Item(1).Text)

                            FS_Question(True) = FS_ViewList.SelectedItems.Item(0).SubItems.Item(0).Text
                            FsInterval = Convert.ToInt32(FS_ViewList.SelectedItems.Item(0).SubItems.Item(1).Text) - 1
                            ' FsLast picks which statistics loader runs; both get the same lowered
                            ' row number.
                            If FsLast = True Then
                                FS_GetStat_Last(FsInterval)
                            Else
                                FS_GetStat(FsInterval)
                            End If
                        End If
                        VPFS_Edit.Refresh()
                    End With
                End If
            ElseIf TypeOf sender Is ComboBox Then
                If sender Is QA_QTypCO Then
                    With CType(sender, ComboBox)
                        ' Type logic runs only once the combo box holds at least four entries, so
                        ' indexes 0 to 3 exist.
                        If .Items.Count >= 4 Then
                            ' Indexes 1 and 3 show the image control and others hide it; index 3
                            ' also gets the true/false handling below.
                            If .SelectedIndex = 1 Or .SelectedIndex = 3 Then
                                QA_QTyp_IMG.Enabled = True : QA_QTyp_IMG.Visible = True
                            Else
                                QA_QTyp_IMG.Enabled = False : QA_QTyp_IMG.Visible = False
                            End If
                            If .SelectedIndex = 2 Or .SelectedIndex = 3 Then
                                With CType(QA_AnswLB, Label)
                                    ' Not applies after each comparison, so any text other than
                                    ' exactly "True" or "False", the placeholder included, becomes
                                    ' "True".
                                    If Not .Text = "True" And Not .Text = "False" Then .Text = "True"
                                End With
                                CType(QA_AcAnLB, Label).Text = PlaceholderAccetableAnswer : QA_AcAnTX.Text = PlaceholderAccetableAnswer
                                ' The answer text box and CurrentQuestionDetails follow the label,
                                ' and acceptable answers are set to Nothing.
                                QA_AnswTX.Text = QA_AnswLB.Text : CurrentQuestionDetails.Answer = QA_AnswTX.Text : CurrentQuestionDetails.AcceptableAnswers = Nothing
                            End If
                            ' Stored for every index, including -1 after VPQA_Revert clears the
                            ' selection.
                            Me.Item_QType = .SelectedIndex
                            Me.CurrentQuestionDetails.Type = .SelectedIndex
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub


    '"General-Functions"
    Protected Friend Sub VPQA_Revert(Optional ByVal nullSelectedIndex As Boolean = True)
        Try
            ' Passing False keeps the current selection while all editor fields are still reset.
            If nullSelectedIndex = True Then Me.SelectedIndex = -1
            ' A reverted question shows as enabled, so the toggle label offers to disable it.
            With CType(VPQA_EnableTog, Label)
                .ForeColor = ActivatedClr : .Text = "Disable Question"
            End With

            QA_CaseCB.CheckState = vbUnchecked
            Item_QType = -1 : QA_QTypCO.SelectedIndex = Item_QType

            Me.imgSrc = Nothing     'ImageSources
            Me.imgSrcType = Nothing     'ImageSources
            Me.imgSrcMod = False     'ImageSources

            ' Follow state is reset both ways: this question follows none and none follows it.
            CType(QaFollowLabel, Label).Text = "Doesn't follow any questions."
            ViewToolTip.SetToolTip(CType(QaFollowLabel, Label), "Always Follows... ""None""" + vbNewLine + "Click to Select")

            QaCancelFollowing.Visible = False
            QaFollowedBy.Text = "Followed by None"
            ViewToolTip.SetToolTip(QaFollowedBy, "Question " & QaFollowedBy.Text)
            QaFollowedByInt = -1

            With QaCancelFollowing : .Enabled = False : .Visible = False : End With

            ' Labels show their placeholders while the matching text boxes are hidden, disabled
            ' and emptied, leaving the editor in display mode.
            With CType(QA_QuesLB, Label)
                .Visible = True : .Enabled = True
                .Text = PlaceholderQuestion
            End With
            With CType(QA_AnswLB, Label)
                .Visible = True : .Enabled = True
                .Text = PlaceholderAnswer
            End With
            With CType(QA_AcAnLB, Label)
                .Visible = True : .Enabled = True
                .Text = PlaceholderAccetableAnswer
            End With

            With QA_QuesTX : .Visible = False : .Enabled = False : .Text = Nothing : End With
            With QA_AnswTX : .Visible = False : .Enabled = False : .Text = Nothing : End With
            With QA_AcAnTX : .Visible = False : .Enabled = False : .Text = Nothing : End With

            '/v Other Variables
            qaQuestion = Nothing : qaAnswer = Nothing : qaAcceptAnswers = Nothing : qaModifiedFollow = False
        Catch ex As Exception
            ' A failed cast above stops the reset partway through.
            Console.WriteLine("VPQA_Revert " + ex.ToString)
        End Try
    End Sub

    Private Sub QA_Edit()
        Dim Child As Object
        ' Errors are swallowed without logging, and one failing child ends the loop, leaving later
        ' children unchanged.
        Try
            ' Children pair by name: a control tagged "ess" takes the text of the sibling with a
            ' "TX" suffix, e.g. "Ques" reads "QuesTX", while controls tagged "opp" are hidden and
            ' disabled.
            For Each Child In VPQA_Edit.Controls
                If TypeOf Child Is Control Then
                    With TryCast(Child, Control)
                        If Child.Tag = "ess" Then
                            .Text = CType(VPQA_Edit.Controls.Item(Child.Name & "TX"), Control).Text
                            .Enabled = True : .Visible = True
                            ' Empty copied text gets the placeholder for its field name; names
                            ' other than these three stay empty.
                            If .Text = "" Then
                                Select Case .Name
                                    Case "Ques"
                                        .Text = Me.PlaceholderQuestion
                                    Case "Answ"
                                        .Text = Me.PlaceholderAnswer
                                    Case "AcAn"
                                        .Text = Me.PlaceholderAccetableAnswer
                                End Select
                            End If
                        ElseIf Child.Tag = "opp" Then
                            .Enabled = False : .Visible = False
                        End If
                    End With
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "(ArrowKeys)"
#End Region

End Class
