' Declares the designer-owned half of the launcher's main window: the controls it handles events
' from, a handful of shared fields, and native Win32 and GDI entry points. SetVisibleCore decides
' whether any show request actually takes effect. It consults ShowUS, so the window can be created
' and loaded without appearing until that flag turns True. Dispose releases the designer's
' component container before handing off to the base form. The Protected Friend fields let other
' parts of this partial class and the rest of the assembly read and set launch and network state.
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports System.Runtime.InteropServices
Imports IWshRuntimeLibrary
Imports System.Net.WebClient
Imports System.Environment
Imports System.Threading
Imports System.Text
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Launcher_Module
Imports System.Drawing.Text
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.SqlClient.SqlConnection

Namespace Launcher
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures base disposal still runs even if disposing the component container
        ' throws.
        Try
            ' Components are released only on explicit disposal, not during finalization. The
            ' Nothing check covers a form where the designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents VerNo As Windows.Forms.Label
    Friend WithEvents DownloadLVLB As Windows.Forms.Label
    ''' <summary>
    ''' Declared WithEvents so Handles clauses elsewhere in the class can attach to the tray icon's
    ''' events.
    ''' </summary>
    Friend WithEvents LaunchPadIcon As Windows.Forms.NotifyIcon
    Friend WithEvents DownloadingPic As Windows.Forms.PictureBox
    Friend WithEvents DownloadTimer As Windows.Forms.Timer
    Friend WithEvents HelpBTN As Windows.Forms.ToolStripSplitButton
    Friend WithEvents FRun As Windows.Forms.Timer
    Friend WithEvents AppContextMenu As ContextMenu
    Friend WithEvents Exit_Common_Sep As MenuItem
    Friend WithEvents Exit_MenuItem As MenuItem
    Friend WithEvents Hide_Show_MenuItem As MenuItem
    Friend WithEvents Launcher_HelpCentre_MenuItem As MenuItem
    Friend WithEvents Launcher_Config_MenuItem As MenuItem
    Friend WithEvents Program_Visibility_Sep As MenuItem
    Friend WithEvents InfoPanel As Windows.Forms.Panel
    Friend WithEvents Installed As Windows.Forms.Label
    Friend WithEvents Sep As Windows.Forms.Control
    Friend WithEvents Help_Centre_Tutorial As Windows.Forms.ToolStripMenuItem
    Friend WithEvents Online_Indicator As Launcher_Module.Web_Control
    Friend WithEvents Connection As Windows.Forms.Timer
    Friend WithEvents Help_Centre_About As Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_Centre_VersionLog As Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_Centre_Troubleshooting As Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_Centre_Acknowledgments As Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadIndicator As System.Windows.Forms.ToolStripLabel

    ''' <summary>
    ''' Show, Visible and Application.Run's initial display all route through here. While ShowUS is
    ''' False the requested value is replaced by False, so a call asking to show the form still
    ''' leaves it hidden. Once ShowUS is True, the caller's value passes through unchanged.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)

        If Me.ShowUS = False Then
            MyBase.SetVisibleCore(False)
        Else : MyBase.SetVisibleCore(value)
            'This code resets MyBase.SetVisibleCore(value) to its own value once it is called in the form_load.
        End If

    End Sub

#Region "NativeMethods"
    ''' <summary>
    ''' HideCaret returns False if the caret cannot be hidden for that window handle.
    ''' </summary>
    Protected Friend Declare Function HideCaret Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean

    ''' <summary>
    ''' SendMessage blocks until the target window's procedure has processed the message.
    ''' </summary>
    <DllImport("user32", EntryPoint:="SendMessage")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal wParam As UInteger, ByVal lParam As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' AddFontMemResourceEx registers font data from a memory buffer for this process only. pcFonts
    ''' receives how many fonts were added, and a zero handle means the call failed.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="AddFontMemResourceEx")> _
    Private Shared Function AddFontMemResourceEx(ByVal pbFont As IntPtr, ByVal cbFont As UInteger, ByVal pdv As IntPtr, <[In]()> ByRef pcFonts As UInteger) As IntPtr
    End Function

    <DllImport("user32", EntryPoint:="BringWindowToTop")> _
    Public Shared Function BringWindowToTop(ByVal hWnd As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Windows may refuse SetForegroundWindow depending on which process currently owns the
    ''' foreground, so the return value can be False.
    ''' </summary>
    <DllImport("user32", EntryPoint:="SetForegroundWindow")> _
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function
#End Region

#Region "GlobalVariables"

#End Region

#Region "Methodology_Class_Object_Assignments_(Client-Purpose Differentiated)"

    Protected Friend ProgramLocation As String 'Sets the global variable 'ProgramLocation' to a string.
    Protected Friend SelectedProgram As Object

    '----------------------------------------------------------------------------------------------------CYCLE TOGGLE METHODOLOGY AND COMMON METHODOLOGY PROGRAM STATEMENTS---------------------------------------------------------------------

    Private VersionContents As String
    '----------------------------------------------------------------------------------------------------LAUNCHER PARAMETER METHODOLOGY----------------------------------------------------------------------
#End Region

#Region "DownloadClient_Differentiatio"
    Protected Friend Network_Availability As Boolean

    '-----------------------------------------------------------------------------------------------------Scroll_Button_Functionary------------------------------------------------------------------------------------------------------

    '_______________________________________________________________________________________________________________________________________
#End Region

    Protected Friend DemandTHRD As Thread

    '_______________________________________________________________________________________________________________________________________
#Region "Global_Clock_Context_Definition"

#End Region

#Region "Global_WordSmith_Action_Context_Definition"

#End Region

#Region "Class_Definitive_Variables"


#End Region

#Region "Third-Party Operating Systems Integrated Variables"

#End Region
    ''' <summary>
    ''' Font families taken from a PrivateFontCollection depend on it staying alive. Disposing the
    ''' collection invalidates any Font built from them.
    ''' </summary>
    Public PelronorFonts As PrivateFontCollection

End Class
End Namespace
