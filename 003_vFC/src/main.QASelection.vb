' Checks at startup that required components exist and meet minimum versions, and runs the
' question list's selection, inline editing and "follows" linking on the main form.
' Critical_ComponentSearch reads the install folders from the registry, runs file checks in a
' fixed order and ends the process at the first failure. The isXAvailable functions share one
' version test: the dots are removed from ProductVersion and the remaining digits are compared as
' an integer. QaSelection loads the clicked question into paired labels and text boxes, and QaEdit
' writes edited text back into CurrentQuestionDetails. Follow-selection mode saves SelectedIndex
' and ModifiedIndex in PreviousSelectedIndices when it is engaged and restores them when a follow
' target is picked, while QAEditing and QAEditingControl keep each other in step.
#Region "  ## Application Launcher ##  "

Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.ComponentModel
Imports Microsoft.WindowsAPICodePack.Shell


Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as Object but cast to Label wherever it is used, so anything stored here must be a
    ''' Label or the casts in QaSelection throw.
    ''' </summary>
    Private QA_ToggLB As Object
    Protected Friend Const LauncherMin As Integer = 1201
    ''' <summary>
    ''' Uses the same digit comparison for EFH.exe: "1.2" reads as 12 and passes, and "1.1" reads as
    ''' 11 and fails.
    ''' </summary>
    Protected Friend Const EFHMin As Integer = 12


