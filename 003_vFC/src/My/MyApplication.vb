' Prepares the main form at start-up and may open a profile passed as the first command-line
' argument. If that file lies outside the profiles folder, the user may import it. An import
' copies the file into the Profiles folder under a name built from IE_NextProfileINT, and the copy
' is opened instead. The resulting path is then loaded and reloaded, and args runs last. Unhandled
' exceptions show a fatal-error message and close the application.
Imports System.IO

Namespace My
    Partial Friend Class MyApplication
        Private firstInstance As Boolean = False

        Public Sub vFC_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' The component check sets CoreSTR, which the instance check and the profile load
            ' below need; the window opens on the Q&A view.
            My.Forms.main.Critical_ComponentSearch()
            My.Forms.main.SingleInstance("vFlashCard", True)
            My.Forms.main.CurrentViewPanel = My.Forms.main.VP_Que
            ' Only the first argument is examined; with none, start-up goes straight to args().
            If e.CommandLine.Count > 0 Then
                Dim ProfilePath As String = e.CommandLine.Item(0).ToString
                ' Full directory of the argument, e.g. "C:\Packs\a.epf" gives "C:\Packs"; a profile
                ' from the profiles folder is loaded as it is, and a switch such as "/co" is left to args().
                Dim ProfileDirectory As String = Path.GetDirectoryName(Path.GetFullPath(ProfilePath))
                ' The pattern's leading dot matches any character and case is ignored, so
                ' "pack.EPF" and "pack.ep" both pass but "pack.epfx" does not.
                If Not ProfileDirectory = Path.GetDirectoryName(Path.GetFullPath(My.Forms.main.AppDataSTR & Global.vFC.main.vFC_Path)) AndAlso Text.RegularExpressions.Regex.IsMatch(ProfilePath, ".epf?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    If System.Windows.Forms.MessageBox.Show("Would you like to Import the Question Pack?", My.Forms.main.ProductName, Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        Try
                            With My.Forms.main
                                Dim filename As String = "Profile_" & .IE_NextProfileINT() & ".epf"
                                ' File.Copy without the overwrite flag throws if the target name
                                ' already exists, which ends in the Catch like any other copy
                                ' failure.
                                File.Copy(ProfilePath, .AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\" & filename)
                                ProfilePath = .AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\" & filename
                                System.Windows.Forms.MessageBox.Show("The Importation Process has been Successfully Completed", .ProductName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                            End With
                        Catch ex As Exception
                            System.Windows.Forms.MessageBox.Show("The Importation Process Failed", My.Forms.main.ProductName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                            ' Clearing the path makes the check below skip loading after a failed
                            ' import.
                            ProfilePath = ""
                        End Try
                    End If
                End If
                ' An empty string equals Nothing in VB, so the cleared path is caught here; the
                ' suffix is checked again because a declined or skipped import leaves the original
                ' argument, which may be a switch.
                If Not ProfilePath = Nothing AndAlso Text.RegularExpressions.Regex.IsMatch(ProfilePath, ".epf?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    My.Forms.main.CurrentProfile = ProfilePath
                    My.Forms.main.Load_Profile(My.Forms.main.CurrentProfile)
                    My.Forms.main.Reload_Profile()
                End If
            End If
            My.Forms.main.args()
        End Sub

        Public Sub vFC_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                System.Windows.Forms.MessageBox.Show("vFlash Card Encountered a Fatal Error and will Now Close.", "vFlash Card - Fatal Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                ' If showing the message itself throws, the error is only written to the console.
                e.ExitApplication = True
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End Sub
    End Class
End Namespace
