Namespace Launcher
Partial Class main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.TopLB = New System.Windows.Forms.Label
        Me.BottomLB = New System.Windows.Forms.Label
        Me.DownloadLVLB = New System.Windows.Forms.Label
        Me.LaunchPadIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.DownloadTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FRun = New System.Windows.Forms.Timer(Me.components)
        Me.AppContextMenu = New System.Windows.Forms.ContextMenu
        Me.Hide_Show_MenuItem = New System.Windows.Forms.MenuItem
        Me.Program_Visibility_Sep = New System.Windows.Forms.MenuItem
        Me.Launcher_HelpCentre_MenuItem = New System.Windows.Forms.MenuItem
        Me.Launcher_Config_MenuItem = New System.Windows.Forms.MenuItem
        Me.Exit_Common_Sep = New System.Windows.Forms.MenuItem
        Me.Exit_MenuItem = New System.Windows.Forms.MenuItem
        Me.DownloadingPic = New System.Windows.Forms.PictureBox
        Me.Down_PicBTN = New System.Windows.Forms.PictureBox
        Me.Up_PicBTN = New System.Windows.Forms.PictureBox
        Me.LaunchPad = New System.Windows.Forms.ToolStrip
        Me.HelpBTN = New System.Windows.Forms.ToolStripSplitButton
        Me.Help_Centre_About = New System.Windows.Forms.ToolStripMenuItem
        Me.Help_Centre_Tutorial = New System.Windows.Forms.ToolStripMenuItem
        Me.Help_Centre_VersionLog = New System.Windows.Forms.ToolStripMenuItem
        Me.Help_Centre_Troubleshooting = New System.Windows.Forms.ToolStripMenuItem
        Me.Help_Centre_Acknowledgments = New System.Windows.Forms.ToolStripMenuItem
        Me.Update_Help_Sep = New System.Windows.Forms.ToolStripSeparator
        Me.UpdateBTN = New System.Windows.Forms.ToolStripButton
        Me.Pref_Update_Sep = New System.Windows.Forms.ToolStripSeparator
        Me.ConfigBTN = New System.Windows.Forms.ToolStripButton
        Me.DownloadIndicator = New System.Windows.Forms.ToolStripLabel
        Me.InfoPanel = New System.Windows.Forms.Panel
        Me.Sep = New System.Windows.Forms.Control
        Me.Installed = New System.Windows.Forms.Label
        Me.LatestVerNo = New System.Windows.Forms.Label
        Me.VerNo = New System.Windows.Forms.Label
        Me.Connection = New System.Windows.Forms.Timer(Me.components)
        Me.Online_Indicator = New Launcher_Module.Web_Control
        Me.MiddleLB = New Launcher_Module.Web_Label
        Me.VM = New wyDay.Controls.VistaMenu(Me.components)
        CType(Me.DownloadingPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Down_PicBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Up_PicBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LaunchPad.SuspendLayout()
        Me.InfoPanel.SuspendLayout()
        CType(Me.VM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TopLB
        '
        Me.TopLB.AutoSize = True
        Me.TopLB.BackColor = System.Drawing.Color.Transparent
        Me.TopLB.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TopLB.ForeColor = System.Drawing.Color.DarkGray
        Me.TopLB.Location = New System.Drawing.Point(12, 51)
        Me.TopLB.Name = "TopLB"
        Me.TopLB.Size = New System.Drawing.Size(55, 15)
        Me.TopLB.TabIndex = 6
        Me.TopLB.Text = "ClockED"
        Me.TopLB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BottomLB
        '
        Me.BottomLB.AutoSize = True
        Me.BottomLB.BackColor = System.Drawing.Color.Transparent
        Me.BottomLB.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BottomLB.ForeColor = System.Drawing.Color.DarkGray
        Me.BottomLB.Location = New System.Drawing.Point(12, 102)
        Me.BottomLB.Name = "BottomLB"
        Me.BottomLB.Size = New System.Drawing.Size(105, 15)
        Me.BottomLB.TabIndex = 8
        Me.BottomLB.Text = "Milestone Archiver"
        Me.BottomLB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DownloadLVLB
        '
        Me.DownloadLVLB.AutoSize = True
        Me.DownloadLVLB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownloadLVLB.ForeColor = System.Drawing.Color.ForestGreen
        Me.DownloadLVLB.Location = New System.Drawing.Point(101, 128)
        Me.DownloadLVLB.Name = "DownloadLVLB"
        Me.DownloadLVLB.Size = New System.Drawing.Size(162, 14)
        Me.DownloadLVLB.TabIndex = 11
        Me.DownloadLVLB.Text = "Downloading Latest Version"
        Me.DownloadLVLB.Visible = False
        '
        'LaunchPadIcon
        '
        Me.LaunchPadIcon.Icon = CType(resources.GetObject("LaunchPadIcon.Icon"), System.Drawing.Icon)
        Me.LaunchPadIcon.Text = "Launcher"
        '
        'DownloadTimer
        '
        Me.DownloadTimer.Interval = 1000
        '
        'FRun
        '
        Me.FRun.Enabled = True
        Me.FRun.Interval = 650
        '
        'AppContextMenu
        '
        Me.AppContextMenu.MenuItems.AddRange( _
        New System.Windows.Forms.MenuItem() {Me.Hide_Show_MenuItem, Me.Program_Visibility_Sep, Me.Launcher_HelpCentre_MenuItem, Me.Launcher_Config_MenuItem, Me.Exit_Common_Sep, Me.Exit_MenuItem})
        '
        'Hide_Show_MenuItem
        '
        Me.Hide_Show_MenuItem.Index = 0
        Me.Hide_Show_MenuItem.Text = "Hide"
        '
        'Program_Visibility_Sep
        '
        Me.Program_Visibility_Sep.Index = 1
        Me.Program_Visibility_Sep.Text = "-"
        '
        'Launcher_HelpCentre_MenuItem
        '
        Me.Launcher_HelpCentre_MenuItem.Index = 2
        Me.Launcher_HelpCentre_MenuItem.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.Launcher_HelpCentre_MenuItem.ShowShortcut = False
        Me.Launcher_HelpCentre_MenuItem.Text = "Help Centre"
        '
        'Launcher_Config_MenuItem
        '
        Me.Launcher_Config_MenuItem.Index = 3
        Me.Launcher_Config_MenuItem.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.Launcher_Config_MenuItem.ShowShortcut = False
        Me.Launcher_Config_MenuItem.Text = "Configuration"
        '
        'Exit_Common_Sep
        '
        Me.Exit_Common_Sep.Index = 4
        Me.Exit_Common_Sep.Text = "-"
        '
        'Exit_MenuItem
        '
        Me.Exit_MenuItem.Index = 5
        Me.Exit_MenuItem.Text = "Exit"
        '
        'DownloadingPic
        '
        Me.DownloadingPic.Image = My.Resources.Resources.Downloading
        Me.DownloadingPic.Location = New System.Drawing.Point(174, 145)
        Me.DownloadingPic.Name = "DownloadingPic"
        Me.DownloadingPic.Size = New System.Drawing.Size(16, 16)
        Me.DownloadingPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DownloadingPic.TabIndex = 12
        Me.DownloadingPic.TabStop = False
        Me.DownloadingPic.Visible = False
        '
        'Down_PicBTN
        '
        Me.Down_PicBTN.Image = My.Resources.Resources.Direction_Down_32px_Normal
        Me.Down_PicBTN.Location = New System.Drawing.Point(451, 136)
        Me.Down_PicBTN.Name = "Down_PicBTN"
        Me.Down_PicBTN.Size = New System.Drawing.Size(32, 32)
        Me.Down_PicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Down_PicBTN.TabIndex = 5
        Me.Down_PicBTN.TabStop = False
        '
        'Up_PicBTN
        '
        Me.Up_PicBTN.Image = My.Resources.Resources.Direction_Up_32px_Normal
        Me.Up_PicBTN.Location = New System.Drawing.Point(420, 136)
        Me.Up_PicBTN.Name = "Up_PicBTN"
        Me.Up_PicBTN.Size = New System.Drawing.Size(32, 32)
        Me.Up_PicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Up_PicBTN.TabIndex = 4
        Me.Up_PicBTN.TabStop = False
        '
        'LaunchPad
        '
        Me.LaunchPad.BackColor = System.Drawing.Color.White
        Me.LaunchPad.BackgroundImage = My.Resources.Resources.MenuBack
        Me.LaunchPad.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LaunchPad.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.LaunchPad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpBTN, Me.Update_Help_Sep, Me.UpdateBTN, Me.Pref_Update_Sep, Me.ConfigBTN, Me.DownloadIndicator})
        Me.LaunchPad.Location = New System.Drawing.Point(0, 0)
        Me.LaunchPad.Name = "LaunchPad"
        Me.LaunchPad.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.LaunchPad.Size = New System.Drawing.Size(494, 25)
        Me.LaunchPad.TabIndex = 1
        Me.LaunchPad.Text = "LaunchPad"
        '
        'HelpBTN
        '
        Me.HelpBTN.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.HelpBTN.AutoToolTip = False
        Me.HelpBTN.BackColor = System.Drawing.Color.Transparent
        Me.HelpBTN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HelpBTN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Help_Centre_About, Me.Help_Centre_Tutorial, Me.Help_Centre_VersionLog, Me.Help_Centre_Troubleshooting, Me.Help_Centre_Acknowledgments})
        Me.HelpBTN.ForeColor = System.Drawing.Color.Black
        Me.HelpBTN.Image = CType(resources.GetObject("HelpBTN.Image"), System.Drawing.Image)
        Me.HelpBTN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpBTN.Name = "HelpBTN"
        Me.HelpBTN.Size = New System.Drawing.Size(79, 22)
        Me.HelpBTN.Text = "Help Centre"
        '
        'Help_Centre_About
        '
        Me.Help_Centre_About.Name = "Help_Centre_About"
        Me.Help_Centre_About.Size = New System.Drawing.Size(164, 22)
        Me.Help_Centre_About.Text = "About"
        '
        'Help_Centre_Tutorial
        '
        Me.Help_Centre_Tutorial.Name = "Help_Centre_Tutorial"
        Me.Help_Centre_Tutorial.Size = New System.Drawing.Size(164, 22)
        Me.Help_Centre_Tutorial.Text = "Tutorial"
        '
        'Help_Centre_VersionLog
        '
        Me.Help_Centre_VersionLog.Name = "Help_Centre_VersionLog"
        Me.Help_Centre_VersionLog.Size = New System.Drawing.Size(164, 22)
        Me.Help_Centre_VersionLog.Text = "VersionLog"
        '
        'Help_Centre_Troubleshooting
        '
        Me.Help_Centre_Troubleshooting.Name = "Help_Centre_Troubleshooting"
        Me.Help_Centre_Troubleshooting.Size = New System.Drawing.Size(164, 22)
        Me.Help_Centre_Troubleshooting.Text = "Troubleshooting"
        '
        'Help_Centre_Acknowledgments
        '
        Me.Help_Centre_Acknowledgments.Name = "Help_Centre_Acknowledgments"
        Me.Help_Centre_Acknowledgments.Size = New System.Drawing.Size(164, 22)
        Me.Help_Centre_Acknowledgments.Text = "Acknowledgments"
        '
        'Update_Help_Sep
        '
        Me.Update_Help_Sep.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Update_Help_Sep.ForeColor = System.Drawing.Color.Black
        Me.Update_Help_Sep.Name = "Update_Help_Sep"
        Me.Update_Help_Sep.Size = New System.Drawing.Size(6, 25)
        Me.Update_Help_Sep.Visible = False
        '
        'UpdateBTN
        '
        Me.UpdateBTN.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.UpdateBTN.AutoToolTip = False
        Me.UpdateBTN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.UpdateBTN.Enabled = False
        Me.UpdateBTN.ForeColor = System.Drawing.Color.Black
        Me.UpdateBTN.Image = CType(resources.GetObject("UpdateBTN.Image"), System.Drawing.Image)
        Me.UpdateBTN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateBTN.Name = "UpdateBTN"
        Me.UpdateBTN.Size = New System.Drawing.Size(99, 22)
        Me.UpdateBTN.Text = "Pelronor on Demand"
        Me.UpdateBTN.Visible = False
        '
        'Pref_Update_Sep
        '
        Me.Pref_Update_Sep.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Pref_Update_Sep.ForeColor = System.Drawing.Color.Black
        Me.Pref_Update_Sep.Name = "Pref_Update_Sep"
        Me.Pref_Update_Sep.Size = New System.Drawing.Size(6, 25)
        '
        'ConfigBTN
        '
        Me.ConfigBTN.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ConfigBTN.AutoToolTip = False
        Me.ConfigBTN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ConfigBTN.ForeColor = System.Drawing.Color.Black
        Me.ConfigBTN.Image = CType(resources.GetObject("ConfigBTN.Image"), System.Drawing.Image)
        Me.ConfigBTN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ConfigBTN.Name = "ConfigBTN"
        Me.ConfigBTN.Size = New System.Drawing.Size(45, 22)
        Me.ConfigBTN.Text = "Config."
        '
        'DownloadIndicator
        '
        Me.DownloadIndicator.AutoSize = False
        Me.DownloadIndicator.BackColor = System.Drawing.Color.Transparent
        Me.DownloadIndicator.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownloadIndicator.Enabled = False
        Me.DownloadIndicator.Image = My.Resources.Resources.Downloading
        Me.DownloadIndicator.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DownloadIndicator.Name = "DownloadIndicator"
        Me.DownloadIndicator.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.DownloadIndicator.Size = New System.Drawing.Size(16, 22)
        Me.DownloadIndicator.ToolTipText = "Updating Pelronor on Demand"
        Me.DownloadIndicator.Visible = False
        '
        'InfoPanel
        '
        Me.InfoPanel.BackColor = System.Drawing.Color.DimGray
        Me.InfoPanel.BackgroundImage = My.Resources.Resources.PanelLarge
        Me.InfoPanel.Controls.Add(Me.Sep)
        Me.InfoPanel.Controls.Add(Me.Installed)
        Me.InfoPanel.Controls.Add(Me.LatestVerNo)
        Me.InfoPanel.Controls.Add(Me.VerNo)
        Me.InfoPanel.Location = New System.Drawing.Point(253, 28)
        Me.InfoPanel.Name = "InfoPanel"
        Me.InfoPanel.Size = New System.Drawing.Size(230, 139)
        Me.InfoPanel.TabIndex = 13
        '
        'Sep
        '
        Me.Sep.BackColor = System.Drawing.Color.DimGray
        Me.Sep.BackgroundImage = My.Resources.Resources.Background_24px
        Me.Sep.Location = New System.Drawing.Point(99, 116)
        Me.Sep.Name = "Sep"
        Me.Sep.Size = New System.Drawing.Size(68, 23)
        Me.Sep.TabIndex = 10
        Me.Sep.Tag = "Net"
        '
        'Installed
        '
        Me.Installed.AutoSize = True
        Me.Installed.BackColor = System.Drawing.Color.Transparent
        Me.Installed.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Installed.ForeColor = System.Drawing.Color.Maroon
        Me.Installed.Location = New System.Drawing.Point(51, 29)
        Me.Installed.Name = "Installed"
        Me.Installed.Size = New System.Drawing.Size(21, 14)
        Me.Installed.TabIndex = 8
        Me.Installed.Tag = "Info"
        Me.Installed.Text = "No"
        '
        'LatestVerNo
        '
        Me.LatestVerNo.AutoSize = True
        Me.LatestVerNo.BackColor = System.Drawing.Color.Transparent
        Me.LatestVerNo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LatestVerNo.ForeColor = System.Drawing.Color.Black
        Me.LatestVerNo.Location = New System.Drawing.Point(51, 57)
        Me.LatestVerNo.Name = "LatestVerNo"
        Me.LatestVerNo.Size = New System.Drawing.Size(40, 14)
        Me.LatestVerNo.TabIndex = 3
        Me.LatestVerNo.Tag = "Info"
        Me.LatestVerNo.Text = "0.0.0.0"
        '
        'VerNo
        '
        Me.VerNo.AutoSize = True
        Me.VerNo.BackColor = System.Drawing.Color.Transparent
        Me.VerNo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VerNo.Location = New System.Drawing.Point(51, 43)
        Me.VerNo.Name = "VerNo"
        Me.VerNo.Size = New System.Drawing.Size(40, 14)
        Me.VerNo.TabIndex = 1
        Me.VerNo.Tag = "Info"
        Me.VerNo.Text = "0.0.0.0"
        '
        'Connection
        '
        Me.Connection.Enabled = True
        Me.Connection.Interval = 15000
        '
        'Online_Indicator
        '
        Me.Online_Indicator.BackColor = System.Drawing.Color.DimGray
        Me.Online_Indicator.BackgroundImage = My.Resources.Resources.Feed_Logo
        Me.Online_Indicator.Location = New System.Drawing.Point(0, 151)
        Me.Online_Indicator.Name = "Online_Indicator"
        Me.Online_Indicator.Size = New System.Drawing.Size(48, 16)
        Me.Online_Indicator.TabIndex = 14
        Me.Online_Indicator.TabStop = False
        Me.Online_Indicator.Text = "Control1"
        Me.Online_Indicator.Visible = False
        '
        'MiddleLB
        '
        Me.MiddleLB.AutoSize = True
        Me.MiddleLB.BackColor = System.Drawing.Color.Transparent
        Me.MiddleLB.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MiddleLB.ForeColor = System.Drawing.Color.DimGray
        Me.MiddleLB.Location = New System.Drawing.Point(12, 74)
        Me.MiddleLB.Name = "MiddleLB"
        Me.MiddleLB.ShowLNK = True
        Me.MiddleLB.Size = New System.Drawing.Size(75, 23)
        Me.MiddleLB.TabIndex = 7
        Me.MiddleLB.Text = "Launcher"
        Me.MiddleLB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MiddleLB.UseCompatibleTextRendering = True
        '
        'VM
        '
        Me.VM.ContainerControl = Me
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(494, 167)
        Me.Controls.Add(Me.Online_Indicator)
        Me.Controls.Add(Me.DownloadingPic)
        Me.Controls.Add(Me.DownloadLVLB)
        Me.Controls.Add(Me.Down_PicBTN)
        Me.Controls.Add(Me.Up_PicBTN)
        Me.Controls.Add(Me.BottomLB)
        Me.Controls.Add(Me.MiddleLB)
        Me.Controls.Add(Me.TopLB)
        Me.Controls.Add(Me.InfoPanel)
        Me.Controls.Add(Me.LaunchPad)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "main"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Launcher"
        CType(Me.DownloadingPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Down_PicBTN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Up_PicBTN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LaunchPad.ResumeLayout(False)
        Me.LaunchPad.PerformLayout()
        Me.InfoPanel.ResumeLayout(False)
        Me.InfoPanel.PerformLayout()
        CType(Me.VM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LaunchPad As System.Windows.Forms.ToolStrip
    Friend WithEvents Update_Help_Sep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdateBTN As System.Windows.Forms.ToolStripButton
    Friend WithEvents Pref_Update_Sep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigBTN As System.Windows.Forms.ToolStripButton
    Friend WithEvents Up_PicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents Down_PicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents TopLB As System.Windows.Forms.Label
    Friend WithEvents MiddleLB As Launcher_Module.Web_Label
    Friend WithEvents BottomLB As System.Windows.Forms.Label
    Friend WithEvents LatestVerNo As System.Windows.Forms.Label
End Class
End Namespace
