' Builds the info panel's context menu for choosing the scroll type and inverting the scroll, and
' handles the panel's web buttons. Every handler that needs product data loads Demand.xml from the
' Launcher folder under Pelronor_AppData into a fresh Demand dataset. Each application is tied to
' a fixed row, from 0 for ClockED to 6 for Wallpaper Switcher, and reads its own columns. The
' methods share the form fields CycleType, InvertCycle, SelectedProgram, ScrollSTR, TestSTR and
' ScrollTimer. Failures are mostly swallowed by empty Catch blocks or On Error jumps, so a bad row
' or file shows up as nothing happening.
Imports VB = Microsoft.VisualBasic
Imports System.Net.NetworkInformation
Imports Microsoft.Win32
Imports System.Text

Namespace Launcher
Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region "ScrollTimer"
#End Region


#Region "CycleType"

    ''' <summary>
    ''' Pauses the scroll timer and appends a fixed block of five items to LiveContextMenu: a
    ''' disabled title, Applications, Documentation, a separator and Invert Scroll. Its index
    ''' lookups (1, 2, 4) point at the items just added only when the menu was empty on entry.
    ''' Nothing here restarts the timer.
    ''' </summary>
    Protected Friend Shadows Sub CycleType_Switch()
        Try
            If ScrollTimer.Enabled Then
                ScrollTimer.Stop()
            End If
            ' The title row is disabled so it reads as a heading and cannot be clicked.
            LiveContextMenu.MenuItems.Add("Select Scroll Type").Enabled = False
            LiveContextMenu.MenuItems.Add(" Applications")
            LiveContextMenu.MenuItems.Add(" Documentation")
            LiveContextMenu.MenuItems.Add("-")
            LiveContextMenu.MenuItems.Add("Invert Scroll")
            ' The Invert Scroll check mirrors the in-memory InvertCycle field, not the registry.
            If InvertCycle = True Then
                LiveContextMenu.MenuItems.Item(4).Checked = True
            Else
                LiveContextMenu.MenuItems.Item(4).Checked = False
            End If
            ' Wires the click handlers to the items added above, so a click applies its choice at
            ' once.
            AddHandler LiveContextMenu.MenuItems.Item(4).Click, AddressOf Invert_Cycle_Switch
            AddHandler LiveContextMenu.MenuItems.Item(1).Click, AddressOf CycleType_Switch_Cycle
            AddHandler LiveContextMenu.MenuItems.Item(2).Click, AddressOf CycleType_Switch_Scroll
            ' CycleType True marks Applications and False marks Documentation. RadioCheck draws
            ' the mark as a dot, since only one of the two can apply.
            If CycleType = True Then
                LiveContextMenu.MenuItems.Item(1).RadioCheck = True
                LiveContextMenu.MenuItems.Item(1).Checked = True
            Else
                LiveContextMenu.MenuItems.Item(2).RadioCheck = True
                LiveContextMenu.MenuItems.Item(2).Checked = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Picking Applications only sets the flag; the panel content is left as it is.
    ''' </summary>
    Protected Friend Shadows Sub CycleType_Switch_Cycle()
        CycleType = True
    End Sub

    ''' <summary>
    ''' Picking Documentation also raises a fake single left click on Demand_InfoTab at (0,0), so
    ''' Demand_Section refreshes the panel as if the user had clicked that tab.
    ''' </summary>
    Protected Friend Shadows Sub CycleType_Switch_Scroll()
        CycleType = False
        Demand_Section(Demand_InfoTab, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>
    ''' Toggles the invert setting. The current state is read from the registry rather than the
    ''' field, so the stored value decides the flip. A missing value reads as 0, which converts to
    ''' False. Any nonzero number converts to True. The new state is written back as 0 or 1, and the
    ''' clicked menu item's check is updated to match.
    ''' </summary>
    Protected Friend Shadows Sub Invert_Cycle_Switch(sender As Object, e As EventArgs)
        InvertCycle = Registry.GetValue(RegSTR & "Launcher\Config", "InvertCycle", 0)
        If InvertCycle = True Then
            InvertCycle = False
            Registry.SetValue(RegSTR & "Launcher\Config", "InvertCycle", 0)
            ' TryCast lets this run only when the sender is a MenuItem; any other sender gives
            ' Nothing and this line throws.
            TryCast(sender, MenuItem).Checked = False
        Else
            InvertCycle = True
            Registry.SetValue(RegSTR & "Launcher\Config", "InvertCycle", 1)
            TryCast(sender, MenuItem).Checked = True
        End If
    End Sub

