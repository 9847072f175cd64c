Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Runs vFC in a process of its own, as vFlashCard.exe does: the component check looks beside the
''' running program for its libraries, and this test exe has them beside it (the test host has
''' not). Each test runs its job (Class.Method) in a child process of this exe (Jobs.InProgram).
''' </summary>
Public Module Program
    <STAThread>
    Public Function Main(ByVal Args As String()) As Integer
        Return RunJob(Args)
    End Function

    ''' <summary>
    ''' The program's startup with these command-line arguments (My.MyApplication); returns its
    ''' main form, not shown yet.
    ''' </summary>
    Public Function Startup(ParamArray Args As String()) As vFC.main
        Dim App As New vFC.My.MyApplication()
        App.vFC_Startup(App, New StartupEventArgs(New ReadOnlyCollection(Of String)(Args)))
        Return vFC.My.MyProject.Forms.main
    End Function

    ''' <summary>
    ''' The program's settings key (HKCU), cleared for a job that starts afresh.
    ''' </summary>
    Public Const Settings As String = "Software\Pelronor\vFlash Card"

    Public Sub ClearSettings()
        Registry.CurrentUser.DeleteSubKeyTree(Settings, False)
    End Sub

    ''' <summary>
    ''' Writes an encrypted profile of these question/answer pairs (with their empty statistics)
    ''' into the profiles folder, with the program's own save; returns its path.
    ''' </summary>
    Public Function MakeProfile(ByVal Form As vFC.main, ByVal FileName As String, ParamArray QuestionsAndAnswers As String()) As String
        Dim Ques As XElement = <Ques shuf="0" writ="1"/>
        Dim Stat As XElement = <Stat fdat="0" date="0" comp="0"><time otim="0" aver="0"/><scor best="-1" aver="-1" wors="-1" tota="0"/></Stat>
        For Index As Integer = 0 To QuestionsAndAnswers.Length \ 2 - 1
            Stat.Add(<item indx=<%= Index %> corr="0" inco="0" comp="0"><time best="-1" aver="-1" wors="-1" ctot="0" tota="0"/></item>)
            Ques.Add(<item indx=<%= Index %> case="0" type="0" foll="-1" folb="-1" enab="1">
                         <ques><%= QuestionsAndAnswers(Index * 2) %></ques>
                         <answ><%= QuestionsAndAnswers(Index * 2 + 1) %></answ>
                         <acan></acan>
                         <img src="" type=""/>
                     </item>)
        Next
        Dim Doc As New XDocument(<Root>
                                     <Meta><App>vFlash Card</App><Ver>2000</Ver><Min_Ver>2000</Min_Ver><Type>EPF</Type></Meta>
                                     <Spec_0><auth/><name><%= FileName %></name><desc/><cate/><vers/><date/></Spec_0>
                                     <%= Ques %>
                                     <%= Stat %>
                                     <FSta/>
                                 </Root>)
        Dim Folder As String = Form.AppDataSTR & vFC.main.vFC_Path
        Directory.CreateDirectory(Folder)
        Form.HardSave(Doc, Folder & FileName)
        Return Folder & FileName
    End Function
End Module

''' <summary>
''' The pointer's clicks on a control, raised as the control raises them.
''' </summary>
Public Module Pointer
    Private Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal Clicks As Integer)
        GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {New MouseEventArgs(MouseButtons.Left, Clicks, 1, 1, 0)})
    End Sub

    Public Sub Click(ByVal Target As Control)
        Raise(Target, "OnMouseClick", 1)
    End Sub

    Public Sub DoubleClick(ByVal Target As Control)
        Raise(Target, "OnMouseDoubleClick", 2)
    End Sub
End Module
