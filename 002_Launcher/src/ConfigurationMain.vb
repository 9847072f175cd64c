' Designer half of the fixed-dialog configuration window. It declares the window's ten controls
' and many description-text, menu and flag fields, and InitializeComponent builds the 469x174
' layout. Every control starts hidden (Visible = False), so something else must show the ones a
' page needs. Dispose also disposes PackageThemeForm alongside this window.
Namespace Launcher
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ConfigurationMain
    Inherits System.Windows.Forms.Form

#Region "Form Controls"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' CheckBox1-3 sit in a column at x=350 and CheckBox4-6 in a column at x=259. Both columns use
    ''' rows at y=19, 51 and 83, which are 32 pixels apart.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' It is filled with fifteen entries, "Slot : 01" to "Slot : 15", and CheckOnClick makes one
    ''' click toggle a tick. Its 168x64 box shows only a few rows, so the rest scroll.
    ''' </summary>
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    ''' <summary>
    ''' The three buttons are stacked at x=8 (y=19, 41, 67) in 6.75pt Arial. Button1 reads "Select
    ''' All", and Button2 and Button3 both read "Clear".
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
#End Region

#Region "Form Variables"
    Public Program_Path As String ' Root\launcher[2xx]\program\version

    ''' <summary>
    ''' Concatenated after a name, the leading space and dash give "Name - Configuration Utility".
    ''' </summary>
    Friend Const ConfigGenericTitle As String = " - Configuration Utility"
#End Region

#Region "Form Startup"

    'descriptions and stuffs!
    Private InvertCycleCB_Des, DemandCB_Des, CustOptionsCmB_Des,
    PackageBTN_Des, LocateBTN_Des, GroupCB_Des, SelectIcoPIC_Des As Object

    'MANAGE ARCHIVES descriptions and stuffies!
    Private MA_DoubleClickCB_Des As String, MA_SuspendCB_Des As String, MA_NotifyCB_Des As String, MA_DefaultsBTN_Des As String, MA_SArchiveBTN_Des As String,
        MA_DefaultsCOM_Des As String, MA_DefaultsDUD_Des As String,
        MA_SA_SelectAllBTN_Des As String, MA_SA_ClearBTN_Des As String, MA_SA_ShutdownCB_Des As String, MA_SA_ListCB_Des As String

    'Sizing 1 / CONFIG_ CA174 - Descriptions!
    Private S_ExtensionLB_Des, S_ThousandSepCB_Des, S_CrawledSortCB_Des, S_DecimalBTN_Des, S_CapacityBTN_Des As Object

    'UNIT CONVERSION 20 Sizing / CONFIG_ C020
    Private UC20_IncrementBTN_Des, UC20_DecimalBTN_Des, UC20_DefaultBTN_Des, UC20_DefaultNUD_Des, UC20_ThousandSepCB_Des,
        UC20_DefaultDUD_Des As Object
    'UNIT CONVERSION 25 Sizing / CONFIG_ C025
    Private UC25_ImportBTN_Des, UC25_ExportBTN_Des, UC25_ExSelectBTN_Des, UC25_ExClearBTN_Des, UC25_ExExportBTN_Des, UC25_Option_ListCB_Des As Object

    'File Association 20 Variables / CONFIG_ C021
    Private vFC20_Def_ShufCB_Des, vFC20_Pro_ClosCB_Des, vFC20_AutosaveCB_Des, vFC20_FullStatReportCB_Des As Object
    ''' <summary>
    ''' These two are typed String, unlike the Object-typed description fields around them.
    ''' </summary>
    Private vFC20_HighlightFollowsCB_Des As String, vFC20_OpenInFullScreenCB_Des As String
    'End of File-Association 20 Variables

    'WEBSEARCH config
    Private WS_PreviewCB_Des, WS_FavSwitchCB_Des, WS_RetroCB_Des, WS_NotifyCB_Des, DurationBTN_Des As Object
    Private Config_DurationBTN_Des, WS_Duration_ModeLB_Des, WS_DurationNUD_Des As Object

    'WEbsearch 12 variables
    Friend WS1300ExpandFavoritesCheckBoxDes, WS1300ShowOnClickCheckBoxDes, WS1300PromptsCheckBoxDes,
    WS1300ClassicButtonDes, WS1300PreviewButtonDes As String
    ''' <summary>
    ''' These are declared without WithEvents, so they cannot be bound with Handles clauses, and any
    ''' click handling needs AddHandler.
    ''' </summary>
    Protected Friend WS1300PreviewMenu, WS1300ClassicMenu As ContextMenu
    Protected Friend WS1300PreviewFavMI, WS1300PreviewStyleMI, WS1300PreviewSolidMI, WS1300PreviewStartupMI,
    WS1300ClassicRetroMI, WS1300ClassicTrayNotificationMI, WS1300ClassicLinkMI, WS1300ClassicSwitchMI As MenuItem
    ''' <summary>
    ''' These flags start as False until code elsewhere sets them.
    ''' </summary>
    Private WS1300ValueExpandFavorites, WS1300ValuePreviewFav, WS1300ValuePreviewStyle, WS1300ValuePreviewSolid,
    WS1300ValuePreviewStartupSwitch, WS1300ValueClassicRetro, WS1300ValueClassicTrayNotification, WS1300ValueClassicLink As Boolean

    'WEbsearch 14 variables
    Protected Friend WS1400PreviewOnSelectMi As MenuItem

    ''' <summary>
    ''' These strings are Nothing, not empty, until assigned.
    ''' </summary>
    Protected Friend Package_Author, Package_Theme, Package_Comment As String
