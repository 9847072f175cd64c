' Holds the main form's shared enums, a question record and controls, and reaches encryption,
' hover-label and single-instance features by loading Cypher.dll from the CoreSTR folder at run
' time and calling its members by name. Each of those calls first checks isCompAvailable and turns
' any failure into Nothing, False or a console message. WndProc sends two custom window message
' numbers held by msgHelper to button handlers. ReadySystem makes sure the profile folder under
' AppDataSTR exists. Beside the form, DialogHelper builds warning prompts with default texts and
' buttons, and HelperFunctions deselects list view items.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Drawing
Imports System.Security.Permissions
Imports Microsoft.WindowsAPICodePack.Shell
Imports vFC.My.Resources
Imports System.ComponentModel

Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region " Global Variable "
    '//////////////////////////////////////////////////////
    ' DATA SECTION START
    '//////////////////////////////////////////////////////
    ' Global Variable
    Protected Friend CoreSTR As String
    ''' <summary>
    ''' Set by CreateHoverLabel and kept afterwards; the other Cypher calls load their own local
    ''' assembly and type instead of reading these two fields.
    ''' </summary>
    Private CypherAssembly As Assembly
    Private CypherType As Type
    ''' <summary>
    ''' Holds the message numbers WndProc matches; while it is Nothing, every message goes straight
    ''' to the base handler.
    ''' </summary>
    Private msgHelper As WindowsMessageHelper

    ''' <summary>
    ''' Has the same parameter list as a standard EventHandler, so any method taking (sender, e)
    ''' fits it.
    ''' </summary>
    Public Delegate Sub Pelronor_Online(sender As Object, e As EventArgs)

    '  Enumeration Section
    Public Enum ShowType
        Image
        Text
    End Enum
    ''' <summary>
    ''' Explicit values keep each member's number fixed when it is stored or compared as a plain
    ''' Integer.
    ''' </summary>
    Public Enum QuestionTypes As Integer
        Normal = 0
        Image = 1
        TrueOrFalse = 2
        ImageTrueOrFalse = 3 ' If other types come about...
    End Enum
    ''' <summary>
    ''' Values match the Win32 SB_ scroll-bar constants, so renumbering them would change what a
    ''' scroll-bar API call receives.
    ''' </summary>
    Private Enum ScrollBarDirection As Integer
        SB_HORZ = 0
        SB_VERT = 1
        SB_CTL = 2
        SB_BOTH = 3
    End Enum
    Protected Friend Enum TS_Act
        testAuto
        testStart
        testNext
        testComplete
        testRestart
        testExit
    End Enum
    Public Enum StatResetMode As Integer
        Full = 0
        Question = 1
        General = 2
    End Enum
    Public Enum TestSetFontSize As Integer
        XSmall = 0
        Small = 1
        Medium = 2
        Large = 3
        XLarge = 4
    End Enum
    Public Enum vFC_ComponentList As Integer
        Launcher
        Cypher
        EFH
    End Enum

    '  Question Generation
    ' collects and stores question details as per question definition
    Public Structure QuestionDetails
        ''' <summary>
        ''' Fields declared with Dim in a Structure are Public, and assigning the structure copies
        ''' it, so changing a field of a copy leaves the original unchanged.
        ''' </summary>
        Dim Index As Integer
        Dim Type As Integer
        Dim Follows As Integer
        Dim FollowedBy As Integer
        Dim Question As String
        Dim Answer As String
        Dim AcceptableAnswers As String
        Dim ImageSource As String
        Dim ImageType As String
        Dim CaseSensitive As Boolean
        Dim Enabled As Boolean
    End Structure
    ' * Question Structure - end

    ' Objects
    Private QA_ProfLB                      ' Profile Name label
    '//////////////////////////////////////////////////////
    ' Arguments
    Protected Friend FS_ViewList As ViewList
    Protected Friend arg_la As Boolean

    ' Controls
    Protected Friend VPST_Edit As ViewListPanel
    Private ST_GeneLB As Label
    Private ST_qQueLB As Label
    Protected Friend TS_QuesLB As Label
    Protected Friend TS_FontSampleTimer As System.Windows.Forms.Timer
#End Region

