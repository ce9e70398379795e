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
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "300"}})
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
    Public Sub SettingOpenOpensTheSettingsWhoseClosingRestartsTheInterval()
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "300"}, {"Interval", "3"}})
        Programs.FirstRun()
        Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
        MailServer.DeliverMail("sender@example.com", "一通目")
        RemotingPeer.Send("ClearMailCheckerMain", "SettingOpen")
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("設定") IsNot Nothing))
        Assert.Equal(0L, Programs.MailCount())

        Assert.True(RemotingPeer.SendWhenServed("ClearMailCheckerSetting", "ClearMSettingClose"))
        Assert.True(Programs.WaitFor(Function() Programs.MailCount() = 1))
    End Sub

    <Fact>
    Public Sub AGoodEndTellsThePopupToRefresh()
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "300"}})
        Using popup As New RemotingPeer("ClearMailCheckerPopup")
            Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
            RemotingPeer.Send("ClearMailCheckerMain", "MailCheckGoodEnd")
            Assert.True(popup.WaitFor("ClearMPopupReflesh"))
        End Using
    End Sub
End Class

''' <summary>ClearMC.exe used from its tray icon.</summary>
Public Class MainProgramTrayTests
    Implements IDisposable

    Private ReadOnly Programs As New Programs
    Private ReadOnly Desktop As New Desktop

    Public Sub New()
        MailServer.Clear()
        Programs.PrepareData()
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "300"}})
        Programs.FirstRun()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Desktop.Dispose()
        Programs.Dispose()
    End Sub

    ''' <summary>On Mono a process serves one IPC port: each closing program is heard in turn.</summary>
    <Theory>
    <InlineData("ClearMailCheckerView", "ClearMViewClose")>
    <InlineData("ClearMailCheckerPopup", "ClearMPopupClose")>
    <InlineData("ClearMailCheckerSetting", "ClearMSettingClose")>
    Public Sub CloseTellsTheOtherProgramsToCloseThenExits(portName As String, command As String)
        Using other As New RemotingPeer(portName)
            Dim main As Process = Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
            Desktop.ClickTrayIcon(3)
            Desktop.XDoTool("key Up Return")
            Assert.True(main.WaitForExit(30000))
            Assert.Equal({command}, RemotingPeer.Received())
        End Using
    End Sub

    <Fact>
    Public Sub TheMiddleClickAndTheMenusMailCheckCheckAllAccounts()
        Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
        MailServer.DeliverMail("sender@example.com", "一通目")
        ' The icon docks in the tray a moment after the program starts.
        Assert.True(Programs.WaitFor(Function()
                                         Desktop.ClickTrayIcon(2)
                                         Return Programs.WaitFor(Function() Programs.MailCount() = 1, 5)
                                     End Function))

        MailServer.DeliverMail("sender@example.com", "二通目")
        Desktop.ClickTrayIcon(3)
        Desktop.XDoTool("key Down Return")
        Assert.True(Programs.WaitFor(Function() Programs.MailCount() = 2))
    End Sub

    <Fact>
    Public Sub TheLeftClickAndTheMenuOpenTheViewerWhichClosesOnCommand()
        Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
        Assert.True(Programs.WaitFor(Function()
                                         Desktop.ClickTrayIcon(1)
                                         Return Programs.WaitFor(Function() Desktop.ShownWindow("受信メール一覧") IsNot Nothing, 10)
                                     End Function))
        Assert.True(RemotingPeer.SendWhenServed("ClearMailCheckerView", "ClearMViewClose"))
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("受信メール一覧") Is Nothing))

        Desktop.ClickTrayIcon(3)
        Desktop.XDoTool("key Down Down Return")
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("受信メール一覧") IsNot Nothing))
    End Sub

    <Fact>
    Public Sub TheLicenceDialogShowsTheTrialAndRefusesAWrongKey()
        Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
        Desktop.ClickTrayIcon(3)
        Desktop.XDoTool("key Down Down Down Down Return")
        Dim dialog As String = Desktop.WaitForWindow("ライセンス登録")
        Assert.NotNull(dialog)
        Assert.NotNull(Desktop.ShownWindow("残り30日間、試用できます。"))

        Desktop.XDoTool("mousemove --window " & dialog & " 200 137 click 1")
        Desktop.XDoTool("type --window " & dialog & " WRONGKEY")
        Desktop.XDoTool("mousemove --window " & dialog & " 233 180 click 1")
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("登録失敗") IsNot Nothing))
    End Sub

    <Fact>
    Public Sub TheUpdateClosesTheProgramsAndBringsTheDatabaseUpToTheTemplate()
        Programs.Query("DROP TABLE T_Country")
        Programs.Query("INSERT INTO T_SafeMailAddress VALUES ('friend@example.com')")
        Using viewer As New RemotingPeer("ClearMailCheckerView")
            Dim main As Process = Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
            Desktop.ClickTrayIcon(3)
            Desktop.XDoTool("key Up Up Up Up Return")
            Assert.True(Desktop.KeysTo("確認", "Return"))
            Assert.True(main.WaitForExit(30000))
            Assert.True(viewer.WaitFor("ClearMViewClose"))
        End Using

        Assert.True(Programs.WaitFor(Function() Programs.Query("SELECT name FROM sqlite_master WHERE name='T_Country'").Count = 1))
        Assert.True(Programs.WaitFor(Function() CLng(Programs.Query("SELECT count(*) FROM T_Country").Single()(0)) = 249))
        Assert.Equal("friend@example.com", Programs.Query("SELECT * FROM T_SafeMailAddress").Single()(0))
    End Sub

    <Fact>
    Public Sub TheDoubleClickMarksAllReadAndStartsTheMailer()
        Dim mailer As String = Programs.RecordingProgram("mailer.sh")
        Programs.WriteSettings(0, MailServer.Pop3Port, elements:={{"CheckDelay", "300"}, {"Viewer", "0"}, {"MailerPath", mailer}})
        Programs.Query("INSERT INTO T_ReceivedMailList (UID, 既読) VALUES ('1', 0)")
        Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
        Assert.True(Programs.WaitFor(Function()
                                         Desktop.ClickTrayIcon(1, 2)
                                         Return Programs.WaitFor(Function() File.Exists(mailer & ".ran"), 5)
                                     End Function))
        Assert.Equal("-1", Programs.Query("SELECT 既読 FROM T_ReceivedMailList").Single()(0).ToString())
    End Sub

    ''' <summary>
    ''' The help file is not in the sources: an empty one stands beside the program for this test,
    ''' and the desktop's opener is a script that notes what it was given.
    ''' </summary>
    <Fact>
    Public Sub HelpOpensTheHelpFileWithTheDesktopsProgram()
        Dim help As String = Path.Combine(Programs.BinFolder, "ClearMC.chm")
        Dim opener As String = Programs.RecordingProgram("xdg-open")
        File.WriteAllText(help, "")
        Try
            Programs.StartServing("ClearMC.exe", "ClearMailCheckerMain")
            Desktop.ClickTrayIcon(3)
            Desktop.XDoTool("key Up Up Return")
            Assert.True(Programs.WaitFor(Function() File.Exists(opener & ".ran")))
            Assert.Equal(help, File.ReadAllText(opener & ".ran").Trim())
        Finally
            File.Delete(help)
        End Try
    End Sub

    <Fact>
    Public Sub AnEndedTrialStopsChecking()
        Dim userConfig As String = Directory.GetFiles(Path.Combine(Programs.Home, ".local"), "user.config", SearchOption.AllDirectories).Single(Function(file) file.Contains("ClearMC.exe_"))
        Dim ended As String = Programs.Encrypt(New Date(2020, 1, 1).ToString())
        File.WriteAllText(userConfig, Text.RegularExpressions.Regex.Replace(File.ReadAllText(userConfig),
            "(<setting name=""TrialStartDate"" serializeAs=""String"">\s*<value>)[^<]*(</value>)", "${1}" & ended & "${2}"))
        Programs.Start("ClearMC.exe")
        Assert.True(Desktop.KeysTo("Clear MailChecker", "Return"))

        MailServer.DeliverMail("sender@example.com", "一通目")
        Assert.True(RemotingPeer.SendWhenServed("ClearMailCheckerMain", "MailCheckStart0"))
        RemotingPeer.Send("ClearMailCheckerMain", "MailCheckAllStart")
        Threading.Thread.Sleep(5000)
        Assert.Equal(0L, Programs.MailCount())
    End Sub
