Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Eboard menu (VP_Evr) and its items; EB_engageContext fills it.
    ''' </summary>
    Private PelronorCon As ContextMenu
    Private MI_EB_LA, MI_EB_HC, MI_EB_CO, MI_EB_PM, MI_EB_RP, MI_EB_EX, MI_EB_EO, MI_EB_FB, MI_EB_TW, MI_EB_EN, MI_EB_PR As MenuItem
    ''' <summary>
    ''' The four web links of the menu, read from Cypher.dll by EB_setLNK.
    ''' </summary>
    Private WebLNK() As String
    Private hc_shown As Boolean

    Private Sub EB_PM_Click()
        ProfManage()
    End Sub

    Private Sub EB_RP_Click()
        HardReload()
    End Sub

    Private Sub EB_FM_Click()
        TS_FullScreen()
    End Sub

    Private Sub EB_EX_Click()
        Me.Close()
    End Sub

End Class