#Region " Custom Functions "

    '//////////////////////////////////////////////////////
    ' ENCRYPTION AND DECRYPTION HELPER FUNCTIONS
    '//////////////////////////////////////////////////////
    ' Custom Encryption Function, using version 1.0.0.0
    Friend Function EF_Encrypt_1000(PlainText As String, Password As String, Salt As String, Optional KeySizeINT As Integer = 128) As String
        ' Returns Nothing when the component is missing or on any failure, so callers must test
        ' for Nothing before using the result.
        Dim ReturnSTR As String
        Try
            If isCompAvailable(vFC_ComponentList.Cypher) Then
                ' CoreSTR must be a folder path with no trailing backslash, since "\Cypher.dll" is
                ' appended as is.
                Dim cypherAS As Assembly = Assembly.LoadFrom(CoreSTR & "\Cypher.dll")
                Dim typeAS As Type = cypherAS.GetType("Cypher.Pelronor.Functions.Encryption")
                ' The method is bound by name and argument list only at run time, so a changed
                ' signature in Cypher.dll shows up as a caught exception and a Nothing result, not
                ' a build error.
                Dim _callOBJ = typeAS.InvokeMember("EF_Encrypt_1000", BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {PlainText, Password, Salt, KeySizeINT})
                ' If the invoked method returns Nothing, ToString throws, the Catch runs, and the
                ' function returns Nothing as well.
                ReturnSTR = _callOBJ.ToString
            Else
                ReturnSTR = Nothing
            End If
        Catch ex As Exception
            ReturnSTR = Nothing
        End Try
        Return ReturnSTR
    End Function
    ' Custom Decryption Function, using version 1.0.0.0
    Friend Function EF_Decrypt_1000(PlainText As String, Password As String, Salt As String, Optional KeySizeINT As Integer = 128) As String
        Dim ReturnSTR As String
        Try
            ' Unlike the encryption path, this path also writes a console message when the
            ' component is missing.
            If isCompAvailable(vFC_ComponentList.Cypher) Then
                Dim cypherAS As Assembly = Assembly.LoadFrom(CoreSTR & "\Cypher.dll")
                Dim typeAS As Type = cypherAS.GetType("Cypher.Pelronor.Functions.Encryption")
                ' Arguments go in the same order as in EF_Encrypt_1000, including the 128 default
                ' for KeySizeINT.
                Dim _callOBJ = typeAS.InvokeMember("EF_Decrypt_1000", BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {PlainText, Password, Salt, KeySizeINT})
                ReturnSTR = _callOBJ.ToString
            Else
                Console.WriteLine("Cypher Not Available")
                ReturnSTR = Nothing
            End If
        Catch ex As Exception
            ReturnSTR = Nothing
        End Try
        Return ReturnSTR
    End Function

    '//////////////////////////////////////////////////////
    ' Label Creation System
    '//////////////////////////////////////////////////////
    Protected Friend Function CreateHoverLabel(newObject) As Boolean
        ' Becomes True once the Cypher type is reached and the loop finishes, even if some slots
        ' could not be filled.
        Dim ReturnBool As Boolean
        Try
            ' IF ( Component is available )
            If isCompAvailable(vFC_ComponentList.Cypher) Then
                CypherAssembly = Assembly.LoadFrom(CoreSTR & "\Cypher.dll")
                CypherType = CypherAssembly.GetType("Cypher.Pelronor.Controls.Hover_Label")
                ' QA_ProfLB gets its own instance before the list is touched, so it is replaced
                ' even when the cast below fails and False is returned.
                QA_ProfLB = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                ' newObject must be an IList such as an array, and each slot is overwritten in
                ' place, so the caller's list sees the new labels; for example, a three-element
                ' Object array comes back holding three separate Hover_Label instances.
                Dim holders As System.Collections.IList = CType(newObject, System.Collections.IList)
                For i As Integer = 0 To holders.Count - 1
                    ' A failure on one slot is only logged and the loop goes on: with three slots
                    ' and slot 1 failing, slots 0 and 2 are still filled and True is returned.
                    Try
                        holders(i) = CypherType.InvokeMember("New()", BindingFlags.CreateInstance, Type.DefaultBinder, "", New Object() {})
                    Catch ex As Exception
                        Console.WriteLine(ex.ToString)
                    End Try
                Next
                ReturnBool = True
            Else
                ReturnBool = False
            End If
        Catch exp As Exception
            ReturnBool = False
        End Try
        Return ReturnBool
    End Function

    '//////////////////////////////////////////////////////
    ' Process Instance Controllers
    '//////////////////////////////////////////////////////
    ' Enforces single instancing of an executable file
    Protected Friend Sub SingleInstance(ProcName As String, Optional Kill As Boolean = True)
        Dim ConAs As Assembly
        Dim ConOBJ
        Dim Constr As Type
        Try
            ' When Cypher is unavailable nothing happens and nothing is reported, so the caller
            ' cannot tell whether single instancing took effect.
            If isCompAvailable(vFC_ComponentList.Cypher) Then
                ConAs = Assembly.LoadFrom(CoreSTR & "\Cypher.dll")
                Constr = ConAs.GetType("Cypher.Cypher")
                ' Passes the process name and the Kill flag to Cypher.Cypher.SingleInstance; what
                ' they do is decided inside Cypher.dll.
                ConOBJ = Constr.InvokeMember("SingleInstance", BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {ProcName, Kill})
            End If
        Catch exp As Exception
            Console.WriteLine(exp.ToString)
        End Try
    End Sub

