' Builds the launcher's main form: field initializers read install paths and per-user settings
' from the registry, the constructor records the running version and executable path, places two
' tab controls, shares context menus and opens the Information section, and two helper functions
' show dialogs through Cypher.dll, loaded by reflection. Field initializers run before the
' constructor body, so every registry-backed field is fixed before InitializeComponent. Each field
' is read once and does not follow later registry changes.
Imports System.IO, System.Xml, System.Environment, System.Xml.XPath
Imports System.Globalization, System.Net, System.ComponentModel
Imports System.Data.OleDb, System.Text, System.Reflection
Imports System.Windows.Forms.ToolTip
Imports System.Windows.Forms, System.Drawing
Imports Microsoft.Win32

Namespace Launcher
Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region "Global Constants and Values"
    Private FRunInt As Integer = 0
    Public Launcher_ToolTip As New ToolTip
    ''' <summary>
    ''' Declared with upper bound 3, so it holds four entries, indexes 0 to 3.
    ''' </summary>
    Public WebLNK(3) As String
    Dim VM As New wyDay.Controls.VistaMenu
    ''' <summary>
    ''' Registry.GetValue returns the given default only when the key exists but the value name is
    ''' missing; if the key itself is absent it returns Nothing.
    ''' </summary>
    Public InstallSTR As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", "C:\Program Files\Pelronor\"))
    Public CoreSTR As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\"))
    ''' <summary>
    ''' Built once from CoreSTR at initialization, so later assignments to CoreSTR leave this path
    ''' unchanged.
    ''' </summary>
    Public EHF_STR As String = CoreSTR + "\EHF\"
    Public RegSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\"
    ''' <summary>
    ''' If APPDATA is absent, the Nothing value concatenates as empty, giving "\Pelronor".
    ''' </summary>
    Public Pelronor_AppData As Object = Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing) & "\Pelronor"
    Public Cache1 As String = "ClockED"
    Public Cache2 As String = "Launcher"
    Public cache3 As String = "Milestone Archiver"
    Public Cache4 As String = "Sight"
    Public Cache5 As String = "Unit Converter"
    Public Cache6 As String = "vFlash Card"
    Public Cache7 As String = "Wallpaper Switcher"
    Public CycleType As Boolean = True
    ''' <summary>
    ''' CBool turns the stored number into a flag, so 0 or a missing value gives False and any
    ''' nonzero value gives True.
    ''' </summary>
    Public InvertCycle As Boolean = CBool(Registry.GetValue(RegSTR + "Launcher\Config", "InvertCycle", 0))
    Public DefClose As Boolean = False
    Public ShowUS As Boolean = CBool(Registry.GetValue(RegSTR + "Launcher", "Minimize", True))
    Public BypassClose As Boolean = False
    Public Network_Check As New Devices.Network
    Public GetDemand As Boolean = CBool(Registry.GetValue(RegSTR + "\Launcher\Config", "Demand", 1))
    Public Dynamic_Download As New WebClient
    Public DemandURL As String = "http://www.suitehub.example/launcher/demand.xml"
    Public Information_InfoTab As New Web_Control
    Public Demand_InfoTab As New Web_Control
    ''' <summary>
    ''' Declared WithEvents so Tick handlers can bind with Handles; each tick comes every 150 ms
    ''' once the timer is started.
    ''' </summary>
    Private WithEvents ScrollTimer As New Timer With {.Interval = 150}
    Private DownBTN As Integer = 0
#End Region

#Region "Cache"
#Region "Info - Cache (EMU Clicks)"

    ''' <summary>
    ''' Synthetic click arguments with zero coordinates and no wheel delta, for calling mouse
    ''' handlers directly as if the user had clicked.
    ''' </summary>
    Public EMU_MouseClick_LFT As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
    Public EMU_MouseClick_RGT As New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)

#End Region

#Region "Context-Menus"
#Region "ClockED Context-Menu"
    Protected Friend WithEvents ClockED_MI As New MenuItem
    Protected Friend WithEvents ClockED_GroupMI As New MenuItem
    Protected Friend WithEvents ClockED_ConfigMI As New MenuItem
    Protected Friend WithEvents ClockED_HelpCentreMI As New MenuItem
    Protected Friend WithEvents ClockED_ForceExitMI As New MenuItem
