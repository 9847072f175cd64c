' Switches the main form's lower info panel between a small info view and a larger on-demand view,
' and holds several unrelated helpers of the same partial form. Info_Section and Demand_Section
' each dispose, by name, the controls the other created earlier. They then add their own controls
' and show only those whose Tag matches the view. CycleType records which view is active, and
' Connection_Tick reads it to fall back to the info view when the network drops. The rest builds
' the ClockED context submenu, downloads a file on a worker thread, loads an embedded font, reads
' links by reflection, starts EFH elevated and answers WM_COPYDATA messages.
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Threading
Imports IWshRuntimeLibrary
Imports Microsoft.Win32

Namespace Launcher
    Partial Public Class main
        Inherits System.Windows.Forms.Form

#Region "Info_Section"
        ''' <summary>
        ''' Acts only on a left button; Connection_Tick also calls it directly with synthetic
        ''' left-button arguments, and sender is never read.
        ''' </summary>
        Protected Friend Sub Info_Section(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Information_InfoTab.BackgroundImage = My.Resources.Information_24px_press
                Demand_InfoTab.BackgroundImage = My.Resources.Demand_24px
                ' True marks the info view as active; Connection_Tick forces this view only while
                ' CycleType is False.
                CycleType = True

                ' Removes, by name, every control Demand_Section may have added plus any earlier
                ' InfoLB, so repeated clicks never leave two controls with one name; Dispose also
                ' takes each one out of InfoPanel.Controls.
                If Me.InfoPanel.Controls.ContainsKey("Net_InfoLB") Then
                    Me.InfoPanel.Controls.Item("Net_InfoLB").Dispose()
                End If
                If Me.InfoPanel.Controls.ContainsKey("ProductPage") Then
                    Me.InfoPanel.Controls.Item("ProductPage").Dispose()
                End If
                If Me.InfoPanel.Controls.ContainsKey("DownloadProduct") Then
                    Me.InfoPanel.Controls.Item("DownloadProduct").Dispose()
                End If
                If Me.InfoPanel.Controls.ContainsKey("InfoLB") Then
                    Me.InfoPanel.Controls.Item("InfoLB").Dispose()
                End If

                Me.InfoPanel.BackgroundImage = My.Resources.PanelSmall

                Dim InfoLB As New Label
                With InfoLB
                    ' With AutoSize off the label keeps its 49 by 42 box and the text wraps inside
                    ' it instead of resizing the label.
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Arial", 8.25)
                    .Location = New Point(5, 29)
                    .Name = "InfoLB"
                    .Size = New Size(49, 42)
                    .Tag = "Info"
                    .Text = "Installed: Version: Latest: "
                End With
                Me.InfoPanel.Controls.Add(InfoLB)

                ' 101 is the small view's height; Demand_Section sets 139 for the large one.
                Me.InfoPanel.Height = 101

                ' Shows and enables only controls tagged "Info" and hides the rest, designer-made
                ' controls included. A control whose Tag can't be compared with a string throws,
                ' and the empty Catch skips it with its state unchanged.
                For Each i As Control In Me.InfoPanel.Controls
                    Try
                        If i.Tag = "Info" Then
                            CType(i, Control).Enabled = True
                            CType(i, Control).Visible = True
                        Else
                            CType(i, Control).Enabled = False
                            CType(i, Control).Visible = False
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
        End Sub
#End Region

#Region "Demand_Section"
        Protected Friend Sub Demand_Section(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Network_Availability is read right after Check_Connection; offline, only
                ' PresetMode(11) runs and the panel is left as it is.
                Check_Connection()
                If Not Network_Availability Then
                    PresetMode(11)
                ElseIf Network_Availability Then
                    Select_Info()
                    Information_InfoTab.BackgroundImage = My.Resources.Information_24px
                    Demand_InfoTab.BackgroundImage = My.Resources.Demand_24px_press

                    ' Net_InfoLB exists only while the demand view is up, since Info_Section
                    ' disposes it; a repeat click therefore keeps the existing controls and only
                    ' updates the tab images and CycleType.
                    If Me.InfoPanel.Controls.ContainsKey("Net_InfoLB") Then
                        CycleType = False
                        Exit Sub
                    End If

                    CycleType = False

                    ' ProductPage and DownloadProduct need no check here, as they are created and
                    ' disposed together with Net_InfoLB, which the early exit above proved absent.
                    If Me.InfoPanel.Controls.ContainsKey("InfoLB") Then
                        Me.InfoPanel.Controls.Item("InfoLB").Dispose()
                    End If

                    Me.InfoPanel.BackgroundImage = My.Resources.PanelLarge

                    Dim Net_InfoLB As New Label
                    Dim ProductPage As New Web_Control
                    Dim DownloadProduct As New Web_Control
                    With ProductPage
                        .BackColor = Color.DimGray
                        .BackgroundImage = My.Resources.ProductPage_24px
                        ' The buttons share the row at y 116: ProductPage covers x 0 to 23,
                        ' DownloadProduct x 24 to 98.
                        .Location = New Point(0, 116)
                        .Name = "ProductPage"
                        .TabStop = False
                        .Tag = "Net"
                        .Size = New Size(24, 24)
                    End With
                    Me.InfoPanel.Controls.Add(ProductPage)
                    AddHandler ProductPage.MouseDown, AddressOf Web_Control_MouseDown
                    AddHandler ProductPage.MouseHover, AddressOf Web_Control_MouseHover
                    AddHandler ProductPage.MouseLeave, AddressOf Web_Control_MouseLeave
                    AddHandler ProductPage.Click, AddressOf Visit_ProductPage

                    With DownloadProduct
                        .BackColor = Color.DimGray
                        .BackgroundImage = My.Resources.DownloadProduct_24px
                        .Location = New Point(24, 116)
                        .Name = "DownloadProduct"
                        .TabStop = False
                        .Tag = "Net"
                        .Size = New Size(75, 24)
                    End With
                    Me.InfoPanel.Controls.Add(DownloadProduct)
                    AddHandler DownloadProduct.MouseDown, AddressOf Web_Control_MouseDown
                    AddHandler DownloadProduct.MouseHover, AddressOf Web_Control_MouseHover
                    AddHandler DownloadProduct.MouseLeave, AddressOf Web_Control_MouseLeave
                    AddHandler DownloadProduct.Click, AddressOf Download_Product

                    ' Equal minimum and maximum widths pin the width at 220; a maximum height of 0
                    ' means no limit, so with AutoSize the label grows downward from at least 80
                    ' pixels as text is added.
                    With Net_InfoLB
                        .AutoSize = True
                        .BackColor = Color.Transparent
                        ' Created hidden and disabled; the tag loop below turns it on along with
                        ' the buttons.
                        .Enabled = False
                        .Font = ApplyFont(8, FontStyle.Regular)
                        .ForeColor = Color.LightGray
                        .Location = New Point(5, 23)
                        .MinimumSize = New Size(220, 80)
                        .MaximumSize = New Size(220, 0)
                        .Name = "Net_InfoLB"
                        .Size = New Size(220, 80)
                        .TabIndex = 0
                        .Tag = "Net"
                        .Visible = False
                    End With
                    Me.InfoPanel.Controls.Add(Net_InfoLB)
                    ' Runs only once Net_InfoLB is in InfoPanel, with the text MiddleLB holds at
                    ' that moment.
                    EvrnetonDemand(MiddleLB.Text)

                    ' 139 leaves room for the 24-pixel button row starting at y 116.
                    Me.InfoPanel.Height = 139

                    ' The same tag filter as Info_Section, keyed on "Net", so InfoLB and designer
                    ' controls are hidden.
                    For Each i As Control In Me.InfoPanel.Controls
                        Try
                            If i.Tag = "Net" Then
                                CType(i, Control).Enabled = True
                                CType(i, Control).Visible = True
                            Else
                                CType(i, Control).Enabled = False
                                CType(i, Control).Visible = False
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If
        End Sub
#End Region

#Region "Version_Number & Installed"
        Private Sub VerNo_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles VerNo.MouseHover
            ' The tooltip is touched only while online; offline, the last text set stays.
            If Network_Availability = True Then
                ' Red text marks an entry that needs the demand view; "No" in Installed picks the
                ' not-installed wording over the outdated one.
                If VerNo.ForeColor = Pelronor_Red Then
                    If Installed.Text = "No" Then
                        Launcher_ToolTip.SetToolTip(VerNo, "Not Installed, click to visit Pelronor on Demand")
                    Else
                        Launcher_ToolTip.SetToolTip(VerNo, "Outdated, click to visit Pelronor on Demand")
                    End If
                Else
                    Launcher_ToolTip.SetToolTip(VerNo, Nothing)
                End If
            End If
        End Sub

        Private Sub VerNo_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles VerNo.Click
            ' Red text plus a connection make the label a shortcut that runs Demand_Section as if
            ' its tab had been left-clicked.
            If VerNo.ForeColor = Pelronor_Red And Network_Availability = True Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' The tab is looked up by name among the form's direct children and may come
                    ' back Nothing, which Demand_Section tolerates because it ignores sender.
                    Demand_Section(Me.Controls.Item("Demand_InfoTab"), New MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
                End If
            End If
        End Sub

        Private Sub Installed_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles Installed.MouseHover
            If Network_Availability Then
                ' Only a red "No" gets a tooltip; any other state clears it.
                If Installed.ForeColor = Pelronor_Red And Installed.Text = "No" Then
                    Launcher_ToolTip.SetToolTip(Installed, "Not Installed, click to visit Pelronor on Demand")
                Else
                    Launcher_ToolTip.SetToolTip(Installed, Nothing)
                End If
            End If
        End Sub

        Private Sub Installed_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Installed.Click
            If Installed.ForeColor = Pelronor_Red And Network_Availability Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Demand_Section(Me.Controls.Item("Demand_InfoTab"), New MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
                End If
            End If
        End Sub
#End Region

        Private Sub Connection_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Connection.Tick
            Check_Connection()

            ' Losing the network while the demand view is up shows PresetMode(11) and switches
            ' back; Info_Section sets CycleType True, so later ticks don't repeat this until the
            ' demand view is opened again.
            If Not Network_Availability And Not CycleType Then
                PresetMode(11)
                Info_Section(New Object, New MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
            End If
        End Sub

        Private Sub Scroll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrollTimer.Tick
            Try
                ' InvertCycle is re-read on every tick, defaulting to 0 (False) when absent;
                ' DownBTN 1 scrolls up, 2 scrolls down, and any other value does nothing. Errors
                ' are swallowed so the timer keeps running.
                InvertCycle = CType(Registry.GetValue(RegSTR & "Launcher\Config", "InvertCycle", 0), Boolean)
                If DownBTN = 1 Then
                    Cycle_Up(0)
                ElseIf DownBTN = 2 Then
                    Cycle_Down(0)
                End If
            Catch ex As Exception
            End Try
        End Sub

#Region "ClockED_AppContextItem"

        Protected Friend Sub ClockED()
            ' Any error jumps to Bill and ends setup quietly, keeping whatever items were already
            ' added.
            On Error GoTo Bill
            With Me.ClockED_MI
                .Name = "ClockED_MI"
                .Text = "ClockED"
            End With
            ' The submenu goes first in AppContextMenu; its own items are inserted at indexes 0 to
            ' 5, with the separators landing at 1 and 4, so each insert index equals the number of
            ' items already present.
            Me.AppContextMenu.MenuItems.Add(0, Me.ClockED_MI)

            With Me.ClockED_GroupMI
                .Name = "ClockED_GroupMI"
                ' 0 or a missing value shows "Group" and 1 shows "Ungroup"; any other stored
                ' number leaves the text as it was, and ClockED_GroupSub then ignores clicks.
                If CType(Registry.GetValue(RegSTR & "ClockED\Config", "Group", 0), Integer) = 0 Then
                    .Text = "Group"
                ElseIf CType(Registry.GetValue(RegSTR & "ClockED\Config", "Group", 1), Integer) = 1 Then
                    .Text = "Ungroup"
                End If

                Me.ClockED_MI.MenuItems.Add(0, Me.ClockED_GroupMI)
                AddHandler .Click, AddressOf ClockED_GroupSub
            End With

            Me.ClockED_MI.MenuItems.Add("-")

            With Me.ClockED_HelpCentreMI
                .Name = "ClockED_HelpCentre"
                .Text = "Help Centre"
            End With
            Me.ClockED_MI.MenuItems.Add(2, Me.ClockED_HelpCentreMI)
            AddHandler Me.ClockED_HelpCentreMI.Click, AddressOf ClockED_HelpCentreSub

            With Me.ClockED_ConfigMI
                .Name = "ClockED_ConfigMI"
                .Text = "Configuration"
            End With
            Me.ClockED_MI.MenuItems.Add(3, Me.ClockED_ConfigMI)
            AddHandler Me.ClockED_ConfigMI.Click, AddressOf ClockED_ConfigSub

            Me.ClockED_MI.MenuItems.Add("-")

            With Me.ClockED_ForceExitMI
                .Name = "ClockED_ForceExit"
                .Text = "Force Exit"
            End With
            Me.ClockED_MI.MenuItems.Add(5, Me.ClockED_ForceExitMI)
            AddHandler Me.ClockED_ForceExitMI.Click, AddressOf ClockED_ForceExitSub
            Exit Sub

Bill:
        End Sub

        Protected Friend Sub ClockED_GroupSub(ByVal sender As Object, ByVal e As System.EventArgs)
            Static GroupRetry As Boolean
            Try
                With Me.ClockED_GroupMI
                    ' "Group" writes 1 and shows "Ungroup", and the reverse, keeping the registry
                    ' value and the item text in step.
                    If .Text = "Group" Then
                        Registry.SetValue(RegSTR & "ClockED\Config", "Group", 1)
                        .Text = "Ungroup"
                    ElseIf .Text = "Ungroup" Then
                        Registry.SetValue(RegSTR & "ClockED\Config", "Group", 0)
                        .Text = "Group"
                    End If
                End With
            Catch ex As Exception
                ' After a failed write, GroupState runs and the toggle is tried once more.
                GroupState()
                ' Static keeps the flag across calls. Trace: a failed write calls GroupState, sets
                ' the flag and recurses once; if that try fails too, its Catch calls GroupState
                ' again, sees the flag True and stops, so the depth is at most two, and Finally
                ' clears the flag for the next click.
                If Not GroupRetry Then
                    GroupRetry = True
                    Try
                        ClockED_GroupSub(sender, e)
                    Finally
                        GroupRetry = False
                    End Try
                End If
            End Try
        End Sub

        Protected Friend Sub ClockED_HelpCentreSub(ByVal sender As Object, ByVal e As System.EventArgs)
            HelpCentreSub("ClockED")
        End Sub

        Protected Friend Sub ClockED_ConfigSub(ByVal sender As Object, ByVal e As System.EventArgs)
            ConfigSub("ClockED")
        End Sub

        Protected Friend Sub ClockED_ForceExitSub(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Errors such as being refused access to the process are dropped by jumping to Bill.
            On Error GoTo Bill
            If ProcessesRunning("ClockED") Then
                For Each _Process As System.Diagnostics.Process In Cypher_ProcessesByName("ClockED")
                    _Process.Kill()
                    ' Exit For means only the first process returned is killed, even when several
                    ' are running.
                    Exit For
                Next
            End If
Bill:
        End Sub
#End Region

#Region "Demand_THRD"

        Private Sub Initial_DemandTHRD()
            Try
                ' Each call replaces DemandTHRD with a new thread; a failure to create or start it
                ' is swallowed.
                DemandTHRD = New Thread(AddressOf DownloadDemand_XML)
                With DemandTHRD
                    .Name = "Thread_Demand"
                    .Priority = ThreadPriority.AboveNormal
                    .Start()
                End With
            Catch ex As Exception
            End Try
        End Sub

        Protected Friend Sub DownloadDemand_XML()
            Try
                ' This is a shared setting for the whole process: it switches off the
                ' InvalidOperationException raised when a control is used from a thread other than
                ' its creator, and it stays off after this thread ends.
                Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
                ' Saves the file as Demand.xml in the Launcher folder under Pelronor_AppData,
                ' passing the status text shown; any failure is swallowed.
                Download_Files("http://updates.example/launcher/demand.xml", "Demand.xml", "Updating Pelronor on Demand", Nothing, Pelronor_AppData & "\Launcher\")
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region "Font - Eurosti"

        Public Sub LoadFont()
            Try
                ' Each call makes a new collection and a new unmanaged copy of the font.
                PelronorFonts = New Drawing.Text.PrivateFontCollection
                ' AddMemoryFont takes a pointer, so the resource bytes are first copied into
                ' unmanaged memory of the same length. That memory is not freed: GDI+ reads the
                ' font from it for as long as a font built from the collection is drawn.
                Dim FontPTR As IntPtr = Marshal.AllocCoTaskMem(My.Resources.Eurosti.Length)
                Marshal.Copy(My.Resources.Eurosti, 0, FontPTR, My.Resources.Eurosti.Length)
                PelronorFonts.AddMemoryFont(FontPTR, My.Resources.Eurosti.Length)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Each read rebuilds PelronorFonts through LoadFont, replacing the previous collection. Where
        ''' the private font can't be used (loading failed, or Mono's libgdiplus), the installed
        ''' family of the same font, Garuda, is taken.
        ''' </summary>
        Default Public ReadOnly Property ApplyFont(ByVal Size As Single, ByVal style As FontStyle) As Font
            Get
                Try
                    LoadFont()
                    ' An empty collection makes Families(0) throw, which the Catch turns into the
                    ' installed-family fallback; a font with zero height falls through to it too.
                    ApplyFont = New Font(PelronorFonts.Families(0), Size, style, GraphicsUnit.Point)
                    If ApplyFont.Height > 0 Then Return ApplyFont
                Catch ex As Exception
                End Try
                Return New Font("Garuda", Size, style, GraphicsUnit.Point)
            End Get
        End Property
#End Region

#Region "Font - For 1200 DPI Only"
        Public Sub LoadFont1200()
            Try
                Using FontSTRM As Stream = New MemoryStream(My.Resources.Eurosti)
                    PelronorFonts = New Drawing.Text.PrivateFontCollection
                    Dim fontMemoryPointer As IntPtr = Marshal.AllocCoTaskMem(CInt(FontSTRM.Length))
                    ' The bound is an upper index, so Length - 1 makes this array the same length
                    ' as the resource. The read and the copy use the stream length, and
                    ' AddFontMemResourceEx is given fontData.Length.
                    Dim fontData() As Byte = New Byte(My.Resources.Eurosti.Length - 1) {}
                    ' Copies the whole resource out of the stream into fontData before it goes to
                    ' unmanaged memory.
                    FontSTRM.Read(fontData, 0, CInt(FontSTRM.Length))
                    Marshal.Copy(fontData, 0, fontMemoryPointer, CInt(FontSTRM.Length))
                    Dim dv As UInt32 = CType(0, UInt32)
                    ' Registers the same bytes with GDI for this process; dv receives the number
                    ' of fonts added, and the return value is not checked.
                    AddFontMemResourceEx(fontMemoryPointer, CType(fontData.Length, UInt32), IntPtr.Zero, dv)
                    ' The memory stays allocated, as GDI+ reads the collection's font from it.
                    PelronorFonts.AddMemoryFont(fontMemoryPointer, CInt(FontSTRM.Length))
                    FontSTRM.Close()
                End Using
            Catch ex As Exception
                ' Unlike LoadFont, errors here are written to the console.
                Console.WriteLine(ex.ToString)
            End Try
        End Sub
        ''' <summary>
        ''' Where the private font can't be loaded (gdi32 isn't there under Mono), ApplyFont's font is
        ''' taken.
        ''' </summary>
        Public ReadOnly Property ApplyFont1200(ByVal Size As Single, ByVal Style As FontStyle) As Font
            Get
                Try
                    ' LoadFont1200 swallows its own errors, so the fallback below is reached only
                    ' when Families(0) throws on an empty collection or the Font constructor
                    ' fails.
                    LoadFont1200()
                    Return New Font(PelronorFonts.Families(0), Size, Style, GraphicsUnit.Point)
                Catch ex As Exception
                    Return ApplyFont(Size, Style)
                End Try
            End Get
        End Property
        Public Function MS_Sans_Serif(ByVal Size As Single, ByVal Style As FontStyle) As Font
            ' Uses the installed family by name at the given point size, with no private
            ' collection involved.
            Return New Font("Microsoft Sans Serif", Size, Style, GraphicsUnit.Point)
        End Function
#End Region

#Region "Hide_Caret"
        Protected Friend Sub Hide_Caret(ByVal sender As Object, ByVal e As EventArgs)
            On Error Resume Next
            ' Its event-handler shape lets it be attached to control events; with a null window
            ' handle HideCaret looks for the caret's owner in the current task, and On Error
            ' Resume Next drops any failure.
            HideCaret(IntPtr.Zero)
        End Sub
#End Region

#Region "Get_WebLNK"

        Protected Friend Sub GetWebLNK()
            Try
                ' Loads the assembly from the core folder on every call and reads four static
                ' fields by name; for a static field GetField ignores the "" target.
                Dim cypherasm = System.Reflection.Assembly.LoadFrom(CoreSTR & "\Cypher.dll")
                Dim cypher As Type = cypherasm.GetType("Cypher.Cypher")
                ' A failure at any step stops the rest, so slots already filled keep their new
                ' values and later ones keep their old ones.
                WebLNK(0) = CStr(cypher.InvokeMember("PelronorBTN_OffLNK", System.Reflection.BindingFlags.GetField, System.Type.DefaultBinder, "", New Object() {}))
                WebLNK(1) = CStr(cypher.InvokeMember("PelronorBTN_FacLNK", System.Reflection.BindingFlags.GetField, System.Type.DefaultBinder, "", New Object() {}))
                WebLNK(2) = CStr(cypher.InvokeMember("PelronorBTN_TwiLNK", System.Reflection.BindingFlags.GetField, System.Type.DefaultBinder, "", New Object() {}))
                WebLNK(3) = CStr(cypher.InvokeMember("PelronorBTN_OffLNK_LA", System.Reflection.BindingFlags.GetField, System.Type.DefaultBinder, "", New Object() {}))
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region "EFH_Download"
        ''' <summary>
        ''' Shared, so it reaches the form through the default instance My.Forms.main; nothing
        ''' happens when EFH.exe is missing.
        ''' </summary>
        Public Shared Sub EFH_Download(ByVal args As String)
            Try
                If System.IO.File.Exists(My.Forms.main.CoreSTR & "\EFH.exe") Then
                    If Not My.Forms.main.ProcessesRunning("EFH") Then
                        Dim ProcessInfo As New System.Diagnostics.ProcessStartInfo
                        With ProcessInfo
                            .Arguments = args
                            .UseShellExecute = True
                            .WorkingDirectory = My.Forms.main.CoreSTR
                            .FileName = My.Forms.main.CoreSTR & "\EFH.exe"
                            ' With UseShellExecute, "runas" asks Windows to start the program
                            ' elevated; declining the prompt throws, and the empty Catch swallows
                            ' it.
                            .Verb = "runas"
                        End With
                        System.Diagnostics.Process.Start(ProcessInfo)
                    Else
                        My.Forms.main.PresetMode_Text("EFH is Already Running.", 0, Nothing)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region "WM_COPYDATA"
        Private Const WM_COPYDATA As Integer = &H4A
        ''' <summary>
        ''' Sequential layout matching COPYDATASTRUCT: pointer-sized dwData, a 32-bit byte count and
        ''' a pointer to the data.
        ''' </summary>
        <StructLayoutAttribute(LayoutKind.Sequential)> Private Structure CopyData
            Public dwData As IntPtr
            Public cbData As Integer
            Public lpData As IntPtr
        End Structure

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            If (m.Msg = WM_COPYDATA) Then
                Dim _cpydata As CopyData = CType(m.GetLParam(GetType(CopyData)), CopyData)
                ' An upper bound of cbData - 1 gives exactly cbData bytes; a count of 0 gives an
                ' empty array and an empty string.
                Dim buffer(_cpydata.cbData - 1) As Byte
                Marshal.Copy(_cpydata.lpData, buffer, 0, _cpydata.cbData)
                ' The bytes are read as UTF-16 little-endian text.
                Dim _str As String = System.Text.Encoding.Unicode.GetString(buffer)
                If _str = "0x80" Then
                    MsgBox("Work'd")
                End If
                ' Returning 1 tells the sender the data was handled; all other messages go to the
                ' base form.
                m.Result = New IntPtr(1) 'true
            Else
                MyBase.WndProc(m)
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Matches any Sub with no parameters and no return value.
        ''' </summary>
        Public Delegate Sub Delegate_Visit()

    End Class
End Namespace
