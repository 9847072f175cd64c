' Shared mouse, paint, resize and column-click handlers for the main form decide what to do from
' which panel is enabled (for some, also visible) and which control raised the event. Mouse-leave
' and left-button mouse-up put label buttons back to their normal or toggled image, looking up
' resource names built from the label's Tag or Name. A resize of ViewPanel lays every work panel
' out in the client area to its right. A column click cycles a list's sort order and stores it in
' the registry. Panels are tested in a fixed ElseIf order, so only the first matching panel is
' handled.
Imports Microsoft.Win32

Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region "1.0 - Events"
    ''' <summary>
    ''' Restores the resting look of a label button once the pointer leaves it. The ElseIf chain
    ''' checks QA, then FS, then IE, then TS, so when two panels are enabled only the earlier one is
    ''' served; STPanel is not checked here, unlike in Control_MouseUp.
    ''' </summary>
    Private Sub Control_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Confere se o PictureBox esta habilitado (o mesmo funciona em qualquer painel que esteja ativo)
        If sender Is ViewPanel Then Exit Sub
        '- Tratamento de elementos NÃO LABEL
        If QAPanel.Enabled And QAPanel.Visible Then
            '- Tratamento do ViewList de Edição de Questões nas Provas
            If VPQA_Edit.Visible Then
                ' The resource name comes from the label's Tag, so if the Tag were "save" the
                ' lookup would be "qa_save_normal"; a Tag with no matching resource yields Nothing
                ' and clears the image.
                If (sender Is QA_Save) Or (sender Is QA_Cancel) Then
                    DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("qa_" & sender.tag & "_normal")
                ElseIf (sender Is QA_QTyp_IMG) Or (sender Is QaCancelFollowing) Then
                    ' These two labels build their resource name from Name instead of Tag.
                    DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("qa_" & sender.Name & "_normal")
                ElseIf sender Is QaFollowLabel Then
                    ' Colours are only reset when follow highlighting is off and the current
                    ' question really has a preceding question, -1 meaning none.
                    If Not QaHighlightFollow Then
                        If CurrentQuestionDetails.Follows <> -1 Then
                            QaSetColors()
                        End If
                    End If
                ElseIf sender Is QaFollowedBy Then
                    ' Same rule for the following question: FollowedBy of -1 means there is no
                    ' link, so nothing is recoloured.
                    If Not QaHighlightFollow Then
                        If CurrentQuestionDetails.FollowedBy <> -1 Then
                            QaSetColors()
                        End If
                    End If
                End If
                ' On every leave inside the edit view, each child control tagged "ess" goes back
                ' to DimGray, whichever control raised the event.
                For Each controle As Object In VPQA_Edit.Controls
                    If controle.Tag = "ess" Then
                        controle.ForeColor = Color.DimGray
                    End If
                Next
            End If
        ElseIf FSPanel.Enabled Then
            If sender Is FS_tGenLB Then
                ' FS_tGenLB acts as a toggle: while FsGeneral is set it keeps its pressed image
                ' after the pointer leaves, otherwise the normal one.
                If FsGeneral Then
                    sender.Image = My.Resources.pres_fs_gene
                Else
                    sender.Image = My.Resources.norm_fs_gene
                End If
            ElseIf sender Is FS_tLasLB Then
                ' Same toggle rule for FS_tLasLB, driven by _fsLast.
                If _fsLast Then
                    FS_tLasLB.Image = My.Resources.pres_fs_last
                Else
                    FS_tLasLB.Image = My.Resources.norm_fs_last
                End If
            End If
        ElseIf IEPanel.Enabled Then
            ' The import/export buttons use BackgroundImage, not Image, with the resource name
            ' being the Tag plus "_norm".
            If (sender Is IE_ImpoBT) Or (sender Is IE_IQP1BT) Or (sender Is IE_ImQPBT) Or (sender Is IE_ExpoBT) Or (sender Is IE_ExQPBT) Or (sender Is IE_QPCaBT) Or (sender Is IE_QPImBT) Or (sender Is IE_QPReBT) Or (sender Is IE_QPExBT) Then
                DirectCast(sender, Label).BackgroundImage = My.Resources.ResourceManager.GetObject(sender.Tag & "_norm")
            End If
        ElseIf ((TSPanel.Enabled) And (TSPanel.Visible)) Then
            ' Array.IndexOf compares the sender with each label by reference; a label named
            ' TS_ExitLB would load the resource "TS_ExitLBNormal".
            If Array.IndexOf({TS_ExitLB, TS_RestLB, TS_FullLB, TS_ImagLB, TS_TextLB, TestFontPlus, TestFontMinus}, sender) <> -1 Then
                DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject(sender.Name & "Normal")
            ElseIf (sender Is TS_TrueBT) Or (sender Is TS_FalsBT) Then
                DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("ts_" & DirectCast(sender, Label).Tag & "_normal")
            ElseIf sender Is TS_AnswBT Then
                ' The answer button shows the "begin" image until the test has started and the
                ' "answer" image afterwards.
                Select Case TS_Started
                    Case False
                        DirectCast(sender, Label).Image = My.Resources.ts_begi_normal
                    Case True
                        DirectCast(sender, Label).Image = My.Resources.ts_answ_normal
                End Select
            End If
        End If
    End Sub

    Private Sub Control_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Confere se o PictureBox esta habilitado (o mesmo funciona em qualquer painel que esteja ativo)
        If sender Is ViewPanel Then Exit Sub
    End Sub

    ''' <summary>
    ''' Restores the resting image when a button is released, undoing any pressed look. Only the
    ''' left button runs the full mapping; the right button only touches the IE buttons. Any
    ''' exception is written to the console and swallowed so a missing resource cannot break the UI.
    ''' </summary>
    Private Sub Control_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Confere se o PictureBox esta habilitado (o mesmo funciona em qualquer painel que esteja ativo)
                If TypeOf sender Is ViewPanel Then Exit Sub
                If (QAPanel.Enabled And QAPanel.Visible) Then
                    If (sender Is QA_Save) Or (sender Is QA_Cancel) Then
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("qa_" & sender.tag & "_normal")
                    ElseIf (sender Is QA_QTyp_IMG) Or (sender Is QaCancelFollowing) Then
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("qa_" & sender.Name & "_normal")
                    End If
                ElseIf STPanel.Enabled Then
                    If sender Is ST_tGenLB Then
                        ' The status panel's toggle label follows ST_Gene, reusing the same
                        ' pressed and normal images as FS_tGenLB.
                        If ST_Gene Then
                            ST_tGenLB.Image = My.Resources.pres_fs_gene
                        Else
                            ST_tGenLB.Image = My.Resources.norm_fs_gene
                        End If
                    End If
                ElseIf FSPanel.Enabled Then
                    If sender Is FS_tGenLB Then
                        If FsGeneral Then
                            sender.Image = My.Resources.pres_fs_gene
                        Else
                            sender.Image = My.Resources.norm_fs_gene
                        End If
                    ElseIf sender Is FS_tLasLB Then
                        ' Inverse test of Control_MouseLeave but the same outcome: pressed image
                        ' while _fsLast is set.
                        If Not _fsLast Then
                            FS_tLasLB.Image = My.Resources.norm_fs_last
                        Else
                            FS_tLasLB.Image = My.Resources.pres_fs_last
                        End If
                    End If
                ElseIf IEPanel.Enabled Then
                    If (sender Is IE_ImpoBT) Or (sender Is IE_IQP1BT) Or (sender Is IE_ImQPBT) Or (sender Is IE_ExpoBT) Or (sender Is IE_ExQPBT) Or (sender Is IE_QPCaBT) Or (sender Is IE_QPImBT) Or (sender Is IE_QPReBT) Or (sender Is IE_QPExBT) Then
                        DirectCast(sender, Label).BackgroundImage = My.Resources.ResourceManager.GetObject(sender.Tag & "_norm")
                    End If
                ElseIf ((TSPanel.Enabled) And (TSPanel.Visible)) Then
                    If Array.IndexOf({TS_ExitLB, TS_RestLB, TS_FullLB, TS_ImagLB, TS_TextLB, TestFontPlus, TestFontMinus}, sender) <> -1 Then
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject(sender.Name & "Normal")
                    ElseIf (sender Is TS_TrueBT) Or (sender Is TS_FalsBT) Then
                        DirectCast(sender, Label).Image = My.Resources.ResourceManager.GetObject("ts_" & DirectCast(sender, Label).Tag & "_normal")
                    ElseIf sender Is TS_AnswBT Then
                        Select Case TS_Started
                            Case False
                                DirectCast(sender, Label).Image = My.Resources.ts_begi_normal
                            Case True
                                DirectCast(sender, Label).Image = My.Resources.ts_answ_normal
                        End Select
                    End If
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                If (QAPanel.Enabled = True) Then
                Else
                    ' With the QA panel disabled, a right-button release on an IE button still
                    ' resets its background image, using the same Tag-based name as the
                    ' left-button path.
                    If ((IEPanel.Enabled = True) AndAlso ((sender Is IE_ImpoBT) Or (sender Is IE_IQP1BT) Or (sender Is IE_ImQPBT) Or (sender Is IE_ExpoBT) Or (sender Is IE_ExQPBT) Or (sender Is IE_QPCaBT) Or (sender Is IE_QPImBT) Or (sender Is IE_QPReBT) Or (sender Is IE_QPExBT))) Then
                        DirectCast(sender, Label).BackgroundImage = My.Resources.ResourceManager.GetObject(sender.Tag & "_norm")
                    End If
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Cycles the sort order of the clicked column and saves it. Each header's Tag stores its
    ''' state: -1 unsorted, 1 sorted ascending, 0 sorted descending. Example: a first click on a
    ''' ViewListColumnHeader whose default is Descending gives Tag -1, so it sorts Descending and
    ''' sets Tag 0; a second click sorts Ascending and sets Tag 1; a third goes back to Descending.
    ''' </summary>
    Public Sub Control_ListViewColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        Dim selIndex As Integer
        Dim selSortOrder As Integer
        Dim sTemp As String
        If ((TypeOf (sender) Is ListView) OrElse (TypeOf (sender) Is ViewList)) Then
            Dim lv_Temp As ListView = sender
            For Each cabe As ColumnHeader In lv_Temp.Columns
                ' Headers that have never been clicked get -1, so the Select Case below treats
                ' them as unsorted.
                If cabe.Tag Is Nothing Then cabe.Tag = -1
                If cabe.Index = e.Column Then
                    Select Case CInt(cabe.Tag)
                        Case 0
                            cabe.Tag = 1
                            lv_Temp.Sorting = SortOrder.Ascending
                        Case 1
                            cabe.Tag = 0
                            lv_Temp.Sorting = SortOrder.Descending
                        Case Else
                            ' A plain ColumnHeader has no default, so the list keeps whatever
                            ' Sorting it already had.
                            If TypeOf (cabe) Is ViewListColumnHeader Then
                                lv_Temp.Sorting = DirectCast(cabe, ViewListColumnHeader).DefaultSortOrder
                            End If
                            If lv_Temp.Sorting = SortOrder.Ascending Then
                                cabe.Tag = 1
                            Else
                                cabe.Tag = 0
                            End If
                    End Select
                Else
                    ' Every other column is reset to -1, so going back to a column later starts
                    ' from its default order again.
                    cabe.Tag = -1
                End If
            Next cabe
            ' A new comparer is set on each click so that Sort uses the clicked column and the
            ' direction just chosen.
            lv_Temp.ListViewItemSorter = New ListViewItemComparer(e.Column, lv_Temp.Sorting)
            lv_Temp.Sort()
            lv_Temp.SetSortIcon(e.Column, lv_Temp.Sorting)
            sTemp = Nothing
            selSortOrder = SortOrder.Ascending
            selIndex = 0
            ' Only the list named "pm_vl" gets a key prefix; for any other list sTemp stays
            ' Nothing and the values are saved under the bare names "SortIndex" and "SortOrder",
            ' which all such lists then share.
            Select Case DirectCast(sender, ListView).Name.ToLower
                Case "pm_vl"         ' - Index of ViewFringeCalculation
                    sTemp = "PM_VL_"
            End Select
            selIndex = e.Column
            selSortOrder = lv_Temp.Sorting
            ' The column index and the SortOrder enum value are stored as DWORDs under the form's
            ' registry key, overwriting the previous values.
            Registry.SetValue(vFcRegistryConfig, sTemp + "SortIndex", selIndex, RegistryValueKind.DWord)
            Registry.SetValue(vFcRegistryConfig, sTemp + "SortOrder", selSortOrder, RegistryValueKind.DWord)
            lv_Temp = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Paints only while the QA and ST panels are disabled and the TS panel is enabled; the only
    ''' drawing is a one-pixel frame around TS_QuesLB.
    ''' </summary>
    Private Sub Control_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        If QAPanel.Enabled Then Exit Sub
        If STPanel.Enabled Then Exit Sub
        If TSPanel.Enabled Then
            If Not (sender Is TS_QuesLB) Then
            Else
                Dim palX As Integer = sender.ClientSize.Width
                Dim palY As Integer = sender.ClientSize.Height
                Dim g As Graphics = e.Graphics
                ' The four edges stop one pixel short of each corner, so the corner pixels stay
                ' unpainted and the frame looks rounded. For a label 100 wide the top line runs
                ' from x 1 to 98 and the right edge is drawn at x 99.
                g.DrawLine(shadowPen, New Point(1, 0), New Point(palX - 2, 0))
                g.DrawLine(shadowPen, New Point(0, 1), New Point(0, palY - 2))
                ' Lateral Inferior e Direita
                g.DrawLine(shadowPen, New Point(1, palY - 1), New Point(palX - 2, palY - 1))
                g.DrawLine(shadowPen, New Point(palX - 1, 1), New Point(palX - 1, palY - 2))
                g = Nothing
            End If
            If Not (sender Is TS_AnswBT) Then
            Else
            End If
        End If
    End Sub

    Private Sub Control_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        If QAPanel.Enabled Then
            If sender Is QASearchMenu Then
            End If
        End If
    End Sub

    Private Sub Control_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' No layout work is done while minimized, so panels keep the sizes they had before the
            ' window was minimized.
            If Me.WindowState <> FormWindowState.Minimized Then
                ' Each work panel fills the area to the right of ViewPanel. Example: a client area
                ' of 800 by 600 with ViewPanel 200 wide places each panel at (200, 0) with a size
                ' of 600 by 600. A Nothing check guards every panel.
                If sender Is ViewPanel Then
                    If Not QAPanel Is Nothing Then
                        With QAPanel
                            .Location = New Point(ViewPanel.Width, 0)
                            .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                        End With
                    End If
                    If Not STPanel Is Nothing Then
                        With STPanel
                            .Location = New Point(ViewPanel.Width, 0)
                            .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                        End With
                    End If
                    If Not FSPanel Is Nothing Then
                        With FSPanel
                            .Location = New Point(ViewPanel.Width, 0)
                            .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                        End With
                    End If
                    If Not IEPanel Is Nothing Then
                        With IEPanel
                            .Location = New Point(ViewPanel.Width, 0)
                            .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                        End With
                    End If
                    If Not TSPanel Is Nothing Then
                        With TSPanel
                            .Location = New Point(ViewPanel.Width, 0)
                            .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                        End With
                    End If
                ElseIf sender Is VPQA_Edit Then
                    sender.Refresh()

                ElseIf sender Is TS_QuesPA Then
                    ' A maximum height of 0 leaves the height unlimited, so the question label
                    ' wraps at the panel width less one pixel and grows downward; the minimum size
                    ' makes it fill the panel when the text is short.
                    TS_QuesLB.MaximumSize = New Size(TS_QuesPA.ClientSize.Width - 1, 0)
                    TS_QuesLB.MinimumSize = New Size(TS_QuesPA.ClientSize.Width - 1, TS_QuesPA.ClientSize.Height)
                    Console.WriteLine(TS_QuesPA.VerticalScroll.Visible & " - Resized")

                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Draws short vertical separator lines at fixed x positions on the QA panel, so they do not
    ''' move when the panel is resized.
    ''' </summary>
    Private Sub QA_Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            e.Graphics.DrawLine(LinePen, New Point(102, 7), New Point(102, 20))
            e.Graphics.DrawLine(LinePen, New Point(152, 9), New Point(152, 19))
            e.Graphics.DrawLine(LinePen, New Point(202, 9), New Point(202, 19))
            e.Graphics.DrawLine(LinePen, New Point(252, 9), New Point(252, 19))
            e.Graphics.DrawLine(LinePen, New Point(312, 9), New Point(312, 19))
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

