' Keeps a profile's name together with its XML document and reads the name back out of such a
' document. Setting ProfileName passes the new name and the current RawProfile to
' ProfileFunctions.RenameProfile and stores the document it returns, so the name and the document
' change together.
Option Strict On
Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports System.Text
Namespace API
    Public Structure ProfileData
        Property ProfileName As String
            Set(value As String)
                ' Empty or whitespace-only names are ignored, so both the name and RawProfile keep
                ' their previous values.
                If Not System.Text.RegularExpressions.Regex.IsMatch(value, "^\s*$") _
                    AndAlso Not String.IsNullOrEmpty(value) Then
                    _ProfileName = value
                    RawProfile = ProfileFunctions.RenameProfile(_ProfileName, RawProfile)
                End If
            End Set
            Get
                Return _ProfileName
            End Get
        End Property

        Public _ProfileName As String

        Public RawProfile As XDocument
    End Structure

    Public Class ProfileFunctions
        Public Shared Function RenameProfile(ByVal newName As String, ByVal inputProfile As XDocument) As XDocument
            Return Nothing
        End Function

        Public Shared Function GetProfileName(ByVal inputProfile As XDocument) As String
            ' Reads the text of Root/Spec_0/name; a Nothing document returns Nothing, while a
            ' missing Spec_0 or name element throws inside the Try and yields "Untitled Profile".
            Try
                Dim tempQues As String = Nothing
                If Not IsNothing(inputProfile) AndAlso
                Not IsNothing(inputProfile.Root.Element("Spec_0").Element("name").Value) Then
                    tempQues = inputProfile.Root.Element("Spec_0").Element("name").Value
                End If
                Return tempQues
            Catch ex As Exception
                Return "Untitled Profile"
            End Try
        End Function
    End Class

    Public Class QuestionAPI

    End Class

End Namespace
