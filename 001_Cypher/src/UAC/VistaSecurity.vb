' Helpers for User Account Control: detecting Windows Vista or later and administrator membership,
' drawing the elevation shield on buttons, and starting processes with the runas verb so Windows
' asks for elevation. RestartElevated relaunches the current executable elevated and exits only if
' the start succeeded. Run_Elevated and Launcher_Admin build paths from values under
' HKEY_LOCAL_MACHINE and silently do nothing on any error. GetUACShieldImage renders a shielded
' button offscreen once, crops the shield out of it, and caches the bitmap for later calls.
Imports System.Diagnostics.Process, System.ComponentModel, System.Environment, System.Security.Principal, System.Runtime.InteropServices, System.Windows.Forms, System.Diagnostics
Imports System.Drawing
Imports Microsoft.Win32
Namespace UAC
Public NotInheritable Class VistaSecurity
#Region "Kernel32 commands"
    Public Const BCM_FIRST As Integer = 5632
    ''' <summary>
    ''' Sent with a nonzero lParam to show the shield and with zero to hide it, as AddUACShield
    ''' does.
    ''' </summary>
    Public Const BCM_SETSHIELD As Integer = (BCM_FIRST + &HC)
    <DllImport("user32")> Public Shared Function SendMessage(hWnd As System.IntPtr, msg As UInt32, wParam As UInt32, lParam As UInt32) As UInt32
    End Function
#End Region
#Region "Verification"
    Public Shared Function IsVistaOrHigher() As Boolean
        ' Major version 6 is Vista; later releases report 6 or higher, so they pass too.
        Return Not (OSVersion.Version.Major < 6)
    End Function
    Public Shared Function IsAdmin() As Boolean
        Dim Wi As WindowsIdentity = WindowsIdentity.GetCurrent
        Dim Wp As New WindowsPrincipal(Wi)
        Return Wp.IsInRole(WindowsBuiltInRole.Administrator)
    End Function
#End Region
#Region "Buttons"
    Public Shared Sub AddShieldToButton(ByVal b As Button)
        ' The shield only draws on a system-styled button, so FlatStyle is switched before the
        ' message is sent.
        b.FlatStyle = FlatStyle.System
        SendMessage(b.Handle, BCM_SETSHIELD, 0, &HFFFFFFFFUI)
    End Sub
#End Region
#Region "Elevated Apps"
    Public Shared Sub RestartElevated()
        Dim procInfo As New ProcessStartInfo
        procInfo.UseShellExecute = True
        procInfo.WorkingDirectory = Environment.CurrentDirectory
        procInfo.FileName = Application.ExecutablePath
        procInfo.Verb = "runas"
        Try
            ' Cancelling the consent prompt raises Win32Exception; returning here keeps the
            ' current instance running instead of exiting.
            Dim proc As Process = Process.Start(procInfo)
        Catch ex As Win32Exception
            Return
        End Try
        Application.Exit()
    End Sub
    Public Shared Sub Run_Elevated(ByVal Application As String)
        ' Any failure, including a missing registry value or a cancelled prompt, jumps to E and
        ' returns without notice.
        On Error GoTo E
        ' The raw Application name is appended before the renaming below, so the folder keeps the
        ' display name while the file gets the short one: base + "Unit Converter" +
        ' "\Converter.exe".
        Dim Install_Location = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", Nothing) & Application
        If Application = "Unit Converter" Then
            Application = "Converter"
        ElseIf Application = "vFlash Card" Then
            Application = "vFlashCard"
        End If
        Install_Location = Install_Location & "\" & Application & ".exe"
        Dim procInfo As New ProcessStartInfo
        procInfo.UseShellExecute = True
        procInfo.FileName = Install_Location
        procInfo.Verb = "runas"
        Dim proc = Process.Start(procInfo)
        Exit Sub