#Region "   ## Registry Based Variables ##   "


    ''' <summary>
    ''' Install root, read from the registry by Critical_ComponentSearch when it is still Nothing.
    ''' </summary>
    Protected Friend InstallSTR As String


#End Region

    ''' <summary>
    ''' Fills CoreSTR and InstallSTR, so it has to run before the other availability checks that
    ''' build paths from CoreSTR. When any check fails, it shows one error and terminates the whole
    ''' application.
    ''' </summary>
    Protected Friend Sub Critical_ComponentSearch()

        ' Once this flag is set, every later check is skipped, so the user sees only the first
        ' failure before the Finally block ends the process.
        Dim _critical_errSwitch As Boolean = False

        '-- Get CoreSTR if not assigned
        If CoreSTR Is Nothing Then
            ' The third argument is the fallback used when the value is absent. CoreSTR is joined
            ' directly to file names below, so it must end with a path separator.
            CoreSTR = Convert.ToString(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\"))
        End If

        '-- Get InstallSTR if not assigned
        If InstallSTR Is Nothing Then
            InstallSTR = Convert.ToString(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", "C:\Program Files\Pelronor\"))
        End If

        Try

            '-- CRITICAL CHECK --

            '-- LAUNCHER IS CRITICAL - ERRCODE #83
            If Not _critical_errSwitch Then
                ' Existence is tested here, which is why isCompAvailable is called with skipSearch
                ' True and does not look for the file a second time.
                If Not System.IO.File.Exists(CoreSTR & "Launcher.exe") Then
                    MessageBox.Show("Error Code: #83 - Critical Component Not Found", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                ElseIf Not isCompAvailable(CoreSTR & "Launcher.exe", LauncherMin, True) Then
                    ' The ".1" suffix marks a file that exists but is too old; a missing file gets
                    ' the plain code above.
                    MessageBox.Show("Error Code: #83.1 - Critical Component is Outdated", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                End If
            End If

            '-- CYPHER IS CRITICAL - ERRCODE #84
            If Not _critical_errSwitch Then
                ' Cypher.dll is checked against CypherMin, which is declared elsewhere on main.
                If Not System.IO.File.Exists(CoreSTR & "Cypher.dll") Then
                    MessageBox.Show("Error Code: #84 - Critical Component Not Found", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                ElseIf Not isCompAvailable(CoreSTR & "Cypher.dll", CypherMin, True) Then
                    MessageBox.Show("Error Code: #84.1 - Critical Component is Outdated", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                End If
            End If


            '-- EFH IS CRITICAL - ERRCODE #85
            If Not _critical_errSwitch Then
                If Not System.IO.File.Exists(CoreSTR & "EFH.exe") Then
                    MessageBox.Show("Error Code: #85 - Critical Component Not Found", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                ElseIf Not isCompAvailable(CoreSTR & "EFH.exe", EFHMin, True) Then
                    MessageBox.Show("Error Code: #85.1 - Critical Component is Outdated", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                End If
            End If

            '-- IONIC.ZIP.REDUCED.DLL - ERRCODE #86
            If Not _critical_errSwitch Then
                ' The remaining libraries are looked for next to the running executable rather
                ' than under CoreSTR, and only their existence is checked, with no version test.
                If Not System.IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Ionic.Zip.Reduced.dll")) Then
                    MessageBox.Show("Error Code: #86 - Critical Component Not Found", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                End If
            End If

            '-- MICROSOFT.WINDOWSAPICODEPACK.DLL - ERRCODE #87
            If Not _critical_errSwitch Then
                If Not System.IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Microsoft.WindowsAPICodePack.dll")) Then
                    MessageBox.Show("Error Code: #87 - Critical Component Not Found", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                End If
            End If

            '-- MICROSOFT.WINDOWSAPICODEPACK.SHELL.DLL - ERRCODE #88
            If Not _critical_errSwitch Then
                If Not System.IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Microsoft.WindowsAPICodePack.Shell.dll")) Then
                    MessageBox.Show("Error Code: #88 - Critical Component Not Found", ProductName & " - Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _critical_errSwitch = True
                End If
            End If

        Catch ex As Exception

            '-- Unhandled Exception
            Console.WriteLine(ex.ToString)

        Finally

            ' An exception thrown during a check is only written to the console, and startup then
            ' continues unless the flag was already set. End stops the process at once.
            If _critical_errSwitch Then End

        End Try

    End Sub


    ''' <summary>
    ''' Applies the same version rule as the location-based isCompAvailable, fixed to the launcher
    ''' under CoreSTR. Any exception returns False, for example a missing file when skipSearch is
    ''' True, or a ProductVersion that is not all digits once the dots are removed.
    ''' </summary>
    Protected Friend Function isLauncherAvailable(Optional ByVal skipSearch As Boolean = False) As Boolean
        Try

            '-- Check if file exists
            If Not skipSearch Then
                If Not System.IO.File.Exists(CoreSTR & "Launcher.exe") Then
                    Return False
                End If
            End If

            '-- Return False On Low Version
            If Not LauncherMin <= Integer.Parse(FileVersionInfo.GetVersionInfo(CoreSTR & "Launcher.exe").ProductVersion.Replace(".", "")) Then
                Return False
            End If

            ' -- Passed Tests
            Return True


        Catch ex As Exception

            '-- Unhandled Exception
            Console.WriteLine(ex.ToString)
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Works like isLauncherAvailable, but for Cypher.dll and against CypherMin.
    ''' </summary>
    Protected Friend Function isCypherAvailable(Optional ByVal skipSearch As Boolean = False) As Boolean


        Try

            '-- Check if file exists
            If Not skipSearch Then
                If Not System.IO.File.Exists(CoreSTR & "Cypher.dll") Then
                    Return False
                End If
            End If

            '-- Return False On Low Version
            If Not CypherMin <= Integer.Parse(FileVersionInfo.GetVersionInfo(CoreSTR & "Cypher.dll").ProductVersion.Replace(".", "")) Then
                Return False
            End If

            ' -- Passed Tests
            Return True


        Catch ex As Exception

            '-- Unhandled Exception
            Console.WriteLine(ex.ToString)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Maps a component to its file under CoreSTR and its minimum version, then delegates with the
    ''' existence check turned on. Any other value leaves location Nothing, and File.Exists returns
    ''' False for Nothing, so the result is False.
    ''' </summary>
    Protected Friend Function isCompAvailable(ByVal component As vFC_ComponentList)

        Dim location As String = Nothing
        Dim minVer As Integer = Nothing

        '-- Set location and minVer
        Select Case component
            Case vFC_ComponentList.Launcher
                location = CoreSTR & "Launcher.exe"
                minVer = LauncherMin
            Case vFC_ComponentList.Cypher
                location = CoreSTR & "Cypher.dll"
                minVer = CypherMin
            Case vFC_ComponentList.EFH
                location = CoreSTR & "EFH.exe"
                minVer = EFHMin
        End Select

        '-- Perform isCompAvailable Check
        Return isCompAvailable(location, minVer)

    End Function

    Protected Friend Function isCompAvailable(ByVal location As String, ByVal minVer As Integer, Optional ByVal skipSearch As Boolean = False) As Boolean
        Try

            '-- Check if file exists
            If Not skipSearch Then
                If Not System.IO.File.Exists(location) Then
                    Return False
                End If
            End If

            '-- Return False On Low Version
            If Not minVer <= Integer.Parse(FileVersionInfo.GetVersionInfo(location).ProductVersion.Replace(".", "")) Then
                Return False
            End If

            ' -- Passed Tests
            Return True


        Catch ex As Exception

            '-- Unhandled Exception
            Console.WriteLine(ex.ToString)
            Return False

        End Try

    End Function


#Region " Question ADD DIALOG Load "

    ''' <summary>
    ''' Setting this to False also clears QAEditingControl, while setting it to True leaves the
    ''' control unchanged.
    ''' </summary>
    Protected Friend Property QAEditing() As Boolean
        Get
            Return _qaEditing
        End Get
        Set(value As Boolean)
            _qaEditing = value
            ' The two setters call each other. The chain stops because QAEditingControl's setter
            ' sets QAEditing False again only after the control is already Nothing, so this branch
            ' is not re-entered.
            If Not value And Not QAEditingControl Is Nothing Then
                QAEditingControl = Nothing
            End If
        End Set
    End Property
    Private _qaEditing As Boolean

    ''' <summary>
    ''' Assigning a control turns QAEditing on and assigning Nothing turns it off, so the two
    ''' properties agree after a set through either one.
    ''' </summary>
    Protected Friend Property QAEditingControl() As System.Windows.Forms.Control
        Get
            Return _qaEditingControl
        End Get
        Set(value As System.Windows.Forms.Control)
            _qaEditingControl = value
            If _qaEditingControl Is Nothing Then
                QAEditing = False
            Else
                QAEditing = True
            End If
        End Set
    End Property
    Private _qaEditingControl As System.Windows.Forms.Control

    ''' <summary>
    ''' The field is set first, so the engage and disengage routines see the new mode. One of them
    ''' runs on every assignment, even one that repeats the current value.
    ''' </summary>
    Protected Friend Property QaFollowsSelectionEngaged() As Boolean
        Get
            Return _qaFollowsEngaged
        End Get
        Set(value As Boolean)
            _qaFollowsEngaged = value
            If _qaFollowsEngaged Then
                QaFollowSelectionEngage()
            Else
                QaFollowSelectionDisengage()
            End If
        End Set
    End Property
    Private _qaFollowsEngaged As Boolean

    ''' <summary>
    ''' Zero-based index of the question whose follow target is being chosen, with -1 meaning none.
    ''' Assignments below -1 are ignored and the previous value stays.
    ''' </summary>
    Protected Friend Property QaFollowsQuestionIndex() As Integer
        Get
            Return _qaFollowsQuestionIndex
        End Get
        Set(value As Integer)
            If value >= -1 Then
                _qaFollowsQuestionIndex = value
            End If
        End Set
    End Property
    Private _qaFollowsQuestionIndex As Integer

    ''' <summary>
    ''' Zero-based index of the question that follows the edited one, copied from
    ''' CurrentQuestionDetails.FollowedBy on engage. The same -1 rule applies.
    ''' </summary>
    Protected Friend Property QaFollowsFollowedByIndex() As Integer
        Get
            Return _qaFollowsFollowedByIndex
        End Get
        Set(value As Integer)
            If value >= -1 Then
                _qaFollowsFollowedByIndex = value
            End If
        End Set
    End Property
    Private _qaFollowsFollowedByIndex As Integer

    ''' <summary>
    ''' Each set writes the flag to vFcRegistryConfig as a DWORD of 0 or 1. Reads return only the
    ''' in-memory field.
    ''' </summary>
    Private Property QaHighlightFollow() As Boolean
    Get
        Return _qaHightlightFollow
    End Get
    Set(value As Boolean)
        _qaHightlightFollow = value
        Registry.SetValue(vFcRegistryConfig, "QaHighlightFollow", Convert.ToInt32(value), RegistryValueKind.DWord)
    End Set
    End Property
    Private _qaHightlightFollow As Boolean

    ''' <summary>
    ''' Clamped to -1 on both get and set, so a value of -5 is stored and read as -1.
    ''' </summary>
    Private Property QaFollowingInt() As Integer
        Get
            If _qaFollowingInt < -1 Then _qaFollowingInt = -1
            Return _qaFollowingInt
        End Get
        Set(value As Integer)
            If value < -1 Then value = -1
            _qaFollowingInt = value
        End Set
    End Property
    Private _qaFollowingInt As Integer = -1
    ''' <summary>
    ''' Holds {SelectedIndex, ModifiedIndex} as saved when follow mode was engaged. QaSetColors
    ''' reads element 1 during the mode, and QaMakeFollowSelection restores both. The array is
    ''' Nothing until the first engage.
    ''' </summary>
    Private PreviousSelectedIndices() As Integer

    ''' <summary>
    ''' Finishes whatever edit QAEditingControl currently holds.
    ''' </summary>
    Private Function QaEdit(Optional ByVal revert As Boolean = False) As Boolean
        Return QaEdit(QAEditingControl, revert)
    End Function

    ''' <summary>
    ''' Runs when an edit is active or a control is passed. QaEditCommit first moves text between
    ''' the box and its label, and then the box's text is stored. On revert the box has just been
    ''' reset from the label, so the stored value is the label's previous text.
    ''' </summary>
    Private Function QaEdit(ByVal editControl As System.Windows.Forms.Control, Optional ByVal revert As Boolean = False) As Boolean
        If QAEditing OrElse Not editControl Is Nothing Then
            '-- Get the correct lable from text box
            QaEditCommit(editControl, revert)


            '-- Determine which Textbox prompted the edit action
            If {QA_QuesTX, QA_QuesLB}.Contains(editControl) Then
                '-- Question Label
                CurrentQuestionDetails.Question = QA_QuesTX.Text
            ElseIf {QA_AnswTX, QA_AnswLB}.Contains(editControl) Then
                '-- Answer Label
                CurrentQuestionDetails.Answer = QA_AnswTX.Text
            ElseIf {QA_AcAnTX, QA_AcAnLB}.Contains(editControl) Then
                '-- Acceptable Answers Label
                '-- If text is equal to placeholder, set to null object
                '-- Otherwise set it to the acceptableAnswer variable
                If QA_AcAnTX.Text = PlaceholderAccetableAnswer Then
                    ' The placeholder stands for "no acceptable answers", so it is stored as
                    ' Nothing; QaSelection shows the placeholder again when it finds the value
                    ' empty.
                    CurrentQuestionDetails.AcceptableAnswers = Nothing
                Else
                    CurrentQuestionDetails.AcceptableAnswers = QA_AcAnTX.Text
                End If
            End If

            ' Also clears QAEditingControl, through the property setter.
            QAEditing = False

            Return True
        Else
            Return False

        End If
    End Function

    ''' <summary>
    ''' Pairs each of the three text boxes with its label. With revert, the box takes back the
    ''' label's text; otherwise the label takes the box's text. The box is then hidden and the label
    ''' enabled and shown. Returns False when no control is given.
    ''' </summary>
    Private Function QaEditCommit(ByVal editControl As System.Windows.Forms.Control, Optional ByVal revert As Boolean = False) As Boolean
        '-- Get the correct lable from text box
        If Not editControl Is Nothing Then
            Dim labeControl As System.Windows.Forms.Control = Nothing

            If editControl Is QA_QuesTX Then
                If Not QA_QuesLB Is Nothing Then
                    labeControl = QA_QuesLB
                End If
            ElseIf editControl Is QA_AnswTX Then
                If Not QA_AnswLB Is Nothing Then
                    labeControl = QA_AnswLB
                End If
            ElseIf editControl Is QA_AcAnTX Then
                If Not QA_AcAnLB Is Nothing Then
                    labeControl = QA_AcAnLB
                End If
            End If

            If revert Then
                editControl.Text = labeControl.Text
            Else
                labeControl.Text = editControl.Text
            End If

            editControl.Hide()
            labeControl.Enabled = True
            labeControl.Show()
        Else
            Return False
        End If
    End Function

    Private Function QaEditCommitAll() As Boolean

    End Function

    ''' <summary>
    ''' Saves each column's width under the column's Name and its display order under Name plus
    ''' "_DI", both as DWORDs. An exception stops the loop and returns False, and the columns
    ''' written before it stay written.
    ''' </summary>
    Private Function QA_SaveState() As Boolean
        Try
            Dim _columnHeader As ViewListColumnHeader
            For Each _columnHeader In QA_ViewList.Columns
                With _columnHeader
                    Registry.SetValue(vFcRegistryConfig, .Name, .Width, RegistryValueKind.DWord)
                    Registry.SetValue(vFcRegistryConfig, .Name & "_DI", .DisplayIndex, RegistryValueKind.DWord)
                End With
            Next
            Return True
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks the question elements under "Ques" in document order and pairs the element at position
    ''' i with the row whose second column reads i + 1. At the first element with no matching row it
    ''' returns False, leaving the later rows with their old colors.
    ''' </summary>
    Private Function QaSetColors() As Boolean
        If Not QA_ViewList Is Nothing AndAlso QA_ViewList.Items.Count > 0 Then
            Dim _questionGroup As XElement = TestSlot.Root.Element("Ques")
            Dim _i As Integer = 0
            For Each _questionElement In _questionGroup.Elements
                Dim _itemFound As ListViewItem = Nothing

                For Each _item As ListViewItem In QA_ViewList.Items
                    If CInt(_item.SubItems(1).Text) = _i + 1 Then
                        _itemFound = _item
                        Exit For
                    End If
                Next

                If _itemFound Is Nothing Then
                    Return False
                End If

                With _itemFound
                    ' In normal mode an invalid question takes InvalidClr before the "enab"
                    ' attribute is looked at; a value of "1" means enabled.
                    If Not QaFollowsSelectionEngaged Then
                        If isInvalid_Question(_i, False) Then
                            _itemFound.ForeColor = InvalidClr
                        Else
                            If _questionElement.Attribute("enab").Value.ToString = "1" Then
                                .ForeColor = ActivatedClr
                            Else
                                .ForeColor = DeactivatedClr
                            End If
                        End If
                    Else
                        ' In follow mode the question saved as ModifiedIndex when the mode began,
                        ' matched by its "indx" attribute, is shown Silver and every other row
                        ' DimGray.
                        If CInt(_questionElement.Attribute("indx").Value) <> PreviousSelectedIndices(1) Then
                            .ForeColor = Color.DimGray
                        Else
                            .ForeColor = Color.Silver
                        End If
                    End If
                End With

                _i += 1
            Next
        End If
        Return False
    End Function

    Private Function QaClearSelected() As Boolean
        Try
            QA_ViewList.SelectedItems.Clear()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The second column shows 1-based numbers, so a zero-based index is shifted by one: index 0
    ''' finds the row reading "1". Index -1 becomes 0, which no row holds, so the result is Nothing.
    ''' </summary>
    Private Function QaGetItemByIndex(ByVal index As Integer, Optional ByVal zeroBased As Boolean = True) As ListViewItem
        If Not QA_ViewList Is Nothing AndAlso QA_ViewList.Items.Count > 0 Then
            Dim idx As Integer = index
            If zeroBased Then idx += 1

            For Each _item As ListViewItem In QA_ViewList.Items
                If CInt(_item.SubItems(1).Text) = idx Then
                    Return _item
                End If
            Next
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Handles a change of selection in the question list. Colors are reset first, so the follow
    ''' highlights applied at the end take precedence.
    ''' </summary>
    Private Sub QaSelection()

        With QA_ViewList
            OptionStates(QA_ViewList)
            QaSetColors()

            Select Case .SelectedItems.Count
                Case 0
                    If Not QaFollowsSelectionEngaged Then
                        ' With nothing selected outside follow mode, a pending change to the last
                        ' selected question is offered for saving and the panel is then reverted.
                        ' In follow mode an empty selection changes nothing.
                        If Not SelectedIndex = -1 Then PromptSave(ModifiedIndex, False)
                        VPQA_Revert(True)
                    End If
                Case 1 '-- Returns only has ONE selection
                    If Not TestSlot Is Nothing Then
                        ' Row numbers are 1-based, so a row reading "3" gives index 2.
                        Dim idx As Integer = CInt(.SelectedItems(0).SubItems(1).Text) - 1

                        If Not QaFollowsSelectionEngaged Then
                            SelectedIndex = CInt(.SelectedItems(0).SubItems(1).Text) - 1
                            ModifiedIndex = SelectedIndex
                            QuestionSelect(ModifiedIndex)
                            VPQA_Edit.Enabled = True
                        Else
                            ' In follow mode the clicked question is loaded only for display, and
                            ' SelectedIndex and ModifiedIndex keep their saved values. Edit stays
                            ' enabled only on the question whose follow target is being chosen.
                            If idx = QaFollowsQuestionIndex Then
                                VPQA_Edit.Enabled = True
                            Else
                                VPQA_Edit.Enabled = False
                            End If
                            Console.WriteLine(idx)

                            Console.WriteLine(CurrentQuestionDetails.Question)
                            QuestionSelect(idx)
                            Console.WriteLine(CurrentQuestionDetails.Question)
                        End If

                        ' Each label is filled from the details and its text box copies the label,
                        ' giving QaEditCommit matching pairs to commit or revert.
                        CType(QA_QuesLB, Label).Text = CurrentQuestionDetails.Question
                        QA_QuesTX.Text = CType(QA_QuesLB, Label).Text

                        CType(QA_AnswLB, Label).Text = CurrentQuestionDetails.Answer
                        QA_AnswTX.Text = CType(QA_AnswLB, Label).Text

                        ' An empty or missing value is shown as the placeholder, which QaEdit
                        ' turns back into Nothing.
                        Dim _acceptableAnswerString As String = PlaceholderAccetableAnswer
                        If Not String.IsNullOrEmpty(CurrentQuestionDetails.AcceptableAnswers) Then _acceptableAnswerString = CurrentQuestionDetails.AcceptableAnswers
                        CType(QA_AcAnLB, Label).Text = _acceptableAnswerString
                        QA_AcAnTX.Text = CType(QA_AcAnLB, Label).Text

                        ' The toggle labels name the action, so a disabled question shows "Enable"
                        ' and an enabled one shows "Disable".
                        Select Case CurrentQuestionDetails.Enabled
                            Case False
                                With CType(QA_ToggLB, Label)
                                    .ForeColor = DeactivatedClr
                                    .Text = "Enable"
                                End With
                                With CType(VPQA_EnableTog, Label)
                                    .ForeColor = DeactivatedClr
                                    .Text = "Enable Question"
                                End With
                            Case True
                                With CType(QA_ToggLB, Label)
                                    .ForeColor = ActivatedClr
                                    .Text = "Disable"
                                End With
                                With CType(VPQA_EnableTog, Label)
                                    .ForeColor = ActivatedClr
                                    .Text = "Disable Question"
                                End With
                        End Select

                        ' QA_ToggLB is declared as Object, so its .Text here is resolved at run
                        ' time.
                        ViewToolTip.SetToolTip(CType(QA_ToggLB, Label), QA_ToggLB.Text & " Question")
                        ViewToolTip.SetToolTip(CType(VPQA_EnableTog, Label), VPQA_EnableTog.Text)

                        '-- Case Sensitive Toggle Load
                        QA_CaseCB.CheckState = If(CurrentQuestionDetails.CaseSensitive, CheckState.Checked, CheckState.Unchecked)

                        '-- Question Answer Type Selection Load
                        QA_QTypCO.SelectedIndex = CurrentQuestionDetails.Type
                        loadQType_IMG()

                        ' Follows holds another question's "indx" attribute value, or -1 for none,
                        ' so the loop below matches on that attribute rather than on the element's
                        ' position.
                        If CurrentQuestionDetails.Follows = -1 Then
                            CType(QaFollowLabel, Label).Text = "Doesn't follow any questions."
                            ViewToolTip.SetToolTip(CType(QaFollowLabel, Label), "Always Follows... ""None""" & vbCrLf & "Click to Select")
                            QaCancelFollowing.Visible = False
                            QaCancelFollowing.Enabled = False

                        Else


                            For Each _questionElement In TestSlot.Root.Element("Ques").Elements
                                If _questionElement.Name.ToString.ToLower = "item" AndAlso CInt(_questionElement.Attribute("indx")) = CurrentQuestionDetails.Follows Then
                                    Dim followQuestion As String = _questionElement.Element("ques").Value

                                    '-- Update Label
                                    CType(QaFollowLabel, Label).Text = "Follows """ & followQuestion & """"
                                    ViewToolTip.SetToolTip(CType(QaFollowLabel, Label), "Always Follows... " & followQuestion & vbCrLf & "Click to Select")

                                    ' In follow mode the label is updated but the cancel link
                                    ' keeps its current state.
                                    If QaFollowsSelectionEngaged Then Exit For

                                    QaCancelFollowing.Visible = True
                                    QaCancelFollowing.Enabled = True

                                    Exit For
                                End If
                            Next
                        End If

                        Dim _followedBy As String = Nothing
                        '-- Do Followed By Here
                        Try
                            If Not CurrentQuestionDetails.FollowedBy = -1 Then
                                ' FollowedBy is used as a position in the element list rather than
                                ' matched against "indx". Text longer than 21 characters is cut to
                                ' 21 plus "...", so a 30-character question shows its first 21
                                ' characters.
                                Dim indexedQuestion As String = TestSlot.Root.Element("Ques").Elements.ToList.Item(CurrentQuestionDetails.FollowedBy).Element("ques").Value.ToString
                                If indexedQuestion.Count > 21 Then indexedQuestion = indexedQuestion.Substring(0, 21) & "..."

                                _followedBy = "Followed by """ & indexedQuestion & """"
                                QaFollowedBy.ShowLNK = True
                            Else
                                _followedBy = "Followed by None"
                                QaFollowedBy.ShowLNK = False
                            End If
                        Catch ex As Exception
                            Console.WriteLine(ex.ToString)
                            ' Any lookup failure, such as a position past the end, falls back to
                            ' the "None" text, and ShowLNK is left unchanged in that case.
                            _followedBy = "Followed by None"
                        Finally
                            QaFollowedBy.Text = _followedBy
                            ' Is compares references, and identical string literals share one
                            ' interned instance in .NET, so both "None" assignments above match
                            ' here. In the other case the tooltip repeats the lookup to show the
                            ' full question without truncation.
                            If Not _followedBy Is "Followed by None" Then
                                ViewToolTip.SetToolTip(QaFollowedBy, "Question Followed by """ & TestSlot.Root.Element("Ques").Elements.ToList.Item(CurrentQuestionDetails.FollowedBy).Element("ques").Value.ToString & """")
                            Else
                                ViewToolTip.SetToolTip(QaFollowedBy, "Question " & _followedBy)
                            End If

                        End Try


                        ' Runs after QaSetColors, so these two colors override the ones set there.
                        ' A link of -1 makes QaGetItemByIndex return Nothing, and that row is left
                        ' as it is.
                        If QaHighlightFollow Then
                            Dim followingItem As ListViewItem = QaGetItemByIndex(CurrentQuestionDetails.Follows)
                            Dim followedByItem As ListViewItem = QaGetItemByIndex(CurrentQuestionDetails.FollowedBy)

                            If Not followingItem Is Nothing Then
                                With followingItem
                                    .ForeColor = Variables.QaFollowingColor
                                End With
                            End If

                            If Not followedByItem Is Nothing Then
                                With followedByItem
                                    .ForeColor = Variables.QaFollowedByColor
                                End With
                            End If
                        End If


                    End If

                Case Is > 1
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Has the shape of an event handler. The property setter does the engage or disengage work,
    ''' and the new state is returned.
    ''' </summary>
    Private Function ToggleQaFollowsSelectionEngaged(sender As Object, e As EventArgs) As Boolean
        QaFollowsSelectionEngaged = Not QaFollowsSelectionEngaged
        Return QaFollowsSelectionEngaged
    End Function


    ''' <summary>
    ''' Returns the index of the first selected row, or -1 when the list is missing or nothing is
    ''' selected.
    ''' </summary>
    Private Function QaGetQuestionIndex() As Integer
        If Not QA_ViewList Is Nothing Then
            If QA_ViewList.SelectedItems.Count > 0 Then
                Return QaGetQuestionIndex(QA_ViewList.SelectedItems(0))
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Reads the 1-based number in the second column and returns it zero-based, so "7" gives 6. A
    ''' missing column or non-numeric text gives -1.
    ''' </summary>
    Private Function QaGetQuestionIndex(item As ListViewItem) As Integer
        Dim _selXInt As Integer
        If Not item Is Nothing AndAlso item.SubItems.Count > 1 AndAlso Integer.TryParse(item.SubItems(1).Text, _selXInt) Then
            Return _selXInt - 1
        End If
        Return -1
    End Function

    Private Sub QaFollowSelectionEngage()


        ' Acts only with exactly one row selected. Otherwise the mode flag is True and only the
        ' current indices are saved.
        PreviousSelectedIndices = {SelectedIndex, ModifiedIndex}
        If Not QA_ViewList Is Nothing AndAlso QA_ViewList.SelectedItems.Count = 1 Then

            ' Get ViewlistItem
            Dim queryFollows As ListViewItem = QA_ViewList.SelectedItems(0)

            '-- Get soon-to-be followint question's index
            QaFollowsQuestionIndex = CInt(queryFollows.SubItems(1).Text) - 1

            ' An Index of -1 means no question is loaded, and the followed-by index then keeps its
            ' last value.
            If Not CurrentQuestionDetails.Index = -1 Then
                QaFollowsFollowedByIndex = CurrentQuestionDetails.FollowedBy
            Else
                Console.WriteLine("Couldn't set value.")
            End If

            '-- Visually Indicate Following and Followed By
            With queryFollows
                For Each _transientItem As ListViewItem In .ListView.Items
                    If (CInt(_transientItem.SubItems(1).Text) - 1) <> QaFollowsQuestionIndex Then
                        ' When the question has no follower, every row turns Silver. Otherwise
                        ' only the edited question and its follower are Silver and the rest are
                        ' DimGray.
                        If Not CurrentQuestionDetails.FollowedBy = -1 AndAlso Not QaFollowsFollowedByIndex = CInt(_transientItem.SubItems(1).Text) - 1 Then
                            _transientItem.ForeColor = Color.DimGray
                        Else
                            _transientItem.ForeColor = Color.Silver
                        End If
                    Else
                        _transientItem.ForeColor = Color.Silver
                    End If
                Next
            End With

            ' Runs the selection handler again now that the mode is on, so the panel switches to
            ' its follow-mode behavior.
            QaSelection()

        End If

    End Sub

    Private Sub QaFollowSelectionDisengage()

        Try

            ' Because of the double negative, QaFollowingInt is filled from Follows only while it
            ' is still -1; a value that is already set is kept.
            If Not CurrentQuestionDetails.Follows = -1 And Not QaFollowingInt <> -1 Then QaFollowingInt = CurrentQuestionDetails.Follows
            'Update item color
            QaSetColors()

            ' Turns Edit back on, since follow mode may have disabled it on other rows.
            VPQA_Edit.Enabled = True

            ' ModifiedIndex is used directly as a position in Items to reselect the question that
            ' was being edited before the mode began. Any exception in these steps is only logged.
            If Not ModifiedIndex = -1 Then
                If QaClearSelected() Then
                    QA_ViewList.Items(ModifiedIndex).Selected = True
                    QA_ViewList.Items(ModifiedIndex).Focused = True
                End If
            End If

            VPQA_Save()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the row the user picked as the follow target. The item is only checked for Nothing;
    ''' the target index is read from the list's current selection. Returns False only when item is
    ''' Nothing.
    ''' </summary>
    Private Function QaMakeFollowSelection(ByVal item As ListViewItem) As Boolean
        If Not item Is Nothing Then

            ' -- Append Self Selection
            If (CurrentQuestionDetails.Index <> QaFollowsQuestionIndex) AndAlso (CurrentQuestionDetails.Index <> QaFollowsFollowedByIndex) Then

                '-- Set new Following Int on Parent
                QaFollowingInt = QaGetQuestionIndex()

                '-- Set new Following Int on CurrentQuestionDetails
                CurrentQuestionDetails.Follows = QaGetQuestionIndex()

                '-- Clear Selected Items on ViewList
                ListViewExtensionsBeta.ClearListViewSelectedItems(QA_ViewList)

                ' The target index is read above, before the selection is cleared, because
                ' afterwards QaGetQuestionIndex would return -1. The indices are then restored
                ' before the mode is turned off, since disengaging reselects the row at
                ' ModifiedIndex.
                SelectedIndex = PreviousSelectedIndices(0)
                ModifiedIndex = PreviousSelectedIndices(1)

                '-- Disable Follows Selection
                QaFollowsSelectionEngaged = False
            Else
                ' When CurrentQuestionDetails.Index equals the edited question or its follower,
                ' the mode is left without changing any link.
                QaFollowsSelectionEngaged = False
            End If

            Return True
        Else
            Return False
        End If

    End Function

#End Region


End Class

#End Region
