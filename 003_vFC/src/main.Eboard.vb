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

    ''' <summary>
    ''' Fills the Eboard menu once the window has loaded (main_Load), after the quiz view whose
    ''' full-screen button names the menu's full-screen item is built (hidden, and out of the full
    ''' screen that TsOpenInFullscreen gives the quiz). The menu is the
    ''' window's context menu, so that its shortcuts (F1, F2, F11) work in the whole window.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If TSPanel.Controls.Count = 0 Then LoadTestPanel() : DisengageTestPanel() : If TS_isFull Then TS_FullScreen(False)
        EB_engageContext()
        Me.ContextMenu = PelronorCon
    End Sub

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
