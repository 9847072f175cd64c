' Lets the user pick a theme file, checks it against the running program, and copies its settings
' into the registry. One mouse handler runs the whole path: an open-file dialog, an XML load, and
' then one of two readers chosen by the name of the root element. A root named Root is read
' element by element with LINQ to XML and written under a key built from main.RegSTR. A root named
' PackageTheme is read into the typed PackageTheme dataset and written under Prog_Config_RegSTR.
' Both readers require the theme's Application to equal Program and its Required version to be no
' higher than Program_Version, and both ask for confirmation before writing.
Imports System.ComponentModel
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.IO
Imports System.Data
Imports My.Resources
Imports System.Xml.Linq
Imports Launcher.Pelronor.Communication
Namespace Launcher
Partial Public Class ConfigurationMain
    Inherits Form
#Region "Initialize"

#End Region

    ''' <summary>
    ''' Only a right click is ignored; any other button opens the dialog. The OpenFileDialog is
    ''' created before the Try so that Finally disposes it on every exit path, including each Exit
    ''' Sub inside the Try.
    ''' </summary>
    Protected Friend Sub LocateBTN_Click(sender As Object, e As MouseEventArgs)
        Dim OFD As New OpenFileDialog
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Exit Sub
            End If
            With OFD
                .DefaultExt = "et"
                .Filter = "Pelronor Theme File|*.et"
                ' The shared Themes folder for this program is offered only when it exists;
                ' otherwise an empty InitialDirectory leaves the starting folder to the dialog.
                If FileIO.FileSystem.DirectoryExists("C:\Users\All Users\Pelronor\" & Program & "\Themes") = True Then
                    .InitialDirectory = "C:\Users\All Users\Pelronor\" & Program & "\Themes"
                Else
                    .InitialDirectory = String.Empty
                End If
                .Title = Program & " - Locate Theme"
            End With
            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Cancelling the dialog skips everything. The whole file is loaded before its root
                ' is checked, so a file that is not well-formed XML throws here and goes to the
                ' Catch block.
                Dim XMLDoc As XDocument = XDocument.Load(OFD.FileName)
                Dim program_name As String
                ' The root element name picks the format: Root is read with LINQ to XML,
                ' PackageTheme with the typed dataset, and any other name ends the handler with no
                ' message.
                If XMLDoc.Root.Name.LocalName = "Root" Then
                    ' Required is compared to Program_Version as version numbers, so the check
                    ' follows numeric version order.
                    If XMLDoc.Element("Root").Element("Application").Value.ToString = Program AndAlso New Version(Program_Version) >= New Version(XMLDoc.Element("Root").Element("Required").Value.ToString) Then
                        ' Every element shown in the summary must exist, because Element returns
                        ' Nothing for a missing one and reading Value then throws; this happens
                        ' before any registry write.
                        If main.PresetMode_Text(vbCrLf & "Theme Name: " & XMLDoc.Element("Root").Element("Theme").Value.ToString & vbCrLf & _
                           "Author: " & XMLDoc.Element("Root").Element("Author").Value.ToString & vbCrLf & _
                           "Application: " & XMLDoc.Element("Root").Element("Application").Value.ToString & vbCrLf & _
                           "Required Version: " & XMLDoc.Element("Root").Element("Required").Value.ToString & vbCrLf & _
                           "Comment: " & XMLDoc.Element("Root").Element("Comment").Value.ToString & vbCrLf & vbCrLf, 2, Nothing) = Windows.Forms.DialogResult.OK Then
                            program_name = XMLDoc.Element("Root").Element("Application").Value.ToString
                            ' The writes run in a fixed order with no rollback, so if a later
                            ' element such as HorLine is missing, the values already written stay.
                            ' For the DWord entries the element text must convert to a 32-bit
                            ' integer, or SetValue throws and the remaining writes are skipped.
                            ' program_name equals Program here, as checked above.
                            Registry.SetValue(main.RegSTR & program_name & "\Config", "!Icon", XMLDoc.Element("Root").Element("Icon").Value.ToString, RegistryValueKind.String)
                            Registry.SetValue(main.RegSTR & program_name & "\Config", "Buttons", XMLDoc.Element("Root").Element("Buttons").Value.ToString, RegistryValueKind.DWord)
                            Registry.SetValue(main.RegSTR & program_name & "\Config", "Config", XMLDoc.Element("Root").Element("Config").Value.ToString, RegistryValueKind.DWord)
                            Registry.SetValue(main.RegSTR & program_name & "\Config", "Text", XMLDoc.Element("Root").Element("Text").Value.ToString, RegistryValueKind.DWord)
                            Registry.SetValue(main.RegSTR & program_name & "\Config", "HorLine", XMLDoc.Element("Root").Element("HorLine").Value.ToString, RegistryValueKind.DWord)
                            Registry.SetValue(main.RegSTR & program_name & "\Config", "Description", XMLDoc.Element("Root").Element("Description").Value.ToString, RegistryValueKind.DWord)
                            ' The new values take effect only after a restart, so the user is
                            ' asked; declining leaves them in the registry for the next start.
                            If main.PresetMode_Text(Program & " is required to be restarted " & vbCrLf & "in order to apply changes. Restart now?", 0, Nothing) = Windows.Forms.DialogResult.OK Then
                                ' The flag is set before Application.Restart closes the forms.
                                main.BypassClose = True
                                Application.Restart()
                            End If
                        End If
                    Else
                        ' Reached when the Application name differs or the theme needs a newer
                        ' version than Program_Version.
                        main.PresetMode_Text("990", 3, Nothing)
                    End If
                ElseIf XMLDoc.Root.Name.LocalName = "PackageTheme" Then 'DataSet
                    Dim Theme As New PackageTheme
                    ' IgnoreSchema reads the data into the dataset's own schema and drops any
                    ' inline schema, so values for columns the schema does not define are
                    ' discarded.
                    Theme.ReadXml(OFD.FileName, XmlReadMode.IgnoreSchema)
                    ' Only the first row is used and extra rows are ignored; a file with no rows
                    ' ends the handler without any message.
                    If Theme.Pelronor_Theme_Table.Rows.Count > 0 Then
                        Dim CurrentRow As PackageTheme.Pelronor_Theme_TableRow = CType(Theme.Pelronor_Theme_Table.Rows(0), PackageTheme.Pelronor_Theme_TableRow)
                        With CurrentRow
                            ' Theme, Author, Application and Required are mandatory; every other
                            ' field is optional and is checked for null before use.
                            If Not .IsThemeNull And Not .IsAuthorNull And Not .IsApplicationNull And Not .IsRequiredNull Then
                                If .Application = Program And (New Version(.Required) <= New Version(Program_Version)) Then
                                    Dim iResponse As String = "Theme Name: " & .Theme & vbCrLf & _
                                                              "Author: " & .Author & vbCrLf & _
                                                              "Application: " & .Application & vbCrLf & _
                                                              "Required Version: " & .Required & vbCrLf & _
                                                              "Comment: " & If(.IsCommentNull, String.Empty, .Comment) & vbCrLf & vbCrLf
                                    ' Unlike the Root branch, this confirmation uses a standard
                                    ' MessageBox; Cancel leaves the registry untouched.
                                    Dim ResultButton As DialogResult = MessageBox.Show(iResponse, Program & " - Install Theme", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                                    If ResultButton = Windows.Forms.DialogResult.OK Then
                                        ' Only fields present in the file are written; a missing
                                        ' field keeps whatever value the registry already holds
                                        ' under Prog_Config_RegSTR.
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
                                        ' Repeats the check above before the program-specific
                                        ' values are written.
                                        If .Application = Program And (New Version(.Required) <= New Version(Program_Version)) Then
                                            ' These extra values apply only to this program, and
                                            ' here Program_Version is compared as a string.
                                            If Program = "Wallpaper Switcher" And (Program_Version >= "1.1.0.0") Then
                                                ' Config_Back and Main_Back are stored as Binary,
                                                ' while the other values in this block are stored as
                                                ' DWord.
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

                                        ' ProgramVersion is compared as a number here, unlike the
                                        ' string Program_Version used above. Either branch runs
                                        ' only after the user confirmed and every write above
                                        ' succeeded.
                                        If Program = "Wallpaper Switcher" AndAlso ProgramVersion >= 1300 Then
                                            LoadCustomizationSettings()
                                            PelronorSendMessage(AppList.WallpaperSwitcher, 1300, "ws0a03")
                                        Else
                                            RestartSettings(True)
                                        End If
                                    Else
                                        Exit Sub
                                    End If
                                Else
                                    ' Same message as for a Root theme that does not match this
                                    ' program or version.
                                    main.PresetMode_Text("990", 3, Nothing)
                                End If
                            Else
                                ' A theme missing any mandatory field is reported as corrupt, and
                                ' nothing is written.
                                main.PresetMode_Text("991", 3, "Corrupt Theme File")
                                Exit Sub
                            End If
                        End With
                    End If
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Every failure, including a malformed file or a rejected registry write, is written
            ' to the console and shown to the user.
            Console.WriteLine(ex.ToString)
            ' Registry values written before the exception stay in place, and Finally still
            ' disposes the dialog.
            MessageBox.Show(ex.Message, Program & " - Install Theme", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            OFD.Dispose()
        End Try
    End Sub

End Class
End Namespace
