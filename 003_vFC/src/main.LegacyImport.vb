' Converts an older zipped pack of question and answer files into an encrypted XML profile. It
' also holds question-display state, a fullscreen preference saved to the registry, and a
' private-font loader with a fallback. The import unpacks the archive to a timestamped temporary
' folder and checks that it holds pairs of files. It then asks for a profile name and builds a
' document of Meta, Spec_0, Ques, Stat and FSta sections, with one Ques item and one Stat item per
' pair, before writing it encrypted to a numbered profile file and recording the name in the
' registry. Any failure shows one format message, and the temporary folder is removed on every way
' out.
Option Explicit On
Option Strict On

Imports System.IO
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Runtime
Imports System.Xml
Imports System.Xml.Linq

Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region " Variables "

    ''' <summary>
    ''' Full registry key name, including the root hive that Registry.SetValue requires, under which
    ''' each imported profile's name is stored as one value per profile number.
    ''' </summary>
    Protected Friend RegSTR_Profile As String

#End Region

#Region " Methods "

    ''' <summary>
    ''' Name of the imported profile: it fills Spec_0's name element and becomes the data of the
    ''' registry value. This method only reads it, so it must hold the chosen name by the time the
    ''' XML is built, which happens after the name prompt.
    ''' </summary>
    Protected Friend IE_QPk1_Name As String

    ''' <summary>
    ''' Location is the archive path, ShowPM opens the profile manager after success, and
    ''' DirectImport skips the confirmation box. No error reaches the caller: a bad archive, a
    ''' missing file or a failed write all end in the single format message below.
    ''' </summary>
    Private Sub IE_ImportQPk1_Action(ByVal Location As String, ByVal ShowPM As Boolean, ByVal DirectImport As Boolean)

        Dim MeSTR As String

        Dim BuildDate As DateTime = System.DateTime.Now
        ' Colons, hyphens, slashes and whitespace are stripped so the culture-formatted timestamp
        ' forms one folder-name segment; a time part of 12:30:45 becomes 123045. Two imports
        ' within the same second share the folder name.
        Dim PathStr As String = Regex.Replace(BuildDate.ToString, "(:|-|/|\s*)", "")

        ' The trailing backslash lets entry names be appended directly when the Q and A files are
        ' read in the loop.
        MeSTR = FileIO.SpecialDirectories.Temp & "\EvFC20_" & PathStr & "\"

        Try
            Dim QPk1_Import As Boolean = DirectImport

            If QPk1_Import = False Then
                Dim dialog As DialogResult
                dialog = MessageBox.Show("Are you sure you want to continue?", Me.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                If dialog = Windows.Forms.DialogResult.OK Then QPk1_Import = True
            End If

            If QPk1_Import = True Then

                ' A failure to read the archive is caught by the outer handler, since it happens
                ' before the inner Try.
                Dim QPk1 As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Location)

                Try
                    ' A leftover folder of the same name is cleared first so files from an earlier
                    ' run cannot be counted as part of this pack.
                    If Directory.Exists(MeSTR) = True Then
                        Directory.Delete(MeSTR, True)
                    End If
                    ' If the deletion left the folder in place, the import aborts through the
                    ' outer handler rather than mixing old and new files.
                    If Directory.Exists(MeSTR) = True Then Throw New Exception
                    Directory.CreateDirectory(MeSTR)

                    ' Each entry's path is resolved against the extraction folder before anything
                    ' is written. An entry whose full path would fall outside it, such as one
                    ' using ..\ segments, aborts the whole import before ExtractAll runs.
                    Dim ExtractBase As String = Path.GetFullPath(MeSTR)
                    For Each QPk1_Entry As Ionic.Zip.ZipEntry In QPk1
                        Dim EntryTarget As String = Path.GetFullPath(Path.Combine(ExtractBase, QPk1_Entry.FileName))
                        If Not EntryTarget.StartsWith(ExtractBase, StringComparison.OrdinalIgnoreCase) Then Throw New Exception
                    Next

                    QPk1.ExtractAll(MeSTR)

                    ' Only files directly in the folder are counted; anything extracted into
                    ' subfolders is left out of the count.
                    Dim DirectoryFileCount As Integer = My.Computer.FileSystem.GetDirectoryInfo(MeSTR).GetFiles.Count

                    ' The count is halved and tested for a whole number: 6 files gives "3" and
                    ' passes, while 5 files gives "2.5", which fails and throws into the format
                    ' error. An empty folder gives "0", which passes and yields a profile with no
                    ' items.
                    Dim QCountValue As String = CStr(DirectoryFileCount / 2)

                    If Integer.TryParse(QCountValue, Nothing) Then

                        ' A cancelled name prompt ends the import; the Finally blocks clean up.
                        If ProfileManage.PM_ProfileName(True, Nothing) <> Windows.Forms.DialogResult.OK Then Exit Sub

                        '/ ==|== Build XML file ==|== /

                        Dim Profile As XDocument

                        Dim Profile_Root As XElement
                        Dim Profile_Meta As XElement
                        Dim Node As XElement

                        ' The standalone argument is vbNullString, so the declaration carries no
                        ' standalone attribute.
                        Profile = New XDocument(New XDeclaration("1.0", "utf-8", vbNullString))

                        ' These XName values fix the element and attribute names of the profile
                        ' format. The loop later finds the Ques and Stat sections by literal
                        ' names, so those two must stay in step with the names here.
                        Dim XmlElementName_Root As XName = "Root"
                        Dim XmlElementName_Meta As XName = "Meta"
                        Dim XmlElementName_App As XName = "App"
                        Dim XmlElementName_Ver As XName = "Ver"
                        Dim XmlElementName_Min_Ver As XName = "Min_Ver"
                        Dim XmlElementName_Type As XName = "Type"
                        Dim XmlElementName_Date_Crea As XName = "Date_Crea"
                        Dim XmlElementName_Date_Modi As XName = "Date_Modi"
                        Dim XmlElementName_Spec_0 As XName = "Spec_0"
                        Dim XmlElementName_auth As XName = "auth"
                        Dim XmlElementName_name As XName = "name"
                        Dim XmlElementName_desc As XName = "desc"
                        Dim XmlElementName_cate As XName = "cate"
                        Dim XmlElementName_vers As XName = "vers"
                        Dim XmlElementName_date As XName = "date"
                        Dim XmlElementName_Ques As XName = "Ques"
                        Dim XmlElementName_shuf As XName = "shuf"
                        Dim XmlElementName_writ As XName = "writ"
                        Dim XmlElementName_Stat As XName = "Stat"
                        Dim XmlElementName_fdat As XName = "fdat"
                        Dim XmlElementName_comp As XName = "comp"
                        Dim XmlElementName_time As XName = "time"
                        Dim XmlElementName_otim As XName = "otim"
                        Dim XmlElementName_aver As XName = "aver"
                        Dim XmlElementName_scor As XName = "scor"
                        Dim XmlElementName_best As XName = "best"
                        Dim XmlElementName_wors As XName = "wors"
                        Dim XmlElementName_tota As XName = "tota"
                        Dim XmlElementName_FSta As XName = "FSta"
                        Dim XmlElementName_item As XName = "item"
                        Dim XmlElementName_indx As XName = "indx"
                        Dim XmlElementName_case As XName = "case"
                        Dim XmlElementName_typeAttr As XName = "type"
                        Dim XmlElementName_foll As XName = "foll"
                        Dim XmlElementName_folb As XName = "folb"
                        Dim XmlElementName_enab As XName = "enab"
                        Dim XmlElementName_quesText As XName = "ques"
                        Dim XmlElementName_answ As XName = "answ"
                        Dim XmlElementName_acan As XName = "acan"
                        Dim XmlElementName_img As XName = "img"
                        Dim XmlElementName_src As XName = "src"
                        Dim XmlElementName_corr As XName = "corr"
                        Dim XmlElementName_inco As XName = "inco"
                        Dim XmlElementName_ctot As XName = "ctot"

                        'build "Meta"
                        Profile_Meta = New XElement(XmlElementName_Meta)
                        Node = New XElement(XmlElementName_App)
                        Node.Add(CStr("vFlash Card"))
                        Profile_Meta.Add(Node)
                        Node = New XElement(XmlElementName_Ver)
                        ' Dots are removed from the running product version so it is stored as a
                        ' digit string, in the same form as Min_Ver.
                        Node.Add(CStr(Me.ProductVersion.Replace(".", "")))
                        Profile_Meta.Add(Node)
                        Node = New XElement(XmlElementName_Min_Ver)
                        Node.Add(CStr("2000"))
                        Profile_Meta.Add(Node)
                        Node = New XElement(XmlElementName_Type)
                        Node.Add(CStr("EPF"))
                        Profile_Meta.Add(Node)
                        Node = New XElement(XmlElementName_Date_Crea)
                        ' Creation and modification dates are both the current time, formatted by
                        ' the current culture.
                        Node.Add(CStr(System.DateTime.Now.ToString))
                        Profile_Meta.Add(Node)
                        Node = New XElement(XmlElementName_Date_Modi)
                        Node.Add(CStr(System.DateTime.Now.ToString))
                        Profile_Meta.Add(Node)

                        'build "spec_0"
                        Profile_Root = New XElement(XmlElementName_Root)
                        Profile_Root.Add(Profile_Meta)
                        Node = New XElement(XmlElementName_Spec_0)
                        Dim Node_Prof As XElement
                        Node_Prof = New XElement(XmlElementName_auth)
                        ' Every Spec_0 field except name is left empty; only the chosen profile
                        ' name is filled in.
                        Node_Prof.Add("")
                        Node.Add(Node_Prof)
                        Node_Prof = New XElement(XmlElementName_name)
                        Node_Prof.Add(IE_QPk1_Name)
                        Node.Add(Node_Prof)
                        Node_Prof = New XElement(XmlElementName_desc)
                        Node_Prof.Add("")
                        Node.Add(Node_Prof)
                        Node_Prof = New XElement(XmlElementName_cate)
                        Node_Prof.Add("")
                        Node.Add(Node_Prof)
                        Node_Prof = New XElement(XmlElementName_vers)
                        Node_Prof.Add("")
                        Node.Add(Node_Prof)
                        Node_Prof = New XElement(XmlElementName_date)
                        Node_Prof.Add("")
                        Node.Add(Node_Prof)
                        Profile_Root.Add(Node)

                        'build "Ques"
                        Node = New XElement(XmlElementName_Ques)
                        ' The shuffle flag comes from the form's Def_Shuf default, stored as the
                        ' text of its Int32 conversion.
                        Node.Add(New XAttribute(XmlElementName_shuf, CStr(Convert.ToInt32(Def_Shuf))))
                        Node.Add(New XAttribute(XmlElementName_writ, CStr("1")))
                        ' Ques starts empty, and the loop appends one item per question/answer
                        ' pair to it.
                        Node.Add("")
                        Profile_Root.Add(Node)

                        'build "Stat"
                        Node = New XElement(XmlElementName_Stat)
                        Node.Add(New XAttribute(XmlElementName_fdat, CStr("0")))
                        Node.Add(New XAttribute(XmlElementName_date, CStr("0")))
                        Node.Add(New XAttribute(XmlElementName_comp, CStr("0")))
                        Node_Prof = New XElement(XmlElementName_time)
                        Node_Prof.Add(New XAttribute(XmlElementName_otim, CStr("0")))
                        Node_Prof.Add(New XAttribute(XmlElementName_aver, CStr("0")))
                        Node_Prof.Add("")
                        Node.Add(Node_Prof)
                        Node_Prof = New XElement(XmlElementName_scor)
                        ' A value of -1 in best, aver and wors means no score is recorded yet,
                        ' while tota starts at 0.
                        Node_Prof.Add(New XAttribute(XmlElementName_best, CStr("-1")))
                        Node_Prof.Add(New XAttribute(XmlElementName_aver, CStr("-1")))
                        Node_Prof.Add(New XAttribute(XmlElementName_wors, CStr("-1")))
                        Node_Prof.Add(New XAttribute(XmlElementName_tota, CStr("0")))
                        Node_Prof.Add("")
                        Node.Add(Node_Prof)
                        Profile_Root.Add(Node)
                        Node = New XElement(XmlElementName_FSta)
                        Node.Add("")
                        Profile_Root.Add(Node)

                        ' xd refers to this same document, so items appended through xd.Root land
                        ' inside Profile_Root.
                        Profile.Add(Profile_Root)

                        Dim xd As XDocument = Profile

                        Dim Index As Integer

                        ' Integer division gives the pair count. With 6 files the loop runs for
                        ' indices 0, 1 and 2, reading 0Q/0A, 1Q/1A and 2Q/2A.
                        For Index = 0 To DirectoryFileCount \ 2 - 1
                            ' build QA
                            Node_Prof = New XElement(XmlElementName_item)
                            ' The indx attribute pairs this Ques item with the Stat item of the
                            ' same index built below.
                            Node_Prof.Add(New XAttribute(XmlElementName_indx, CStr(Index)))
                            Node_Prof.Add(New XAttribute(XmlElementName_case, CStr("0")))
                            Node_Prof.Add(New XAttribute(XmlElementName_typeAttr, CStr("0")))
                            Node_Prof.Add(New XAttribute(XmlElementName_foll, CStr("-1")))
                            Node_Prof.Add(New XAttribute(XmlElementName_folb, CStr("-1")))
                            Node_Prof.Add(New XAttribute(XmlElementName_enab, CStr("1")))

                            Dim Node_Inside As XElement
                            Node_Inside = New XElement(XmlElementName_quesText)
                            ' Files must be named by index plus Q or A, with no extension. A
                            ' missing file such as 2A throws, and the import ends with the format
                            ' error before any profile file is written.
                            Node_Inside.Add(File.ReadAllText(MeSTR & Index & "Q"))
                            Node_Prof.Add(Node_Inside)

                            Node_Inside = New XElement(XmlElementName_answ)
                            Node_Inside.Add(File.ReadAllText(MeSTR & Index & "A"))
                            Node_Prof.Add(Node_Inside)

                            Node_Inside = New XElement(XmlElementName_acan)
                            Node_Inside.Add("")
                            Node_Prof.Add(Node_Inside)

                            Node_Inside = New XElement(XmlElementName_img)
                            ' Imported items have no image, so src and type are present but empty.
                            Node_Inside.Add(New XAttribute(XmlElementName_src, ""))
                            Node_Inside.Add(New XAttribute(XmlElementName_typeAttr, ""))
                            Node_Prof.Add(Node_Inside)

                            Node = Node_Prof
                            xd.Root.Element("Ques").Add(Node)

                            ' build Stat
                            Node_Prof = New XElement(XmlElementName_item)
                            ' Index is passed as an Integer here; XAttribute stores its text form,
                            ' the same text the CStr gives in the Ques item.
                            Node_Prof.Add(New XAttribute(XmlElementName_indx, Index))
                            Node_Prof.Add(New XAttribute(XmlElementName_corr, CStr("0")))
                            Node_Prof.Add(New XAttribute(XmlElementName_inco, CStr("0")))
                            Node_Prof.Add(New XAttribute(XmlElementName_comp, CStr("0")))

                            Node_Inside = New XElement(XmlElementName_time)
                            ' Per-card times start at -1 (none recorded) with both totals at 0,
                            ' matching the profile-wide score defaults.
                            Node_Inside.Add(New XAttribute(XmlElementName_best, CStr("-1")))
                            Node_Inside.Add(New XAttribute(XmlElementName_aver, CStr("-1")))
                            Node_Inside.Add(New XAttribute(XmlElementName_wors, CStr("-1")))
                            Node_Inside.Add(New XAttribute(XmlElementName_ctot, CStr("0")))
                            Node_Inside.Add(New XAttribute(XmlElementName_tota, CStr("0")))
                            Node_Inside.Add("")
                            Node_Prof.Add(Node_Inside)

                            Node = Node_Prof
                            xd.Root.Element("Stat").Add(Node)

                        Next

                        Dim ProfileFile As String
                        ' The profile number names both the .epf file and the registry value,
                        ' which links the two.
                        Dim ProfileNumber As Integer = Me.IE_NextProfileINT
                        ProfileFile = AppDataSTR & "\Pelronor\vFlash Card\2.0\Profiles\Profile_" & ProfileNumber & ".epf"

                        ' The serialized XML is encrypted with the _1000 password, salt and size
                        ' arguments, and the literal _1000 is appended after the result. False
                        ' overwrites any existing file with this number instead of appending to
                        ' it.
                        My.Computer.FileSystem.WriteAllText(ProfileFile, EF_Encrypt_1000(xd.ToString, EPF_EncryptPASS_1000, EPF_EncryptSALT_1000, 128) & "_1000", False)
                        ' The name is recorded only after the file write returns, so a failed
                        ' write leaves no registry entry.
                        Registry.SetValue(Me.RegSTR_Profile, CStr(ProfileNumber), IE_QPk1_Name, RegistryValueKind.String)

                        If ShowPM = True Then ProfManage()

                    Else
                        ' An odd file count lands here and reaches the outer handler like any
                        ' other failure.
                        Throw New Exception
                    End If

                Finally
                    ' Disposing the archive releases the source file, and this inner Finally runs
                    ' before the outer one deletes the temporary folder.
                    If QPk1 IsNot Nothing Then CType(QPk1, IDisposable).Dispose()
                End Try
            End If

        Catch EX As Exception

            ' Every exception, whatever its cause, produces this same message; the details go only
            ' to the console.
            MessageBox.Show("Unable to Import. This is not the right format.", Me.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Console.WriteLine(EX.ToString)

        Finally
            ' Runs on success, on failure and on the early exit after a cancelled name prompt, so
            ' no extracted files remain afterwards.
            If Directory.Exists(MeSTR) = True Then Directory.Delete(MeSTR, True)
        End Try

    End Sub

#End Region

#Region " Special-Methods "

    ''' <summary>
    ''' Has the sender/EventArgs shape of an event handler so it can be attached to control events.
    ''' It passes IntPtr.Zero to HideCaret, and any exception is written to the console instead of
    ''' propagating.
    ''' </summary>
    Private Sub Control_HideCaret(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            HideCaret(System.IntPtr.Zero)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

#Region " Properties "

    Private TS_QuesBM As System.Drawing.Bitmap
    ''' <summary>
    ''' Both branches of the getter return the field's own value, Nothing included, and the setter
    ''' stores the reference as given.
    ''' </summary>
    Protected Friend Property TS_QuesBitmap() As System.Drawing.Bitmap
        Get
            If Me.TS_QuesBM IsNot Nothing Then
                Return Me.TS_QuesBM
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As System.Drawing.Bitmap)
            Me.TS_QuesBM = value
        End Set
    End Property

    Private _tsOpenInFullscreen As Boolean
    ''' <summary>
    ''' The field changes first, then the setting is saved as a DWord of 1 or 0 under the
    ''' configuration key. If that write throws, a second write of 0 is attempted while the field
    ''' keeps the new value.
    ''' </summary>
    Protected Friend Property TsOpenInFullscreen() As Boolean
        Get
            Return Me._tsOpenInFullscreen

        End Get
        Set(ByVal value As Boolean)
            Try
                Me._tsOpenInFullscreen = value

                Registry.SetValue(Me.vFcRegistryConfig, _tsOpenInFullScreenReg, Convert.ToInt32(value), RegistryValueKind.DWord)

            Catch ex As Exception

                Registry.SetValue(Me.vFcRegistryConfig, _tsOpenInFullScreenReg, Convert.ToInt32(False), RegistryValueKind.DWord)

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object but cast to Label wherever it is used, so anything assigned here must be a
    ''' Label.
    ''' </summary>
    Protected Friend TS_AnswBT As Object

    Private TS_Ques As String
    Protected Friend Property TS_QueSTR() As String
        Get
            If Me.TS_Ques IsNot Nothing Then
                Return Me.TS_Ques
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As String)
            ' Text is capped at 650 characters: a 700-character value keeps its first 650, and one
            ' of exactly 650 is kept whole. Count enumerates the characters, so the value must not
            ' be Nothing.
            If CStr(value).Count >= 650 Then
                Me.TS_Ques = CStr(value).Substring(0, 650)
            Else
                Me.TS_Ques = value
            End If
        End Set
    End Property

    Private TsStarted As Boolean
    Protected Friend Property TS_Started() As Boolean
        Get
            Return Me.TsStarted
        End Get
        Set(ByVal value As Boolean)

            Dim temp As Boolean = True
            Me.TsStarted = value
            ' False shows the begin image and calls TS_ResetUI, while True (matched through temp)
            ' only swaps in the answer image. The image change is skipped while TS_AnswBT is
            ' unset, but the reset still runs.
            Select Case Me.TsStarted
                Case False

                    If Me.TS_AnswBT IsNot Nothing Then
                        CType(Me.TS_AnswBT, Label).Image = My.Resources.ts_begi_normal
                    End If

                    Me.TS_ResetUI()

                Case temp

                    If Me.TS_AnswBT IsNot Nothing Then
                        CType(Me.TS_AnswBT, Label).Image = My.Resources.ts_answ_normal
                    End If

            End Select
        End Set
    End Property

    Private isFull As Boolean
    Private Property TS_isFull() As Boolean
        Get
            Return Me.isFull
        End Get
        Set(ByVal value As Boolean)
            ' The flag is stored before TS_FullScreen is called, so that method sees the new
            ' value.
            Me.isFull = value
            Me.TS_FullScreen()
        End Set
    End Property

