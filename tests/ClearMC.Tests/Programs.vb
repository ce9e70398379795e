''' <summary>
''' Runs the built programs from bin/ as a user does: under Mono with MONO_IOMAP=all, and
''' MONO_PATH and LD_LIBRARY_PATH at bin/ (see the README), on the
''' display the tests run under, with a home folder of the test's own.
''' </summary>
Public Class Programs
    Implements IDisposable

    Public Shared ReadOnly BinFolder As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Programs).Assembly.CodeBase).LocalPath), "..", "..", "..", "bin"))

    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "clearmc-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Home)
    End Sub

    ''' <summary>The data folder every program reads: %APPDATA%\Jaltaria_Project\Clear_MailChecker.</summary>
    Public ReadOnly Property DataFolder As String
        Get
            Return Path.Combine(Home, ".config", "Jaltaria_Project", "Clear_MailChecker")
        End Get
    End Property

    ''' <summary>
    ''' ClearMC.exe's own mdlEncryption, keyed as the running program keys it: under its Windows
    ''' authentication the user is the current Windows identity.
    ''' </summary>
    Private Shared ReadOnly Encryption As Type = LoadEncryption()

    Private Shared Function LoadEncryption() As Type
        Threading.Thread.CurrentPrincipal = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())
        Dim encryption As Type = Reflection.Assembly.LoadFrom(Path.Combine(BinFolder, "ClearMC.exe")).GetType("ClearMC.mdlEncryption")
        encryption.GetMethod("CryptoKeySet").Invoke(Nothing, Nothing)
        Return encryption
    End Function

    ''' <summary>The password key every program shares; ClearMC.exe hands it to CLMchk.exe.</summary>
    Public Shared ReadOnly Property Key As String
        Get
            Return CStr(Encryption.GetField("cCryptoKey", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing))
        End Get
    End Property

    ''' <summary>The data folder with the template database in it, as ClearMC.exe leaves it.</summary>
    Public Sub PrepareData()
        Directory.CreateDirectory(DataFolder)
        File.Copy(Path.Combine(BinFolder, "ClearMC.mdb"), Path.Combine(DataFolder, "ClearMC.mdb"), True)
    End Sub

    ''' <summary>
    ''' Writes settings.config with the first account on the test mail server; the other
    ''' elements, as name and value, override Settings2's defaults.
    ''' </summary>
    Public Sub WriteSettings(protocol As Integer, port As Integer, Optional password As String = "secret", Optional ssl As Boolean = False, Optional elements As String(,) = Nothing)
        Dim xml As New Text.StringBuilder("<?xml version=""1.0""?><Settings2 xmlns=""ClearMC"">")
        xml.Append("<Server>127.0.0.1;;;;</Server><User>test;;;;</User>")
        xml.Append("<Password>" & Encrypt(password) & ";;;;</Password>")
        xml.Append("<Port>" & port & ";110;110;110;110</Port><Protocol>" & protocol & ";0;0;0;0</Protocol>")
        xml.Append("<SSL>" & If(ssl, "-1", "0") & ";0;0;0;0</SSL>")
        If elements IsNot Nothing Then
            For i As Integer = 0 To elements.GetLength(0) - 1
                xml.Append("<" & elements(i, 0) & ">" & elements(i, 1) & "</" & elements(i, 0) & ">")
            Next
        End If
        xml.Append("</Settings2>")
        Directory.CreateDirectory(DataFolder)
        File.WriteAllText(Path.Combine(DataFolder, "settings.config"), xml.ToString())
    End Sub

    ''' <summary>Makes the test mail server's own certificate one that the programs trust under this home.</summary>
    Public Sub TrustMailServer()
        Dim sync As New ProcessStartInfo("cert-sync", "--quiet --user " & MailServer.Certificate) With {.UseShellExecute = False}
        sync.EnvironmentVariables("HOME") = Home
        Process.Start(sync).WaitForExit()
    End Sub

    ''' <summary>A password as the programs save it.</summary>
    Public Shared Function Encrypt(password As String) As String
        Return CStr(Encryption.GetMethod("GetEncryptString").Invoke(Nothing, {password}))
    End Function

    ''' <summary>
    ''' Lays Debian's libmecab where the programs look for MeCab, as the README's start commands
    ''' do: a file named C:\Program Files\MeCab\bin\libmecab.dll in the working folder. Debian's
    ''' libmecab2 puts the library in the machine's own folder under /usr/lib.
    ''' </summary>
    Public Sub LayMeCab()
        Dim library As String = Directory.GetDirectories("/usr/lib").Select(Function(folder) Path.Combine(folder, "libmecab.so.2")).Single(AddressOf File.Exists)
        File.Copy(library, Path.Combine(Home, "C:\Program Files\MeCab\bin\libmecab.dll"))
    End Sub

    ''' <summary>
    ''' Lays a program in the home folder (which the programs' PATH puts first) that writes the
    ''' argument it was given to its own path with ".ran" added; returns its path.
    ''' </summary>
    Public Function RecordingProgram(name As String) As String
        Dim program As String = Path.Combine(Home, name)
        File.WriteAllText(program, "#!/bin/sh" & vbLf & "echo ""$1"" > " & program & ".ran" & vbLf)
        Process.Start("chmod", "+x " & program).WaitForExit()
        Return program
    End Function

    ''' <summary>Rows of a query on the data folder's ClearMC.mdb.</summary>
    Public Function Query(sql As String) As List(Of Object())
        Dim rows As New List(Of Object())
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(DataFolder, "ClearMC.mdb")), command As New Mono.Data.Sqlite.SqliteCommand(sql, connection)
            connection.Open()
            Using reader As Mono.Data.Sqlite.SqliteDataReader = command.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>How many mails the data folder's T_ReceivedMailList lists.</summary>
    Public Function MailCount() As Long
        Return CLng(Query("SELECT count(*) FROM T_ReceivedMailList").Single()(0))
    End Function

    ''' <summary>
    ''' Runs ClearMC.exe's first start, which stops its timers to open the settings, and ends
    ''' it once its user settings are saved: later starts are as a user's everyday start.
    ''' </summary>
    Public Sub FirstRun()
        Start("ClearMC.exe")
        ' Form1_Load saves the user settings, makes the mail folder and at its end opens the settings.
        Assert.True(WaitFor(Function() Running().Values.Any(Function(commandLine) commandLine.Contains("CLMcfg.exe"))))
        EndAll()
    End Sub

    ''' <summary>The command lines of the processes running with this home folder, by process id.</summary>
    Private Function Running() As Dictionary(Of Integer, String)
        Dim found As New Dictionary(Of Integer, String)
        For Each folder As String In Directory.GetDirectories("/proc")
            Dim id As Integer
            If Not Integer.TryParse(Path.GetFileName(folder), id) Then Continue For
            Try
                If File.ReadAllText(Path.Combine(folder, "environ")).Contains("HOME=" & Home & vbNullChar) Then
                    found(id) = File.ReadAllText(Path.Combine(folder, "cmdline")).Replace(vbNullChar, " ")
                End If
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            End Try
        Next
        Return found
    End Function

    ''' <summary>Ends every process running with this home folder: the programs and what they started.</summary>
    Public Sub EndAll()
        Assert.True(WaitFor(Function()
                                For Each id As Integer In Running().Keys
                                    Try
                                        Process.GetProcessById(id).Kill()
                                    Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ComponentModel.Win32Exception
                                    End Try
                                Next
                                Threading.Thread.Sleep(500)
                                Return Running().Count = 0
                            End Function))
    End Sub

    ''' <summary>Starts a program and waits until its remoting server takes commands.</summary>
    Public Function StartServing(program As String, portName As String) As Process
        Dim started As Process = Start(program)
        Assert.True(RemotingPeer.SendWhenServed(portName, "OpenCheck"), program & " does not serve " & portName)
        Return started
    End Function

    ''' <summary>Runs a program to its end.</summary>
    Public Sub Run(program As String, Optional arguments As String = "")
        Dim running As Process = Start(program, arguments)
        Assert.True(running.WaitForExit(120000), program & " did not end")
    End Sub

    Public Function Start(program As String, Optional arguments As String = "") As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(BinFolder, program) & """ " & arguments) With {
            .UseShellExecute = False, .WorkingDirectory = Home}
        info.EnvironmentVariables("HOME") = Home
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("MONO_PATH") = BinFolder
        info.EnvironmentVariables("LD_LIBRARY_PATH") = BinFolder
        ' A program a test lays in the home folder stands before the desktop's own.
        info.EnvironmentVariables("PATH") = Home & ":" & Environment.GetEnvironmentVariable("PATH")
        Return Process.Start(info)
    End Function

    ''' <summary>Waits up to the given seconds for a condition; True when it came.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Threading.Thread.Sleep(200)
        Loop
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        EndAll()
        Try
            Directory.Delete(Home, True)
        Catch
        End Try
    End Sub
End Class
