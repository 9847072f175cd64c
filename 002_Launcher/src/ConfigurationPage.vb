Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load_Config's page for the selected program, between the customisation column and the
    ''' common check boxes: its options in two columns (A and B), the helper controls that its
    ''' buttons show and hide (hidden until then), their descriptions and their menus. Each control
    ''' starts from the registry value that its handler writes, and gets that handler.
    ''' </summary>
    Private Sub Load_Page(ByVal Program As String)
        ' A and B are the left edges of the page's two columns; every control here is placed at
        ' one of them or at an offset from one, such as A + 52 for the second small button.
        Const A As Integer = 132, B As Integer = 240
        ' Row holds the tops of the five standard rows, 23 pixels apart except the last step of 22
        ' (82 to 104); some helper controls use their own tops, such as 26 and 60, instead.
        Dim Row() As Integer = {13, 36, 59, 82, 104}
        ' Inside this method Program means the parameter, so the descriptions embed the name
        ' passed in. The handlers in ConfigurationMain.ValueChanges read their own Program, and
        ' the case texts here must match the texts those handlers compare.
        Select Case Program
            Case "Launcher"
                DemandCB_Des = "Indicates whether " & Program & " downloads the latest product catalogue when it starts."
                InvertCycleCB_Des = "Reverses the direction in which the list of programs turns."
                ' With Key Nothing, PageCheck reads no registry value and attaches no
                ' Control_CheckStateChanged. These two boxes therefore start unchecked and are
                ' handled only by the handlers added on these lines.
                AddHandler PageCheck("DemandCB", "Product Catalogue", A, Row(0), Nothing, Nothing, 0).CheckStateChanged, AddressOf DemandCB_CheckStateChanged
                AddHandler PageCheck("InvertCycleCB", "Invert Cycle", A, Row(1), Nothing, Nothing, 0).CheckStateChanged, AddressOf InvertCycleCB_CheckStateChanged
            Case "ClockED"
                GroupCB_Des = "Indicates whether " & Program & "'s clocks are grouped together."
                ' PageCheck's return value is not needed: the box is already on the form, and
                ' Control_CheckStateChanged saves its state under the value name "Group".
                PageCheck("GroupCB", "Group", A, Row(0), Prog_Config_RegSTR, "Group", 0)
            Case "Milestone Archiver"
                MA_DoubleClickCB_Des = "Indicates whether a double-click opens an archive in " & Program & "."
                MA_SuspendCB_Des = "Suspends the automatic archiving of every project."
                MA_NotifyCB_Des = "Indicates whether " & Program & " shows its notifications in the tray."
                PageCheck("MA_DoubleClickCB", "Double-Click", B, Row(0), Prog_Config_RegSTR, "BrowseDC", 0)
                ' Unlike its neighbours, this option is stored under Prog_RegSTR rather than
                ' Prog_Config_RegSTR.
                PageCheck("MA_SuspendCB", "Suspend", B, Row(1), Prog_RegSTR, "Suspend Auto-Archive", 0)
                PageCheck("MA_NotifyCB", "Tray Tooltip", B, Row(2), Prog_Config_RegSTR, "NotifyTray", 0)
                ' This is an exact text match. Control_ValueChanged and
                ' Control_SelectedIndexChanged make the same test before they handle
                ' MA_DefaultsDUD and MA_DefaultsCOM, so the three tests must change together.
                If Program_Version = "2.0.0.0" Then
                    MA_DefaultsBTN_Des = "Sets the defaults for new projects."
                    MA_SArchiveBTN_Des = "Selects the slots that are archived."
                    MA_DefaultsCOM_Des = "Select the default to set."
                    MA_SA_SelectAllBTN_Des = "Selects every slot."
                    MA_SA_ClearBTN_Des = "Clears the selection."
                    MA_SA_ShutdownCB_Des = "Archives the selected slots when the system shuts down."
                    MA_SA_ListCB_Des = "The slots that hold a project. Checked slots are archived."
                    PageButton("MA_DefaultsBTN", A, Row(0))
                    PageButton("MA_SArchiveBTN", A, Row(1))
                    ' The item order fixes the indices 0, 1 and 2, which both handlers map to
                    ' D_CM, D_CL and D_AA. DropDownList stops the user from typing a text that has
                    ' no index.
                    Dim Defaults As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                    Defaults.Items.AddRange({"Compression Method", "Compression Level", "Auto-Archive Interval"})
                    ' The combo box starts with no selection, so the defaults list stays empty
                    ' until the user picks an option and Control_SelectedIndexChanged fills it.
                    AddHandler PageAux(Defaults, "MA_DefaultsCOM", A, Row(2), 100, 21).SelectedIndexChanged, AddressOf Control_SelectedIndexChanged
                    ' The list starts with no items. Control_SelectedIndexChanged detaches this
                    ' handler while it clears the list and then reattaches it, so it must be
                    ' attached here as AddressOf Control_ValueChanged for RemoveHandler to find
                    ' it.
                    AddHandler PageAux(New DomainUpDown, "MA_DefaultsDUD", A, Row(3), 100, 20).SelectedItemChanged, AddressOf Control_ValueChanged
                    ' The slot list takes the same place as the combo box at Row(2) but is 40
                    ' tall, so it reaches down over the defaults list at Row(3). Like them, it
                    ' starts hidden and disabled.
                    AddHandler PageAux(New CheckedListBox With {.CheckOnClick = True}, "MA_SA_ListCB", A, Row(2), 100, 40).ItemCheck, AddressOf Control_CheckListStateChanged
                    ' The two small buttons fill the column's 100 pixels: one 48 wide at A, a
                    ' 4-pixel gap, then one 48 wide at A + 52.
                    PageButton("MA_SA_SelectAllBTN", A, Row(4), 48, 16)
                    PageButton("MA_SA_ClearBTN", A + 52, Row(4), 48, 16)
                    ' PageCheck does not hide its box, so this check box is visible from the
                    ' start, unlike the helper controls above it.
                    PageCheck("MA_SA_ShutdownCB", "On Shutdown", B, Row(3), Prog_Config_RegSTR, "SLC_Shutdown", 0)
                    ' Hide_Aux is called as if by a control named "Hide", after every helper
                    ' control for this version has been added.
                    Hide_Aux(New Control With {.Name = "Hide"}, EventArgs.Empty)
                End If
            Case "Sight"
                S_DecimalBTN_Des = "Sets the number of decimal places in sizes."
                S_CapacityBTN_Des = "Sets the unit in which sizes are shown."
                S_ExtensionLB_Des = "Selects the file types that " & Program & " counts."
                S_ThousandSepCB_Des = "Indicates whether sizes show a thousands separator."
                S_CrawledSortCB_Des = "Indicates whether crawled folders are sorted by size."
                PageButton("S_DecimalBTN", A, Row(0))
                PageButton("S_CapacityBTN", A, Row(1))
                PageButton("S_ExtensionLB", A, Row(2)).Text = "File Types"
                PageCheck("S_ThousandSepCB", "Digit Grouping", A, Row(3), Prog_RegSTR, "DS", 0)
                PageCheck("S_CrawledSortCB", "Sort Crawled", A, Row(4), Prog_RegSTR, "CF", 0)
                Dim Decimals As New NumericUpDown With {.Maximum = 10}
                ' A numeric stored value is clamped to 0 through 10, e.g. 12 becomes 10 and -3
                ' becomes 0. Any other read leaves the box at its starting 0, and a missing value
                ' name reads as 2.
                If IsNumeric(Microsoft.Win32.Registry.GetValue(Prog_RegSTR, "DP", 2)) Then Decimals.Value = Math.Min(Math.Max(CDec(Microsoft.Win32.Registry.GetValue(Prog_RegSTR, "DP", 2)), 0), 10)
                ' The handler is attached only after the value is loaded, so loading does not
                ' write DP back through Control_ValueChanged. The same order is kept for the
                ' up-down and list below.
                AddHandler PageAux(Decimals, "S_DecimalNUD", B, Row(0), 60, 20).ValueChanged, AddressOf Control_ValueChanged
                Dim Capacity As New DomainUpDown With {.ReadOnly = True}
                Capacity.Items.AddRange({"Bytes", "KB", "MB", "GB", "TB"})
                ' Val turns the stored CP into a number (non-numeric text gives 0), and the result
                ' is clamped to the five items, e.g. 7 becomes 4 (TB). A missing value name gives
                ' 2 (MB).
                Capacity.SelectedIndex = Math.Min(Math.Max(CInt(Val(Microsoft.Win32.Registry.GetValue(Prog_RegSTR, "CP", 2))), 0), 4)
                AddHandler PageAux(Capacity, "S_CapacityDUD", B, Row(1), 100, 20).SelectedItemChanged, AddressOf Control_ValueChanged
                Dim Types As New CheckedListBox With {.CheckOnClick = True}
                ' FT holds extensions separated by "|", e.g. "jpg|png". A missing value gives an
                ' empty string, whose split is a single empty entry that matches no extension.
                Dim Saved() As String = CStr(Microsoft.Win32.Registry.GetValue(Prog_RegSTR, "FT", "")).Split("|"c)
                For Each Extension As String In {"AVI", "BMP", "DOC", "EXE", "GIF", "JPG", "MP3", "PDF", "PNG", "TXT", "ZIP"}
                    ' Each item is checked when its lowercased name appears in Saved, e.g. "jpg"
                    ' checks JPG.
                    Types.Items.Add(Extension, Saved.Contains(Extension.ToLower))
                Next
                ' The list sits at B, Row(0) and is 100 tall, covering the decimal and capacity
                ' boxes in the same column; all three start hidden. Its ItemCheck handler is
                ' attached after the saved checks are set.
                AddHandler PageAux(Types, "S_ExtensionList", B, Row(0), 100, 100).ItemCheck, AddressOf Control_CheckListStateChanged
            Case "Unit Converter"
                If Program_Version >= "2.0.0.0" Then
                    UC20_IncrementBTN_Des = "Sets the default increment of the value."
                    UC20_DecimalBTN_Des = "Sets the default number of decimal places."
                    UC20_DefaultBTN_Des = "Sets the default units of a conversion group."
                    UC20_ThousandSepCB_Des = "Indicates whether results show a thousands separator."
                    PageButton("UC20_IncrementBTN", A, Row(0))
                    PageButton("UC20_DecimalBTN", A, Row(1))
                    PageButton("UC20_DefaultBTN", A, Row(2))
                    PageCheck("UC20_ThousandSepCB", "Digit Grouping", A, Row(3), Prog_RegSTR, "DS", 0)
                    ' The value box rests as a right-click leaves it: whole numbers from 1, no mode Tag.
                    AddHandler PageAux(New NumericUpDown With {.Minimum = 1}, "UC20_DefaultNUD", B, Row(0), 100, 20).ValueChanged, AddressOf Control_ValueChanged
                    ' The labels and up-downs use their own tops (13, 26, 47, 60), so each label
                    ' sits just above its box. They overlap the default-value box at Row(0), and
                    ' all of them are hidden until shown.
                    PageAux(New Label With {.Text = "Initial", .BackColor = Color.Transparent, .ForeColor = Text_Clr}, "UC20_IntLB", B, 13, 100, 13)
                    ' Control_ValueChanged recognises these two names and builds the value name
                    ' from the box's Tag plus "_Int" or "_Con". Both boxes are created here with
                    ' no items and no Tag.
                    AddHandler PageAux(New DomainUpDown, "UC20_IntDUD", B, 26, 100, 20).SelectedItemChanged, AddressOf Control_ValueChanged
                    PageAux(New Label With {.Text = "Conversion", .BackColor = Color.Transparent, .ForeColor = Text_Clr}, "UC20_ConLB", B, 47, 100, 13)
                    AddHandler PageAux(New DomainUpDown, "UC20_ConDUD", B, 60, 100, 20).SelectedItemChanged, AddressOf Control_ValueChanged
                    ' PageItem receives the menu-item fields ByRef, so each field holds its item
                    ' afterwards. Each Tag is the group name, except Density's "Den", and
                    ' "Temperature" is the same text Control_ValueChanged compares with an
                    ' up-down's Tag to add "deg_".
                    PageMenu(UC20_ConversionGroup_Menu, AddressOf Control_MouseUp, PageItem(UC20_AreaMI, "UC20_AreaMI", "Area", "Area"), PageItem(UC20_LengthMI, "UC20_LengthMI", "Length", "Length"),
                             PageItem(UC20_MassMI, "UC20_MassMI", "Mass", "Mass"), PageItem(UC20_TemperatureMI, "UC20_TemperatureMI", "Temperature", "Temperature"),
                             PageItem(UC20_VolumeMI, "UC20_VolumeMI", "Volume", "Volume"), PageItem(UC20_DensityMI, "UC20_DensityMI", "Density", "Den"))
                End If
                ' This is a separate If, not an ElseIf, so version 2.5 or later gets both the 2.0
                ' controls and these.
                If Program_Version >= "2.5.0.0" Then
                    UC25_ImportBTN_Des = "Opens a preference file in " & Program & "."
                    UC25_ExportBTN_Des = "Exports quick-conversion slots or profile settings."
                    UC25_ExSelectBTN_Des = "Selects every slot."
                    UC25_ExClearBTN_Des = "Clears the selection."
                    UC25_ExExportBTN_Des = "Exports the selected slots."
                    ' The import and export buttons use rows 3 and 4 of column B, below the helper
                    ' controls that share the top of that column.
                    PageButton("UC25_ImportBTN", B, Row(3))
                    PageButton("UC25_ExportBTN", B, Row(4))
                    PageAux(New CheckedListBox With {.CheckOnClick = True}, "UC25_Option_ListCB", B, 13, 100, 47)
                    ' Three 32-pixel buttons with 2-pixel gaps (at B, B + 34 and B + 68) fill 100
                    ' pixels, just below the option list, which ends at 60.
                    PageButton("UC25_ExSelectBTN", B, 62, 32, 16)
                    PageButton("UC25_ExClearBTN", B + 34, 62, 32, 16)
                    PageButton("UC25_ExExportBTN", B + 68, 62, 32, 16)
                    PageMenu(UC25_Export_Menu, AddressOf Control_MouseUp, PageItem(UC25_QCSMI, "UC25_QCSMI", "Quick-Conversion Slots", Nothing), PageItem(UC25_PROMI, "UC25_PROMI", "Profile Settings", Nothing))
                End If
                ' Hide_Aux runs once for every Unit Converter version, after both version blocks.
                Hide_Aux(New Control With {.Name = "Hide"}, EventArgs.Empty)
            Case "vFlash Card"
                If Program_Version.Replace(".", "") >= 2000 Then
                    vFC20_Def_ShufCB_Des = "Indicates whether new profiles shuffle their questions."
                    vFC20_Pro_ClosCB_Des = "Indicates whether " & Program & " asks before it closes."
                    vFC20_AutosaveCB_Des = "Indicates whether profiles are saved automatically."
                    vFC20_FullStatReportCB_Des = "Indicates whether a test ends with the full statistics report."
                    vFC20_HighlightFollowsCB_Des = "Indicates whether the highlight follows the selected question."
                    vFC20_OpenInFullScreenCB_Des = "Indicates whether tests open in full screen."
                    ' Def_Shuf, Pro_Clos, Autosave and QaHighlightFollow start checked when their
                    ' value is missing, because their default is 1.
                    PageCheck("vFC20_Def_ShufCB", "Shuffle", A, Row(0), Prog_Config_RegSTR, "Def_Shuf", 1)
                    PageCheck("vFC20_Pro_ClosCB", "Confirm Close", A, Row(1), Prog_Config_RegSTR, "Pro_Clos", 1)
                    PageCheck("vFC20_AutosaveCB", "Autosave", A, Row(2), Prog_Config_RegSTR, "Autosave", 1)
                    PageCheck("vFC20_FullStatReportCB", "Full Report", B, Row(0), Prog_Config_RegSTR, "TS_FSRe", 0)
                    PageCheck("vFC20_HighlightFollowsCB", "Highlight Follows", B, Row(1), Prog_Config_RegSTR, "QaHighlightFollow", 1)
                    PageCheck("vFC20_OpenInFullScreenCB", "Full Screen", B, Row(2), Prog_Config_RegSTR, "TsOpenInFullscreen", 0)
                End If
            Case "Wallpaper Switcher"
                If ProgramVersion >= 1300 Then
                    WS1300ClassicButtonDes = "Options of the classic switcher."
                    WS1300PreviewButtonDes = "Options of the preview."
                    WS1300ExpandFavoritesCheckBoxDes = "Indicates whether the favourites open expanded."
                    WS1300ShowOnClickCheckBoxDes = "Indicates whether a click on the tray icon shows " & Program & "."
                    WS1300PromptsCheckBoxDes = "Indicates whether " & Program & " asks before it changes the wallpaper."
                    PageButton("WS1300ClassicButton", A, Row(0))
                    PageButton("WS1300PreviewButton", A, Row(1))
                    PageCheck("WS1300ExpandFavoritesCheckBox", "Expand Favourites", B, Row(0), Prog_Config_RegSTR, "FavoritesExpand", 0)
                    PageCheck("WS1300ShowOnClickCheckBox", "Show on Click", B, Row(1), Prog_Config_RegSTR, "ShowHidden", 0)
                    PageCheck("WS1300PromptsCheckBox", "Prompts", B, Row(2), Prog_Config_RegSTR, "WallpaperPrompts", 0)
                    ' A new menu is made on each load, so PageMenu finds it empty and attaches its
                    ' Popup handler.
                    WS1300ClassicMenu = New ContextMenu
                    ' Control_Click chooses its case by lowercasing the item's Name, so these
                    ' names, not the fields or texts, decide which registry value each item
                    ' writes.
                    PageMenu(WS1300ClassicMenu, AddressOf Control_Click, PageItem(WS1300ClassicRetroMI, "WS1300ClassicRetroMI", "Retro", Nothing), PageItem(WS1300ClassicTrayNotificationMI, "WS1300ClassicTrayNotificationMI", "Tray Notification", Nothing),
                             PageItem(WS1300ClassicLinkMI, "WS1300ClassicLinkMI", "Thumbnail Link", Nothing), PageItem(WS1300ClassicSwitchMI, "WS1300ClassicSwitchMI", "Legacy Switch", Nothing))
                    WS1300PreviewMenu = New ContextMenu
                    PageMenu(WS1300PreviewMenu, AddressOf Control_Click, PageItem(WS1300PreviewFavMI, "WS1300PreviewFavMI", "Favourites Switch", Nothing), PageItem(WS1300PreviewStyleMI, "WS1300PreviewStyleMI", "Preview", Nothing),
                             PageItem(WS1300PreviewSolidMI, "WS1300PreviewSolidMI", "Solid Colour Switch", Nothing), PageItem(WS1300PreviewStartupMI, "WS1300PreviewStartupMI", "Switch on Startup", Nothing))
                    ' Control_Click matches the Name given here, "WS1400PreviewSelectMI". The menu
                    ' already holds four items, so PageMenu adds this one without attaching Popup
                    ' a second time.
                    If ProgramVersion >= 1400 Then PageMenu(WS1300PreviewMenu, AddressOf Control_Click, PageItem(WS1400PreviewOnSelectMi, "WS1400PreviewSelectMI", "Switch on Select", Nothing))
                ElseIf Program_Version > "1.1.0.0" Then
                    ' The duration editor (Control_MouseUp) opens in the top left corner: the
                    ' theme buttons make room for it.
                    Controls("PackageBTN").Location = New Point(A, 13)
                    ' The package and locate buttons already exist on the form and are only moved.
                    ' With Duration at 67 and Config_Duration at 90, they form a column of four at
                    ' A.
                    Controls("LocateBTN").Location = New Point(A, 40)
                    DurationBTN_Des = "Opens the editor of the durations. Click again to save and close it."
                    Config_DurationBTN_Des = "Selects the duration that the editor adjusts."
                    WS_PreviewCB_Des = "Indicates whether the wallpapers are previewed."
                    WS_FavSwitchCB_Des = "Indicates whether only favourites are switched."
                    WS_RetroCB_Des = "Indicates whether " & Program & " uses its classic look."
                    WS_NotifyCB_Des = "Indicates whether " & Program & " shows its notifications in the tray."
                    ' Only the click handler is swapped. Button_MouseDown still shows the pressed
                    ' image, and Control_MouseDoubleClick still calls Control_MouseClick on a
                    ' double click.
                    With PageButton("DurationBTN", A, 67)
                        RemoveHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With
                    With PageButton("Config_DurationBTN", A, 90)
                        RemoveHandler .MouseClick, AddressOf Control_MouseClick
                        AddHandler .MouseUp, AddressOf Control_MouseUp
                    End With
                    ' The first two items are a disabled heading and a "-" separator. The two
                    ' Dur-tagged items are new, unnamed MenuItems, so no field keeps them.
                    PageMenu(WS12DurationContextMenu, AddressOf Control_MouseUp, New MenuItem("Durations") With {.Enabled = False}, New MenuItem("-"),
                             PageItem(New MenuItem, Nothing, "Quick-Select", "Dur"), PageItem(New MenuItem, Nothing, "Wallpaper", "Dur"))
                    ' Preview and FavSwitch start checked when missing (default 1), while Retro
                    ' and NotifyTray start unchecked.
                    PageCheck("WS_PreviewCB", "Preview", B, Row(0), Prog_Config_RegSTR, "Preview", 1)
                    PageCheck("WS_FavSwitchCB", "Favourites Switch", B, Row(1), Prog_Config_RegSTR, "FavSwitch", 1)
                    PageCheck("WS_RetroCB", "Retro", B, Row(2), Prog_Config_RegSTR, "Retro", 0)
                    PageCheck("WS_NotifyCB", "Tray Notification", B, Row(3), Prog_Config_RegSTR, "NotifyTray", 0)
                End If
        End Select
        ' Each button takes its program's normal picture (Control_MouseLeave's).
        For Each Item As Control In Controls
            ' The loop covers every control on the form, not only those added here. It runs after
            ' the Select so that the page's new buttons are included.
            Control_MouseLeave(Item, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Adds Item to the page at X, Y with the hover handlers.
    ''' </summary>
    Private Function PageAdd(Of T As Control)(ByVal Item As T, ByVal Name As String, ByVal X As Integer, ByVal Y As Integer) As T
        ' The name is set before the control is added, and the handlers find controls by it, e.g.
        ' Controls("MA_DefaultsDUD").
        Item.Name = Name
        Item.Location = New Point(X, Y)
        Controls.Add(Item)
        ' Every page control, including the hidden helpers, gets the same hover and leave
        ' handlers.
        AddHandler Item.MouseHover, AddressOf Control_MouseHover
        AddHandler Item.MouseLeave, AddressOf Control_MouseLeave
        Return Item
    End Function

    ''' <summary>
    ''' A check box in the state that Key's Value holds (Default when missing; Key Nothing leaves it
    ''' to the constructor), written back by Control_CheckStateChanged.
    ''' </summary>
    Private Function PageCheck(ByVal Name As String, ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, ByVal Key As String, ByVal Value As String, ByVal [Default] As Integer) As CheckBox
        Dim Box As CheckBox = PageAdd(New CheckBox With {.Text = Text, .AutoSize = True, .BackColor = Color.Transparent, .ForeColor = Text_Clr}, Name, X, Y)
        If Key IsNot Nothing Then
            ' Val reads the stored value as a number (a missing value name gives Default), and the
            ' result is taken as a CheckState: 0 unchecked, 1 checked, 2 indeterminate.
            Box.CheckState = CInt(Val(Microsoft.Win32.Registry.GetValue(Key, Value, [Default])))
            ' The handler is attached after the state is loaded, so reading the registry never
            ' writes the value back.
            AddHandler Box.CheckStateChanged, AddressOf Control_CheckStateChanged
        End If
        Return Box
    End Function

    ''' <summary>
    ''' A picture button in the buttons' colour, pressed by Button_MouseDown and clicked through
    ''' Control_MouseClick.
    ''' </summary>
    Private Function PageButton(ByVal Name As String, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Width As Integer = 100, Optional ByVal Height As Integer = 20) As Web_Label
        ' Width and height default to 100 by 20, one row of a column.
        Dim Button As Web_Label = PageAdd(New Web_Label With {.Size = New Size(Width, Height), .BackColor = LButtons_Clr, .ForeColor = Text_Clr, .Tag = "Cust_Distribution",
                                                            .BackgroundImageLayout = ImageLayout.Center, .TextAlign = ContentAlignment.MiddleCenter}, Name, X, Y)
        ' Every page button gets these three handlers. Callers that need a different click
        ' handler, such as the duration buttons, remove MouseClick afterwards.
        AddHandler Button.MouseDown, AddressOf Button_MouseDown
        AddHandler Button.MouseClick, AddressOf Control_MouseClick
        AddHandler Button.MouseDoubleClick, AddressOf Control_MouseDoubleClick
        Return Button
    End Function

    ''' <summary>
    ''' A helper control that stays hidden and disabled until its button shows it.
    ''' </summary>
    Private Function PageAux(Of T As Control)(ByVal Item As T, ByVal Name As String, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer) As T
        ' PageAdd returns the same Item, so the size, visibility and enabled state all apply to
        ' the control already on the form.
        PageAdd(Item, Name, X, Y).Size = New Size(Width, Height)
        Item.Visible = False
        Item.Enabled = False
        Return Item
    End Function

    ''' <summary>
    ''' The menu item Item (made when it is Nothing) named Name.
    ''' </summary>
    Private Function PageItem(ByRef Item As MenuItem, ByVal Name As String, ByVal Text As String, ByVal Tag As String) As MenuItem
        ' A field passed ByRef that holds Nothing gets a new MenuItem, which is written back to
        ' the caller. An existing item is reused and renamed.
        Item = If(Item, New MenuItem)
        Item.Name = Name
        Item.Text = Text
        Item.Tag = Tag
        Return Item
    End Function

    ''' <summary>
    ''' Adds the items to Menu, each clicked through Handler; ContextMenu_Popup shows their states.
    ''' </summary>
    Private Sub PageMenu(ByVal Menu As ContextMenu, ByVal Handler As EventHandler, ByVal ParamArray Items() As MenuItem)
        ' Popup is attached only while the menu is empty, so a second call for the same menu, as
        ' for the 1.4 item, adds items without a second Popup handler.
        If Menu.MenuItems.Count = 0 Then AddHandler Menu.Popup, AddressOf ContextMenu_Popup
        For Each Item As MenuItem In Items
            Menu.MenuItems.Add(Item)
            ' Each item gets Handler, including disabled and separator items.
            AddHandler Item.Click, Handler
        Next
    End Sub

End Class
End Namespace
