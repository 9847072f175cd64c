' Builds, shows and drives a statistics panel on the main form. Load_STPanel is the entry point:
' on its first call it creates the toolbar labels, search box, detail area and hidden detail
' labels, attaches them to STPanel, and then calls itself to show the panel, load the slot and
' switch to general details. ST_Gene switches between general and per-question details by changing
' the toggle image and the selection in ST_ViewList, then refreshes VPST_Edit. ST_HLight keeps the
' highlight flag in ST_HLit, shows it on ST_FResLB and saves it to the registry. IsQuestionNew
' reads the TestSlot XML to report whether a question index is marked with a "new" attribute.
Imports System.Reflection
Imports Microsoft.Win32

Partial Public Class main
    Inherits Form
    ''' <summary>
    ''' Walks the children of the Ques element under the TestSlot root and stops at the first item
    ''' whose indx equals index. The result depends only on whether that item has a "new" attribute,
    ''' not on the attribute's value. For example, index 3 with &lt;item indx="3" new="x"/&gt;
    ''' returns True, and &lt;item indx="3"/&gt; returns False. Any exception gives False: a missing
    ''' Ques element, a non-numeric indx, or an item with no indx attribute.
    ''' </summary>
    Protected Friend Function IsQuestionNew _
    (ByVal index As Integer) As Boolean

        Try
            For Each element As XElement In TestSlot.Root.Element("Ques").Elements
                ' AndAlso checks the element name first, so CInt only runs on "item" elements.
                ' Other children without an indx attribute therefore cannot throw here.
                If element.Name = "item" AndAlso CInt(element.Attribute("indx")) = index Then
                    Return Not IsNothing(element.Attribute("new"))
                End If
            Next : Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
#Region "Vars"
    ''' <summary>
    ''' The getter returns the backing field ST_HLit. The setter changes the flag, the label and the
    ''' registry only after ST_FResLB has been built.
    ''' </summary>
    Protected Friend Property ST_HLight() As Boolean
        Get
            Try
                Return ST_HLit
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            ' Value_On is always True, so the ElseIf is the same as value = True. Between them,
            ' the two branches cover both Boolean values.
            Dim Value_On As Boolean = True
            Try
                ' Until Load_STPanel has created ST_FResLB, a set is dropped completely. ST_HLit
                ' keeps its old value, nothing is written to the registry, and only a console
                ' message is printed.
                If Not (ST_FResLB Is Nothing) Then
                    ST_HLit = value
                    ' The object held in ST_FResLB must be a Label or a subclass of Label. If it
                    ' is not, the cast throws and the Catch below logs the error. The registry
                    ' write stores the flag as a DWord, 1 for True and 0 for False.
                    With CType(ST_FResLB, Label)
                        If value = False Then
                            .ForeColor = DeactivatedClr
                            .Text = "Highlight OFF"
                            ' The tooltip describes what a click would do, which is the opposite
                            ' of the current state. It is set only when ViewToolTip exists.
                            If Not ViewToolTip Is Nothing Then _
                            ViewToolTip.SetToolTip(ST_FResLB, ("Turn ON Highlighting"))
                        ElseIf value = Value_On Then
                            .ForeColor = ActivatedClr
                            .Text = "Highlight ON"
                            If Not ViewToolTip Is Nothing Then _
                            ViewToolTip.SetToolTip(ST_FResLB, ("Turn OFF Highlighting"))
                        End If
                    End With
                    ' The field and label are changed before this write. If the registry write
                    ' throws, the Catch logs it and the new state stays in memory without being
                    ' saved.
                    Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "ST_HLit", ST_HLit, RegistryValueKind.DWord)
                Else
                    Console.WriteLine("ST_HLight - Aborted")
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' ST_tGene is written before any UI work, so the getter already returns the new value while
    ''' the steps below run. This setter has no Try, so exceptions go to the caller. When
    ''' Load_STPanel sets it, that method's Catch handles them.
    ''' </summary>
    Protected Friend Property ST_Gene As Boolean
        Get
            Return ST_tGene
        End Get
        Set(ByVal value As Boolean)
            ST_tGene = value
            ' Case Is = True is the True branch and Case Else is the False branch.
            Select Case value
                Case Is = True
                    If ST_tGenLB IsNot Nothing Then
                        ST_tGenLB.Image = My.Resources.pres_fs_gene
                    End If
                    ' Switching to general details clears the question selection in the list.
                    ST_ViewList.SelectedItems.Clear()
                Case Else
                    If ST_tGenLB IsNot Nothing Then
                        ST_tGenLB.Image = My.Resources.norm_fs_gene
                    End If
                    ' Switching away from general details keeps at least one item selected
                    ' whenever the list has items. For example, with 5 items and none selected,
                    ' item 0 becomes selected. With 0 items, nothing changes.
                    If ST_ViewList.Items.Count > 0 AndAlso ST_ViewList.SelectedItems.Count = 0 Then ST_ViewList.Items.Item(0).Selected = True
            End Select
            ' This runs for both values, so the list's option state and the detail area are
            ' redrawn after every switch.
            OptionStates(ST_ViewList) : VPST_Edit.Refresh()
        End Set
    End Property
