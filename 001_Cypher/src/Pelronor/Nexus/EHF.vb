Imports Cypher.Pelronor.Functions.Compression
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows.Forms

Namespace Pelronor.Nexus
Public Class EHF

    ''' <summary>
    ''' Provides the app updater the ability to find the EHF path to determine if an update is needed.
    ''' </summary>
    Public Shared Function GetEHF(ByVal AppNameSTR As String, ByVal AppVerSTR As String, Optional Display As Boolean = False) As String
        Try
            ' The default path is used only when the value is missing. If the Pelronor key itself
            ' is absent, GetValue returns Nothing, which CStr turns into an empty string, leaving
            ' the relative path "\EHF\".
            Dim EHFLocation As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\EHF\")
            Dim EHFSpecific As String = Nothing
            If Directory.Exists(EHFLocation) Then
                ' Matching ignores case. An unlisted name leaves the prefix empty, giving names
                ' like "_210.ehf".
                Select Case AppNameSTR.ToLower
                    Case "clocked"
                        EHFSpecific = "cl"

                    Case "launcher"
                        EHFSpecific = "la"

                    Case "milestone archiver"
                        EHFSpecific = "ma"

                    Case "sight"
                        EHFSpecific = "si"

                    Case "unit converter"
                        EHFSpecific = "uc"

                    Case "vflash card"
                        EHFSpecific = "vfc"

                    Case "wallpaper switcher"
                        EHFSpecific = "ws"

                End Select
                EHFSpecific &= "_"
                ' Dots are dropped: "Unit Converter" with "2.1.0" becomes uc_210.ehf, and versions
                ' 1.10 and 11.0 both map to 110.
                EHFSpecific += AppVerSTR.Replace(".", "")
                EHFSpecific += ".ehf"

                Dim FinalEHF As String = EHFLocation + EHFSpecific

                If Not Display Then
                    If File.Exists(FinalEHF) Then
                        Return FinalEHF
                    Else
                        Return Nothing

                    End If
                Else
                    ' Returns only the file name, without checking that the file exists.
                    Return EHFSpecific
                End If
            Else
                Return Nothing

            End If

        Catch ex As Exception
            ' On failure Nothing is returned, the same as when no EHF is found.
            Return Nothing
        End Try
    End Function

End Class
End Namespace
