' Stand-in for Interop.IWshRuntimeLibrary.dll, the interop assembly of the Windows Script Host
' object model (COM), which isn't here. Only what the Launcher calls: WshShell.CreateShortcut and the
' shortcut's TargetPath, Description, IconLocation and Save, which writes a Shell Link (.lnk) file:
' the 76-byte header, then the name, target path, working folder and icon location as Unicode strings.
Public Class WshShell
    Public Function CreateShortcut(ByVal PathLink As String) As IWshShortcut
        Return New WshShortcut(PathLink)
    End Function
End Class

Public Class WshShellClass
    Inherits WshShell
End Class

Public Interface IWshShortcut
    ReadOnly Property FullName As String
    Property TargetPath As String
    Property Description As String
    ''' <summary>"path,index"; a path set without an index reads back with ",0".</summary>
    Property IconLocation As String
    Sub Save()
End Interface

Public Class WshShortcut
    Implements IWshShortcut

    Private IconPath As String = "", IconIndex As Integer

    Public Sub New(ByVal PathLink As String)
        FullName = PathLink
    End Sub

    Public ReadOnly Property FullName As String Implements IWshShortcut.FullName
    Public Property TargetPath As String = "" Implements IWshShortcut.TargetPath
    Public Property Description As String = "" Implements IWshShortcut.Description

    Public Property IconLocation As String Implements IWshShortcut.IconLocation
        Get
            Return IconPath & "," & IconIndex
        End Get
        Set(ByVal Value As String)
            Dim Comma As Integer = Value.LastIndexOf(","c)
            IconIndex = 0
            If Comma >= 0 AndAlso Integer.TryParse(Value.Substring(Comma + 1), IconIndex) Then Value = Value.Substring(0, Comma)
            IconPath = Value
        End Set
    End Property

    Public Sub Save() Implements IWshShortcut.Save
        ' Flags: HasName, HasRelativePath, HasWorkingDir, HasIconLocation, IsUnicode.
        Using Writer As New BinaryWriter(File.Create(FullName), Encoding.Unicode)
            Writer.Write(&H4C)
            Writer.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray)
            Writer.Write(&H4 Or &H8 Or &H10 Or &H40 Or &H80)
            Writer.Write(&H20) ' archive
            Writer.Write(New Byte(27) {}) ' three file times and the file size
            Writer.Write(IconIndex)
            Writer.Write(1) ' show normal
            Writer.Write(New Byte(11) {}) ' hot key and reserved
            For Each Text As String In {Description, TargetPath, TargetPath.Substring(0, Math.Max(0, TargetPath.LastIndexOfAny("\/".ToCharArray))), IconPath}
                Writer.Write(CShort(Text.Length))
                Writer.Write(Text.ToCharArray)
            Next
            Writer.Write(0) ' no extra data
        End Using
    End Sub
End Class
