' Runs a profile manager window: it lists the encrypted profile files in the application's
' Profiles folder and lets the user create, rename, delete, import, export, load and mark one
' profile to auto-load. LoadProfileList rebuilds two parallel collections in step, the visible
' list rows and PM_ProfList of file names, and every action finds its file through the selected
' row's index into PM_ProfList. Each file is read, its "_1000" suffix stripped, then decrypted
' through main and parsed as XML; writes reverse those steps. The shared PM_ProfileNameSTR field
' carries the name typed in the naming dialog to whichever caller opened it. Column widths and
' order go to and from the registry.
Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Xml.Linq
Imports System.Text.RegularExpressions
Imports System.Media
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

''' <summary>
''' Form subclass whose controls are held in the fields below; picture labels act as buttons and
''' share one set of mouse handlers.
''' </summary>
Public Class ProfileManage
    Inherits Form

    Protected Friend PM_SearSB As Search
    ''' <summary>
    ''' Four columns: 1-based row number, profile name, average score and last write time of the
    ''' file.
    ''' </summary>
    Protected Friend PM_ViewList As ViewList
    Dim PM_VL_Indx As ViewListColumnHeader
    Dim PM_VL_PrNm As ViewListColumnHeader
    Dim PM_VL_PrAv As ViewListColumnHeader
    Dim PM_VL_PrCr As ViewListColumnHeader
    Dim PM_ViewListPanel As ViewListPanel
    Dim PM_ActiLB As Label
    Dim PM_QuesLB As Label
    Dim PM_AAutLB As Label
    Dim PM_ADelLB As Label
    Dim PM_ARenLB As Label
    Dim PM_AImpLB As Label
    Dim PM_AExpLB As Label
    Dim PM_CreaLB As Label
    Dim PM_LoadLB As Label
    Dim PM_ToolTip As ToolTip
    ''' <summary>
    ''' Colour of the separator line that OnPaint draws under the delete label.
    ''' </summary>
    Protected Friend PM_SepClr As Color
    ''' <summary>
    ''' Name typed in the naming dialog, readable by callers after PM_ProfileName returns;
    ''' LoadProfileList also uses it to reselect a row by name.
    ''' </summary>
    Dim PM_ProfileNameSTR As String
    ''' <summary>
    ''' File names, without folder, in the same order as the list rows, so row i maps to
    ''' PM_ProfList(i); only files that pass the format checks are added to both.
    ''' </summary>
    Protected Friend PM_ProfList As List(Of String)

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Using pen1 As New Pen(PM_SepClr)
                e.Graphics.DrawLine(pen1, New Point(PM_ADelLB.Location.X + 5, PM_ADelLB.Location.Y + PM_ADelLB.Height + 5), New Point(PM_ADelLB.Location.X + PM_ADelLB.Width - 5, PM_ADelLB.Location.Y + PM_ADelLB.Height + 5))
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        MyBase.OnPaint(e)
    End Sub
    Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
        ' Saves the column layout before the form closes; PM_LoadProfile closes the form too, so
        ' this also runs on a load.
        PM_SaveState()

        MyBase.OnFormClosing(e)
    End Sub

#Region "Event Handlers"
    Private Sub Control_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Try
                ' Toggles auto-load: a bold row is the current auto-load profile, so clicking it
                ' writes "n/a" to AutoLoad, and clicking any other row writes its file name there.
                If sender Is PM_AAutLB Then
                    If PM_ViewList.SelectedItems.Count > 0 Then
                        ' Row text is 1-based, so row "3" maps to PM_ProfList(2); the clamp keeps
                        ' a row "0" at index 0.
                        Dim setIndex As Integer = Integer.Parse(PM_ViewList.SelectedItems(0).Text) - 1
                        If setIndex < 0 Then setIndex = 0
                        If FileIO.FileSystem.FileExists(main.AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\" & PM_ProfList(setIndex)) Then
                            Dim PM_VL_Selected As ListViewItem = PM_ViewList.SelectedItems(0)
                            If PM_VL_Selected.Font.Bold = True Then
                                Registry.SetValue(main.RegSTR, "AutoLoad", "n/a", RegistryValueKind.String)
                            Else
                                Registry.SetValue(main.RegSTR, "AutoLoad", PM_ProfList(setIndex), RegistryValueKind.String)
                            End If
                            ' The rebuild re-bolds the row named in AutoLoad and clears the
                            ' selection, so the same row index is selected and focused again
                            ' afterwards.
                            LoadProfileList()
                            If PM_ViewList.Items.Count > setIndex Then
                                PM_VL_Selected = PM_ViewList.Items(setIndex)
                                If Not PM_VL_Selected Is Nothing Then
                                    PM_VL_Selected.Selected = True
                                    PM_VL_Selected.Focused = True
                                End If
                            End If
                        End If
                    End If
                ElseIf sender Is PM_AImpLB Then
                    ' After the import the list is rebuilt so any new profile files show up.
                    main.IE_Global_Import(True, False)
                    LoadProfileList()
                ElseIf sender Is PM_AExpLB Then
                    PM_AExpLB_MouseClick()
                ElseIf sender Is PM_ARenLB Then
                    PM_RenameProfile()
                ElseIf sender Is PM_ADelLB Then
                    PM_DelProfile()
                ElseIf sender Is PM_CreaLB Then
                    PM_NewProfile()
                ElseIf sender Is PM_LoadLB Then
                    PM_LoadProfile()
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End If
    End Sub
    Private Sub Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Try
                ' Only the seven action labels swap images; each label's Tag picks the resource
                ' name, "pm_<Tag>_press" while held.
                If sender Is PM_AAutLB Or sender Is PM_ARenLB Or sender Is PM_ADelLB Or sender Is PM_AExpLB Or sender Is PM_AImpLB Or sender Is PM_CreaLB Or sender Is PM_LoadLB Then
                    With CType(sender, Label)
                        .BackgroundImage = My.Resources.ResourceManager.GetObject("pm_" & .Tag & "_press")
                    End With
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End If
    End Sub
    Private Sub Control_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Try
                If sender Is PM_AAutLB Or sender Is PM_ARenLB Or sender Is PM_ADelLB Or sender Is PM_AExpLB Or sender Is PM_AImpLB Or sender Is PM_CreaLB Or sender Is PM_LoadLB Then
                    With CType(sender, Label)
                        ' Releasing the button restores the "pm_<Tag>_normal" image.
                        .BackgroundImage = My.Resources.ResourceManager.GetObject("pm_" & .Tag & "_normal")
                    End With
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End If
    End Sub
    Private Sub Control_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Leaving the label also restores the normal image, so a press dragged off the label
            ' does not stay drawn as pressed.
            If sender Is PM_AAutLB Or sender Is PM_ARenLB Or sender Is PM_ADelLB Or sender Is PM_AExpLB Or sender Is PM_AImpLB Or sender Is PM_CreaLB Or sender Is PM_LoadLB Then
                With CType(sender, Label)
                    .BackgroundImage = My.Resources.ResourceManager.GetObject("pm_" & .Tag & "_normal")
                End With
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Export runs from the loaded profile: after the user confirms, the selected profile is
    ''' loaded, main is switched to its VP_QPk view panel and IE_Export_QuestionPack is set.
    ''' </summary>
    Private Sub PM_AExpLB_MouseClick()
        Try
            If PM_ViewList.SelectedItems.Count > 0 Then
                Dim ques3 As String = "This profile will be loaded. Do you wish to continue?"
                If MessageBox.Show(ques3, Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
                    PM_LoadProfile()
                    main.CurrentViewPanel = main.VP_QPk
                    main.IE_Export_QuestionPack = True
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Profile Management Events"
    ''' <summary>
    ''' Rebuilds the list and PM_ProfList together from scratch, so both start empty and gain rows
    ''' in the same order as the files are enumerated.
    ''' </summary>
    Private Sub LoadProfileList()
        Try
            If Not PM_ViewList Is Nothing Then
                PM_ViewList.Items.Clear()
                PM_ProfList.Clear()
                Dim textSTR As String = Nothing
                For Each foundfile In FileIO.FileSystem.GetFiles(main.AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\")
                    textSTR = FileIO.FileSystem.ReadAllText(foundfile)
                    ' Files without the "_1000" suffix are skipped without being added to either
                    ' collection.
                    If textSTR.EndsWith("_1000") Then
                        Try
                            ' Drops the five characters of "_1000" before passing the rest to the
                            ' decryptor.
                            textSTR = textSTR.Substring(0, textSTR.Count - 5)
                            Dim decryptedXML As String = main.EF_Decrypt_1000(textSTR, main.EPF_EncryptPASS_1000, main.EPF_EncryptSALT_1000, 128)
                            Dim doc As XDocument = XDocument.Parse(decryptedXML)
                            Dim Meta As XElement = doc.Root.Element("Meta")
                            If Meta.Element("App").Value = "vFlash Card" And Integer.Parse(ProductVersion.Replace(".", "")) >= Integer.Parse(Meta.Element("Min_Ver").Value) And Meta.Element("Type").Value = "EPF" Then
                                With doc.Root
                                    Dim PM_ListNewItem As New ListViewItem
                                    ' Row number is the count before adding plus one, so rows read
                                    ' 1, 2, 3 in order; PM_GetSelectedProfilePath depends on this
                                    ' numbering.
                                    PM_ListNewItem.Text = PM_ViewList.Items.Count + 1
                                    PM_ListNewItem.SubItems.Add(.Element("Spec_0").Element("name").Value)
                                    PM_ListNewItem.UseItemStyleForSubItems = True
                                    Dim aver As String = .Element("Stat").Element("scor").Attribute("aver").Value
                                    Dim nTry As Double = 0
                                    ' An aver of -1, the value a new profile starts with, shows as
                                    ' "0%"; higher values are rounded to one decimal, so "87.456"
                                    ' shows as "87.5%"; text that is not a number shows "n/a", and
                                    ' values below -1 match neither case and are shown as read.
                                    If Double.TryParse(aver, nTry) = True Then
                                        Select Case Double.Parse(aver)
                                            Case -1
                                                aver = "0%"
                                            Case Is > -1
                                                aver = FormatNumber(Double.Parse(aver), 1, TriState.True) & "%"
                                        End Select
                                    Else
                                        aver = "n/a"
                                    End If
                                    PM_ListNewItem.SubItems.Add(aver)
                                    PM_ListNewItem.SubItems.Add(File.GetLastWriteTime(foundfile).ToString("MM/dd/yyyy - HH:mm"))
                                    ' Added in the same step as the row below, which keeps
                                    ' PM_ProfList index-aligned with the list.
                                    PM_ProfList.Add(Path.GetFileName(foundfile))
                                    ' The auto-load profile is marked by a bold font;
                                    ' Control_MouseClick reads that bold state to decide whether
                                    ' to set or clear AutoLoad.
                                    If Registry.GetValue(main.RegSTR, "AutoLoad", "n/a").ToString = Path.GetFileName(foundfile) Then
                                        PM_ListNewItem.Font = New Font("Arial", 8.25, FontStyle.Bold, GraphicsUnit.Point)
                                    End If
                                    PM_ViewList.Items.Add(PM_ListNewItem)
                                End With
                            Else
                                Continue For
                            End If
                        Catch ex As Exception
                            Console.WriteLine(ex.ToString)
                        End Try
                    End If
                Next foundfile
                ' Selects the first row whose name equals the last name typed, such as a profile
                ' just created or renamed; when several share the name, only the first is
                ' selected.
                If Not String.IsNullOrEmpty(PM_ProfileNameSTR) Then
                    For Each selProf As ListViewItem In PM_ViewList.Items
                        If selProf.SubItems(1).Text = PM_ProfileNameSTR Then
                            selProf.Selected = True
                            Exit Sub
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the file either from an open-file dialog filtered to *.epf or from the selected row,
    ''' then asks for a new name prefilled with the selected row's name and hands both to the
    ''' overload below. Returns False on cancel or when no path is found.
    ''' </summary>
    Private Function PM_RenameProfile(Optional prompt As Boolean = False) As Boolean
        Dim profLocation As String = Nothing
        If prompt = True Then
            Using renameFile As New OpenFileDialog
                With renameFile
                    .Title = "Rename Profile"
                    .Filter = "vFC v2.0 Profile|*.epf"
                End With
                If renameFile.ShowDialog = DialogResult.OK Then
                    profLocation = renameFile.FileName
                Else
                    Return False
                End If
            End Using
        Else
            profLocation = PM_GetSelectedProfilePath()
        End If
        If Not String.IsNullOrEmpty(profLocation) AndAlso PM_ProfileName(False, PM_GetSelectedProfileName()) = DialogResult.OK Then
            Return PM_RenameProfile(profLocation, PM_ProfileNameSTR, True)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Rewrites one profile file with a new name in Spec_0/name. Returns True once the file is
    ''' written, and False when the file is missing, lacks the "_1000" suffix or any step throws.
    ''' </summary>
    Private Function PM_RenameProfile(ByVal profileLocation As String, ByVal newProfileName As String, ByVal Optional reloadProfileList As Boolean = True) As Boolean
        If File.Exists(profileLocation) Then
            ' When renaming the open profile, main is first given the chance to save pending
            ' changes, so they are on disk before the file is read and rewritten.
            If profileLocation = main.CurrentProfile Then
                main.PromptHardSave(main.CurrentProfile, main.ModifiedIndex)
            End If
            Dim textSTR As String = FileIO.FileSystem.ReadAllText(profileLocation)
            If textSTR.EndsWith("_1000") Then
                Try
                    textSTR = textSTR.Substring(0, textSTR.Count - 5)
                    Dim doc As XDocument = XDocument.Parse(main.EF_Decrypt_1000(textSTR, main.EPF_EncryptPASS_1000, main.EPF_EncryptSALT_1000, 128))
                    Dim Meta As XElement = doc.Root.Element("Meta")
                    If Meta.Element("App").Value = "vFlash Card" And Integer.Parse(ProductVersion.Replace(".", "")) >= Integer.Parse(Meta.Element("Min_Ver").Value) And Meta.Element("Type").Value = "EPF" Then
                        ' The name is changed only when Meta passes the same checks as in
                        ' LoadProfileList; the document is written back either way.
                        doc.Root.Element("Spec_0").Element("name").Value = newProfileName
                    End If
                    ' Re-encrypts with the same password, salt and size used for reading, appends
                    ' the "_1000" suffix and overwrites the file as UTF-8.
                    FileIO.FileSystem.WriteAllText(profileLocation, main.EF_Encrypt_1000(doc.ToString, main.EPF_EncryptPASS_1000, main.EPF_EncryptSALT_1000, 128) & "_1000", False, Encoding.UTF8)
                    If profileLocation = main.CurrentProfile Then
                        ' For the open profile, main is pointed at the selected row's file and
                        ' reloaded so the new name shows in its view panel.
                        main.CurrentProfile = main.AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\" & PM_ProfList(PM_ViewList.SelectedItems(0).Index)
                        main.Load_Profile(main.CurrentProfile)
                        main.Reload_Profile(main.CurrentViewPanel, True)
                    End If
                    If reloadProfileList = True Then
                        LoadProfileList()
                    End If
                    Return True
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Deletes the selected profile file after confirmation and clears AutoLoad when it named that
    ''' file.
    ''' </summary>
    Private Sub PM_DelProfile()
        Try
            If PM_ViewList.SelectedItems.Count > 0 Then
                Dim ques2 As String = "Are you sure you want to delete this profile?"
                If MessageBox.Show(ques2, Me.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                    If FileIO.FileSystem.FileExists(main.AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\" & PM_ProfList(PM_ViewList.SelectedItems(0).Index)) Then
                        FileIO.FileSystem.DeleteFile(main.AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\" & PM_ProfList(PM_ViewList.SelectedItems(0).Index))
                        ' Runs before LoadProfileList, which clears PM_ProfList; the selected
                        ' index still refers to the deleted file's entry at this point.
                        If Registry.GetValue(main.RegSTR, "AutoLoad", "n/a").ToString = PM_ProfList(PM_ViewList.SelectedItems(0).Index) Then
                            Registry.SetValue(main.RegSTR, "AutoLoad", "n/a")
                        End If
                    End If
                    LoadProfileList()
                    main.TestSlot_Null()
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Offers to save the current profile, closes this window and loads the selected file into
    ''' main's current view panel.
    ''' </summary>
    Private Sub PM_LoadProfile()
        Try
            If PM_ViewList.SelectedItems.Count > 0 Then
                If Not IsNothing(main.CurrentProfile) Then
                    main.PromptHardSave(main.CurrentProfile, main.ModifiedIndex)
                End If
                Me.Close()
                ' Uses the checked path, so a file removed since the list was built yields Nothing
                ' here.
                main.CurrentProfile = PM_GetSelectedProfilePath(True)
                main.Load_Profile(main.CurrentProfile)
                main.Reload_Profile(main.CurrentViewPanel, True)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the selected row to a full path: the first column is 1-based, so a row numbered "4"
    ''' uses PM_ProfList(3). With verifyPath the path is returned only if the file exists; with no
    ''' selection or no list the result is Nothing.
    ''' </summary>
    Private Function PM_GetSelectedProfilePath(Optional ByVal verifyPath As Boolean = True) As String
        If Not PM_ViewList Is Nothing Then
            If PM_ViewList.SelectedItems.Count > 0 Then
                Dim profPath As String = main.AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\" & PM_ProfList(CInt(PM_ViewList.SelectedItems(0).SubItems(0).Text) - 1)
                If verifyPath = True Then
                    If FileIO.FileSystem.FileExists(profPath) Then Return profPath
                Else
                    Return profPath
                End If
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the selected row's name column, or Nothing when there is no list or no selection.
    ''' </summary>
    Private Function PM_GetSelectedProfileName() As String
        If Not PM_ViewList Is Nothing Then
            If PM_ViewList.SelectedItems.Count > 0 Then
                Dim profName As String = PM_ViewList.SelectedItems(0).SubItems(1).Text
                Return profName
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Writes each column's width and display position as DWORD values under
    ''' main.vFcRegistryConfig, with a "_DI" suffix for the position; columns not yet created are
    ''' skipped. Always returns True.
    ''' </summary>
    Private Function PM_SaveState() As Boolean
        If Not PM_VL_Indx Is Nothing Then
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_Indx", PM_VL_Indx.Width, RegistryValueKind.DWord)
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_Indx_DI", PM_VL_Indx.DisplayIndex, RegistryValueKind.DWord)
        End If
        If Not PM_VL_PrNm Is Nothing Then
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_PrNm", PM_VL_PrNm.Width, RegistryValueKind.DWord)
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_PrNm_DI", PM_VL_PrNm.DisplayIndex, RegistryValueKind.DWord)
        End If
        If Not PM_VL_PrAv Is Nothing Then
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_PrAv", PM_VL_PrAv.Width, RegistryValueKind.DWord)
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_PrAv_DI", PM_VL_PrAv.DisplayIndex, RegistryValueKind.DWord)
        End If
        If Not PM_VL_PrCr Is Nothing Then
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_PrCr", PM_VL_PrCr.Width, RegistryValueKind.DWord)
            Registry.SetValue(main.vFcRegistryConfig, "PM_VL_PrCr_DI", PM_VL_PrCr.DisplayIndex, RegistryValueKind.DWord)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reverse of PM_SaveState: reads the same keys, falling back to widths 34, 275, 95 and 120 and
    ''' positions 0 to 3 when a value is missing. Always returns True.
    ''' </summary>
    Private Function PM_LoadState() As Boolean
        If Not PM_VL_Indx Is Nothing Then
            With PM_VL_Indx
                .Width = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_Indx", 34))
                .DisplayIndex = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_Indx_DI", 0))
            End With
        End If
        If Not PM_VL_PrNm Is Nothing Then
            With PM_VL_PrNm
                .Width = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_PrNm", 275))
                .DisplayIndex = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_PrNm_DI", 1))
            End With
        End If
        If Not PM_VL_PrAv Is Nothing Then
            With PM_VL_PrAv
                .Width = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_PrAv", 95))
                .DisplayIndex = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_PrAv_DI", 2))
            End With
        End If
        If Not PM_VL_PrCr Is Nothing Then
            With PM_VL_PrCr
                .Width = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_PrCr", 120))
                .DisplayIndex = CInt(Registry.GetValue(main.vFcRegistryConfig, "PM_VL_PrCr_DI", 3))
            End With
        End If
        Return True
    End Function
    Protected Friend Sub PM_NewProfile()
        ' All element and attribute names sit in the empty namespace, so the XML has no namespace
        ' prefixes and matches the plain names LoadProfileList asks for.
        Dim ns As XNamespace = XNamespace.Get("")
        Dim ROOT As XName = ns.GetName("Root")
        Dim MET_Name As XName = ns.GetName("Meta")
        Dim MET_App As XName = ns.GetName("App")
        Dim MET_Ver As XName = ns.GetName("Ver")
        Dim MET_MinVer As XName = ns.GetName("Min_Ver")
        Dim MET_Type As XName = ns.GetName("Type")
        Dim MET_DCrea As XName = ns.GetName("Date_Crea")
        Dim MET_DModi As XName = ns.GetName("Date_Modi")
        Dim SPSK_0 As XName = ns.GetName("Spec_0")
        Dim SPSK_0_auth As XName = ns.GetName("auth")
        Dim SPSK_0_name As XName = ns.GetName("name")
        Dim SPSK_0_desc As XName = ns.GetName("desc")
        Dim SPSK_0_cate As XName = ns.GetName("cate")
        Dim SPSK_0_vers As XName = ns.GetName("vers")
        Dim SPSK_0_date As XName = ns.GetName("date")
        Dim QSSK As XName = ns.GetName("Ques")
        Dim QSSK_shuf As XName = ns.GetName("shuf")
        Dim QSSK_writ As XName = ns.GetName("writ")
        Dim STAT As XName = ns.GetName("Stat")
        Dim STAT_fdat As XName = ns.GetName("fdat")
        Dim STAT_comp As XName = ns.GetName("comp")
        Dim STAT_time As XName = ns.GetName("time")
        Dim STAT_otim As XName = ns.GetName("otim")
        Dim STAT_scor As XName = ns.GetName("scor")
        Dim STAT_scor_best As XName = ns.GetName("best")
        Dim STAT_scor_wors As XName = ns.GetName("wors")
        Dim STAT_scor_tota As XName = ns.GetName("tota")
        Dim STAT_aver As XName = ns.GetName("aver")
        Dim FSTA As XName = ns.GetName("FSta")
        Try
            ' Builds a new profile only when the naming dialog returns OK; the name it stored in
            ' PM_ProfileNameSTR becomes the profile name.
            If PM_ProfileName() = DialogResult.OK Then
                If PM_ProfileNameSTR Is Nothing Then PM_ProfileNameSTR = "Untitled Profile"
                Try
                    ' Reads the default shuffle setting, defaulting to 1; when the read fails,
                    ' main.Def_Shuf keeps its earlier value.
                    main.Def_Shuf = Convert.ToInt32(Registry.GetValue(main.vFcRegistryConfig, "Def_Shuf", 1))
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
                Dim xdoc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))
                ' Min_Ver 2000 and Type "EPF" let LoadProfileList accept the file on any build
                ' whose dot-stripped version is at least 2000. The score attributes best, aver and
                ' wors start at -1, which the list shows as "0%"; the date attribute on Stat
                ' reuses the Spec_0 date name.
                xdoc.Add(New XElement(ROOT, New XElement(MET_Name, New XElement(MET_App, "vFlash Card"),
                                                             New XElement(MET_Ver, Me.ProductVersion.Replace(".", "")),
                                                             New XElement(MET_MinVer, "2000"),
                                                             New XElement(MET_Type, "EPF"),
                                                             New XElement(MET_DCrea, New XText(DateTime.Now.ToString)),
                                                             New XElement(MET_DModi, New XText(DateTime.Now.ToString))),
                                         New XElement(SPSK_0, New XElement(SPSK_0_auth, ""),
                                                              New XElement(SPSK_0_name, PM_ProfileNameSTR),
                                                              New XElement(SPSK_0_desc, ""),
                                                              New XElement(SPSK_0_cate, ""),
                                                              New XElement(SPSK_0_vers, ""),
                                                              New XElement(SPSK_0_date, "")),
                                         New XElement(QSSK, New XAttribute(QSSK_shuf, Convert.ToInt32(main.Def_Shuf).ToString),
                                                            New XAttribute(QSSK_writ, "1"),
                                                            ""),
                                         New XElement(STAT, New XAttribute(STAT_fdat, "0"),
                                                            New XAttribute(SPSK_0_date, "0"),
                                                            New XAttribute(STAT_comp, "0"),
                                                            New XElement(STAT_time, New XAttribute(STAT_otim, "0"),
                                                                                    New XAttribute(STAT_aver, "0"),
                                                                                    ""),
                                                            New XElement(STAT_scor, New XAttribute(STAT_scor_best, "-1"),
                                                                                    New XAttribute(STAT_aver, "-1"),
                                                                                    New XAttribute(STAT_scor_wors, "-1"),
                                                                                    New XAttribute(STAT_scor_tota, "0"),
                                                                                    "")
                                                           ),
                                          New XElement(FSTA, "")
                                        ))
                ' File name is "Profile_" plus the number main.IE_NextProfileINT returns, with the
                ' .epf extension.
                Dim tempname As String = main.AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\Profile_" & main.IE_NextProfileINT() & ".epf"
                ' Stored in the same encrypted form with the "_1000" suffix that LoadProfileList
                ' expects.
                FileIO.FileSystem.WriteAllText(tempname, main.EF_Encrypt_1000(xdoc.ToString, main.EPF_EncryptPASS_1000, main.EPF_EncryptSALT_1000, 128) & "_1000", False)
                ' Because PM_ProfileNameSTR still holds the new name, the rebuild also selects the
                ' new row.
                LoadProfileList()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Shows a modal naming dialog built in code and returns its DialogResult; on OK the entered
    ''' name is in PM_ProfileNameSTR. Returns None when building or showing the dialog throws.
    ''' </summary>
    Protected Friend Function PM_ProfileName(Optional forLegacy As Boolean = False, Optional defaultProfileName As String = Nothing) As DialogResult
        Try
            Using dlg_PM_Name As New Form
                Dim TB_LOADTHIS As New TextBox
                Dim LBL_SET As New Label
                Dim LBL_CANCEL As New Label

                Dim ProfNameLength As String = Nothing

                ' Prefills the box with the given name, or with a placeholder that is later
                ' treated as no name.
                If Not String.IsNullOrEmpty(defaultProfileName) Then
                    ProfNameLength = defaultProfileName
                Else
                    ProfNameLength = "Enter Profile Name"
                End If

                With dlg_PM_Name
                    .BackColor = main.Panel_Back
                    ' Client area is 395 by 88; the text box spans 15 to 380 horizontally, and the
                    ' two buttons sit 7 pixels under it.
                    .ClientSize = New System.Drawing.Size(395, 88)
                    .Controls.AddRange(New Control() {TB_LOADTHIS, LBL_SET, LBL_CANCEL})
                    .FormBorderStyle = FormBorderStyle.FixedSingle
                    .MaximizeBox = False
                    .MinimizeBox = False
                    .ShowInTaskbar = False
                    .StartPosition = FormStartPosition.CenterParent
                    .Text = Me.ProductName & " - Set Profile Name"
                End With
                With TB_LOADTHIS
                    .Location = New Point(15, 15)
                    .Size = New System.Drawing.Size(365, 21)
                    .Text = ProfNameLength
                    AddHandler .KeyUp, Sub(sender As Object, e As System.Windows.Forms.KeyEventArgs)
                                           Try
                                               If e.KeyCode = Keys.Enter Then
                                                   e.SuppressKeyPress = True
                                                   ' Enter accepts only non-empty text. The pattern has
                                                   ' no special characters, so this is a
                                                   ' case-insensitive substring test: any text
                                                   ' containing the placeholder, such as "enter profile
                                                   ' name", becomes "Untitled Profile".
                                                   If TB_LOADTHIS.Text.Count > 0 Then
                                                       If Regex.IsMatch(TB_LOADTHIS.Text, "Enter Profile Name", RegexOptions.IgnoreCase) Then
                                                           PM_ProfileNameSTR = "Untitled Profile"
                                                       Else
                                                           PM_ProfileNameSTR = TB_LOADTHIS.Text
                                                       End If
                                                       dlg_PM_Name.DialogResult = Windows.Forms.DialogResult.OK
                                                       dlg_PM_Name.Close()
                                                   End If
                                               ElseIf e.KeyCode = Keys.Escape Then
                                                   e.SuppressKeyPress = True
                                                   dlg_PM_Name.DialogResult = Windows.Forms.DialogResult.Cancel
                                                   dlg_PM_Name.Close()
                                               End If
                                           Catch ex As Exception
                                               Console.WriteLine(ex.ToString)
                                           End Try
                                       End Sub
                End With
                With LBL_CANCEL
                    .BackColor = Color.Transparent
                    .BackgroundImage = My.Resources.pm_pn_cancel_norm
                    ' Right-aligned 15 pixels from the edge: 395 - 15 - 75 puts Cancel at x = 305.
                    .Location = New Point(dlg_PM_Name.ClientRectangle.Right - 15 - 75, TB_LOADTHIS.Location.Y + TB_LOADTHIS.Height + 7)
                    .Size = New System.Drawing.Size(75, 29)
                    AddHandler .MouseDown, Sub(sender As Object, e As MouseEventArgs)
                                               Try
                                                   If e.Button = MouseButtons.Left Then
                                                       LBL_CANCEL.BackgroundImage = My.Resources.pm_pn_cancel_pres
                                                   End If
                                               Catch ex As Exception
                                                   Console.WriteLine(ex.ToString)
                                               End Try
                                           End Sub
                    AddHandler .MouseUp, Sub(sender As Object, e As MouseEventArgs)
                                             Try
                                                 If e.Button = MouseButtons.Left Then
                                                     LBL_CANCEL.BackgroundImage = My.Resources.pm_pn_cancel_norm
                                                 End If
                                             Catch ex As Exception
                                                 Console.WriteLine(ex.ToString)
                                             End Try
                                         End Sub
                    AddHandler .MouseLeave, Sub(sender As Object, e As EventArgs)
                                                Try
                                                    LBL_CANCEL.BackgroundImage = My.Resources.pm_pn_cancel_norm
                                                Catch ex As Exception
                                                    Console.WriteLine(ex.ToString)
                                                End Try
                                            End Sub
                    ' Cancel leaves PM_ProfileNameSTR unchanged.
                    AddHandler .MouseClick, Sub(sender As Object, e As MouseEventArgs)
                                                Try
                                                    If e.Button = MouseButtons.Left Then
                                                        dlg_PM_Name.DialogResult = Windows.Forms.DialogResult.Cancel
                                                        dlg_PM_Name.Close()
                                                    End If
                                                Catch ex As Exception
                                                    Console.WriteLine(ex.ToString)
                                                End Try
                                            End Sub
                End With
                With LBL_SET
                    .BackColor = Color.Transparent
                    .BackgroundImage = My.Resources.pm_pn_set_norm
                    ' Placed 5 pixels left of Cancel: 305 - 75 - 5 puts Set at x = 225.
                    .Location = New Point(LBL_CANCEL.Location.X - 75 - 5, TB_LOADTHIS.Location.Y + TB_LOADTHIS.Height + 7)
                    .Size = New System.Drawing.Size(75, 29)
                    AddHandler .MouseDown, Sub(sender As Object, e As MouseEventArgs)
                                               Try
                                                   If e.Button = MouseButtons.Left Then
                                                       LBL_SET.BackgroundImage = My.Resources.pm_pn_set_pres
                                                   End If
                                               Catch ex As Exception
                                                   Console.WriteLine(ex.ToString)
                                               End Try
                                           End Sub
                    AddHandler .MouseUp, Sub(sender As Object, e As MouseEventArgs)
                                             Try
                                                 If e.Button = MouseButtons.Left Then
                                                     LBL_SET.BackgroundImage = My.Resources.pm_pn_set_norm
                                                 End If
                                             Catch ex As Exception
                                                 Console.WriteLine(ex.ToString)
                                             End Try
                                         End Sub
                    AddHandler .MouseLeave, Sub(sender As Object, e As EventArgs)
                                                Try
                                                    LBL_SET.BackgroundImage = My.Resources.pm_pn_set_norm
                                                Catch ex As Exception
                                                    Console.WriteLine(ex.ToString)
                                                End Try
                                            End Sub
                    AddHandler .MouseClick, Sub(sender As Object, e As MouseEventArgs)
                                                Try
                                                    If e.Button = MouseButtons.Left Then
                                                        ' Same acceptance rule as the Enter key: non-empty
                                                        ' text is required, and text containing the
                                                        ' placeholder becomes "Untitled Profile".
                                                        If TB_LOADTHIS.Text.Count > 0 Then
                                                            If Regex.IsMatch(TB_LOADTHIS.Text, "Enter Profile Name", RegexOptions.IgnoreCase) Then
                                                                PM_ProfileNameSTR = "Untitled Profile"
                                                            Else
                                                                PM_ProfileNameSTR = TB_LOADTHIS.Text
                                                            End If
                                                            dlg_PM_Name.DialogResult = Windows.Forms.DialogResult.OK
                                                            dlg_PM_Name.Close()
                                                        End If
                                                    End If
                                                Catch ex As Exception
                                                    Console.WriteLine(ex.ToString)
                                                End Try
                                            End Sub
                End With
                ' Blocks until the dialog closes by Enter, Escape, a button or its close box.
                dlg_PM_Name.ShowDialog()
                If forLegacy Then
                    ' In legacy mode the name is also copied to main.IE_QPk1_Name, whatever the
                    ' dialog result.
                    main.IE_QPk1_Name = PM_ProfileNameSTR
                End If
                Return dlg_PM_Name.DialogResult
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return DialogResult.None
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Enter in the list loads the selected profile, but only when exactly one row is selected.
    ''' </summary>
    Private Sub PM_ViewList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only Enter is suppressed here; other keys keep their default list handling.
        Select Case e.KeyCode
            Case Keys.Enter
                e.SuppressKeyPress = True
                If PM_ViewList.SelectedItems.Count = 1 Then
                    PM_LoadProfile()
                End If
        End Select
    End Sub
End Class
