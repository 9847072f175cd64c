' Helpers for the settings form that hide each program's auxiliary controls, save checked-list
' choices to the registry and handle restarting after settings change. Each routine branches on
' the Program string, and sometimes on Program_Version, so only the branch for the configured
' program runs. For Milestone Archiver, Hide_Aux calls Application_Specific_Exit after hiding the
' list, so the checked items are saved as the panel closes. RestartSettings uses a "/R" registry
' flag: it is set when a restart is pending and cleared just before an accepted restart. Every
' routine uses On Error Resume Next, so a failing line is skipped and execution continues with the
' next one.
Imports System
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Namespace Launcher
Partial Public Class config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting ActiveControl to Nothing takes focus away from every control, so no text caret stays
    ''' visible.
    ''' </summary>
    Protected Friend Sub Hide_Carat(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Me.ActiveControl = Nothing
    End Sub
    ''' <summary>
    ''' Shared click handler with a late-bound sender, so its Name is read at run time. Controls
    ''' that belong to the clicked button are left alone, and the other auxiliary popups are hidden
    ''' and disabled.
    ''' </summary>
    Protected Friend Sub Hide_Aux(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        ' The Exit Sub at the end of each branch stops one program's rules from running for
        ' another program.
        If Program = "Sight" Then
            With sender
                ' This parses as (.Name = "S_DecimalBTN") = False, which means the name differs.
                ' Example: clicking S_CapacityBTN hides S_DecimalNUD and S_ExtensionList but keeps
                ' S_CapacityDUD showing.
                If .Name = "S_DecimalBTN" = False Then
                    Me.Controls("S_DecimalNUD").Visible = False
                    Me.Controls("S_DecimalNUD").Enabled = False
                End If
                If .Name = "S_CapacityBTN" = False Then
                    Me.Controls("S_CapacityDUD").Visible = False
                    Me.Controls("S_CapacityDUD").Enabled = False
                End If
                If .Name = "S_ExtensionLB" = False Then
                    Me.Controls("S_ExtensionList").Visible = False
                    Me.Controls("S_ExtensionList").Enabled = False
                End If
            End With
            Exit Sub
        End If
        If Program = "Milestone Archiver" Then
            If Program_Version = "2.0.0.0" Then
                ' Only a control named "Hide" closes this panel. Any other sender leaves it as it
                ' is.
                If sender.Name = "Hide" Then
                    With Me.Controls("MA_DefaultsCOM")
                        .Visible = False
                        .Enabled = False
                        .Text = Nothing
                    End With
                    With Me.Controls("MA_DefaultsDUD")
                        .Visible = False
                        .Enabled = False
                    End With

                    With Me.Controls("MA_SA_SelectAllBTN")
                        .Visible = False
                        .Enabled = False
                    End With
                    With Me.Controls("MA_SA_ClearBTN")
                        .Visible = False
                        .Enabled = False
                    End With
                    With Me.Controls("MA_SA_ShutdownCB")
                        .Visible = False
                        .Enabled = False
                    End With
                    With DirectCast(Me.Controls("MA_SA_ListCB"), CheckedListBox)
                        .Visible = False
                        .Enabled = False
                        ' Saves the checked archive list to the registry as the panel closes.
                        Application_Specific_Exit()
                    End With

                End If
            End If
            Exit Sub
        End If
        If Program = "Unit Converter" Then
            If Program_Version >= ("2.0.0.0") Then
                ' If the sender is any of these five buttons, nothing is hidden, so the popups
                ' those buttons open or act on stay on screen.
                If sender.Name = "UC20_DefaultBTN" = False And _
                   sender.Name = "UC25_ExportBTN" = False And _
                   sender.Name = "UC25_ExSelectBTN" = False And _
                   sender.Name = "UC25_ExClearBTN" = False And _
                   sender.Name = "UC25_ExExportBTN" = False Then
                    ' Each lookup is checked with ContainsKey before use, because Controls(name)
                    ' gives Nothing for a key that is not present.
                    If Me.Controls.ContainsKey("UC20_DefaultNUD") Then
                        With Me.Controls("UC20_DefaultNUD")
                            .Visible = False : .Enabled = False
                        End With

                    End If
                    If Me.Controls.ContainsKey("UC20_IntLB") Then
                        With Me.Controls("UC20_IntLB")
                            .Enabled = False : .Visible = False
                        End With

                    End If
                    If Me.Controls.ContainsKey("UC20_IntDUD") Then
                        With Me.Controls("UC20_IntDUD")
                            .Enabled = False : .Visible = False
                        End With

                    End If
                    If Me.Controls.ContainsKey("UC20_ConLB") Then
                        With Me.Controls("UC20_ConLB")
                            .Enabled = False : .Visible = False
                        End With

                    End If
                    If Me.Controls.ContainsKey("UC20_ConDUD") Then
                        With Me.Controls("UC20_ConDUD")
                            .Enabled = False : .Visible = False
                        End With

                    End If
                    If Me.Controls.ContainsKey("UC25_ExSelectBTN") Then
                        With Me.Controls("UC25_ExSelectBTN")
                            .Visible = False : .Enabled = False
                        End With
                    End If
                    If Me.Controls.ContainsKey("UC25_ExClearBTN") Then
                        With Me.Controls("UC25_ExClearBTN")
                            .Visible = False : .Enabled = False
                        End With
                    End If
                    If Me.Controls.ContainsKey("UC25_ExExportBTN") Then
                        With Me.Controls("UC25_ExExportBTN")
                            .Visible = False : .Enabled = False
                        End With
                    End If
                    If Me.Controls.ContainsKey("UC25_Option_ListCB") Then
                        With Me.Controls("UC25_Option_ListCB")
                            .Visible = False : .Enabled = False
                        End With
                    End If

                End If
            End If
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Stores the current program's checked list in the registry under Prog_RegSTR, joining the
    ''' text of each checked item with "|".
    ''' </summary>
    Protected Friend Sub Application_Specific_Exit()
        On Error Resume Next

        If Program = "Sight" Then
            'Generate the file extensions String
            With CType(Me.Controls("S_ExtensionList"), CheckedListBox)
                Dim ListString As String = vbNullString

                For CheckedX As Integer = 0 To .Items.Count - 1
                    If .GetItemChecked(CheckedX) = True Then
                        ' Example: checked items "JPG" and "Png" build "jpg|png|", and the next
                        ' step drops the trailing pipe to give "jpg|png".
                        ListString &= String.Concat(.GetItemText(.Items(CheckedX)).ToLower, "|")
                    End If
                Next
                ListString = ListString.Remove(ListString.Length - 1)
                'Save to Registry.
                Registry.SetValue(Prog_RegSTR, "FT", ListString, RegistryValueKind.String)
            End With
            Exit Sub
        End If

        If Program = "Milestone Archiver" Then
            If Program_Version = "2.0.0.0" Then
                Dim SLC_String As String = vbNullString
                With CType(Me.Controls("MA_SA_ListCB"), CheckedListBox)
                    ' When the list is empty, nothing is written, and any existing SLC_Arch value
                    ' stays as it is.
                    If .Items.Count > 0 Then
                        For CheckedX As Integer = 0 To .Items.Count - 1
                            If .GetItemChecked(CheckedX) = True Then
                                SLC_String &= String.Concat(.GetItemText(.Items(CheckedX)), "|")
                            End If
                        Next
                        ' SLC_String stays Nothing when no item is checked, and in that case an
                        ' empty string is stored instead.
                        If Not SLC_String Is Nothing Then
                            SLC_String = SLC_String.Remove(SLC_String.Length - 1)
                            Registry.SetValue(Prog_RegSTR, "SLC_Arch", SLC_String, RegistryValueKind.String)
                        Else : Registry.SetValue(Prog_RegSTR, "SLC_Arch", "", RegistryValueKind.String)
                        End If
                    End If
                End With

            End If
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' When ProcRunning is True, the routine acts only while main.ProcessesRunning reports Program
    ''' as running.
    ''' </summary>
    Protected Friend Sub RestartSettings(Optional ByVal ProcRunning As Boolean = False)
        On Error Resume Next
        If ProcRunning = True Then
            If main.ProcessesRunning(Program) = False Then Exit Sub
        End If
        ' When the launcher is configuring a different program, it only marks a restart as pending
        ' by setting "/R" to 1 for that program.
        If Application.ProductName <> Program Then
            Registry.SetValue(main.RegSTR & Program, "/R", 1)
        Else
            ' Prompts only when no restart is already pending. Once "/R" is 1, later calls stay
            ' silent.
            If Registry.GetValue(main.RegSTR & Program, "/R", 0) = 0 Then
                If main.PresetMode_Text("Settings will be fully applied once " & Program & " has " & vbCrLf & "been restarted. Do you wish to restart now?", 0, Nothing) = Windows.Forms.DialogResult.OK Then
                    ' The flag is cleared before restarting, so the new instance does not begin
                    ' with a restart still marked as pending.
                    Registry.SetValue(main.RegSTR & Program, "/R", 0)
                    ' ExitThread ends the current message loop, and Restart then launches a new
                    ' instance of the application.
                    Application.ExitThread()
                    Application.Restart()
                Else : Registry.SetValue(main.RegSTR & Program, "/R", 1)
                End If
            End If
        End If
    End Sub

End Class
End Namespace
