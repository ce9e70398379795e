''' <summary>
''' Runs the built programs from bin/ as a user does: under Mono with MONO_IOMAP=all, on the
''' display the tests run under, with a home folder of the test's own.
''' </summary>
Public Class Programs
    Implements IDisposable

    Public Shared ReadOnly BinFolder As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Programs).Assembly.CodeBase).LocalPath), "..", "..", "..", "bin"))

    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "clearmc-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Started As New List(Of Process)

    Public Sub New()
        Directory.CreateDirectory(Home)
    End Sub

    ''' <summary>The data folder every program reads: %APPDATA%\Jaltaria_Project\Clear_MailChecker.</summary>
    Public ReadOnly Property DataFolder As String
        Get
            Return Path.Combine(Home, ".config", "Jaltaria_Project", "Clear_MailChecker")
        End Get
    End Property

    Public Function Start(program As String, Optional arguments As String = "") As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(BinFolder, program) & """ " & arguments) With {
            .UseShellExecute = False}
        info.EnvironmentVariables("HOME") = Home
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim started As Process = Process.Start(info)
        Me.Started.Add(started)
        Return started
    End Function

    ''' <summary>Waits up to the given seconds for a condition; True when it came.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Threading.Thread.Sleep(200)
        Loop
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each running As Process In Started
            If Not running.HasExited Then running.Kill()
            running.WaitForExit(5000)
        Next
        Try
            Directory.Delete(Home, True)
        Catch
        End Try
    End Sub
End Class
