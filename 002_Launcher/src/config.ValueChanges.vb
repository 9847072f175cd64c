' Turns edits on the configuration form's option controls into registry writes and gives its image
' buttons a pressed look. Each handler identifies the sending control by its Name and, for up-down
' controls, also checks the shared Program and Program_Version values, then writes under the key
' paths in Prog_RegSTR or Prog_Config_RegSTR. The Milestone Archiver defaults use two controls
' together: choosing an entry in MA_DefaultsCOM refills MA_DefaultsDUD and loads its stored index.
' Changing MA_DefaultsDUD later saves to the registry value that matches the combo's current
' entry. Every value change ends by running the hover handler for the same control.
#Region "References"
Imports System.Data.OleDb
Imports System.Linq
Imports System.Windows.Forms.ListView
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.Win32
Imports My.Resources
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports IWshRuntimeLibrary
#End Region

Namespace Launcher
Partial Public Class config
    Inherits System.Windows.Forms.Form

#Region "Form Controls"

    ''' <summary>
    ''' Sends a double click to the single-click handler so both act the same; On Error Resume Next
    ''' hides any exception raised along that path.
    ''' </summary>
    Protected Friend Sub Control_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        Control_MouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' Saves the new value of a recognised up-down control right away, so there is no separate save
    ''' step; senders it does not recognise write nothing but still reach the hover call at the end.
    ''' </summary>
    Protected Friend Sub Control_ValueChanged(sender As Object, e As System.EventArgs)
        If TypeOf sender Is NumericUpDown Then
            If sender.Name = "UC20_DefaultNUD" Then
                Dim UC20_DefaultNUD As NumericUpDown = sender
                ' The Tag supplies both the registry value name and its type: the value named "IN"
                ' is stored as a string, and every other Tag is stored as a DWord.
                If UC20_DefaultNUD.Tag = "IN" Then
                    Registry.SetValue(Prog_RegSTR, UC20_DefaultNUD.Tag, UC20_DefaultNUD.Value, RegistryValueKind.String)
                Else
                    Registry.SetValue(Prog_RegSTR, UC20_DefaultNUD.Tag, UC20_DefaultNUD.Value, RegistryValueKind.DWord)
                End If
                UC20_DefaultNUD = Nothing
            ElseIf sender.Name = "S_DecimalNUD" Then
                ' This branch does not check Program, so S_DecimalNUD writes DP on every value
                ' change.
                Registry.SetValue(Prog_RegSTR, "DP", sender.Value, RegistryValueKind.DWord)
            End If
        ElseIf TypeOf sender Is DomainUpDown Then
            If Program = "Unit Converter" Then
                Dim Default_DUD As DomainUpDown = sender
                Dim BaseSTR As String
                ' The registry value name is the control's Tag plus a suffix, e.g. Tag "Length" on
                ' UC20_IntDUD gives "Length_Int"; any other DomainUpDown leaves BaseSTR as
                ' Nothing, which Registry.SetValue treats as the key's default value.
                If sender.Name = "UC20_IntDUD" Then
                    BaseSTR = Default_DUD.Tag & "_Int"
                ElseIf sender.Name = "UC20_ConDUD" Then
                    BaseSTR = Default_DUD.Tag & "_Con"
                Else
                    BaseSTR = Nothing
                End If
                ' Takes the text after the first "(" and strips ")", e.g. "Metre (m)" gives "m";
                ' with no "(" IndexOf returns -1, so the whole text is kept.
                Dim SubStr As String = Default_DUD.Text.Substring(Default_DUD.Text.IndexOf("(") + 1)
                SubStr = SubStr.Replace(")", "")
                ' Only the first matching test applies, in this order: UK, US, Temperature tag,
                ' then ². A text with both UK and ² therefore keeps the ².
                If Default_DUD.Text.Contains("UK") Then
                    SubStr = SubStr & "_uk"
                ElseIf Default_DUD.Text.Contains("US") Then
                    SubStr = SubStr & "_us"
                ElseIf Default_DUD.Tag = "Temperature" Then
                    SubStr = "deg_" & SubStr.ToLower
                ElseIf Default_DUD.Text.Contains("²") Then
                    SubStr = "sq_" & SubStr
                    SubStr = SubStr.Remove(SubStr.Count - 1)
                End If
                ' Renames the two ton variants after the suffix step, e.g. text containing "UK"
                ' with "(long)" becomes "long_uk" and is stored as "ton_long".
                If SubStr = "long_uk" Then
                    SubStr = "ton_long"
                ElseIf SubStr = "short_us" Then
                    SubStr = "ton_short"
                End If
                ' With no RegistryValueKind given, the string is written as a string value.
                Registry.SetValue(Prog_RegSTR, BaseSTR, SubStr)
                Default_DUD = Nothing
            ElseIf Program = "Sight" Then
                If sender.Name = "S_CapacityDUD" Then
                    ' Stores the position in the list, not the displayed text, so the stored value
                    ' depends on the item order.
                    Registry.SetValue(Prog_RegSTR, "CP", sender.SelectedIndex, RegistryValueKind.DWord)
                End If
            ElseIf Program = "Milestone Archiver" Then
                If Program_Version = "2.0.0.0" Then
                    If sender.Name = "MA_DefaultsDUD" Then
                        ' Controls looks the combo up by name among the form's direct children;
                        ' its selected entry chooses D_CM, D_CL or D_AA, and any other index
                        ' writes nothing.
                        Dim MA_DefaultsCOM As ComboBox = Controls("MA_DefaultsCOM")
                        Select Case MA_DefaultsCOM.SelectedIndex
                            Case 0
                                Registry.SetValue(Prog_Config_RegSTR, "D_CM", sender.SelectedIndex, RegistryValueKind.DWord)
                            Case 1
                                Registry.SetValue(Prog_Config_RegSTR, "D_CL", sender.SelectedIndex, RegistryValueKind.DWord)
                            Case 2
                                Registry.SetValue(Prog_Config_RegSTR, "D_AA", sender.SelectedIndex, RegistryValueKind.DWord)
                        End Select
                    End If
                End If
            End If
        End If
        ' Runs the hover handler with an empty EventArgs for every sender, including ones no
        ' branch above handled.
        Control_MouseHover(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Rebuilds MA_DefaultsDUD whenever the defaults combo changes, so the up-down always lists the
    ''' options for the setting the combo names and shows its saved choice.
    ''' </summary>
    Protected Friend Sub Control_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        If TypeOf sender Is ComboBox Then
            Dim ComboBx As ComboBox = sender
            If Program = "Milestone Archiver" Then
                If Program_Version = "2.0.0.0" Then
                    If sender.Name = "MA_DefaultsCOM" Then
                        Dim MA_DefaultsDUD As DomainUpDown = Controls("MA_DefaultsDUD")
                        ' The selection and the old items are cleared before the new list is
                        ' loaded; if the combo index matches no case, the up-down stays empty.
                        MA_DefaultsDUD.SelectedItem = Nothing
                        MA_DefaultsDUD.Items.Clear()
                        MA_DefaultsDUD = Nothing
                        Select Case ComboBx.SelectedIndex
                            Case 0
                                ' MA_DefaultsDUD_Des holds the description text for the setting
                                ' now shown; it is replaced each time the combo changes.
                                MA_DefaultsDUD_Des = "Set the Default Compression Method for New Projects in " & Program
                                MA_DefaultsDUD = Controls("MA_DefaultsDUD")
                                MA_DefaultsDUD.Items.AddRange(New Object() {"None", "BZip", "Zip", "GZip", "7Zip"})
                                ' A stored index is used only if it is numeric and no higher than
                                ' the last item's index (4 for five methods); otherwise "None" at
                                ' index 0 is selected.
                                If IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "D_CM", 0)) Then
                                    If Registry.GetValue(Prog_Config_RegSTR, "D_CM", 0) <= 4 Then
                                        MA_DefaultsDUD.SelectedIndex = Registry.GetValue(Prog_Config_RegSTR, "D_CM", 0)
                                    Else
                                        MA_DefaultsDUD.SelectedIndex = 0
                                    End If
                                Else
                                    MA_DefaultsDUD.SelectedIndex = 0
                                End If
                                MA_DefaultsDUD.Enabled = True
                                MA_DefaultsDUD.Visible = True
                                MA_DefaultsDUD = Nothing
                            Case 1
                                MA_DefaultsDUD_Des = "Set the Default Compression Level for New Projects in " & Program & vbNewLine & "Only Valid for Zip / GZip Compression Methods"
                                MA_DefaultsDUD = Controls("MA_DefaultsDUD")
                                MA_DefaultsDUD.Items.AddRange(New Object() {"Very Low", "Low", "Medium", "High", "Insane"})
                                ' The default level is index 2, "Medium", used both when nothing
                                ' valid is stored and as the GetValue fallback.
                                If IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "D_CL", 2)) Then
                                    If Registry.GetValue(Prog_Config_RegSTR, "D_CL", 2) <= 4 Then
                                        MA_DefaultsDUD.SelectedIndex = Registry.GetValue(Prog_Config_RegSTR, "D_CL", 2)
                                    Else
                                        MA_DefaultsDUD.SelectedIndex = 2
                                    End If
                                Else
                                    MA_DefaultsDUD.SelectedIndex = 2
                                End If
                                MA_DefaultsDUD.Enabled = True
                                MA_DefaultsDUD.Visible = True
                                MA_DefaultsDUD = Nothing
                            Case 2
                                MA_DefaultsDUD_Des = "Set the Default Auto-Archive Interval for New Projects in " & Program
                                MA_DefaultsDUD = Controls("MA_DefaultsDUD")
                                MA_DefaultsDUD.Items.AddRange(New Object() {"None", "Minute", "Hour", "Daily", "Weekly", "Monthly"})
                                If IsNumeric(Registry.GetValue(Prog_Config_RegSTR, "D_AA", 0)) Then
                                    ' The upper bound is 5 here because this list has six
                                    ' intervals, unlike the five-entry lists above.
                                    If Registry.GetValue(Prog_Config_RegSTR, "D_AA", 0) <= 5 Then
                                        MA_DefaultsDUD.SelectedIndex = Registry.GetValue(Prog_Config_RegSTR, "D_AA", 0)
                                    Else
                                        MA_DefaultsDUD.SelectedIndex = 0
                                    End If
                                Else
                                    MA_DefaultsDUD.SelectedIndex = 0
                                End If
                                MA_DefaultsDUD.Enabled = True
                                MA_DefaultsDUD.Visible = True
                                MA_DefaultsDUD = Nothing
                        End Select
                    End If
                End If
            End If
            ComboBx = Nothing
        End If
    End Sub

