' Builds and runs the main form's import/export view: a panel of hover buttons, an export-details
' subpanel with placeholder text boxes, and file-dialog entry points for importing profiles and
' question packs. Load_IEPanel builds the whole panel on its first call and then calls itself to
' show it; later calls only show and enable it again. Disengage_IEPanel and IE_TestSlot_Null turn
' the view back off and reset the shared import/export flags. Each import method clears both
' import and export state first, opens a dialog, and then calls ReadySystem. After that it either
' imports at once or hands the chosen path on through IE_Import_QuestionPack.
Imports System.Reflection
Imports System.Reflection.Assembly
Imports System.Text.RegularExpressions

Partial Public Class main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Read only in the build branch of Load_IEPanel, so it must be set before the first call; a
    ''' later change does not recolour a panel that is already built.
    ''' </summary>
    Protected Friend Panel_BackColor As Color

#Region "IE (Import/Export)"
    'Panel Controls
    Dim IE_ImpoLB, IE_ExpoLB, IE_ExDeLB As Label
    ''' <summary>
    ''' Typed as Object because their class is only found at run time in Cypher.dll; members are
    ''' reached by late binding or through CType(..., Label).
    ''' </summary>
    Dim IE_ImpoBT, IE_ImQPBT, IE_IQP1BT, IE_ExpoBT, IE_ExQPBT, IE_QPReBT, IE_QPExBT, IE_QPCaBT, IE_QPImBT As Object

    ''' <summary>
    ''' Set by the profile and question pack import methods before ReadySystem; the v1.0 zip import
    ''' leaves it unchanged.
    ''' </summary>
    Private IE_Import_Loc As String

    Dim IE_DescTX As TextBox
    Dim IE_AuthTX As TextBox
    Dim IE_CateTX As TextBox
    Dim IE_VersNU As NumericUpDown
    Dim IE_DateDP As DateTimePicker
    ''' <summary>
    ''' These defaults act as placeholder text: the key and leave handlers compare against them
    ''' exactly, so editing a default here changes what counts as "untouched".
    ''' </summary>
    Private IE_NameTX_Def As String = "Question Pack Name", IE_AuthTX_Def As String = "Question Pack Author", IE_CateTX_Def As String = "Question Pack Category", IE_DescTX_Def As String = "Question Pack Description"

