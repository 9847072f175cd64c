' Lets the user edit the question/answer items of a test held in the XML document TestSlot. Labels
' tagged "ess" show a question's text, and text boxes tagged "opp" edit it; the QA_Edit overloads
' swap between them and copy text across. LoadTestSlot fills the question ListView from the "Ques"
' element, and it reads the document from disk only when it is forced to or when nothing is loaded
' yet. Other members pick a question image and store it as base64, build the list of possible
' follow-up questions, toggle the cancel-following button, and make faded or greyscale copies of
' images. SelectedIndex, TestSlot, QA_List and the edit flags are shared by all of them.
Imports Microsoft
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports Ionic
Imports Ionic.Zip
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Dialogs

Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region "QA Declarations"
    ''' <summary>
    ''' Mirrors the "shuf" attribute of the Ques element and is refreshed on each
    ''' LoadTestSlot(Location) call.
    ''' </summary>
    Private QaShuffleBool As Boolean
    ''' <summary>
    ''' Mirrors the "writ" attribute of the Ques element, and becomes True when that attribute is
    ''' missing or cannot be converted.
    ''' </summary>
    Private QA_WritBL As Boolean

    ''' <summary>
    ''' Declared without a type, so it is an Object and its ForeColor and Text are reached
    ''' late-bound in LoadTestSlot.
    ''' </summary>
    Private QA_ShufLB
    ''' <summary>
    ''' Filled again from the document each time it drops down, in QA_FollCO_DropDown.
    ''' </summary>
    Private QA_FollCO As ComboBox
    ''' <summary>
    ''' Must be created before setQType_IMG runs, since that method calls ShowDialog on it without a
    ''' check.
    ''' </summary>
    Private QA_QTyp_IMG_Dialog As OpenFileDialog

    ''' <summary>
    ''' Holds "indx" attribute values of questions, not list positions, and is rebuilt on every
    ''' drop-down of QA_FollCO.
    ''' </summary>
    Protected Friend QA_List As List(Of Integer)
#End Region

#Region "QA Edit Mode"

    ''' <summary>
    ''' For each "ess" control (named Ques, Answ or AcAn, each paired with a text box of the same
    ''' name plus "TX"): with Revert and a real index, the label reloads from the XML question at
    ''' that index; otherwise it takes the text box contents. Blank text falls back to the stored
    ''' XML value, then to a placeholder. "opp" controls are hidden, and exceptions only go to the
    ''' console.
    ''' </summary>
    Private Sub QA_Edit(Optional ByVal index As Integer = -1, Optional ByVal Revert As Boolean = False)
        Try
            For Each i In VPQA_Edit.Controls
                If TypeOf i Is Control Then
                    Dim ctrl As Control = TryCast(i, Control)
#Region "Revert Edit"
                    If i.Tag = "ess" Then
                        'If either revert or index op
                        'EDIT QUES
                        If Not index = -1 And Revert Then
                            ' With 3 questions, index 2 passes because 3 >= 3, while index 3
                            ' leaves the label unchanged.
                            If Not TestSlot Is Nothing Then
                                If TestSlot.Root.Element("Ques").Elements.ToList.Count >= (index + 1) Then
                                    Select Case ctrl.Name
                                        Case "Ques"
                                            ctrl.Text = TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("ques").Value.ToString
                                        Case "Answ"
                                            ctrl.Text = TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("answ").Value.ToString
                                        Case "AcAn"
                                            ' An empty acan value shows the acceptable-answer
                                            ' placeholder instead of a blank label.
                                            If TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("acan").Value.ToString = "" Then
                                                ctrl.Text = PlaceholderAccetableAnswer
                                            Else
                                                ctrl.Text = TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("acan").Value.ToString
                                            End If
                                    End Select
                                End If
                            End If
                            'Edit VPQA_Edit
                        Else
                            ' Copies from the paired text box, so the label "Ques" reads from
                            ' "QuesTX".
                            ctrl.Text = VPQA_Edit.Controls.Item(i.Name & "TX").Text
                            ' Matches empty or whitespace-only text such as "   ", which is what
                            ' triggers the fallbacks below.
                            If Regex.IsMatch(ctrl.Text, "^\s*$") Then
                                ' With index -1 the whole condition is false, so the code goes
                                ' straight to the placeholders.
                                If TestSlot.Root.Element("Ques").Elements.Count >= (index + 1) And Not index = -1 Then
                                    Select Case ctrl.Name
                                        Case "Ques"
                                            If Not String.IsNullOrEmpty(TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("ques").Value.ToString) Then
                                                ctrl.Text = TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("ques").Value.ToString
                                            Else
                                                ' Jumps into the Else branch, so an empty stored
                                                ' value gets the same placeholder as a missing
                                                ' question.
                                                GoTo WritePlaceholders
                                            End If
                                        Case "Answ"
                                            If Not String.IsNullOrEmpty(TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("answ").Value.ToString) Then
                                                ctrl.Text = TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("answ").Value.ToString
                                            Else
                                                GoTo WritePlaceholders
                                            End If
                                        Case "AcAn"
                                            If Not String.IsNullOrEmpty(TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("acan").Value.ToString) Then
                                                ctrl.Text = TestSlot.Root.Element("Ques").Elements.ToList()(index).Element("acan").Value.ToString
                                            Else
                                                GoTo WritePlaceholders
                                            End If
                                    End Select
                                Else