#End Region
    ''' <summary>
    ''' The first call builds the panel hidden and disabled, then calls again: a call that finds
    ''' children in STPanel shows it. STPanel must already be assigned, because this check runs
    ''' outside the Try.
    ''' </summary>
    Protected Friend Sub Load_STPanel()
        ' The branch depends on whether STPanel already has children. It has none until the build
        ' branch adds them at the end, so a build that fails before that point leaves STPanel
        ' empty, and the next call builds again.
        If STPanel.Controls.Count > 0 Then
            Try
                With STPanel
                    .Enabled = True
                    .Visible = True
                    .Refresh()
                End With
                ' The panel is made visible before the slot is loaded. Setting ST_Gene afterwards
                ' clears any list selection that ST_LoadSlot may have made and shows the general
                ' view.
                ST_LoadSlot()
                ST_Gene = True
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        Else
            Try
                With STPanel
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or _
                    AnchorStyles.Bottom Or AnchorStyles.Right
                    .BackColor = Panel_BackColor
                    .BorderStyle = BorderStyle.None
                    .Name = "STPanel"
                    ' STPanel fills the client area to the right of ViewPanel. For example, a
                    ' client width of 1000 and a ViewPanel width of 250 give x = 250 and a width
                    ' of 750, at full client height.
                    .Location = New Point(ViewPanel.Width, 0)
                    .Size = New Drawing.Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                    ' The panel stays hidden and disabled until the recursive call at the end of
                    ' this branch turns it on.
                    .Visible = False : .Enabled = False
                    ' Removing before adding keeps exactly one Paint subscription if this branch
                    ' runs again, because removing a handler that is not attached does nothing.
                    RemoveHandler .Paint, AddressOf STPanel_Paint : AddHandler .Paint, AddressOf STPanel_Paint : Me.Controls.Add(STPanel)
                End With

                ' The check marks start from the stored ST_CaseBL and ST_ExacBL flags. Both items
                ' share the Control_Click handler and differ only by Name and Text.
                With MI_STCase
                    .Checked = ST_CaseBL
                    .Name = "ST_Search_Case"
                    .Text = "Case Sensitve"
                    RemoveHandler .Click, AddressOf Control_Click : AddHandler .Click, AddressOf Control_Click
                End With
                With MI_STExact
                    .Checked = ST_ExacBL
                    .Name = "ST_Search_Exac"
                    .Text = "Exact Spelling"
                    RemoveHandler .Click, AddressOf Control_Click : AddHandler .Click, AddressOf Control_Click
                End With

                ' The menu is cleared before it is filled, so a rebuild does not duplicate
                ' entries. It contains a disabled header, a separator (the "-" text), and then the
                ' two option items.
                With ST_SearCM
                    With .MenuItems
                        .Clear()
                        .AddRange(New MenuItem() _
                        {
                        New MenuItem With {.Text = "Search Options", _
                                            .Enabled = False},
                        New MenuItem With {.Text = "-"},
                         MI_STCase, _
                         MI_STExact
                        })
                    End With : RemoveHandler .Popup, AddressOf Control_Popup : AddHandler .Popup, AddressOf Control_Popup
                End With

                With ST_SearSB
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    ' The search box sits at a different offset from the right edge depending on
                    ' ViewPanel.Snapped. With a client width of 1000 it goes to x = 655 when not
                    ' snapped and x = 752 when snapped. It is anchored to the top right, so it
                    ' follows resizes.
                    If Not ViewPanel.Snapped Then _
                    .Location = New Point(ClientSize.Width - 345, 5) _
                    Else .Location = New Point(ClientSize.Width - 248, 5)
                    ' The options menu is attached to the magn part of the search box, so
                    ' right-clicking the magnifier opens Search Options.
                    .Height = 19 : .Width = 188 : .magn.ContextMenu = ST_SearCM
                    RemoveHandler .srch.KeyUp, AddressOf Control_KeyUp : RemoveHandler .magn.MouseClick, AddressOf Control_MouseClick
                    AddHandler .srch.KeyUp, AddressOf Control_KeyUp : AddHandler .magn.MouseClick, AddressOf Control_MouseClick
                End With

                ' The label type is loaded by reflection from a DLL in the CoreSTR folder. If the
                ' type name is not found, GetType returns Nothing, the next line throws, and the
                ' outer Catch logs it. The panel is then left with no children.
                CypherAssembly = Assembly.LoadFrom(CoreSTR + "\Cypher.dll")
                CypherType = CypherAssembly.GetType("Cypher.Pelronor.Controls.Hover_Label")

                ' Each of the four calls creates a separate instance with an empty argument array.
                ' The casts below require the created type to derive from Label.
                ST_FResLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                ST_ProfLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                ST_ReseLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})
                ST_EditLB = CypherType.InvokeMember("New()", (BindingFlags.CreateInstance), Type.DefaultBinder, "", {})

                ' The four toolbar labels sit at x = 25, 105, 155 and 205 with widths 75, 45, 45
                ' and 45, so each starts 5 pixels after the previous one ends (25+75=100, so the
                ' next starts at 105). The last one ends at 250.
                With CType(ST_FResLB, Label)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Location = New Point(25, 3)
                    .Size = New Drawing.Size(75, 22)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .ForeColor = ActivatedClr
                    .Text = "Full Reset"
                    ViewToolTip.SetToolTip(ST_FResLB, "Reset All Statistics")
                    ' MouseClick and MouseDoubleClick both go to Control_MouseClick, so single
                    ' clicks and double clicks reach the same handler.
                    With TryCast(ST_FResLB, Control)
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                    End With
                End With

                With CType(ST_ProfLB, Label)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Location = New Point(105, 3)
                    .Size = New Drawing.Size(45, 22)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .ForeColor = ActivatedClr
                    .Text = "Profiles"
                    ViewToolTip.SetToolTip(ST_ProfLB, "Load Profile")
                    With TryCast(ST_ProfLB, Control)
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                    End With
                End With

                With CType(ST_ReseLB, Label)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Location = New Point(155, 3)
                    .Size = New Drawing.Size(45, 22)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .ForeColor = ActivatedClr
                    .Text = "Reset"
                    ViewToolTip.SetToolTip(ST_ReseLB, "Reset Question's Statistics")
                    With TryCast(ST_ReseLB, Control)
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                    End With
                End With

                With CType(ST_EditLB, Label)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Location = New Point(205, 3)
                    .Size = New Drawing.Size(45, 22)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .ForeColor = ActivatedClr
                    .Text = "Edit"
                    ViewToolTip.SetToolTip(ST_EditLB, "Edit Question")
                    With TryCast(ST_EditLB, Control)
                        AddHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
                    End With
                End With

                ' The list must be built first, because VPST_Edit takes its position and width
                ' from ST_ViewListPanel.
                Load_ST_ViewList()

                With VPST_Edit
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right _
                            Or AnchorStyles.Bottom
                    .BackColor = AuxPanel_Back
                    ' The detail area starts one pixel above the bottom of the list panel, so the
                    ' two overlap by one pixel. For example, a list panel at y = 40 with height
                    ' 300 puts VPST_Edit at y = 339. It is 185 pixels tall and as wide as the list
                    ' panel.
                    .Location = New Point(24, ST_ViewListPanel.Location.Y _
                                            + (ST_ViewListPanel.Height - 1))
                    .Size = New Drawing.Size(ST_ViewListPanel.Width, 185)
                    With .Controls
                        .AddRange(New Control() {ST_tGenLB,
                                             ST_GeneLB,
                                             ST_DateLB,
                                             ST_CompLB,
                                             ST_ElapLB,
                                             ST_ScorLB,
                                             ST_qQueLB,
                                             ST_qElaLB,
                                             ST_qcElLB,
                                             ST_qcElIN,
                                             ST_qScoLB,
                                             ST_qIncLB,
                                             ST_qTimLB,
                                             ST_qTimIN})
                    End With
                    AddHandler .MouseClick, AddressOf Control_MouseClick
                    AddHandler .Resize, AddressOf Control_Resize
                    AddHandler .Paint, AddressOf ST_ViewListAux_Paint
                End With

                ' The Tag suffix "_fs_gene" is combined with the "norm" prefix to look up the
                ' resource norm_fs_gene. That is the same image ST_Gene shows for False, and
                ' ST_Gene shows the "pres" image for True.
                With ST_tGenLB
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    ' The toggle is placed 26 pixels in from VPST_Edit's right edge and is 21
                    ' pixels wide, which leaves a 5-pixel margin. It is anchored to the right.
                    .Location = New Point(VPST_Edit.ClientRectangle.Right - 26, 5)
                    .Size = New Drawing.Size(21, 21)
                    .Tag = "_fs_gene"
                    .Image = My.Resources.ResourceManager.GetObject("norm" & .Tag)
                    ViewToolTip.SetToolTip(ST_tGenLB, "Toggle General Details")
                    AddHandler .MouseDown, AddressOf Control_MouseDown
                    AddHandler .MouseClick, AddressOf Control_MouseClick
                    AddHandler .MouseLeave, AddressOf Control_MouseLeave
                    AddHandler .MouseUp, AddressOf Control_MouseUp
                End With

                With ST_GeneLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 12, FontStyle.Bold)
                    .ForeColor = ActivatedClr
                    .Location = New Point(10, 10)
                    .Text = "General Details" : .Hide()
                End With

                With ST_DateLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    ' Each general label's y is the previous label's bottom plus 10. For example,
                    ' ST_GeneLB at y = 10 with height 19 puts this label at y = 39. ST_DateLB and
                    ' ST_CompLB both get that same y.
                    .Location = New Point(15, ST_GeneLB.Height + ST_GeneLB.Location.Y + 10)
                    .TabStop = False : .Text = "Chronology: MM/DD/YY - HH:mm " & _
                    ChrW(8212) & " MM/DD/YY - HH:mm" : .Enabled = False
                    .Visible = False
                End With

                With ST_CompLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    .Location = New Point(15, ST_GeneLB.Height + ST_GeneLB.Location.Y + 10)
                    .TabStop = False : .Text = "Times Completed: n/a" : .Hide()
                End With

                With ST_ElapLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    .Location = New Point(15, ST_CompLB.Height + ST_CompLB.Location.Y + 10)
                    .TabStop = False : .Text = "Overall Time: n/a" : .Hide()
                End With

                With ST_ScorLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    .Location = New Point(15, ST_ElapLB.Height + ST_ElapLB.Location.Y + 10)
                    .TabStop = False : .Text = "Average Score: " & _
                    "n/a (Best: n/a | Worst: n/a)" : .Hide()
                End With

                ' The question heading uses nearly the same spot as ST_GeneLB (15,10 versus
                ' 10,10). The general view and the question view share one area of VPST_Edit.
                With ST_qQueLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or _
                              AnchorStyles.Right
                    .AutoSize = False : .BackColor = Color.Transparent
                    .Font = New Font("Arial", 12, FontStyle.Bold)
                    .ForeColor = ActivatedClr
                    .Location = New Point(15, 10)
                    .Size = New Drawing.Size(ST_Width, 21)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Text = "Question:" : .Hide()
                End With

                With ST_qElaLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or _
                              AnchorStyles.Right
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    .Location = New Point(15, ST_GeneLB.Height + ST_GeneLB.Location.Y + 10)
                    ' A maximum width of ST_Width with a maximum height of 0 leaves the height
                    ' unlimited. The auto-sized label therefore wraps its text within ST_Width.
                    .MaximumSize = New Drawing.Size(ST_Width, 0)
                    .TabStop = False : .TextAlign = ContentAlignment.MiddleLeft _
                    : .Text = "Overall Time: n/a" : .Hide()
                End With

                With ST_qScoLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or _
                              AnchorStyles.Right
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    .Location = New Point(15, ST_qElaLB.Height + ST_qElaLB.Location.Y + 10)
                    .Size = New Drawing.Size(ST_Width, 0) : .TextAlign = _
                    ContentAlignment.MiddleLeft : .Text = "Average Score: " & _
                    "n/a (0 / 0)" : .Hide()
                End With

                With ST_qIncLB
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or _
                              AnchorStyles.Right
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 10, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    .Location = New Point(15, ST_qScoLB.Height + ST_qScoLB.Location.Y + 10)
                    .Size = New Drawing.Size(ST_Width, 0) : .TextAlign = _
                     ContentAlignment.MiddleLeft : .Text = "Inclusion Ratio: " & _
                    "n/a (0 / 0)" : .Hide()
                End With

                With ST_qcElLB
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 9, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    ' The timing captions form a column anchored to the right, 287 pixels in from
                    ' VPST_Edit's width.
                    .Location = New Point(VPST_Edit.Width - 287, 26)
                    .MaximumSize = New Drawing.Size(ST_Width, 0)
                    .TabStop = False : .TextAlign = ContentAlignment.MiddleLeft _
                    : .Text = "Correct Time:" : .Hide()
                End With

                With ST_qcElIN
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 9, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    ' The value column starts 12.5 pixels after the caption ends. Point takes
                    ' Integers, so the sum is rounded to even: 100 + 70 + 12.5 = 182.5 gives 182,
                    ' and 101 + 70 + 12.5 = 183.5 gives 184.
                    .Location = New Point(ST_qcElLB.Location.X + ST_qcElLB.Width + 12.5, ST_qcElLB.Location.Y)
                    .Size = New Drawing.Size(ST_Width, 0) : .Text = "n/a"
                    .Hide()
                End With

                With ST_qTimLB
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 9, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    .Location = New Point(ST_qcElLB.Location.X, ST_qcElLB.Height + ST_qcElLB.Location.Y + 7)
                    .MaximumSize = New Drawing.Size(ST_Width, 0)
                    ' The minimum height of 48 keeps room for the three lines of captions even
                    ' before the text is measured.
                    .MinimumSize = New Drawing.Size(0, 48)
                    .TabStop = False : .TextAlign = ContentAlignment.MiddleLeft _
                    : .Text = "Best Time:" & vbCrLf & "Average Time:" & _
                        vbCrLf & "Worst Time:" : .Hide()
                End With

                With ST_qTimIN
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .AutoEllipsis = True
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 9, FontStyle.Bold)
                    .ForeColor = DeactivatedClr
                    ' The time values share ST_qcElIN's x and ST_qTimLB's y, so each value lines
                    ' up beside its caption.
                    .Location = New Point(ST_qcElLB.Location.X + ST_qcElLB.Width + 12.5, ST_qTimLB.Location.Y)
                    .MaximumSize = New Drawing.Size(ST_Width, 0)
                    .MinimumSize = New Drawing.Size(0, 48)
                    .TabStop = False : .TextAlign = ContentAlignment.MiddleLeft _
                    : .Text = "n/a" : .Hide()
                End With

                ' Only the six top-level items go directly into STPanel. The detail labels live
                ' inside VPST_Edit. Once this succeeds, STPanel.Controls.Count is above zero.
                STPanel.Controls.AddRange( _
                    {
                    ST_FResLB,
                    ST_ProfLB,
                    ST_ReseLB,
                    ST_EditLB,
                    ST_SearSB,
                    VPST_Edit
                     })
                ' With children now present, this recursive call takes the show branch. That
                ' branch has its own Try, so errors from ST_LoadSlot or ST_Gene are logged there
                ' and do not reach the Catch below.
                Load_STPanel()

            Catch ex As Exception : Console.WriteLine(ex.ToString) : End Try
        End If
    End Sub
End Class