E:
    End Sub
    Public Shared Sub Launcher_Admin(ByVal ApplicationSTR As String, Optional ByVal Pelronor_Application As Boolean = True)
        On Error GoTo LD
        Dim Str_Value As String = Nothing
        ' For launcher entries the argument is a value name under the Launcher subkey whose data
        ' is the executable path; otherwise it is the path itself.
        If Pelronor_Application = True Then
            Str_Value = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", ApplicationSTR, Nothing)
        Else
            Str_Value = ApplicationSTR
        End If
        ' A path that does not name an existing file ends the call before Windows asks for
        ' consent.
        If FileIO.FileSystem.FileExists(Str_Value) = False Then Exit Sub
        Dim procInfo As New ProcessStartInfo
        With procInfo
            .UseShellExecute = True
            .FileName = Str_Value
            .Verb = "runas"
        End With
        Dim proc As Process = Process.Start(procInfo)
LD:
    End Sub
#End Region
#Region "User Shield Settings"
    Public Shared Sub AddUACShield(ByVal BTN As Button)
        If OSVersion.Version.Major >= 6 Then
            ' Non-admins get the shield only on enabled buttons, and admins have it cleared; a
            ' disabled button for a non-admin is left unchanged.
            If IsAdmin() = False And BTN.Enabled = True Then
                BTN.FlatStyle = FlatStyle.System
                SendMessage(BTN.Handle, BCM_SETSHIELD, 0, &HFFFFFFFFUI)
            ElseIf IsAdmin() = True Then
                ' Unlike the branch above, FlatStyle is not changed when clearing the shield.
                SendMessage(BTN.Handle, BCM_SETSHIELD, 0, 0)
            End If
        End If
    End Sub
    Public Shared Function GetUACShieldImage() As Bitmap
        Try
            ' Static keeps the cropped bitmap across calls, so the button is rendered at most once
            ' after a successful build; a throw before the cache is set returns Nothing and leaves
            ' it empty.
            Static _UACShieldSmall As Bitmap = Nothing
            If _UACShieldSmall Is Nothing Then
                Using btnElevate As New Button
                    btnElevate.Text = " "
                    btnElevate.Size = New Size(50, 50)
                    Call VistaSecurity.AddShieldToButton(btnElevate)
                    Using btnImage As New Bitmap(50, 50)
                        'For Reasons I don't understand, you must call .Refresh() for DrawToBitmap() to work.
                        btnElevate.Refresh()
                        btnElevate.DrawToBitmap(btnImage, New Rectangle(0, 0, 50, 50))
                        'Find boundaries of shield (there is whitespace around shield in source image)
                        Dim left As Integer = 50
                        Dim right As Integer = 0
                        Dim top As Integer = 50
                        Dim bottom As Integer = 0
                        Dim Color As Color
                        ' The scan skips a 4-pixel margin on each side, and each row's pixel at x
                        ' = 4 is taken as that row's background colour.
                        For y As Integer = 4 To 45
                            Color = btnImage.GetPixel(4, y)
                            For x As Integer = 4 To 45
                                ' Matching pixels are made transparent in the source; others widen
                                ' the bounding box. Example: if non-background pixels span x 14 to
                                ' 35 and y 12 to 37, width = 35 - 14 + 1 = 22 and height = 37 - 12
                                ' + 1 = 26.
                                If btnImage.GetPixel(x, y).Equals(Color) Then
                                    btnImage.SetPixel(x, y, System.Drawing.Color.Transparent)
                                Else
                                    If top > y Then top = y
                                    If left > x Then left = x
                                    If bottom < y Then bottom = y
                                    If right < x Then right = x
                                End If
                            Next
                        Next
                        ' If every pixel matched, right stays 0 and left stays 50, giving a
                        ' negative width; the Bitmap constructor then throws and the Catch returns
                        ' Nothing.
                        Dim width As Integer = right - left + 1
                        Dim height As Integer = bottom - top + 1
                        _UACShieldSmall = New Bitmap(width, height)
                        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(_UACShieldSmall)
                            ' Copies only the bounding box, with its now-transparent background,
                            ' to the top-left of the cached bitmap.
                            g.DrawImage(btnImage, 0, 0, New Rectangle(left, top, width, height), System.Drawing.GraphicsUnit.Pixel)
                        End Using
                    End Using
                End Using
            End If
            Return _UACShieldSmall
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region
End Class
End Namespace
