Imports System.Net
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32.Registry
Imports System.Security.Cryptography
Imports System.Data.SqlTypes
Imports System.Reflection
Imports System.Environment

Namespace Launcher
Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region " Declares "

#End Region

#Region " Main Buttons "

    ''' <summary>
    ''' Both arrow images go back to normal on any release. In hold-to-scroll mode (CycleType False)
    ''' the release also stops ScrollTimer and sets DownBTN back to 0, whichever button was let go.
    ''' </summary>
    Private Sub Down_PicBTN_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Down_PicBTN.MouseUp

        On Error Resume Next

        Up_PicBTN.Image = My.Resources.Direction_Up_32px_Normal
        Down_PicBTN.Image = My.Resources.Direction_Down_32px_Normal

        If CycleType = False Then
            ScrollTimer.Stop()
            DownBTN = 0
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If CycleType = True Then
                ' InvertCycle is read again on every release, defaulting to 0 when the value name
                ' is absent, so a changed setting applies to the next click. When it is set, the
                ' down arrow moves the ring up instead.
                InvertCycle = GetValue(RegSTR & "Launcher\Config", "InvertCycle", 0)

                If InvertCycle = False Then
                    Cycle_Down()
                Else
                    Cycle_Up()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' A left press shows the pressed image and, in hold-to-scroll mode, starts continuous
    ''' scrolling. A right press switches the cycle mode instead and changes no image.
    ''' </summary>
    Private Sub Down_PicBTN_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Down_PicBTN.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then

            Try
                Down_PicBTN.Image = My.Resources.Direction_Down_32px_Press

                If CycleType = False Then
                    ' DownBTN is set before the first tick so Scroll_Tick can read it. Calling
                    ' Scroll_Tick directly gives one step at once, without waiting a full timer
                    ' interval, and the timer then repeats it until MouseUp stops it.
                    DownBTN = 2
                    Scroll_Tick(Nothing, Nothing)
                    ScrollTimer.Start()
                End If
            Catch ex As Exception
            End Try
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CycleType_Switch()
        End If

    End Sub

    Private Sub Down_PicBTN_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Down_PicBTN.MouseLeave

        Try
            Down_PicBTN.Image = My.Resources.Direction_Down_32px_Normal
        Catch ex As Exception
        End Try


    End Sub

    Private Sub Down_PicBTN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Down_PicBTN.MouseHover

        Try
            Down_PicBTN.Image = My.Resources.Direction_Down_32px_Hover
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A left release on the middle label starts the program shown there, the same as the Run item
    ''' of the context menu.
    ''' </summary>
    Private Sub MiddleLB_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MiddleLB.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Run_Selected()
        End If

    End Sub


    Private Sub LaunchPadIcon_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LaunchPadIcon.MouseClick
        Activate()
    End Sub

    Private Sub LaunchPadIcon_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LaunchPadIcon.MouseDoubleClick
        ' Argument 2 is the same action the Hide/Show menu item uses, so a double click on the
        ' tray icon toggles the window like that item does.
        Launcher_Visibility(2)
    End Sub

    Private Sub LaunchPadIcon_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LaunchPadIcon.MouseDown
        ' On a right press the ClockED menu entry is brought into line with whether a ClockED
        ' process is running. ClockED() adds it when missing. When no such process runs, the entry
        ' and its submenu items are removed and Hide_Show_MenuItem goes back to index 0.
        If e.Button = Windows.Forms.MouseButtons.Right Then

            If ProcessesRunning("ClockED") = True Then
                If AppContextMenu.MenuItems.ContainsKey("ClockED_MI") = False Then
                    ClockED()
                End If
            Else
                If AppContextMenu.MenuItems.ContainsKey("ClockED_MI") = True Then
                    AppContextMenu.MenuItems.RemoveByKey("ClockED_MI")
                    ClockED_MI.MenuItems.Clear()
                    Hide_Show_MenuItem.Index = 0
                End If
            End If

            ' Any nonzero index is forced to 2, and 0 stays 0, so the Hide/Show item sits at
            ' either index 0 or index 2.
            If Not Hide_Show_MenuItem.Index = 0 Then
                Hide_Show_MenuItem.Index = 2
            Else
                Hide_Show_MenuItem.Index = 0
            End If

        End If
    End Sub

#End Region