#End Region

#Region "Form Menu"

    'websearch config form variables


    'UC20 VARIABLES
    'Conversion MENU
    Protected Friend UC20_ConversionGroupSTR As String
    'UC 25 variables

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' InitializeComponent never assigns components, so it stays Nothing. The package window
        ' is no control of this one, so it is disposed here, with this window. The Finally block
        ' makes sure the base Dispose runs even if components.Dispose throws.
        Try
            ' disposing is True only on an explicit Dispose call, not from the finalizer, so
            ' managed objects are touched only then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The same guard keeps the finalizer path from reaching into another managed form.
            If disposing Then PackageThemeForm.Dispose()
        Finally
            ' The base Form.Dispose releases the window handle and the controls added through
            ' Controls.Add.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigurationMain))
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(350, 19)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(85, 18)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Start in Tray"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(350, 51)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Run on Startup"
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(350, 83)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(105, 18)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Display Shortcut"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(259, 51)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(69, 18)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "Suspend"
        Me.CheckBox4.UseVisualStyleBackColor = True
        Me.CheckBox4.Visible = False
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(259, 83)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(81, 18)
        Me.CheckBox5.TabIndex = 4
        Me.CheckBox5.Text = "Tray Tooltip"
        Me.CheckBox5.UseVisualStyleBackColor = True
        Me.CheckBox5.Visible = False
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(259, 19)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(85, 18)
        Me.CheckBox6.TabIndex = 5
        Me.CheckBox6.Text = "Double-Click"
        Me.CheckBox6.UseVisualStyleBackColor = True
        Me.CheckBox6.Visible = False
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"Slot : 01", "Slot : 02", "Slot : 03", "Slot : 04", "Slot : 05", "Slot : 06", "Slot : 07", "Slot : 08", "Slot : 09", "Slot : 10", "Slot : 11", "Slot : 12", "Slot : 13", "Slot : 14", "Slot : 15"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(69, 19)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(168, 64)
        Me.CheckedListBox1.TabIndex = 9
        Me.CheckedListBox1.UseTabStops = False
        Me.CheckedListBox1.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(8, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(55, 16)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Select All"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(8, 41)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(55, 16)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Clear"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(8, 67)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(55, 16)
        Me.Button3.TabIndex = 13
        Me.Button3.Text = "Clear"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'ConfigurationMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.BackgroundImage = My.Resources.Config_Back_Transparent_1
        Me.ClientSize = New System.Drawing.Size(469, 174)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "config"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
