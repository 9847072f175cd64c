Imports System.CodeDom
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports vFC.My.Resources

Namespace Pelronor.Common
    Module StringExtensions
        <Extension()>
        Public Function RegExIsEmpty(ByVal str As String) As Boolean
            If str IsNot Nothing Then
                ' Matches a string that is empty or made only of whitespace, so "" and " \t" give
                ' True while " a" gives False.
                Return Regex.IsMatch(str, "^\s*$|^$")
            Else
                ' A null reference counts as empty, so calling this on Nothing returns True.
                Return True
            End If
        End Function
    End Module
End Namespace
