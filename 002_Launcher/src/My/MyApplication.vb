' Wires application events to the main form: at startup it runs the form's component search, then
' calls GetWebLNK only when the product name is "Launcher"; any unhandled exception ends the
' application.
Option Strict Off
Option Explicit On

Namespace My
Partial Class MyApplication

    Protected Friend Sub LA_Startup() Handles Me.Startup
        My.Forms.main.Critical_ComponentSearch()
        If System.Windows.Forms.Application.ProductName = "Launcher" Then
            My.Forms.main.GetWebLNK()
        End If
    End Sub

    ''' <summary>
    ''' After the user dismisses the error box, End closes the application at once rather than
    ''' letting the exception propagate.
    ''' </summary>
    Private Sub LA_Fail(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        MessageBox.Show("Launcher suffered a fatal error and will now close.", My.Forms.main.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End
    End Sub

    Protected Friend Sub LA_NetChanged(sender As Object, e As Devices.NetworkAvailableEventArgs)
        If e.IsNetworkAvailable Then

        Else

        End If
    End Sub

End Class
End Namespace
