' A Label subclass whose constructor only calls the base Label constructor.
Imports System.Drawing
Imports System.Windows.Forms

Namespace vFC_Controls
Public Class ScrollLabel : Inherits Label

#Region " Constructor "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
End Class
End Namespace
