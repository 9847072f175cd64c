Imports Microsoft.Win32
Imports System.Runtime.InteropServices


''' <summary>
''' Finds a top-level window by its title and sends it registered window messages.
''' </summary>
Public Class WindowsMessageHelper
#Region "WindowsMessageHelper"

    ''' <summary>
    ''' Blocks until the target window has processed the message, so a target that does not respond
    ''' stalls the caller.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' A Nothing class name matches windows of any class, so only the title decides.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function FindWindow(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpClassName As String, _
      <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpWindowName As String) As IntPtr

    End Function
    ''' <summary>
    ''' The same name gives the same id in every process of the session. The result is 0 on failure.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function RegisterWindowMessage(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef msgName As String) As Integer

    End Function

    Public Function RegisterMessage(ByVal msgName As String) As Integer
        Return RegisterWindowMessage(msgName)
    End Function

    'Sends a message with no data to the window(process) which holds the window with the specified title. This is not a static method(Shared in .NET).
    Public Sub SendMessage(ByVal windowTitle As String, ByVal msgId As Integer)
        SendMessage(windowTitle, msgId, IntPtr.Zero, IntPtr.Zero)
    End Sub

    'Sends a message with some data to the window(process) which holds the window with the specified title. This is not a static method(Shared in .NET).
    Public Function SendMessage(ByVal windowTitle As String, ByVal msgId As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
        Dim messageResponse As Long
        Dim hWnd As IntPtr

        'Find the window with the specific title, if there is no such window this will return IntPtr.Zero.
        hWnd = FindWindow(Nothing, windowTitle)
        ' Only the first window found with this title receives the message.
        If hWnd = IntPtr.Zero Then
            Return False 'The target window was not found.
        Else
            messageResponse = SendMessage(hWnd, msgId, wParam, lParam)
            'If we will need the response of the received window(process) we will use it, otherwise ignore it
            If messageResponse <> 0 OrElse True = True Then Return True
        End If
    End Function

    ''' <summary>
    ''' Each id is 0 until RegisterMessages registers it.
    ''' </summary>
    Public del As Integer
    Public f As Integer
    Public arg_la As Integer
    Public arg_hc As Integer
    Public arg_co As Integer

#End Region
    ''' <summary>
    ''' This is not a constructor and must be called explicitly. arg_hc is registered under
    ''' "main.arg_ha", and the receiver must register that same string.
    ''' </summary>
    Public Sub RegisterMessages()
        del = RegisterWindowMessage("Form1.del")
        f = RegisterWindowMessage("Form1.f")
        arg_la = RegisterWindowMessage("main.arg_la")
        arg_hc = RegisterWindowMessage("main.arg_ha")
        arg_co = RegisterWindowMessage("main.arg_co")
    End Sub
End Class
