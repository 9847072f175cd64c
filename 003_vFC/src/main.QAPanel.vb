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
    Private VPQA_Opp As Panel

    ''' <summary>
    ''' The Q&A view. The first call builds it beside the view column; later calls show it again
    ''' and reload the profile's questions.
    ''' </summary>
    Protected Friend Sub Load_QAPanel()
        If QAPanel.Controls.Count > 0 Then
            With QAPanel : .Enabled = True : .Visible = True : .Refresh() : End With
            QA_LoadSlot(False)
        Else
            With QAPanel
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .BackColor = Panel_BackColor
                .BorderStyle = BorderStyle.None
                .Name = "QAPanel"
                .Location = New Point(ViewPanel.Width, 0)
                .Size = New Size(ClientSize.Width - ViewPanel.Width, ClientSize.Height)
                AddHandler .Paint, AddressOf QA_Panel_Paint
            End With
            Me.Controls.Add(QAPanel)
            Load_QA_ViewList()
        End If
    End Sub

    ''' <summary>
    ''' Selects the rows whose text holds the search box's text, in all columns ("1") or in the
    ''' question ("2") or answer ("3") column; exact matches whole cells only, caseSensitive keeps
    ''' the case. A second click, while searching, ends the search.
    ''' </summary>
    Protected Friend Sub Global_Search(ByVal box As Search, ByVal type As String, ByVal exact As Boolean, ByVal caseSensitive As Boolean, ByVal list As ListView)
        list.SelectedItems.Clear()
        If box.Searching OrElse box.srch.Text = box.Watermark OrElse box.srch.Text = "" Then
            box.EndSearch()
            Exit Sub
        End If
        Dim Pattern As String = Regex.Escape(box.srch.Text)
        If exact Then Pattern = "^" & Pattern & "$"
        Dim Options As RegexOptions = If(caseSensitive, RegexOptions.None, RegexOptions.IgnoreCase)
        For Each Row As ListViewItem In list.Items
            For Column As Integer = 0 To Row.SubItems.Count - 1
                If (type = "2" AndAlso Column <> 0) OrElse (type = "3" AndAlso Column <> 2) Then Continue For
                If Regex.IsMatch(Row.SubItems(Column).Text, Pattern, Options) Then
                    Row.Selected = True
                    Row.EnsureVisible()
                    Exit For
                End If
            Next
        Next
        box.Searching = True
    End Sub

End Class
