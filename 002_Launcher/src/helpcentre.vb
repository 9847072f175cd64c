' Shows a help centre for an application, built from a help file. Load_EHF gets the file's path
' from an external assembly, decrypts the file, parses its XML and fills Documentation with text
' sections and tutorial pages keyed "name_version_section". A strip of five tab labels selects a
' section. The selected label is painted WhiteSmoke, and every other handler reads that colour to
' learn which tab is active and whether the tutorial layout is on. Engage_Obligatory runs before
' each Engage_* method: it resets the tutorial and restores the small layout, then the Engage_*
' method fills HC_Text or builds the tutorial view. Load_Argument is the entry point that loads
' the file, opens a tab and shows the window.
Imports Microsoft.Win32

Namespace Launcher
''' <summary>
''' Every tab's state lives in its label's ForeColor, so code that recolours the tab labels changes
''' how the buttons, timer and layout behave.
''' </summary>
Public Class helpcentre

  '-----------------------------------------------Decryption Privilege---------------------------------------------------------------------
    Private Const EHF_EncryptPASS_1000 As String = "<ENCRYPTION_PASSWORD>"
    Private Const EHF_EncryptSALT_1000 As String = "<ENCRYPTION_SALT>"
    '#Encryption keys

    Private ReadOnly HC_Text_Size As New Size(282, 296)
    ''' <summary>
    ''' Taken after the constructor's rescale, so it matches the form's real opening size.
    ''' </summary>
    Private HC_ClientSize As Size
    ''' <summary>
    ''' Repeats the scroll while a button is held: each 150 ms tick moves HC_Text 10 px, about 66 px
    ''' a second.
    ''' </summary>
    Private WithEvents HC_ScrollTimer As New System.Windows.Forms.Timer With {.Interval = 150}
    ''' <summary>
    ''' 0 when no button is held, 1 while Up_Left_BTN is held and 2 while Down_Right_BTN is held;
    ''' the MouseDown handlers set it and the MouseUp handlers clear it.
    ''' </summary>
    Private HC_ScrollType As Byte
    ''' <summary>
    ''' The text sections' page, between the tab strip and the scroll buttons. HC_Text wraps at its
    ''' width and grows downward, and the scroll buttons move it inside the page.
    ''' </summary>
    Private HC_Panel As New Panel With {.BackColor = Color.Transparent, .Location = New Point(10, 40), .Size = HC_Text_Size, .Visible = False}
    ''' <summary>
    ''' A MaximumSize height of 0 leaves the height unlimited, so the auto-sized label wraps at 282
    ''' px and grows as tall as its text.
    ''' </summary>
    Private HC_Text As New Label With {.AutoSize = True, .BackColor = Color.Transparent, .MaximumSize = New Size(HC_Text_Size.Width, 0)}
    ''' <summary>
    ''' Values are Strings, except the "_Tutorial_Fig" entries, which are Bitmaps. Add raises on a
    ''' duplicate key; FormClosed clears the dictionary so a new load can add the same keys.
    ''' </summary>
    Protected Friend Documentation As New Generic.SortedDictionary(Of String, Object)
    Protected Friend Application_Name As String
    Protected Friend Application_Version As String
    ''' <summary>
    ''' Zero-based index of the tutorial page shown; Engage_Obligatory resets it to 0 on every tab
    ''' change.
    ''' </summary>
    Protected Friend Tutorial_Step As Integer
    ''' <summary>
    ''' Text still to be shown in the "HelpCentre_Text" label; Scroll_Up and Scroll_Down move
    ''' 250-character blocks between this builder and ScrollSTR.
    ''' </summary>
    Private TestSTR As New System.Text.StringBuilder
    ''' <summary>
    ''' Text already scrolled past, kept so Scroll_Up can bring it back in blocks of 250 characters.
    ''' </summary>
    Private ScrollSTR As New System.Text.StringBuilder

    ''' <summary>
    ''' Worked case for the rescale: if the font measures 8 × 16, the form is scaled by 0.75
    ''' horizontally and 0.875 vertically, undoing the growth it applied to itself.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The code lays the window out in the designer's pixels (the tutorial's 647 x 441, the scroll
        ' buttons' places). Where the font measures otherwise than in the designer (6 x 14, under
        ' Mono 6 x 12), the form has scaled itself, and its tab labels became too low for their
        ' text: it is scaled back.
        Scale(New SizeF(6 / CurrentAutoScaleDimensions.Width, 14 / CurrentAutoScaleDimensions.Height))
        ' Revoke_Tutorial shrinks the window back to the size it opens with.
        HC_ClientSize = ClientSize
        ' HC_Text sits inside HC_Panel, so the panel clips it and changing HC_Text's Y scrolls it
        ' within the page.
        HC_Panel.Controls.Add(HC_Text)
        Controls.Add(HC_Panel)
    End Sub

    ''' <summary>
    ''' Main window's Critical_ComponentSearch runs first. Name and version are taken from the main
    ''' window only when nothing has set them yet, as Load_Argument or ParseAppName may already have
    ''' done.
    ''' </summary>
    Private Sub helpcentre_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        main.Critical_ComponentSearch()

        Try
            ' In VB a string equals Nothing when it is empty as well, so an empty name also counts
            ' as unset.
            If Not (Application_Name = Nothing) Then Exit Sub

            Application_Name = main.MiddleLB.Text
            Application_Version = main.VerNo.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets all loaded state, disposes the form, then may bring the Launcher's main window back.
    ''' Load_Argument also calls this by hand, with Nothing arguments, for a form that was disposed
    ''' without being shown.
    ''' </summary>
    Private Sub helpcentre_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Application_Name = Nothing
            Application_Version = Nothing
            Tutorial_Step = Nothing
            Documentation.Clear()
            ' Everything after Dispose touches only Application, the registry and the main window,
            ' not this form's controls.
            Dispose()
            ' Nothing is brought back once the Launcher has closed (for the help file's download).
            If Application.OpenForms.Count = 0 Then Exit Sub

            ' Continues only when the "Minimize" value under main.RegSTR\Launcher reads 0 or 2; a
            ' missing value counts as 0.
            If Not ((Registry.GetValue((main.RegSTR + "\Launcher"), "Minimize", 0) = 0) Or (Registry.GetValue((main.RegSTR + "\Launcher"), "Minimize", 0) = 2)) Then Exit Sub
            If Not (Application.ProductName = "Launcher") Then Exit Sub
            ' Restores the main window only when the running program is the Launcher and its tray
            ' item reads "Show".
            If Not (main.Hide_Show_MenuItem.Text = "Show") Then Exit Sub
            main.Launcher_Visibility(2)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Right_Navigation_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Right_Navigation.MouseDown
        Try
            Right_Navigation.BackgroundImage = My.Resources.Navigation_Right_Press
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Right_Navigation_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Right_Navigation.MouseHover
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Right_Navigation_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Right_Navigation.MouseLeave
        Try
            Right_Navigation.BackgroundImage = My.Resources.Navigation_Right_Normal
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Navigates only on a left click, and only outside the tutorial, whose 637 px strip holds all
    ''' five tabs at once.
    ''' </summary>
    Private Sub Right_Navigation_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Right_Navigation.MouseUp
        On Error GoTo L0

        Right_Navigation.BackgroundImage = My.Resources.Navigation_Right_Normal

        If (e.Button = MouseButtons.Left) AndAlso (Me.TutorialLB.ForeColor <> Color.WhiteSmoke) Then
            Navigate_Right()
        End If

L0:
    End Sub

    ''' <summary>
    ''' Shifts every label in the strip 35 px left, in seven steps of 5 px. It is skipped when
    ''' AboutLB is already at or left of -57. From the narrow layout, AboutLB goes -14 → -49; a
    ''' second call runs because -49 &gt; -57 and gives -84; a third call does nothing.
    ''' </summary>
    Protected Friend Sub Navigate_Right_ThreadSub()
        Try
            ' This is a process-wide switch, turned off because Navigate_Right runs this method on
            ' a worker thread that moves the UI labels.
            Control.CheckForIllegalCrossThreadCalls = False
            If AboutLB.Location.X <= -57 Then Exit Sub

            Dim CounterLNG As Integer = 0
            Do Until CounterLNG = 7
                For Each sender As Object In HC_Navigation_Panel.Controls
                    If TypeOf sender Is Label Then
                        DirectCast(sender, Label).Location = New Point(DirectCast(sender, Label).Location.X - 5, DirectCast(sender, Label).Location.Y)
                    End If
                Next

                CounterLNG += 1
            Loop
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each click starts its own thread; nothing waits for an earlier one to finish.
    ''' </summary>
    Protected Friend Sub Navigate_Right()
        Try
            Dim Thread_Func As New Threading.Thread(AddressOf Navigate_Right_ThreadSub)
            Thread_Func.Name = "Navigate_Right_Thread"
            Thread_Func.Priority = Threading.ThreadPriority.Highest
            Thread_Func.Start()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Left_Navigation_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Left_Navigation.MouseDown
        Try
            Left_Navigation.BackgroundImage = My.Resources.Navigation_Left_Press
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Left_Navigation_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Left_Navigation.MouseHover
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Left_Navigation_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Left_Navigation.MouseLeave
        Try
            Left_Navigation.BackgroundImage = My.Resources.Navigation_Left_Normal
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Left_Navigation_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Left_Navigation.MouseUp
        On Error GoTo L0

        Left_Navigation.BackgroundImage = My.Resources.Navigation_Left_Normal

        If (e.Button = MouseButtons.Left) AndAlso (Me.TutorialLB.ForeColor <> Color.WhiteSmoke) Then
            Navigate_Left()
        End If

L0:
    End Sub

    ''' <summary>
    ''' Mirror of Navigate_Right_ThreadSub: shifts every label 35 px right and is skipped once
    ''' AboutLB is at or right of 14. From the narrow layout, AboutLB goes -14 → 21, and the next
    ''' call does nothing.
    ''' </summary>
    Protected Friend Sub Navigate_Left_ThreadSub()
        Try
            Control.CheckForIllegalCrossThreadCalls = False
            If AboutLB.Location.X >= 14 Then Exit Sub

            Dim CounterLNG As Integer = 0
            Do Until CounterLNG = 7
                For Each sender As Object In HC_Navigation_Panel.Controls
                    If TypeOf sender Is Label Then
                        DirectCast(sender, Label).Location = New Point(DirectCast(sender, Label).Location.X + 5, DirectCast(sender, Label).Location.Y)
                    End If
                Next

                CounterLNG += 1
            Loop
        Catch ex As Exception

        End Try
    End Sub

    Protected Friend Sub Navigate_Left()
        Try
            Dim Thread_Func As New Threading.Thread(AddressOf Navigate_Left_ThreadSub)
            Thread_Func.Name = "Navigate_Left_Thread"
            Thread_Func.Priority = Threading.ThreadPriority.Highest
            Thread_Func.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A click on the tab already selected (WhiteSmoke) is ignored. The other four tab handlers
    ''' follow the same pattern. Forecolor is read late-bound on the Object sender.
    ''' </summary>
    Private Sub AboutLB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AboutLB.MouseUp
        If (TypeOf sender Is Control) AndAlso (CType(sender.Forecolor, Color) = Color.WhiteSmoke) Then Exit Sub
        If e.Button = MouseButtons.Left Then
            Engage_Obligatory(sender, New EventArgs)
            Engage_About()
        End If
    End Sub

    Private Sub TutorialLB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TutorialLB.MouseUp
        If (TypeOf sender Is Control) AndAlso (CType(sender.Forecolor, Color) = Color.WhiteSmoke) Then Exit Sub
        If e.Button = MouseButtons.Left Then
            Engage_Obligatory(sender, New EventArgs)
            Engage_Tutorial()
        End If
    End Sub

    Private Sub VersionLogLB_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VersionLogLB.MouseUp
        If (TypeOf sender Is Control) AndAlso (CType(sender.Forecolor, Color) = Color.WhiteSmoke) Then Exit Sub
        If e.Button = MouseButtons.Left Then
            Engage_Obligatory(sender, New EventArgs)
            Engage_VersionLog()
        End If
    End Sub

    Private Sub TroubleshootingLB_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TroubleshootingLB.MouseUp
        If (TypeOf sender Is Control) AndAlso (CType(sender.Forecolor, Color) = Color.WhiteSmoke) Then Exit Sub
        If e.Button = MouseButtons.Left Then
            Engage_Obligatory(sender, New EventArgs)
            Engage_Troubleshooting()
        End If
    End Sub

    Private Sub AcknowledgmentsLB_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AcknowledgmentsLB.MouseUp
        If (TypeOf sender Is Control) AndAlso (CType(sender.Forecolor, Color) = Color.WhiteSmoke) Then Exit Sub
        If e.Button = MouseButtons.Left Then
            Engage_Obligatory(sender, New EventArgs)
            Engage_Acknowledgments()
        End If
    End Sub

    ''' <summary>
    ''' Returns from the tutorial to the text layout. It hides the buttons, slides the three strip
    ''' controls up 1 px at a time to Y = -32, resets the narrow tab positions, shrinks the window
    ''' and slides the strip back to Y = 0. The loops test for exact equality, so all three controls
    ''' must start at the same whole Y, normally 0.
    ''' </summary>
    Protected Friend Sub Revoke_Tutorial()
        On Error Resume Next

        ' Runs while TutorialLB is still WhiteSmoke, so only the hiding matters here;
        ' Engage_Obligatory lays out the buttons again once the colours change.
        Split()

        Do Until (Left_Navigation.Location.Y = -32) And (HC_Navigation_Panel.Location.Y = -32) And (Right_Navigation.Location.Y = -32)
            Left_Navigation.Location = New Point(Left_Navigation.Location.X, Left_Navigation.Location.Y - 1)
            HC_Navigation_Panel.Location = New Point(HC_Navigation_Panel.Location.X, HC_Navigation_Panel.Location.Y - 1)
            Right_Navigation.Location = New Point(Right_Navigation.Location.X, Right_Navigation.Location.Y - 1)
        Loop

        ' Narrow layout: a 283 px strip in which AboutLB starts 14 px past the left edge and the
        ' arrows scroll the rest into view.
        HC_Navigation_Panel.Width = 283
        Right_Navigation.Location = New Point(293, Right_Navigation.Location.Y)
        AboutLB.Location = New Point(-14, 4)
        TutorialLB.Location = New Point(29, 4)
        VersionLogLB.Location = New Point(79, 4)
        TroubleshootingLB.Location = New Point(150, 4)
        AcknowledgmentsLB.Location = New Point(241, 4)

        ' Erases the separator line that Engage_Tutorial drew straight onto the form, since it is
        ' not part of any control.
        Me.CreateGraphics.Clear(BackColor)
        ' The steps of 4 px needn't meet the size exactly: the last one is made up.
        Do Until (Me.ClientSize.Width <= HC_ClientSize.Width)
            Me.Width -= 4
        Loop
        Do Until (Me.ClientSize.Height <= HC_ClientSize.Height)
            Me.Height -= 4
        Loop
        Me.ClientSize = HC_ClientSize

        ' Slides the strip back down only after the window has reached its final size.
        Do Until (Left_Navigation.Location.Y = 0) And (HC_Navigation_Panel.Location.Y = 0) And (Right_Navigation.Location.Y = 0)
            Left_Navigation.Location = New Point(Left_Navigation.Location.X, Left_Navigation.Location.Y + 1)
            HC_Navigation_Panel.Location = New Point(HC_Navigation_Panel.Location.X, HC_Navigation_Panel.Location.Y + 1)
            Right_Navigation.Location = New Point(Right_Navigation.Location.X, Right_Navigation.Location.Y + 1)
        Loop

        Split(True)
    End Sub

    ''' <summary>
    ''' Shared reset for every tab change, called with the clicked tab label as sender; Name and
    ''' Location are read late-bound.
    ''' </summary>
    Protected Friend Sub Engage_Obligatory(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo L1

        Tutorial_Step = Nothing
        HC_Panel.Visible = False

        ' Disposing the tutorial picture and caption removes them from Controls, so
        ' Engage_Tutorial can add fresh ones under the same names.
        If Me.Controls.ContainsKey("TutorialLB_Description") Then DirectCast(Me.Controls.Item("TutorialLB_Description"), Label).Dispose()
        If Me.Controls.ContainsKey("TutorialLB_Image") Then DirectCast(Me.Controls.Item("TutorialLB_Image"), PictureBox).Dispose()

        ' Revoke_Tutorial runs only when leaving the tutorial for another tab. It runs before the
        ' recolouring, which is what still marks the tutorial as active.
        If ((sender.Name = "TutorialLB") = False) And (Me.TutorialLB.ForeColor = Color.WhiteSmoke) Then Revoke_Tutorial()

        ' The clicked tab turns WhiteSmoke and all others turn Black, matched by Name; from here
        ' on the colour shows the new tab.
        For Each sender2 As Object In Me.HC_Navigation_Panel.Controls
            If (sender2.Name = sender.Name) = False Then
                sender2.Forecolor = Color.Black
            Else
                sender2.Forecolor = Color.WhiteSmoke
            End If
        Next

        ' For a text tab, Split re-lays and then shows the buttons in the text layout, with both
        ' buttons inside HC_Scroll_Panel.
        If Not (Me.TutorialLB.ForeColor = Color.WhiteSmoke) Then
            Split()
            Split(True)
        End If

        ' Scrolls the strip so the chosen tab is in view, calling the thread subs directly so the
        ' moves finish before returning. For Acknowledgments at 241 in the narrow layout: 241 →
        ' 206, still ≥ 180, then 171, and the loop ends.
        If (sender.Name = "AboutLB") And (sender.Location.X < 33) Then
            Navigate_Left_ThreadSub()
        ElseIf (sender.name = "TutorialLB") And (sender.Location.X < 29) Then
            Navigate_Left_ThreadSub()
        ElseIf (sender.name = "VersionLogLB") Then

        ElseIf (sender.name = "TroubleshootingLB") Then

        ElseIf (sender.name = "AcknowledgmentsLB") And (sender.Location.X >= 200) Then
            Do While sender.Location.X >= 180
                Navigate_Right_ThreadSub()
            Loop
        End If

        ' The buttons show left and right arrows for tutorial paging, and up and down arrows for
        ' text scrolling.
        If Me.TutorialLB.ForeColor = Color.WhiteSmoke Then
            Me.Up_Left_BTN.BackgroundImage = My.Resources.Left_32px
            Me.Down_Right_BTN.BackgroundImage = My.Resources.Right_32px
        Else
            Me.Up_Left_BTN.BackgroundImage = My.Resources.Up_32px
            Me.Down_Right_BTN.BackgroundImage = My.Resources.Down_32px
        End If

L1:
    End Sub

    ''' <summary>
    ''' Shows the About text from the page's top. MinimumSize keeps a short text filling the whole
    ''' page. A missing Documentation key raises, which is printed to the console, and HC_Panel
    ''' stays hidden as Engage_Obligatory left it.
    ''' </summary>
    Protected Friend Sub Engage_About()
        Try
            With HC_Text
                .Font = main.MS_Sans_Serif(9, FontStyle.Regular)
                .Location = New Point(0, 0)
                .MinimumSize = HC_Text_Size
                .Size = HC_Text_Size
                .Tag = "AboutLB"
                .Text = Documentation.Item(Application_Name & "_" & Application_Version & "_About")
                .UseCompatibleTextRendering = True
            End With

            HC_Panel.Visible = True

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the tutorial view. It adds a hidden picture and caption tagged "TutorialLB", slides
    ''' the strip up, widens it to 637 px and spreads the tabs, grows the window, slides the strip
    ''' down, shows the new controls and fills them with the current page. Any error jumps straight
    ''' to L8.
    ''' </summary>
    Protected Friend Sub Engage_Tutorial()
        On Error GoTo L8

        Dim HC_PictureBox As New PictureBox With {.BackColor = Color.DimGray, .Location = New Point(15, 36), .Name = "TutorialLB_Image", .Size = New Size(620, 341), .SizeMode = PictureBoxSizeMode.CenterImage, .Tag = "TutorialLB", .Visible = False}
        Dim HC_Label As New Label With {.BackColor = Color.DimGray, .ForeColor = Color.Gainsboro, .Font = main.MS_Sans_Serif(8, FontStyle.Regular), .Location = New Point(51, 394), .Name = "TutorialLB_Description", .Size = New Size(544, 36), .Tag = "TutorialLB", .TextAlign = ContentAlignment.MiddleCenter, .UseCompatibleTextRendering = True, .Visible = False}

        Me.Controls.Add(HC_PictureBox)
        Me.Controls.Add(HC_Label)

        Do Until (Left_Navigation.Location.Y = -32) And (HC_Navigation_Panel.Location.Y = -32) And (Right_Navigation.Location.Y = -32)
            Left_Navigation.Location = New Point(Left_Navigation.Location.X, Left_Navigation.Location.Y - 1)
            HC_Navigation_Panel.Location = New Point(HC_Navigation_Panel.Location.X, HC_Navigation_Panel.Location.Y - 1)
            Right_Navigation.Location = New Point(Right_Navigation.Location.X, Right_Navigation.Location.Y - 1)
        Loop

        HC_Navigation_Panel.Width = 637
        Right_Navigation.Location = New Point(637, Right_Navigation.Location.Y)
        AboutLB.Location = New Point(137, 4)
        TutorialLB.Location = New Point(180, 4)
        VersionLogLB.Location = New Point(230, 4)
        TroubleshootingLB.Location = New Point(301, 4)
        AcknowledgmentsLB.Location = New Point(392, 4)

        ' Blocks the UI thread for 150 ms between moving the strip and resizing the window.
        Threading.Thread.Sleep(150)
        Split()
        ' The client area grows in 4 px steps until it reaches 647 × 441, the size the tutorial
        ' controls are laid out for; L8 sets that size exactly.
        Do Until (Me.ClientSize.Width >= 647)
            Me.Width += 4
        Loop
        Do Until (Me.ClientSize.Height >= 441)
            Me.Height += 4
        Loop
        Split(True)

        Do Until (Left_Navigation.Location.Y = 0) And (HC_Navigation_Panel.Location.Y = 0) And (Right_Navigation.Location.Y = 0)
            Left_Navigation.Location = New Point(Left_Navigation.Location.X, Left_Navigation.Location.Y + 1)
            HC_Navigation_Panel.Location = New Point(HC_Navigation_Panel.Location.X, HC_Navigation_Panel.Location.Y + 1)
            Right_Navigation.Location = New Point(Right_Navigation.Location.X, Right_Navigation.Location.Y + 1)
        Loop

        ' Shows every control tagged "TutorialLB": the picture and caption added above. The tag is
        ' compared late-bound on each control.
        For Each sender As Object In Me.Controls
            If sender.Tag = "TutorialLB" Then sender.Visible = True
        Next

        ' Called from the tab handler, Engage_Obligatory has just made this 0; other values are
        ' kept as they are.
        If Tutorial_Step = 0 Or Tutorial_Step = -1 Then Tutorial_Step = 0 'Assign to zero

        ' A page is shown only when both its caption and its figure exist. Otherwise the picture
        ' and caption stay empty.
        If Documentation.ContainsKey(Application_Name & "_" & Application_Version & "_Tutorial_Des" & Tutorial_Step) And Documentation.ContainsKey(Application_Name & "_" & Application_Version & "_Tutorial_Fig" & Tutorial_Step) Then
            DirectCast(Me.Controls.Item("TutorialLB_Description"), System.Windows.Forms.Label).Text = Documentation.Item(Application_Name & "_" & Application_Version & "_Tutorial_Des" & Tutorial_Step)
            DirectCast(Me.Controls.Item("TutorialLB_Image"), System.Windows.Forms.PictureBox).Image = Documentation.Item(Application_Name & "_" & Application_Version & "_Tutorial_Fig" & Tutorial_Step)
        End If

        ' Drawn with CreateGraphics, so the line is not repainted by itself; helpcentre_Move
        ' redraws it.
        Me.CreateGraphics.DrawLine(Pens.DimGray, New PointF(18, 384), New PointF(629, 384))
        ' Writes a DWord "First Run" value under main.RegSTR joined with the name shown in
        ' main.MiddleLB.
        Registry.SetValue((main.RegSTR & DirectCast(main.MiddleLB, Label).Text), "First Run", True, Microsoft.Win32.RegistryValueKind.DWord)
' Reached on success and on error alike, so the window always ends at exactly 647 × 441.
L8:
        Me.ClientSize = New Size(647, 441)
    End Sub

    ''' <summary>
    ''' Same as Engage_About, except that a missing key leaves the method silently with the page
    ''' hidden.
    ''' </summary>
    Protected Friend Sub Engage_VersionLog()
        On Error GoTo L0

        With Me.HC_Text
            .Font = main.MS_Sans_Serif(9, FontStyle.Regular)
            .Location = New Point(0, 0)
            .MinimumSize = HC_Text_Size
            .Size = HC_Text_Size
            .Tag = "VersionLogLB"
            .Text = Documentation.Item(Application_Name & "_" & Application_Version & "_VersionLog")
            .UseCompatibleTextRendering = True
        End With

        HC_Panel.Visible = True

L0:
    End Sub

    ''' <summary>
    ''' Unlike the other text sections, this one leaves MinimumSize as the previous section set it.
    ''' </summary>
    Protected Friend Sub Engage_Troubleshooting()
        On Error GoTo L0

        With Me.HC_Text
            .Font = main.MS_Sans_Serif(9, FontStyle.Regular)
            .Location = New Point(0, 0)
            .Size = HC_Text_Size
            .Tag = "TroubleshootingLB"
            .Text = Documentation.Item(Application_Name & "_" & Application_Version & "_Troubleshooting")
            .UseCompatibleTextRendering = True
        End With

        HC_Panel.Visible = True

L0:
    End Sub

    ''' <summary>
    ''' Lets the page follow the length of the text, so the scroll buttons can reach all of a long
    ''' list.
    ''' </summary>
    Protected Friend Sub Engage_Acknowledgments()
        On Error GoTo L0

        With Me.HC_Text
            .Font = main.MS_Sans_Serif(9, FontStyle.Regular)
            .Location = New Point(0, 0)
            ' MinimumSize keeps only the page's width, so the label wraps at it and its height can
            ' follow the text.
            .MinimumSize = New Size(HC_Text_Size.Width, 0)
            .Height = .PreferredHeight
            .Tag = "AcknowledgmentsLB"
            .Text = Documentation.Item(Application_Name & "_" & Application_Version & "_Acknowledgments")
            .UseCompatibleTextRendering = True
        End With

        HC_Panel.Visible = True

L0:
    End Sub

    ''' <summary>
    ''' Steps back one page, never below 0: step 2 becomes 1, and step 0 stays 0. The Downloading
    ''' image and an empty caption are shown first, then replaced when both keys for the step exist.
    ''' </summary>
    Protected Friend Sub Left_Tutorial()
        Try
            If Tutorial_Step > 0 Then
                Tutorial_Step -= 1
            Else
                Tutorial_Step = 0 'Assign to zero
            End If
            DirectCast(Me.Controls.Item("TutorialLB_Image"), System.Windows.Forms.PictureBox).Image = My.Resources.Downloading
            DirectCast(Me.Controls.Item("TutorialLB_Description"), System.Windows.Forms.Label).Text = Nothing

            If Documentation.ContainsKey(Application_Name & "_" & Application_Version & "_Tutorial_Des" & Tutorial_Step) And Documentation.ContainsKey(Application_Name & "_" & Application_Version & "_Tutorial_Fig" & Tutorial_Step) Then
                DirectCast(Me.Controls.Item("TutorialLB_Description"), System.Windows.Forms.Label).Text = Documentation.Item(Application_Name & "_" & Application_Version & "_Tutorial_Des" & Tutorial_Step)
                DirectCast(Me.Controls.Item("TutorialLB_Image"), System.Windows.Forms.PictureBox).Image = Documentation.Item(Application_Name & "_" & Application_Version & "_Tutorial_Fig" & Tutorial_Step)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Steps forward one page and wraps past the last page. With pages 0–2, step 2 becomes 3; no
    ''' keys exist for 3, so the step is set to 0 and Left_Tutorial shows page 0.
    ''' </summary>
    Protected Friend Sub Right_Tutorial()
        Try
            If Tutorial_Step >= 0 Then
                Tutorial_Step += 1
            Else
                Tutorial_Step = 0
            End If
            ' Only the picture is cleared here; the old caption stays until the new page replaces
            ' it.
            DirectCast(Me.Controls.Item("TutorialLB_Image"), System.Windows.Forms.PictureBox).Image = My.Resources.Downloading

            If Documentation.ContainsKey(Application_Name & "_" & Application_Version & "_Tutorial_Des" & Tutorial_Step) And Documentation.ContainsKey(Application_Name & "_" & Application_Version & "_Tutorial_Fig" & Tutorial_Step) Then
                DirectCast(Me.Controls.Item("TutorialLB_Description"), System.Windows.Forms.Label).Text = Documentation.Item(Application_Name & "_" & Application_Version & "_Tutorial_Des" & Tutorial_Step)
                DirectCast(Me.Controls.Item("TutorialLB_Image"), System.Windows.Forms.PictureBox).Image = Documentation.Item(Application_Name & "_" & Application_Version & "_Tutorial_Fig" & Tutorial_Step)
            Else
                Tutorial_Step = 0 'Assign to zero
                Left_Tutorial()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' In the tutorial a press only changes the image, and the page turns on MouseUp. For text, it
    ''' runs one tick at once so a short click still scrolls, then lets the timer repeat.
    ''' </summary>
    Private Sub Up_Left_BTN_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Up_Left_BTN.MouseDown
        If e.Button = MouseButtons.Left Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                sender.BackgroundImage = My.Resources.Left_32px_Press
            Else
                sender.BackgroundImage = My.Resources.Up_32px_Press
                HC_ScrollType = 1
                HC_ScrollTimer_Tick(Nothing, Nothing)
                HC_ScrollTimer.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Image changes are skipped while the timer runs, so the pressed image stays during a held
    ''' scroll.
    ''' </summary>
    Private Sub Up_Left_BTN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Up_Left_BTN.MouseHover
        If HC_ScrollTimer.Enabled = False Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                sender.BackgroundImage = My.Resources.Left_32px_Hover
            Else
                sender.BackgroundImage = My.Resources.Up_32px_Hover
            End If
        End If
    End Sub

    Private Sub Up_Left_BTN_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Up_Left_BTN.MouseLeave
        If HC_ScrollTimer.Enabled = False Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                sender.BackgroundImage = My.Resources.Left_32px
            Else
                sender.BackgroundImage = My.Resources.Up_32px
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the action, Leave and then Hover are called, with the timer already stopped, so the
    ''' button ends on its hover image.
    ''' </summary>
    Private Sub Up_Left_BTN_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Up_Left_BTN.MouseUp
        If e.Button = MouseButtons.Left Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                Left_Tutorial()
            Else
                HC_ScrollTimer.Stop()
                HC_ScrollType = 0
            End If
            Up_Left_BTN_MouseLeave(sender, New EventArgs)
            Up_Left_BTN_MouseHover(sender, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Up_Left_BTN_MouseDown: in text tabs it scrolls down through HC_ScrollType 2.
    ''' </summary>
    Private Sub Down_Right_BTN_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Down_Right_BTN.MouseDown
        If e.Button = MouseButtons.Left Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                sender.BackgroundImage = My.Resources.Right_32px_Press
            Else
                sender.BackgroundImage = My.Resources.Down_32px_Press
                HC_ScrollType = 2
                HC_ScrollTimer_Tick(Nothing, Nothing)
                HC_ScrollTimer.Start()
            End If
        End If
    End Sub

    Private Sub Down_Right_BTN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Down_Right_BTN.MouseHover
        If HC_ScrollTimer.Enabled = False Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                sender.BackgroundImage = My.Resources.Right_32px_Hover
            Else
                sender.BackgroundImage = My.Resources.Down_32px_Hover
            End If
        End If
    End Sub

    Private Sub Down_Right_BTN_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Down_Right_BTN.MouseLeave
        If HC_ScrollTimer.Enabled = False Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                sender.BackgroundImage = My.Resources.Right_32px
            Else
                sender.BackgroundImage = My.Resources.Down_32px
            End If
        End If
    End Sub

    Private Sub Down_Right_BTN_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Down_Right_BTN.MouseUp
        If e.Button = MouseButtons.Left Then
            If TutorialLB.ForeColor = Color.WhiteSmoke Then
                Right_Tutorial()
            Else
                HC_ScrollTimer.Stop()
                HC_ScrollType = 0
            End If
            Down_Right_BTN_MouseLeave(sender, New EventArgs)
            Down_Right_BTN_MouseHover(sender, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Moves the text down 10 px only while its top stays at or above the page's top. From Y = -25
    ''' it goes to -15 and then -5, where the next step would give 5 and is refused.
    ''' </summary>
    Private Sub HC_ScrollUp()
        Try
            With HC_Text
                If (.Location.Y + 10) <= 0 Then .Location = New Point(.Location.X, (.Location.Y + 10))
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves the text up 10 px while its bottom edge is at least 60 px into the page. With a 400 px
    ''' label, it stops at Y = -350, whose bottom is at 50, so some text always stays visible.
    ''' </summary>
    Private Sub HC_ScrollDw()
        Try
            With HC_Text
                If (.Location.Y + .Height) >= 60 Then .Location = New Point(.Location.X, (.Location.Y - 10))
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ticks during the tutorial do nothing.
    ''' </summary>
    Private Sub HC_ScrollTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles HC_ScrollTimer.Tick
        If Me.TutorialLB.ForeColor = Color.WhiteSmoke Then Exit Sub
        If HC_ScrollType = 1 Then
            HC_ScrollUp()
        ElseIf HC_ScrollType = 2 Then
            HC_ScrollDw()
        End If
    End Sub

    ''' <summary>
    ''' Works on a label named "HelpCentre_Text". It moves the last 250 characters of ScrollSTR to
    ''' the front of TestSTR and shows the 250 characters before them followed by TestSTR. With 600
    ''' characters in ScrollSTR, characters 350–599 move, and 100–349 are shown ahead. When exactly
    ''' 250 remain, all of them move. Fewer than 250 does nothing.
    ''' </summary>
    Protected Friend Sub Scroll_Up()
        Try
            If Me.Controls.ContainsKey("HelpCentre_Text") Then
                'Scroll up after inserting 250 characters at a time
                If (ScrollSTR.ToString.Count > 250) Then
                    TestSTR.Insert(0, ScrollSTR.ToString.Substring((ScrollSTR.Length - 250), 250))
                    ScrollSTR.Remove((ScrollSTR.Length - 250), 250)
                    DirectCast(Me.Controls.Item("HelpCentre_Text"), Label).Text = ScrollSTR.ToString.Substring((ScrollSTR.Length - 250), 250) + TestSTR.ToString
                ElseIf (ScrollSTR.ToString.Count = 250) Then
                    TestSTR.Insert(0, ScrollSTR.ToString.Substring((ScrollSTR.Length - 250), 250))
                    ScrollSTR = New Text.StringBuilder("")
                    DirectCast(Me.Controls.Item("HelpCentre_Text"), Label).Text = ScrollSTR.ToString + TestSTR.ToString
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves the first 250 characters of TestSTR to the end of ScrollSTR, and shows the rest. It
    ''' works only while TestSTR holds more than 250, so 251 characters leave 1, and 250 or fewer do
    ''' nothing.
    ''' </summary>
    Protected Friend Sub Scroll_Down()
        Try
            If Me.Controls.ContainsKey("HelpCentre_Text") Then
                'Scroll down after removing 250 characters at a time
                If (TestSTR.ToString.Count > 250) Then
                    ScrollSTR.Insert(ScrollSTR.Length, TestSTR.ToString.Substring(0, 250))
                    TestSTR.Remove(0, 250)
                    DirectCast(Me.Controls.Item("HelpCentre_Text"), Label).Text = TestSTR.ToString
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads a helper assembly from main.CoreSTR and calls its GetEHF by reflection with the name,
    ''' version and Display flag. The result is Nothing when the assembly file is absent or any step
    ''' raises. Load_EHF reads the result as a file path when Display is False, and places it inside
    ''' the download argument when Display is True.
    ''' </summary>
    Protected Friend Function GetEHF(ByVal AppNameSTR As String, ByVal AppVerSTR As String, Optional ByVal Display As Boolean = False) As String
        Try
            Dim CoreDll As String = (main.CoreSTR & "\Cypher.dll")

            If IO.File.Exists(CoreDll) Then
                Dim CypherAsm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(CoreDll)
                Dim Instance As Type = CypherAsm.GetType("Cypher.Pelronor.Nexus.EHF")

                ' Under late binding, the Object the call returns is converted to String.
                Return Instance.InvokeMember("GetEHF", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", {AppNameSTR, AppVerSTR, Display})
            End If

            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Without a help file, it either reports that no network is available and closes, or asks
    ''' through main.PresetMode(13) and, on OK, starts the download and exits the application. With
    ''' a file, it checks the suffix after the last "_", decrypts, parses, and adds four text
    ''' sections and the tutorial pages to Documentation. Any error jumps to L0 and keeps whatever
    ''' was already added.
    ''' </summary>
    Protected Friend Sub Load_EHF(ByVal AppNameSTR As String, ByVal AppVerSTR As String)
        On Error GoTo L0

        Dim LocEHF_STR As String = GetEHF(AppNameSTR, AppVerSTR)

        If LocEHF_STR Is Nothing Then
            If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = False Then
                main.PresetMode_Text(Application_Name, 14, Nothing)
                Me.Close()

                Exit Sub
            End If

            If (main.PresetMode(13) = Windows.Forms.DialogResult.OK) Then
                ' GetEHF is called a second time with Display True to fill the brackets of the
                ' download argument, followed by the running product's name.
                main.EFH_Download("download[" & GetEHF(AppNameSTR, AppVerSTR, True) & "] true " & Application.ProductName)
                Me.Close()

                'Close Down Launcher While Waiting
                main.BypassClose = True
                ' BypassClose is set before Application.Exit so the main window's closing path can
                ' tell this exit apart.
                Application.Exit()
            Else
                Me.Close()
            End If

            Exit Sub
        End If

        LocEHF_STR = IO.File.ReadAllText(LocEHF_STR)
        ' For "xyz_1000" the suffix is "1000" and the body becomes "xyz". Text with no "_" gives
        ' the whole text as the suffix. Any other suffix adds nothing to Documentation.
        Dim EHF_Version As String = LocEHF_STR.Substring(LocEHF_STR.LastIndexOf("_") + 1)
        If EHF_Version = "1000" Then
            LocEHF_STR = LocEHF_STR.Remove(LocEHF_STR.LastIndexOf("_"))

            Dim outerReader As IO.TextReader = New IO.StringReader(Launcher_Module.EF_Decrypt_1000(LocEHF_STR, EHF_EncryptPASS_1000, EHF_EncryptSALT_1000, 128))
            ' DTDs are prohibited, so a document that carries one raises and ends the load at L0.
            Dim outerDoc As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(Xml.XmlReader.Create(outerReader, New Xml.XmlReaderSettings With {.DtdProcessing = Xml.DtdProcessing.Prohibit}))

            ' All four sections come from Root/Spec_0. A missing element raises, and the load
            ' stops at L0.
            Documentation.Add(Application_Name & "_" & Application_Version & "_About", outerDoc.Root.Element("Spec_0").Element("Abo").Value.ToString)
            Documentation.Add(Application_Name & "_" & Application_Version & "_VersionLog", outerDoc.Root.Element("Spec_0").Element("Ver").Value.ToString)
            Documentation.Add(Application_Name & "_" & Application_Version & "_Troubleshooting", outerDoc.Root.Element("Spec_0").Element("Tro").Value.ToString)
            Documentation.Add(Application_Name & "_" & Application_Version & "_Acknowledgments", outerDoc.Root.Element("Spec_0").Element("Ack").Value.ToString)

            'Tutorial Database
            With outerDoc.Root.Element("Spec_0").Element("Tut")
                ' Tut holds image and text pairs numbered from 1000, so Tut_IMG_1000 and
                ' Tut_TXT_1000 form page 0. Six elements give 6 / 2 - 1 = 2, which is pages 0–2.
                For innerCounter As Integer = 0 To ((.Elements.Count / 2) - 1)
                    ' The Base64 figure is decoded to a Bitmap. Its MemoryStream is left open,
                    ' since GDI+ reads an image's stream for the image's whole lifetime.
                    Documentation.Add(Application_Name & "_" & Application_Version & "_Tutorial_Fig" & innerCounter, DirectCast(Image.FromStream(New IO.MemoryStream(Convert.FromBase64String(.Element("Tut_IMG_" & (1000 + innerCounter)).Value.ToString))), Bitmap))
                    Documentation.Add(Application_Name & "_" & Application_Version & "_Tutorial_Des" & innerCounter, .Element("Tut_TXT_" & (1000 + innerCounter)).Value.ToString)
                Next
            End With
        End If
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Drawing made through CreateGraphics is not kept, so after each move the surface is cleared,
    ''' and the tutorial separator is drawn again.
    ''' </summary>
    Private Sub helpcentre_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        Try
            Me.CreateGraphics.Clear(Me.BackColor)

            If Me.TutorialLB.ForeColor = Color.WhiteSmoke Then
                Me.CreateGraphics.DrawLine(Pens.DimGray, New PointF(15, 383), New PointF(629, 383))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With False, hides the buttons and lays them out for the current tab. With True, only shows
    ''' them, so callers pair Split() with Split(True) around layout changes.
    ''' </summary>
    Protected Friend Sub Split(Optional ByVal Visible As Boolean = False)
        On Error GoTo L0

        If Visible = False Then
            HC_Scroll_Panel.Visible = False
            Up_Left_BTN.Visible = False
            Down_Right_BTN.Visible = False

            ' Tutorial layout: Up_Left_BTN stays in HC_Scroll_Panel, shrunk to 41 × 45 at (10,
            ' 390). Down_Right_BTN moves onto the form itself at (595, 390), so the two sit at
            ' opposite corners under the picture.
            If Me.TutorialLB.ForeColor = Color.WhiteSmoke Then
                With HC_Scroll_Panel
                    .Height = 45
                    .Location = New Point(10, 390)
                    .Width = 41
                    Up_Left_BTN.Height = 45
                    ' Each pass through this branch takes another pixel off the widths; the text
                    ' layout below sets both sizes back explicitly.
                    Up_Left_BTN.Width -= 1
                    Up_Left_BTN.SizeMode = PictureBoxSizeMode.CenterImage
                    .BringToFront()
                End With

                Me.Controls.Add(Down_Right_BTN)

                ' Fetched by its control name from the form's own controls, after the move just
                ' above.
                With DirectCast(Me.Controls.Item("Down_Right_BTN"), System.Windows.Forms.PictureBox)
                    .Height = 45
                    .Width -= 1
                    .Location = New Point(595, 390)
                    .SizeMode = PictureBoxSizeMode.CenterImage
                    .BringToFront()
                End With

                HC_Scroll_Panel.Controls.Remove(Down_Right_BTN)
            Else
                ' Text layout: both buttons sit side by side in an 89 × 42 panel at (210, 340)
                ' under the page.
                With Down_Right_BTN
                    .Location = New Point(45, 0)
                    .Size = New Size(44, 42)
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    HC_Scroll_Panel.Controls.Add(Down_Right_BTN)
                End With

                With Up_Left_BTN
                    .Location = New Point(0, 0)
                    .Size = New Size(45, 42)
                    .SizeMode = PictureBoxSizeMode.AutoSize
                End With

                With HC_Scroll_Panel
                    .Location = New Point(210, 340)
                    .Size = New Size(89, 42)
                    .BringToFront()
                End With
            End If

            Exit Sub
        End If

        HC_Scroll_Panel.Visible = True
        Up_Left_BTN.Visible = True
        Down_Right_BTN.Visible = True

L0:
    End Sub

    ''' <summary>
    ''' Section 1–5 opens About, Tutorial, Version Log, Troubleshooting or Acknowledgments, and the
    ''' default 0 opens no tab. NO_USE is a synthetic left click that passes the handlers' button
    ''' check.
    ''' </summary>
    Sub Load_Argument(Optional ByVal Section As Integer = Nothing)
        Application_Name = main.MiddleLB.Text
        Application_Version = main.VerNo.Text
        Load_Argument_Initiate()

        Dim NO_USE As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        'Load the right tab information.
        If Me.IsDisposed Then
            ' Load_EHF closed the form (no help file): there is no tab to load.
        ElseIf Section = 1 Then
            AboutLB_MouseUp(AboutLB, NO_USE)
        ElseIf Section = 2 Then
            TutorialLB_MouseUp(TutorialLB, NO_USE)
        ElseIf Section = 3 Then
            VersionLogLB_MouseUp(VersionLogLB, NO_USE)
        ElseIf Section = 4 Then
            TroubleshootingLB_MouseUp(TroubleshootingLB, NO_USE)
        ElseIf Section = 5 Then
            AcknowledgmentsLB_MouseUp(AcknowledgmentsLB, NO_USE)
        End If

        If Me.IsDisposed = False Then
            If Me.Visible = False Then
                Me.ShowDialog()
            End If
        Else
            ' The form was disposed before it could be shown, so the FormClosed handler runs by
            ' hand and its clean-up still happens.
            helpcentre_FormClosed(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Loads the help file, then sets the window title to the name with underscores as spaces plus
    ''' " - Help Centre". Two named applications get a title that depends on their version.
    ''' </summary>
    Sub Load_Argument_Initiate()
        Try
            Load_EHF(Application_Name, Application_Version)

            Dim CALCULATE As String = Application_Name.Replace("_", " ")

            If (CALCULATE = "Unit Converter") And (Application_Version > "1.0.0.0") Then
                CALCULATE = "Unit Converter"

                Dim EBROKER As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher"
                If IO.File.Exists(Registry.GetValue(EBROKER, "Unit Converter", Nothing)) Then
                    Dim fileMajor As String = FileVersionInfo.GetVersionInfo(Registry.GetValue(EBROKER, "Unit Converter", Nothing)).ProductVersion
                    If fileMajor.Count >= 3 Then CALCULATE = CALCULATE + " v" + fileMajor.Substring(0, 3)
                End If
            ElseIf (CALCULATE = "Wallpaper Switcher") And (Application_Version > "1.1.0.0") Then
                If Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Wallpaper Switcher\Config", "Retro", 0) = 0 Then
                    CALCULATE = "WS " + Application_Version.Substring(0, 3)
                Else
                    CALCULATE = "Wallpaper Switcher"
                End If
            End If

            Me.Text = CALCULATE + " - Help Centre"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ParseAppName(ByVal Text As String)
        Try
            If Not (Text Is Nothing) Then
                Dim AppNameSTR As String = Nothing
                Dim AppVersionSTR As String = Nothing

                Select Case (Text.ToLower.Substring(0, Text.IndexOf("_")))
                    Case "cl"
                        AppNameSTR = "ClockED"
                    Case "la"
                        AppNameSTR = "Launcher"
                    Case "ma"
                        AppNameSTR = "Milestone Archiver"
                    Case "si"
                        AppNameSTR = "Sight"
                    Case "uc"
                        AppNameSTR = "Unit Converter"
                    Case "vfc"
                        AppNameSTR = "vFlash Card"
                    Case "ws"
                        AppNameSTR = "Wallpaper Switcher"
                    Case Else
                        AppNameSTR = Nothing
                End Select

                Application_Name = AppNameSTR

                Application_Version = Text.Remove(0, Text.LastIndexOf("_") + 1)
                Application_Version = Application_Version.Remove(Application_Version.LastIndexOf("."))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hides the form and downloads DownloadLoc to Destination. It takes the name and version from
    ''' Parse, loads the file and retitles the window, then shows the form again. A failed download
    ''' or load is swallowed, and the form is shown either way.
    ''' </summary>
    Protected Friend Sub Download_EHF(ByVal DownloadLoc As String, ByVal Destination As String, ByVal Parse As String, Optional ByVal Messages As Boolean = True)
        Try
            Visible = False

            Try
                Dim Client As New Net.WebClient
                Client.DownloadFile(New Uri(DownloadLoc), Destination)

                ParseAppName(Parse)
                Load_Argument_Initiate()
            Catch ex As Exception

            End Try

            Visible = True
        Catch ex As Exception
            Console.WriteLine(ErrorToString())

            Visible = True
        End Try
    End Sub
End Class
End Namespace
