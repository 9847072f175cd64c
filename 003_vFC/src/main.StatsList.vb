' Drives the statistics view of the main form: a details list with one row per question, filled
' from the Stat element of the TestSlot XML, with column widths and order kept in the registry.
' Load_ST_ViewList must run first, since it creates the column headers, wires the list's event
' handlers and places the list in STPanel. After that, ST_LoadSlot fills the rows and ST_SaveState
' writes the layout back. Other panels reach a question through ST_Stat, which selects its row by
' the one-based number in the No. column. VPST_Revert resets ST_SeleIndx to -1, Disengage_STPanel
' and ST_TestSlot_Null set ST_Gene back to True, and ST_Stat sets ST_Gene to False when it picks a
' row.
Imports System
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Reflection
Imports System.Resources
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.WindowsAPICodePack.Shell


Partial Public Class main
    Inherits Form

    'One of the most essential part of the project; the ViewPanels offer a front panel to the user.
    'Clicking the Buttons visible on it will make the appropriate Panels visible/usable

    'SeleIndex Pointer. It reminds vFc's built-in parse function where exactly to insert
    'the just-parsed question.
    'FS_SeleIndx is the SeleIndx for the FindSavePanel. It was FindSaveTemplate but
    'SeleIndx is used for it so that the code could be more adaptable

#Region " ST_Declarations "
    Protected Friend ST_ViewListPanel As ViewListPanel
    Protected Friend ST_SearSB As Search
    ''' <summary>
    ''' The three label fields carry no type, so ST_TestSlot_Null casts each to Label before
    ''' disabling it.
    ''' </summary>
    Private ST_FResLB
    Private ST_ReseLB
    Private ST_EditLB
    ''' <summary>
    ''' The six column headers stay Nothing until Load_ST_ViewList creates them, and ST_SaveState
    ''' skips any that are still Nothing.
    ''' </summary>
    Private ST_VL_Indx As ViewListColumnHeader
    Private ST_VL_Ques As ViewListColumnHeader
    Private ST_VL_OEla As ViewListColumnHeader
    Private ST_VL_AEla As ViewListColumnHeader
    Private ST_VL_Corr As ViewListColumnHeader
    Private ST_VL_Comp As ViewListColumnHeader
    Private ST_qElaLB As Label
    Private ST_qScoLB As Label
    Private ST_qIncLB As Label
    Private ST_qcElIN As Label
    Private ST_qTimIN As Label