#Region "10.0 - Questões"

    Private WithEvents QAPanel As Panel
    Private WithEvents VPQA_Edit As ViewListPanel

    Private QA_Save As Label
    Private QA_Cancel As Label
    Private QA_QTyp_IMG As Label

    Private QaCancelFollowing As Label

#End Region

#Region "10.0 - Fings: Selecao"
    Private WithEvents FSPanel As Panel
    ''' <summary>
    ''' Toggle state of FS_tLasLB: while set, both mouse handlers keep showing its pressed image.
    ''' </summary>
    Private _fsLast As Boolean
    Private FS_tGenLB As Label
    Private FS_tLasLB As Label
    ''' <summary>
    ''' Pen used by Control_Paint for the frame around TS_QuesLB.
    ''' </summary>
    Private shadowPen As Pen
    ''' <summary>
    ''' Follows and FollowedBy are read by Control_MouseLeave, where -1 means the question has no
    ''' link in that direction.
    ''' </summary>
    Private CurrentQuestionDetails As QuestionDetails
#End Region

#Region "10.0 - Status"
    Private WithEvents STPanel As Panel
    ''' <summary>
    ''' Toggle label of the status panel, whose image Control_MouseUp sets from ST_Gene.
    ''' </summary>
    Private ST_tGenLB As Label
#End Region

#Region "14.0 - Emissão: Icones"
    Private WithEvents IEPanel As Panel

#End Region

#Region "10.0.10.0 - Teste de Questionario"
    Private WithEvents TSPanel As Panel
    ''' <summary>
    ''' Container of TS_QuesLB; its resize sets the label's size limits in Control_Resize.
    ''' </summary>
    Protected Friend TS_QuesPA As ScrollPanel
#End Region

End Class
