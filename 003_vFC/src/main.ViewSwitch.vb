' Switches the main form between its view panels and handles form start-up, closing and the
' search-option menu clicks. ViewSwitch calls DisengageCurrent to shut down the panel in
' CurrentViewPanel. It then loads the panel named by the clicked button's Tag and restyles every
' view button. Control_Click serves the option menus of three panels and picks its branch by which
' panel is enabled, checked in the order QA, ST, FS, so disengaging a panel also redirects these
' clicks. Option changes are written to the registry under vFcRegistryConfig and copied into the
' matching flags, and Load_QA_ViewList reads column widths and order back from the same key.
Imports System.IO

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When this is set, closing the form calls PromptHardSave before the settings are saved.
    ''' </summary>
    Private TestSlot As System.Xml.Linq.XDocument

    Private DialogHelper As Pelronor.GUI.DialogHelper
    ''' <summary>
    ''' Full path of the loaded profile file; main_Load returns early when it is already set, and
    ''' Load_QA_ViewList loads the slot only when it is set.
    ''' </summary>
    Protected Friend CurrentProfile As String

    Protected Friend QASearch As Search
    Protected Friend QASearchMenu As ContextMenu
    Private MI_QAAll, MI_QAQues, MI_QAAnsw, MI_QACase, MI_QAExact As MenuItem
    Private QA_ViewListPanel As ViewListPanel
    Public QA_ViewList As ViewList
    ''' <summary>
    ''' Passed to PromptSave when the QA panel is disengaged, so it must still point at the edited
    ''' entry at that moment.
    ''' </summary>
    Protected Friend SelectedIndex As Integer
    ''' <summary>
    ''' Declared as Object, so the .Text assignments in Control_Click are bound at run time rather
    ''' than checked at compile time.
    ''' </summary>
    Private QA_AnswLB, QA_AcAnLB As Object
    Private QA_QuesTX, QA_AnswTX, QA_AcAnTX As TextBox

    Protected Friend FS_SearCM As ContextMenu
    Private MI_FSCase, MI_FSExact As MenuItem

    ''' <summary>
    ''' The Tag of whichever of these two items is clicked becomes the answer text in Control_Click.
    ''' </summary>
    Private QA_TrueMI, QA_FalsMI As MenuItem

    Protected Friend ST_SearCM As ContextMenu
    Private MI_STCase, MI_STExact As MenuItem
    ''' <summary>
    ''' Also used as the default width of the QA question column, 350 pixels, when the registry
    ''' gives none.
    ''' </summary>
    Const ST_Width = 350

    ''' <summary>
    ''' The order matters: pending changes are offered for saving before VPQA_Revert discards them,
    ''' and the panel is disabled last so Control_Click stops routing menu clicks to the QA branch.
    ''' </summary>
    Protected Friend Sub Disengage_QAPanel()
        Try
            Me.Focus()
            PromptSave(SelectedIndex, False)
            VPQA_Revert(True)
            If QaFollowsSelectionEngaged Then
                QaFollowsSelectionEngaged = False
            End If
            If QASearch IsNot Nothing Then
                QASearch.EndSearch()
            End If
            With QAPanel
                .Enabled = False
                .Visible = False
            End With
        Catch ex As Exception
            ' An exception skips all remaining steps, including hiding the panel, and is only
            ' written to the console.
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Protected Friend Sub DisengageCurrent(currentVP As ViewButton)
        Try
            If currentVP IsNot Nothing Then currentVP.BackgroundColor = LightGrey
            ' The button's Tag string picks the matching disengage routine; a Tag not listed here
            ' only gets the grey background.
            Select Case currentVP.Tag
                Case "QAPanel"
                    Disengage_QAPanel()
                Case "STPanel"
                    Disengage_STPanel()
                Case "FSPanel"
                    Disengage_FSPanel()
                Case "IEPanel"
                    Disengage_IEPanel()
                Case "TSPanel"
                    DisengageTestPanel()
            End Select
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' CurrentViewPanel is read here but not assigned, so the caller keeps it pointing at the
    ''' active button.
    ''' </summary>
    Protected Friend Sub ViewSwitch(sender As ViewButton)
        Try
            If CurrentViewPanel IsNot Nothing Then
                DisengageCurrent(CurrentViewPanel)
            End If
            With sender
                Select Case sender.Tag
                    Case "QAPanel"
                        Load_QAPanel()
                    Case "STPanel"
                        Load_STPanel()
                    Case "FSPanel"
                        Load_FSPanel()
                    Case "IEPanel"
                        Load_IEPanel()
                    Case "TSPanel"
                        LoadTestPanel()
                End Select
                ' Resource names are built from the button's Name, so a button named X uses
                ' snap_X_normal and full_X_normal; the other buttons get the _min variants below.
                .SnappedImage = My.Resources.ResourceManager.GetObject("snap_" & .Name & "_normal")
                .FullImage = My.Resources.ResourceManager.GetObject("full_" & .Name & "_normal")
                .BackgroundColor = Panel_Back
            End With
            ' The loop variable is typed ViewButton, so any other kind of control in ViewPanel
            ' raises a cast exception that ends the restyling in the Catch below.
            For Each B As ViewButton In ViewPanel.Controls
                ' VP_Evr is excluded, so its images and colour stay as they are whatever panel is
                ' chosen.
                If B IsNot VP_Evr AndAlso B IsNot sender Then
                    B.SnappedImage = My.Resources.ResourceManager.GetObject("snap_" & B.Name & "_min")
                    B.FullImage = My.Resources.ResourceManager.GetObject("full_" & B.Name & "_min")
                    B.BackgroundColor = LightGrey
                End If
            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub TestPanel_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    ''' <summary>
    ''' Exceptions while the list is built are swallowed without output, so a failure leaves the
    ''' list partly configured.
    ''' </summary>
    Private Sub Load_QA_ViewList()
        Try
            With QA_ViewList.Columns
                ' Columns are added as Question, No., Answer, so their indexes are 0, 1 and 2 in
                ' that order, while the display indexes set below show No. first by default.
                .AddRange({VLQue, VLNo, VLAns})
            End With

            With VLNo
                .Name = "QA_VLNo"
                .Text = "No."
                .TextAlign = HorizontalAlignment.Center
                .DefaultSortOrder = SortOrder.Ascending
            End With

            With VLQue
                .Name = "QA_VLQue"
                .Text = "Question"
                .TextAlign = HorizontalAlignment.Left
                .DefaultSortOrder = SortOrder.Ascending
            End With

            With VLAns
                .Name = "QA_VLAns"
                .Text = "Answer"
                .TextAlign = HorizontalAlignment.Left
                .DefaultSortOrder = SortOrder.Ascending
            End With

            Try
                ' A missing value falls back to the given default (70, 350, 240); an exception
                ' such as a non-numeric value resets all three widths together.
                VLNo.Width = CInt(Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "QA_VLNo", 70))
                VLQue.Width = CInt(Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "QA_VLQue", ST_Width))
                VLAns.Width = CInt(Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "QA_VLAns", 240))
            Catch ex As Exception
                VLNo.Width = 70
                VLQue.Width = ST_Width
                VLAns.Width = 240
            End Try

            Try
                ' Applied after AddRange because display indexes only take effect once the columns
                ' belong to the list; a failure restores the order No., Question, Answer.
                VLNo.DisplayIndex = CInt(Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "QA_VLNo_DI", 0))
                VLQue.DisplayIndex = CInt(Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "QA_VLQue_DI", 1))
                VLAns.DisplayIndex = CInt(Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "QA_VLAns_DI", 2))
            Catch ex As Exception
                VLNo.DisplayIndex = 0
                VLQue.DisplayIndex = 1
                VLAns.DisplayIndex = 2
            End Try

            With QA_ViewList
                .AllowColumnReorder = True
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .BorderStyle = BorderStyle.None
                .FullRowSelect = True
                .GridLines = True
                .Location = New Point(1, 1)
                .MultiSelect = True
                .Scrollable = True
                ' For example, a client area of 1000 by 700 with a 200-wide ViewPanel gives a list
                ' of 775 by 510.
                .Size = New Size(Me.ClientSize.Width - ViewPanel.Width - 25, CInt(Me.ClientSize.Height - 190))
                .ShowItemToolTips = True
                .View = View.Details
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .DoubleClick, AddressOf QAListView_DoubleClick
                AddHandler .SelectedIndexChanged, AddressOf Control_SelectedIndexChanged
                AddHandler .ColumnClick, AddressOf Control_ListViewColumnClick
            End With

            With QA_ViewListPanel
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .GradientBackground = False
                .Location = New Point(24, 34)
                ' The panel is 2 pixels larger than the list, which sits at (1,1), so a 1-pixel
                ' frame shows around it.
                .Size = New Drawing.Size(QA_ViewList.Size.Width + 2, QA_ViewList.Size.Height + 2)
                .Controls.Add(QA_ViewList)
            End With

            ' Index 1 is the No. column because of the AddRange order, so the list starts sorted
            ' by number.
            Control_ListViewColumnClick(QA_ViewList, New ColumnClickEventArgs(1))
            QAPanel.Controls.Add(QA_ViewListPanel)
        Catch ex As Exception
        End Try
        ' Placed outside the Try, so the slot is loaded even when building the list failed.
        If CurrentProfile IsNot Nothing Then
            QA_LoadSlot(False)
        End If
    End Sub

    Private Sub main_Load(sender As Object, e As EventArgs)
        Try
            If CurrentProfile IsNot Nothing Then Exit Sub
            ' A missing key makes GetValue return Nothing, and a missing value returns "n/a";
            ' either way the profile manager is opened.
            Dim AutoLoad As String = CType(Microsoft.Win32.Registry.GetValue(RegSTR, "AutoLoad", "n/a"), String)
            If AutoLoad IsNot Nothing And AutoLoad <> "n/a" Then
                If File.Exists(AppDataSTR & Me.vFC_Path & AutoLoad) Then
                    ' The path is a plain concatenation of the three strings, with no separator
                    ' added between them.
                    CurrentProfile = AppDataSTR & Me.vFC_Path & AutoLoad
                    Load_Profile(CurrentProfile)
                    Reload_Profile()
                Else
                    ProfManage()
                End If
            Else
                ProfManage()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub main_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' On task-manager or Windows shutdown the handler returns at once, with no exit prompt and
        ' no saving.
        If (e.CloseReason = CloseReason.TaskManagerClosing) Or (e.CloseReason = CloseReason.WindowsShutDown) Then
            Exit Sub
        End If
        Dim proceed As Boolean = False
        ' The exit prompt is shown only when Pro_Clos is set; answering anything but Yes cancels
        ' the close.
        If Pro_Clos Then
            If DialogHelper.CreatePromptExit() = DialogResult.Yes Then
                proceed = True
            End If
        Else
            proceed = True
        End If
        If proceed Then
            If TestSlot IsNot Nothing Then PromptHardSave()
            Save_Settings()
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Shared click handler: the first enabled panel in the order QA, ST, FS decides how the menu
    ''' item is read, and clicks while no such panel is enabled do nothing.
    ''' </summary>
    Private Sub Control_Click(sender As Object, e As EventArgs)
        Try
            If QAPanel.Enabled = True Then
                If TypeOf sender Is MenuItem Then
                    Dim i As MenuItem = CType(sender, MenuItem)
                    If sender Is MI_QACase Or sender Is MI_QAExact Then
                        If i.Checked = True Then
                            i.Checked = False
                        Else
                            i.Checked = True
                        End If
                        ' The toggled state is stored under the item's own Name, so each option
                        ' item needs a distinct Name to keep its setting.
                        Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, i.Name, i.Checked, Microsoft.Win32.RegistryValueKind.DWord)
                        If sender Is MI_QACase Then
                            QA_CaseBL = i.Checked
                        ElseIf sender Is MI_QAExact Then
                            QA_ExacBL = i.Checked
                        End If
                    ElseIf sender Is MI_QAAll Or sender Is MI_QAQues Or sender Is MI_QAAnsw Then
                        ' The item's Tag is both the stored search type and the value compared
                        ' below to pick the default item.
                        Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "QA_Search_Type", i.Tag, Microsoft.Win32.RegistryValueKind.DWord)
                        QA_SearST = i.Tag
                        For Each I2 As MenuItem In QASearchMenu.MenuItems
                            ' Items with an empty Name are treated as the search-type choices; the
                            ' named case and exact toggles are skipped. The first pass clears the
                            ' old default and the second marks the first item whose Tag matches.
                            If I2.Name = Nothing And I2.DefaultItem Then
                                I2.DefaultItem = False
                            End If
                        Next
                        For Each I2 As MenuItem In QASearchMenu.MenuItems
                            If I2.Name = Nothing AndAlso QA_SearST = I2.Tag Then
                                I2.DefaultItem = True
                                Exit For
                            End If
                        Next
                    ElseIf sender Is QA_TrueMI Or sender Is QA_FalsMI Then
                        ' Choosing True or False puts the Tag into the answer label and box,
                        ' resets both acceptable-answer fields to the placeholder and clears
                        ' AcceptableAnswers on the current question.
                        QA_AnswLB.Text = sender.Tag
                        QA_AnswTX.Text = CStr(sender.Tag)

                        QA_AcAnLB.Text = PlaceholderAccetableAnswer
                        QA_AcAnTX.Text = PlaceholderAccetableAnswer
                        CurrentQuestionDetails.Answer = QA_AnswTX.Text : CurrentQuestionDetails.AcceptableAnswers = Nothing
                    End If
                End If
            ElseIf STPanel.Enabled = True Then
                If TypeOf sender Is MenuItem Then
                    Dim i As MenuItem = CType(sender, MenuItem)
                    If sender Is MI_STCase Or sender Is MI_STExact Then
                        If i.Checked = True Then
                            i.Checked = False
                        Else
                            i.Checked = True
                        End If
                        Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, i.Name, i.Checked, Microsoft.Win32.RegistryValueKind.DWord)
                        If sender Is MI_STCase Then
                            ST_CaseBL = i.Checked
                        ElseIf sender Is MI_STExact Then
                            ST_ExacBL = i.Checked
                        End If
                    Else

                        ' In the ST branch any menu item other than the case and exact toggles is
                        ' taken as a search-type choice.
                        Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "ST_Search_Type", i.Tag, Microsoft.Win32.RegistryValueKind.DWord)
                        ST_SearST = i.Tag
                        For Each I2 As MenuItem In ST_SearCM.MenuItems
                            If I2.Name = Nothing And I2.DefaultItem Then
                                I2.DefaultItem = False
                            End If
                        Next
                        For Each I2 As MenuItem In ST_SearCM.MenuItems
                            If I2.Name = Nothing AndAlso ST_SearST = I2.Tag Then
                                I2.DefaultItem = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            ElseIf FSPanel.Enabled = True Then
                If TypeOf sender Is MenuItem Then
                    Dim i As MenuItem = CType(sender, MenuItem)
                    If sender Is MI_FSCase Or sender Is MI_FSExact Then
                        If i.Checked = True Then
                            i.Checked = False
                        Else
                            i.Checked = True
                        End If
                        Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, i.Name, i.Checked, Microsoft.Win32.RegistryValueKind.DWord)
                        If sender Is MI_FSCase Then
                            FS_CaseBL = i.Checked
                        ElseIf sender Is MI_FSExact Then
                            FS_ExacBL = i.Checked
                        End If
                    Else
                        ' As in the ST branch, every item other than the two toggles is stored and
                        ' applied as the FS search type.
                        Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_Search_Type", i.Tag, Microsoft.Win32.RegistryValueKind.DWord)
                        FS_SearST = i.Tag
                        For Each I2 As MenuItem In FS_SearCM.MenuItems
                            If I2.Name = Nothing And I2.DefaultItem Then
                                I2.DefaultItem = False
                            End If
                        Next
                        For Each I2 As MenuItem In FS_SearCM.MenuItems
                            If I2.Name = Nothing AndAlso FS_SearST = I2.Tag Then
                                I2.DefaultItem = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub Control_Leave(sender As Object, e As EventArgs)
        ' Leaving any of the three QA text boxes ends editing through QaEdit(False).
        If sender Is QA_QuesTX Or sender Is QA_AnswTX Or sender Is QA_AcAnTX Then
            QaEdit(False)
        End If
    End Sub

End Class
