Imports System.Runtime.InteropServices  ' Import this assembly for Win32 Dll Call
''' <summary>
''' Performs natural string comparison using the Win32 function 
''' StrCmpLogicalW.
''' </summary>
''' <remarks>This is a very simple class to perform natural sorting.</remarks>
Public Class Win32NaturalComparer
    Implements IComparer(Of String)

    ''' <summary>
    ''' StrCmpLogicalW compares runs of digits as numbers, so "file2" sorts before "file10". It
    ''' comes from shlwapi.dll, so this class only works on Windows.
    ''' </summary>
    <DllImport("shlwapi.dll", EntryPoint:="StrCmpLogicalW", CharSet:=CharSet.Unicode)>
    Private Shared Function StrCmpLogicalW(ByVal x As String, ByVal y As String) As Int32
    End Function

    Public Function Compare(ByVal x As String, ByVal y As String) _
      As Int32 Implements IComparer(Of String).Compare
        ' The sign of the result gives the order: negative if x sorts first, zero if equal,
        ' positive if x sorts after y.
        Return StrCmpLogicalW(x, y)
    End Function

End Class
