' Loads and saves the main form's user settings in the Windows registry and builds the left-hand
' view panel with its buttons. Load_Settings reads colours, flags and per-view search options,
' with each group guarded so a bad value falls back to its default. Save_Settings writes window
' placement, list column widths and the panel's snapped state back. Pysi_Settings restores bounds
' before the maximized state. Load_Snap reads the snapped flag that Load_ViewPanel uses to size
' the panel, so snapping must be loaded before the panel is built.
Imports Microsoft.Win32

Partial Public Class main
    Inherits Form

    ''' <summary>
    ''' Within this file, RegSTR receives only the Location and Size strings, vFcRegistryConfig is
    ''' the key path for every other value, and RegSTR_CU plus "Config" is created under
    ''' HKEY_CURRENT_USER.
    ''' </summary>
    Protected Friend RegSTR, RegSTR_CU, vFcRegistryConfig As String

    Protected Friend Def_Shuf As Boolean
    Protected Friend Pro_Clos As Boolean
    Protected Friend AutosaveBL As Boolean

    ''' <summary>
    ''' Base colours that Load_Settings uses as fallbacks and Load_ViewPanel uses as backgrounds;
    ''' they must be assigned before either runs, or they stay Color.Empty.
    ''' </summary>
    Protected Friend Panel_Back As Color
    Protected Friend LightGrey As Color
    Protected Friend DarkGrey As Color
    Protected Friend InvalidRed As Color
    Protected Friend ButtonBlue As Color

    Private ViewToolTip As ToolTip
    Private ViewPanel As ViewPanel
    Private ViewPanel_BackColor As Color
    Private VP_Sep As Pen
    Protected Friend VP_Que, VP_Sta, VP_FSt, VP_QPk, TestViewPanel As ViewButton
    Private VP_Evr As ViewButton

    ''' <summary>
    ''' Theme colours stored in the registry as 32-bit ARGB integers; DeactivatedBlueClr is never
    ''' stored and is always copied from ButtonBlue.
    ''' </summary>
    Protected Friend ActivatedClr, DeactivatedClr, DeactivatedBlueClr, InvalidClr, LineClr As Color
    Private LinePen As Pen

    Protected Friend QA_SearST As String
    Protected Friend QA_CaseBL, QA_ExacBL As Boolean
    Private VLNo, VLQue, VLAns As ViewListColumnHeader
    Protected Friend FS_SearST As String
    Protected Friend FS_CaseBL, FS_ExacBL As Boolean
    ''' <summary>
    ''' Width in pixels of the view panel when it is not snapped; the snapped width is 48.
    ''' </summary>
    Protected Friend Const CypherMin As Integer = 145
    Protected Friend ST_SearST As String
    Protected Friend ST_CaseBL, ST_ExacBL As Boolean

    ''' <summary>
    ''' Registry value name read into TsOpenInFullscreen, defaulting to 0 (False).
    ''' </summary>
    Private Const _tsOpenInFullScreenReg As String = "TsOpenInFullscreen"


#Region "LVFC Loader"
    ''' <summary>
    ''' Checks each command-line argument against fixed switches: "/pm" and "/ts" match but do
    ''' nothing here, and "/la", "/hc" and "/co" call EB_LA_Click, EB_HC_Click and EB_CO_Click
    ''' directly. Unknown switches are ignored; an exception is written to the console and ends the
    ''' loop.
    ''' </summary>
    Protected Friend Sub args()
        Dim m = My.Application
        Try
            If m.CommandLineArgs.Count > 0 Then
                Dim a As String
                For Each a In m.CommandLineArgs
                    Select Case a
                        Case "/pm"
                        Case "/ts" : Continue For
                        Case "/la"
                            EB_LA_Click()
                        Case "/hc"
                            EB_HC_Click()
                        Case "/co"
                            EB_CO_Click()
                    End Select
                Next
            End If
        Catch Ex As Exception
            Console.WriteLine(Ex.ToString)
        End Try
    End Sub

    Protected Friend Sub Load_Settings(Optional ByVal loadSnapped As Boolean = False)
        ' we need to make sure the registry key exists, otherwise we set it. 
        Registry.CurrentUser.CreateSubKey(RegSTR_CU & "Config")
        ' Snapped is read first so that a panel built afterwards gets the right width.
        If loadSnapped Then Load_Snap()
        Try
            ' The Color passed as the default is not numeric, so a missing value fails IsNumeric
            ' and the fallback colour is used; a stored -16777216 becomes opaque black through
            ' Color.FromArgb.
            ActivatedClr = If(IsNumeric(Registry.GetValue(vFcRegistryConfig, "ActivatedClr", DarkGrey)), _
                              Color.FromArgb(CInt(Registry.GetValue(vFcRegistryConfig, "ActivatedClr", DarkGrey))), _
                              DarkGrey)
            DeactivatedClr = If(IsNumeric(Registry.GetValue(vFcRegistryConfig, "DeactivatedClr", DarkGrey)), _
                                Color.FromArgb(CInt(Registry.GetValue(vFcRegistryConfig, "DeactivatedClr", LightGrey))), _
                                LightGrey)
            InvalidClr = If(IsNumeric(Registry.GetValue(vFcRegistryConfig, "InvalidClr", InvalidRed)), _
                            Color.FromArgb(CInt(Registry.GetValue(vFcRegistryConfig, "InvalidClr", InvalidRed))), _
                            InvalidRed)
            LineClr = If(IsNumeric(Registry.GetValue(vFcRegistryConfig, "LineClr", Color.Gainsboro)), _
                         Color.FromArgb(CInt(Registry.GetValue(vFcRegistryConfig, "LineClr", Color.Gainsboro))), _
                         Color.Gainsboro)
        Catch Ex As Exception
            ' Any conversion failure, such as a value too large for CInt, resets all four colours
            ' together, including any already read successfully.
            ActivatedClr = DarkGrey : DeactivatedClr = LightGrey : InvalidClr = InvalidRed : LineClr = Color.Gainsboro
        Finally : DeactivatedBlueClr = ButtonBlue : End Try
        ' LinePen is built from LineClr, so it must come after the colour block.
        Try : LinePen = New Pen(New SolidBrush(LineClr), 1.5) : Catch ex As Exception : LinePen = Pens.Gainsboro : End Try
        ' The stored number is converted to Boolean implicitly, so 0 gives False and any other
        ' number True; the default of 1 turns autosave on when the value is unset.
        Try : AutosaveBL = Registry.GetValue(vFcRegistryConfig, "Autosave", 1) : Catch Ex As Exception : AutosaveBL = True : End Try
        ' These values pass through Int32.Parse of their text, so a non-numeric string throws and
        ' the default True is used.
        Try : Def_Shuf = Int32.Parse(Registry.GetValue(vFcRegistryConfig, "Def_Shuf", 1).ToString) : Catch Ex As Exception : Def_Shuf = True : End Try
        Try : Pro_Clos = Int32.Parse(Registry.GetValue(vFcRegistryConfig, "Pro_Clos", 1).ToString) : Catch Ex As Exception : Pro_Clos = True : End Try
        Try : QaHighlightFollow = Registry.GetValue(vFcRegistryConfig, "QaHighlightFollow", 1) : Catch Ex As Exception : QaHighlightFollow = True : End Try
        Try : TsOpenInFullscreen = Registry.GetValue(vFcRegistryConfig, _tsOpenInFullScreenReg, 0) : Catch Ex As Exception : TsOpenInFullscreen = False : End Try
        ' Each search scope holds a type string (default "1") and case and exact flags (default
        ' off); a failure inside one scope resets only that scope.
        Try
            QA_SearST = Registry.GetValue(vFcRegistryConfig, "QA_Search_Type", "1") : QA_CaseBL = Registry.GetValue(vFcRegistryConfig, "QA_Search_Case", 0) : QA_ExacBL = Registry.GetValue(vFcRegistryConfig, "QA_Search_Exac", 0)
        Catch Ex As Exception : QA_SearST = "1" : QA_CaseBL = False : QA_ExacBL = False : End Try
        Try
            ST_SearST = Registry.GetValue(vFcRegistryConfig, "ST_Search_Type", "1") : ST_CaseBL = Registry.GetValue(vFcRegistryConfig, "ST_Search_Case", 0) : ST_ExacBL = Registry.GetValue(vFcRegistryConfig, "ST_Search_Exac", 0)
        Catch Ex As Exception : ST_SearST = "1" : ST_CaseBL = False : ST_ExacBL = False : End Try
        Try
            FS_SearST = Registry.GetValue(vFcRegistryConfig, "FS_Search_Type", "1") : FS_CaseBL = Registry.GetValue(vFcRegistryConfig, "FS_Search_Case", 0) : FS_ExacBL = Registry.GetValue(vFcRegistryConfig, "FS_Search_Exac", 0)
        Catch Ex As Exception : FS_SearST = "1" : FS_CaseBL = False : FS_ExacBL = False : End Try
    End Sub
    ''' <summary>
    ''' Persists window state, column widths and snap state, then each view's own state through
    ''' QA_SaveState, ST_SaveState and FS_SaveState. A single Try covers all of it, so one exception
    ''' skips the remaining writes and is only logged.
    ''' </summary>
    Protected Friend Sub Save_Settings()
        Try
            ' In full screen only the flag is written, leaving the last normal placement
            ' untouched; a maximized window likewise writes Max as 1 and keeps its earlier
            ' Location and Size. True and False are stored as 1 and 0 in the numeric value kinds.
            If TS_isFull Then : Registry.SetValue(vFcRegistryConfig, "FullScreen", True, RegistryValueKind.QWord)
            Else : Registry.SetValue(vFcRegistryConfig, "FullScreen", False, RegistryValueKind.QWord)
                If Me.WindowState = FormWindowState.Maximized Then : Registry.SetValue(vFcRegistryConfig, "Max", True, RegistryValueKind.DWord)
                Else : Registry.SetValue(RegSTR, "Location", Me.Location.X.ToString & ", " & Me.Location.Y.ToString, RegistryValueKind.String)
                    Registry.SetValue(RegSTR, "Size", Me.Size.Width.ToString & ", " & Me.Size.Height, RegistryValueKind.String) : Registry.SetValue(vFcRegistryConfig, "Max", False, RegistryValueKind.DWord) : End If : End If
            Registry.SetValue(vFcRegistryConfig, "QA_VLNo", VLNo.Width, RegistryValueKind.DWord) : Registry.SetValue(vFcRegistryConfig, "QA_VLQue", VLQue.Width, RegistryValueKind.DWord) : Registry.SetValue(vFcRegistryConfig, "QA_VLAns", VLAns.Width, RegistryValueKind.DWord)
            Registry.SetValue(vFcRegistryConfig, "VPSnap", Me.ViewPanel.Snapped, RegistryValueKind.DWord)
            QA_SaveState()
            ST_SaveState()
            FS_SaveState()
        Catch Ex As Exception : Console.WriteLine(Ex.ToString) : End Try
    End Sub
    ''' <summary>
    ''' Restores the saved bounds before applying the window state, so leaving maximized returns to
    ''' the stored size. Only a Max of exactly 1 maximizes; a missing value (default 0) leaves the
    ''' window Normal.
    ''' </summary>
    Protected Friend Sub Pysi_Settings()
        Try
            Load_Loc_Siz(True)
            If Registry.GetValue(vFcRegistryConfig, "Max", 0) = 1 Then : Me.WindowState = FormWindowState.Maximized
            Else : Me.WindowState = FormWindowState.Normal : End If
        Catch Ex As Exception : Console.WriteLine(Ex.ToString) : End Try
    End Sub
    Protected Friend Sub Load_Snap()
        Load_Snap(ViewPanel)
    End Sub
    ''' <summary>
    ''' Convert.ToBoolean turns the stored 1 or 0 into True or False. A missing value defaults to
    ''' False, and a value that cannot be converted also leaves the panel unsnapped.
    ''' </summary>
    Protected Friend Sub Load_Snap(ByVal viewpanel As ViewPanel)
        Try
            viewpanel.Snapped = Convert.ToBoolean(Registry.GetValue(vFcRegistryConfig, "VPSnap", False))
        Catch Ex As Exception
            viewpanel.Snapped = False
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Places the view panel at the form's top-left, anchored to follow the form's height, and
    ''' fills it with six buttons that share Control_MouseClick. Snapped must already be loaded
    ''' because it chooses the panel width, and each button's width is taken from it.
    ''' </summary>
    Private Sub Load_ViewPanel()
        With ViewPanel
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left : .BackColor = ViewPanel_BackColor : .Height = Me.ClientSize.Height : .Location = New Point(0, 0) : .Name = "ViewPanel"
            ' An unsnapped width of 145 gives buttons 140 wide; a snapped width of 48 gives
            ' buttons 43 wide.
            If Not ViewPanel.Snapped Then : .Width = CypherMin : Else : .Width = 48 : End If
            AddHandler .Resize, AddressOf Control_Resize : AddHandler .Paint, AddressOf ViewPanel_Paint
        End With
        VP_Sep = New Pen(New SolidBrush(Color.Gray), 1)
        ' Buttons sit at x=5 and are 48 high. The first three are 53 pixels apart (y 5, 58, 111),
        ' and the next two are 60 apart (171, 231).
        With VP_Que
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right : .BackColor = Color.Transparent : .BackgroundColor = Panel_Back : .ForeColor = Color.DimGray : .FullImage = My.Resources.full_qa_normal : .Location = New Point(5, 5) : .Name = "qa"
            .Size = New Size(Me.ViewPanel.Width - 5, 48) : .SnappedImage = My.Resources.snap_qa_normal : .Tag = "QAPanel" : .Text = "Q&A" : .ViewPanelOwner = Me.ViewPanel
            ViewToolTip.SetToolTip(Me.VP_Que, "Questions & Answers") : AddHandler .MouseClick, AddressOf Control_MouseClick
        End With
        With VP_Sta
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right : .BackColor = Color.Transparent : .BackgroundColor = LightGrey : .ForeColor = Color.DimGray : .FullImage = My.Resources.full_st_normal : .Location = New Point(5, 58) : .Name = "st"
            .Size = New Size(Me.ViewPanel.Width - 5, 48) : .SnappedImage = My.Resources.snap_st_normal : .Tag = "STPanel" : .Text = "Stats" : .ViewPanelOwner = Me.ViewPanel
            ViewToolTip.SetToolTip(Me.VP_Sta, "Satistics") : AddHandler .MouseClick, AddressOf Control_MouseClick
        End With
        With VP_FSt
            ' Of the six buttons, only this one starts disabled.
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right : .BackColor = Color.Transparent : .BackgroundColor = LightGrey : .Enabled = False : .ForeColor = Color.DimGray : .FullImage = My.Resources.full_fs_normal : .Location = New Point(5, 111) : .Name = "fs"
            .Size = New Size(Me.ViewPanel.Width - 5, 48) : .SnappedImage = My.Resources.snap_fs_normal : .Tag = "FSPanel" : .Text = "Full Stats" : .ViewPanelOwner = Me.ViewPanel
            ViewToolTip.SetToolTip(Me.VP_FSt, "Full Stats") : AddHandler .MouseClick, AddressOf Control_MouseClick
        End With
        With VP_QPk
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right : .BackColor = Color.Transparent : .BackgroundColor = LightGrey : .ForeColor = Color.DimGray : .FullImage = My.Resources.full_ie_normal : .Location = New Point(5, 171) : .Name = "ie"
            .Size = New Size(Me.ViewPanel.Width - 5, 48) : .SnappedImage = My.Resources.snap_ie_normal : .Tag = "IEPanel" : .Text = "Import - Export" : .ViewPanelOwner = Me.ViewPanel
            ViewToolTip.SetToolTip(Me.VP_QPk, "Import - Export") : AddHandler .MouseClick, AddressOf Control_MouseClick
        End With
        With TestViewPanel
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right : .BackColor = Color.Transparent : .BackgroundColor = LightGrey : .ForeColor = Color.DimGray : .FullImage = My.Resources.full_ts_normal : .Location = New Point(5, 231) : .Name = "ts"
            .Size = New Size(Me.ViewPanel.Width - 5, 48) : .SnappedImage = My.Resources.snap_ts_normal : .Tag = "TSPanel" : .Text = "Quiz" : .ViewPanelOwner = Me.ViewPanel
            ViewToolTip.SetToolTip(Me.TestViewPanel, "Quiz") : AddHandler .MouseClick, AddressOf Control_MouseClick
        End With
        ' Anchored to the bottom and placed 68 pixels above the panel's client bottom, so it stays
        ' pinned there as the panel's height follows the form. Unlike the others it gets no Name
        ' or Tag.
        With VP_Evr
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right : .BackColor = Color.Transparent : .BackgroundColor = Color.FromArgb(117, 126, 131) : .FullImage = My.Resources.full_eb_normal : .Location = New Point(5, Me.ViewPanel.ClientRectangle.Bottom - 68)
            .Size = New Size(Me.ViewPanel.Width - 5, 48) : .ForeColor = Color.DimGray : .SnappedImage = My.Resources.snap_eb_normal : .ViewPanelOwner = Me.ViewPanel
            ViewToolTip.SetToolTip(Me.VP_Evr, "Configure vFlash Card") : AddHandler .MouseClick, AddressOf Control_MouseClick
        End With
        ' The buttons appear only once they are added to ViewPanel.Controls; until then they are
        ' configured but have no parent.
        ViewPanel.Controls.AddRange(New Control() {VP_Que, VP_Sta, VP_FSt, VP_QPk, TestViewPanel, VP_Evr})
    End Sub
End Class
