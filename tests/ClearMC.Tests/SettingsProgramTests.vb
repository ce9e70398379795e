''' <summary>CLMcfg.exe, the settings program, as ClearMC.exe starts it and a user fills it in.</summary>
Public Class SettingsProgramTests
    Implements IDisposable

    Private ReadOnly Programs As New Programs
    Private ReadOnly Desktop As New Desktop
    Private Settings As String

    Public Sub New()
        MailServer.Clear()
        Programs.PrepareData()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Desktop.Dispose()
        Programs.Dispose()
    End Sub

    ''' <summary>
    ''' Starts ClearMC.exe for the first time, which opens the settings, and returns the settings
    ''' window once it is shown.
    ''' </summary>
    Private Function OpenSettings() As String
        Programs.Start("ClearMC.exe")
        Settings = Path.Combine(Programs.DataFolder, "settings.config")
        Dim window As String = Desktop.WaitForWindow("設定")
        Assert.NotNull(window)
        Threading.Thread.Sleep(2000)
        Return window
    End Function

    ''' <summary>Presses OK, waits for the window to close and returns the settings.config it saved.</summary>
    Private Function SaveAndClose(window As String) As String
        Click(window, 463, 340)
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("設定") Is Nothing))
        Return File.ReadAllText(Settings)
    End Function

    ''' <summary>Clicks a point of the window and types the text in place of the field's.</summary>
    Private Shared Sub Fill(window As String, x As Integer, y As Integer, text As String)
        Desktop.XDoTool("mousemove --window " & window & " " & x & " " & y & " click --repeat 3 1")
        Desktop.XDoTool("key --window " & window & " ctrl+a BackSpace")
        Desktop.XDoTool("type --window " & window & " " & text)
    End Sub

    Private Shared Sub Click(window As String, x As Integer, y As Integer)
        Desktop.XDoTool("mousemove --window " & window & " " & x & " " & y & " click 1")
    End Sub

    <Fact>
    Public Sub AnAccountSavedHereIsCheckedWithItsPasswordByTheOtherPrograms()
        Dim window As String = OpenSettings()
        Fill(window, 393, 102, "127.0.0.1")
        Fill(window, 338, 132, "test")
        Fill(window, 338, 162, "secret")
        Fill(window, 308, 240, CStr(MailServer.Pop3Port))
        ' The second account's tab takes its own fields (a bad port becomes 110), and the first keeps its edits.
        Click(window, 285, 30)
        Fill(window, 333, 72, "work")
        Fill(window, 393, 102, "localhost")
        Click(window, 548, 72)
        Click(window, 208, 197)
        Click(window, 522, 243)
        Fill(window, 308, 240, "abc")
        Fill(window, 298, 287, "15")
        Click(window, 205, 30)
        Dim saved As String = SaveAndClose(window)
        For Each element As String In {"<AccountName>アカウント1;work;", "<Server>127.0.0.1;localhost;;;</Server>", "<Port>11110;110;110;110;110</Port>",
                                        "<Protocol>0;2;0;0;0</Protocol>", "<SSL>0;-1;0;0;0</SSL>", "<CheckStop>False;True;False;False;False</CheckStop>", "<Interval>900</Interval>"}
            Assert.Contains(element, saved)
        Next
        Assert.DoesNotContain("secret", saved)

        MailServer.DeliverMail("sender@example.com", "設定から")
        Assert.True(RemotingPeer.SendWhenServed("ClearMailCheckerMain", "MailCheckStart0"))
        Assert.True(Programs.WaitFor(Function() Programs.MailCount() = 1))
    End Sub

    <Fact>
    Public Sub CancelDiscardsTheEdits()
        Dim window As String = OpenSettings()
        Dim before As String = File.ReadAllText(Settings)
        Fill(window, 393, 102, "mail.example.com")
        Click(window, 569, 340)
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("設定") Is Nothing))
        Assert.Equal(before, File.ReadAllText(Settings))
    End Sub

    ''' <summary>How many shown windows have the title: the test button's dialog shares its title.</summary>
    Private Shared Function Windows(title As String) As Integer
        Return Desktop.XDoTool("search --onlyvisible --name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).
            Count(Function(window) Desktop.XDoTool("getwindowname " & window) = title)
    End Function

    <Fact>
    Public Sub TheConnectionTestLogsOnOrShowsTheServersAnswer()
        Dim window As String = OpenSettings()
        Fill(window, 393, 102, "127.0.0.1")
        Fill(window, 338, 132, "test")
        Fill(window, 338, 162, "secret")
        Fill(window, 308, 240, CStr(MailServer.Pop3Port))
        Click(window, 507, 159)
        Assert.True(Programs.WaitFor(Function() Windows("接続テスト") = 2))
        Desktop.XDoTool("key Return")
        Assert.True(Programs.WaitFor(Function() Windows("接続テスト") = 1))

        Fill(window, 338, 162, "wrong")
        Click(window, 507, 159)
        Threading.Thread.Sleep(3000)
        Assert.Equal(1, Windows("接続テスト"))
        Desktop.XDoTool("key Return")
        ' After the failure, a box titled with the program's name shows what the server answered.
        Assert.True(Programs.WaitFor(Function() Windows("CLMcfg") = 1))

        ' Over SSL, a server whose certificate this home does not trust is not logged on to.
        Assert.True(Desktop.KeysTo("CLMcfg", "Return"))
        Fill(window, 338, 162, "secret")
        Click(window, 208, 197)
        Fill(window, 308, 240, CStr(MailServer.Pop3sPort))
        Click(window, 507, 159)
        Threading.Thread.Sleep(3000)
        Assert.Equal(1, Windows("接続テスト"))
    End Sub

    <Fact>
    Public Sub TheWordFilterStaysOnWhereMeCabIsAndTurnsOnReceivingTheWholeMail()
        Programs.LayMeCab()
        Dim window As String = OpenSettings()
        Click(window, 76, 90)
        Click(window, 491, 280)
        Assert.True(Desktop.KeysTo("確認", "Return"))
        Dim saved As String = SaveAndClose(window)
        Assert.Contains("<FilterWord>True;False;False;False;False</FilterWord>", saved)
        Assert.Contains("<AllReceive>true</AllReceive>", saved)
    End Sub

    ''' <summary>
    ''' The startup shortcut goes to the startup folder Mono reports, which is none: the code's
    ''' "\ClearMC.lnk" is then /ClearMC.lnk.
    ''' </summary>
    <Fact>
    Public Sub TheStartupButtonMakesAndRemovesTheShortcutToTheMainProgram()
        Const Shortcut As String = "/ClearMC.lnk"
        File.Delete(Shortcut)
        Try
            Dim window As String = OpenSettings()
            Click(window, 60, 74)
            Click(window, 252, 285)
            Assert.True(Desktop.KeysTo("スタートアップ登録", "Return"))
            Assert.Contains("Exec=mono """ & Path.Combine(Programs.BinFolder, "ClearMC.exe") & """", File.ReadAllText(Shortcut))

            Click(window, 252, 285)
            Assert.True(Programs.WaitFor(Function() Not File.Exists(Shortcut)))
        Finally
            File.Delete(Shortcut)
        End Try
    End Sub

    <Fact>
    Public Sub TheCountryListChecksAllButJapanOrNoneAndSavesIt()
        Dim refused = Function() CLng(Programs.Query("SELECT count(*) FROM T_Country WHERE フィルタ <> 0").Single()(0))
        Dim countries As Long = CLng(Programs.Query("SELECT count(*) FROM T_Country").Single()(0))
        Dim window As String = OpenSettings()
        Click(window, 76, 90)
        Click(window, 489, 173)
        ' 国別IP拒否 opens the list; 日本以外チェック or 全て解除, then the list's own close button saves.
        For Each button As Integer In {273, 385}
            Click(window, 551, 173)
            Threading.Thread.Sleep(1000)
            Click(window, button, 256)
            Click(window, 565, 318)
            Assert.True(Programs.WaitFor(Function() refused() = If(button = 273, countries - 1, 0)))
            Assert.Equal(0L, Programs.Query("SELECT フィルタ FROM T_Country WHERE 国コード='JP'").Single()(0))
        Next
    End Sub

    <Fact>
    Public Sub TheEncodingTreeChecksAGroupOrAllButJapaneseAndUnicodeAndSavesIt()
        Dim refused = Function(group As String) CLng(Programs.Query("SELECT count(*) FROM T_Encode WHERE フィルタ <> 0 AND 言語 " & group).Single()(0))
        ' An encoding with no check stored, first of its group or after the first, is unchecked.
        Programs.Query("UPDATE T_Encode SET フィルタ = NULL WHERE エンコード IN ('euc-jp', 'utf-8')")
        Dim window As String = OpenSettings()
        Click(window, 76, 90)
        Click(window, 203, 285)
        ' エンコード opens the tree; the list's own close button saves it.
        Click(window, 270, 285)
        Threading.Thread.Sleep(1000)
        Click(window, 234, 99)
        Click(window, 565, 332)
        Assert.True(Programs.WaitFor(Function() refused("= '中国語 (簡体字)'") = 3))
        Assert.Equal(0L, refused("<> '中国語 (簡体字)'"))

        Click(window, 270, 285)
        Threading.Thread.Sleep(1000)
        Click(window, 270, 291)
        Click(window, 565, 332)
        ' 日本以外チェック leaves Japanese and Unicode unchecked.
        Assert.True(Programs.WaitFor(Function() refused("NOT IN ('日本語', 'Unicode')") = CLng(Programs.Query("SELECT count(*) FROM T_Encode WHERE 言語 NOT IN ('日本語', 'Unicode')").Single()(0))))
        Assert.Equal(0L, refused("IN ('日本語', 'Unicode')"))
    End Sub

    ''' <summary>Types the text in place of what a dialog's box holds and presses Return; False when no such dialog came.</summary>
    Private Shared Function Answer(title As String, text As String) As Boolean
        Dim dialog As String = Desktop.WaitForWindow(title)
        If dialog Is Nothing Then Return False
        Desktop.XDoTool("windowfocus " & dialog)
        Threading.Thread.Sleep(500)
        Desktop.XDoTool("key --window " & dialog & " ctrl+a BackSpace")
        If text <> "" Then Desktop.XDoTool("type --window " & dialog & " " & text)
        Return Desktop.KeysTo(title, "Return")
    End Function

    <Theory>
    <InlineData(240, 230, "T_WhiteWord", "ホワイトワード", "ワード", "ワード")>
    <InlineData(237, 180, "T_SafeMailAddress", "差出人セーフリスト", "アドレス", "アドレス")>
    <InlineData(397, 180, "T_RefusalMailAddress", "拒否リスト", "アドレス", "アドレス")>
    <InlineData(383, 230, "T_RefusalWord", "拒否ワード", "ワード", "ワード")>
    Public Sub EachListImportsAddsRenamesDeletesAndExportsItsEntriesAndIgnoresAnEmptyOne(x As Integer, y As Integer, table As String, list As String, kind As String, renaming As String)
        Dim entries = Function() String.Join(" ", Programs.Query("SELECT * FROM " & table).Select(Function(row) CStr(row(0))).OrderBy(Function(entry) entry))
        Dim imported As String = Path.Combine(Programs.Home, "imported.txt")
        Dim exported As String = Path.Combine(Programs.Home, "exported.txt")
        File.WriteAllLines(imported, {"alpha", "", "beta"})
        Dim window As String = OpenSettings()
        Click(window, 76, 90)
        Click(window, x, y)
        Threading.Thread.Sleep(1000)

        Click(window, 563, 244)
        Assert.True(Answer(list & "取込", imported))
        Assert.True(Programs.WaitFor(Function() entries() = "alpha beta"))
        Click(window, 563, 85)
        Assert.True(Answer("CLMcfg", "gamma"))
        Assert.True(Programs.WaitFor(Function() entries() = "alpha beta gamma"))
        Click(window, 563, 85)
        Assert.True(Answer("CLMcfg", ""))

        ' The first entry is renamed, then deleted under its new name.
        Click(window, 300, 78)
        Click(window, 563, 125)
        Assert.True(Answer(renaming & "名称変更", "delta"))
        Assert.True(Programs.WaitFor(Function() entries() = "beta delta gamma"))
        Click(window, 300, 78)
        Click(window, 563, 165)
        Assert.True(Desktop.KeysTo(kind & "削除", "Return"))
        Assert.True(Programs.WaitFor(Function() entries() = "beta gamma"))

        Click(window, 563, 282)
        Assert.True(Answer(list & "出力", exported))
        Assert.True(Desktop.KeysTo(kind & "出力", "Return"))
        Assert.Equal({"beta", "gamma"}, File.ReadAllLines(exported))
    End Sub

    <Fact>
    Public Sub TheLearnedWordsAreListedAddedDeletedAndReset()
        Dim words = Function(table As String) String.Join(" ", Programs.Query("SELECT 単語, 出現回数 FROM " & table & " ORDER BY 単語").Select(Function(row) row(0) & "=" & row(1)))
        Programs.Query("INSERT INTO T_FilterWord VALUES ('販売', 2), ('激安', 5)")
        Programs.Query("INSERT INTO T_IndefinableWord VALUES ('会議', 1)")
        Dim window As String = OpenSettings()
        Click(window, 76, 90)
        Click(window, 548, 280)
        Threading.Thread.Sleep(1000)

        ' The detected words are listed most frequent first: the first row is deleted.
        Click(window, 200, 73)
        Click(window, 256, 297)
        Assert.True(Desktop.KeysTo("単語削除", "Return"))
        Assert.True(Programs.WaitFor(Function() words("T_FilterWord") = "販売=2"))
        Click(window, 196, 297)
        Assert.True(Answer("単語登録", "sale"))
        Assert.True(Programs.WaitFor(Function() words("T_FilterWord") = "sale=0 販売=2"))

        ' The only misdetected word is deleted; the program goes on.
        Click(window, 430, 73)
        Click(window, 595, 297)
        Assert.True(Desktop.KeysTo("単語削除", "Return"))
        Click(window, 536, 297)
        Assert.True(Answer("単語登録", "memo"))
        Assert.True(Programs.WaitFor(Function() words("T_IndefinableWord") = "memo=0"))

        Click(window, 207, 336)
        Assert.True(Desktop.KeysTo("確認", "Return"))
        Assert.True(Programs.WaitFor(Function() words("T_FilterWord") = "" AndAlso words("T_IndefinableWord") = ""))
    End Sub

    <Fact>
    Public Sub ThePopupSoundEnvironmentAndFilterFieldsAreSavedAndThePopupTestShowsATestMail()
        Dim sound As String = Path.Combine(Programs.Home, "sounds", "sound.wav")
        Directory.CreateDirectory(Path.GetDirectoryName(sound))
        File.WriteAllBytes(sound, New Byte(99) {})
        Dim saved As String = Path.Combine(Programs.DataFolder, "ReceivedMailData", "1.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(saved))
        File.WriteAllText(saved, "Subject: saved")
        Dim window As String = OpenSettings()

        ' Sound: a chosen file and its start and end, and no sound for now.
        Click(window, 60, 58)
        Click(window, 550, 87)
        Assert.True(Answer("Open", sound))
        ' Cancel keeps it.
        Click(window, 550, 87)
        Click(Desktop.WaitForWindow("Cancel"), 5, 5)
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("Open") Is Nothing))

        Fill(window, 280, 115, "1000")
        Fill(window, 413, 115, "3000")
        ' It plays between them and stops, with no box telling of a failure.
        Click(window, 491, 87)
        Threading.Thread.Sleep(1500)
        Assert.Null(Desktop.ShownWindow("Clear MailChecker", True))
        Click(window, 461, 87)
        Click(window, 193, 163)

        ' Popup: red, translucent; fade in, centre; no blinking, a title after the sender, closing after 20 seconds.
        Click(window, 60, 42)
        Click(window, 234, 190)
        Click(window, 251, 249)
        Click(window, 250, 152)
        Click(window, 287, 198)
        Click(window, 282, 242)
        Click(window, 355, 152)
        Click(window, 190, 194)
        Click(window, 190, 220)
        Click(window, 190, 247)
        Fill(window, 375, 269, "20")
        Click(window, 553, 121)
        Assert.NotNull(Desktop.WaitForWindow("件名:テストデータ"))
        Assert.True(RemotingPeer.SendWhenServed("ClearMailCheckerPopup", "ClearMPopupClose"))
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("件名:テストデータ") Is Nothing))
        ' And the list of all mail in one popup.
        Click(window, 200, 152)
        Click(window, 190, 286)

        ' Environment: the first check 30 seconds late; the whole mail kept; the mailer on a double
        ' click; the list kept 10 days, not deleted; the saved mail deleted.
        Click(window, 60, 74)
        Click(window, 190, 36)
        Fill(window, 410, 36, "30")
        Click(window, 190, 87)
        Click(window, 258, 199)
        Fill(window, 390, 226, "/usr/bin/true")
        Fill(window, 370, 145, "10")
        Click(window, 189, 145)
        Click(window, 548, 85)
        Assert.True(Desktop.KeysTo("確認", "Return"))
        Assert.True(Desktop.KeysTo("保存メール削除", "Return"))
        Assert.False(File.Exists(saved))

        ' Spam filter on and deleting on the server, half-width subjects on, spoofing off.
        Click(window, 76, 90)
        Click(window, 270, 87)
        Click(window, 393, 81)
        Click(window, 333, 288)
        Click(window, 491, 230)

        Dim xml As String = SaveAndClose(window)
        For Each element As String In {"<Color>1;1;2;3;4</Color>", "<Opacity>true</Opacity>", "<PopupAct>1</PopupAct>", "<PopupPosition>1</PopupPosition>",
                                        "<IconBlink>false</IconBlink>", "<Title>true</Title>", "<PopupLoop>false</PopupLoop>", "<PopupWait>20</PopupWait>", "<PopupList>1</PopupList>",
                                        "<SoundFile>" & sound & ";;;;</SoundFile>", "<SoundStartPos>1000;;;;</SoundStartPos>", "<SoundEndPos>3000;;;;</SoundEndPos>", "<NoSound>true</NoSound>",
                                        "<CheckDelay>30</CheckDelay>", "<AllReceive>true</AllReceive>", "<AutoDelete>false</AutoDelete>", "<Keeping>10</Keeping>", "<Viewer>0</Viewer>", "<MailerPath>/usr/bin/true</MailerPath>",
                                        "<Filter>2;0;0;0;0</Filter>", "<FilterHalfSizeFont>True;False;False;False;False</FilterHalfSizeFont>", "<FilterSpoofing>False;True;True;True;True</FilterSpoofing>"}
            Assert.Contains(element, xml)
        Next
    End Sub

    ''' <summary>Picks the colour box's red and presses its OK.</summary>
    Private Shared Sub PickRed()
        Dim colours As String = Desktop.WaitForWindow("Color", topLevel:=True)
        Assert.NotNull(colours)
        Click(colours, 17, 54)
        Click(colours, 38, 282)
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("Color", True) Is Nothing))
    End Sub

    <Fact>
    Public Sub ThePopupTakesAColourOrAnImageFromItsDialogsAndTheFontsColourAndSize()
        Dim image As String = Path.Combine(Programs.Home, "popup.png")
        Using bitmap As New Drawing.Bitmap(200, 120)
            bitmap.Save(image)
        End Using
        Dim window As String = OpenSettings()
        Click(window, 60, 58)
        Click(window, 193, 163)

        ' The second account's popup in a colour of the colour box.
        Click(window, 60, 42)
        Click(window, 285, 30)
        Click(window, 465, 189)
        PickRed()

        ' The first's: a font, the sender's line one size up and red, and an image.
        Click(window, 205, 30)
        Click(window, 301, 152)
        Click(window, 300, 182)
        Desktop.XDoTool("key --window " & window & " Down Return")
        Click(window, 440, 218)
        Desktop.XDoTool("key --window " & window & " Down Return")
        Click(window, 346, 218)
        PickRed()
        Click(window, 200, 152)
        Click(window, 190, 222)
        Click(window, 535, 220)
        Assert.True(Answer("Open", image))

        ' The test popup takes the image's size and the line's.
        Click(window, 553, 121)
        Dim sender As String = Desktop.WaitForWindow("テストからメールが届きました。")
        Assert.NotNull(sender)
        Assert.Contains("Geometry: 185x22", Desktop.XDoTool("getwindowgeometry " & sender))
        Assert.Contains("Geometry: 206x126", Desktop.XDoTool("search --onlyvisible --maxdepth 1 --name ^ getwindowgeometry %@"))
        Assert.True(RemotingPeer.SendWhenServed("ClearMailCheckerPopup", "ClearMPopupClose"))
        Assert.True(Programs.WaitFor(Function() Desktop.ShownWindow("件名:テストデータ") Is Nothing))

        Dim xml As String = SaveAndClose(window)
        Dim values = Function(name As String) xml.Split({"<" & name & ">"}, StringSplitOptions.None)(1).Split("<"c)(0).Split(";"c)
        Assert.Equal({"99", "50"}, values("Color").Take(2))
        Assert.Equal("-65536", values("PopupColor")(1))
        Assert.Equal(image, values("PopupFile")(0))
        Assert.Contains(values("Font")(0), Drawing.FontFamily.Families.Select(Function(family) family.Name))
        Assert.Equal("10", values("SubjectFontSize")(0))
        Assert.Equal("-65536", values("SubjectColor")(0))
    End Sub

    <Fact>
    Public Sub AnIpRangeIsAddedListedAndDeletedAndABadAddressRefused()
        Dim ranges = Function() Programs.Query("SELECT N, B FROM T_IpListUser")
        Programs.Query("INSERT INTO T_IpListUser VALUES (1, 255)")
        Dim window As String = OpenSettings()
        Click(window, 76, 90)
        Click(window, 489, 173)
        Click(window, 551, 203)
        Threading.Thread.Sleep(1000)
        Dim range = Sub(parts As String())
                        For i As Integer = 0 To 7
                            Fill(window, {224, 264, 304, 344, 408, 448, 487, 526}(i), 85, parts(i))
                        Next
                        Click(window, 572, 86)
                    End Sub
        range({"192", "168", "10", "0", "192", "168", "10", "255"})
        Assert.True(Programs.WaitFor(Function() ranges().Count = 2))

        For Each part As String In {"999", "25.5"}
            range({"192", "168", "10", "0", "192", "168", "10", part})
            Assert.True(Desktop.KeysTo("IPアドレス", "Return"))
        Next
        Assert.Equal(2, ranges().Count)

        ' The stored 0.0.0.1～0.0.0.255 is listed first.
        Click(window, 220, 145)
        Click(window, 497, 149)
        Assert.True(Programs.WaitFor(Function() ranges().Count = 1))
        Assert.Equal({3232238080.0, 3232238335.0}, ranges().Single().Select(Function(value) CDbl(value)))
    End Sub
End Class