End Class

''' <summary>What ClearMC.exe's Form1 does with the commands it receives, in this process.</summary>
Public Class MainProgramCommandTests

    <Fact>
    Public Sub CommandsChangeTheTrayTooltip()
        Dim program As Reflection.Assembly = Reflection.Assembly.LoadFrom(Path.Combine(Programs.BinFolder, "ClearMC.exe"))
        ' Form1 reads what arrives through its RemotingServer; this process publishes the queue
        ' already, so the server is given a channel of its own without publishing it again.
        Dim server As Type = program.GetType("ClearMC.ClearMC_Remoting.RemotingServer")
        Dim field = Function(name As String) server.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim channel As New Runtime.Remoting.Channels.Ipc.IpcServerChannel(New Hashtable From {{"portName", "ClearMailCheckerTest" & Guid.NewGuid().ToString("N")}}, Nothing)
        field("_remotingChannel").SetValue(Nothing, channel)
        field("_remotingObject").SetValue(Nothing, New ClearMC.ClearMC_Remoting.RemotingCommon)
        Try
            Using form As Windows.Forms.Form = DirectCast(Activator.CreateInstance(program.GetType("ClearMC.Form1")), Windows.Forms.Form)
                Dim tooltip = Function(command As String)
                                  Call (New ClearMC.ClearMC_Remoting.RemotingCommon).AddData(command)
                                  form.GetType().GetMethod("remotingReceiveTimer_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
                                  Return DirectCast(form.GetType().GetProperty("NotifyIcon1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Windows.Forms.NotifyIcon).Text
                              End Function
                Assert.Equal("接続エラー", tooltip("MailChecKBadEnd"))
                Assert.Equal("3通の新着メールがあります", tooltip("PoPup3"))
                Assert.Equal("新着メールはありません", tooltip("CheckAll"))
                form.GetType().GetMethod("statusIcon").Invoke(form, {1})
                Assert.Equal("新着メールはありません", tooltip("MailCheckNomail"))
                Assert.False(form.Visible)
                tooltip("AboutBoxShow")
                Assert.True(form.Visible)
            End Using
        Finally
            field("_remotingChannel").SetValue(Nothing, Nothing)
            channel.StopListening(Nothing)
        End Try
    End Sub
End Class
