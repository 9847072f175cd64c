Imports System.Reflection
Imports System.Text.RegularExpressions

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The selected question's enabled state, as ToggleEnabled reads it ("enab" 1 or 0).
    ''' </summary>
    Protected Friend Item_Enabled As Boolean
    ''' <summary>
    ''' The True/False menu of a True/False question's answer (QA_TrueMI, QA_FalsMI).
    ''' </summary>
    Private QA_QTypCM As ContextMenu
    ''' <summary>
    ''' The editor's part that holds the question's options; a click on its free space ends an edit.
    ''' </summary>
    Private VPQA_Opp As Panel

    ''' <summary>
    ''' The Q&A view. The first call builds it beside the view column, as Load_STPanel builds the
    ''' Stats view: the toolbar, the search box, the editor under the list, then the list, which
    ''' loads the profile's questions. Later calls show it again and reload the questions.
    ''' </summary>
    Protected Friend Sub Load_QAPanel()
        ' Any child control means the build already ran, so later calls only re-enable, show and
        ' repaint the panel. If the build failed after the panel gained controls, it is not
        ' retried.
        If QAPanel.Controls.Count > 0 Then
            With QAPanel : .Enabled = True : .Visible = True : .Refresh() : End With
            QA_LoadSlot(False)
        Else
            Try
                With QAPanel
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .BackColor = Panel_BackColor
                    .BorderStyle = BorderStyle.None
                    .Name = "QAPanel"
                    ' The panel fills the client area right of the view column. With a 1000 px
                    ' wide client area and a 200 px column, it sits at x 200 and is 800 px wide.
                    .Location = New Point(ViewPanel.Width, 0)
                    .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                    AddHandler .Paint, AddressOf QA_Panel_Paint
                End With
                Me.Controls.Add(QAPanel)

                ' Search options: the type items carry the QA_Search_Type values that Global_Search
                ' reads, the Case and Exact items their registry value names.
                With MI_QAAll : .Text = "All Columns" : .Tag = "1" : End With
                With MI_QAQues : .Text = "Question" : .Tag = "2" : End With
                With MI_QAAnsw : .Text = "Answer" : .Tag = "3" : End With
                With MI_QACase : .Name = "QA_Search_Case" : .Text = "Case Sensitive" : .Checked = QA_CaseBL : End With
                With MI_QAExact : .Name = "QA_Search_Exac" : .Text = "Exact Spelling" : .Checked = QA_ExacBL : End With
                For Each Item As MenuItem In {MI_QAAll, MI_QAQues, MI_QAAnsw, MI_QACase, MI_QAExact}
                    ' Only the type item whose Tag equals QA_SearST is drawn bold as the default;
                    ' with QA_SearST "2", Question is bold. The Case and Exact items have no Tag,
                    ' so they are never the default.
                    Item.DefaultItem = (Item.Tag IsNot Nothing AndAlso CStr(Item.Tag) = QA_SearST)
                    ' All five items share one Click handler, which tells them apart by their Tag
                    ' or Name.
                    AddHandler Item.Click, AddressOf Control_Click
                Next
                With QASearchMenu
                    .MenuItems.AddRange(New MenuItem() _
                    {
                    New MenuItem With {.Text = "Search Options", .Enabled = False},
                    New MenuItem With {.Text = "-"},
                    MI_QAAll, MI_QAQues, MI_QAAnsw,
                    New MenuItem With {.Text = "-"},
                    MI_QACase, MI_QAExact
                    })
                    ' The Popup handler runs each time the menu opens from the magnifier.
                    AddHandler .Popup, AddressOf Control_Popup
                End With
                With QASearch
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    ' The box is anchored right, and its x is measured back from the right edge:
                    ' 248 px when the view column is snapped, otherwise 345. With a 1000 px client
                    ' area that gives 752 or 655.
                    .Location = New Point(ClientSize.Width - If(ViewPanel.Snapped, 248, 345), 5)
                    .Height = 19 : .Width = 188 : .magn.ContextMenu = QASearchMenu
                    AddHandler .srch.KeyUp, AddressOf Control_KeyUp : AddHandler .magn.MouseClick, AddressOf Control_MouseClick
                End With

                ' The hover labels come from a type in Cypher.dll in the CoreSTR folder, loaded
                ' and built by reflection, so each field holds a late-bound object. The casts to
                ' Label below need that type to be a Label; a missing file or type ends up in the
                ' Catch.
                CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Cypher.dll")
                CypherType = CypherAssembly.GetType("Cypher.Pelronor.Controls.Hover_Label")
                ' With BindingFlags.CreateInstance, InvokeMember calls the parameterless
                ' constructor; the empty argument array selects it. Each field gets its own
                ' instance.
                QA_ShufLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_ProfLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_AddNLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_DeleLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_ToggLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_StatLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_QuesLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_AnswLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QA_AcAnLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                VPQA_EnableTog = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QaFollowLabel = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                QaFollowedBy = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})

                ' The toolbar: a row with 5 px gaps at the separators that QA_Panel_Paint draws
                ' (102, 152, 202, 252 and 312).
                Dim Toolbar As Object()() = {
                    New Object() {QA_ShufLB, 25, 75, "Shuffle OFF", "Turn ON Shuffle"},
                    New Object() {QA_ProfLB, 105, 45, "Profiles", "Load Profile"},
                    New Object() {QA_AddNLB, 155, 45, "New", "Add New Question"},
                    New Object() {QA_DeleLB, 205, 45, "Delete", "Delete Question"},
                    New Object() {QA_ToggLB, 255, 55, "Disable", "Disable Question"},
                    New Object() {QA_StatLB, 315, 45, "Stats", "Question's Statistics"}}
                ' Each row gives the control, x, width, text and tooltip. Shuffle spans 25 to 100,
                ' and the separator at 102 falls in the gap before Profiles starts at 105.
                For Each Button As Object() In Toolbar
                    With CType(Button(0), Label)
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                        .AutoSize = False
                        .BackColor = Color.Transparent
                        .Location = New Point(Button(1), 3)
                        .Size = New Size(Button(2), 22)
                        .TextAlign = ContentAlignment.MiddleCenter
                        .ForeColor = ActivatedClr
                        .Text = Button(3)
                        ViewToolTip.SetToolTip(Button(0), Button(4))
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        ' Double-clicks go to the same handler, so the second click of a quick
                        ' pair still acts as a click.
                        AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                    End With
                Next
                ' Shuffle starts dimmed, in step with its "Shuffle OFF" text.
                CType(QA_ShufLB, Label).ForeColor = DeactivatedClr

                ' The editor under the list (the list's panel ends 154 px above the bottom). The
                ' three "ess" labels show the question, answer and acceptable answers; a click
                ' swaps each for its text box, named after it with "TX".
                With VPQA_Edit
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
                    .BackColor = AuxPanel_Back
                    ' The editor is 150 px high and sits 155 px above the bottom, leaving a 5 px
                    ' margin. Its bottom anchor keeps it under the list as the form resizes.
                    .Location = New Point(24, ClientSize.Height - 155)
                    .Size = New Size(ClientSize.Width - ViewPanel.Width - 23, 150)
                    AddHandler .MouseClick, AddressOf Control_MouseClick
                    ' The Resize handler gets the chance to re-lay out the editor's children as
                    ' its width changes with the form.
                    AddHandler .Resize, AddressOf Control_Resize
                    AddHandler .Paint, AddressOf VPQA_Edit_Paint
                End With
                ' Each row gives the label, its text box, the base name, the top, the height, the
                ' font size and the placeholder text.
                Dim Fields As Object()() = {
                    New Object() {QA_QuesLB, QA_QuesTX, "Ques", 8, 36, 11, PlaceholderQuestion},
                    New Object() {QA_AnswLB, QA_AnswTX, "Answ", 56, 24, 10, PlaceholderAnswer},
                    New Object() {QA_AcAnLB, QA_AcAnTX, "AcAn", 92, 22, 9, PlaceholderAccetableAnswer}}
                For Each Field As Object() In Fields
                    With CType(Field(0), Label)
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                        .AutoSize = False : .AutoEllipsis = True
                        .BackColor = Color.Transparent
                        .Font = New Font("Arial", Field(5), FontStyle.Bold)
                        .ForeColor = Color.DimGray
                        .Location = New Point(10, Field(3))
                        ' ST_Width sets the width of every label and text box, and VPQA_Opp's x is
                        ' derived from it, so changing it moves the options as well.
                        .Size = New Size(ST_Width, Field(4))
                        .TextAlign = ContentAlignment.MiddleCenter
                        ' The "ess" Tag marks these labels for the shared mouse handlers, and the
                        ' Name ties each one to its text box.
                        .Name = Field(2) : .Tag = "ess" : .Text = Field(6)
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseHover, AddressOf Control_MouseHover
                        AddHandler .MouseLeave, AddressOf Control_MouseLeave
                    End With
                    With CType(Field(1), TextBox)
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                        .Font = New Font("Arial", Field(5))
                        ' The box is centred on its label's row, assuming it is 20 px high, using
                        ' integer division. Ques: 8 + (36 − 20) \ 2 = 16; Answ: 56 + 2 = 58; AcAn:
                        ' 92 + 1 = 93.
                        .Location = New Point(10, Field(3) + (Field(4) - 20) \ 2)
                        .Width = ST_Width
                        ' The text box's Tag holds its label's Name, so a handler can find the
                        ' label back from the box.
                        .Name = Field(2) & "TX" : .Tag = Field(2)
                        ' The box stays hidden and disabled until a label click swaps it in. Leave
                        ' is where the swap back is handled.
                        .Enabled = False : .Visible = False
                        AddHandler .Leave, AddressOf Control_Leave
                    End With
                Next
                With QA_Save
                    .Location = New Point(10, 120) : .Size = New Size(70, 24)
                    ' Save and Cancel are told apart by their Tag ("save", "close"). The picture
                    ' and Clear buttons below carry "browse" and "close" in their Name instead.
                    .Tag = "save" : .Text = "Save" : .Image = My.Resources.qa_save_normal
                    ViewToolTip.SetToolTip(QA_Save, "Save Question")
                End With
                With QA_Cancel
                    .Location = New Point(85, 120) : .Size = New Size(70, 24)
                    .Tag = "close" : .Text = "Cancel" : .Image = My.Resources.qa_close_normal
                    ViewToolTip.SetToolTip(QA_Cancel, "Revert Changes")
                End With

                ' The question's options, right of the divider that VPQA_Edit_Paint draws. A click
                ' on their free space, as on the editor's, ends an edit.
                With VPQA_Opp
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
                    .BackColor = Color.Transparent
                    ' The options start 35 px right of the labels. Their width is the editor's
                    ' width minus ST_Width + 40, so 5 px stay free at the right, and 140 px of
                    ' height fits in the editor's 150.
                    .Location = New Point(ST_Width + 35, 5)
                    .Size = New Size(VPQA_Edit.Width - ST_Width - 40, 140)
                    .Tag = "opp"
                    AddHandler .MouseClick, AddressOf Control_MouseClick
                End With
                With CType(VPQA_EnableTog, Label)
                    .AutoSize = False : .BackColor = Color.Transparent
                    .Location = New Point(0, 5) : .Size = New Size(120, 21)
                    .TextAlign = ContentAlignment.MiddleLeft
                    .ForeColor = ActivatedClr : .Text = "Disable Question"
                    AddHandler .MouseClick, AddressOf Control_MouseClick
                End With
                With QA_CaseCB
                    .BackColor = Color.Transparent : .ForeColor = ActivatedClr
                    .Location = New Point(130, 5) : .Size = New Size(120, 21)
                    .Text = "Case Sensitive"
                    ' The box's state goes into the question's details, as the type box's does.
                    AddHandler .CheckedChanged, Sub() CurrentQuestionDetails.CaseSensitive = QA_CaseCB.Checked
                End With
                ' The item order fixes the indices that the SelectedIndexChanged handler sees.
                ' Indices 2 and 3 are the True or False types that the True/False menu serves.
                With QA_QTypCO
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .Location = New Point(0, 34) : .Width = 170
                    .Items.AddRange({"Written Answer", "Picture, Written Answer", "True or False", "Picture, True or False"})
                    ViewToolTip.SetToolTip(QA_QTypCO, "Question Type")
                    AddHandler .SelectedIndexChanged, AddressOf Control_SelectedIndexChanged
                End With
                With QA_QTyp_IMG
                    .Location = New Point(180, 34) : .Size = New Size(70, 21)
                    .Name = "browse" : .Text = "Picture" : .Image = My.Resources.qa_browse_normal
                    ' The picture button starts hidden and disabled; only other code shows it.
                    .Enabled = False : .Visible = False
                    ViewToolTip.SetToolTip(QA_QTyp_IMG, "Select the Question's Picture")
                End With
                With QA_QTyp_IMG_Dialog
                    .Title = "Question Picture"
                    .Filter = "Pictures|*.png;*.jpg;*.jpeg;*.bmp;*.gif|All Files|*.*"
                End With
                With QA_FollCO
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .Location = New Point(0, 66) : .Width = 250 : .Visible = False
                    ' The list's items are not set here. The DropDown handler gets the chance to
                    ' fill it each time it opens.
                    AddHandler .DropDown, AddressOf QA_FollCO_DropDown
                End With
                With QaCancelFollowing
                    .Location = New Point(255, 66) : .Size = New Size(50, 21)
                    .Name = "close" : .Text = "Clear" : .Image = My.Resources.qa_close_normal
                    .Enabled = False : .Visible = False
                    ViewToolTip.SetToolTip(QaCancelFollowing, "Follow No Question")
                End With
                ' Image-left, text-right labels act as buttons. MouseDown, MouseUp and MouseLeave
                ' let the shared handlers change their pressed look, and MouseClick runs the
                ' action.
                For Each Button As Label In {QA_Save, QA_Cancel, QA_QTyp_IMG, QaCancelFollowing}
                    Button.BackColor = Color.Transparent : Button.ImageAlign = ContentAlignment.MiddleLeft
                    Button.TextAlign = ContentAlignment.MiddleRight : Button.ForeColor = ActivatedClr
                    AddHandler Button.MouseDown, AddressOf Control_MouseDown
                    AddHandler Button.MouseUp, AddressOf Control_MouseUp
                    AddHandler Button.MouseLeave, AddressOf Control_MouseLeave
                    AddHandler Button.MouseClick, AddressOf Control_MouseClick
                Next
                ' The follow labels: what the question follows, and what follows it (their texts come
                ' with VPQA_Revert below).
                For Each Follow As Label In {QaFollowLabel, QaFollowedBy}
                    Follow.AutoSize = False : Follow.AutoEllipsis = True : Follow.BackColor = Color.Transparent
                    Follow.Size = New Size(250, 21) : Follow.TextAlign = ContentAlignment.MiddleLeft : Follow.ForeColor = ActivatedClr
                    AddHandler Follow.MouseClick, AddressOf Control_MouseClick
                    AddHandler Follow.MouseDoubleClick, AddressOf Control_MouseDoubleClick
                    AddHandler Follow.MouseHover, AddressOf Control_MouseHover
                    AddHandler Follow.MouseLeave, AddressOf Control_MouseLeave
                Next
                ' QaFollowLabel takes the same spot at y 66 as the hidden follow combo box and
                ' sits left of the Clear button. QaFollowedBy is the row below it.
                QaFollowLabel.Location = New Point(0, 66) : QaFollowedBy.Location = New Point(0, 94)
                ' These controls are children of the options panel, so their locations are
                ' relative to it and not to the editor.
                VPQA_Opp.Controls.AddRange({VPQA_EnableTog, QA_CaseCB, QA_QTypCO, QA_QTyp_IMG, QA_FollCO, QaFollowLabel, QaCancelFollowing, QaFollowedBy})

                ' The answer menu of the True/False types.
                With QA_TrueMI : .Text = "True" : .Tag = "True" : AddHandler .Click, AddressOf Control_Click : End With
                With QA_FalsMI : .Text = "False" : .Tag = "False" : AddHandler .Click, AddressOf Control_Click : End With
                ' QA_QTypCM gathers the two answer items; both use the same Click handler and are
                ' told apart by the Tag "True" or "False".
                QA_QTypCM.MenuItems.AddRange({QA_TrueMI, QA_FalsMI})

                ' In AddRange, earlier controls sit above later ones, so each label lies over its
                ' hidden text box.
                VPQA_Edit.Controls.AddRange({QA_QuesLB, QA_QuesTX, QA_AnswLB, QA_AnswTX, QA_AcAnLB, QA_AcAnTX, QA_Save, QA_Cancel, VPQA_Opp})
                ' The toolbar, search box and editor are parented only now that all their children
                ' are set up.
                QAPanel.Controls.AddRange({QA_ShufLB, QA_ProfLB, QA_AddNLB, QA_DeleLB, QA_ToggLB, QA_StatLB, QASearch, VPQA_Edit})
                ' VPQA_Revert runs after every editor control exists, because it fills the
                ' editor's fields, including the follow labels' texts.
                VPQA_Revert(True)
            Catch ex As Exception
                ' Any failure in the build is only written to the console. The list below still
                ' loads, even if the panel is half-built.
                Console.WriteLine(ex.ToString)
            End Try
            ' Last, as in Load_STPanel: the list loads the profile's questions into the editor. Its
            ' selection, the edited question or the search's matches, shows while the editor or
            ' the search box has the focus.
            QA_ViewList.HideSelection = False
            ' Load_QA_ViewList runs only on the first build; later calls reload through
            ' QA_LoadSlot instead.
            Load_QA_ViewList()
        End If
    End Sub

    ''' <summary>
    ''' Selects the rows whose text holds the search box's text, in all columns ("1") or in the
    ''' question ("2") or answer ("3") column; exact matches whole cells only, caseSensitive keeps
    ''' the case. A second click, while searching, ends the search.
    ''' </summary>
    Protected Friend Sub Global_Search(ByVal box As Search, ByVal type As String, ByVal exact As Boolean, ByVal caseSensitive As Boolean, ByVal list As ListView)
        ' The selection is cleared on every call, so ending a search also deselects the previous
        ' matches.
        list.SelectedItems.Clear()
        ' The same call toggles the search. While Searching is set, or when the box is empty or
        ' shows its watermark, it ends the search instead of starting one.
        If box.Searching OrElse box.srch.Text = box.Watermark OrElse box.srch.Text = "" Then
            box.EndSearch()
            Exit Sub
        End If
        ' Escaping makes the typed text literal, so "a.b" matches only "a.b" and not "axb".
        Dim Pattern As String = Regex.Escape(box.srch.Text)
        ' The anchors make the match cover the whole cell: an exact search for "cat" finds "cat"
        ' but not "cats". Without case sensitivity it also finds "Cat".
        If exact Then Pattern = "^" & Pattern & "$"
        Dim Options As RegexOptions = If(caseSensitive, RegexOptions.None, RegexOptions.IgnoreCase)
        For Each Row As ListViewItem In list.Items
            For Column As Integer = 0 To Row.SubItems.Count - 1
                ' Type "2" checks only column 0, and type "3" only column 2. Any other value,
                ' including "1", checks every column.
                If (type = "2" AndAlso Column <> 0) OrElse (type = "3" AndAlso Column <> 2) Then Continue For
                If Regex.IsMatch(Row.SubItems(Column).Text, Pattern, Options) Then
                    Row.Selected = True
                    ' Each match is scrolled into view in turn, so the list ends up showing the
                    ' last matching row.
                    Row.EnsureVisible()
                    ' One matching cell is enough to select the row, so its other columns are
                    ' skipped.
                    Exit For
                End If
            Next
        Next
        ' Searching is set even when no row matched, so the next call ends the search rather than
        ' running it again.
        box.Searching = True
    End Sub

End Class
