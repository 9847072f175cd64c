Imports System.Reflection

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Background colour of the Full-stats details panel, VPFS_Edit.
    ''' </summary>
    Protected Friend AuxPanel_Back As Color
    Private ST_HLit As Boolean
    Private ST_tGene As Boolean
    ''' <summary>
    ''' Declared without a type, so it is an Object and is used late-bound.
    ''' </summary>
    Private ST_ProfLB
    Private ST_DateLB As Label
    ''' <summary>
    ''' These are Objects, not Labels, because they hold Hover_Label instances created by reflection
    ''' from Cypher.dll; code that needs Label members casts them.
    ''' </summary>
    Private FS_HLitLB, FS_ProfLB, FS_EditLB, FS_StatLB
    ''' <summary>
    ''' Backing field of FsGeneral. Only the property setter updates the toggle image and the
    ''' details, so write through the property.
    ''' </summary>
    Private _fsGeneral As Boolean

    ''' <summary>
    ''' The Full-stats view. The first call builds it beside the view column, as Load_STPanel
    ''' builds the Stats view; each call shows it and loads the last quiz's results.
    ''' </summary>
    Protected Friend Sub Load_FSPanel()
        ' Children are added only at the end of the build, so a panel with controls has already
        ' been built. This branch just shows it again, reloads the slot and switches to the
        ' general details.
        If FSPanel.Controls.Count > 0 Then
            With FSPanel : .Enabled = True : .Visible = True : .Refresh() : End With
            FS_LoadSlot()
            ' Going through the property clears the list selection and loads the general details,
            ' so each showing starts on the general view.
            FsGeneral = True
            Exit Sub
        End If
        ' A failure anywhere in the build is only written to the console. Because the children are
        ' added last, a panel whose build failed still has no controls and counts as unbuilt on
        ' the next call.
        Try
            With FSPanel
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .BackColor = Panel_BackColor
                .BorderStyle = BorderStyle.None
                .Name = "FSPanel"
                ' The panel fills the client area to the right of ViewPanel.
                .Location = New Point(ViewPanel.Width, 0)
                .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                ' It stays hidden and disabled while it is built; the call that shows the built
                ' panel turns both on.
                .Visible = False : .Enabled = False
                AddHandler .Paint, AddressOf FS_Panel_Paint : Me.Controls.Add(FSPanel)
            End With

            With MI_FSCase : .Checked = FS_CaseBL : .Name = "FS_Search_Case" : .Text = "Case Sensitve" : AddHandler .Click, AddressOf Control_Click : End With
            With MI_FSExact : .Checked = FS_ExacBL : .Name = "FS_Search_Exac" : .Text = "Exact Spelling" : AddHandler .Click, AddressOf Control_Click : End With
            ' The first entry is a disabled header, and a MenuItem whose text is "-" draws as a
            ' separator line.
            FS_SearCM.MenuItems.AddRange(New MenuItem() {New MenuItem With {.Text = "Search Options", .Enabled = False}, New MenuItem With {.Text = "-"}, MI_FSCase, MI_FSExact})
            AddHandler FS_SearCM.Popup, AddressOf Control_Popup

            With FS_SearSB
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' The search box is placed from the right edge: 248 px in when ViewPanel is
                ' snapped, else 345. For example, client width 1000 gives x 752 or 655, and the
                ' right anchor keeps that offset on resize.
                .Location = New Point(ClientSize.Width - If(ViewPanel.Snapped, 248, 345), 5)
                .Height = 19 : .Width = 188 : .magn.ContextMenu = FS_SearCM
                AddHandler .srch.KeyUp, AddressOf Control_KeyUp : AddHandler .magn.MouseClick, AddressOf Control_MouseClick
            End With

            ' The toolbar: Cypher's Hover_Labels, in a row as on the Stats view.
            CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Cypher.dll")
            CypherType = CypherAssembly.GetType("Cypher.Pelronor.Controls.Hover_Label")
            ' InvokeMember with CreateInstance and an empty argument array runs the type's
            ' parameterless constructor, so each of these four calls makes a separate instance.
            FS_HLitLB = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", {})
            FS_ProfLB = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", {})
            FS_EditLB = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", {})
            FS_StatLB = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", {})
            ' Each row gives a label its x, width, text and tooltip. Each label ends 5 px before
            ' the next starts, e.g. 25 + 75 = 100 and the next begins at 105, leaving room for
            ' separators like those STPanel_Paint draws at 102, 152 and 202.
            Dim Toolbar = {New With {.Label = FS_HLitLB, .X = 25, .Width = 75, .Text = "", .Tip = ""},
                           New With {.Label = FS_ProfLB, .X = 105, .Width = 45, .Text = "Profiles", .Tip = "Load Profile"},
                           New With {.Label = FS_EditLB, .X = 155, .Width = 45, .Text = "Edit", .Tip = "Edit Question"},
                           New With {.Label = FS_StatLB, .X = 205, .Width = 45, .Text = "Stats", .Tip = "Question's Statistics"}}
            For Each Button In Toolbar
                ' The cast succeeds only if Hover_Label derives from Label; otherwise the build
                ' stops in the Catch.
                With CType(Button.Label, Label)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Location = New Point(Button.X, 3)
                    .Size = New Size(Button.Width, 22)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .ForeColor = ActivatedClr
                    ' The first label starts blank. Setting FsHighlight near the end of the build
                    ' gives it its text, colour and tooltip.
                    .Text = Button.Text
                    ViewToolTip.SetToolTip(Button.Label, Button.Tip)
                    AddHandler .MouseClick, AddressOf Control_MouseClick
                    ' The second click of a quick pair raises MouseDoubleClick rather than
                    ' MouseClick, so both events go to one handler and rapid clicks are not lost.
                    AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                End With
            Next

            ' This must run before the details panel is placed, because that placement reads
            ' FS_ViewListPanel's location and size.
            Load_FS_ViewList()

            With VPFS_Edit
                .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
                .BackColor = AuxPanel_Back
                ' The panel starts one pixel above the list panel's bottom so their borders
                ' overlap. For example, a list at y 30 with height 300 gives y 329.
                .Location = New Point(24, FS_ViewListPanel.Location.Y + (FS_ViewListPanel.Height - 1))
                .Size = New Size(FS_ViewListPanel.Width, 185)
                ' These labels become children of VPFS_Edit, so every location set below is
                ' relative to that panel.
                .Controls.AddRange(New Control() {FS_tGenLB, FS_tLasLB, FS_GeneLB, FS_DateLB, FS_OTimLB, FS_ScorLB, FS_QuesLB, FS_AnswLB,
                                                  FS_UAnsLB, FS_qTimLB, FS_qTimIN, FS_qTimLS, FS_qCorLB, FS_qCorIN, FS_qCasLB, FS_qCasIN})
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .Paint, AddressOf VPFS_Edit_Paint
            End With

            ' The general and last-run toggles, at the right of the details.
            For Each Toggle As Label In {FS_tGenLB, FS_tLasLB}
                With Toggle
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .BackColor = Color.Transparent
                    ' The toggles are placed from the panel's right edge, the general toggle 26 px
                    ' in and the last-run toggle 52 px in. For example, width 600 gives x 574 and
                    ' 548, and each is 21 px wide, leaving 5 px between them.
                    .Location = New Point(VPFS_Edit.ClientRectangle.Right - If(Toggle Is FS_tGenLB, 26, 52), 5)
                    .Size = New Size(21, 21)
                    ' The Tag is the resource suffix. Prefixed with "norm" it names the idle
                    ' image, and the FsGeneral and FsLast setters swap in the "pres" or "norm"
                    ' image with the same suffix.
                    .Tag = If(Toggle Is FS_tGenLB, "_fs_gene", "_fs_last")
                    .Image = My.Resources.ResourceManager.GetObject("norm" & .Tag)
                    ViewToolTip.SetToolTip(Toggle, If(Toggle Is FS_tGenLB, "Toggle General Details", "Toggle Last Run"))
                    AddHandler .MouseDown, AddressOf Control_MouseDown
                    AddHandler .MouseClick, AddressOf Control_MouseClick
                    AddHandler .MouseLeave, AddressOf Control_MouseLeave
                    AddHandler .MouseUp, AddressOf Control_MouseUp
                End With
            Next

            ' The general details: the quiz's date, time and score, one under another.
            Dim Above As Label = Nothing
            ' The first label goes at (10, 10) and each later one at x 15, 10 px below the bottom
            ' of the one before. Each label's font and text are set in its own pass, so its
            ' AutoSize Bottom is final before the next label reads it.
            For Each Detail As Label In {FS_GeneLB, FS_DateLB, FS_OTimLB, FS_ScorLB}
                With Detail
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", If(Detail Is FS_GeneLB, 12, 10), FontStyle.Bold)
                    .ForeColor = If(Detail Is FS_GeneLB, ActivatedClr, DeactivatedClr)
                    .Location = If(Above Is Nothing, New Point(10, 10), New Point(15, Above.Bottom + 10))
                    ' The values show "n/a" until real figures are loaded into them.
                    .Text = If(Detail Is FS_GeneLB, "General Details", "n/a")
                End With
                Above = Detail
            Next

            ' The question's details: its text and answers, at the right its time, result and case.
            With FS_QuesLB
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                .BackColor = Color.Transparent
                .Font = New Font("Arial", 12, FontStyle.Bold)
                .ForeColor = ActivatedClr
                .Location = New Point(15, 10)
                .Size = New Size(ST_Width, 21)
                .TextAlign = ContentAlignment.MiddleCenter
            End With
            Above = FS_QuesLB
            For Each Answer As Label In {FS_AnswLB, FS_UAnsLB}
                With Answer
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    ' Each answer label sits 10 px below the label above it, starting under the
                    ' question label.
                    .Location = New Point(15, Above.Bottom + 10)
                    ' A MaximumSize height of 0 leaves the height unlimited, so AutoSize wraps the
                    ' text at ST_Width and grows downward.
                    .MaximumSize = New Size(ST_Width, 0)
                End With
                Above = Answer
            Next
            ' These labels only get their style here; their places are set below, once their texts
            ' exist.
            For Each Detail As Label In {FS_qTimLB, FS_qTimIN, FS_qTimLS, FS_qCorLB, FS_qCorIN, FS_qCasLB, FS_qCasIN}
                With Detail
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 9, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                End With
            Next
            ' The AutoSize labels take their size from their text, so the texts are set before the
            ' layout below reads Right and Bottom.
            FS_qCorLB.Text = "Correct:" : FS_qCasLB.Text = "Case Sensitive:"
            VPFS_Revert()
            ' The right-hand column starts 287 px left of the panel's right edge, e.g. width 600
            ' gives x 313, with the first row at y 26.
            FS_qTimLB.Location = New Point(VPFS_Edit.Width - 287, 26)
            ' Right is an integer, so Right + 12.5 always ends in .5, and CInt rounds it to the
            ' even neighbour: Right 100 gives 112 and Right 101 gives 114.
            FS_qTimIN.Location = New Point(CInt(FS_qTimLB.Right + 12.5), FS_qTimLB.Top)
            ' The list label starts halfway down the time label's height, in the value column.
            FS_qTimLS.Location = New Point(FS_qTimIN.Left, FS_qTimLB.Top + FS_qTimLB.Height \ 2)
            ' Each row starts 7 px below the previous row's label, and all values align with the
            ' time value column.
            FS_qCorLB.Location = New Point(FS_qTimLB.Left, FS_qTimLB.Bottom + 7)
            FS_qCorIN.Location = New Point(FS_qTimIN.Left, FS_qCorLB.Top)
            FS_qCasLB.Location = New Point(FS_qTimLB.Left, FS_qCorLB.Bottom + 7)
            FS_qCasIN.Location = New Point(FS_qTimIN.Left, FS_qCasLB.Top)

            ' Assigning the backing field's own value through the property runs the setter. The
            ' setter gives the highlight label its text, colour and tooltip and applies the
            ' highlighting.
            FsHighlight = _fsHighlight
            ' The children mark the panel as built; the second call shows it.
            FSPanel.Controls.AddRange({FS_HLitLB, FS_ProfLB, FS_EditLB, FS_StatLB, FS_SearSB, VPFS_Edit})
            Load_FSPanel()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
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
            ' The field is stored before the Try, so the value changes even if updating the
            ' controls fails.
            _fsGeneral = value
            Try
                If value Then
                    FS_tGenLB.Image = My.Resources.pres_fs_gene
                    ' No row stays selected while the general details are shown.
                    FS_ViewList.SelectedItems.Clear()
                    FS_GetGen()
                Else
                    FS_tGenLB.Image = My.Resources.norm_fs_gene
                    ' The first row is selected only when the list has rows and none is selected;
                    ' an existing selection is kept.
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
                ' This reads FsGeneral, so which details reload depends on the general toggle at
                ' that moment.
                If FsGeneral Then
                    FS_GetGen(value)
                ElseIf value Then
                    ' Both the last-run getter and the current getter receive FS_SeleIndx less
                    ' one, e.g. 3 passes 2.
                    FS_GetStat_Last(FS_SeleIndx - 1)
                Else
                    FS_GetStat(FS_SeleIndx - 1)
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
                ' Called after the label has been updated, with the same value.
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
            ' With ST_Gene set, only the general header is underlined, 3 px below it, from x 10 to
            ' 175 px past its right edge.
            If ST_Gene Then
                e.Graphics.DrawLine(LinePen, New Point(10, ST_GeneLB.Bottom + 3), New Point(ST_GeneLB.Right + 175, ST_GeneLB.Bottom + 3))
            Else
                ' This underlines the question label across its middle three quarters, from 12.5%
                ' to 87.5% of its width; for example, width 400 gives x 50 to 350.
                e.Graphics.DrawLine(LinePen, New Point(CInt(ST_qQueLB.Width * 0.125), ST_qQueLB.Bottom + 3), New Point(CInt(ST_qQueLB.Width * 0.875), ST_qQueLB.Bottom + 3))
                ' A vertical divider 297 px left of the panel's right edge, running from y 45 to
                ' 110.
                e.Graphics.DrawLine(LinePen, New Point(VPST_Edit.Width - 297, 45), New Point(VPST_Edit.Width - 297, 110))
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The Stats list's columns take any width that the pointer gives them; ST_SaveState keeps it.
    ''' </summary>
    Private Sub Control_ListViewColumnWidthChanging(ByVal sender As Object, ByVal e As ColumnWidthChangingEventArgs)
    End Sub

End Class