#Region " Extension Menu "

    Private Sub HelpCentre_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpBTN.ButtonClick

        ' Help opens for whichever program is currently shown in the middle label, not always for
        ' the Launcher.
        HelpCentreSub(MiddleLB.Text)

    End Sub
    ''' <summary>
    ''' The five Help Centre items follow one pattern. If the Launcher is showing (the item reads
    ''' "Hide"), it is toggled hidden first. Load_Argument then gets 1 for About, 2 for Tutorial, 3
    ''' for Version Log, 4 for Troubleshooting and 5 for Acknowledgements.
    ''' </summary>
    Private Sub Help_Centre_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help_Centre_About.Click

        If Hide_Show_MenuItem.Text = "Hide" Then
            Launcher_Visibility(2)
        End If

        helpcentre.Load_Argument(1)

    End Sub

    Private Sub Help_Centre_Tutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help_Centre_Tutorial.Click

        If Hide_Show_MenuItem.Text = "Hide" Then
            Launcher_Visibility(2)
        End If

        helpcentre.Load_Argument(2)

        ' Opening the tutorial marks the program's first run as done. Setting FRunInt to 1 at once
        ' also stops the tutorial prompt in Run_Selected and Run_Elevated before FRun_Tick next
        ' reads the registry.
        Try
            FRunInt = 1
            SetValue("HKEY_CURRENT_USER\Software\Pelronor\" & MiddleLB.Text, "First Run", FRunInt)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Help_Centre_VersionLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help_Centre_VersionLog.Click

        If Hide_Show_MenuItem.Text = "Hide" Then
            Launcher_Visibility(2)
        End If

        helpcentre.Load_Argument(3)

    End Sub

    Private Sub Help_Centre_Troubleshooting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help_Centre_Troubleshooting.Click

        If Hide_Show_MenuItem.Text = "Hide" Then
            Launcher_Visibility(2)
        End If

        helpcentre.Load_Argument(4)

    End Sub

    Private Sub Help_Centre_Acknowledgements_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help_Centre_Acknowledgments.Click

        If Hide_Show_MenuItem.Text = "Hide" Then
            Launcher_Visibility(2)
        End If

        helpcentre.Load_Argument(5)

    End Sub

    ''' <summary>
    ''' Each tick reads "First Run" again for the shown program, and the default False converts to
    ''' 0. While it is 0, the help button swaps between Black and IndianRed on every tick, which
    ''' makes it flash. Any other value forces it back to Black.
    ''' </summary>
    Private Sub FRun_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FRun.Tick
        FRunInt = GetValue(RegSTR & MiddleLB.Text, "First Run", False)

        If FRunInt = 0 Then
            If HelpBTN.ForeColor = Color.Black Then
                HelpBTN.ForeColor = Color.IndianRed
            ElseIf HelpBTN.ForeColor = Color.IndianRed Then
                HelpBTN.ForeColor = Color.Black
            End If
        Else
            HelpBTN.ForeColor = Color.Black
        End If

    End Sub

#End Region

#Region " Version Stuff "

    Private Sub VerNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerNo.TextChanged
    End Sub


#End Region

    ''' <summary>
    ''' The count of matches is Cypher_ProcessesByName's upper bound plus 1, converted to Boolean.
    ''' Two matches give 1 + 1 = 2, which is True. An empty array gives -1 + 1 = 0, which is False.
    ''' Any exception, including a Nothing result, also returns False.
    ''' </summary>
    Function ProcessesRunning(ByVal ProcessName As String) As Boolean

        Try
            Return Cypher_ProcessesByName(ProcessName).GetUpperBound(0) + 1
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' This Shared entry point lets another program open the Help Centre through the default form
    ''' instances. It hides the Launcher and its tray icon, gives the Help Centre the icon of the
    ''' first form this application opened, turns the ring to the caller, opens About (argument 1),
    ''' then disposes both forms. On Error Resume Next skips any step that fails.
    ''' </summary>
    Public Shared Function Launch_HC(ByVal Program As String)

        On Error Resume Next

        main.Visible = False
        main.LaunchPadIcon.Visible = False

        helpcentre.Icon = Application.OpenForms(0).Icon
        helpcentre.ShowInTaskbar = False

        ' The ring stops at the calling program's name and version. A caller whose version isn't the
        ' one registered for its name is found by its name alone after a full turn (7 steps).
        Dim Turn As Integer = 0
        Do Until main.MiddleLB.Text = Program And (main.VerNo.Text = Application.ProductVersion Or Turn >= 7)
            main.Cycle_Down()
            Turn += 1
        Loop


        helpcentre.Load_Argument(1)
        main.Dispose()
        helpcentre.Dispose()

        Return Nothing

    End Function


    ''' <summary>
    ''' The Info section is opened with a synthetic left click. The ring is then stepped down one at
    ''' a time until the middle label shows the caller, and the configuration dialog is shown
    ''' modally. Both forms are disposed once that dialog closes.
    ''' </summary>
    Public Shared Function Launch_Config(ByVal Program As String)

        On Error Resume Next

        main.LaunchPadIcon.Visible = False

        main.Info_Section(New Object, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))

        Do Until main.MiddleLB.Text = Program
            main.Cycle_Down(1)
        Loop


        ' The name is checked again after the loop, so the dialog is shown only when the ring
        ' really stopped on the caller.
        If main.MiddleLB.Text = Program Then
            ConfigurationMain.ShowDialog()
            main.Dispose()
            ConfigurationMain.Dispose()
        End If


        Return Nothing

    End Function

    ''' <summary>
    ''' The Installed label drives the Config and Help buttons. "Yes" colours it green and enables
    ''' both, "No" colours it red and disables both, and any other text leaves colour and buttons
    ''' unchanged.
    ''' </summary>
    Private Sub Info_Installed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Installed.TextChanged

        With Installed

            If .Text = "Yes" Then
                .ForeColor = Pelronor_Green
                ConfigBTN.Enabled = True
                HelpBTN.Enabled = True
            ElseIf .Text = "No" Then
                .ForeColor = Pelronor_Red
                ConfigBTN.Enabled = False
                HelpBTN.Enabled = False
            End If

        End With

    End Sub

    Private Sub Hide_Show_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hide_Show_MenuItem.Click
        Launcher_Visibility(2)
    End Sub

    Private Sub Exit_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_MenuItem.Click

        Try
            ' Both flags are set, and the window is made visible, before Close() is called, so
            ' they are already in place when the closing code runs.
            DefClose = True
            ShowUS = True
            SetVisibleCore(ShowUS)
            Close()
        Catch
        End Try

    End Sub

    Private Sub Launcher_Config_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Launcher_Config_MenuItem.Click

        ConfigSub("Launcher")

    End Sub

    Private Sub Launcher_HelpCentre_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Launcher_HelpCentre_MenuItem.Click

        HelpCentreSub("Launcher")

    End Sub

    ''' <summary>
    ''' A left click on the label below the middle one steps the ring up by one. The label above
    ''' does the opposite.
    ''' </summary>
    Private Sub BottomLB_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BottomLB.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Cycle_Up(1)
        End If

    End Sub

    Private Sub TopLB_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TopLB.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Cycle_Down(1)
        End If

    End Sub


    Private Sub Feed_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Feed_BWorker.DoWork

        DrawText()

    End Sub

    Public Sub DrawText()
    End Sub

    Private Sub FeedBTN_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)


    End Sub

    ''' <summary>
    ''' The tooltip shows Network_Availability as it was at the last connection check. Clicking the
    ''' indicator runs the check again.
    ''' </summary>
    Private Sub Online_Indicator_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Online_Indicator.MouseHover

        Launcher_ToolTip.SetToolTip(Online_Indicator, _
            "Test Internet Connection" & vbNewLine & _
            "Connection Detected: " & Network_Availability)

    End Sub

    Private Sub Online_Indicator_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Online_Indicator.MouseUp

        Check_Connection()

    End Sub

    ''' <summary>
    ''' Downloads run only inside the Launcher product. Destination defaults to the Desktop with a
    ''' trailing backslash, because FileName is joined on with no separator, so a caller's
    ''' Destination must end with one too.
    ''' </summary>
    Protected Friend Sub Download_Files(ByVal URL As String, ByVal FileName As String, Optional ByVal ToolTip As String = Nothing, Optional ByVal ApplicationSTR As String = Nothing, Optional ByVal Destination As String = Nothing) 'Downloads specified file from absolute path

        If Not Application.ProductName = "Launcher" Then
            Exit Sub
        End If

        If Destination = Nothing Then
            Destination = FileIO.SpecialDirectories.Desktop & "\"
        End If

        On Error Resume Next

        Check_Connection()

        If Network_Availability = False Then
            ' The first argument is a code string shown with mode 3, with the detail text as the
            ' third argument. Codes 300 to 303 cover no connection, busy, file missing and already
            ' up to date.
            PresetMode_Text("300", 3, "The specified file(s) cannot be downloaded.")
            Exit Sub
        End If

        If URL.EndsWith(".exe") And New System.Version(VerNo.Text) >= New System.Version(LatestVerNo.Text) Then
            PresetMode_Text("303", 3, "Latest version already installed.")

        Else


            If Not FileIO.FileSystem.DirectoryExists(Destination) Then
                FileIO.FileSystem.CreateDirectory(Destination)
            End If

            ' Only one download runs at a time. While Dynamic_Download reports busy, the request
            ' is turned down with code 301 and nothing is started.
            If Not Dynamic_Download.IsBusy Then

                DownloadIndicator.Enabled = True
                DownloadIndicator.Visible = True
                DownloadIndicator.ToolTipText = ToolTip
                Dynamic_Download.DownloadFile(URL, Destination & FileName) 'Downloads the specified file from the URL destination


                ' Success is judged only by whether Destination & FileName exists once
                ' DownloadFile returns.
                If FileIO.FileSystem.FileExists(Destination & FileName) Then
                    DownloadIndicator.Enabled = False
                    DownloadIndicator.Visible = False
                    DownloadIndicator.ToolTipText = Nothing

                    If FileName.EndsWith(".exe") Then
                        ' An accepted .exe is started only if its file still exists and
                        ' ProcessesRunning finds no match for FileName. BypassClose is then set
                        ' before the Launcher closes itself.
                        If PresetMode_Text("Would you like to run " & ApplicationSTR & "? Other " & vbNewLine & "Pelronor applications will be forced to closed.", 2) = Windows.Forms.DialogResult.OK Then
                            If FileIO.FileSystem.FileExists(Destination & FileName) Then

                                If Not ProcessesRunning(FileName) Then
                                    Process.Start(Destination & FileName)
                                    BypassClose = True
                                    Close()
                                End If

                            Else
                                Exit Sub
                            End If
                        End If
                    ElseIf FileName.EndsWith(".xml") Then
                        On Error Resume Next
                    End If

                Else
                    PresetMode_Text("302", 3, "The specified file(s) cannot be located.")

                End If

                ' The indicator is hidden on both the found and not-found paths, so it never stays
                ' on after a finished attempt.
                DownloadIndicator.Enabled = False
                DownloadIndicator.Visible = False
                DownloadIndicator.ToolTipText = Nothing

            Else
                PresetMode_Text("301", 3, "Pelronor on Demand is busy at present.")
            End If

        End If


    End Sub

    ''' <summary>
    ''' Clearing the menu when it collapses lets MiddleLB_MouseDown rebuild it from scratch on the
    ''' next right click. Each item gets fresh state and exactly one handler, and ShowLNK, which
    ''' MouseDown turned off, comes back on.
    ''' </summary>
    Protected Friend Sub LiveContextMenu_Collapse(ByVal sender As Object, ByVal e As System.EventArgs) Handles LiveContextMenu.Collapse

        While LiveContextMenu.MenuItems.Count <> 0
            LiveContextMenu.MenuItems.Clear()

            If Not MiddleLB.ShowLNK Then
                MiddleLB.ShowLNK = True
            End If

        End While

    End Sub


    Private Sub MiddleLB_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MiddleLB.MouseDown

        ' The menu is built only for an installed program. Index 3 is a separator, so the items
        ' are set up at indexes 0, 1, 2 and 4, and each gets a Name so AddHandler can find it by
        ' key.
        If e.Button = Windows.Forms.MouseButtons.Right And Installed.Text = "Yes" Then


            LiveContextMenu.MenuItems.Add("Run")
            LiveContextMenu.MenuItems.Add("Run as Admin")
            LiveContextMenu.MenuItems.Add("Restart")
            LiveContextMenu.MenuItems.Add("-")
            LiveContextMenu.MenuItems.Add("Force Quit")

            With LiveContextMenu.MenuItems(0)
                .Name = "Run_Sel"
                .Text = "Run"
                If MiddleLB.Text = "Milestone Archiver" And VerNo.Text > "1.0.0.0" Then
                    SelectedProgram = "MA"
                ElseIf MiddleLB.Text = "Unit Converter" Then
                    SelectedProgram = "Converter"
                ElseIf MiddleLB.Text = "vFlash Card" Then
                    SelectedProgram = "vFlashCard"
                Else
                    SelectedProgram = MiddleLB.Text
                End If
                If ProcessesRunning(SelectedProgram) Then
                    .Enabled = False
                Else
                    .Enabled = True
                End If

            End With
            AddHandler LiveContextMenu.MenuItems("Run_Sel").Click, AddressOf Run_Selected


            ' The admin item reuses SelectedProgram as set just above for the Run item. It gets
            ' the UAC shield image only on Windows major version 6 or later, and a failure to set
            ' it is ignored.
            With LiveContextMenu.MenuItems(1)
                .Name = "Admin_Sel"
                .Text = "Run as Admin"
                If CInt(Environment.OSVersion.Version.Major) >= 6 Then
                    Try
                        VM.SetImage(LiveContextMenu.MenuItems(1), Cypher_GetUACShield())
                    Catch
                    End Try
                End If
                If ProcessesRunning(SelectedProgram) Then
                    .Enabled = False
                Else
                    .Enabled = True
                End If

            End With
            AddHandler LiveContextMenu.MenuItems("Admin_Sel").Click, AddressOf Run_Elevated


            With LiveContextMenu.MenuItems(2)
                .Name = "Restart_Sel"
                .Text = "Restart"
                If MiddleLB.Text = "Milestone Archiver" And VerNo.Text > "1.0.0.0" Then
                    SelectedProgram = "MA"
                ElseIf MiddleLB.Text = "Unit Converter" Then
                    SelectedProgram = "Converter"
                ElseIf MiddleLB.Text = "vFlash Card" Then
                    SelectedProgram = "vFlashCard"
                Else
                    SelectedProgram = MiddleLB.Text
                End If
                ' Restart and Force are the reverse of Run and Run as Admin: they are enabled only
                ' while the program's process is running.
                If ProcessesRunning(SelectedProgram) Then
                    .Enabled = True
                Else
                    .Enabled = False
                End If

            End With
            AddHandler LiveContextMenu.MenuItems("Restart_Sel").Click, AddressOf Restart_Selected


            With LiveContextMenu.MenuItems(4)
                .Name = "Force_Sel"
                ' The text set here replaces the "Force Quit" caption the item was added with.
                .Text = "Force Exit"
                If MiddleLB.Text = "Milestone Archiver" And VerNo.Text > "1.0.0.0" Then
                    SelectedProgram = "MA"
                ElseIf MiddleLB.Text = "Unit Converter" Then
                    SelectedProgram = "Converter"
                ElseIf MiddleLB.Text = "vFlash Card" Then
                    SelectedProgram = "vFlashCard"
                Else
                    SelectedProgram = MiddleLB.Text
                End If
                If ProcessesRunning(SelectedProgram) Then
                    .Enabled = True
                Else
                    .Enabled = False
                End If

            End With
            AddHandler LiveContextMenu.MenuItems("Force_Sel").Click, AddressOf Force_Selected

            MiddleLB.ShowLNK = False

        End If


    End Sub

    ''' <summary>
    ''' The install path is looked up by the display name before it is mapped to a process name,
    ''' while the running check uses the mapped name. Selecting the Launcher itself does nothing. An
    ''' uninstalled program opens the Demand info tab through a synthetic left click.
    ''' ProgramLocation stays set afterwards and Restart_Selected reuses it.
    ''' </summary>
    Protected Friend Sub Run_Selected()

        If Installed.Text = "Yes" Then
            Try


                If MiddleLB.Text <> "Launcher" Then
                    SelectedProgram = MiddleLB.Text
                    ProgramLocation = GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", SelectedProgram, Nothing)


                    If MiddleLB.Text = "Milestone Archiver" And VerNo.Text > "1.0.0.0" Then
                        SelectedProgram = "MA"
                    ElseIf MiddleLB.Text = "Unit Converter" Then
                        SelectedProgram = "Converter"
                    ElseIf MiddleLB.Text = "vFlash Card" Then
                        SelectedProgram = "vFlashCard"
                    End If


                    If Not ProcessesRunning(SelectedProgram) Then
                        If FRunInt = 0 Then

                            ' While FRunInt is 0, the user is offered the tutorial first. The
                            ' program starts whatever they answer.
                            If PresetMode_Text("Would you like to view " & MiddleLB.Text & "'s tutorial before you begin?", 0, Nothing) = Windows.Forms.DialogResult.OK Then
                                HelpCentreSub(MiddleLB.Text)
                            End If

                        End If
                        Process.Start(ProgramLocation)
                        Launcher_Visibility(3)
                    Else
                        PresetMode_Text(MiddleLB.Text & " is already running.", 0, Nothing)
                    End If

                End If


            Catch ex As Exception
                ' Any failure while reading the path or starting the process shows code 65 with
                ' the mapped process name.
                PresetMode_Text("65", 3, "Cannot start " & SelectedProgram & ".")
            End Try
        ElseIf Installed.Text = "No" Then
            Demand_Section(Demand_InfoTab, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        End If

    End Sub
    ''' <summary>
    ''' SelectedProgram comes from the last context menu build, not from the middle label at the
    ''' time of the click. Any error jumps to Failure and ends the method with no message.
    ''' </summary>
    Protected Friend Sub Run_Elevated()
        On Error GoTo Failure


        If Not ProcessesRunning(SelectedProgram) Then
            If FRunInt = 0 Then

                If PresetMode_Text("Would you like to view " & MiddleLB.Text & "'s tutorial before you begin?", 0, Nothing) = Windows.Forms.DialogResult.OK Then
                    HelpCentreSub(MiddleLB.Text)
                End If

            End If
            Launcher_Admin()
            Launcher_Visibility(3)
        Else
            PresetMode_Text(MiddleLB.Text & " is already running.", 0, Nothing)
        End If
        Exit Sub
Failure:

    End Sub

    Protected Friend Sub Launcher_Admin()

        On Error GoTo Failure

        Dim Assembly_File As [Assembly] = Nothing
        Dim Assembly_STR As String = Nothing
        Dim Assembly_Type As System.Type = Nothing
        Dim Assembly_Obj As Object = Nothing

        ' Cypher.dll is loaded from the folder in the CoreSTR value, or from the fixed Program
        ' Files path when that value is absent. "\Cypher.dll" is appended to the registry folder.
        If GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            Assembly_STR = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            Assembly_STR = GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", _
                "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If

        Assembly_File = [Assembly].LoadFrom(Assembly_STR)
        Assembly_Type = Assembly_File.GetType("Cypher.UAC.VistaSecurity")
        ' The target object is Nothing, so Launcher_Admin is called as a Shared method of
        ' Cypher.UAC.VistaSecurity. It gets the shown program's display name and True as its
        ' arguments.
        Assembly_Type.InvokeMember("Launcher_Admin", _
            BindingFlags.InvokeMethod, _
            Nothing, Assembly_Obj, New Object() {MiddleLB.Text, True})

        Exit Sub
Failure:
    End Sub

    ''' <summary>
    ''' For each matching process, the main window is asked to close, the process is killed if any
    ''' match is still running, and ProgramLocation is started. Two running instances therefore lead
    ''' to two new starts. ProgramLocation is whatever Run_Selected last read, and any exception
    ''' ends the loop silently.
    ''' </summary>
    Protected Friend Sub Restart_Selected()

        Try

            If MiddleLB.Text = "Unit Converter" Then
                SelectedProgram = "Converter"
            ElseIf MiddleLB.Text = "vFlash Card" Then
                SelectedProgram = "vFlashCard"
            Else
                SelectedProgram = MiddleLB.Text
            End If
            For Each p As Process In Cypher_ProcessesByName(SelectedProgram)
                p.CloseMainWindow()
                If ProcessesRunning(SelectedProgram) = True Then
                    p.Kill()
                End If
                Process.Start(ProgramLocation)
            Next

        Catch ex As Exception
        End Try
    End Sub

    Protected Friend Sub Force_Selected()
        If MiddleLB.Text = "Milestone Archiver" And VerNo.Text > "1.0.0.0" Then
            SelectedProgram = "MA"
        ElseIf MiddleLB.Text = "Unit Converter" Then
            SelectedProgram = "Converter"
        ElseIf MiddleLB.Text = "vFlash Card" Then
            SelectedProgram = "vFlashCard"
        Else
            SelectedProgram = MiddleLB.Text
        End If
        ' Each Kill has its own Try, so one process that cannot be killed does not stop the others
        ' from being ended.
        For Each p In Cypher_ProcessesByName(SelectedProgram)
            Try
                p.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub


End Class
End Namespace
