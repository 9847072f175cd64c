''' <summary>
''' Switches between views through the view column's buttons and checks the panels, colours and
''' snapping that go with each. Each button's Tag names the panel control it shows; the one just
''' left is disabled, and the active button alone takes the panel back colour. Double-clicking the
''' column snaps it narrow and back, and the QA panel moves with it. A vFC_Pulse that has never had
''' its colour set must still be able to paint.
''' </summary>
Public Class ViewTests
    <Fact>
    Public Sub ViewColumnSwitchesTheViewsAndSnaps()
        InProgram("ViewTests.SwitchAndSnap")
    End Sub

    Public Sub SwitchAndSnap()
        ClearSettings()
        Dim Form As vFC.main = Startup()
        Dialogs.Answering(DialogResult.Cancel, Sub() Form.Show())
        Dim Buttons As vFC.ViewButton() = {Form.VP_Que, Form.VP_Sta, Form.VP_FSt, Form.VP_QPk, Form.TestViewPanel}
        Dim Previous As vFC.ViewButton = Form.VP_Que
        ' Every button is visited in turn, Que last, so each one also becomes the "previous" whose
        ' panel must be disabled.
        For Each Button As vFC.ViewButton In Buttons.Skip(1).Concat({Form.VP_Que})
            Click(Button)
            Assert.Same(Button, Form.CurrentViewPanel)
            Assert.True(Form.Controls.ContainsKey(CStr(Button.Tag)))
            Assert.False(Form.Controls(CStr(Previous.Tag)).Enabled)
            Assert.Equal(Form.Panel_Back, Button.BackgroundColor)
            Assert.All(Buttons.Where(Function(Other) Other IsNot Button), Sub(Other) Assert.Equal(Form.LightGrey, Other.BackgroundColor))
            Previous = Button
        Next
        Dim QAPanel As Control = Form.Controls("QAPanel")
        Assert.True(QAPanel.Visible AndAlso QAPanel.Enabled)

        Dim Column As vFC.ViewPanel = DirectCast(Form.Controls("ViewPanel"), vFC.ViewPanel)
        DoubleClick(Column)
        Assert.True(Column.Snapped)
        ' When snapped the column is 48 wide, and the QA panel starts right at its edge;
        ' unsnapping moves the panel back to 145.
        Assert.Equal(48, Column.Width)
        Assert.Equal(48, QAPanel.Left)
        DoubleClick(Column)
        Assert.Equal(145, QAPanel.Left)

        ' A view button paints before its colour has ever been set.
        Using Plain As New vFC.vFC_Pulse With {.Size = New Size(10, 10)}, Picture As New Bitmap(10, 10)
            ' The drawing must not throw, although no background colour has been set.
            Plain.DrawToBitmap(Picture, Plain.ClientRectangle)
        End Using
    End Sub
End Class
