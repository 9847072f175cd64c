' Sends a text message to another program's window through WM_COPYDATA. SendWS first checks the
' receiver's installed executable against a required version, then picks its window title and
' stores the found window in ReceiverWindow. SendText reads that shared handle, so it must run
' only after SendWS succeeds, which PelronorSendMessage ensures with AndAlso. The title comes from
' the receiver's own settings unless a caller passes one.
Imports Microsoft.Win32
Namespace Launcher.Pelronor.Communication
Public Module PelronorMessaging
    ''' <summary>
    ''' Overwritten by each SendWS call with the receiver's executable path, so the default here is
    ''' replaced before any use.
    ''' </summary>
    Private InstallStr As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", "C:\Program Files\Pelronor\")
    ''' <summary>
    ''' Set by SendWS and read by SendText; IntPtr.Zero means no window was found.
    ''' </summary>
    Private ReceiverWindow As IntPtr

    Private Const WM_COPYDATA As Integer = 74

    ''' <summary>
    ''' Same field order and sizes as the Win32 COPYDATASTRUCT, which WM_COPYDATA expects at lParam.
    ''' </summary>
    Private Structure CopyData
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure
#Region " Findwindow & Sendmessage "

    ' The SendMessage() function sends the message specified
    ' to one or more windows.
    Private Declare Auto Function SendMessage Lib "user32" ( _
            ByVal hWnd As IntPtr, _
            ByVal Msg As Integer, _
            ByVal wParam As IntPtr, _
            ByRef lParam As CopyData _
    ) As Boolean

    ' The FindWindow() function gets the handle
    ' to the first top level window.
    Private Declare Auto Function FindWindow Lib "user32" ( _
        ByVal lpClassName As String, _
        ByVal lpWindowName As String _
    ) As IntPtr


    ''' <summary>
    ''' FindWindow; no window where user32 isn't there (Mono).
    ''' </summary>
    Private Function FindReceiver(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
        Try
            Return FindWindow(lpClassName, lpWindowName)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return IntPtr.Zero
        End Try
    End Function

#End Region
#Region "For Wallpaper Switcher"
    Public Enum AppList
        WallpaperSwitcher
    End Enum

    ''' <summary>
    ''' Compares the installed version part by part with the digits of ver, so 1200 means 1.2.0.0.
    ''' </summary>
    Private Function MeetsVersion(ByVal info As FileVersionInfo, ByVal ver As Integer) As Boolean
        Dim parts() As Integer = {info.FileMajorPart, info.FileMinorPart, info.FileBuildPart, info.FilePrivatePart}
        Dim digits As String = ver.ToString()
        For i As Integer = 0 To digits.Length - 1
            ' Digits beyond the four version parts compare against 0.
            Dim part As Integer = If(i < parts.Length, parts(i), 0)
            Dim wanted As Integer = AscW(digits(i)) - AscW("0"c)
            If part <> wanted Then Return part > wanted
        Next
        Return True
    End Function

    Private Function SendWS(ByVal appTitle As String, ByVal ver As Integer) As Boolean
        ' A missing registry value gives Nothing; File.Exists is then False and the function falls
        ' through, returning False.
        InstallStr = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Wallpaper Switcher", Nothing)
        Dim CoreVer As String
        Select Case ver
            ' Versions below 1200 are rejected without looking at the installation.
            Case Is >= 1200

                If System.IO.File.Exists(InstallStr) Then
                    CoreVer = FileVersionInfo.GetVersionInfo(InstallStr).FileVersion
                    If MeetsVersion(FileVersionInfo.GetVersionInfo(InstallStr), ver) Then
                        ' Retro defaults to 1, so the fixed title is used when the setting is
                        ' absent.
                        If CInt(Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Wallpaper Switcher\Config", "Retro", 1)) = 1 Then
                            appTitle = "Wallpaper Switcher"
                        Else
                            appTitle = "WS " & CoreVer.Substring(0, 3)
                        End If
                        Dim Window As String = Nothing
                        ' A Nothing class name lets FindWindow match a top-level window of any
                        ' class by title alone.
                        ReceiverWindow = FindReceiver(Window, appTitle)
                        ' True even when no window is found; SendText then returns False on the
                        ' zero handle.
                        Return True
                    End If
                End If
            Case Else
                Return False
        End Select
    End Function

    Private Function SendWS(ByVal appTitle As String, ByVal ver As Integer, ByVal overrideAppTitle As Boolean) As Boolean
        InstallStr = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\Launcher", "Wallpaper Switcher", Nothing)
        Dim CoreVer As String
        Select Case ver
            Case Is >= 1200

                If System.IO.File.Exists(InstallStr) Then
                    CoreVer = FileVersionInfo.GetVersionInfo(InstallStr).FileVersion
                    If MeetsVersion(FileVersionInfo.GetVersionInfo(InstallStr), ver) Then
                        ' With overrideAppTitle True the caller's title is kept; the version check
                        ' still applies.
                        If overrideAppTitle = False Then
                            If CInt(Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Wallpaper Switcher\Config", "Retro", 1)) = 1 Then
                                appTitle = "Wallpaper Switcher"
                            Else
                                appTitle = "WS " & CoreVer.Substring(0, 3)
                            End If
                        End If
                        Dim Window As String = Nothing
                        ReceiverWindow = FindReceiver(Window, appTitle)
                        Return True
                    End If
                End If

            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Finds the receiving program's window as SendWS does and sends Message to it as UTF-16 text
    ''' in a WM_COPYDATA message. False when the version check fails or no window is found.
    ''' </summary>
    Public Function PelronorSendMessage(ByVal App As AppList, ByVal ver As Integer, ByVal Message As String) As Boolean
        ' SendWS computes the title itself; the App argument does not take part in this path.
        Return SendWS(Nothing, ver) AndAlso SendText(Message)
    End Function

    ''' <summary>
    ''' The same, searching for the window titled appTitle as given.
    ''' </summary>
    Public Function PelronorSendMessage(ByVal App As AppList, ByVal appTitle As String, ByVal ver As Integer, ByVal Message As String) As Boolean
        ' Always passes True, so the given title is searched as is.
        Return SendWS(appTitle, ver, True) AndAlso SendText(Message)
    End Function

    Private Function SendText(ByVal Message As String) As Boolean
        If ReceiverWindow = IntPtr.Zero Then Return False
        ' cbData counts UTF-16 bytes without the terminating null, e.g. "abc" gives 6.
        Dim Data As New CopyData With {.cbData = Message.Length * 2, .lpData = Runtime.InteropServices.Marshal.StringToHGlobalUni(Message)}
        Try
            ' SendMessage waits until the receiver has handled the message, so its data must be
            ' copied before it returns.
            Return SendMessage(ReceiverWindow, WM_COPYDATA, IntPtr.Zero, Data)
        Finally
            ' Frees the buffer even if SendMessage throws; the receiver cannot keep the pointer.
            Runtime.InteropServices.Marshal.FreeHGlobal(Data.lpData)
        End Try
    End Function

#End Region

End Module

End Namespace
