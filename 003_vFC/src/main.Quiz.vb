Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scratch list of the quiz, cleared when the quiz view is left.
    ''' </summary>
    Private TS_TmpLST As List(Of Integer)
    ''' <summary>
    ''' Whether the question's picture or its text is on show.
    ''' </summary>
    Private TS_Showing As ShowType

    Private Sub TS_QuesPA_Resize(ByVal sender As Object, ByVal e As EventArgs)
        TestPanelResize()
    End Sub

    Private Sub TS_QuesPA_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        TestPanelResize()
    End Sub

    Private Sub TS_QuesLB_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        TestPanelResize()
    End Sub

    ''' <summary>
    ''' Takes the font sample (TestShowFontSizeSample) off the question label again.
    ''' </summary>
    Private Sub TS_FontSampleTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        TS_FontSampleTimer.Stop()
        If Not TS_Started Then TS_QuesLB.Text = Nothing
    End Sub

End Class