#End Region

#Region " Font-Management "

    ''' <summary>
    ''' Replaced by each LoadFont call, and ApplyFont takes its first family right after loading.
    ''' </summary>
    Public PelronorFonts As System.Drawing.Text.PrivateFontCollection

    Public Sub LoadFont(ByVal fontResource As Byte())
        ' Errors are swallowed here. If one occurs after the new collection is made, the
        ' collection stays empty, and ApplyFont's Families(0) then throws into its fallback.
        Try
            ' Each call replaces the collection, so only the most recently loaded font is in
            ' PelronorFonts.
            Me.PelronorFonts = New System.Drawing.Text.PrivateFontCollection
            ' AddMemoryFont takes a pointer, so the managed bytes are first copied into an
            ' unmanaged buffer of the same length.
            Dim data As IntPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(fontResource.Length())
            Runtime.InteropServices.Marshal.Copy(fontResource, 0, data, fontResource.Length())
            ' The memory is not freed: GDI+ reads the font from it for as long as a font built
            ' from the collection is drawn.
            Me.PelronorFonts.AddMemoryFont(data, fontResource.Length())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the given bytes, then builds a Font of the requested size and style in points from the
    ''' first family. A result with zero height is not returned and falls through to the installed
    ''' family, like any exception.
    ''' </summary>
    Public ReadOnly Property ApplyFont(ByVal fontBytes As Byte(), ByVal fontSize As Single, ByVal fontStyle As Drawing.FontStyle) As System.Drawing.Font
        Get
            Try
                LoadFont(fontBytes)
                ' Assigning to ApplyFont sets the property's result, and the Return below hands it
                ' back only when the height check passes.
                ApplyFont = New System.Drawing.Font(Me.PelronorFonts.Families(0), fontSize, fontStyle, GraphicsUnit.Point)
                If ApplyFont.Height > 0 Then Return ApplyFont
            Catch ex As Exception
            End Try
            ' Where the private font can't be used (loading failed, or Mono's libgdiplus), the
            ' installed Garuda family, the font of the resource, is taken.
            Return New System.Drawing.Font("Garuda", fontSize, fontStyle, GraphicsUnit.Point)
        End Get
    End Property


#End Region

End Class
