''' <summary>
''' Each test of a program runs its job (Class.Method) in a child process of the test exe, which
''' stands where the program would: its Main hands the job to RunJob.
''' </summary>
Public Module Jobs
    Public Function RunJob(ByVal Args As String()) As Integer
        Dim Job As String() = Args(0).Split("."c)
        Dim Owner As Type = GetType(Jobs).Assembly.GetType(GetType(Jobs).Namespace & "." & Job(0))
        Try
            Owner.GetMethod(Job(1)).Invoke(Activator.CreateInstance(Owner), Nothing)
            Return 0
        Catch ex As Reflection.TargetInvocationException
            Console.WriteLine("FAILED: " & ex.InnerException.ToString)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Runs Job ("Class.Method" of the test assembly) in a child process, with these command-line
    ''' switches after it; fails with its output when the job fails. A child whose Mono couldn't open
    ''' the X display (now and then on a busy machine) is started again.
    ''' </summary>
    Public Sub InProgram(ByVal Job As String, ParamArray Switches As String())
        Install.Ensure()
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, GetType(Jobs).Assembly.GetName.Name & ".exe") & """ " & Job & " " & String.Join(" ", Switches)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        For Attempt As Integer = 1 To 3
            Using Child As Process = Process.Start(Info)
                Dim Output = Child.StandardOutput.ReadToEndAsync(), Errors = Child.StandardError.ReadToEndAsync()
                If Not Child.WaitForExit(120000) Then Child.Kill()
                Child.WaitForExit()
                If Child.ExitCode <> 0 AndAlso (Output.Result & Errors.Result).Contains("Could not open display") AndAlso Attempt < 3 Then Continue For
                Assert.True(Child.ExitCode = 0, Output.Result.Substring(Math.Max(0, Output.Result.IndexOf("FAILED: "))))
                Return
            End Using
        Next
    End Sub
End Module