#End Region

    Protected Friend Sub Load_IEPanel()
        ' A non-empty Controls collection is the only sign that the panel was already built,
        ' because the controls are added as the last step of the build branch. The first call
        ' builds the panel, then shows and enables it as a later call does.
        If IEPanel.Controls.Count > 0 Then
            With IEPanel : .Enabled = True : .Visible = True : End With
            OptionStates_Panel(IEPanel)
        Else
            ' Places the panel to the right of ViewPanel and makes it fill the rest of the client
            ' area. For example, a 900x600 client area with a 200-wide ViewPanel gives location
            ' (200,0) and size 700x600. Anchoring on all four sides makes it stretch as the form
            ' is resized.
            With IEPanel
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .BackColor = Panel_BackColor
                .BorderStyle = BorderStyle.None
                .Name = "IEPanel"
                .Location = New Point(ViewPanel.Width, 0)
                .Size = New Size(Me.ClientSize.Width - ViewPanel.Width, Me.ClientSize.Height)
                ' Kept hidden and disabled while it is being filled; the recursive call at the end
                ' of this branch shows it.
                .Visible = False : .Enabled = False
            End With
            Me.Controls.Add(IEPanel)

            'Labels / Boxes
            CypherAssembly = LoadFrom(CoreSTR + "\Cypher.dll")
            ' If the type name is not found, GetType returns Nothing and the next line throws.
            ' Nothing in this method catches it, so the error goes to the caller.
            CypherType = CypherAssembly.GetType("Cypher.Pelronor.Controls.Hover_Label")
            ' With BindingFlags.CreateInstance and no arguments, the parameterless constructor
            ' runs, and each call returns a separate instance. All nine buttons are built this way
            ' before any of them is laid out.
            IE_ImpoBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_IQP1BT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_ImQPBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_ExQPBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_ExpoBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_QPCaBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_QPImBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_QPReBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)
            IE_QPExBT = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", Nothing)

            'Labels
            With IE_ImpoLB
                .AutoSize = False
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_impo_lb
                .ClientSize = New Size(125, 25)
                .Location = New Point(34, 25)
            End With

            'Buttons - Import / Export
            With CType(IE_ImpoBT, Label)
                .AutoSize = False
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_prof_norm
                ' Buttons stack down the column 5 px apart, indented 25 px from the label. The
                ' label at (34,25), 25 high, puts this button at (59,55); the next ones land at y
                ' 95 and 135.
                .Location = New Point(IE_ImpoLB.Location.X + 25, IE_ImpoLB.Location.Y + IE_ImpoLB.Height + 5)
                .TabStop = False
                ' The Tag equals the prefix of the button's _norm background resource. The import
                ' and export profile buttons share "ie_prof", so the Tag alone does not tell them
                ' apart.
                .Tag = "ie_prof"
                .Size = New Size(125, 35)
                ViewToolTip.SetToolTip(IE_ImpoBT, "Import Profile")
                ' The same four shared mouse handlers go on every Cypher button, so any per-button
                ' behaviour there has to come from the sender, including its Tag.
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With

            With CType(IE_IQP1BT, Label)
                .AutoSize = False
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_qpa1_norm
                ' IE_ImpoBT is an Object, so its Location and Height are resolved by late binding
                ' at run time.
                .Location = New Point(IE_ImpoLB.Location.X + 25, IE_ImpoBT.Location.Y + IE_ImpoBT.Height + 5)
                .TabStop = False
                .Tag = "ie_qpa1"
                .Size = New Size(125, 35)
                ViewToolTip.SetToolTip(IE_IQP1BT, "Import vFlash Card v1.0 Question Pack")
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With

            With CType(IE_ImQPBT, Label)
                .AutoSize = False
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_qpac_norm
                .Location = New Point(IE_ImpoLB.Location.X + 25, IE_IQP1BT.Location.Y + IE_IQP1BT.Height + 5)
                .TabStop = False
                .Tag = "ie_qpac"
                .Size = New Size(125, 35)
                ViewToolTip.SetToolTip(IE_ImQPBT, "Import Question Pack")
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With

            With IE_ExpoLB
                .AutoSize = False
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_expo_lb
                .ClientSize = New Size(125, 25)
                ' The export group starts 25 px below the last import button instead of 5: 135 +
                ' 35 + 25 puts this label at y 195, with its buttons at y 225 and 265.
                .Location = New Point(IE_ImpoLB.Location.X, CType(IE_ImQPBT, Label).Location.Y + CType(IE_ImQPBT, Label).Height + 25)
                .TabStop = False
            End With

            With CType(IE_ExpoBT, Label)
                .AutoSize = False
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_prof_norm
                .Location = New Point(IE_ExpoLB.Location.X + 25, IE_ExpoLB.Location.Y + IE_ExpoLB.Height + 5)
                .TabStop = False
                .Tag = "ie_prof"
                .Size = New Size(125, 35)
                ViewToolTip.SetToolTip(IE_ExpoBT, "Export Profile")
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With

            With CType(IE_ExQPBT, Label)
                .AutoSize = False
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_qpac_norm
                .Location = New Point(IE_ExpoLB.Location.X + 25, IE_ExpoBT.Location.Y + IE_ExpoBT.Height + 5)
                .TabStop = False
                .Tag = "ie_qpac"
                .Size = New Size(125, 35)
                ViewToolTip.SetToolTip(IE_ExQPBT, "Export Question Pack")
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With

            With IE_ExPanel
                .BackColor = Color.Transparent
                .Controls.AddRange({IE_ExDeLB, IE_NameTX, IE_AuthTX, IE_CateTX, IE_VersNU, IE_DateDP, IE_DescTX, IE_QPReBT, IE_QPExBT})
                ' The details panel sits 20 px above the first import button (55 - 20 = 35). It
                ' starts at x 225, clear of the button column, which ends at 59 + 125 = 184.
                .Location = New Point(225, CType(IE_ImpoBT, Label).Location.Y - 20)
                .Size = New Size(420, 315)
                .TabStop = False
                ' It stays hidden after the build; nothing in this file shows it.
                .Hide()
            End With

            Dim Engravers_13B As New Font("Arial", 11, FontStyle.Bold)
            With IE_ExDeLB
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_export_details
                .Location = New Point(0, 0)
                .Size = New Size(195, 29)
                .TabStop = False
            End With

            With IE_NameTX
                .ForeColor = ActivatedClr
                ' Inside the details panel, rows start below the 29-high header: 0 + 29 + 5 = 34
                ' for the name and author row.
                .Location = New Point(0, IE_ExDeLB.Location.Y + IE_ExDeLB.Height + 5)
                .Size = New Size(270, 21)
                .TabStop = False
                .Text = IE_NameTX_Def
                ViewToolTip.SetToolTip(IE_NameTX, "Set the Question Pack's Name")
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With

            With IE_AuthTX
                .ForeColor = ActivatedClr
                .Location = New Point(IE_NameTX.Location.X + IE_NameTX.Width + 5, IE_NameTX.Location.Y)
                ' The width comes from CypherMin, unlike the fixed widths of the other boxes.
                .Size = New Size(CypherMin, 21)
                .TabStop = False
                .Text = IE_AuthTX_Def
                ViewToolTip.SetToolTip(IE_AuthTX, "Set the Question Pack's Author")
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With

            With IE_CateTX
                .ForeColor = ActivatedClr
                .Location = New Point(IE_NameTX.Location.X, IE_NameTX.Location.Y + IE_NameTX.Height + 5)
                .Size = New Size(270, 21)
                .TabStop = False
                .Text = IE_CateTX_Def
                ViewToolTip.SetToolTip(IE_CateTX, "Set the Question Pack's Category")
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With

            With IE_VersNU
                .DecimalPlaces = 1
                .ForeColor = ActivatedClr
                .Increment = 0.1D
                ' The version box sits beside the category box: 270 + 5 puts it at x 275.
                .Location = New Point(IE_CateTX.Location.X + IE_CateTX.Width + 5, IE_NameTX.Location.Y + IE_NameTX.Height + 5)
                .Size = New Size(50, 21)
                .TabStop = False
                .TextAlign = HorizontalAlignment.Center
                ' One decimal place with a 0.1 step shows "1.0" and spins to 1.1. The value stays
                ' inside the control's default 0 to 100 range.
                .Value = 1
                ViewToolTip.SetToolTip(IE_VersNU, "Set Question Pack's Version")
                ' It gets no placeholder handlers, since it has no default text.
                AddHandler .GotFocus, AddressOf Control_HideCaret
            End With

            With IE_DateDP
                ' Shows day, month and two-digit year separated by dots.
                .CustomFormat = "dd.MM.yy"
                .ForeColor = ActivatedClr
                .Format = DateTimePickerFormat.Custom
                ' 275 + 50 + 5 puts the picker at x 330; adding its width of 90 ends it at x 420,
                ' the panel's width.
                .Location = New Point(IE_VersNU.Location.X + IE_VersNU.Width + 5, IE_CateTX.Location.Y)
                ' Spin buttons replace the calendar drop-down and change whichever date field is
                ' selected.
                .ShowUpDown = True
                .DropDownAlign = LeftRightAlignment.Right
                .Size = New Size(90, 21)
                .TabStop = False
                ViewToolTip.SetToolTip(IE_DateDP, "Set the Question Pack's Modification Date")
            End With

            With IE_DescTX
                .ForeColor = ActivatedClr
                .Location = New Point(IE_CateTX.Location.X, IE_CateTX.Location.Y + IE_CateTX.Height + 5)
                .Multiline = True
                ' It spans the full 420 px panel width; with the boxes above it, its bottom edge
                ' comes to about y 251.
                .Size = New Size(420, 165)
                .TabStop = False
                .Text = IE_DescTX_Def
                ViewToolTip.SetToolTip(IE_DescTX, "Set the Question Pack's Description")
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With

            With CType(IE_QPReBT, Label)
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_qpre_norm
                ' The two action buttons sit right-aligned under the description: 275 + 65 = 340
                ' and 345 + 75 = 420, so together they end at the panel's right edge.
                .Location = New Point(IE_DescTX.Location.X + 275, IE_DescTX.Location.Y + IE_DescTX.Height + 5)
                .Size = New Size(65, 26)
                .TabStop = False
                .Tag = "ie_qpre"
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With

            With CType(IE_QPExBT, Label)
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_qpex_norm
                .Location = New Point(IE_DescTX.Location.X + 345, IE_DescTX.Location.Y + IE_DescTX.Height + 5)
                .Size = New Size(75, 26)
                .TabStop = False
                .Tag = "ie_qpex"
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With


            ' Runs before the AddRange below so that IE_ImPanel is already set up when it is
            ' added.
            IE_ImPanel_Load()
            ' Adding these children is what makes IEPanel.Controls non-empty, and that switches
            ' later calls to the show branch.
            IEPanel.Controls.AddRange({IE_ImpoLB, IE_ImpoBT, IE_IQP1BT, IE_ImQPBT, IE_ExpoLB, IE_ExpoBT, IE_ExQPBT, IE_ImPanel, IE_ExPanel})
            ' This second call shows and enables the panel. It cannot recurse again, because the
            ' controls were just added.
            Load_IEPanel()
        End If
    End Sub
    Protected Friend Sub Disengage_IEPanel()
        Try
            ' Clears the export flag and hides the panel but keeps its controls, so the next
            ' Load_IEPanel shows it again without rebuilding.
            IE_Export_QuestionPack = False
            With IEPanel : .Visible = False : .Enabled = False : End With
        Catch ex As Exception
            ' Errors here are only written to the console and are not raised.
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The export buttons exist once the view has been built (Load_IEPanel). Leaving the question
    ''' pack view falls back to the question view.
    ''' </summary>
    Protected Friend Sub IE_TestSlot_Null()
        ' Clears both the export and import flags.
        IE_ExQP = False : IE_ImQP = False
        ' In a single-line If, every statement after Then is conditional, so both export buttons
        ' are disabled only once the panel has been built. Before that, IE_ExpoBT is Nothing and
        ' the line does nothing.
        If IE_ExpoBT IsNot Nothing Then CType(IE_ExpoBT, Label).Enabled = False : CType(IE_ExQPBT, Label).Enabled = False
        If CurrentViewPanel Is VP_QPk Then CurrentViewPanel = VP_Que
    End Sub

    ''' <summary>
    ''' Works with IE_Control_PreviewKeyDown: that handler removes the placeholder when a key is
    ''' pressed, and this one puts it back if the box is left empty.
    ''' </summary>
    Private Sub IE_Control_Leave(sender As Object, e As EventArgs)
        Try
            If sender Is IE_NameTX Or sender Is IE_AuthTX Or sender Is IE_CateTX Or sender Is IE_DescTX Then
                With CType(sender, TextBox)
                    ' Only a truly empty box gets its default back; text of spaces alone is kept.
                    If .Text = "" Then
                        If sender Is IE_NameTX Then
                            .Text = IE_NameTX_Def
                        ElseIf sender Is IE_AuthTX Then
                            .Text = IE_AuthTX_Def
                        ElseIf sender Is IE_CateTX Then
                            .Text = IE_CateTX_Def
                        ElseIf sender Is IE_DescTX Then
                            .Text = IE_DescTX_Def
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' PreviewKeyDown fires for any key that reaches the box, Tab and arrows included. So any key
    ''' press on an untouched box clears it, not only typing.
    ''' </summary>
    Private Sub IE_Control_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs)
        Try
            If sender Is IE_NameTX Or sender Is IE_AuthTX Or sender Is IE_CateTX Or sender Is IE_DescTX Then
                With CType(sender, TextBox)
                    If sender Is IE_NameTX Then
                        ' The whole text is compared with the default, so only a box that still
                        ' shows exactly its default is cleared.
                        If .Text = IE_NameTX_Def Then .Text = Nothing
                    ElseIf sender Is IE_AuthTX Then
                        If .Text = IE_AuthTX_Def Then .Text = Nothing
                    ElseIf sender Is IE_CateTX Then
                        If .Text = IE_CateTX_Def Then .Text = Nothing
                    ElseIf sender Is IE_DescTX Then
                        If .Text = IE_DescTX_Def Then .Text = Nothing
                    End If
                End With
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Protected Friend Sub IE_ProImport(ShowPM As Boolean, Optional DirectImport As Boolean = False)
        Try
            ' Both import and export states are set False before the dialog opens, so cancelling
            ' it leaves neither one set.
            IE_Import_QuestionPack(Nothing) = False : IE_Export_QuestionPack = False
            Using OpenFile As New OpenFileDialog
                OpenFile.Title = "Import Profile" : OpenFile.Filter = "vFlash Card Profile|*.epf"
                If OpenFile.ShowDialog = DialogResult.OK Then
                    ' The path is stored before ReadySystem runs, so it is already available while
                    ' that call does its work.
                    IE_Import_Loc = OpenFile.FileName : ReadySystem()
                    ' DirectImport imports right away and passes ShowPM along. Otherwise the path
                    ' is only handed to IE_Import_QuestionPack with True.
                    If DirectImport Then
                        IE_ImportAction(OpenFile.FileName, ShowPM)
                    Else
                        IE_Import_QuestionPack(OpenFile.FileName) = True
                    End If
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens zip files and always imports them at once. It does not update IE_Import_Loc.
    ''' </summary>
    Protected Friend Sub IE_QPk1_Import()
        Try
            IE_Import_QuestionPack(Nothing) = False : IE_Export_QuestionPack = False
            Using OpenFile As New OpenFileDialog
                OpenFile.Title = "Import vFlash Card v1.0 Question Pack" : OpenFile.Filter = "vFlash Card Question Pack|*.zip"
                If OpenFile.ShowDialog = DialogResult.OK Then
                    ReadySystem()
                    ' The two flags are fixed here, so this route cannot be configured by its
                    ' caller.
                    IE_ImportQPk1_Action(OpenFile.FileName, True, False)
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Protected Friend Sub IE_QPac_Import(Optional DirectImport As Boolean = False)
        Try
            IE_Import_QuestionPack(Nothing) = False : IE_Export_QuestionPack = False
            Using OpenFile As New OpenFileDialog
                ' Uses the same *.epf extension as the profile import, so the chosen dialog, not
                ' the file type, decides which import runs.
                OpenFile.Title = "Import vFlash Card Question Pack" : OpenFile.Filter = "vFlash Card Question Pack|*.epf"
                If OpenFile.ShowDialog = DialogResult.OK Then
                    IE_Import_Loc = OpenFile.FileName : ReadySystem()
                    If DirectImport Then
                        ' Passes True as the second argument, where IE_ProImport passes its
                        ' ShowPM.
                        IE_ImportAction(IE_Import_Loc, True)
                    Else
                        IE_Import_QuestionPack(IE_Import_Loc) = True
                    End If
                End If
            End Using
        Catch ex As Exception
            ' As in the other import methods, a failure in the dialog or the import is written to
            ' the console and goes no further.
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

End Class
