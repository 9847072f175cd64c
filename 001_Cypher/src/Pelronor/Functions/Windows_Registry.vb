Imports Microsoft.Win32

Namespace Pelronor.Functions
Public Class Windows_Registry

#Region "Check Key Or Value"

    ''' <summary>
    ''' Looks only under HKEY_CURRENT_USER, and only at the direct subkeys of Loc. On Error Resume
    ''' Next makes any failure, such as a missing Loc, continue with the next statement. Key names
    ''' compare without case, as the registry does (Mono's emulated registry lists them lower-case).
    ''' </summary>
    Public Shared Function KeyExists(ByVal Loc As String, ByVal SubKeyName As String) As Boolean
        On Error Resume Next
        Dim rkKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Loc)
        Dim aryKeys() As String = rkKey.GetSubKeyNames
        rkKey.Close()
        For Each strKey As String In aryKeys
            If String.Compare(strKey, SubKeyName, True) = 0 Then Return True
        Next
        Return False
    End Function

    Public Shared Function ValueExists(ByVal Loc As String, ByVal Val As String) As Boolean
        On Error Resume Next
        Dim rkKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Loc)
        Dim aryKeys() As String = rkKey.GetValueNames
        For Each strKey As String In aryKeys
            If strKey = Val Then
                ' A value that exists still reports False when its data compares equal to Nothing,
                ' that is, to its type's default.
                If rkKey.GetValue(Val, Nothing) = Nothing Then
                    rkKey.Close()
                    Return False
                Else
                    rkKey.Close()
                    Return True
                End If
            End If
        Next
        rkKey.Close()
        Return False
    End Function

#End Region

End Class
End Namespace
