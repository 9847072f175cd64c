''' <summary>
''' Click handler of the quiz's answer panel: puts the focus in its answer box.
''' </summary>
Public Class TSAnswProcExtClass
    Public TSAnswPro_ctrl As Control

    Public Sub TSAnswPro(ByVal sender As Object, ByVal e As EventArgs)
        If TSAnswPro_ctrl IsNot Nothing Then TSAnswPro_ctrl.Focus()
    End Sub
End Class
