''' <summary>
''' Answers the modal dialogs that the code under test opens on this thread.
''' </summary>
Public Module Dialogs
    ''' <summary>
    ''' Runs Action; each modal dialog it opens is closed with Result (after Look, if given, has read
    ''' it). Returns the dialogs' texts.
    ''' </summary>
    Public Function Answering(ByVal Result As DialogResult, ByVal Action As Action, Optional ByVal Look As Action(Of Form) = Nothing) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick, Sub()
                                    For Each Open As Form In Application.OpenForms
                                        If Open.Modal Then
                                            Seen.Add(DialogText(Open))
                                            If Look IsNot Nothing Then Look(Open)
                                            Open.DialogResult = Result
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Ticker.Start()
        Try
            Action()
        Finally
            Ticker.Dispose()
        End Try
        Return Seen
    End Function

    Public Function DialogText(ByVal Dialog As Form) As String
        Dim Field = Dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(Field Is Nothing, Dialog.Text, CStr(Field.GetValue(Dialog)))
    End Function
End Module
