Namespace Launcher
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class helpcentre
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(helpcentre))
        Me.HC_Scroll_Panel = New System.Windows.Forms.Panel
        Me.Down_Right_BTN = New Launcher_Module.Web_PictureBox
        Me.Up_Left_BTN = New Launcher_Module.Web_PictureBox
        Me.Left_Navigation = New System.Windows.Forms.Control
        Me.Right_Navigation = New System.Windows.Forms.Control
        Me.HC_Navigation_Panel = New System.Windows.Forms.Panel
        Me.AcknowledgmentsLB = New Launcher_Module.Web_Label
        Me.VersionLogLB = New Launcher_Module.Web_Label
        Me.TutorialLB = New Launcher_Module.Web_Label
        Me.TroubleshootingLB = New Launcher_Module.Web_Label
        Me.AboutLB = New Launcher_Module.Web_Label
        Me.HC_Scroll_Panel.SuspendLayout()
        CType(Me.Down_Right_BTN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Up_Left_BTN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HC_Navigation_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'HC_Scroll_Panel
        '
        Me.HC_Scroll_Panel.BackColor = System.Drawing.Color.Transparent
        Me.HC_Scroll_Panel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.HC_Scroll_Panel.Controls.Add(Me.Down_Right_BTN)
        Me.HC_Scroll_Panel.Controls.Add(Me.Up_Left_BTN)
        Me.HC_Scroll_Panel.Location = New System.Drawing.Point(210, 340)
        Me.HC_Scroll_Panel.Name = "HC_Scroll_Panel"
        Me.HC_Scroll_Panel.Size = New System.Drawing.Size(89, 42)
        Me.HC_Scroll_Panel.TabIndex = 11
        '
        'Down_Right_BTN
        '
        Me.Down_Right_BTN.BackColor = System.Drawing.Color.Transparent
        Me.Down_Right_BTN.Location = New System.Drawing.Point(45, 0)
        Me.Down_Right_BTN.Name = "Down_Right_BTN"
        Me.Down_Right_BTN.Size = New System.Drawing.Size(44, 42)
        Me.Down_Right_BTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Down_Right_BTN.TabIndex = 13
        Me.Down_Right_BTN.TabStop = False
        '
        'Up_Left_BTN
        '
        Me.Up_Left_BTN.BackColor = System.Drawing.Color.Transparent
        Me.Up_Left_BTN.Location = New System.Drawing.Point(0, 0)
        Me.Up_Left_BTN.Name = "Up_Left_BTN"
        Me.Up_Left_BTN.Size = New System.Drawing.Size(45, 42)
        Me.Up_Left_BTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Up_Left_BTN.TabIndex = 12
        Me.Up_Left_BTN.TabStop = False
        '
        'Left_Navigation
        '
        Me.Left_Navigation.BackColor = System.Drawing.Color.Gray
        Me.Left_Navigation.BackgroundImage = My.Resources.Resources.Navigation_Left_Normal
        Me.Left_Navigation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Left_Navigation.Location = New System.Drawing.Point(0, 0)
        Me.Left_Navigation.Name = "Left_Navigation"
        Me.Left_Navigation.Size = New System.Drawing.Size(10, 32)
        Me.Left_Navigation.TabIndex = 9
        Me.Left_Navigation.Tag = "Navigation"
        Me.Left_Navigation.Text = "Control2"
        '
        'Right_Navigation
        '
        Me.Right_Navigation.BackColor = System.Drawing.Color.Gray
        Me.Right_Navigation.BackgroundImage = My.Resources.Resources.Navigation_Right_Normal
        Me.Right_Navigation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Right_Navigation.Location = New System.Drawing.Point(293, 0)
        Me.Right_Navigation.Name = "Right_Navigation"
        Me.Right_Navigation.Size = New System.Drawing.Size(10, 32)
        Me.Right_Navigation.TabIndex = 8
        Me.Right_Navigation.Tag = "Navigation"
        Me.Right_Navigation.Text = "Control1"
        '
        'HC_Navigation_Panel
        '
        Me.HC_Navigation_Panel.BackColor = System.Drawing.Color.Gray
        Me.HC_Navigation_Panel.BackgroundImage = My.Resources.Resources.Navigation_Back
        Me.HC_Navigation_Panel.Controls.Add(Me.AcknowledgmentsLB)
        Me.HC_Navigation_Panel.Controls.Add(Me.VersionLogLB)
        Me.HC_Navigation_Panel.Controls.Add(Me.TutorialLB)
        Me.HC_Navigation_Panel.Controls.Add(Me.TroubleshootingLB)
        Me.HC_Navigation_Panel.Controls.Add(Me.AboutLB)
        Me.HC_Navigation_Panel.Location = New System.Drawing.Point(10, 0)
        Me.HC_Navigation_Panel.Name = "HC_Navigation_Panel"
        Me.HC_Navigation_Panel.Size = New System.Drawing.Size(283, 26)
        Me.HC_Navigation_Panel.TabIndex = 7
        Me.HC_Navigation_Panel.Tag = "Navigation"
        '
        'AcknowledgmentsLB
        '
        Me.AcknowledgmentsLB.BackColor = System.Drawing.Color.Transparent
        Me.AcknowledgmentsLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AcknowledgmentsLB.ForeColor = System.Drawing.Color.Black
        Me.AcknowledgmentsLB.Location = New System.Drawing.Point(241, 4)
        Me.AcknowledgmentsLB.Name = "AcknowledgmentsLB"
        Me.AcknowledgmentsLB.Size = New System.Drawing.Size(97, 13)
        Me.AcknowledgmentsLB.TabIndex = 7
        Me.AcknowledgmentsLB.Text = "Acknowledgments"
        Me.AcknowledgmentsLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AcknowledgmentsLB.UseCompatibleTextRendering = True
        '
        'VersionLogLB
        '
        Me.VersionLogLB.BackColor = System.Drawing.Color.Transparent
        Me.VersionLogLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLogLB.ForeColor = System.Drawing.Color.Black
        Me.VersionLogLB.Location = New System.Drawing.Point(79, 4)
        Me.VersionLogLB.Name = "VersionLogLB"
        Me.VersionLogLB.Size = New System.Drawing.Size(63, 13)
        Me.VersionLogLB.TabIndex = 6
        Me.VersionLogLB.Text = "Version Log"
        Me.VersionLogLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VersionLogLB.UseCompatibleTextRendering = True
        '
        'TutorialLB
        '
        Me.TutorialLB.BackColor = System.Drawing.Color.Transparent
        Me.TutorialLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TutorialLB.ForeColor = System.Drawing.Color.Black
        Me.TutorialLB.Location = New System.Drawing.Point(29, 4)
        Me.TutorialLB.Name = "TutorialLB"
        Me.TutorialLB.Size = New System.Drawing.Size(42, 13)
        Me.TutorialLB.TabIndex = 5
        Me.TutorialLB.Text = "Tutorial"
        Me.TutorialLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TutorialLB.UseCompatibleTextRendering = True
        '
        'TroubleshootingLB
        '
        Me.TroubleshootingLB.BackColor = System.Drawing.Color.Transparent
        Me.TroubleshootingLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TroubleshootingLB.ForeColor = System.Drawing.Color.Black
        Me.TroubleshootingLB.Location = New System.Drawing.Point(150, 4)
        Me.TroubleshootingLB.Name = "TroubleshootingLB"
        Me.TroubleshootingLB.Size = New System.Drawing.Size(83, 13)
        Me.TroubleshootingLB.TabIndex = 4
        Me.TroubleshootingLB.Text = "Troubleshooting"
        Me.TroubleshootingLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TroubleshootingLB.UseCompatibleTextRendering = True
        '
        'AboutLB
        '
        Me.AboutLB.BackColor = System.Drawing.Color.Transparent
        Me.AboutLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AboutLB.ForeColor = System.Drawing.Color.Black
        Me.AboutLB.Location = New System.Drawing.Point(-14, 4)
        Me.AboutLB.Name = "AboutLB"
        Me.AboutLB.Size = New System.Drawing.Size(35, 13)
        Me.AboutLB.TabIndex = 3
        Me.AboutLB.Text = "About"
        Me.AboutLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AboutLB.UseCompatibleTextRendering = True
        '
        'helpcentre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(302, 389)
        Me.Controls.Add(Me.HC_Scroll_Panel)
        Me.Controls.Add(Me.Left_Navigation)
        Me.Controls.Add(Me.Right_Navigation)
        Me.Controls.Add(Me.HC_Navigation_Panel)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "helpcentre"
        Me.ShowInTaskbar = False
        Me.Text = "Help Centre"
        Me.HC_Scroll_Panel.ResumeLayout(False)
        Me.HC_Scroll_Panel.PerformLayout()
        CType(Me.Down_Right_BTN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Up_Left_BTN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HC_Navigation_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Left_Navigation As System.Windows.Forms.Control
    Friend WithEvents Right_Navigation As System.Windows.Forms.Control
    Friend WithEvents HC_Navigation_Panel As System.Windows.Forms.Panel
    Friend WithEvents AcknowledgmentsLB As Launcher_Module.Web_Label
    Friend WithEvents VersionLogLB As Launcher_Module.Web_Label
    Friend WithEvents TutorialLB As Launcher_Module.Web_Label
    Friend WithEvents TroubleshootingLB As Launcher_Module.Web_Label
    Friend WithEvents AboutLB As Launcher_Module.Web_Label
    Friend WithEvents HC_Scroll_Panel As System.Windows.Forms.Panel
    Friend WithEvents Down_Right_BTN As Launcher_Module.Web_PictureBox
    Friend WithEvents Up_Left_BTN As Launcher_Module.Web_PictureBox
End Class
End Namespace
