' Pairs hover and leave handlers for the config form's image buttons. Hovering passes the form,
' the sender and True to Config_MouseHover. Leaving clears the description label and restores the
' sender's normal background image. Both handlers take standard event arguments, so either can be
' attached to any control's matching event.
Namespace Launcher
Partial Public Class config
    Inherits Form

#Region "-> Capacity Properties [Besides CParsePED] [UC40]"
#Region "   -> Mouse Events Pairs MouseEnter-Normal Image / MouseLeave-Default Image [UC80]"
    ''' <summary>
    ''' Forwards to Config_MouseHover with the form as the first argument and True as the last; the
    ''' event arguments are not passed on.
    ''' </summary>
    Protected Friend Sub Control_MouseHover(sender As Object, e As EventArgs)
        Config_MouseHover(Me, sender, True)
    End Sub

    Protected Friend Sub Control_MouseLeave(sender As Object, e As EventArgs)
        ' Any error, such as DescriptionLB not being a Label, is skipped and execution continues
        ' with the next statement, so leaving a control never raises an exception.
        On Error Resume Next
        ' Only the form's direct children are searched; a DescriptionLB nested inside a panel or
        ' other container is not found and keeps its text.
        If Me.Controls.ContainsKey("DescriptionLB") Then CType(Me.Controls.Item("DescriptionLB"), Label).Text = Nothing
        If TypeOf sender Is Control Then
            ' Name and BackgroundImage are resolved by late binding on the Object sender; a name
            ' that matches none of the branches leaves the image unchanged.
            If sender.Name = "PackageBTN" Then
                sender.BackgroundImage = My.Resources.PackageBTN_Normal
            ElseIf sender.Name = "LocateBTN" Then
                sender.BackgroundImage = My.Resources.LocateBTN_Normal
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
                ' UC25_ExExportBTN reuses UC25_ExportBTN's normal image instead of having its own.
                sender.BackgroundImage = My.Resources.UC25_ExportBTN_Normal
            ElseIf sender.Name = "S_DecimalBTN" Then
                ' This button gets the Sight variant, unlike UC20_DecimalBTN, which uses
                ' DecimalBTN_Normal.
                sender.BackgroundImage = My.Resources.DecimalBTN_Normal_Sight
            ElseIf sender.Name = "S_CapacityBTN" Then
                sender.BackgroundImage = My.Resources.CapacityBTN_Normal
            End If
        End If
    End Sub
#End Region
#End Region
End Class
End Namespace
