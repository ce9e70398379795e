Imports Mono.Data.Sqlite

''' <summary>ClearMC.exe, the main program in the tray.</summary>
Public Class MainProgramTests

    <Fact>
    Public Sub FirstRunWritesSettingsAndDatabaseThenLaterRunsStayInTheTray()
        Using programs As New Programs
            Dim settings As String = Path.Combine(programs.DataFolder, "settings.config")
            Dim database As String = Path.Combine(programs.DataFolder, "ClearMC.mdb")

            Dim first As Process = programs.Start("ClearMC.exe")
            Assert.True(Programs.WaitFor(Function() File.Exists(database) AndAlso Directory.Exists(Path.Combine(programs.DataFolder, "ReceivedMailData"))))
            Assert.True(Programs.WaitFor(Function() File.Exists(settings) AndAlso File.ReadAllText(settings).Contains("<Interval>600</Interval>")))
            Using connection As New SqliteConnection("Data Source=" & database)
                connection.Open()
                Using command As New SqliteCommand("SELECT count(*) FROM T_Country WHERE 国コード='JP'", connection)
                    Assert.Equal(1L, command.ExecuteScalar())
                End Using
            End Using
            Threading.Thread.Sleep(3000)
            Assert.False(first.HasExited)
            first.Kill()
            first.WaitForExit()

            Dim written As String = File.ReadAllText(settings)
            Dim later As Process = programs.Start("ClearMC.exe")
            Threading.Thread.Sleep(8000)
            Assert.False(later.HasExited)
            Assert.Equal(written, File.ReadAllText(settings))
        End Using
    End Sub
End Class

''' <summary>ClearMC.exe and CLMchk.exe passing commands through remoting.</summary>
Public Class MainProgramCheckingTests
    Implements IDisposable

    Private ReadOnly Programs As New Programs

    Public Sub New()
        MailServer.Clear()
        Programs.PrepareData()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Programs.Dispose()
    End Sub

    <Fact>
    Public Sub StartDelayAndIntervalStartTheCheckerWithTheKey()
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "1"}, {"Interval", "3"}})
        Programs.FirstRun()
        MailServer.DeliverMail("sender@example.com", "一通目")
        Programs.Start("ClearMC.exe")
        Assert.True(Programs.WaitFor(Function() Programs.MailCount() = 1))

        MailServer.DeliverMail("sender@example.com", "二通目")
        Assert.True(Programs.WaitFor(Function() Programs.MailCount() = 2))
    End Sub

    <Fact>
    Public Sub CommandsStartTheCheckerForOneOrAllAccounts()
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "600"}})
        Programs.FirstRun()
        Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
        MailServer.DeliverMail("sender@example.com", "一通目")
        RemotingPeer.Send("ClearMailCheckerMain", "MailCheckStart0")
        Assert.True(Programs.WaitFor(Function() Programs.MailCount() = 1))

        MailServer.DeliverMail("sender@example.com", "二通目")
        RemotingPeer.Send("ClearMailCheckerMain", "MailCheckAllStart")
        Assert.True(Programs.WaitFor(Function() Programs.MailCount() = 2))
    End Sub

    <Fact>
    Public Sub AGoodEndTellsThePopupToRefresh()
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "600"}})
        Using popup As New RemotingPeer("ClearMailCheckerPopup")
            Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
            RemotingPeer.Send("ClearMailCheckerMain", "MailCheckGoodEnd")
            Assert.True(popup.WaitFor("ClearMPopupReflesh"))
        End Using
    End Sub
End Class