#End Region

#Region " Windows Message Handler "
    '/ Region
    '//////////////////////////////////////////////////////
    ' Form Add-ons and Event handlers
    '//////////////////////////////////////////////////////
    '\ Include Form-Aligned events


    '//////////////////////////////////////////////////////
    ' WINDOWS MESSAGE HANDLER
    '//////////////////////////////////////////////////////
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            ' If the msgHandle is empty, don't process it
            If (Not Me.msgHelper Is Nothing) Then
                ' m.Msg is compared against the two message numbers from msgHelper; a match runs
                ' the matching button handler and is not passed on to the base class.
                Select Case m.Msg
                    Case Me.msgHelper.arg_la
                        EB_LA_Click()
                    Case Me.msgHelper.arg_hc
                        EB_HC_Click()
                    Case Else
                        MyBase.WndProc(m)       ' REQUIRED: Default Processing for all other Message passing
                End Select
            Else
                MyBase.WndProc(m)
            End If
        Catch exp As Exception
            ' If a handler throws, the error is logged and the message still gets default
            ' processing from the base class.
            Console.WriteLine(exp.ToString)
            MyBase.WndProc(m)
        End Try
    End Sub

#End Region

#Region " Additional Functions "
    '//////////////////////////////////////////////////////
    ' Essential Functions
    '//////////////////////////////////////////////////////
    ' Declarations
    Protected Friend AppDataSTR As String
    ''' <summary>
    ''' Starts and ends with a backslash, so AppDataSTR must have no trailing separator and file
    ''' names are appended directly, e.g. "C:\Data" gives "C:\Data\Pelronor\vFlash
    ''' Card\2.0\Profiles\".
    ''' </summary>
    Protected Friend Const vFC_Path As String = "\Pelronor\vFlash Card\2.0\Profiles\"

    '//////////////////////////////////////////////////////
    ' Verify all preparations are adequately done
    Protected Friend Function ReadySystem() As Boolean
        Dim ReturnBool As Boolean
        Try
            ' Without an AppData path the profile folder cannot be built, so Exit Try skips the
            ' directory step and False is returned.
            If AppDataSTR Is Nothing Then
                ReturnBool = False
                Exit Try
            End If
            ' CreateDirectory makes every missing folder along the path and does nothing if it
            ' already exists, so calling this again is harmless; True means the folder exists
            ' afterwards.
            IO.Directory.CreateDirectory(AppDataSTR & vFC_Path)
            ReturnBool = True
        Catch exp As Exception
            Console.WriteLine(exp.ToString)
            ReturnBool = False
        End Try
        Return ReturnBool
    End Function

#End Region

End Class
Namespace Pelronor.GUI
    Public Class DialogHelper
        Public Enum CreatePromptMessageTypes
            typeContinue
            typeContinueSave
            typeExit
            typeExitSave
        End Enum
        Public Function CreatePromptContinue() As DialogResult
            ' CType(-1, MessageBoxButtons) is not a real button set; CreatePrompt treats any
            ' negative value as a request for the default buttons of the prompt type.
            Return CreatePrompt(Application.ProductName, Nothing, DialogHelper.CreatePromptMessageTypes.typeContinue, CType(-1, MessageBoxButtons))
        End Function
        Public Function CreatePromptContinueSave() As DialogResult
            Return CreatePrompt(Application.ProductName, Nothing, DialogHelper.CreatePromptMessageTypes.typeContinueSave, CType(-1, MessageBoxButtons))
        End Function
        Public Function CreatePromptExit() As DialogResult
            Return CreatePrompt(Application.ProductName, Nothing, DialogHelper.CreatePromptMessageTypes.typeExit, CType(-1, MessageBoxButtons))
        End Function
        Public Function CreatePromptExitSave() As DialogResult
            Return CreatePrompt(Application.ProductName, Nothing, DialogHelper.CreatePromptMessageTypes.typeExitSave, CType(-1, MessageBoxButtons))
        End Function
        ''' <summary>
        ''' Works in two passes: the Select Case fills defaults only for arguments left out, then
        ''' any given message or buttons override them.
        ''' </summary>
        Public Function CreatePrompt(appName As String, messageText As String, messageType As CreatePromptMessageTypes, buttons As MessageBoxButtons) As DialogResult
            ' Declaration
            Dim AppName_MessageBox As String = Nothing
            Dim Message_MessageBox As String = Nothing
            ' OK stays only when messageType is outside the four enum members and no buttons were
            ' given.
            Dim Buttons_MessageBox As MessageBoxButtons = MessageBoxButtons.OK
            ' If application name isn't bank asign its name
            If Not appName Is Nothing Then
                ' The leading space lets the name fit the exit sentences: appName "vFC" gives "Are
                ' you sure you want to exit vFC?", while Nothing gives "Are you sure you want to
                ' exit?".
                AppName_MessageBox = " " & appName
            Else
                AppName_MessageBox = Nothing
            End If
            ' Message Type Selector
            Select Case messageType
                Case CreatePromptMessageTypes.typeContinue
                    ' If message text is blank give default, else
                    If messageText Is Nothing Then
                        Message_MessageBox = "Are you sure you want to continue?"
                    End If
                    If buttons < 0 Then
                        Buttons_MessageBox = MessageBoxButtons.YesNo
                    End If
                Case CreatePromptMessageTypes.typeContinueSave
                    If messageText Is Nothing Then
                        Message_MessageBox = "Would you like to save your changes before you continue?"
                    End If
                    If buttons < 0 Then
                        ' Yes/No/Cancel gives the save prompts a third answer beside saving and
                        ' not saving.
                        Buttons_MessageBox = MessageBoxButtons.YesNoCancel
                    End If
                Case CreatePromptMessageTypes.typeExit
                    If messageText Is Nothing Then
                        Message_MessageBox = "Are you sure you want to exit" & AppName_MessageBox & "?"
                    End If
                    If buttons < 0 Then
                        Buttons_MessageBox = MessageBoxButtons.YesNo
                    End If
                Case CreatePromptMessageTypes.typeExitSave
                    If messageText Is Nothing Then
                        Message_MessageBox = "Would you like to save your changes before you exit" & AppName_MessageBox & "?"
                    End If
                    If buttons < 0 Then
                        Buttons_MessageBox = MessageBoxButtons.YesNoCancel
                    End If
            End Select
            ' If message text is provided, overwrite the preset message
            If Not messageText Is Nothing Then
                Message_MessageBox = messageText
            End If
            ' If button type is provided, overwrite the preset button type
            If buttons >= 0 Then
                ' Any non-negative value wins, e.g. MessageBoxButtons.OK (0) replaces the Yes/No
                ' default of typeExit.
                Buttons_MessageBox = buttons
            End If
            ' End Declaration
            Return MessageBox.Show(My.Forms.main, Message_MessageBox, appName, Buttons_MessageBox, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Function
    End Class
End Namespace
Namespace Pelronor
    Public Class HelperFunctions
        ''' <summary>
        ''' Returns True for any list view that is not Nothing, whether or not anything was
        ''' deselected; False only for Nothing.
        ''' </summary>
        Public Shared Function ClearListView(control As ListView) As Boolean
            If control IsNot Nothing Then
                ' The loop runs only when something is selected; it clears both Selected and
                ' Focused on every item, and any exception raised inside it is ignored.
                If control.Items.Count > 0 AndAlso control.SelectedItems.Count > 0 Then
                    Try
                        For Each t As ListViewItem In control.Items
                            If t IsNot Nothing Then
                                t.Selected = False
                                t.Focused = False
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                Return True
            Else
                Return False
            End If
        End Function
    End Class
End Namespace
