' Imports and exports question packs and profiles through file dialogs. Exported XML is encrypted
' with EF_Encrypt_1000 and gets a "_1000" suffix, which IE_ImPreview looks for, strips and
' decrypts. A question pack export works on a copy of TestSlot's root: it swaps in a new Spec_0
' built from the export fields and zeroes the statistics in Stat and FSta. Import copies an .epf
' into the profile folder under the next free Profile_N name, passes a .zip to
' IE_ImportQPk1_Action, or only sets IE_Import_QuestionPack. The read-only boxes of the import
' panel are filled by IE_ImPreview and reset by IE_IQPReset.
Imports System.ComponentModel
Imports System.Media
Imports System.Text.RegularExpressions
Imports vFC.ProfileFunctions
Imports System.Security.Cryptography
Imports System.Drawing
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports System.IO.IsolatedStorage
Imports System.Security
Imports System.Windows.Forms.ToolTipIcon
Imports vFC.CanvasConst
Imports vFC.API.ContextFunctions
Imports vFC.API.ProfileFunctions
Imports vFC.ContextFunctions
Imports vFC.ThemeFunctions
Imports vFC.GlobalFunctions
Imports vFC.TestFunctions
Imports Ionic.Zip

Partial Public Class main
    Inherits System.Windows.Forms.Form

    '' Members
    Friend ReadOnly EPF_EncryptPASS_1000 As String = "<ENCRYPTION_PASSWORD>"
    ''' <summary>
    ''' The password and salt always travel together into EF_Encrypt_1000 and EF_Decrypt_1000, with
    ''' 128 as the last argument. Changing either means files written earlier no longer decrypt in
    ''' IE_ImPreview.
    ''' </summary>
    Friend ReadOnly EPF_EncryptSALT_1000 As String = "<ENCRYPTION_SALT>"

    ''' <summary>
    ''' Heading label of the import panel; the text boxes below it are placed relative to its bottom
    ''' edge.
    ''' </summary>
    Private IE_ImDeLB As Label
    ''' <summary>
    ''' Read-only preview boxes of the import panel. IE_ImPreview fills them from a pack's Spec_0
    ''' element.
    ''' </summary>
    Private IE_INameTX, IE_IDescTX, IE_IAuthTX, IE_ICateTX, _
        IE_IDateTX, IE_IVersTX As TextBox
    ''' <summary>
    ''' Default texts shown in the import boxes. IE_ImPanel_Load sets them first and IE_IQPReset
    ''' restores them.
    ''' </summary>
    Private IE_INameTX_Def As String = "Question Pack Name", IE_IAuthTX_Def As String = "Question Pack Author", IE_ICateTX_Def As String = "Question Pack Category", IE_IDescTX_Def As String = "Question Pack Description"

    ''' <summary>
    ''' Lets the user pick a pack file and routes it by extension. DirectImport chooses between
    ''' copying an .epf at once and only flagging its path.
    ''' </summary>
    Protected Friend Sub IE_Global_Import(ByVal DirectImport As Boolean, Optional ByVal ShowPM As Boolean = False)
        Try
            ' Both the import and export flags are cleared before the dialog opens, so a cancelled
            ' dialog leaves neither flag set from an earlier action.
            IE_Import_QuestionPack(Nothing) = False
            IE_Export_QuestionPack = False

            Using OpenEPF As OpenFileDialog = New OpenFileDialog()
                With OpenEPF
                    .Title = "Import vFlash Card Question Pack"
                    .Filter = "vFlash Card Question Pack|*.epf;*.zip"

                    If (.ShowDialog() = DialogResult.OK) Then

                        ' The chosen path is stored in IE_Import_Loc before ReadySystem runs. The
                        ' branches below and any later handler of the import flag read it from
                        ' there.
                        IE_Import_Loc = .FileName
                        Call ReadySystem()
                        ' The extension test is case-sensitive. A name ending in ".EPF" or ".ZIP"
                        ' matches neither branch and nothing is imported.
                        If .FileName.EndsWith(".zip") Then
                            Call IE_ImportQPk1_Action(IE_Import_Loc, ShowPM, DirectImport)
                        ElseIf .FileName.EndsWith(".epf") Then
                            ' With DirectImport the file is copied straight away. Otherwise only
                            ' the flag is set for the given path, and the copy is left to whatever
                            ' reads that flag.
                            If (DirectImport = True) Then
                                Call IE_ImportAction(IE_Import_Loc, ShowPM)
                            Else
                                IE_Import_QuestionPack(IE_Import_Loc) = True
                            End If
                        End If
                    End If
                End With
            End Using
        Catch ex As Exception
            ' Failures are only written to the console; the user sees no message here.
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Finds the lowest N for which Profile_N.epf is absent from the profile folder. It counts
    ''' every .epf file, then tests the names Profile_0 to Profile_(count-1).
    ''' </summary>
    Protected Friend Function IE_NextProfileINT() As Integer
        Try
            Call ReadySystem()
            Dim FileAMOUNT As Integer = 0, index As Integer = 0
            Dim appData As List(Of String) = New List(Of String)
            ' GetFiles lists only the top level of the folder, so .epf files in subfolders are
            ' neither counted nor matched.
            For Each profileFile As String In Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(Me.AppDataSTR & vFC_Path)
                If profileFile.EndsWith(".epf") Then
                    Call appData.Add(IO.Path.GetFileName(profileFile))
                    FileAMOUNT += 1
                End If
            Next
            ' Example: Profile_0.epf and Profile_2.epf give a count of 2. Index 0 is found, index
            ' 1 is missing, so 1 is returned.
            For index = 0 To FileAMOUNT - 1
                If Not appData.Contains("Profile_" & index & ".epf") Then
                    Return index
                End If
            Next
            ' If every name from 0 to count-1 exists, those names account for all counted files,
            ' so Profile_count.epf cannot be among them. Example: Profile_0 and Profile_1 give 2.
            Return FileAMOUNT
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            ' -1 is the failure value returned to the caller.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Saves the whole loaded profile as it is, statistics included, in the same encrypted "_1000"
    ''' format that IE_ImPreview reads.
    ''' </summary>
    Private Sub IE_ProExport()
        Try
            IE_Import_QuestionPack(Nothing) = False
            IE_Export_QuestionPack = False

            Using ProfSave As SaveFileDialog = New SaveFileDialog()
                With ProfSave
                    .Title = "Export Profile"
                    .Filter = "vFlash Card Profile|*.epf"

                    ' The profile's own name is offered as the default file name.
                    .FileName = API.ProfileFunctions.GetProfileName(TestSlot)

                    If (.ShowDialog() = DialogResult.OK) Then
                        ' TestSlot is checked only after the user confirms, so with no profile
                        ' loaded the user sees the error box instead of a written file.
                        If Not TestSlot Is Nothing Then
                            Call Microsoft.VisualBasic.FileIO.FileSystem.WriteAllText(.FileName, _
                                EF_Encrypt_1000(TestSlot.ToString(), EPF_EncryptPASS_1000, EPF_EncryptSALT_1000, 128) & "_1000", False)
                            IE_Export_QuestionPack = False
                        Else
                            Call MessageBox.Show("An unspecified error occurred.", Me.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End With
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Exports the loaded profile as a shareable question pack. The details come from the export
    ''' fields, and the statistics are zeroed on a copy before it is encrypted.
    ''' </summary>
    Private Sub IE_QPExport()
        Try
            IE_Import_QuestionPack(Nothing) = False
            ' The version keeps one decimal and a leading digit, e.g. 2 becomes "2.0" and 0.5
            ' stays "0.5". The date is written in the sortable ISO format, which IE_ImPreview
            ' reads back with Date.Parse under any culture.
            Dim QPN As String = IE_NameTX.Text, QPA As String = IE_AuthTX.Text, _
                QPC As String = IE_CateTX.Text, _
                QPV As String = FormatNumber(IE_VersNU.Value.ToString(), 1, _
                TriState.True, TriState.UseDefault, TriState.UseDefault), _
                QPD As String = IE_DateDP.Value.ToString("s"), QPDE As String = IE_DescTX.Text

            ' The whole text is compared with the default. A name or category that is empty, or
            ' that is still exactly its default text, is rejected.
            If Not (QPN = IE_NameTX_Def Or QPN = "") And _
                Not (QPC = IE_CateTX_Def Or QPC = "") Then
                ' The save dialog opens only after the name and category pass the check above.
                Using QPSave As SaveFileDialog = New SaveFileDialog()
                    With QPSave
                        .Title = "Export Question Pack"
                        .Filter = "vFlash Card Question Pack|*.epf"
                        If (.ShowDialog() = DialogResult.OK) Then
                            ' Author and description are optional. Empty or default values are
                            ' replaced, but only once the user has confirmed the save location.
                            If QPA = IE_AuthTX_Def Or QPA = "" Then
                                QPA = "Anonymous"
                            End If
                            If QPDE = IE_DescTX_Def Or QPDE = "" Then
                                QPDE = "No description..."
                            End If
                            With TestSlot
                                ' Spec_0 is rebuilt from the export fields. IE_ImPreview later
                                ' requires all six child elements, auth, name, desc, cate, vers
                                ' and date, and rejects the file if any is missing.
                                Dim Spec_0 As XElement = New XElement("Spec_0")
                                Call Spec_0.Add(New XElement("auth", QPA))
                                Call Spec_0.Add(New XElement("name", QPN))
                                Call Spec_0.Add(New XElement("desc", QPDE))
                                Call Spec_0.Add(New XElement("cate", QPC))
                                Call Spec_0.Add(New XElement("vers", QPV))
                                Call Spec_0.Add(New XElement("date", QPD))
                                ' NewSC is a copy of TestSlot's root, so the edits below leave the
                                ' loaded profile's details and statistics as they are.
                                Dim NewST As XElement = Spec_0, NewSC As XElement = New XElement(.Root)
                                ' If the root has no Spec_0 element, Element returns Nothing and
                                ' this call throws. The catch below logs the error and no file is
                                ' written.
                                Call NewSC.Element("Spec_0").Remove()
                                Call NewSC.Add(NewST)
                                ' IsTestSlotNull inspects TestSlot, but all edits below go to the
                                ' copy NewSC.
                                If Not IsTestSlotNull("Stat") Then
                                    With NewSC.Element("Stat")
                                        ' The Stat attributes are reset so that the person
                                        ' receiving the pack starts with no history.
                                        Call .SetAttributeValue("fdat", "0")
                                        Call .SetAttributeValue("date", "0")
                                        Call .SetAttributeValue("comp", "0")

                                        ' Each item's counters are set to 0. Its best, average and
                                        ' worst times are set to -1, while the time totals are set
                                        ' to 0. Every "item" must have a "time" child, or the call
                                        ' on it throws and the export stops.
                                        For Each item As XElement In NewSC.Element("Stat").Elements()

                                            '' Items
                                            If item.Name = "item" Then
                                                With item
                                                    Call .SetAttributeValue("corr", "0")
                                                    Call .SetAttributeValue("inco", "0")
                                                    Call .SetAttributeValue("comp", "0")

                                                    Call .Element("time").SetAttributeValue("best", "-1")
                                                    Call .Element("time").SetAttributeValue("aver", "-1")
                                                    Call .Element("time").SetAttributeValue("wors", "-1")
                                                    Call .Element("time").SetAttributeValue("ctot", "0")
                                                    Call .Element("time").SetAttributeValue("tota", "0")
                                                End With
                                            End If

                                        Next
                                        ' The second pass resets Stat's own time and score
                                        ' children. Score best, average and worst become -1 and
                                        ' the score total becomes 0, matching the item convention.
                                        For Each Item As XElement In NewSC.Element("Stat").Elements()

                                            With Item

                                                '' Time
                                                If Item.Name = "time" Then
                                                    Call .SetAttributeValue("otim", "0")
                                                    Call .SetAttributeValue("aver", "0")

                                                    '' Score
                                                ElseIf Item.Name = "scor" Then
                                                    Call .SetAttributeValue("best", "-1")
                                                    Call .SetAttributeValue("aver", "-1")
                                                    Call .SetAttributeValue("wors", "-1")
                                                    Call .SetAttributeValue("tota", "0")
                                                End If

                                            End With

                                        Next
                                    End With
                                End If

                                ' FSta's attributes are all set to "0", and its child nodes are
                                ' then removed.
                                If Not IsTestSlotNull("FSta") Then
                                    With NewSC.Element("FSta")

                                        Call .SetAttributeValue("date", "0")
                                        Call .SetAttributeValue("otim", "0")
                                        Call .SetAttributeValue("corr", "0")
                                        Call .SetAttributeValue("inco", "0")
                                        Call .SetAttributeValue("scor", "0")
                                        Call .SetAttributeValue("qcnt", "0")

                                        '' Clears the node.
                                        If (.HasElements) Then
                                            Call .RemoveNodes()
                                        End If

                                    End With
                                End If

                                ' Encrypts the edited copy.
                                Call Microsoft.VisualBasic.FileIO.FileSystem.WriteAllText(QPSave.FileName, _
                                    EF_Encrypt_1000(NewSC.ToString(), EPF_EncryptPASS_1000, EPF_EncryptSALT_1000, 128) & "_1000", False)
                            End With
                        End If
                    End With
                End Using
            Else
                ' This message appears when the name or the category is empty or still holds its
                ' default text.
                MessageBox.Show("The exportation details are invalid. Please correct.", Me.ProductName.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Puts the export fields back to their defaults. The Nothing checks let it run before the
    ''' controls exist.
    ''' </summary>
    Private Sub IE_QPReset()
        Try
            If Not IE_NameTX Is Nothing Then IE_NameTX.Text = IE_NameTX_Def
            If Not IE_AuthTX Is Nothing Then IE_AuthTX.Text = IE_AuthTX_Def
            If Not IE_CateTX Is Nothing Then IE_CateTX.Text = IE_CateTX_Def
            ' Version 1.0 and the current date are the starting values for a new export.
            If Not IE_VersNU Is Nothing Then IE_VersNU.Value = 1.0
            If Not IE_DateDP Is Nothing Then IE_DateDP.Value = Date.Now
            If Not IE_DescTX Is Nothing Then IE_DescTX.Text = IE_DescTX_Def
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Clears the pending import path and refills the preview boxes with their defaults. The date
    ''' uses the same dd.MM.yy form that IE_ImPreview displays.
    ''' </summary>
    Private Sub IE_IQPReset()
        Try
            IE_Import_Loc = Nothing
            If Not IE_INameTX Is Nothing Then IE_INameTX.Text = IE_INameTX_Def
            If Not IE_IAuthTX Is Nothing Then IE_IAuthTX.Text = IE_IAuthTX_Def
            If Not IE_ICateTX Is Nothing Then IE_ICateTX.Text = IE_ICateTX_Def
            If Not IE_IVersTX Is Nothing Then IE_IVersTX.Text = "1.0"
            If Not IE_IDateTX Is Nothing Then IE_IDateTX.Text = Date.Now.ToString("dd.MM.yy")
            If Not IE_IDescTX Is Nothing Then IE_IDescTX.Text = IE_IDescTX_Def
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Builds the import preview panel. Each box is positioned from the previous one with 5-pixel
    ''' gaps, and the panel is left hidden.
    ''' </summary>
    Private Sub IE_ImPanel_Load()

        Try
            With IE_ImPanel
                .BackColor = Color.Transparent
                ' The panel owns all preview boxes and both buttons, so showing or hiding the
                ' panel shows or hides them together.
                .Controls.AddRange(New Control() {IE_ImDeLB, IE_INameTX, IE_IAuthTX, IE_ICateTX, IE_IVersTX, IE_IDateTX, IE_IDescTX, IE_QPCaBT, IE_QPImBT})
                ' The panel is placed 20 pixels above the import button's top edge, at x 225.
                .Location = New Point(225, CType(IE_ImpoBT, Label).Location.Y - 20)
                .Size = New Size(420, 315)
                .TabStop = False
                ' The panel starts hidden; showing it is left to other code.
                .Hide()
            End With

            Dim IImPanel_Font As Font = New Font("Arial", 11, FontStyle.Bold)
            With IE_ImDeLB
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_import_details
                .Location = New Point(0, 0)
                .Size = New Size(195, 29)
                .TabStop = False
            End With
            With IE_INameTX
                .BackColor = Color.White
                .Cursor = Cursors.Arrow
                .ForeColor = Me.ActivatedClr
                ' The name box sits under the 29-pixel heading: y = 0 + 29 + 5 = 34.
                .Location = New Point(0, IE_ImDeLB.Location.Y + IE_ImDeLB.Height + 5)
                .ReadOnly = True
                .Size = New Size(270, 21)
                .TabStop = False
                .Text = Me.IE_INameTX_Def
                Call ViewToolTip.SetToolTip(IE_INameTX, "The Question Pack's Name")
                AddHandler .GotFocus, AddressOf Control_HideCaret
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With
            With IE_IAuthTX
                .BackColor = Color.White
                .Cursor = Cursors.Arrow
                .ForeColor = Me.ActivatedClr
                ' The author box sits to the right of the name box on the same row: x = 0 + 270 +
                ' 5 = 275. Its width comes from CypherMin.
                .Location = New Point(IE_INameTX.Location.X + IE_INameTX.Width + 5, IE_INameTX.Location.Y)
                .ReadOnly = True
                .Size = New Size(CypherMin, 21)
                .TabStop = False
                .Text = Me.IE_IAuthTX_Def
                Call ViewToolTip.SetToolTip(IE_IAuthTX, "The Question Pack's Author")
                AddHandler .GotFocus, AddressOf Control_HideCaret
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With
            With IE_ICateTX
                .BackColor = Color.White
                .Cursor = Cursors.Arrow
                .ForeColor = Me.ActivatedClr
                ' The category box starts a second row below the name box, at the name box's x.
                .Location = New Point(IE_INameTX.Location.X, IE_INameTX.Location.Y + IE_INameTX.Height + 5)
                .ReadOnly = True
                .Size = New Size(270, 21)
                .TabStop = False
                .Text = Me.IE_ICateTX_Def
                Call ViewToolTip.SetToolTip(IE_ICateTX, "The Question Pack's Category")
                AddHandler .GotFocus, AddressOf Control_HideCaret
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With
            With IE_IVersTX
                .BackColor = Color.White
                .Cursor = Cursors.Arrow
                .ForeColor = Me.ActivatedClr
                ' The version and date boxes share the category row. They get only the GotFocus
                ' handler, without the key and leave handlers of the other boxes.
                .Location = New Point(IE_ICateTX.Location.X + IE_ICateTX.Width + 5, IE_INameTX.Location.Y + IE_INameTX.Height + 5)
                .ReadOnly = True
                .Size = New Size(50, 21)
                .TabStop = False
                .TextAlign = HorizontalAlignment.Center
                .Text = "1.0"
                Call ViewToolTip.SetToolTip(IE_IVersTX, "The Question Pack's Version")
                AddHandler .GotFocus, AddressOf Control_HideCaret
            End With
            With IE_IDateTX
                .BackColor = Color.White
                .Cursor = Cursors.Arrow
                .ForeColor = Me.ActivatedClr
                .Location = New Point(IE_IVersTX.Location.X + IE_IVersTX.Width + 5, IE_ICateTX.Location.Y)
                .Size = New Size(90, 21)
                .TabStop = False
                .Text = Date.Now.ToString("dd.MM.yy")
                .TextAlign = HorizontalAlignment.Center
                Call ViewToolTip.SetToolTip(IE_IDateTX, "The Question Pack's Modification Date")
                AddHandler .GotFocus, AddressOf Control_HideCaret
            End With
            With IE_IDescTX
                .BackColor = Color.White
                .Cursor = Cursors.Arrow
                .ForeColor = Me.ActivatedClr
                ' The multiline description box spans the panel's full 420-pixel width, under the
                ' category row.
                .Location = New Point(IE_ICateTX.Location.X, IE_ICateTX.Location.Y + IE_ICateTX.Height + 5)
                .Multiline = True
                .ReadOnly = True
                .Size = New Size(420, 165)
                .TabStop = False
                .Text = Me.IE_IDescTX_Def
                Call ViewToolTip.SetToolTip(IE_IDescTX, "The Question Pack's Description")
                AddHandler .GotFocus, AddressOf Control_HideCaret
                AddHandler .PreviewKeyDown, AddressOf IE_Control_PreviewKeyDown
                AddHandler .Leave, AddressOf IE_Control_Leave
            End With
            With CType(IE_QPCaBT, Label)
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_qpca_norm
                ' Cancel sits at x 275 and is 65 wide, ending at 340. Import starts at 345 and is
                ' 75 wide, ending at 420, the right edge of the description. Each button gets its
                ' own Tag and the same four Control_* mouse handlers.
                .Location = New Point(IE_IDescTX.Location.X + 275, IE_IDescTX.Location.Y + IE_IDescTX.Height + 5)
                .Size = New Size(65, 26)
                .TabStop = False
                .Tag = "ie_qpca"
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With
            With CType(IE_QPImBT, Label)
                .BackColor = Color.Transparent
                .BackgroundImage = My.Resources.ie_qpim_norm
                .Location = New Point(IE_IDescTX.Location.X + 345, IE_IDescTX.Location.Y + IE_IDescTX.Height + 5)
                .Size = New Size(75, 26)
                .TabStop = False
                .Tag = "ie_qpim"
                AddHandler .MouseClick, AddressOf Control_MouseClick
                AddHandler .MouseDown, AddressOf Control_MouseDown
                AddHandler .MouseLeave, AddressOf Control_MouseLeave
                AddHandler .MouseUp, AddressOf Control_MouseUp
            End With
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

    End Sub
    ''' <summary>
    ''' Reads an encrypted pack and fills the preview boxes from its Spec_0. Any check that fails
    ''' ends in the single error message in the catch.
    ''' </summary>
    Private Sub IE_ImPreview(ByVal Location As String)
        Try

            ' A path that does not exist does nothing: no box changes and no message appears.
            If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(Location) Then

                Dim CName As String = Microsoft.VisualBasic.FileIO.FileSystem.ReadAllText(Location)

                If CName.EndsWith("_1000") Then

                    ' Count - 5 drops exactly the five characters of "_1000" before decryption.
                    CName = EF_Decrypt_1000(CName.Substring(0, CName.Count - 5), EPF_EncryptPASS_1000, EPF_EncryptSALT_1000, 128)
                    Dim TNV As XDocument = XDocument.Parse(CName)

                    With TNV.Root
                        ' The App check has no Else branch. A pack from another product leaves the
                        ' boxes as they were and shows no message.
                        If .Element("Meta").Element("App").Value = Me.ProductName Then

                            If Integer.Parse(Me.ProductVersion.Replace(".", "")) >= Integer.Parse(.Element("Meta").Element("Min_Ver").Value) Then

                                If .Element("Meta").Element("Type").Value = "EPF" Then

                                    '' Gets the profile's details.
                                    With .Element("Spec_0")
                                        '' Profile's name.
                                        If Not .Element("name") Is Nothing Then
                                            ' Each missing element throws. Boxes filled before
                                            ' that point keep their new values while the error
                                            ' message appears.
                                            IE_INameTX.Text = .Element("name").Value
                                        Else
                                            Throw New Exception
                                        End If
                                        '' Profile's author
                                        If Not .Element("auth") Is Nothing Then
                                            IE_IAuthTX.Text = .Element("auth").Value
                                        Else
                                            Throw New Exception
                                        End If
                                        '' Profile's description.
                                        If Not .Element("desc") Is Nothing Then
                                            IE_IDescTX.Text = .Element("desc").Value
                                        Else
                                            Throw New Exception
                                        End If
                                        '' Profile's category.
                                        If Not .Element("cate") Is Nothing Then
                                            IE_ICateTX.Text = .Element("cate").Value
                                        Else
                                            Throw New Exception
                                        End If
                                        '' Profile's version
                                        If Not .Element("vers") Is Nothing Then
                                            ' The version is shown with one decimal, as on export;
                                            ' for example, "2" is displayed as "2.0".
                                            IE_IVersTX.Text = FormatNumber(.Element("vers").Value.ToString(), 1, TriState.True, TriState.UseDefault, TriState.UseDefault)
                                        Else
                                            Throw New Exception
                                        End If
                                        '' Profile's date
                                        If Not .Element("date") Is Nothing Then
                                            ' The stored ISO date is parsed back and shown as
                                            ' day.month.two-digit-year, the same form IE_IQPReset
                                            ' uses.
                                            IE_IDateTX.Text = Date.Parse(.Element("date").Value).ToString("dd.MM.yy")
                                        Else
                                            Throw New Exception
                                        End If
                                    End With
                                Else
                                    Throw New Exception
                                End If
                            Else
                                Throw New Exception
                            End If
                        End If
                    End With
                Else
                    ' A file without the "_1000" suffix is not treated as this format and ends in
                    ' the error message.
                    Console.WriteLine("fu2")
                    Throw New Exception
                End If
            End If
        Catch ex As Exception
            ' Bad XML, failed decryption, a missing element and a version mismatch all reach this
            ' same message.
            MessageBox.Show("Unable to read document. It appears to be invalid.", Me.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Console.WriteLine(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Copies the chosen .epf unchanged, still encrypted, into the profile folder under the name
    ''' Profile_N, where N comes from IE_NextProfileINT.
    ''' </summary>
    Private Sub IE_ImportAction(ByVal Location As String, ByVal ShowPM As Boolean)

        Try
            ' The overwrite flag is True, so an existing file of the same name is replaced instead
            ' of raising an error.
            Call Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(Location, AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\Profile_" & IE_NextProfileINT() & ".epf", True)

            ' ProfManage runs only if the copy succeeded, because an exception jumps past it to
            ' the catch.
            If ShowPM Then
                Call ProfManage()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

    End Sub

End Class
