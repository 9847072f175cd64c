' A Label that paints itself and accepts a transparent BackColor, enabled through these two
' control styles.
Imports System.Windows.Forms

Namespace vFC_Controls
Public Class transLabel : Inherits Label
    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub


End Class
End Namespace