#End Region

#Region "WS Context-Menu"
    Protected Friend WithEvents WS_MI As New MenuItem
    Protected Friend WithEvents WS_SwitchMI As New MenuItem
    Protected Friend WithEvents WS_GroupMI As New MenuItem
    Protected Friend WithEvents WS_ConfigMI As New MenuItem
    Protected Friend WithEvents WS_HelpCentreMI As New MenuItem
    Protected Friend WithEvents WS_ForceExitMI As New MenuItem
#End Region
#End Region

#End Region

#Region "Live - Feed"
    Public RSSFeedSTR As New StringBuilder
    Public WithEvents Feed_BWorker As New BackgroundWorker
    Public WithEvents LiveContextMenu As New ContextMenu
    Public Download As New WebClient
    Public TestSTR As New StringBuilder
    Public ScrollSTR As New StringBuilder

#End Region
 
#Region "? DL_Source"

#End Region

#Region "Constructor"


    ''' <summary>Handles general Launcher Startup procedures and Sub-routines</summary>
    Public Sub New()
        InitializeComponent()
        ' The code places its controls in the designer's pixels (the tabs, the catalogue's buttons).
        ' Where the font measures otherwise than in the designer (6 x 14, under Mono 6 x 12), the
        ' form has scaled itself, and cut off the bottom of the info panel: it is scaled back.
        Scale(New SizeF(6 / CurrentAutoScaleDimensions.Width, 14 / CurrentAutoScaleDimensions.Height))
        'Registry Updates
        Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher\Current Versions", "Launcher", Me.ProductVersion)
        Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher", "Launcher", CoreSTR + "Launcher.exe")
        ' CreateSubKey opens the key if it exists and creates it otherwise; Close releases the
        ' handle at once, so the Config key is guaranteed present for later reads and writes.
        Registry.CurrentUser.CreateSubKey("Software\Pelronor\Launcher\Config").Close()
        'System-Tray Icon Assignment
        Me.Icon = Cypher_GetIcon(CStr(Registry.GetValue(RegSTR + MiddleLB.Text + "\Config", "!Icon", "Ico5")))
        LaunchPadIcon.Icon = Me.Icon
        ' The tray icon appears only when the running product is the launcher itself.
        If Application.ProductName = "Launcher" Then
            LaunchPadIcon.Visible = True
        End If
        ' Painting all in WM_PAINT with an off-screen buffer avoids flicker when the form redraws.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
           ControlStyles.OptimizedDoubleBuffer, True)
        'Initializers
        Online_Indicator.Visible = False
        With Information_InfoTab
            .BackColor = Color.DimGray
            .BackgroundImage = My.Resources.Information_24px
            ' The Information tab spans x 253 to 343 and the Demand tab starts at 343, so the two
            ' tabs sit edge to edge on the same row.
            .Location = New Point(253, 25)
            .Name = "Information_InfoTab"
            .Size = New Size(90, 24)
            .TabStop = False
            .Tag = "InfoPanel"
            AddHandler .MouseDown, AddressOf Web_Control_MouseDown
            AddHandler .MouseHover, AddressOf Web_Control_MouseHover
            AddHandler .MouseLeave, AddressOf Web_Control_MouseLeave
            ' Both tabs share the down, hover and leave handlers; only MouseUp differs, routing
            ' each tab to its own section.
            AddHandler .MouseUp, AddressOf Info_Section
            Me.Controls.Add(Information_InfoTab)
        End With
        With Demand_InfoTab
            .BackColor = Color.DimGray
            .BackgroundImage = My.Resources.Demand_24px
            .Location = New Point(343, 25)
            .Name = "Demand_InfoTab"
            .Size = New Size(140, 24)
            .TabStop = False
            .Tag = "InfoPanel"
            AddHandler .MouseDown, AddressOf Web_Control_MouseDown
            AddHandler .MouseHover, AddressOf Web_Control_MouseHover
            AddHandler .MouseLeave, AddressOf Web_Control_MouseLeave
            AddHandler .MouseUp, AddressOf Demand_Section
            Me.Controls.Add(Demand_InfoTab)
        End With
        ' Controls added later sit behind earlier ones, so InfoPanel is pushed to the very back to
        ' keep both new tabs drawn over it.
        InfoPanel.SendToBack()
        'ContextMenu Definition (ALL Panels)
        MiddleLB.ContextMenu = LiveContextMenu
        Me.ContextMenu = LiveContextMenu
        Up_PicBTN.ContextMenu = LiveContextMenu
        Down_PicBTN.ContextMenu = LiveContextMenu
        ' The tray icon takes AppContextMenu, while the form and its list and scroll buttons share
        ' the single LiveContextMenu.
        Me.LaunchPadIcon.ContextMenu = Me.AppContextMenu
        'Panel/Lists Preperation
        MiddleLB.Text = "Launcher"
        Select_Info()
        GroupState()
        ' Simulates a left click on the Information tab so the form opens on that section, after
        ' Select_Info and GroupState have run.
        Call Info_Section(Information_InfoTab, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        'Specials
        Feed_BWorker.WorkerSupportsCancellation = True
        'Launcher Connection 
        Check_Connection()
        ' Launcher_Visibility is called only when the launcher itself is the running product.
        If Application.ProductName = "Launcher" Then
            Launcher_Visibility(1)
        End If
    End Sub
#End Region

#Region "Preset_Visual"
    ''' <summary>
    ''' Any error from here on, such as a missing DLL, an absent type or a failing call, jumps to
    ''' EndSub and the function returns the default DialogResult, which is None.
    ''' </summary>
    Protected Friend Function PresetMode(ByVal Mode As Integer) As DialogResult
        'If "HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor" <Value: CoreSTR> is empty
        On Error GoTo EndSub
        Dim MainAssm As System.Reflection.Assembly = Nothing
        Dim Main_AssTrace As String = Nothing
        Dim target As System.Type = Nothing
        Dim [paramArray] As Object = Nothing
        ' An absent CoreSTR value or key yields Nothing, which selects the fixed default path;
        ' otherwise "\Cypher.dll" is appended to the stored CoreSTR.
        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) Is Nothing Then
            Main_AssTrace = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            Main_AssTrace = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\")) + "\Cypher.dll"
        End If
        MainAssm = System.Reflection.Assembly.LoadFrom(Main_AssTrace)
        target = MainAssm.GetType("Cypher.Cypher")
        ' Calls the method named PresetMode on the type Cypher.Cypher with Mode as its only
        ' argument, then converts the returned object to DialogResult.
        Return CType(target.InvokeMember("PresetMode", BindingFlags.InvokeMethod, Nothing, String.Empty, New Object() {Mode}), DialogResult)
EndSub:
    End Function

    ''' <summary>
    ''' Follows the same load-and-invoke path as PresetMode; when Text is omitted it is passed on as
    ''' Nothing.
    ''' </summary>
    Protected Friend Function PresetMode_Text(ByVal Code As String, ByVal Mode As Integer, Optional ByVal Text As String = Nothing) As DialogResult
        'If "HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor" <Value: CoreSTR> is empty
        On Error GoTo EndSub
        Dim MainAssm As System.Reflection.Assembly = Nothing
        Dim Main_AssTrace As String = Nothing
        Dim target As System.Type = Nothing
        Dim [paramArray] As Object = Nothing
        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) Is Nothing Then
            Main_AssTrace = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            Main_AssTrace = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\")) + "\Cypher.dll"
        End If
        MainAssm = System.Reflection.Assembly.LoadFrom(Main_AssTrace)
        target = MainAssm.GetType("Cypher.Cypher")
        ' Arguments go to PresetMode_Text in the order Code, Mode, Text, matching the parameter
        ' order of this wrapper.
        Return CType(target.InvokeMember("PresetMode_Text", BindingFlags.InvokeMethod, Nothing, String.Empty, New Object() {Code, Mode, Text}), DialogResult)
EndSub:
    End Function
#End Region
End Class




End Namespace
