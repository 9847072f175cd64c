' Restores the configuration form's buttons when the mouse moves over or away from them. Hovering
' passes the form, the control and a flag to Config_MouseHover. Leaving clears the description
' label and puts each named button back on its normal picture. Both handlers read the control from
' sender, so one handler pair can serve many controls. Pictures are chosen by Program, compared
' without case, and by ProgramVersion.
Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

#Region "Program to Return Selection"

#End Region

#Region "Background 2"

#Region "Style Creation"

#Region "Auto-Sizing"
    ''' <summary>
    ''' Shows the control's description; Wallpaper Switcher 1300's own button pictures have no hover
    ''' picture.
    ''' </summary>
    Protected Friend Sub Control_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The flag is True except for Wallpaper Switcher at version 1300 or above; "Wallpaper
        ' Switcher" at 1250 passes True, at 1300 passes False.
        Config_MouseHover(Me, sender, Not (Program.ToLower = "wallpaper switcher" AndAlso ProgramVersion >= 1300))
    End Sub

    Protected Friend Sub Control_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Any error, such as a sender without a settable BackgroundImage, is skipped and the next
        ' statement runs.
        On Error Resume Next
        ' The label is looked up by key, so a form without DescriptionLB skips this step; setting
        ' Nothing empties its text.
        If Me.Controls.ContainsKey("DescriptionLB") Then CType(Me.Controls.Item("DescriptionLB"), Label).Text = Nothing
        ' Senders that are not controls are ignored; below, Name and BackgroundImage are reached
        ' through late binding on the Object sender.
        If TypeOf sender Is Windows.Forms.Control Then
            ' The classic and preview menu buttons are restored only for Wallpaper Switcher 1300
            ' or above; every program then reaches the shared name checks.
            Select Case Program.ToLower
                Case "wallpaper switcher"
                    If ProgramVersion >= 1300 Then
                        If sender.Name = "WS1300ClassicButton" Then
                            sender.BackgroundImage = My.Resources.WS1300_Config_Menu_Buttons_Classic_Normal
                        ElseIf sender.Name = "WS1300PreviewButton" Then
                            sender.BackgroundImage = My.Resources.WS1400_Config_Menu_Buttons_Preview_Normal
                        End If
                    End If
            End Select
            ' The package and locate buttons each have two normal pictures, chosen by the same
            ' test as the hover flag.
            If sender.Name = "PackageBTN" Then
                If Program.ToLower = "wallpaper switcher" AndAlso ProgramVersion >= 1300 Then
                    sender.BackgroundImage = My.Resources.WS1300_Config_Buttons_Package_Normal
                Else
                    sender.BackgroundImage = My.Resources.PackageBTN_Normal
                End If
            ElseIf sender.Name = "LocateBTN" Then
                If Program.ToLower = "wallpaper switcher" AndAlso ProgramVersion >= 1300 Then
                    sender.BackgroundImage = My.Resources.WS1300_Config_Buttons_Locate_Normal
                Else
                    sender.BackgroundImage = My.Resources.LocateBTN_Normal
                End If
            ElseIf sender.Name = "DurationBTN" Then
                sender.BackgroundImage = My.Resources.Duration_Normal
            ElseIf sender.Name = "Config_DurationBTN" Then
                sender.BackgroundImage = My.Resources.Config_Duration_Normal
            ElseIf sender.Name = "MA_DefaultsBTN" Then
                sender.BackgroundImage = My.Resources.MA_DefaultsBTN_Normal
            ElseIf sender.Name = "MA_SA_ClearBTN" Then
                sender.BackgroundImage = My.Resources.MA_SA_ClearBTN_Normal
            ElseIf sender.Name = "MA_SA_SelectAllBTN" Then
                sender.BackgroundImage = My.Resources.MA_SA_SelectAllBTN_Normal
            ElseIf sender.Name = "MA_SArchiveBTN" Then
                sender.BackgroundImage = My.Resources.MA_SArchiveBTN_Normal
            ElseIf sender.Name = "UC20_IncrementBTN" Then
                sender.BackgroundImage = My.Resources.IncrementBTN_Normal
            ElseIf sender.Name = "UC20_DefaultBTN" Then
                sender.BackgroundImage = My.Resources.DefaultBTN_Normal
            ElseIf sender.Name = "UC20_DecimalBTN" Then
                sender.BackgroundImage = My.Resources.DecimalBTN_Normal
            ElseIf sender.Name = "UC25_ExportBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExportBTN_Normal
            ElseIf sender.Name = "UC25_ImportBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ImportBTN_Normal
            ElseIf sender.Name = "UC25_ExSelectBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExSelectBTN_Normal
            ElseIf sender.Name = "UC25_ExClearBTN" Then
                sender.BackgroundImage = My.Resources.UC25_ExClearBTN_Normal
            ElseIf sender.Name = "UC25_ExExportBTN" Then
                ' This button shares the normal picture of UC25_ExportBTN.
                sender.BackgroundImage = My.Resources.UC25_ExportBTN_Normal
            ElseIf sender.Name = "S_DecimalBTN" Then
                ' The S_ decimal button uses its Sight picture, not the UC20 decimal one.
                sender.BackgroundImage = My.Resources.DecimalBTN_Normal_Sight
            ElseIf sender.Name = "S_CapacityBTN" Then
                sender.BackgroundImage = My.Resources.CapacityBTN_Normal
            End If
        End If
    End Sub
#End Region

#End Region

#End Region

End Class
End Namespace