' Reached either by falling into the Else branch or by one of the GoTo jumps above.
WritePlaceholders:
                                    Select Case ctrl.Name
                                        Case "Ques"
                                            ctrl.Text = PlaceholderQuestion
                                        Case "Answ"
                                            ctrl.Text = PlaceholderAnswer
                                        Case "AcAn"
                                            ctrl.Text = PlaceholderAccetableAnswer
                                    End Select
                                End If
                                ' Writes the chosen text back into the text box so the label and
                                ' the text box agree.
                                VPQA_Edit.Controls.Item(i.Name & "TX").Text = ctrl.Text
                            End If
                        End If
#End Region
                        ' Runs for every "ess" control, so QAEditing is cleared as soon as the
                        ' first label is shown again.
                        ctrl.Enabled = True
                        ctrl.Visible = True
                        QAEditing = False
                        Console.WriteLine("Done Editing")
                    ElseIf i.Tag = "opp" Then
                        ctrl.Enabled = False
                        ctrl.Visible = False
                    End If
                    ' Only clears the local reference; the control stays in VPQA_Edit.Controls.
                    ctrl = Nothing
                End If
            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Ends the edit of a single field. The sender is the text box being left; it is hidden, and
    ''' the first "ess" control whose name ends its Tag is shown again. Without Revert, that control
    ''' gets the text box text. With Revert, it keeps its own earlier text, which discards the edit.
    ''' Any exception is swallowed silently.
    ''' </summary>
    Private Sub QA_Edit(ByVal sender As Object, ByVal e As EventArgs, Optional ByVal Revert As Boolean = False)
        Try
            Dim Descr As String = Nothing
            Dim ctrl As TextBox = TryCast(sender, TextBox)
            If Revert Then
                ' Removes the trailing "TX", so "AnswTX" names the label "Answ".
                Descr = VPQA_Edit.Controls.Item(sender.Name.Remove(sender.Name.Length - 2)).Text
            End If
            ctrl.Enabled = False
            ctrl.Visible = False
            ctrl = Nothing
            For Each i In VPQA_Edit.Controls
                ' A Tag ending in "Answ" matches the Answ label; Exit For stops at the first
                ' match.
                If i.Tag = "ess" And sender.Tag.ToString.EndsWith(i.Name) Then
                    Dim ctrl1 As Control = TryCast(i, Control)
                    If Not Revert Then
                        Descr = CType(sender, Control).Text
                        ctrl1.Text = Descr
                    Else
                        ctrl1.Text = Descr
                    End If
                    ctrl1.Enabled = True
                    ctrl1.Visible = True
                    ctrl1 = Nothing
                    Exit For
                End If
            Next
            ' Cleared even when no label matched the sender's Tag.
            QAEditing = False
            Console.WriteLine("Done Editing")
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "QA Loading & Filling"
    ''' <summary>
    ''' Reads the file only when ReLoad is set, or when no document is loaded and the file exists.
    ''' In every other case the in-memory document is kept, and the shuffle label and the writ flag
    ''' are refreshed from it.
    ''' </summary>
    Private Sub LoadTestSlot(ByVal Location As String, Optional ByVal ReLoad As Boolean = False)
        If (ReLoad = True Or TestSlot Is Nothing) AndAlso FileIO.FileSystem.FileExists(Location) Then
            TestSlot = XDocument.Load(Location)
        End If
        If Not TestSlot Is Nothing Then
            If Not QA_ShufLB Is Nothing Then
                With QA_ShufLB
                    ' CBool on a string accepts "True"/"False" and numeric text, so "1" gives True
                    ' and "0" gives False.
                    QaShuffleBool = CBool(TestSlot.Root.Element("Ques").Attribute("shuf").Value.ToString)
                    If QaShuffleBool = False Then
                        ' The label shows the current state, while the tooltip names the action a
                        ' click would take.
                        .ForeColor = LightGrey
                        .Text = "Shuffle OFF"
                        ViewToolTip.SetToolTip(QA_ShufLB, "Turn ON Shuffle")
                    Else
                        .ForeColor = DarkGrey
                        .Text = "Shuffle ON"
                        ViewToolTip.SetToolTip(QA_ShufLB, "Turn OFF Shuffle")
                    End If
                End With
            End If
            Try
                ' Wrapped on its own so that a missing or unconvertible writ attribute falls back
                ' to True.
                QA_WritBL = CBool(TestSlot.Root.Element("Ques").Attribute("writ").Value.ToString)
            Catch ex As Exception
                QA_WritBL = True
                Console.WriteLine(ex.ToString)
            End Try
        Else
            Console.WriteLine("TestSlot Null")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the ListView with one row per question: question text, its 1-based number and its
    ''' answer. Each row is coloured by validity and by the enab attribute. The method then selects
    ''' SelectedIndex, or the first row when SelectedIndex is -1. VPQA_Revert(True) is called when
    ''' there are no rows or SelectedIndex lies beyond them.
    ''' </summary>
    Protected Friend Sub LoadTestSlot(ByVal QA_ViewList_ As ListView, Optional ByVal TestSlot_Location As String = Nothing, Optional ByVal selectItem As Boolean = True)
        Try
            Dim QA_lnIndx As Integer
            Dim lItem As XElement
            Dim litmDispl As ListViewItem
            ' When TestSlot_Location is Nothing, FileExists returns False, so only an already
            ' loaded document is used.
            LoadTestSlot(TestSlot_Location)
            If Not TestSlot Is Nothing Then
                ' Count is never negative, so the list is always cleared.
                If QA_ViewList_.Items.Count >= 0 Then
                    QA_ViewList_.Items.Clear()
                End If
                QA_lnIndx = 0
                For Each lItem In TestSlot.Root.Element("Ques").Elements
                    ' The number column is taken before the row is added, so the third question
                    ' shows "3".
                    litmDispl = New ListViewItem(New String() {lItem.Element("ques").Value, QA_ViewList_.Items.Count + 1, lItem.Element("answ").Value})
                    With litmDispl
                        ' The invalid colour overrides the enab state; QA_lnIndx passes the row's
                        ' position to the check.
                        If isInvalid_Question(QA_lnIndx, False) Then
                            .ForeColor = InvalidClr
                        Else
                            ' Only "1" counts as enabled; any other value gives the deactivated
                            ' colour.
                            If lItem.Attribute("enab").Value.ToString = "1" Then
                                .ForeColor = ActivatedClr
                            Else
                                .ForeColor = DeactivatedClr
                            End If
                        End If
                    End With
                    QA_ViewList_.Items.Add(litmDispl)
                    QA_lnIndx += 1
                Next
                ' With 4 rows, SelectedIndex 3 selects the last row and SelectedIndex 4 goes to
                ' the Else branch; -1 passes because -1 + 1 = 0.
                If QA_ViewList_.Items.Count > 0 AndAlso QA_ViewList_.Items.Count >= SelectedIndex + 1 Then
                    If selectItem Then
                        If SelectedIndex = -1 Then
                            QA_ViewList_.Items(0).Selected = True
                        Else
                            QA_ViewList_.Items(SelectedIndex).Selected = True
                        End If
                    End If
                Else
                    Console.WriteLine(SelectedIndex)
                    VPQA_Revert(True)
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
#End Region

#Region "QType: Pic"

    Private Sub setQType_IMG()
        setQType_IMG(SelectedIndex)
    End Sub

    ''' <summary>
    ''' Resets the picture control to the browse image and shows the dialog. On OK, the file is
    ''' encoded as base64 into imgSrc and its extension into imgSrcType. Both values are copied into
    ''' CurrentQuestionDetails, and imgSrcMod marks the image as changed.
    ''' </summary>
    Private Sub setQType_IMG(ByVal Index As Integer)
        Try
            If Not QA_QTyp_IMG Is Nothing Then
                QA_QTyp_IMG.Image = My.Resources.qa_browse_normal
            End If
            If QA_QTyp_IMG_Dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                With QA_QTyp_IMG_Dialog
                    ' Using disposes the bitmap once it is encoded, which releases the file.
                    Using imgIn As Bitmap = Bitmap.FromFile(QA_QTyp_IMG_Dialog.FileName)
                        imgSrc = Convert.ToBase64String(GetByteArrayFromImage(imgIn))
                        ' Takes the text after the last dot, so "photo.jpeg" gives "jpeg"; a name
                        ' with no dot gives the whole file name, since -1 + 1 = 0.
                        imgSrcType = QA_QTyp_IMG_Dialog.FileName.Substring(QA_QTyp_IMG_Dialog.FileName.LastIndexOf(".") + 1)
                        CurrentQuestionDetails.ImageSource = imgSrc : CurrentQuestionDetails.ImageType = imgSrcType
                    End Using
                End With
                imgSrcMod = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub loadQType_IMG()
        loadQType_IMG(SelectedIndex)
    End Sub

    ''' <summary>
    ''' Shows the picture control only for question types "1" and "3". It is hidden when Index is -1
    ''' or past the end, and left unchanged when no document is loaded.
    ''' </summary>
    Private Sub loadQType_IMG(ByVal Index As Integer)
        Try
            If Not TestSlot Is Nothing Then
                ' With 5 questions, Index 4 passes and Index 5 hides the control.
                If Not Index = -1 And TestSlot.Root.Element("Ques").Elements.Count > Index Then
                    With TestSlot.Root.Element("Ques").Elements.ToList()(Index)
                        If .Attribute("type").Value.ToString = "1" Or .Attribute("type").Value.ToString = "3" Then
                            With QA_QTyp_IMG
                                .Enabled = True
                                .Visible = True
                            End With
                        Else
                            With QA_QTyp_IMG
                                .Enabled = False
                                .Visible = False
                            End With
                        End If
                    End With
                Else
                    With QA_QTyp_IMG
                        .Enabled = False
                        .Visible = False
                    End With
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Function getQType_IMG() As System.Drawing.Image
        Return Nothing
    End Function
