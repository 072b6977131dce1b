''' <summary>
''' Starts one of the programs through Probe.exe (see Tests/Probe), which runs the program's own
''' start with the given arguments as its command line, and asks it about its open forms.
''' </summary>
Friend NotInheritable Class ProgramProbe
    Implements IDisposable

    Private ReadOnly proc As Process

    Public Sub New(ByVal strProgram As String, ByVal strArguments As String)
        Dim strFolder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strFolder, "Probe.exe") & """ " & strArguments) With {
            .WorkingDirectory = strFolder, .UseShellExecute = False,
            .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        psi.EnvironmentVariables("PROBE_PROGRAM") = Path.Combine(strFolder, strProgram)
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "en_GB.UTF-8"
        proc = Process.Start(psi)
    End Sub

    ''' <summary>One answer of the probe; an empty string once the program has ended.</summary>
    Public Function Ask(ByVal strCommand As String) As String
        proc.StandardInput.WriteLine(strCommand)
        proc.StandardInput.Flush()
        Dim line As Task(Of String) = proc.StandardOutput.ReadLineAsync()
        If Not line.Wait(30000) Then Throw New TimeoutException(strCommand)
        If line.Result Is Nothing Then Throw New Exception(proc.StandardError.ReadToEnd())
        Return If(line.Result, "")
    End Function

    ''' <summary>Asks "show FORM CONTROL" until the form is open, for 30 seconds at most.</summary>
    Public Function WaitFor(ByVal strForm As String, ByVal strControl As String) As String
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Dim strAnswer As String = Ask("show " & strForm & " " & strControl)
        While strAnswer = "none" AndAlso watch.ElapsedMilliseconds < 30000
            Threading.Thread.Sleep(200)
            strAnswer = Ask("show " & strForm & " " & strControl)
        End While
        Return strAnswer
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not proc.HasExited Then proc.Kill()
        proc.Dispose()
    End Sub
End Class
