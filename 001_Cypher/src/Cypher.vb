Imports System.IO

''' <summary>
''' Shared services of the suite. The programs load Cypher.dll by path and call these members by
''' name, so every member is Shared.
''' </summary>
Public Class Cypher

    Public Shared PelronorBTN_OffLNK As String = "http://www.pelronor.example/"
    Public Shared PelronorBTN_FacLNK As String = "http://www.facebook.example/Pelronor"
    Public Shared PelronorBTN_TwiLNK As String = "http://www.twitter.example/Pelronor"
    Public Shared PelronorBTN_OffLNK_LA As String = "http://www.pelronor.example/Launcher"
    Public Shared PelronorBTN_OffLNK_VC As String = "http://www.pelronor.example/vFlashCard"

#Region "Preset Dialogs"
    Public Shared Function PresetMode(ByVal Mode As Integer) As DialogResult
        Return PresetMode_Text(Nothing, Mode, Nothing)
    End Function

    ''' <summary>
    ''' The suite's message dialogs. Code is the question for modes 0 and 2, the error number for
    ''' mode 3 (Text adds a detail) and the program's name for modes 5 and 14.
    ''' </summary>
    Public Shared Function PresetMode_Text(ByVal Code As String, ByVal Mode As Integer, ByVal Text As String) As DialogResult
        Select Case Mode
            Case 3
                Return MessageBox.Show("Error Code: #" & Code & If(Text Is Nothing, "", vbNewLine & Text), "Pelronor - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 4
                Return MessageBox.Show("Are you sure you want to exit?", "Pelronor", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            Case 5
                Return MessageBox.Show("Reset all of " & Code & "'s customisations?", "Pelronor", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            Case 11
                Return MessageBox.Show("No network connection is available.", "Pelronor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case 13
                Return MessageBox.Show("The help file cannot be found. Do you wish to download it?", "Pelronor", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            Case 14
                Return MessageBox.Show("The help file for " & Code & " cannot be downloaded without a network connection.", "Pelronor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case Else
                Return MessageBox.Show(Code, "Pelronor", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        End Select
    End Function
#End Region

#Region "Images"
    Public Shared Function GetByteArrayFromImage(ByVal IMG As Bitmap) As Byte()
        Using Stream As New MemoryStream
            IMG.Save(Stream, Imaging.ImageFormat.Png)
            Return Stream.ToArray
        End Using
    End Function
#End Region

#Region "Processes"
    ''' <summary>
    ''' The processes of the program Name. Under Mono every other managed program is named after the
    ''' runtime ("mono-sgen", or its path), so there the processes whose command line runs Name.exe
    ''' count too.
    ''' </summary>
    Public Shared Function ProcessesByName(ByVal Name As String) As Process()
        Dim Found As New List(Of Process)(Process.GetProcessesByName(Name))
        If Type.GetType("Mono.Runtime") Is Nothing Then Return Found.ToArray
        For Each Other As Process In Process.GetProcesses
            Try
                If Path.GetFileName(Other.ProcessName).StartsWith("mono") AndAlso File.ReadAllText("/proc/" & Other.Id & "/cmdline").Split(ChrW(0)).Any(Function(Arg) Path.GetFileName(Arg) = Name & ".exe") Then Found.Add(Other)
            Catch ex As Exception
            End Try
        Next
        Return Found.ToArray
    End Function

    Public Shared Function ProcessesRunning(ByVal Name As String) As Boolean
        Return ProcessesByName(Name).Length > 0
    End Function

    ''' <summary>
    ''' With Kill set, ends the other processes of that name; the calling process always stays.
    ''' </summary>
    Public Shared Sub SingleInstance(ByVal Name As String, ByVal Kill As Boolean)
        If Not Kill Then Exit Sub
        For Each Other As Process In ProcessesByName(Name)
            If Other.Id <> Process.GetCurrentProcess.Id Then Other.Kill()
        Next
    End Sub
#End Region

End Class