#End Region

#Region "QA Following Question"

    ''' <summary>
    ''' Runs only when a row is selected and the list is not empty. It collects every question's
    ''' indx, removes the selected question's own indx and its current folb value, then lists the
    ''' question text for each value that remains.
    ''' </summary>
    Private Sub QA_FollCO_DropDown(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim followIndx As Integer
            If Not SelectedIndex = -1 And Not QA_ViewList.Items.Count = 0 Then
                With QA_FollCO.Items

                    .Clear()

                    If Not TestSlot Is Nothing Then
                        Dim Question As XElement

                        QA_List.Clear()

                        For Each Question In TestSlot.Root.Element("Ques").Elements
                            QA_List.Add(Convert.ToInt32(Question.Attribute("indx").Value))
                        Next

                        'Remove currently selected from list
                        followIndx = Convert.ToInt32(TestSlot.Root.Element("Ques").Elements.ToList()(SelectedIndex).Attribute("indx").Value)
                        ' RemoveAt(IndexOf) drops only the first match, so {0,1,2,3} with own indx
                        ' 1 and folb 3 leaves {0,2}.
                        If Not followIndx = -1 And QA_List.Contains(followIndx) Then
                            QA_List.RemoveAt(QA_List.IndexOf(followIndx))
                        End If
                        If SelectedIndex <> -1 Then
                            'Remove Already following from list
                            followIndx = Convert.ToInt32(TestSlot.Root.Element("Ques").Elements.ToList()(SelectedIndex).Attribute("folb").Value)
                            If Not followIndx = -1 And QA_List.Contains(followIndx) Then
                                QA_List.RemoveAt(QA_List.IndexOf(followIndx))
                            End If
                        End If
                        ' Each indx value is used as a position in the element list.
                        For Each Index In QA_List
                            ' Values at or beyond the element count are skipped; with 5 questions,
                            ' indx 7 is not listed.
                            If TestSlot.Root.Element("Ques").Elements.Count > Index Then
                                .Add(TestSlot.Root.Element("Ques").Elements.ToList()(Index).Element("ques").Value.ToString)
                            End If
                        Next

                    End If
                End With
            End If

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub VPQ_Cancel()
        VPQ_Cancel(SelectedIndex)
    End Sub

    ''' <summary>
    ''' Redraws the list from the loaded document and, if VPQA_Edit is enabled, hides the three edit
    ''' text boxes and shows their labels. It then reselects Index and runs the selection handler
    ''' directly so the view refreshes. Exceptions are swallowed.
    ''' </summary>
    Private Sub VPQ_Cancel(ByVal Index As Integer)
        Try
            ' A Nothing location reuses the in-memory document rather than rereading it from disk.
            LoadTestSlot(QA_ViewList, Nothing, True)
            If VPQA_Edit.Enabled = True Then
                With QA_QuesTX
                    .Enabled = False
                    .Visible = False
                End With
                With QA_AnswTX
                    .Enabled = False
                    .Visible = False
                End With
                With QA_AcAnTX
                    .Enabled = False
                    .Visible = False
                End With
                With QA_QuesLB
                    .Enabled = True
                    .Visible = True
                End With
                With QA_AnswLB
                    .Enabled = True
                    .Visible = True
                End With
                With QA_AcAnLB
                    .Enabled = True
                    .Visible = True
                End With
            End If

            If Not Index = -1 And QA_ViewList.Items.Count >= (Index + 1) Then
                QA_ViewList.Items(Index).Selected = True
            End If
            ' Called directly with QA_ViewList as the sender, because selecting an item in code
            ' above may not be enough to refresh the dependent controls.
            Control_SelectedIndexChanged(QA_ViewList, New EventArgs)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "QA Set&Load&Get Following Question"

    ''' <summary>
    ''' Clears the follow-up choice, hides the cancel button and sets qaModifiedFollow so the
    ''' cleared choice is treated as a change.
    ''' </summary>
    Private Sub Cancel_Foll()
        Try
            QA_FollCO.SelectedIndex = -1
            With QaCancelFollowing
                .Enabled = False
                .Visible = False
            End With
            qaModifiedFollow = True
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the cancel button only while a follow-up question is chosen and returns whether it is
    ''' shown; an exception returns False.
    ''' </summary>
    Private Function loadCancel_Foll() As Boolean
        Try
            With QaCancelFollowing
                If Not QA_FollCO.SelectedIndex = -1 Then
                    .Enabled = True
                    .Visible = True
                    Return True
                End If
                .Enabled = False
                .Visible = False
                Return False
            End With
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

