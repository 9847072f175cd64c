' Resets stored statistics in the TestSlot XML document, with an optional confirmation first.
' StatReset zeroes the summary attributes of the Stat element. It then resets the per-question
' item figures for one question or for all of them, depending on mode, and clears the other Stat
' children. Next it calls StatResetFullStats to clear the FSta element, reloads the slot through
' ST_LoadSlot and can prompt for a save. FS_Question stores question text cut to QMaxLen and can
' copy it to a label.
Option Explicit On
Option Infer On
Imports System.IO, System.Text, System.Environment, System.Xml, System.Xml.Linq, System.Math, System.Drawing, System.Threading, Ionic.Zip, Microsoft.WindowsAPICodePack.Taskbar

Partial Public Class main
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' With prompt False no dialog is shown, and with promptSave False PromptHardSave is skipped.
	''' </summary>
	Private Sub StatReset(ByVal index As Integer, ByVal mode As StatResetMode, Optional ByVal prompt As Boolean = True, Optional ByVal promptSave As Boolean = True)
		Try
			Dim go As Boolean = False
			If prompt Then
				If MessageBox.Show("Are you sure you want to continue? This cannot be undone.", Me.Text, _
				 MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
					go = True
				Else
					' Cancelling returns before the save prompt, so nothing is changed or saved.
					Exit Sub
				End If
			Else
				go = True
			End If

			If go AndAlso Not IsTestSlotNull("Stat") Then
				With TestSlot.Root.Element("Stat")
					.SetAttributeValue("fdat", "0")
					.SetAttributeValue("date", "0")
					.SetAttributeValue("comp", "0")
					If mode <> StatResetMode.General Then
						For Each x As XElement In TestSlot.Root.Element("Stat").Elements
							' Full mode matches every item, while Question mode matches only the
							' item whose indx equals index. For example, index 3 resets only the
							' item with indx "3". A missing or non-numeric indx throws, and the
							' Catch below handles it.
							If x.Name = "item" AndAlso ((mode = StatResetMode.Question And index = Convert.ToInt32(x.Attribute("indx").Value)) Or (mode = StatResetMode.Full)) Then
								With x
									'General
									.SetAttributeValue("corr", "0")
									.SetAttributeValue("inco", "0")
									.SetAttributeValue("comp", "0")
									'Time
									.Element("time").SetAttributeValue("best", "-1")
									.Element("time").SetAttributeValue("aver", "-1")
									.Element("time").SetAttributeValue("wors", "-1")
									.Element("time").SetAttributeValue("ctot", "0")
									.Element("time").SetAttributeValue("tota", "0")
									If mode = StatResetMode.Question Then
										' Only the first item with a matching indx is reset, so a
										' duplicate indx keeps its figures.
										Exit For
									End If
								End With
							End If
						Next
					End If
					For Each xl As XElement In TestSlot.Root.Element("Stat").Elements
						' The questions' own figures were reset above, by mode.
						If xl.Name = "item" Then Continue For
						With xl
							'General
							.SetAttributeValue("corr", "0")
							.SetAttributeValue("inco", "0")
							.SetAttributeValue("comp", "0")
							If xl.Name = "time" Then
								'Time 
								.SetAttributeValue("otim", "0")
								.SetAttributeValue("aver", "0")
							ElseIf xl.Name = "scor" Then
								'Score 
								.SetAttributeValue("best", "-1")
								.SetAttributeValue("aver", "-1")
								.SetAttributeValue("wors", "-1")
								.SetAttributeValue("ctota", "0")
								.SetAttributeValue("tota", "0")
							End If
						End With
					Next
				End With
				' FSta is cleared before ST_LoadSlot so the reload sees both sections reset.
				Me.StatResetFullStats(index, mode)
				ST_LoadSlot()
			End If
			If promptSave Then
				Me.PromptHardSave()
			End If
		Catch ex As Exception
			' Exceptions are only logged, and any attributes already changed stay changed in the
			' document.
			Console.WriteLine(ex.ToString)
		End Try
	End Sub

	Protected Friend Sub StatResetFullStats(ByVal index As Integer, ByVal mode As StatResetMode)
		Try
			If Not IsTestSlotNull("FSta") Then
				With TestSlot.Root.Element("FSta")
					.SetAttributeValue("date", "0")
					.SetAttributeValue("otim", "0")
					.SetAttributeValue("corr", "0")
					.SetAttributeValue("inco", "0")
					.SetAttributeValue("scor", "0")
					.SetAttributeValue("qcnt", "0")
					If mode = StatResetMode.Full Then
						If .HasElements Then
							' Children are removed and VP_FSt disabled only when FSta has
							' children.
							.RemoveNodes()
							VP_FSt.Enabled = False
						End If
					ElseIf mode = StatResetMode.Question Then
						' Only the first matching item is removed, here and again under last.
						For Each x As XElement In .Elements
							If x.Name = "item" AndAlso Convert.ToInt32(x.Attribute("indx").Value) = index Then
								x.Remove()
								Exit For
							End If
						Next
						If .Element("last") IsNot Nothing Then
							With .Element("last")
								.SetAttributeValue("date", "0")
								.SetAttributeValue("otim", "0")
								.SetAttributeValue("corr", "0")
								.SetAttributeValue("inco", "0")
								' The score under last is reset to -1 rather than 0.
								.SetAttributeValue("scor", "-1")
								.SetAttributeValue("qcnt", "0")
								For Each x As XElement In .Elements
									If x.Name = "item" AndAlso Convert.ToInt32(x.Attribute("indx").Value) = index Then
										x.Remove()
										Exit For
									End If
								Next
							End With
						End If
					End If
				End With
			End If
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub

	Private FS_Ques As String

	Private Property FS_Question(Optional ByVal Refresh As Boolean = True) As String
		Get
			Return FS_Ques
		End Get
		Set(ByVal value As String)
			' If QMaxLen were 10, a 15-character value is stored as its first 10 characters plus
			' "...", which makes 13.
			If value.Count > QMaxLen Then
				FS_Ques = value.Substring(0, QMaxLen) & "..."
			Else
				FS_Ques = value
			End If
			' With Refresh False only the backing field changes and the label keeps its old text.
			If Refresh = True Then
				Me.FS_QuesLB.Text = Me.FS_Ques
			End If
		End Set
	End Property

	Private FS_QuesLB As Label

End Class
