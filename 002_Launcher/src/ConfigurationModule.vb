Imports Microsoft.Win32

Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clearing ActiveControl takes focus off the current control, so no text caret stays visible.
    ''' Its signature lets it be attached directly as an event handler.
    ''' </summary>
    Protected Friend Sub Hide_Carat(sender As Object, e As System.EventArgs)
        'Remove focus from the active control.
        On Error Resume Next
        Me.ActiveControl = Nothing
    End Sub
    Protected Friend Sub Hide_Aux(sender As Object, e As EventArgs)
        'Manually go through select controls that have an Aux control associated with it and hide/deactivate it.
        On Error Resume Next
        ' Each check reads (Name = X) = False, meaning the sender is not X. A click on a button
        ' therefore keeps its own auxiliary control and hides the others. For an unknown key
        ' Me.Controls returns Nothing, and the resulting error is skipped by On Error Resume Next.
        If Program = "Sight" Then
            With sender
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
        ElseIf Program = "Milestone Archiver" Then
            'Specifc to Milestone Archiver 2.0.0.0
            If Program_Version = "2.0.0.0" Then
                'This is separated because you can not add more than 1 control at a time, yet multiple controls may be removed.                
                If sender.Name = "Hide" Then
                    ' Only a sender named Hide closes the whole Milestone Archiver group. The
                    ' combo box text is also cleared, so it starts empty the next time it is
                    ' shown.
                    With Me.Controls("MA_DefaultsCOM")
                        .Visible = False
                        .Enabled = False
                        .Text = vbNullString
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

                    With CType(Me.Controls("MA_SA_ListCB"), CheckedListBox)
                        .Visible = False
                        .Enabled = False

                        ' The checked list is saved as part of hiding it, so the selection reaches
                        ' the registry each time the group is closed this way.
                        Application_Specific_Exit()
                    End With
                End If
            End If
        ElseIf Program = "Unit Converter" Then
            If Program_Version >= "2.0.0.0" Then
                ' The listed buttons open or act on these auxiliary controls, so a click on any of
                ' them leaves the controls as they are. Any other sender hides all of them.
                If sender.Name = "UC20_DefaultBTN" = False And sender.Name = "UC25_ExportBTN" = False And _
                    sender.Name = "UC25_ExSelectBTN" = False And sender.Name = "UC25_ExClearBTN" = False And _
                    sender.Name = "UC25_ExExportBTN" = False Then

                    ' Each control is hidden only if it is present in the form's Controls
                    ' collection, so layouts that lack some of these controls are handled without
                    ' relying on error suppression.
                    If Me.Controls.ContainsKey("UC20_DefaultNUD") Then
                        With Me.Controls("UC20_DefaultNUD")
                            .Visible = False
                            .Enabled = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC20_IntLB") Then
                        With Me.Controls("UC20_IntLB")
                            .Enabled = False
                            .Visible = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC20_IntDUD") Then
                        With Me.Controls("UC20_IntDUD")
                            .Enabled = False
                            .Visible = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC20_ConLB") Then
                        With Me.Controls("UC20_ConLB")
                            .Enabled = False
                            .Visible = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC20_ConDUD") Then
                        With Me.Controls("UC20_ConDUD")
                            .Enabled = False
                            .Visible = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC25_ExSelectBTN") Then
                        With Me.Controls("UC25_ExSelectBTN")
                            .Visible = False
                            .Enabled = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC25_ExClearBTN") Then
                        With Me.Controls("UC25_ExClearBTN")
                            .Visible = False
                            .Enabled = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC25_ExExportBTN") Then
                        With Me.Controls("UC25_ExExportBTN")
                            .Visible = False
                            .Enabled = False
                        End With
                    End If

                    If Me.Controls.ContainsKey("UC25_Option_ListCB") Then
                        With Me.Controls("UC25_Option_ListCB")
                            .Visible = False
                            .Enabled = False
                        End With
                    End If
                End If
            End If
        End If
    End Sub

    Protected Friend Sub Application_Specific_Exit()
        'Application specific options that need to be applied on exit of the dialog. Usually updating the registry in some instance.
        On Error Resume Next
        If Program = "Sight" Then
            'Application Specific (Sight)
            With CType(Me.Controls("S_ExtensionList"), CheckedListBox)
                ' Checked items are joined in lower case with a pipe after each one, and the
                ' trailing pipe is then trimmed. For example, checking JPG and Png gives
                ' "jpg|png|", which becomes "jpg|png". With nothing checked, an empty string is
                ' written to FT.
                Dim Extension As String = ""
                Dim LBCount As Integer
                For LBCount = 0 To .Items.Count - 1
                    If .GetItemChecked(LBCount) = True Then
                        Extension = String.Concat(Extension, .GetItemText(.Items(LBCount)).ToLower, "|")
                    End If
                Next
                If Extension.Length > 0 Then Extension = Extension.Remove(Extension.Length - 1)
                Registry.SetValue(Prog_RegSTR, "FT", Extension, RegistryValueKind.String)
            End With
        ElseIf Program = "Milestone Archiver" Then
            If Program_Version = "2.0.0.0" Then
                'Application Specific (MA 2.0.0.0)
                Dim Archive_SLC As String = vbNullString

                With CType(Me.Controls("MA_SA_ListCB"), CheckedListBox)

                    ' When the list has no items, nothing is written and SLC_Arch keeps its
                    ' previous value.
                    If .Items.Count > 0 Then

                        Dim LBCount As Integer
                        For LBCount = 0 To .Items.Count - 1
                            If .GetItemChecked(LBCount) = True Then
                                Archive_SLC = String.Concat(Archive_SLC, .GetItemText(.Items(LBCount)), "|")
                            End If
                        Next

                        ' Archive_SLC starts as Nothing, and String.Concat treats Nothing as
                        ' empty, so it becomes a string only if at least one item was checked.
                        ' Checked items A and B give "A|B|", which is trimmed to "A|B". With none
                        ' checked, an empty value is written instead.
                        If Archive_SLC IsNot Nothing Then
                            Archive_SLC = Archive_SLC.Remove(Archive_SLC.Length - 1)
                            Registry.SetValue(Prog_RegSTR, "SLC_Arch", Archive_SLC, RegistryValueKind.String)
                        Else
                            Registry.SetValue(Prog_RegSTR, "SLC_Arch", "", RegistryValueKind.String)
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passing ProcRunning as True limits this routine to when main.ProcessesRunning reports the
    ''' program as running. Otherwise the routine returns at once without touching the flag.
    ''' </summary>
    Protected Friend Sub RestartSettings(Optional ByVal ProcRunning As Boolean = False)
        'Specific Control for changes to run settings in registry, determine if restart is necessary, ask user if restart is desired.
        On Error Resume Next

        If ProcRunning = True Then
            If main.ProcessesRunning(Program) = False Then
                Exit Sub
            End If
        End If

        '20111201: Modified to work for all configurations, instead of "main"
        If Application.ProductName <> Program Then
            ' When the configured program is not the one running this dialog, a pending restart
            ' is only flagged and no prompt is shown.
            Registry.SetValue(main.RegSTR & Program, "/R", 1)
            Exit Sub
        End If

        ' The prompt appears only while /R reads 0, which is also the default when the value is
        ' absent. Declining stores 1, so later changes do not ask again until something resets the
        ' value to 0. Accepting clears the flag before restarting.
        If Registry.GetValue(main.RegSTR & Program, "/R", 0) = 0 Then
            If main.PresetMode_Text("Settings will be fully applied once " & Program & " has " & vbNewLine & "been restarted. Do you wish to restart now?", 0, Nothing) = Windows.Forms.DialogResult.OK Then
                Registry.SetValue(main.RegSTR & Program, "/R", 0)

                ' The message loop is ended first, then Application.Restart starts a new instance
                ' of the application; BypassClose lets the Launcher's window close instead of
                ' going to the tray.
                main.BypassClose = True
                Application.ExitThread()
                Application.Restart()
            Else
                Registry.SetValue(main.RegSTR & Program, "/R", 1)
            End If
        End If
    End Sub
End Class
End Namespace

Namespace Launcher.ConfigurationLayouts
Public Class WS1300
    ''' <summary>
    ''' Returns True when a ConfigurationMain form can be constructed, and False if its construction
    ''' throws.
    ''' </summary>
    Function LoadControls() As Boolean
        Try
            'Initialize Config Form
            Dim ConfigurationForm As New ConfigurationMain

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
End Namespace