#End Region

#Region "QA Images"

    'Change the opacity of an image
    Public Function SetImageOpacity(ByVal imgPic As System.Drawing.Image, ByVal imgOpac As Double) As System.Drawing.Image
        'create a Bitmap the Size of the original picture
        Dim bmp As New Bitmap(imgPic.Width, imgPic.Height)
        'create a graphic object from the bitmap
        Dim gfx As Graphics = Graphics.FromImage(bmp)
        'create an image attributes object for the graphic object to use
        Dim ImgAttrib As New System.Drawing.Imaging.ImageAttributes()
        'create a color matrix object 
        Dim matrix As New System.Drawing.Imaging.ColorMatrix()
        'set the opacity of the color matrix object
        matrix.Matrix44 = imgOpac
        'now set the color matrix of the image attributes object
        ImgAttrib.SetColorMatrix(matrix, Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)
        'now draw the image and fill the bitmap
        gfx.DrawImage(imgPic, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, imgPic.Width, imgPic.Height, GraphicsUnit.Pixel, ImgAttrib)
        'dispose the Graphics object
        gfx.Dispose()
        ' The default ColorMatrix is the identity, so only alpha is scaled: a pixel with alpha 255
        ' at imgOpac 0.4 is drawn with alpha 102.
        ImgAttrib.Dispose()
        ' A new bitmap the size of imgPic is returned and imgPic is left as it was; the caller
        ' owns the result.
        Return bmp
    End Function

    'Make image black and white
    Public Function GreyscaleImage(ByVal imgPic As System.Drawing.Image)
        ' Rows are the input channels and the first three columns are the outputs, so each of R, G
        ' and B becomes 0.3R + 0.59G + 0.11B. Pure red (255,0,0) becomes about (76,76,76), and
        ' alpha passes through unchanged.
        Dim colorMatrix As System.Drawing.Imaging.ColorMatrix = New System.Drawing.Imaging.ColorMatrix(New Single()() {New Single() {0.3F, 0.3F, 0.3F, 0, 0}, New Single() {0.59F, 0.59F, 0.59F, 0, 0}, New Single() {0.11F, 0.11F, 0.11F, 0, 0}, New Single() {0, 0, 0, 1, 0}, New Single() {0, 0, 0, 0, 1}})
        Dim ImgAttrib As System.Drawing.Imaging.ImageAttributes = New System.Drawing.Imaging.ImageAttributes
        ImgAttrib.SetColorMatrix(colorMatrix, Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)
        ' Declared without a return type, so the function returns Object, which holds this new
        ' Bitmap the caller owns.
        Dim bmp As New Bitmap(imgPic.Width, imgPic.Height)
        Dim gfx As Graphics = Graphics.FromImage(bmp)
        gfx.DrawImage(imgPic, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, imgPic.Width, imgPic.Height, GraphicsUnit.Pixel, ImgAttrib)
        gfx.Dispose()
        ImgAttrib.Dispose()
        Return bmp
    End Function

#End Region

End Class
