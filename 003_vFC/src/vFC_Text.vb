' A TextBox subclass with a private Panel field and an empty constructor.
Imports System.Windows.Forms

Public Class vFC_Text : Inherits TextBox

    Private holderPanel As New Panel

    Public Sub New()
    End Sub

End Class
