Partial Public Class ProfileManage
    Inherits Form

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The program's product version, as main answers it: Mono's Control.ProductVersion always
    ''' gives "1.0.0.0".
    ''' </summary>
    Public Shadows ReadOnly Property ProductVersion As String
        Get
            Return FileVersionInfo.GetVersionInfo(GetType(ProfileManage).Assembly.Location).ProductVersion
        End Get
    End Property

    ''' <summary>
    ''' Each opening lists the profiles in the columns as they were left; a new user's profiles
    ''' folder is made first.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        main.ReadySystem()
        PM_LoadState()
        LoadProfileList()
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Creates the dialog's controls and joins them: the list of profiles with its search box on
    ''' the left, the action buttons (their images are "pm_" &amp; Tag &amp; "_normal") on the right,
    ''' Create and Load below.
    ''' </summary>
    Private Sub InitializeComponent()
        PM_ProfList = New List(Of String)
        PM_SepClr = main.LightGrey
        PM_ToolTip = New ToolTip()
        PM_QuesLB = New Label() : PM_ActiLB = New Label()
        PM_SearSB = New Search()
        PM_ViewListPanel = New ViewListPanel()
        PM_ViewList = New ViewList()
        PM_VL_Indx = New ViewListColumnHeader() With {.Text = "No.", .TextAlign = HorizontalAlignment.Center}
        PM_VL_PrNm = New ViewListColumnHeader() With {.Text = "Profile Name"}
        PM_VL_PrAv = New ViewListColumnHeader() With {.Text = "Average Score", .TextAlign = HorizontalAlignment.Center}
        PM_VL_PrCr = New ViewListColumnHeader() With {.Text = "Date", .TextAlign = HorizontalAlignment.Center}
        PM_AAutLB = New Label() With {.Tag = "aaut"} : PM_ARenLB = New Label() With {.Tag = "aren"}
        PM_ADelLB = New Label() With {.Tag = "adel"} : PM_AImpLB = New Label() With {.Tag = "aimp"}
        PM_AExpLB = New Label() With {.Tag = "aexp"} : PM_CreaLB = New Label() With {.Tag = "crea"}
        PM_LoadLB = New Label() With {.Tag = "load"}

        With PM_QuesLB
            .BackgroundImage = My.Resources.pm_ques_normal
            .Location = New Point(12, 12)
            .Size = New Size(250, 22)
        End With
        With PM_SearSB
            .Location = New Point(371, 12)
            .Height = 19 : .Width = 188
            AddHandler .magn.MouseClick, Sub() main.Global_Search(PM_SearSB, "1", False, False, PM_ViewList)
            AddHandler .srch.KeyUp, Sub(sender As Object, e As KeyEventArgs)
                                        If e.KeyCode = Keys.Enter Then main.Global_Search(PM_SearSB, "1", False, False, PM_ViewList)
                                    End Sub
        End With
        With PM_ViewList
            .Columns.AddRange({PM_VL_Indx, PM_VL_PrNm, PM_VL_PrAv, PM_VL_PrCr})
            .AllowColumnReorder = True
            .BorderStyle = BorderStyle.None
            .FullRowSelect = True
            .GridLines = True
            .HideSelection = False
            .Location = New Point(1, 1)
            .MultiSelect = False
            .Name = "PM_VL"
            .Size = New Size(545, 298)
            .View = View.Details
            AddHandler .KeyDown, AddressOf PM_ViewList_KeyDown
            AddHandler .MouseDoubleClick, AddressOf PM_LoadProfile
        End With
        With PM_ViewListPanel
            .GradientBackground = False
            .Location = New Point(12, 40)
            .Size = New Size(547, 300)
            .Controls.Add(PM_ViewList)
        End With
        With PM_ActiLB
            .BackgroundImage = My.Resources.pm_acti_normal
            .Location = New Point(571, 40)
            .Size = New Size(125, 25)
        End With
        ' The actions stack 5 px apart; OnPaint draws the separator under Delete.
        Dim Top As Integer = 70
        For Each Action As Label In {PM_AAutLB, PM_ARenLB, PM_ADelLB, PM_AImpLB, PM_AExpLB, PM_CreaLB, PM_LoadLB}
            With Action
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ResourceManager.GetObject("pm_" & .Tag & "_normal")
                If Action Is PM_CreaLB Or Action Is PM_LoadLB Then
                    .Location = New Point(If(Action Is PM_CreaLB, 541, 621), 352)
                    .Size = New Size(75, 29)
                Else
                    .Location = New Point(571, Top)
                    .Size = New Size(125, 35)
                    Top += If(Action Is PM_ADelLB, 50, 40)
                End If
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseUp, AddressOf Control_MouseUp
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
            End With
        Next
        PM_ToolTip.SetToolTip(PM_AAutLB, "Set or Clear AutoLoad")
        PM_ToolTip.SetToolTip(PM_ARenLB, "Rename Profile")
        PM_ToolTip.SetToolTip(PM_ADelLB, "Delete Profile")
        PM_ToolTip.SetToolTip(PM_AImpLB, "Import Profile or Question Pack")
        PM_ToolTip.SetToolTip(PM_AExpLB, "Export Question Pack")
        PM_ToolTip.SetToolTip(PM_CreaLB, "Create Profile")
        PM_ToolTip.SetToolTip(PM_LoadLB, "Load Profile")
        '
        'ProfileManage
        '
        Me.BackColor = main.Panel_Back
        Me.ClientSize = New Size(708, 393)
        Me.Controls.AddRange(New Control() {PM_QuesLB, PM_SearSB, PM_ViewListPanel, PM_ActiLB, PM_AAutLB, PM_ARenLB, PM_ADelLB, PM_AImpLB, PM_AExpLB, PM_CreaLB, PM_LoadLB})
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.Icon = My.Resources.Ebony_Ivory
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = Me.ProductName & " - Profile Manager"
    End Sub

End Class
