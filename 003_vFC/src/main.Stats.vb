Partial Public Class main
    Inherits System.Windows.Forms.Form

    Protected Friend AuxPanel_Back As Color
    Private ST_HLit As Boolean
    Private ST_tGene As Boolean
    Private ST_ProfLB
    Private ST_DateLB As Label
    Private FS_HLitLB, FS_ProfLB, FS_EditLB, FS_StatLB
    Private _fsGeneral As Boolean

    ''' <summary>
    ''' The Full-stats view. The first call builds it beside the view column with its list; later
    ''' calls show it again. Each call loads the last quiz's results.
    ''' </summary>
    Protected Friend Sub Load_FSPanel()
        If FSPanel.Controls.Count > 0 Then
            With FSPanel : .Enabled = True : .Visible = True : .Refresh() : End With
        Else
            With FSPanel
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .BackColor = Panel_BackColor
                .BorderStyle = BorderStyle.None
                .Name = "FSPanel"
                .Location = New Point(ViewPanel.Width, 0)
                .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                AddHandler .Paint, AddressOf FS_Panel_Paint
            End With
            Me.Controls.Add(FSPanel)
            Load_FS_ViewList()
        End If
        FS_LoadSlot()
    End Sub

    ''' <summary>
    ''' True shows the general details of the last quiz (no row selected); False the selected
    ''' question's, selecting the first row when none is.
    ''' </summary>
    Protected Friend Property FsGeneral As Boolean
        Get
            Return _fsGeneral
        End Get
        Set(ByVal value As Boolean)
            _fsGeneral = value
            Try
                If value Then
                    FS_tGenLB.Image = My.Resources.pres_fs_gene
                    FS_ViewList.SelectedItems.Clear()
                    FS_GetGen()
                Else
                    FS_tGenLB.Image = My.Resources.norm_fs_gene
                    If FS_ViewList.Items.Count > 0 AndAlso FS_ViewList.SelectedItems.Count = 0 Then FS_ViewList.Items.Item(0).Selected = True
                End If
                OptionStates(FS_ViewList) : VPFS_Edit.Refresh()
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' True shows the run before the last one (FSta's "last"), False the last run.
    ''' </summary>
    Protected Friend Property FsLast As Boolean
        Get
            Return _fsLast
        End Get
        Set(ByVal value As Boolean)
            _fsLast = value
            Try
                FS_tLasLB.Image = If(value, My.Resources.pres_fs_last, My.Resources.norm_fs_last)
                If FsGeneral Then
                    FS_GetGen(value)
                ElseIf value Then
                    FS_GetStat_Last()
                Else
                    FS_GetStat()
                End If
                VPFS_Edit.Refresh()
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Highlighting of the best and worst times in the Full-stats list, shown on FS_HLitLB.
    ''' </summary>
    Protected Friend Property FsHighlight As Boolean
        Get
            Return _fsHighlight
        End Get
        Set(ByVal value As Boolean)
            _fsHighlight = value
            Try
                With CType(FS_HLitLB, Label)
                    .ForeColor = If(value, ActivatedClr, DeactivatedClr)
                    .Text = If(value, "Highlight ON", "Highlight OFF")
                    ViewToolTip.SetToolTip(FS_HLitLB, If(value, "Turn OFF Highlighting", "Turn ON Highlighting"))
                End With
                FS_Panel_Highlight(value)
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End Set
    End Property

    Private Sub STPanel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try
            ' Separators between the toolbar's labels, as on the Full-stats view.
            e.Graphics.DrawLine(LinePen, New Point(102, 7), New Point(102, 20))
            e.Graphics.DrawLine(LinePen, New Point(152, 9), New Point(152, 19))
            e.Graphics.DrawLine(LinePen, New Point(202, 9), New Point(202, 19))
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub ST_ViewListAux_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try
            If ST_Gene Then
                e.Graphics.DrawLine(LinePen, New Point(10, ST_GeneLB.Bottom + 3), New Point(ST_GeneLB.Right + 175, ST_GeneLB.Bottom + 3))
            Else
                e.Graphics.DrawLine(LinePen, New Point(CInt(ST_qQueLB.Width * 0.125), ST_qQueLB.Bottom + 3), New Point(CInt(ST_qQueLB.Width * 0.875), ST_qQueLB.Bottom + 3))
                e.Graphics.DrawLine(LinePen, New Point(VPST_Edit.Width - 297, 45), New Point(VPST_Edit.Width - 297, 110))
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A column can't be dragged narrower than 20 pixels, where it could no longer be found.
    ''' </summary>
    Private Sub Control_ListViewColumnWidthChanging(ByVal sender As Object, ByVal e As ColumnWidthChangingEventArgs)
        If e.NewWidth < 20 Then e.Cancel = True : e.NewWidth = DirectCast(sender, ListView).Columns(e.ColumnIndex).Width
    End Sub

End Class
