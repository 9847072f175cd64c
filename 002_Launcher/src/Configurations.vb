' Lets the user pick a theme file and copies its settings into the registry for the running
' program. The chosen file is loaded as XML and its root element picks the path: a "Root" document
' is read element by element with XDocument, while a "PackageTheme" document is read into the
' typed PackageTheme dataset. Both paths first check that the theme targets Program and that
' Program_Version meets the theme's required version. They then show the theme details through
' main.PresetMode_Text and write values only after OK. Afterwards the Root path offers
' Application.Restart and the PackageTheme path calls RestartSettings.
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Diagnostics
Imports System.Security.AccessControl
Imports System.Windows.Forms
Imports System.Security
Imports Microsoft.Win32
Imports System.Xml.Linq
Imports Launcher.PackageTheme
Imports System.Resources
Imports System.Data

Namespace Launcher
Partial Public Class config
    Inherits Form

#Region "Locate"
    ''' <summary>
    ''' Handles a mouse click on the locate button, so it receives MouseEventArgs and can tell which
    ''' button was pressed.
    ''' </summary>
    Protected Friend Sub LocateBTN_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) 'Locate Button
        ' Any exception after this, such as a malformed file, a missing element or a value the
        ' registry rejects, goes to the handler at the end of this sub, which shows a message.
        On Error GoTo LocateError
        ' A right click does nothing; any other button opens the dialog.
        If e.Button = MouseButtons.Right Then Exit Sub
        Dim Locate As New OpenFileDialog
        With Locate
            .DefaultExt = "et"
            .Filter = "Pelronor Theme File|*.et"
            ' The Themes folder is the starting folder only when it already exists under the
            ' per-program path.
            If FileIO.FileSystem.DirectoryExists("C:\Users\All Users\Pelronor\" & Program & "\Themes") Then
                .InitialDirectory = "C:\Users\All Users\Pelronor\" & Program & "\Themes"
            Else
                .InitialDirectory = String.Empty
            End If
            .Title = Program & " - Locate Theme"
        End With
        ' If the dialog is cancelled, nothing is read, and the dialog is disposed below.
        If Locate.ShowDialog = DialogResult.OK Then
            Dim doc As XDocument = XDocument.Load(Locate.FileName)
            ' Only the root's local name is compared, so namespaces on it do not matter; a root
            ' that is neither "Root" nor "PackageTheme" ends the sub.
            If doc.Root.Name.LocalName = "Root" Then
                ' Versions are compared as version numbers, part by part.
                If (doc.Element("Root").Element("Application").Value.ToString = Program) And (New Version(Program_Version) >= New Version(doc.Element("Root").Element("Required").Value.ToString)) Then
                    ' Building this text reads the Theme, Author and Comment elements, so a
                    ' missing one throws here, before any registry write, and goes to the handler.
                    If main.PresetMode_Text(vbNewLine & "Theme Name: " & doc.Element("Root").Element("Theme").Value.ToString & vbNewLine _
                                              & "Author: " & doc.Element("Root").Element("Author").Value.ToString & vbNewLine _
                                              & "Application: " & doc.Element("Root").Element("Application").Value.ToString & vbNewLine _
                                              & "Required Version: " & doc.Element("Root").Element("Required").Value.ToString & vbNewLine _
                                              & "Comment: " & doc.Element("Root").Element("Comment").Value.ToString & vbNewLine & vbNewLine, 2, Nothing) = DialogResult.OK Then


                        ' The Application element equals Program at this point, so the key is
                        ' main.RegSTR, then the program name, then "\Config".
                        Dim App_Name As String = doc.Element("Root").Element("Application").Value.ToString

                        ' Values are written one at a time, so a missing element later in this
                        ' list throws after the earlier values are already stored.
                        Registry.SetValue(main.RegSTR & App_Name & "\Config", "!Icon", doc.Element("Root").Element("Icon").Value.ToString, RegistryValueKind.String)
                        ' With DWord kind the element text must convert to a 32-bit integer, such
                        ' as "255"; text like "red" throws and lands in the handler.
                        Registry.SetValue(main.RegSTR & App_Name & "\Config", "Buttons", doc.Element("Root").Element("Buttons").Value.ToString, RegistryValueKind.DWord)
                        Registry.SetValue(main.RegSTR & App_Name & "\Config", "Config", doc.Element("Root").Element("Config").Value.ToString, RegistryValueKind.DWord)
                        Registry.SetValue(main.RegSTR & App_Name & "\Config", "Text", doc.Element("Root").Element("Text").Value.ToString, RegistryValueKind.DWord)
                        Registry.SetValue(main.RegSTR & App_Name & "\Config", "HorLine", doc.Element("Root").Element("HorLine").Value.ToString, RegistryValueKind.DWord)
                        Registry.SetValue(main.RegSTR & App_Name & "\Config", "Description", doc.Element("Root").Element("Description").Value.ToString, RegistryValueKind.DWord)
                        ' Mode 0 asks for confirmation; only OK restarts, and otherwise the new
                        ' values stay stored but unused until the next start.
                        If main.PresetMode_Text(Program & " is required to be restarted " & vbNewLine & "in order to apply changes. Restart now?", 0, Nothing) = DialogResult.OK Then
                            ' The flag is set before Application.Restart, which closes the running
                            ' forms, so it is already in place during that shutdown.
                            main.BypassClose = True
                            Application.Restart()
                        End If
                    End If
                Else
                    ' Reached when the theme names another program or needs a newer version than
                    ' Program_Version.
                    main.PresetMode_Text("990", 3, Nothing)
                End If

            ElseIf doc.Root.Name.LocalName = "PackageTheme" Then
                On Error GoTo LocateError
                Dim Theme As New PackageTheme
                ' IgnoreSchema fills the dataset's own tables from the file's data and skips any
                ' schema the file carries inline.
                Theme.ReadXml(Locate.FileName, XmlReadMode.IgnoreSchema)
                ' A file with no rows in the theme table writes nothing and falls through to the
                ' dispose below.
                If Theme.Pelronor_Theme_Table.Rows.Count > 0 Then
                    ' Only the first row is used; further rows are ignored.
                    Dim Row As PackageTheme.Pelronor_Theme_TableRow = CType(Theme.Pelronor_Theme_Table.Rows(0), PackageTheme.Pelronor_Theme_TableRow)
                    With Row
                        ' Theme, Author, Application and Required must be present; Comment is
                        ' optional and shows as an empty string when absent.
                        If Not .IsThemeNull And Not .IsAuthorNull And Not .IsApplicationNull And Not .IsRequiredNull Then
                            ' The same check as the Root path, written the other way round: the
                            ' required version must not exceed Program_Version.
                            If (.Application = Program) And (New Version(.Required) <= New Version(Program_Version)) Then
                                If main.PresetMode_Text(vbNewLine & "Theme Name: " & .Theme & vbNewLine _
                                              & "Author: " & .Author & vbNewLine _
                                              & "Application: " & .Application & vbNewLine _
                                              & "Required Version: " & .Required & vbNewLine _
                                              & "Comment: " & If(.IsCommentNull, String.Empty, .Comment) & vbNewLine & vbNewLine, 2, Nothing) = DialogResult.OK Then
                                    ' Unlike the Root path, each setting here is optional and is
                                    ' written only when present, to Prog_Config_RegSTR instead of
                                    ' a key built from main.RegSTR.
                                    If Not .IsIconNull Then
                                        Registry.SetValue(Prog_Config_RegSTR, "!Icon", .Icon, RegistryValueKind.String)
                                    End If
                                    If Not .IsButtonsNull Then
                                        Registry.SetValue(Prog_Config_RegSTR, "Buttons", .Buttons, RegistryValueKind.DWord)
                                    End If
                                    If Not .IsConfigNull Then
                                        Registry.SetValue(Prog_Config_RegSTR, "Config", .Config, RegistryValueKind.DWord)
                                    End If
                                    If Not .IsTextNull Then
                                        Registry.SetValue(Prog_Config_RegSTR, "Text", .Text, RegistryValueKind.DWord)
                                    End If
                                    If Not .IsHorLineNull Then
                                        Registry.SetValue(Prog_Config_RegSTR, "HorLine", .HorLine, RegistryValueKind.DWord)
                                    End If
                                    If Not .IsDescriptionNull Then
                                        Registry.SetValue(Prog_Config_RegSTR, "Description", .Description, RegistryValueKind.DWord)
                                    End If

                                    If (.Application = Program) And (New Version(.Required) <= New Version(Program_Version)) Then
                                        If (Program = "Wallpaper Switcher") And (Program_Version >= "1.1.0.0") Then
                                            ' These extra keys are written only for the program
                                            ' named in the check above; a theme for any other
                                            ' program skips them.
                                            If Not .IsConfig_BackNull Then
                                                Registry.SetValue(Prog_Config_RegSTR, "Config_Background", .Config_Back, RegistryValueKind.Binary)
                                            End If
                                            If Not .IsMainNull Then
                                                Registry.SetValue(Prog_Config_RegSTR, "Main", .Main, RegistryValueKind.DWord)
                                            End If
                                            If Not .IsMain_BackNull Then
                                                Registry.SetValue(Prog_Config_RegSTR, "Main_Background", .Main_Back, RegistryValueKind.Binary)
                                            End If
                                            If Not .IsWall_ActiveNull Then
                                                Registry.SetValue(Prog_Config_RegSTR, "Wall_Active", .Wall_Active, RegistryValueKind.DWord)
                                            End If
                                            If Not .IsWall_FadeNull Then
                                                Registry.SetValue(Prog_Config_RegSTR, "Wall_Fade", .Wall_Fade, RegistryValueKind.DWord)
                                            End If
                                            If Not .IsSwitchNull Then
                                                Registry.SetValue(Prog_Config_RegSTR, "Switch", .Switch, RegistryValueKind.DWord)
                                            End If
                                            If Not .IsSwitch_TextNull Then
                                                Registry.SetValue(Prog_Config_RegSTR, "Switch_Text", .Switch_Text, RegistryValueKind.DWord)
                                            End If
                                        End If
                                    End If
                                    ' This path does not prompt for a restart itself; it hands off
                                    ' to RestartSettings.
                                    RestartSettings(True)
                                Else
                                    ' Declining the theme details leaves the registry unchanged.
                                    Exit Sub
                                End If
                            Else
                                main.PresetMode_Text("990", 3, Nothing)
                            End If
                        Else
                            ' A row missing any of the four required fields is reported with the
                            ' same text as a file that fails to parse.
                            main.PresetMode_Text("991", 3, "Corrupt Theme File")
                            Exit Sub
                        End If
                    End With
                End If
            Else
                Exit Sub
            End If
        End If
        ' Reached after a cancelled dialog, a completed Root import or a PackageTheme file with no
        ' rows.
        Locate.Dispose()
        ' This keeps the normal path from running into the error handler below.
        Exit Sub
' Every exception raised after the On Error line ends here, including a bad version string, a
' missing element or unreadable XML.
LocateError:
        main.PresetMode_Text("991", 3, "Corrupt Theme File")
    End Sub
#End Region

End Class
End Namespace
