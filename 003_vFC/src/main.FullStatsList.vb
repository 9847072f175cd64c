' Builds, fills and colours the full-statistics list of the main form. Load_FS_ViewList creates
' the seven columns, restores their widths and display order from the vFcRegistryConfig registry
' key and places the list in its panel; FS_SaveState writes the same values back under the same
' value names. FS_LoadSlot fills the rows from the FSta element of TestSlot and then calls
' FS_Panel_Highlight, which colours correctness and elapsed time against the best and worst times
' in the Stat element. The remaining procedures hide the panel, hand editing over to the question
' list and paint separator lines.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.Xml.Linq
Imports System
Imports System.Security.Cryptography
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports System.Media
Partial Public Class main
	Inherits System.Windows.Forms.Form
#Region "Classes - Variables"
#Region "Declarations: Registry"
#End Region
#Region "Declarations: Others"
	''' <summary>
	''' Colour for cells that are neither good nor bad; FS_Panel_Highlight uses it for middling
	''' times and to reset cells when highlighting is off.
	''' </summary>
	Protected Friend ViewList_Item_Clr As Color
#End Region
#Region "Declarations: Controls"
#End Region
#Region "Declarations: Drawing"
#End Region
#End Region
#Region "Full Stats Panel"
#Region "Declarations"
	''' <summary>
	''' Search helper for this panel; Disengage_FSPanel ends its search whenever it is set.
	''' </summary>
	Protected Friend FS_SearSB As Search
	''' <summary>
	''' Each header is kept in a field so FS_SaveState can read back its width and display position.
	''' </summary>
	Private FS_VL_Indx,
		FullStatColumnOrder, FS_VL_Ques,
		FS_VL_Answ, FS_VL_Uans, FS_VL_Corr,
		FS_VL_Elap As ViewListColumnHeader
	Protected Friend FS_ViewListPanel As ViewListPanel
	Private FS_GeneLB As vFC_Controls.transLabel
	Private FS_AnswLB As Label
	Private FS_UAnsLB As Label
	''' <summary>
	''' Labels that FS_Panel_Highlight colours from their Tag: "0" gives green, "1" gives
	''' InvalidClr, and anything else, or no selected row, gives DeactivatedClr.
	''' </summary>
	Private FS_qTimIN As Label
	Private FS_qTimLS As Label
	Private FS_qCorIN As Label
	''' <summary>
	''' Highlight state used by the parameterless FS_Panel_Highlight overload.
	''' </summary>
	Private _fsHighlight As Boolean
#End Region
#Region "Procedures"
	Private Sub Load_FS_ViewList()
		Try
			' The columns stand from here on: Save_Settings saves only the ones that stand.
			Me.FS_VL_Indx = New ViewListColumnHeader() : Me.FullStatColumnOrder = New ViewListColumnHeader() : Me.FS_VL_Ques = New ViewListColumnHeader()
			Me.FS_VL_Answ = New ViewListColumnHeader() : Me.FS_VL_Uans = New ViewListColumnHeader() : Me.FS_VL_Corr = New ViewListColumnHeader()
			Me.FS_VL_Elap = New ViewListColumnHeader()
			With FS_ViewList.Columns
				' The AddRange order, not DisplayIndex, fixes the sub-item positions that
				' FS_LoadSlot fills: 0 question, 1 number, 2 answers, 3 user answer, 4 correct, 5
				' elapsed, 6 order. FS_Panel_Highlight reads items 1, 4 and 5 by these positions.
				.AddRange(New System.Windows.Forms.ColumnHeader() {FS_VL_Ques, FS_VL_Indx, FS_VL_Answ, FS_VL_Uans, FS_VL_Corr, FS_VL_Elap, Me.FullStatColumnOrder})
				With FS_VL_Indx
					.Text = "No."
					.TextAlign = HorizontalAlignment.Center
				End With
				With FullStatColumnOrder
					.Text = "Ord."
					.TextAlign = HorizontalAlignment.Center
				End With
				With FS_VL_Ques
					.Text = "Question"
				End With
				With FS_VL_Answ
					.Text = "Answer(s)"
				End With
				With FS_VL_Uans
					.Text = "Your Answer"
				End With
				With FS_VL_Corr
					.Text = "Correct"
					.TextAlign = HorizontalAlignment.Center
				End With
				With FS_VL_Elap
					.Text = "Elapsed Time"
					.TextAlign = HorizontalAlignment.Center
				End With
				' Each width comes from the registry value of the same name, with the literal as
				' default when that value is missing. If any read throws, every column takes the
				' fallback widths below instead. The answers column takes both its default and its
				' fallback from CypherMin.
				Try
					FS_VL_Indx.Width = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Indx", 34)
					FS_VL_Ques.Width = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Ques", 220)
					FS_VL_Answ.Width = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Answ", CypherMin)
					FS_VL_Uans.Width = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Uans", 175)
					FS_VL_Corr.Width = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Corr", 60)
					FS_VL_Elap.Width = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Elap", 75)
					Me.FullStatColumnOrder.Width = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Order", 40)
				Catch ex As System.Exception
					FS_VL_Indx.Width = 29
					FS_VL_Ques.Width = 220
					FS_VL_Answ.Width = CypherMin
					FS_VL_Uans.Width = 175
					FS_VL_Corr.Width = 60
					FS_VL_Elap.Width = 75
					Me.FullStatColumnOrder.Width = 40
				End Try
				' Display positions are read in a separate block from widths, so a failure here
				' keeps the widths already restored. The defaults put the order column first and
				' the number column second.
				Try
					Me.FullStatColumnOrder.DisplayIndex = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Order_DI", 0)
					FS_VL_Indx.DisplayIndex = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Indx_DI", 1)
					FS_VL_Ques.DisplayIndex = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Ques_DI", 2)
					FS_VL_Answ.DisplayIndex = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Answ_DI", 3)
					FS_VL_Uans.DisplayIndex = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Uans_DI", 4)
					FS_VL_Corr.DisplayIndex = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Corr_DI", 5)
					FS_VL_Elap.DisplayIndex = Microsoft.Win32.Registry.GetValue(vFcRegistryConfig, "FS_VL_Elap_DI", 6)
				Catch ex As Exception
					Me.FullStatColumnOrder.DisplayIndex = 0
					FS_VL_Indx.DisplayIndex = 1
					FS_VL_Ques.DisplayIndex = 2
					FS_VL_Answ.DisplayIndex = 3
					FS_VL_Uans.DisplayIndex = 4
					FS_VL_Corr.DisplayIndex = 5
					FS_VL_Elap.DisplayIndex = 6
					Console.WriteLine(ex.ToString)
				End Try
			End With
			With FS_ViewList
				.Anchor = CType((((AnchorStyles.Top _
					Or AnchorStyles.Bottom) _
					Or AnchorStyles.Left) _
					Or AnchorStyles.Right), AnchorStyles)
				.BorderStyle = BorderStyle.None
				.FullRowSelect = True
				.GridLines = True
				.Location = New Point(1, 1)
				.MultiSelect = False
				.Scrollable = True
				' The list fills the client area minus the ViewPanel width plus 25 pixels across,
				' and minus 190 pixels down. For example, a 1000 by 700 client with a 200-wide
				' ViewPanel gives a 775 by 510 list.
				.Size = New Size((Me.ClientSize.Width _
					- (Me.ViewPanel.Width + 25)), (Me.ClientSize.Height _
					- 190))
				.ShowItemToolTips = True
				.View = View.Details
				AddHandler .MouseClick, AddressOf Me.Control_MouseClick
				AddHandler .DoubleClick, AddressOf Me.QAListView_DoubleClick
				AddHandler .SelectedIndexChanged, AddressOf Me.Control_SelectedIndexChanged
				AddHandler .ColumnClick, AddressOf Me.Control_ListViewColumnClick
			End With
			' Whatever the registry held, the order, number and question columns end at display
			' positions 0, 1 and 2 once this runs without error.
			Try
				Me.FullStatColumnOrder.DisplayIndex = 0
				FS_VL_Indx.DisplayIndex = 1
				FS_VL_Ques.DisplayIndex = 2
			Catch ex As Exception
			End Try
			With FS_ViewListPanel
				.Anchor = CType((((AnchorStyles.Top _
					Or AnchorStyles.Bottom) _
					Or AnchorStyles.Left) _
					Or AnchorStyles.Right), AnchorStyles)
					.GradientBackground = False
					.Location = New Point(24, 34)
					' The panel is two pixels larger than the list in each direction, which leaves
					' a one-pixel frame around the list placed at (1, 1).
					.Size = New Size(FS_ViewList.Size.Width + 2, FS_ViewList.Size.Height + 2)
					.Controls.Add(FS_ViewList)
			End With
			FSPanel.Controls.Add(FS_ViewListPanel)
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Drops the list selection, ends any running search and sets FsGeneral to True and FsLast to
	''' False, so VPFS_Edit_Paint draws the general layout next time. It then hides and disables the
	''' panel.
	''' </summary>
	Protected Friend Sub Disengage_FSPanel()
		Try
			If FS_ViewList.Items.Count > 0 Then
				FS_ViewList.SelectedItems.Clear()
			End If
			FsGeneral = True
			FsLast = False
			If Not FS_SearSB Is Nothing Then
				FS_SearSB.EndSearch()
			End If
			With FSPanel
				.Visible = False
				.Enabled = False
			End With
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Writes each existing column's width and display position as DWORD values under the names
	''' Load_FS_ViewList reads, so the layout returns on the next load. Returns False if any write
	''' throws; columns after the failing one are then not written.
	''' </summary>
	Private Function FS_SaveState() As Boolean
		Try
			If Not FS_VL_Indx Is Nothing Then
				With FS_VL_Indx
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Indx", .Width, Microsoft.Win32.RegistryValueKind.DWord)
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Indx_DI", .DisplayIndex, Microsoft.Win32.RegistryValueKind.DWord)
				End With
			End If
			If Not FS_VL_Ques Is Nothing Then
				With FS_VL_Ques
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Ques", .Width, Microsoft.Win32.RegistryValueKind.DWord)
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Ques_DI", .DisplayIndex, Microsoft.Win32.RegistryValueKind.DWord)
				End With
			End If
			If Not FS_VL_Answ Is Nothing Then
				With FS_VL_Answ
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Answ", .Width, Microsoft.Win32.RegistryValueKind.DWord)
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Answ_DI", .DisplayIndex, Microsoft.Win32.RegistryValueKind.DWord)
				End With
			End If
			If Not FS_VL_Uans Is Nothing Then
				With FS_VL_Uans
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Uans", .Width, Microsoft.Win32.RegistryValueKind.DWord)
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Uans_DI", .DisplayIndex, Microsoft.Win32.RegistryValueKind.DWord)
				End With
			End If
			If Not FS_VL_Elap Is Nothing Then
				With FS_VL_Elap
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Elap", .Width, Microsoft.Win32.RegistryValueKind.DWord)
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Elap_DI", .DisplayIndex, Microsoft.Win32.RegistryValueKind.DWord)
				End With
			End If
			If Not FS_VL_Corr Is Nothing Then
				With FS_VL_Corr
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Corr", .Width, Microsoft.Win32.RegistryValueKind.DWord)
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Corr_DI", .DisplayIndex, Microsoft.Win32.RegistryValueKind.DWord)
				End With
			End If
			If Not FullStatColumnOrder Is Nothing Then
				With FullStatColumnOrder
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Order", .Width, Microsoft.Win32.RegistryValueKind.DWord)
					Microsoft.Win32.Registry.SetValue(vFcRegistryConfig, "FS_VL_Order_DI", .DisplayIndex, Microsoft.Win32.RegistryValueKind.DWord)
				End With
			End If
			Return True
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
			Return False
		End Try
	End Function
	''' <summary>
	''' Rebuilds the rows from TestSlot's FSta element. With no TestSlot it calls VPFS_Revert(True)
	''' and returns before OptionStates. When IsTestSlotNull reports FSta as null, it empties the
	''' list instead.
	''' </summary>
	Protected Friend Sub FS_LoadSlot()
		Try
			If TestSlot Is Nothing Then
				VPFS_Revert(True)
				Exit Sub
			Else
				If FS_ViewList.Items.Count > 0 Then
					If FS_ViewList.SelectedItems.Count > 0 Then
						FS_ViewList.SelectedItems.Clear()
					End If
				End If
				If Not IsTestSlotNull("FSta") Then
					FS_ViewList.Items.Clear()
					Dim st As String = Nothing
					Dim booOrdAllowd As Boolean = False
					With TestSlot.Root.Element("FSta")
						' The order attribute decides whether columns can be dragged and headers
						' clicked. When it is absent the flag stays False and every row's order
						' cell is "0".
						If Not .Attribute("order") Is Nothing Then
							If Not .Attribute("order").Value Is Nothing Then
								booOrdAllowd = CType(.Attribute("order").Value, Boolean)
							End If
						End If
						With FS_ViewList
							If booOrdAllowd = False Then
								.AllowColumnReorder = False
								.HeaderStyle = ColumnHeaderStyle.Nonclickable
							Else
								.AllowColumnReorder = True
								FS_ViewList.HeaderStyle = ColumnHeaderStyle.Clickable
							End If
						End With
					End With
					For Each Ele As XElement In TestSlot.Root.Element("FSta").Elements
						If Ele.Name = "item" Then
							Dim FsvLi As New ListViewItem
							' otim holds milliseconds, so 12345 becomes "12.3 sec." and 400
							' becomes "0.4 sec." because the leading zero is kept. With comma
							' grouping, 1234567 becomes "1,234.6 sec.".
							st = FormatNumber((Convert.ToInt64(Ele.Attribute("otim").Value) / 1000), 1, TriState.True, TriState.UseDefault, TriState.True) & " sec."
							With FsvLi
								.Text = Ele.Element("ques").Value.ToString
								' indx is stored from zero and shown from one, so 0 shows as 1;
								' FS_Panel_Highlight subtracts one again to find the matching
								' element.
								.SubItems.Add(Convert.ToInt32(CType(Ele.Attribute("indx").Value, Double) + 1).ToString)
								.SubItems.Add(Ele.Element("answ").Value.ToString)
								.SubItems.Add(Ele.Element("uans").Value.ToString)
								.SubItems.Add(Ele.Attribute("corr").Value.ToString)
								.SubItems.Add(st)
								If booOrdAllowd Then
									.SubItems.Add(Ele.Attribute("order").Value.ToString)
								Else
									.SubItems.Add("0")
								End If
							End With
							FS_ViewList.Items.Add(FsvLi)
						End If
					Next
					' Colouring runs only after every row exists, because it walks the whole item
					' list.
					FS_Panel_Highlight()
					FS_GetGen(False)
				Else
					FS_ViewList.Items.Clear()
					Console.WriteLine("Unable to load Full Stats")
				End If
			End If
			OptionStates(FS_ViewList)
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' If the full stats view panel is current, the view moves to the question view panel; the full
	''' stats view panel is then disabled.
	''' </summary>
	Protected Friend Sub FS_TestSlot_Null()
		If CurrentViewPanel Is VP_FSt Then
			CurrentViewPanel = VP_Que
		End If
		VP_FSt.Enabled = False
	End Sub
	''' <summary>
	''' Draws three short vertical separators with LinePen at the fixed x positions 102, 152 and
	''' 202.
	''' </summary>
	Private Sub FS_Panel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
		Try
			With e.Graphics
				.DrawLine(LinePen, New Point(102, 7), New Point(102, 20))
				.DrawLine(LinePen, New Point(152, 9), New Point(152, 19))
				.DrawLine(LinePen, New Point(202, 9), New Point(202, 19))
			End With
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	Private Sub FS_Panel_Highlight()
		FS_Panel_Highlight(_fsHighlight)
	End Sub
	''' <summary>
	''' When value is True, each row's Correct cell turns green for "true" and InvalidClr for
	''' "false", compared without case. When value is False, both coloured cells are reset and the
	''' three labels are greyed.
	''' </summary>
	Private Sub FS_Panel_Highlight(ByVal value As Boolean)
		Try
			If Not FS_ViewList Is Nothing Then
				With FS_ViewList.Items
					If .Count > 0 Then
						Dim selcnt As Integer = FS_ViewList.SelectedItems.Count
						Dim f As Long
						Dim best As Long
						Dim wors As Long
						For Each Itm As ListViewItem In FS_ViewList.Items
							Itm.UseItemStyleForSubItems = False
							If value Then
								With Itm.SubItems(4)
									Select Case .Text.ToLower
										Case "true"
											.ForeColor = Color.ForestGreen
										Case "false"
											.ForeColor = InvalidClr
									End Select
								End With
								Try
									' Only correct answers get a time colour. The row's elapsed
									' time f is looked up in FSta, and its best and wors times in
									' Stat, both by the row number minus one.
									If Itm.SubItems(4).Text.ToLower = "true" Then
										f = 0
										best = 0
										wors = 0
										For Each elx As XElement In TestSlot.Root.Element("FSta").Elements
											If Convert.ToInt32(elx.Attribute("indx").Value) = Convert.ToInt32(Itm.SubItems(1).Text) - 1 Then
												f = Convert.ToInt32(elx.Attribute("otim").Value)
												Exit For
											End If
										Next
										For Each Ele As XElement In TestSlot.Root.Element("Stat").Elements
											If Ele.Name = "item" AndAlso Convert.ToInt32(Ele.Attribute("indx").Value) = Convert.ToInt32(Itm.SubItems(1).Text) - 1 Then
												best = Convert.ToInt64(Ele.Element("time").Attribute("best").Value)
												wors = Convert.ToInt64(Ele.Element("time").Attribute("wors").Value)
												Exit For
											End If
										Next
										With Itm.SubItems(5)
											' Cases are tried in order, so a time equal to both
											' best and wors counts as best. For example, with best
											' 3000 and wors 8000, f 2500 is green, 9000 is
											' InvalidClr and 5000 is ViewList_Item_Clr. With no
											' matching Stat item, best and wors stay 0, so any
											' positive f falls to InvalidClr.
											Select Case f
												Case Is <= best
													.ForeColor = Color.ForestGreen
												Case Is >= wors
													.ForeColor = InvalidClr
												Case Else
													.ForeColor = ViewList_Item_Clr
											End Select
										End With
									End If
								Catch ex As Exception
									' A missing attribute or element in either lookup lands here
									' and leaves that row's time colour unchanged.
									Console.WriteLine(ex.ToString)
									Console.WriteLine("Full Stats - Cannot retrieve best time - " & Itm.Text)
								End Try
								' The three labels are coloured inside the row loop from their
								' Tag, but only while a row is selected; with no selection they
								' are greyed.
								With FS_qTimIN
									If selcnt > 0 Then
										If .Tag IsNot "-1" Then
											Select Case .Tag
												Case "0"
													.ForeColor = Color.ForestGreen
												Case "1"
													.ForeColor = InvalidClr
												Case Else
													.ForeColor = DeactivatedClr
											End Select
										Else
											.ForeColor = DeactivatedClr
										End If
									Else
										.ForeColor = DeactivatedClr
									End If
								End With
								With FS_qTimLS
									If selcnt > 0 Then
										If .Tag IsNot "-1" Then
											Select Case .Tag
												Case "0"
													.ForeColor = Color.ForestGreen
												Case "1"
													.ForeColor = InvalidClr
												Case Else
													.ForeColor = DeactivatedClr
											End Select
										Else
											.ForeColor = DeactivatedClr
										End If
									Else
										.ForeColor = DeactivatedClr
									End If
								End With
								With FS_qCorIN
									If selcnt > 0 Then
										If .Tag IsNot "-1" Then
											Select Case .Tag
												Case "0"
													.ForeColor = Color.ForestGreen
												Case "1"
													.ForeColor = InvalidClr
												Case Else
													.ForeColor = DeactivatedClr
											End Select
										Else
											.ForeColor = DeactivatedClr
										End If
									Else
										.ForeColor = DeactivatedClr
									End If
								End With
							Else
								Itm.SubItems(4).ForeColor = ViewList_Item_Clr
								Itm.SubItems(5).ForeColor = ViewList_Item_Clr
								FS_qTimIN.ForeColor = DeactivatedClr
								FS_qTimLS.ForeColor = DeactivatedClr
								FS_qCorIN.ForeColor = DeactivatedClr
							End If
						Next
					Else
						' With no rows the labels are greyed whatever value is.
						FS_qTimIN.ForeColor = DeactivatedClr
						FS_qTimLS.ForeColor = DeactivatedClr
						FS_qCorIN.ForeColor = DeactivatedClr
					End If
				End With
			End If
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	Private Sub FS_Edit()
		FS_Edit(FS_SeleIndx)
	End Sub
	''' <summary>
	''' Switches to the question view panel and selects the QA_ViewList row whose second column
	''' equals index. An index of -1 or below does nothing, and a value that matches no row leaves
	''' that list with nothing selected.
	''' </summary>
	Private Sub FS_Edit(ByVal index As Integer)
		Try
			If index > -1 Then
				CurrentViewPanel = VP_Que
				With QA_ViewList
					.SelectedItems.Clear()
					If .Items.Count > 0 Then
						For Each FsvLi As ListViewItem In .Items
							If Convert.ToInt32(FsvLi.SubItems(1).Text) = index Then
								FsvLi.Selected = True
								Exit For
							End If
						Next
					End If
				End With
			End If
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	Private Sub VPFS_Edit_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
		Try
			If Not FS_ViewList Is Nothing Then
				If FsGeneral Then
					With e.Graphics
						' CType rounds half to even, so a label height of 20 gives 32.5 and y 32,
						' while a height of 21 gives 33.5 and y 34.
						.DrawLine(LinePen, New Point(10, CType(FS_GeneLB.Height + 12.5, Integer)), New Point(FS_GeneLB.Width + 175, CType(FS_GeneLB.Height + 12.5, Integer)))
					End With
				Else
					With e.Graphics
						' The first separator spans the middle three quarters of the question
						' label width, for example 50 to 350 for a width of 400. The next one
						' spans the middle half of the answer label width.
						.DrawLine(LinePen, New Point(CType(FS_QuesLB.Width * 0.125, Integer), FS_AnswLB.Location.Y - 5), New Point(CType(FS_QuesLB.Width * 0.875, Integer), FS_AnswLB.Location.Y - 5))
						.DrawLine(LinePen, New Point(CType(FS_AnswLB.Width * 0.25, Integer), FS_UAnsLB.Location.Y - 5), New Point(CType(FS_AnswLB.Width * 0.75, Integer), FS_UAnsLB.Location.Y - 5))
						.DrawLine(LinePen, New Point(VPFS_Edit.Width - 297, 45), New Point(VPFS_Edit.Width - 297, 110))
					End With
				End If
			End If
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
#End Region
#End Region
End Class