#End Region

#Region "Scroll_Info"

    ''' <summary>
    ''' Looks up the description for the named application and shows it in the Net_InfoLB label. If
    ''' Demand.xml is missing, nothing changes. A name that matches none of the seven branches
    ''' leaves Description as Nothing, so the label is cleared and the scroll buffers start empty.
    ''' </summary>
    Protected Friend Shadows Sub EvrnetonDemand(ByVal Application As String)
        Dim Description As String = Nothing
        If FileIO.FileSystem.FileExists(Pelronor_AppData & "\Launcher\Demand.xml") Then
            ' IgnoreSchema loads only the data that fits the typed Demand dataset's own schema;
            ' data for unknown elements is skipped.
            Dim db As New Demand : db.ReadXml(Pelronor_AppData & "\Launcher\Demand.xml", System.Data.XmlReadMode.IgnoreSchema)
            Try
                If Application = "ClockED" Then
                    ' Row numbers are fixed per application, so the XML must list its rows in this
                    ' order. A file with fewer rows throws here, and the Catch below swallows the
                    ' error.
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(0)
                    Description = DB1.ClockED_Description
                ElseIf Application = "Launcher" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(1)
                    Description = DB1.Launcher_Description
                ElseIf Application = "Milestone Archiver" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(2)
                    Description = DB1.Milestone_Archiver_Description
                ElseIf Application = "Sight" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(3)
                    Description = DB1.Sight_Description
                ElseIf Application = "Unit Converter" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(4)
                    Description = DB1.Unit_Converter_Description
                ElseIf Application = "vFlash Card" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(5)
                    Description = DB1.vFlash_Card_Description
                ElseIf Application = "Wallpaper Switcher" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(6)
                    Description = DB1.Wallpaper_Switcher_Description
                End If
                ' Dispose is reached only on success; an exception jumps past it to the empty
                ' Catch.
                db.Dispose()
                ' Resets the scroll buffers: ScrollSTR starts empty and TestSTR holds the full
                ' description. A Nothing description gives an empty builder.
                ScrollSTR = New StringBuilder("")
                TestSTR = New StringBuilder(Description)
                If InfoPanel.Controls.ContainsKey("Net_InfoLB") Then
                    With InfoPanel.Controls("Net_InfoLB")
                        ' Puts the label back at its start position (5,23) so text left over from
                        ' a previous scroll does not stay offset.
                        .Location = New Point(5, 23)
                        .Text = Description
                    End With
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the pressed image for the button under the mouse, chosen by the control's Name through
    ''' late binding. Any error jumps to L0, which falls back to the leave handler.
    ''' </summary>
    Protected Friend Shadows Sub Web_Control_MouseDown(sender As Object, e As System.EventArgs)
        On Error GoTo L0
        If sender.Name = "ProductPage" Then
            sender.BackgroundImage = My.Resources.ProductPage_24px_press
        ElseIf sender.Name = "DownloadProduct" Then
            sender.BackgroundImage = My.Resources.DownloadProduct_24px_press
        ElseIf sender.Name = "FeedBTN" Then
            ' FeedBTN's X position tells which arrow to draw: at X = 48 it shows Feed_ArrowOp, and
            ' anywhere else it shows Feed_ArrowCp.
            If sender.Location.X = 48 Then
                sender.BackgroundImage = My.Resources.Feed_ArrowOp
            Else
                sender.BackgroundImage = My.Resources.Feed_ArrowCp
            End If
        ElseIf sender.Name = "Information_InfoTab" And InfoPanel.Controls.ContainsKey("Net_InfoLB") Then
            If InfoPanel.Controls("Net_InfoLB").Visible Then
                sender.BackgroundImage = My.Resources.Information_24px_press
            End If
        ElseIf sender.Name = "Demand_InfoTab" And InfoPanel.Controls.ContainsKey("InfoLB") Then
            If InfoPanel.Controls("InfoLB").Visible Then
                sender.BackgroundImage = My.Resources.Demand_24px_press
            End If
        End If
        Exit Sub
L0:
        Web_Control_MouseLeave(sender, e)
    End Sub


    ''' <summary>
    ''' Same dispatch as the mouse-down handler, but with hover images. FeedBTN has no hover image
    ''' and keeps its current one.
    ''' </summary>
    Protected Friend Shadows Sub Web_Control_MouseHover(sender As Object, e As System.EventArgs)
        On Error GoTo L0
        If sender.Name = "ProductPage" Then
            sender.BackgroundImage = My.Resources.ProductPage_24px_hover
        ElseIf sender.Name = "DownloadProduct" Then
            sender.BackgroundImage = My.Resources.DownloadProduct_24px_hover
        ElseIf sender.Name = "Information_InfoTab" And InfoPanel.Controls.ContainsKey("Net_InfoLB") Then
            If InfoPanel.Controls("Net_InfoLB").Visible Then
                sender.BackgroundImage = My.Resources.Information_24px_hover
            End If
        ElseIf sender.Name = "Demand_InfoTab" And InfoPanel.Controls.ContainsKey("InfoLB") Then
            If InfoPanel.Controls("InfoLB").Visible Then
                sender.BackgroundImage = My.Resources.Demand_24px_hover
            End If
        End If
        Exit Sub
L0:
        Web_Control_MouseLeave(sender, e)
    End Sub


    ''' <summary>
    ''' Restores the normal image for each button. It has no error handler, so a late-binding
    ''' failure here reaches the caller. The tab images are restored only while their label is
    ''' visible, which matches the hover and press handlers.
    ''' </summary>
    Protected Friend Shadows Sub Web_Control_MouseLeave(sender As Object, e As System.EventArgs)
        If sender.Name = "ProductPage" Then
            sender.BackgroundImage = My.Resources.ProductPage_24px
        ElseIf sender.Name = "DownloadProduct" Then
            sender.BackgroundImage = My.Resources.DownloadProduct_24px
        ElseIf sender.Name = "Information_InfoTab" And InfoPanel.Controls.ContainsKey("Net_InfoLB") Then
            If InfoPanel.Controls("Net_InfoLB").Visible Then
                sender.BackgroundImage = My.Resources.Information_24px
            End If
        ElseIf sender.Name = "Demand_InfoTab" And InfoPanel.Controls.ContainsKey("InfoLB") Then
            If InfoPanel.Controls("InfoLB").Visible Then
                sender.BackgroundImage = My.Resources.Demand_24px
            End If
        End If
    End Sub

    Private Shared Sub Open_WebLink(ByVal url As String)
        Dim target As Uri = Nothing
        If Uri.TryCreate(url, UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(target.AbsoluteUri)
        End If
    End Sub

    ''' <summary>
    ''' A left click opens the selected program's product page, and a right click opens the homepage
    ''' URL. The image is reset first so the button does not stay in its pressed look after the
    ''' action.
    ''' </summary>
    Protected Friend Shadows Sub Visit_ProductPage(sender As Object, e As MouseEventArgs)
        Web_Control_MouseLeave(sender, New System.EventArgs)
        sender.Cursor = Cursors.Arrow
        Dim db As New Demand
        ' If the file is missing, db stays empty and Rows(n) throws below. The Catch turns that
        ' into a silent no-op.
        If FileIO.FileSystem.FileExists(Pelronor_AppData & "\Launcher\Demand.xml") Then
            db.ReadXml(Pelronor_AppData & "\Launcher\Demand.xml", System.Data.XmlReadMode.IgnoreSchema)
        End If
        If e.Button = MouseButtons.Left Then
            Try
                If SelectedProgram = "ClockED" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(0)
                    ' A null URL column skips the open, leaving the click with no effect.
                    If Not DB1.IsClockED_ProductURLNull Then : Open_WebLink(DB1.ClockED_ProductURL) : Exit Sub : End If
                ElseIf SelectedProgram = "Launcher" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(1)
                    If Not DB1.IsLauncher_ProductURLNull Then : Open_WebLink(DB1.Launcher_ProductURL) : Exit Sub : End If
                ElseIf SelectedProgram = "Milestone Archiver" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(2)
                    If Not DB1.IsMilestone_Archiver_ProductURLNull Then : Open_WebLink(DB1.Milestone_Archiver_ProductURL) : Exit Sub : End If
                ElseIf SelectedProgram = "Sight" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(3)
                    If Not DB1.IsSight_ProductURLNull Then : Open_WebLink(DB1.Sight_ProductURL) : Exit Sub : End If
                ElseIf SelectedProgram = "Unit Converter" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(4)
                    If Not DB1.IsUnit_Converter_ProductURLNull Then : Open_WebLink(DB1.Unit_Converter_ProductURL) : Exit Sub : End If
                ElseIf SelectedProgram = "vFlash Card" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(5)
                    If Not DB1.IsvFlash_Card_ProductURLNull Then : Open_WebLink(DB1.vFlash_Card_ProductURL) : Exit Sub : End If
                ElseIf SelectedProgram = "Wallpaper Switcher" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(6)
                    If Not DB1.IsWallpaper_Switcher_ProductURLNull Then : Open_WebLink(DB1.Wallpaper_Switcher_ProductURL) : Exit Sub : End If
                End If
            Catch ex As Exception

            End Try
        ElseIf e.Button = MouseButtons.Right Then
            Try
                ' The homepage URL is read from row 6, the same row as Wallpaper Switcher.
                Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(6)
                If Not DB1.IsPelronor_HomepageURLNull Then : Open_WebLink(DB1.Pelronor_HomepageURL) : Exit Sub : End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' On left click, asks for confirmation and then starts downloading the selected program's
    ''' installer. The product's row must have both DownloadURL and Latest set. If either is null,
    ''' the branch falls through and nothing happens. Check_Connection runs before any row is read.
    ''' </summary>
    Protected Friend Shadows Sub Download_Product(sender As Object, e As MouseEventArgs)
        Web_Control_MouseLeave(sender, New System.EventArgs)
        sender.Cursor = Cursors.Arrow
        If e.Button = MouseButtons.Left Then
            Dim db As New Demand
            If FileIO.FileSystem.FileExists(Pelronor_AppData & "\Launcher\Demand.xml") Then
                db.ReadXml(Pelronor_AppData & "\Launcher\Demand.xml", System.Data.XmlReadMode.IgnoreSchema)
            End If
            Check_Connection()
            Try
                If SelectedProgram = "ClockED" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(0)
                    If Not DB1.IsClockED_DownloadURLNull And Not DB1.IsClockED_LatestNull Then
                        ' PresetMode_Text is called with mode 2, and only an OK result starts the
                        ' download.
                        If PresetMode_Text("Are you sure you want to download this application?", 2, Nothing) = DialogResult.OK Then
                            ' Remove(3) keeps the first three characters of the Latest version.
                            ' For example, Latest "2.15" gives "2.1", so the file is
                            ' "clocked2.1.exe" and the title reads "Downloading Clocked v2.1". A
                            ' shorter version string can throw here, and the Catch swallows it.
                            Download_Files(DB1.ClockED_DownloadURL, "clocked" & DB1.ClockED_Latest.Remove(3) & ".exe", "Downloading Clocked v" & DB1.ClockED_Latest.Remove(3), "ClockED", Nothing)
                        End If
                        ' Exits whether the user confirmed or cancelled, so one click causes at
                        ' most one prompt.
                        Exit Sub
                    End If
                ElseIf SelectedProgram = "Launcher" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(1)
                    If Not DB1.IsLauncher_DownloadURLNull And Not DB1.IsLauncher_LatestNull Then
                        If PresetMode_Text("Are you sure you want to download this application?", 2, Nothing) = DialogResult.OK Then
                            Download_Files(DB1.Launcher_DownloadURL, "launcher" & DB1.Launcher_Latest.Remove(3) & ".exe", "Downloading Launcher v" & DB1.Launcher_Latest.Remove(3), "Launcher", Nothing)
                        End If
                        Exit Sub
                    End If
                ElseIf SelectedProgram = "Milestone Archiver" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(2)
                    ' Same pattern as the ClockED branch: both columns must be non-null. The file
                    ' name uses a lower-case stem joined by underscores, followed by the
                    ' three-character version and ".exe".
                    If Not DB1.IsMilestone_Archiver_DownloadURLNull And Not DB1.IsMilestone_Archiver_LatestNull Then
                        If PresetMode_Text("Are you sure you want to download this application?", 2, Nothing) = DialogResult.OK Then
                            Download_Files(DB1.Milestone_Archiver_DownloadURL, "milestone_archiver" & DB1.Milestone_Archiver_Latest.Remove(3) & ".exe", "Downloading Milestone Archiver v" & DB1.Milestone_Archiver_Latest.Remove(3), "Milestone Archiver", Nothing)
                        End If
                        Exit Sub
                    End If
                ElseIf SelectedProgram = "Sight" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(3)
                    If Not DB1.IsSight_DownloadURLNull And Not DB1.IsSight_LatestNull Then
                        If PresetMode_Text("Are you sure you want to download this application?", 2, Nothing) = DialogResult.OK Then
                            Download_Files(DB1.Sight_DownloadURL, "sight" & DB1.Sight_Latest.Remove(3) & ".exe", "Downloading Sight v" & DB1.Sight_Latest.Remove(3), "Sight", Nothing)
                        End If
                        Exit Sub
                    End If
                ElseIf SelectedProgram = "Unit Converter" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(4)
                    If Not DB1.IsUnit_Converter_DownloadURLNull And Not DB1.IsUnit_Converter_LatestNull Then
                        If PresetMode_Text("Are you sure you want to download this application?", 2, Nothing) = DialogResult.OK Then
                            Download_Files(DB1.Unit_Converter_DownloadURL, "unit_converter" & DB1.Unit_Converter_Latest.Remove(3) & ".exe", "Downloading Unit Converter v" & DB1.Unit_Converter_Latest.Remove(3), "Unit Converter", Nothing)
                        End If
                        Exit Sub
                    End If
                ElseIf SelectedProgram = "vFlash Card" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(5)
                    If Not DB1.IsvFlash_Card_DownloadURLNull And Not DB1.IsvFlash_Card_LatestNull Then
                        If PresetMode_Text("Are you sure you want to download this application?", 2, Nothing) = DialogResult.OK Then
                            Download_Files(DB1.vFlash_Card_DownloadURL, "vflash_card" & DB1.vFlash_Card_Latest.Remove(3) & ".exe", "Downloading vFlash Card v" & DB1.vFlash_Card_Latest.Remove(3), "vFlash Card", Nothing)
                        End If
                        Exit Sub
                    End If
                ElseIf SelectedProgram = "Wallpaper Switcher" Then
                    Dim DB1 As Demand.Demand_XMLRow = db.Demand_XML.Rows(6)
                    If Not DB1.IsWallpaper_Switcher_DownloadURLNull And Not DB1.IsWallpaper_Switcher_LatestNull Then
                        If PresetMode_Text("Are you sure you want to download this application?", 2, Nothing) = DialogResult.OK Then
                            ' The last argument passes Nothing. The product name before it matches
                            ' SelectedProgram, so Download_Files receives the same key used to
                            ' pick the row.
                            Download_Files(DB1.Wallpaper_Switcher_DownloadURL, "wallpaper_switcher" & DB1.Wallpaper_Switcher_Latest.Remove(3) & ".exe", "Downloading Wallpaper Switcher v" & DB1.Wallpaper_Switcher_Latest.Remove(3), "Wallpaper Switcher", Nothing)
                        End If
                        Exit Sub
                    End If
                End If
            Catch ex As Exception

            End Try
        ElseIf e.Button = MouseButtons.Right Then

        End If
    End Sub

#End Region

End Class
End Namespace
