Partial Public Class main
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        ' The registry layout of the suite: the installer's APPDATA value, and this program's
        ' settings under its product name, where the Launcher's configuration writes them.
        AppDataSTR = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing))
        RegSTR_CU = "Software\Pelronor\" & Me.ProductName & "\"
        RegSTR = "HKEY_CURRENT_USER\Software\Pelronor\" & Me.ProductName
        vFcRegistryConfig = RegSTR & "\Config"
        RegSTR_Profile = RegSTR & "\Profiles"
        Panel_Back = Color.FromArgb(250, 250, 250) : Panel_BackColor = Panel_Back : AuxPanel_Back = Color.WhiteSmoke
        LightGrey = Color.FromArgb(232, 232, 232) : ViewPanel_BackColor = LightGrey : DarkGrey = Color.FromArgb(80, 80, 80)
        InvalidRed = Color.FromArgb(204, 51, 51) : ButtonBlue = Color.FromArgb(51, 122, 183)
        VP_Se1 = New Point(0, 165) : VP_Se2 = New Point(0, 225)
        Load_Settings(True)
        Load_ViewPanel()
        Pysi_Settings()
        AddHandler Me.Load, AddressOf main_Load
        AddHandler Me.FormClosing, AddressOf main_FormClosing
    End Sub

    ''' <summary>
    ''' Creates the window's controls; the Load_* methods lay them out and join them.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.ViewToolTip = New ToolTip()
        Me.DialogHelper = New Pelronor.GUI.DialogHelper()
        Me.ViewPanel = New ViewPanel()
        Me.VP_Que = New ViewButton() : Me.VP_Sta = New ViewButton() : Me.VP_FSt = New ViewButton()
        Me.VP_QPk = New ViewButton() : Me.TestViewPanel = New ViewButton() : Me.VP_Evr = New ViewButton()
        Me.PelronorCon = New ContextMenu()
        Me.MI_EB_LA = New MenuItem() : Me.MI_EB_HC = New MenuItem() : Me.MI_EB_CO = New MenuItem() : Me.MI_EB_PM = New MenuItem()
        Me.MI_EB_RP = New MenuItem() : Me.MI_EB_FM = New MenuItem() : Me.MI_EB_EX = New MenuItem() : Me.MI_EB_EO = New MenuItem()
        Me.MI_EB_FB = New MenuItem() : Me.MI_EB_TW = New MenuItem() : Me.MI_EB_EN = New MenuItem() : Me.MI_EB_PR = New MenuItem()
        ' Questions and answers
        Me.QAPanel = New Panel()
        Me.QASearch = New Search()
        Me.QASearchMenu = New ContextMenu()
        Me.MI_QAAll = New MenuItem() : Me.MI_QAQues = New MenuItem() : Me.MI_QAAnsw = New MenuItem()
        Me.MI_QACase = New MenuItem() : Me.MI_QAExact = New MenuItem()
        Me.QA_ViewListPanel = New ViewListPanel()
        Me.QA_ViewList = New ViewList()
        Me.VLNo = New ViewListColumnHeader() : Me.VLQue = New ViewListColumnHeader() : Me.VLAns = New ViewListColumnHeader()
        Me.VPQA_Edit = New ViewListPanel()
        Me.VPQA_Opp = New Panel()
        Me.QA_QuesTX = New TextBox() : Me.QA_AnswTX = New TextBox() : Me.QA_AcAnTX = New TextBox()
        Me.QA_Save = New Label() : Me.QA_Cancel = New Label() : Me.QA_QTyp_IMG = New Label() : Me.QaCancelFollowing = New Label()
        Me.QA_CaseCB = New CheckBox()
        Me.QA_QTypCO = New ComboBox()
        Me.QA_FollCO = New ComboBox()
        Me.QA_QTyp_IMG_Dialog = New OpenFileDialog()
        Me.QA_QTypCM = New ContextMenu()
        Me.QA_TrueMI = New MenuItem() : Me.QA_FalsMI = New MenuItem()
        Me.QA_List = New List(Of Integer)
        ' Statistics
        Me.STPanel = New Panel() With {.Enabled = False}
        Me.ST_SearSB = New Search()
        Me.ST_SearCM = New ContextMenu()
        Me.MI_STCase = New MenuItem() : Me.MI_STExact = New MenuItem()
        Me.ST_ViewListPanel = New ViewListPanel()
        Me.ST_ViewList = New ViewList()
        Me.ST_TimerSLC = New Timer()
        Me.VPST_Edit = New ViewListPanel()
        Me.ST_tGenLB = New Label() : Me.ST_GeneLB = New Label() : Me.ST_DateLB = New Label() : Me.ST_CompLB = New Label()
        Me.ST_ElapLB = New Label() : Me.ST_ScorLB = New Label() : Me.ST_qQueLB = New Label() : Me.ST_qElaLB = New Label()
        Me.ST_qcElLB = New Label() : Me.ST_qcElIN = New Label() : Me.ST_qScoLB = New Label() : Me.ST_qIncLB = New Label()
        Me.ST_qTimLB = New Label() : Me.ST_qTimIN = New Label()
        ' Full statistics
        Me.FSPanel = New Panel() With {.Enabled = False}
        Me.FS_SearSB = New Search()
        Me.FS_SearCM = New ContextMenu()
        Me.MI_FSCase = New MenuItem() : Me.MI_FSExact = New MenuItem()
        Me.FS_ViewListPanel = New ViewListPanel()
        Me.FS_ViewList = New ViewList()
        Me.FS_TimerSLC = New Timer()
        Me.VPFS_Edit = New ViewListPanel()
        Me.FS_tGenLB = New Label() : Me.FS_tLasLB = New Label()
        Me.FS_GeneLB = New vFC_Controls.transLabel() : Me.FS_DateLB = New vFC_Controls.transLabel()
        Me.FS_ScorLB = New vFC_Controls.transLabel() : Me.FS_OTimLB = New vFC_Controls.transLabel()
        Me.FS_QuesLB = New Label() : Me.FS_AnswLB = New Label() : Me.FS_UAnsLB = New Label()
        Me.FS_qTimLB = New Label() : Me.FS_qTimIN = New Label() : Me.FS_qTimLS = New Label() : Me.FS_qCorLB = New Label()
        Me.FS_qCorIN = New Label() : Me.FS_qCasLB = New Label() : Me.FS_qCasIN = New Label()
        ' Import and export
        Me.IEPanel = New Panel() With {.Enabled = False}
        Me.IE_ImpoLB = New Label() : Me.IE_ExpoLB = New Label() : Me.IE_ExDeLB = New Label() : Me.IE_ImDeLB = New Label()
        Me.IE_ExPanel = New Panel() : Me.IE_ImPanel = New Panel()
        Me.IE_NameTX = New TextBox() : Me.IE_DescTX = New TextBox() : Me.IE_AuthTX = New TextBox() : Me.IE_CateTX = New TextBox()
        Me.IE_VersNU = New NumericUpDown()
        Me.IE_DateDP = New DateTimePicker()
        Me.IE_INameTX = New TextBox() : Me.IE_IDescTX = New TextBox() : Me.IE_IAuthTX = New TextBox()
        Me.IE_ICateTX = New TextBox() : Me.IE_IDateTX = New TextBox() : Me.IE_IVersTX = New TextBox()
        ' Quiz
        Me.TSPanel = New Panel()
        Me.TS_QuesPA = New ScrollPanel()
        Me.TS_QuesLB = New Label()
        Me.TS_AnswPA = New vFC_Controls.tsAnswerPanel()
        Me.TS_AnswTX = New TextBox()
        Me.TS_OverST = New Stopwatch()
        Me.TS_QuesST = New Stopwatch()
        Me.TS_FontSampleTimer = New Timer()
        Me.TS_TmpLST = New List(Of Integer)
        ' A view takes the clicks (Control_MouseClick) while it is enabled: none before it is shown.
        Me.STPanel.Enabled = False : Me.FSPanel.Enabled = False : Me.IEPanel.Enabled = False
        '
        'main
        '
        Me.ClientSize = New Size(884, 561)
        Me.Icon = My.Resources.Ebony_Ivory
        Me.Name = "main"
        Me.Text = "vFlash Card"
        Me.Controls.Add(Me.ViewPanel)
    End Sub

End Class
