' Fills the full-stats view: per-question details for the selected list entry, and the summary
' labels for score, completion date and overall time. The details come from one of two sources.
' One is the overall record, where FSta items are joined to Stat items by their indx attribute.
' The other is the last-attempt record under FSta/last. VPFS_Revert puts the detail labels back to
' placeholders; FS_GetStat and FS_GetStat_Last fill them, lay them out and finish with
' FS_Panel_Highlight, while FS_GetGen fills the summary. The import and export panel properties
' keep at most one of the two panels open. Every method logs exceptions to the console and
' swallows them.
#Region " Imports "
#End Region

Partial Public Class main
    Inherits Form

#Region " FS "
    ''' <summary>
    ''' Correct count, incorrect count and score percentage, read by FS_GetGen and reset to zero
    ''' each time it finds an FSta element.
    ''' </summary>
    Dim tmpFS_Corr As Integer
    Dim tmpFS_Inco As Integer
    ''' <summary>
    ''' Overall time in milliseconds, as read by FS_GetGen; it is a field, so its value carries over
    ''' between calls.
    ''' </summary>
    Dim tmpFS_OTim As Long
    Dim tmpFS_Scor As Double
    ''' <summary>
    ''' Summary labels written by FS_GetGen.
    ''' </summary>
    Dim FS_DateLB As vFC_Controls.transLabel
    Dim FS_ScorLB As vFC_Controls.transLabel
    Dim FS_OTimLB As vFC_Controls.transLabel



    ''' <summary>
    ''' Detail caption and value labels positioned by FS_GetStat; FS_qCasIN shows the
    ''' case-sensitivity flag as text.
    ''' </summary>
    Dim FS_qTimLB As Label
    Dim FS_qCorLB As Label
    Dim FS_qCasLB As Label
    Dim FS_qCasIN As Label

#End Region
    ''' <summary>
    ''' Resets the per-question detail labels to placeholder text, clears their tags and tooltip,
    ''' and greys the value labels; nothing happens while FS_ViewList does not exist.
    ''' </summary>
    Protected Friend Sub VPFS_Revert(Optional ByVal nullSeleIndex As Boolean = True)
        Try
            If Not FS_ViewList Is Nothing Then
                If nullSeleIndex Then
                    ' -1 marks no selection; FS_GetStat_Last passes False so the current index
                    ' survives the reset.
                    FS_SeleIndx = -1
                End If
                FS_QuesLB.Text = "The Question's Text"
                FS_AnswLB.Text = "The Question's Acceptable Answer(s)"
                FS_UAnsLB.Text = "Your Answer to this Question"
                ' Each label is checked separately because any of them may not exist yet when this
                ' runs.
                If FS_qTimLB IsNot Nothing Then
                    With FS_qTimLB
                        .Text = "Elapsed Time:" & ControlChars.CrLf & "Last:"
                    End With
                End If
                If FS_qTimIN IsNot Nothing Then
                    With FS_qTimIN
                        .ForeColor = DeactivatedClr
                        .Tag = Nothing
                        .Text = "n/a"
                    End With
                    ' Clears any "New Best" or "New Worst" tooltip left from the previously shown
                    ' question.
                    ViewToolTip.SetToolTip(FS_qTimIN, Nothing)
                End If
                If FS_qTimLS IsNot Nothing Then
                    With FS_qTimLS
                        .ForeColor = DeactivatedClr
                        .Tag = Nothing
                        .Text = "n/a"
                    End With
                End If
                If FS_qCasIN IsNot Nothing Then
                    With FS_qCasIN
                        .Text = "n/a"
                        .Tag = Nothing
                    End With
                End If
                If FS_qCorIN IsNot Nothing Then
                    With FS_qCorIN
                        .ForeColor = DeactivatedClr
                        .Tag = Nothing
                        .Text = "n/a"
                    End With
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Uses the currently selected index.
    ''' </summary>
    Private Sub FS_GetStat()
        FS_GetStat(FS_SeleIndx)
    End Sub
    ''' <summary>
    ''' Shows the overall-record details for the question whose indx equals index. It reads answer
    ''' and user answer from the FSta item, and best and worst times from the matching Stat item.
    ''' The time of the previous attempt comes from FSta/last.
    ''' </summary>
    Private Sub FS_GetStat(ByVal index As Integer)
        Try
            ' SelectedItems(0) throws when nothing is selected; the Catch below then skips every
            ' later step, FS_Panel_Highlight included.
            FS_QuesLB.Text = FS_ViewList.SelectedItems(0).Text
            FS_qTimLB.Text = "Elapsed Time:" & ControlChars.CrLf & "Last:"
            FS_qTimLS.BringToFront()
            ' Tag codes used throughout: "0" marks correct or a new best, "1" marks incorrect or a
            ' new worst, "-1" marks neither.
            FS_qTimIN.Tag = "-1"
            FS_qTimLS.Tag = "-1"
            ' Only the first FSta item with a matching indx is used, because of the Exit For at
            ' the end of the match; a missing FSta element throws and is caught below.
            For Each xmlEl As XElement In TestSlot.Root.Element("FSta").Elements
                If xmlEl.Name = "item" Then
                    If Convert.ToInt32(xmlEl.Attribute("indx").Value) = index Then
                        If Not IsNothing(xmlEl.Element("answ")) Then
                            FS_AnswLB.Text = xmlEl.Element("answ").Value
                        End If
                        If Not IsNothing(xmlEl.Element("uans")) Then
                            FS_UAnsLB.Text = xmlEl.Element("uans").Value
                        End If
                        ' An empty user answer is shown as unanswered rather than as a blank
                        ' label.
                        If FS_UAnsLB.Text = "" Then
                            FS_UAnsLB.Text = "Question was not Answered"
                        End If
                        If IsNothing(xmlEl.Attribute("otim")) Then
                            FS_qTimIN.Text = "n/a"
                        Else
                            ' otim is in milliseconds: 12345 is shown as "12.345 sec.", with three
                            ' decimals and digit grouping.
                            FS_qTimIN.Text = FormatNumber(Convert.ToInt64(xmlEl.Attribute("otim").Value) / 1000, 3, True, , True) & " sec."
                            ' Despite its name, this is this question's time in the current
                            ' record, compared below against the stored best and worst.
                            Dim BestTime As Long = Convert.ToInt64(xmlEl.Attribute("otim").Value)
                            For Each point As XElement In TestSlot.Root.Element("Stat").Elements
                                If point.Name = "item" Then
                                    If Convert.ToInt32(point.Attribute("indx").Value) = index Then
                                        Dim tmpFSS_best As Long = Convert.ToInt64(point.Element("time").Attribute("best").Value)
                                        Dim tmpFSS_wors As Long = Convert.ToInt64(point.Element("time").Attribute("wors").Value)
                                        ' A missing case attribute makes .Value throw on Nothing;
                                        ' the item is logged and the label falls back to "False".
                                        Try
                                            FS_qCasIN.Text = xmlEl.Attribute("case").Value.ToString
                                        Catch exp As Exception
                                            Console.WriteLine(exp.ToString)
                                            Console.WriteLine(xmlEl.ToString)
                                            FS_qCasIN.Text = "False"
                                        End Try

                                        ' Defaults to "n/a" so the label stays that way when no
                                        ' last-attempt entry matches.
                                        FS_qTimLS.Text = "n/a"

                                        If Not TestSlot.Root.Element("FSta").Element("last") Is Nothing Then
                                            ' The last-attempt time is converted to Int32, unlike
                                            ' the Int64 used for the current time.
                                            For Each thiLastElement As XElement In TestSlot.Root.Element("FSta").Element("last").Elements
                                                If Convert.ToInt32(thiLastElement.Attribute("indx").Value) = index Then
                                                    Dim tmpLASTTIME As Integer = Convert.ToInt32(thiLastElement.Attribute("otim").Value.ToString)
                                                    FS_qTimLS.Text = FormatNumber(tmpLASTTIME / 1000, 3, True, , True) & " sec."
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        If FS_qTimLS.Text Is Nothing Then
                                            FS_qTimLS.Text = "n/a"
                                        End If
                                        ' Best/worst marking applies only when column 4 of the
                                        ' selected row reads "true", in any letter case.
                                        If FS_ViewList.SelectedItems(0).SubItems(4).Text.ToLower() = "true" Then
                                            With FS_qTimIN
                                                ' With no earlier attempt to compare against, the
                                                ' time counts as a new best.
                                                If FS_qTimLS.Text = "n/a" Then
                                                    .Tag = "0"
                                                    ViewToolTip.SetToolTip(FS_qTimIN, "New Best")
                                                Else
                                                    ' Cases are tested in order. With best 4000 and
                                                    ' worst 9000, a time of 3500 gives "0", 9500 gives
                                                    ' "1" and 6000 gives "-1". If best equals worst, say
                                                    ' both 5000, then 5000 matches the first case and is
                                                    ' marked best.
                                                    Select Case BestTime
                                                        Case Is <= tmpFSS_best
                                                            .Tag = "0"
                                                            ViewToolTip.SetToolTip(FS_qTimIN, "New Best")
                                                        Case Is >= tmpFSS_wors
                                                            .Tag = "1"
                                                            ViewToolTip.SetToolTip(FS_qTimIN, "New Worst")
                                                        Case Else
                                                            .Tag = "-1"
                                                            ViewToolTip.SetToolTip(FS_qTimIN, Nothing)
                                                    End Select
                                                End If
                                            End With
                                        Else
                                            FS_qTimIN.Tag = "-1"
                                            ViewToolTip.SetToolTip(FS_qTimIN, Nothing)
                                        End If

                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        ' Stacks the correctness row 7 pixels below the time label, 287 pixels in
                        ' from the right edge of VPFS_Edit; its value column is aligned with
                        ' FS_qTimIN.
                        With FS_qCorLB
                            .Location = New Point(VPFS_Edit.Width - 287, FS_qTimLB.Height + FS_qTimLB.Location.Y + 7)
                        End With
                        With FS_qCorIN
                            .Location = New Point(FS_qTimIN.Location.X, FS_qCorLB.Location.Y)
                            .Text = xmlEl.Attribute("corr").Value
                            ' Values other than true or false leave the tag unchanged.
                            Select Case .Text.ToLower
                                Case "true"
                                    .Tag = "0"
                                Case "false"
                                    .Tag = "1"
                            End Select
                        End With

                        ' The case-sensitivity row is stacked 7 pixels below the correctness row
                        ' in the same way.
                        With FS_qCasLB
                            .Location = New Point(VPFS_Edit.Width - 287, FS_qCorLB.Height + FS_qCorLB.Location.Y + 7)
                        End With
                        With FS_qCasIN
                            .Location = New Point(FS_qTimIN.Location.X, FS_qCasLB.Location.Y)
                        End With

                        Exit For
                    End If
                End If
            Next
            ' Runs after all tags are set, and also when no item matched index.
            FS_Panel_Highlight()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Uses the currently selected index.
    ''' </summary>
    Private Sub FS_GetStat_Last()
        FS_GetStat_Last(FS_SeleIndx)
    End Sub

    ''' <summary>
    ''' Shows the same details taken from the last-attempt record under FSta/last. Case sensitivity
    ''' comes from isCaseSen instead of an attribute.
    ''' </summary>
    Private Sub FS_GetStat_Last(ByVal index As Integer)
        Try
            FS_QuesLB.Text = FS_ViewList.SelectedItems(0).Text
            FS_qTimLB.Text = "Elapsed Time:" & ControlChars.CrLf & "Last:"
            FS_qTimLS.BringToFront()
            FS_qTimIN.Tag = "-1"
            FS_qTimLS.Tag = "-1"

            ' The question text is stored through FS_Question before VPFS_Revert overwrites
            ' FS_QuesLB with placeholder text; it is put back from FS_Question once a matching
            ' entry is found.
            If Not FS_QuesLB.Text Is Nothing Or FS_QuesLB.Text <> "Question's Text" Then
                FS_Question(False) = FS_QuesLB.Text
            Else
                FS_Question(True) = TsGetQuestion(index)
            End If

            ' False keeps FS_SeleIndx so the selection remains valid after the labels are cleared.
            VPFS_Revert(False)

            ' Entries are read only when FSta/last has both attributes and child elements;
            ' otherwise the labels keep their reverted placeholders.
            If isAvailable_Last() Then
                For Each xmlEl As XElement In TestSlot.Root.Element("FSta").Element("last").Elements
                    If xmlEl.Name = "item" Then
                        If Convert.ToInt32(xmlEl.Attribute("indx").Value) = index Then
                            FS_QuesLB.Text = FS_Question(True)
                            If Not IsNothing(xmlEl.Element("answ")) Then
                                FS_AnswLB.Text = xmlEl.Element("answ").Value
                            End If
                            If Not IsNothing(xmlEl.Element("uans")) Then
                                FS_UAnsLB.Text = xmlEl.Element("uans").Value
                            End If
                            If FS_UAnsLB.Text = "" Then
                                FS_UAnsLB.Text = "Question was not Answered"
                            End If
                            If IsNothing(xmlEl.Attribute("otim")) Then
                                FS_qTimIN.Text = "n/a"
                            Else
                                FS_qTimIN.Text = FormatNumber(Convert.ToInt64(xmlEl.Attribute("otim").Value) / 1000, 3, True, , True) & " sec."

                                Dim BestTime As Long = Convert.ToInt64(xmlEl.Attribute("otim").Value)
                                For Each point As XElement In TestSlot.Root.Element("Stat").Elements
                                    If point.Name = "item" Then
                                        If Convert.ToInt32(point.Attribute("indx").Value) = index Then
                                            With FS_qTimIN
                                               ' A line break is appended to the time text when a
                                               ' Stat item matches this index.
                                               .Text &= ControlChars.NewLine
                                            End With
                                            Dim tmpFSS_best As Long = Convert.ToInt64(point.Element("time").Attribute("best").Value)
                                            Dim tmpFSS_wors As Long = Convert.ToInt64(point.Element("time").Attribute("wors").Value)
                                            FS_qCasIN.Text = isCaseSen(index).ToString
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            ' The previous-time column is "n/a" because the entry shown is itself
                            ' the last attempt.
                            FS_qTimLS.Text = "n/a"

                            With FS_qCorIN
                                .Location = New Point(CInt(FS_qTimLB.Location.X + FS_qTimLB.Width + 12.5), FS_qCorLB.Location.Y)
                                .Text = xmlEl.Attribute("corr").Value
                                Select Case .Text.ToLower
                                    Case "true"
                                        .Tag = "0"
                                    Case "false"
                                        .Tag = "1"
                                End Select
                            End With

                            Exit For
                        End If
                    End If
                Next
            End If

            ' These positions are applied after the loop whether or not an entry matched, so the
            ' layout is set in every case.
            With FS_qCorLB
                .Location = New Point(VPFS_Edit.Width - 287, FS_qTimLB.Height + FS_qTimLB.Location.Y + 7)
            End With
            With FS_qCorIN
                .Location = New Point(FS_qTimIN.Location.X, FS_qCorLB.Location.Y)
            End With

            FS_Panel_Highlight()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Uses the current last-mode flag.
    ''' </summary>
    Private Sub FS_GetGen()
        FS_GetGen(FsLast)
    End Sub
    ''' <summary>
    ''' Fills the summary labels. When Last is True it uses the FSta/last element; otherwise it uses
    ''' the attributes on FSta itself. Each missing attribute leaves its value at zero or at its
    ''' previous text.
    ''' </summary>
    Private Sub FS_GetGen(ByVal Last As Boolean)
        Try
            Dim tmpFS_Tota As Integer
            Dim tmpFSCI_Tota As Integer

            ' Enables the last-attempt button when a last record is available; the return value is
            ' not needed here.
            isAvailable_Last(True)

            If Not IsTestSlotNull("FSta") Then
                Dim tmpFSS_Stat As XElement = TestSlot.Root.Element("FSta")

                tmpFS_Scor = 0
                tmpFS_Corr = 0
                tmpFS_Inco = 0

                If Last Then
                    If Not FsLast Then
                        ' Switches into last mode and swaps the button image, but only when the
                        ' flag is not already set.
                        _fsLast = True
                        FS_tLasLB.Image = My.Resources.pres_fs_last
                    End If
                    If Not tmpFSS_Stat.Element("last") Is Nothing Then
                        With tmpFSS_Stat.Element("last")
                            ' A last element lacking attributes or children leaves all three
                            ' labels as they were.
                            If .HasAttributes And .HasElements Then
                                If Not .Attribute("scor") Is Nothing Then
                                    tmpFS_Scor = Convert.ToDouble(.Attribute("scor").Value)
                                End If
                                If Not .Attribute("corr") Is Nothing Then
                                    tmpFS_Corr = Convert.ToInt32(.Attribute("corr").Value)
                                End If
                                If Not .Attribute("inco") Is Nothing Then
                                    tmpFS_Inco = Convert.ToInt32(.Attribute("inco").Value)
                                End If
                                If Not .Attribute("date") Is Nothing Then
                                    FS_DateLB.Text = "Completed on " & .Attribute("date").Value.ToString
                                End If
                                If Not .Attribute("otim") Is Nothing Then
                                    tmpFS_OTim = Convert.ToInt64(.Attribute("otim").Value)
                                End If
                                tmpFSCI_Tota = tmpFS_Corr + tmpFS_Inco

                                ' With otim 90000 and 8 correct plus 2 incorrect, this reads "90.0
                                ' sec. (9.0 sec. per Question)". The division is floating-point,
                                ' so a zero total does not raise an exception.
                                FS_OTimLB.Text = "Overall Time: " & FormatNumber(tmpFS_OTim / 1000, 1, True, , True) & " sec. (" & FormatNumber((tmpFS_OTim / 1000) / tmpFSCI_Tota, 1, True, , True) & " sec. per Question)"

                                ' A perfect score drops the decimals, giving "Score: 100% (10 /
                                ' 10)"; any other score keeps one decimal, for example "Score:
                                ' 87.5% (7 / 8)".
                                If tmpFS_Scor = 100.0 Then
                                    FS_ScorLB.Text = "Score: " & FormatNumber(tmpFS_Scor, 0, True) & "% (" & tmpFS_Corr.ToString() & " / " & tmpFSCI_Tota.ToString() & ")"
                                Else
                                    FS_ScorLB.Text = "Score: " & FormatNumber(tmpFS_Scor, 1, True) & "% (" & tmpFS_Corr.ToString() & " / " & tmpFSCI_Tota.ToString() & ")"
                                End If
                            End If
                        End With
                    Else
                        ' With no last record at all, every summary label shows "n/a".
                        FS_DateLB.Text = "Completion Date: n/a"
                        FS_OTimLB.Text = "Overall Time: n/a"
                        FS_ScorLB.Text = "Score: n/a"
                    End If
                Else
                    ' Outside last mode, the summary is read from the FSta element's own
                    ' attributes, with the same formatting as above.
                    If Not tmpFSS_Stat.Attribute("scor") Is Nothing Then
                        tmpFS_Scor = Convert.ToDouble(tmpFSS_Stat.Attribute("scor").Value)
                    End If
                    If Not tmpFSS_Stat.Attribute("corr") Is Nothing Then
                        tmpFS_Corr = Convert.ToInt32(tmpFSS_Stat.Attribute("corr").Value)
                    End If
                    If Not tmpFSS_Stat.Attribute("inco") Is Nothing Then
                        tmpFS_Inco = Convert.ToInt32(tmpFSS_Stat.Attribute("inco").Value)
                    End If
                    If Not tmpFSS_Stat.Attribute("date") Is Nothing Then
                        FS_DateLB.Text = "Completed on " & tmpFSS_Stat.Attribute("date").Value.ToString
                    End If
                    If Not tmpFSS_Stat.Attribute("otim") Is Nothing Then
                        tmpFS_OTim = Convert.ToInt64(tmpFSS_Stat.Attribute("otim").Value)
                    End If
                    tmpFS_Tota = tmpFS_Corr + tmpFS_Inco

                    FS_OTimLB.Text = "Overall Time: " & FormatNumber(tmpFS_OTim / 1000, 1, True, , True) & " sec. (" & FormatNumber((tmpFS_OTim / 1000) / tmpFS_Tota, 1, True, , True) & " sec. per Question)"

                    If tmpFS_Scor = 100.0 Then
                        FS_ScorLB.Text = "Score: " & FormatNumber(tmpFS_Scor, 0, True) & "% (" & tmpFS_Corr.ToString() & " / " & tmpFS_Tota.ToString() & ")"
                    Else
                        FS_ScorLB.Text = "Score: " & FormatNumber(tmpFS_Scor, 1, True) & "% (" & tmpFS_Corr.ToString() & " / " & tmpFS_Tota.ToString() & ")"
                    End If
                End If

                ' Called once the summary labels are filled, passing the list view.
                OptionStates(FS_ViewList)

                tmpFSS_Stat = Nothing
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    Private Function isAvailable_Last() As Boolean
        Return isAvailable_Last(False)
    End Function
    ''' <summary>
    ''' Returns True only when FSta exists and its last child has at least one attribute and one
    ''' child element. When performAction is True, it also enables FS_tLasLB. It never disables that
    ''' button, and it returns False after logging any exception.
    ''' </summary>
    Private Function isAvailable_Last(ByVal performAction As Boolean) As Boolean
        Try
            If Not IsTestSlotNull("FSta") Then
                If Not TestSlot.Root.Element("FSta").Element("last") Is Nothing Then
                    With TestSlot.Root.Element("FSta").Element("last")
                        If .HasAttributes And .HasElements Then
                            If performAction AndAlso Not FS_tLasLB Is Nothing Then
                                FS_tLasLB.Enabled = True
                            End If
                            Return True
                        End If
                    End With
                End If
            End If
            Return False
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            Return False
        End Try
    End Function

    Dim IE_ExPanel As Panel
    Dim IE_ImPanel As Panel

    Dim IE_NameTX As TextBox

    Dim IE_ExQP As Boolean
    ''' <summary>
    ''' Opens or closes the export panel. Turning it on first closes the import panel, so at most
    ''' one panel is shown; turning it off resets the export fields, even if it was already off.
    ''' </summary>
    Protected Friend Property IE_Export_QuestionPack As Boolean
        Get
            Return IE_ExQP
        End Get
        Set(ByVal value As Boolean)
            Try
                IE_ExQP = value
                If Not IE_ExQP Then
                    IE_QPReset()
                    IE_ExPanel.Hide()
                ElseIf IE_ExQP Then
                    ' This runs the import setter's False branch, which resets and hides the
                    ' import panel without touching export again, so the two setters do not
                    ' recurse.
                    IE_Import_QuestionPack(Nothing) = False
                    IE_ExPanel.Show()
                    IE_NameTX.Focus()
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
            End Try
        End Set
    End Property
    Dim IE_ImQP As Boolean
    ''' <summary>
    ''' Opens or closes the import panel. Location is used only when turning the panel on; the
    ''' getter ignores it.
    ''' </summary>
    Protected Friend Property IE_Import_QuestionPack(Optional ByVal Location As String = Nothing) As Boolean
        Get
            Return IE_ImQP
        End Get
        Set(ByVal value As Boolean)
            Try
                IE_ImQP = value
                If Not IE_ImQP Then
                    IE_IQPReset()
                    IE_ImPanel.Hide()
                ElseIf IE_ImQP Then
                    ' Mirrors the export setter: the export panel is reset and hidden before
                    ' import is shown.
                    IE_Export_QuestionPack = False
                    IE_ImPanel.Show()
                    ' Location is Nothing when the caller omits it, and it is passed on to the
                    ' preview unchanged.
                    IE_ImPreview(Location)
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
            End Try
        End Set
    End Property

End Class