#End Region

#Region "MouseEvents"

    ''' <summary>
    ''' Swaps a known button's background to its pressed image from the resources when the mouse
    ''' goes down; any error is suppressed.
    ''' </summary>
    Protected Friend Sub Button_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        ' Right-button presses are ignored except on MA_DefaultsBTN and MA_SArchiveBTN, which show
        ' the pressed image for either mouse button.
        If e.Button = MouseButtons.Right Then
            If Not ((sender.Name = "MA_DefaultsBTN") Or (sender.Name = "MA_SArchiveBTN")) Then
                Exit Sub
            End If
        End If
        ' Unknown control names fall through every branch and leave the background unchanged.
        If TypeOf sender Is Control Then
            Dim SenderCON As Control = TryCast(sender, Control)
            If SenderCON.Name = "PackageBTN" Then
                SenderCON.BackgroundImage = PackageBTN_Press
            ElseIf SenderCON.Name = "LocateBTN" Then
                SenderCON.BackgroundImage = LocateBTN_Press
            ElseIf SenderCON.Name = "DurationBTN" Then
                SenderCON.BackgroundImage = Duration_Press
            ElseIf SenderCON.Name = "Config_DurationBTN" Then
                SenderCON.BackgroundImage = Config_Duration_Press
            ElseIf SenderCON.Name = "MA_DefaultsBTN" Then
                sender.BackgroundImage = MA_DefaultsBTN_Press
            ElseIf SenderCON.Name = "MA_SA_ClearBTN" Then
                sender.BackgroundImage = MA_SA_ClearBTN_Press
            ElseIf SenderCON.Name = "MA_SA_SelectAllBTN" Then
                sender.BackgroundImage = MA_SA_SelectAllBTN_Press
            ElseIf SenderCON.Name = "MA_SArchiveBTN" Then
                sender.BackgroundImage = MA_SArchiveBTN_Press
            ElseIf SenderCON.Name = "UC20_IncrementBTN" Then
                SenderCON.BackgroundImage = IncrementBTN_Press
            ElseIf SenderCON.Name = "UC20_DefaultBTN" Then
                SenderCON.BackgroundImage = DefaultBTN_Press
            ElseIf SenderCON.Name = "UC20_DecimalBTN" Then
                SenderCON.BackgroundImage = DecimalBTN_Press
            ElseIf SenderCON.Name = "UC25_ExportBTN" Then
                SenderCON.BackgroundImage = UC25_ExportBTN_Press
            ElseIf SenderCON.Name = "UC25_ImportBTN" Then
                SenderCON.BackgroundImage = UC25_ImportBTN_Press
            ElseIf SenderCON.Name = "UC25_ExSelectBTN" Then
                SenderCON.BackgroundImage = UC25_ExSelectBTN_Press
            ElseIf SenderCON.Name = "UC25_ExClearBTN" Then
                SenderCON.BackgroundImage = UC25_ExClearBTN_Press
            ElseIf SenderCON.Name = "UC25_ExExportBTN" Then
                ' UC25_ExExportBTN reuses the UC25_ExportBTN pressed image instead of having its
                ' own.
                SenderCON.BackgroundImage = UC25_ExportBTN_Press
            ElseIf SenderCON.Name = "S_DecimalBTN" Then
                SenderCON.BackgroundImage = DecimalBTN_Press_Sight
            ElseIf SenderCON.Name = "S_CapacityBTN" Then
                SenderCON.BackgroundImage = CapacityBTN_Press
            End If
            SenderCON = Nothing
        End If
    End Sub

#End Region

End Class
End Namespace