#End Region

    ''' <summary>
    ''' Hides and disables the statistics panel after ending any running search and dropping the
    ''' list selection, so no row stays picked for the next visit; ST_Gene goes back to True, the
    ''' value ST_Stat clears when it picks a single question.
    ''' </summary>
    Protected Friend Sub Disengage_STPanel()

        Try
            If ST_SearSB IsNot Nothing Then
                ST_SearSB.EndSearch()
            End If
            If ST_ViewList.Items.Count > 0 Then ST_ViewList.SelectedItems.Clear()
            ST_Gene = True
            With STPanel
                .Visible = False
                .Enabled = False
            End With
        Catch e As Exception
            Console.WriteLine(e.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Brings the panel to its empty state: placeholder labels, ST_SeleIndx at -1 through
    ''' VPST_Revert's defaults, no rows, and the three action labels and ST_tGenLB disabled.
    ''' </summary>
    Protected Friend Sub ST_TestSlot_Null()

        Try
            VPST_Revert()
            ST_ViewList.Items.Clear()
            CType(ST_FResLB, Label).Enabled = False
            CType(ST_ReseLB, Label).Enabled = False
            CType(ST_EditLB, Label).Enabled = False
            ST_Gene = True
            ST_tGenLB.Enabled = False
        Catch e As Exception
            Console.WriteLine(e.ToString)
        End Try

    End Sub

    Protected Friend Sub Load_ST_ViewList()

        Try
            'On the following lines, all the fields necessary to temporally referred to the
            'ST_ViewList's columns and set their width basing on data from the vFC_Reg's Things.
            'In case that ST_ViewList's column's Width isn't saved in the registry, set it to
            'a default value.
            ' The columns stand from here on: Save_Settings saves only the ones that stand.
            Me.ST_VL_Indx = New ViewListColumnHeader() : Me.ST_VL_Ques = New ViewListColumnHeader() : Me.ST_VL_OEla = New ViewListColumnHeader()
            Me.ST_VL_AEla = New ViewListColumnHeader() : Me.ST_VL_Corr = New ViewListColumnHeader() : Me.ST_VL_Comp = New ViewListColumnHeader()
            ' AddRange puts Ques first, so the question text is each row's item Text (column 0)
            ' and the No. column is SubItems(1), which ST_LoadSlot fills and ST_Stat searches.
            With ST_ViewList.Columns
                .AddRange(New ColumnHeader() {ST_VL_Ques, ST_VL_Indx, ST_VL_OEla, ST_VL_AEla, ST_VL_Corr, ST_VL_Comp})
                Try
                    ' Each width falls back to its default when the value name is absent; any
                    ' exception in this block resets all six widths, even those already read.
                    ST_VL_Indx.Width = Registry.GetValue(vFcRegistryConfig, "ST_VL_Indx", 34)
                    ST_VL_Ques.Width = Registry.GetValue(vFcRegistryConfig, "ST_VL_Ques", 300)
                    ST_VL_OEla.Width = Registry.GetValue(vFcRegistryConfig, "ST_VL_OEla", 115)
                    ST_VL_AEla.Width = Registry.GetValue(vFcRegistryConfig, "ST_VL_AEla", 115)
                    ST_VL_Corr.Width = Registry.GetValue(vFcRegistryConfig, "ST_VL_Corr", 90)
                    ST_VL_Comp.Width = Registry.GetValue(vFcRegistryConfig, "ST_VL_Comp", 90)
                Catch e As Exception
                    ST_VL_Indx.Width = 34
                    ST_VL_Ques.Width = 300
                    ST_VL_OEla.Width = 115
                    ST_VL_AEla.Width = 115
                    ST_VL_Corr.Width = 90
                    ST_VL_Comp.Width = 90
                End Try
                Try
                    ' Display order is stored under the same names with a _DI suffix, as
                    ' ST_SaveState writes it.
                    ST_VL_Indx.DisplayIndex = Registry.GetValue(vFcRegistryConfig, "ST_VL_Indx_DI", 0)
                    ST_VL_Ques.DisplayIndex = Registry.GetValue(vFcRegistryConfig, "ST_VL_Ques_DI", 1)
                    ST_VL_OEla.DisplayIndex = Registry.GetValue(vFcRegistryConfig, "ST_VL_OEla_DI", 4)
                    ST_VL_AEla.DisplayIndex = Registry.GetValue(vFcRegistryConfig, "ST_VL_AEla_DI", 5)
                    ST_VL_Corr.DisplayIndex = Registry.GetValue(vFcRegistryConfig, "ST_VL_Corr_DI", 6)
                    ST_VL_Comp.DisplayIndex = Registry.GetValue(vFcRegistryConfig, "ST_VL_Comp_DI", 7)
                Catch e As Exception
                    ST_VL_Indx.DisplayIndex = 0
                    ST_VL_Ques.DisplayIndex = 1
                    ST_VL_OEla.DisplayIndex = 2
                    ST_VL_AEla.DisplayIndex = 3
                    ST_VL_Corr.DisplayIndex = 4
                    ST_VL_Comp.DisplayIndex = 5
                End Try
            End With

            'Then finally set a Text in each one of them
            ST_VL_Indx.Text = "No."
            ST_VL_Ques.Text = "Question"
            ST_VL_OEla.Text = "Over. Elapsed"
            ST_VL_AEla.Text = "Aver. Elapsed"
            ST_VL_Corr.Text = "Correct"
            ST_VL_Comp.Text = "Asked"
            ST_VL_Indx.TextAlign = HorizontalAlignment.Center
            ST_VL_OEla.TextAlign = HorizontalAlignment.Center
            ST_VL_AEla.TextAlign = HorizontalAlignment.Center
            ST_VL_Corr.TextAlign = HorizontalAlignment.Center
            ST_VL_Comp.TextAlign = HorizontalAlignment.Center
            ST_VL_Indx.DefaultSortOrder = SortOrder.Ascending
            ST_VL_Corr.DefaultSortOrder = SortOrder.Descending
            ST_VL_Comp.DefaultSortOrder = SortOrder.Descending

            'Now assign the new properties to the ST_ViewList
            With ST_ViewList
                .AllowColumnReorder = True
                .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom Or AnchorStyles.Top
                .BorderStyle = BorderStyle.None
                .FullRowSelect = True
                .Location = New Point(1, 1)
                .MultiSelect = False
                .Sorting = SortOrder.Ascending
                .Scrollable = True
                ' The list fills the room left of ViewPanel: with a 900 by 600 client area and a
                ' 200-wide ViewPanel it becomes 675 by 410, and the host panel below is 2 pixels
                ' larger each way around the list placed at (1,1).
                .Size = New Size(ClientSize.Width - ViewPanel.Width - 25, ClientSize.Height - 190)
                .ShowItemToolTips = True
                .View = View.Details
                ' Setting an item's Selected in ST_Stat raises SelectedIndexChanged and so reaches
                ' Control_SelectedIndexChanged wired here.
                AddHandler .ColumnWidthChanging, AddressOf Control_ListViewColumnWidthChanging
                AddHandler .ColumnClick, AddressOf Control_ListViewColumnClick
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .SelectedIndexChanged, AddressOf Control_SelectedIndexChanged
            End With

            With ST_ViewListPanel
                .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom Or AnchorStyles.Top
                .GradientBackground = False
                .Location = New Point(24, 34)
                .Size = New Size(ST_ViewList.Size.Width + 2, ST_ViewList.Size.Height + 2)
                .Controls.Add(ST_ViewList)
            End With


            STPanel.Controls.Add(ST_ViewListPanel)

            ' Runs the column-click handler as if column 1, the No. column in collection order,
            ' had been clicked, so the list starts in the state that handler sets for it.
            Control_ListViewColumnClick(ST_ViewList, New ColumnClickEventArgs(1))

        Catch e As Exception
            Console.WriteLine(e.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the rows from TestSlot's Stat element, one row per item child, then refreshes
    ''' through ST_GetStat; with no TestSlot only the labels are reset and the existing rows stay.
    ''' </summary>
    Protected Friend Sub ST_LoadSlot()

        Try
            If TestSlot Is Nothing Then
                VPST_Revert()
                Return
            End If

            If ST_ViewList.Items.Count > 0 Then If ST_ViewList.SelectedItems.Count > 0 Then ST_ViewList.SelectedItems.Clear()

            ' Any exception below, such as a missing indx, ctot, aver, corr or comp attribute,
            ' jumps to the outer Catch: rows added so far stay and ST_GetStat is not called.
            If Not IsTestSlotNull("Stat") Then
                ST_ViewList.Items.Clear()
                For Each xQueStat As XElement In TestSlot.Root.Element("Stat").Elements()
                    If xQueStat.Name = "item" Then
                        'qNewItem is the Item related to the qListViewItem upon which the for loop
                        'in question is currently iterating.
                        'xQuestion is the Question currently fetched by the Foreach loop.
                        Dim qNewItem As New ListViewItem
                        With qNewItem
                            ' The first added subitem becomes SubItems(1) because a new item
                            ' already holds its Text as subitem 0; indx is zero-based and shown
                            ' one-based, so indx 0 shows as 1.
                            .SubItems.Add(Convert.ToInt32(xQueStat.Attribute("indx").Value) + 1)
                            Try
                                ' The question text is found by comparing indx attribute strings
                                ' with the Ques entries; with no match Text stays empty, while a
                                ' missing element or attribute gives the fallback text instead.
                                For Each xQuestion As XElement In TestSlot.Root.Element("Ques").Elements()
                                    If xQuestion.Attribute("indx").Value = xQueStat.Attribute("indx").Value Then
                                        .Text = xQuestion.Element("ques").Value
                                        Exit For
                                    End If
                                Next
                            Catch ex As Exception
                                .Text = "Question Text Unavailable"
                                Console.WriteLine(ex.ToString)
                            End Try
                            ' Times are stored in milliseconds: ctot 12340 shows as 12.34 sec.,
                            ' and with digit grouping 1234500 shows as 1,234.50 sec. under a
                            ' culture that groups with commas.
                            .SubItems.Add(FormatNumber((Convert.ToInt32(xQueStat.Element(
                             "time").Attribute("ctot").Value) / 1000), 2, TriState.True, TriState.UseDefault, TriState.True) & " sec.")
                            .SubItems.Add(FormatNumber((Convert.ToInt32(xQueStat.Element(
                             "time").Attribute("aver").Value) / 1000), 2, TriState.True, TriState.UseDefault, TriState.True) & " sec.")
                            .SubItems.Add(xQueStat.Attribute("corr").Value.ToString)
                            .SubItems.Add(xQueStat.Attribute("comp").Value.ToString)
                        End With
                        ST_ViewList.Items.Add(qNewItem)
                    End If
                Next
                ' Called with -1 and True, the values VPST_Revert gives ST_SeleIndx and
                ' Disengage_STPanel gives ST_Gene.
                ST_GetStat(-1, True)
            Else
                ST_ViewList.Items.Clear()
                Console.WriteLine("TestSlot - Stat = Null")
            End If

        Catch e As Exception
            Console.WriteLine(e.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Puts every statistics label back to its placeholder; nullQues also resets the question label
    ''' and nullSeleIndx sets ST_SeleIndx to -1, which the ST_Stat overloads treat as no question.
    ''' </summary>
    Protected Friend Sub VPST_Revert(Optional nullSeleIndx As Boolean = True,
     Optional nullQues As Boolean = True)

        Try
            If nullQues Then
                ST_qQueLB.Text = "The Question's Text"
            End If
            ST_qElaLB.Text = "Overall Time: n/a"
            ST_qScoLB.Text = "Average Score: n/a (0 / 0)"
            ST_qIncLB.Text = "Inclusion Ratio: n/a (0 / 0)"
            ST_qcElIN.Text = "n/a"
            ST_qTimIN.Text = "n/a" & vbNewLine & "n/a" & vbNewLine & "n/a"
            If nullSeleIndx Then
                ST_SeleIndx = -1
            End If
        Catch e As Exception
            Console.WriteLine(e.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reselects the row for the stored ST_SeleIndx.
    ''' </summary>
    Private Sub ST_Stat()
        ST_Stat(ST_SeleIndx)
    End Sub
    ''' <summary>
    ''' Maps the calling panel to a question number: from VP_Que, SelectedIndex 2 becomes 3, from
    ''' VP_FSt, FS_SeleIndx is used unchanged, and any other panel or an index below 0 returns
    ''' without change.
    ''' </summary>
    Protected Friend Sub ST_Stat(ByVal VP As ViewButton)

        Dim index As Integer = -1

        If VP Is VP_Que Then
            If Not (SelectedIndex > -1) Then Return
            index = SelectedIndex + 1
        ElseIf VP Is VP_FSt Then
            If Not (FS_SeleIndx > -1) Then Return
            index = FS_SeleIndx
        Else
            Return
        End If

        ST_Stat(index)

    End Sub
    ''' <summary>
    ''' Switches to the statistics panel and selects the row whose No. column equals index; index -1
    ''' leaves everything as is, and a number no row holds switches panels but leaves nothing
    ''' selected.
    ''' </summary>
    Private Sub ST_Stat(ByVal index As Integer)

        Try
            If index > -1 Then
                CurrentViewPanel = VP_Sta
                ST_Gene = False
                With ST_ViewList
                    ' Clearing first drops any earlier row, so only the matched row ends up
                    ' selected.
                    .SelectedItems.Clear()
                    If .Items.Count > 0 Then
                        For Each TestSlotItem As ListViewItem In .Items
                            ' Convert.ToInt32 throws on a non-numeric No. cell, which ends the
                            ' search in the Catch.
                            If Convert.ToInt32(TestSlotItem.SubItems(1).Text) = index Then
                                TestSlotItem.Selected = True
                                Exit For
                            End If
                        Next
                    End If
                End With
            End If
        Catch e As Exception
            Console.WriteLine(e.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Writes each created column's width and display order as DWORD values under the names
    ''' Load_ST_ViewList reads; returns True once all writes finish, while the first failing write
    ''' skips the rest and returns False.
    ''' </summary>
    Private Function ST_SaveState() As Boolean

        Try
            If ST_VL_Indx IsNot Nothing Then
                With ST_VL_Indx
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Indx", .Width, RegistryValueKind.DWord)
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Indx_DI", .DisplayIndex, RegistryValueKind.DWord)
                End With
            End If
            If ST_VL_Ques IsNot Nothing Then
                With ST_VL_Ques
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Ques", .Width, RegistryValueKind.DWord)
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Ques_DI", .DisplayIndex, RegistryValueKind.DWord)
                End With
            End If
            If ST_VL_OEla IsNot Nothing Then
                With ST_VL_OEla
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_OEla", .Width, RegistryValueKind.DWord)
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_OEla_DI", .DisplayIndex, RegistryValueKind.DWord)
                End With
            End If
            If ST_VL_AEla IsNot Nothing Then
                With ST_VL_AEla
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_AEla", .Width, RegistryValueKind.DWord)
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_AEla_DI", .DisplayIndex, RegistryValueKind.DWord)
                End With
            End If
            If ST_VL_Corr IsNot Nothing Then
                With ST_VL_Corr
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Corr", .Width, RegistryValueKind.DWord)
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Corr_DI", .DisplayIndex, RegistryValueKind.DWord)
                End With
            End If
            If ST_VL_Comp IsNot Nothing Then
                With ST_VL_Comp
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Comp", .Width, RegistryValueKind.DWord)
                    Registry.SetValue(vFcRegistryConfig, "ST_VL_Comp_DI", .DisplayIndex, RegistryValueKind.DWord)
                End With
            End If
            Return True
        Catch e As Exception
            Console.WriteLine(e.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Refreshes through the two-argument overload using the stored ST_SeleIndx and ST_Gene.
    ''' </summary>
    Private Sub ST_GetStat()
        ST_GetStat(ST_SeleIndx, ST_Gene)
    End Sub

End Class
