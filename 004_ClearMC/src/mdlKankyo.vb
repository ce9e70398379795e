''' <summary>
''' Keeps the application's settings in module-level fields, most of them five-element arrays
''' indexed by account number 0 to 4, and moves them to and from settings.config under the user's
''' application data folder. KankyoSet creates the file with defaults when it is missing,
''' deserializes it with XmlSerializer and splits each per-account string on ";" into the arrays,
''' filling fallbacks for some fields. KankyoUpdate does the reverse, joining each array with ";"
''' and overwriting the file, so both methods must keep the same field-to-property pairing and
''' account order. KankyoSet has to run before other code reads these fields. Helper functions find
''' a default notify sound by OS version and the default mailer or browser from the registry.
''' </summary>
Module mdlKankyo

    ''' <summary>
    ''' Each array is declared with upper bound 4, giving five slots; slot i matches the i-th
    ''' ";"-separated segment of the stored string.
    ''' </summary>
    Public pubAccountName(4) As String
    Public pubServer(4) As String
    Public pubUser(4) As String
    Public pubPassword(4) As String
    Public pubPort(4) As Integer
    Public pubProtocol(4) As Integer
    Public pubSSL(4) As Integer
    Public pubColor(4) As Integer
    Public pubInterval As Integer
    Public PubCheckStop(4) As Boolean

    ''' <summary>
    ''' Holds 5 only until KankyoSet copies PopupWait from the file.
    ''' </summary>
    Public pubPopupwait As Integer = 5
    Public pubPopupFile(4) As String
    Public pubPopupColor(4) As Integer


    Public pubSoundFile(4) As String
    Public pubSoundStartPos(4) As String
    Public pubSoundEndPos(4) As String

    Public pubAllReceive As Boolean
    Public pubTitle As Boolean
    Public pubTitleText As String
    Public pubPopupLoop As Boolean

    Public pubPopupList As Integer
    Public pubPopupAct As Integer
    Public pubPopupPosition As Integer
    Public pubIconBlink As Boolean
    Public pubNoSound As Boolean

    Public pubMailerPath As String

    Public pubFilter(4) As Integer
    Public pubFilterHalfSizeFont(4) As Boolean
    Public pubFilterSpoofing(4) As Boolean
    Public pubFilterEncode(4) As Boolean
    Public pubFilterRefusal(4) As Boolean
    Public pubFilterRegex As Boolean
    Public PubFilterWord(4) As Boolean
    Public PubFilterIP(4) As Boolean
    Public PubFilterIP2(4) As Boolean

    Public pubFont(4) As String
    Public pubSubjectFontSize(4) As Integer
    Public pubBodyFontSize(4) As Integer
    Public pubFromFontSize(4) As Integer

    Public pubSubjectColor(4) As Integer
    Public pubBodyColor(4) As Integer
    Public pubFromColor(4) As Integer

    Public pubAutoDelete As Boolean

    Public PubKeeping As Integer

    Public pubCheckDelay As Integer

    Public PubViewer As Integer

    Public PubPreView As Boolean

    Public PubUniqueKey As String   'キー
    Public PubLicenceKey As String  'ライセンスキー
    Public PubTrialStartDate As Date 'トライアル開始日付

    Public pubOpacity As Boolean
    Public pubOpacityColor As Integer

    ''' <summary>
    ''' Loads settings.config into the module fields; it may end the application if the file cannot
    ''' be read or parsed.
    ''' </summary>
    Sub KankyoSet()
        Dim i As Integer = 0
        Dim retSt() As String
        ReDim retSt(4)

        'データオブジェクトを作成する 
        Dim settings2 As New Settings2()

        '読み込むファイル名
        Dim fileName As String = MyApplication.UserAppDataPath & "\settings.config"
        'ファイルが存在しないときは、デフォルトの設定で作成する 
        If System.IO.File.Exists(fileName) = False Then
            '書き込むファイルが既に存在している場合は、上書きする
            Dim serializer As New System.Xml.Serialization.XmlSerializer( _
                GetType(Settings2))
            ' FileMode.Create writes a fresh file containing whatever values a new Settings2
            ' carries, so the read that follows always has something to load.
            Dim fs As New System.IO.FileStream(fileName, System.IO.FileMode.Create)
            Try
                'シリアル化し、XMLファイルに保存する
                serializer.Serialize(fs, settings2)
            Finally
                fs.Close()
            End Try
        End If

        'XMLファイルから読み込み、逆シリアル化する
        '--読み込み
        Dim i2 As Integer = 0
        ' If the file cannot be opened, the outer Catch waits 3 s and tries again. With i2
        ' counting 0, 1, 2 then 3, that is four attempts and up to 9 s of waiting before End. A
        ' file that opens but fails to deserialize ends the application at once, after telling why.
        While True
            Try
                Dim serializer2 As New System.Xml.Serialization.XmlSerializer( _
                    GetType(Settings2))
                Dim fs2 As New System.IO.FileStream(fileName, System.IO.FileMode.Open)
                Try
                    settings2 = CType(serializer2.Deserialize(fs2), Settings2)
                    Exit While
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    End
                Finally
                    fs2.Close()
                End Try
            Catch
                If i2 > 2 Then
                    End
                End If
                Threading.Thread.Sleep(3000)
                i2 = i2 + 1
            End Try
        End While

        For i = 0 To 4
            ' Split(...)(i) needs at least five segments; for example "a;b;c" has only indexes 0
            ' to 2, so i = 3 throws, and on the fields with no Try around them that exception
            ' leaves KankyoSet.
            pubAccountName(i) = Split(settings2.AccountName, ";")(i)
            pubServer(i) = Split(settings2.Server, ";")(i)
            pubUser(i) = Split(settings2.User, ";")(i)

            Try
                ' A password that cannot be decrypted, or a missing segment, becomes an empty
                ' string instead of stopping the load.
                pubPassword(i) = GetDecryptString(Split(settings2.Password, ";")(i))
            Catch
                pubPassword(i) = ""
            End Try

            pubPort(i) = CInt(Split(settings2.Port, ";")(i))
            pubProtocol(i) = CInt(Split(settings2.Protocol, ";")(i))
            pubSSL(i) = CInt(Split(settings2.SSL, ";")(i))

            Try
                ' A missing or non-numeric colour falls back to 1 for that account only.
                pubColor(i) = CInt(Split(settings2.Color, ";")(i))
            Catch
                pubColor(i) = 1
            End Try


            PubCheckStop(i) = CBool(Split(settings2.CheckStop, ";")(i))

            Try
                pubPopupColor(i) = CInt(Split(settings2.PopupColor, ";")(i))
            Catch
                ' The fallback popup colour is parsed from a fixed numeric string, and only for
                ' the account whose segment failed.
                pubPopupColor(i) = CInt("-7876885")
            End Try

            Try
                ' A missing popup file segment becomes an empty string, so older files with fewer
                ' segments still load.
                pubPopupFile(i) = Split(settings2.PopupFile, ";")(i)
            Catch
                pubPopupFile(i) = ""
            End Try

        Next

        pubInterval = settings2.Interval

        pubAllReceive = settings2.AllReceive
        pubTitle = settings2.Title
        pubTitleText = settings2.TitleText
        ' An empty title text is replaced with "さん", so this field is never left empty.
        If pubTitleText = "" Then
            pubTitleText = "さん"
        End If
        pubPopupLoop = settings2.PopupLoop
        pubPopupwait = settings2.PopupWait

        pubPopupList = settings2.PopupList
        pubPopupAct = settings2.PopupAct
        pubPopupPosition = settings2.PopupPosition
        pubIconBlink = settings2.IconBlink
        pubNoSound = settings2.NoSound

        For i = 0 To 4
            pubSoundFile(i) = Split(settings2.SoundFile, ";")(i)
            ' An empty sound path is replaced with the OS notify sound, which can itself be "" on
            ' platforms GetNotifySound does not recognise.
            If pubSoundFile(i) = "" Then pubSoundFile(i) = GetNotifySound()

            pubSoundStartPos(i) = Split(settings2.SoundStartPos, ";")(i)
            pubSoundEndPos(i) = Split(settings2.SoundEndPos, ";")(i)
        Next

        pubMailerPath = settings2.MailerPath
        ' An empty mailer path falls back to the registry's mailto handler, which can also return
        ' "".
        If pubMailerPath = "" Then
            pubMailerPath = GetDefaultMailerExePath()
        End If

        For i = 0 To 4

            pubFilter(i) = CInt(Split(settings2.Filter, ";")(i))
            pubFilterHalfSizeFont(i) = CBool(Split(settings2.FilterHalfSizeFont, ";")(i))
            pubFilterSpoofing(i) = CBool(Split(settings2.FilterSpoofing, ";")(i))
            pubFilterEncode(i) = CBool(Split(settings2.FilterEncode, ";")(i))
            pubFilterRefusal(i) = CBool(Split(settings2.FilterRefusal, ";")(i))
            PubFilterWord(i) = CBool(Split(settings2.FilterWord, ";")(i))
            PubFilterIP(i) = CBool(Split(settings2.FilterIP, ";")(i))
            PubFilterIP2(i) = CBool(Split(settings2.FilterIP2, ";")(i))

            ' One Try covers all seven font and colour fields, so a failure on any one resets all
            ' seven for that account to the defaults below, even values that parsed before the
            ' failure.
            Try
                pubFont(i) = Split(settings2.Font, ";")(i)
                pubSubjectFontSize(i) = CInt(Split(settings2.SubjectFontSize, ";")(i))
                pubBodyFontSize(i) = CInt(Split(settings2.BodyFontSize, ";")(i))
                pubFromFontSize(i) = CInt(Split(settings2.FromFontSize, ";")(i))
                pubSubjectColor(i) = CInt(Split(settings2.SubjectColor, ";")(i))
                pubBodyColor(i) = CInt(Split(settings2.BodyColor, ";")(i))
                pubFromColor(i) = CInt(Split(settings2.FromColor, ";")(i))
            Catch
                pubFont(i) = "MS UI Gothic"
                pubSubjectFontSize(i) = 9
                pubBodyFontSize(i) = 8
                pubFromFontSize(i) = 8
                pubSubjectColor(i) = &HFF0000FF
                pubBodyColor(i) = &HFF000000
                pubFromColor(i) = &HFF000000
            End Try
        Next

        pubFilterRegex = settings2.FilterRegex
        pubOpacity = settings2.Opacity
        pubOpacityColor = settings2.OpacityColor
        pubAutoDelete = settings2.AutoDelete
        PubKeeping = settings2.Keeping

        pubCheckDelay = settings2.CheckDelay
        PubViewer = settings2.Viewer
        PubPreView = settings2.PreView

        settings2 = Nothing
    End Sub
    ''' <summary>
    ''' Writes the current module fields back to settings.config, replacing the whole file.
    ''' </summary>
    Sub KankyoUpdate()
        Dim retSt() As String
        ReDim retSt(4)

        'データオブジェクトを作成する 
        Dim settings2 As New Settings2()

        '読み込むファイル名
        Dim fileName As String = MyApplication.UserAppDataPath & "\settings.config"

        ' Starts empty and becomes ";" after the first account, so five values join as "a;b;c;d;e"
        ' with four separators and no trailing one.
        Dim Delimiter As String = ""

        ' Slots 0 to 28 each collect one joined field; they start as Nothing, which VB string
        ' concatenation treats as "", so the first += gives just the value.
        Dim StrSetting(28) As String


        For i As Integer = 0 To 4
            StrSetting(0) += Delimiter & pubAccountName(i)
            StrSetting(1) += Delimiter & pubServer(i)
            StrSetting(2) += Delimiter & pubUser(i)
            Try
                Licence = False
                StrSetting(3) += Delimiter & GetEncryptString(pubPassword(i))
            Catch
                ' When encryption fails, only the separator is added, keeping an empty slot so
                ' later accounts stay at the same index when KankyoSet splits the string.
                StrSetting(3) += Delimiter
            End Try

            StrSetting(4) += Delimiter & CStr(pubPort(i))
            StrSetting(5) += Delimiter & CStr(pubProtocol(i))
            StrSetting(6) += Delimiter & CStr(pubSSL(i))
            StrSetting(7) += Delimiter & CStr(pubColor(i))
            StrSetting(8) += Delimiter & CStr(PubCheckStop(i))
            ' Set at the end of the first pass so only later accounts get a leading ";".
            Delimiter = ";"
        Next
        settings2.AccountName = StrSetting(0)
        settings2.Server = StrSetting(1)
        settings2.User = StrSetting(2)
        settings2.Password = StrSetting(3)
        settings2.Port = StrSetting(4)
        settings2.Protocol = StrSetting(5)
        settings2.SSL = StrSetting(6)
        settings2.Color = StrSetting(7)
        settings2.CheckStop = StrSetting(8)

        settings2.Interval = pubInterval

        settings2.AllReceive = pubAllReceive
        settings2.Title = pubTitle
        settings2.TitleText = pubTitleText

        settings2.PopupLoop = pubPopupLoop
        settings2.PopupWait = pubPopupwait

        settings2.PopupList = pubPopupList
        ' Reset before each group of loops, because every joined string must start without a
        ' separator.
        Delimiter = ""
        For i As Integer = 0 To 4
            StrSetting(26) += Delimiter & pubPopupFile(i)
            Delimiter = ";"
        Next
        settings2.PopupFile = StrSetting(26)
        settings2.PopupAct = pubPopupAct
        settings2.PopupPosition = pubPopupPosition
        settings2.IconBlink = pubIconBlink
        settings2.NoSound = pubNoSound

        Delimiter = ""

        For i As Integer = 0 To 4
            StrSetting(17) += Delimiter & pubSoundFile(i)
            ' PopupColor is built in this loop together with the sound fields; its order still
            ' follows account index 0 to 4, as KankyoSet expects.
            StrSetting(18) += Delimiter & CStr(pubPopupColor(i))
            StrSetting(19) += Delimiter & pubSoundStartPos(i)
            StrSetting(20) += Delimiter & pubSoundEndPos(i)
            Delimiter = ";"
        Next
        settings2.SoundFile = StrSetting(17)
        settings2.PopupColor = StrSetting(18)
        settings2.SoundStartPos = StrSetting(19)
        settings2.SoundEndPos = StrSetting(20)


        settings2.MailerPath = pubMailerPath

        Delimiter = ""
        For i As Integer = 0 To 4
            ' Integers and Booleans are written with CStr, which is the text that the matching
            ' CInt and CBool calls in KankyoSet read back.
            StrSetting(9) += Delimiter & CStr(pubFilter(i))

            StrSetting(10) += Delimiter & CStr(pubFilterHalfSizeFont(i))
            StrSetting(11) += Delimiter & CStr(pubFilterSpoofing(i))
            StrSetting(12) += Delimiter & CStr(pubFilterEncode(i))
            StrSetting(13) += Delimiter & CStr(pubFilterRefusal(i))
            StrSetting(14) += Delimiter & CStr(PubFilterWord(i))
            StrSetting(15) += Delimiter & CStr(PubFilterIP(i))
            StrSetting(16) += Delimiter & CStr(PubFilterIP2(i))

            Delimiter = ";"
        Next

        settings2.Filter = StrSetting(9)
        settings2.FilterHalfSizeFont = StrSetting(10)
        settings2.FilterSpoofing = StrSetting(11)
        settings2.FilterEncode = StrSetting(12)
        settings2.FilterRefusal = StrSetting(13)
        settings2.FilterRegex = pubFilterRegex
        settings2.FilterWord = StrSetting(14)
        settings2.FilterIP = StrSetting(15)
        settings2.FilterIP2 = StrSetting(16)

        Delimiter = ""
        For i As Integer = 0 To 4
            StrSetting(21) += Delimiter & pubFont(i)
            StrSetting(22) += Delimiter & CStr(pubSubjectFontSize(i))
            StrSetting(23) += Delimiter & CStr(pubBodyFontSize(i))
            StrSetting(24) += Delimiter & CStr(pubSubjectColor(i))
            StrSetting(25) += Delimiter & CStr(pubBodyColor(i))
            ' The From font size and colour use slots 27 and 28, outside the sequence of the other
            ' font slots, and are assigned to FromFontSize and FromColor below.
            StrSetting(27) += Delimiter & CStr(pubFromFontSize(i))
            StrSetting(28) += Delimiter & CStr(pubFromColor(i))

            Delimiter = ";"
        Next

        settings2.Font = StrSetting(21)
        settings2.SubjectFontSize = StrSetting(22)
        settings2.BodyFontSize = StrSetting(23)
        settings2.FromFontSize = StrSetting(27)
        settings2.SubjectColor = StrSetting(24)
        settings2.BodyColor = StrSetting(25)
        settings2.FromColor = StrSetting(28)

        settings2.Opacity = pubOpacity
        settings2.OpacityColor = pubOpacityColor
        settings2.AutoDelete = pubAutoDelete
        settings2.Keeping = PubKeeping

        settings2.CheckDelay = pubCheckDelay
        settings2.Viewer = PubViewer
        settings2.PreView = PubPreView

        'シリアル化し、XMLファイルに保存する
        Dim serializer As New System.Xml.Serialization.XmlSerializer( _
            GetType(Settings2))

        'XMLファイルが既に存在している場合は、上書きする
        Dim fs As New System.IO.FileStream(fileName, System.IO.FileMode.Create)
        Try
            'シリアル化し、XMLファイルに保存する
            serializer.Serialize(fs, settings2)
        Finally
            fs.Close()
        End Try
        settings2 = Nothing

    End Sub

    ''' <summary>
    ''' Returns the folder holding the running assembly; replacing "\" with the platform separator
    ''' lets GetDirectoryName split the path on systems whose separator is "/".
    ''' </summary>
    Public Function GetAppPath() As String
        Return System.IO.Path.GetDirectoryName( _
            System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\", IO.Path.DirectorySeparatorChar))
    End Function

    ''' <summary>
    ''' Picks a notify.wav path by Windows NT version number and returns "" for any platform or
    ''' version not listed.
    ''' </summary>
    Public Function GetNotifySound() As String
        'OSの判定
        Dim os As System.OperatingSystem = System.Environment.OSVersion

        Dim returnSrt As String = ""

        Select Case os.Platform
            Case System.PlatformID.Win32NT
                'WindowsNTプラットフォーム
                Select Case os.Version.Major
                    ' Major 5 with minor 0 uses the WINNT folder and minor 1 uses the WINDOWS
                    ' folder; other minor values leave "".
                    Case 5
                        'Windows 2000かWindows XP
                        If os.Version.Minor = 0 Then
                            returnSrt = "C:\WINNT\Media\notify.wav"
                        ElseIf os.Version.Minor = 1 Then
                            returnSrt = "C:\WINDOWS\Media\notify.wav"
                        End If
                    ' Major 6 with minor 0, 1 or 2 all give the same path; minor 3, or a major
                    ' version such as 10, falls through and returns "".
                    Case 6
                        'Windows Vista or Windows 7 or windows8
                        If os.Version.Minor = 0 Then
                            returnSrt = "C:\Windows\Media\notify.wav"
                        End If
                        If os.Version.Minor = 1 Then
                            returnSrt = "C:\Windows\Media\notify.wav"
                        End If
                        If os.Version.Minor = 2 Then
                            returnSrt = "C:\Windows\Media\notify.wav"
                        End If

                End Select
            ' Win32Windows has no branch body, so it returns "" without printing the message.
            Case System.PlatformID.Win32Windows
            Case Else
                'その他
                Console.WriteLine("動作対応外のOSです")
        End Select

        Return returnSrt
    End Function

    'デフォルトのブラウザのパスを取得する
    Public Function GetDefaultBrowserExePath() As String
        ' Looks up the open command of the http protocol under HKEY_CLASSES_ROOT.
        Return _GetDefaultExePath("http\shell\open\command")
    End Function

    'デフォルトのメーラーのパスを取得する
    Public Function GetDefaultMailerExePath() As String
        ' Looks up the open command of the mailto protocol, used by KankyoSet when no mailer path
        ' is stored.
        Return _GetDefaultExePath("mailto\shell\open\command")
    End Function

    ''' <summary>
    ''' Reads the default value of an open-command registry key and extracts the executable path
    ''' from it, returning "" whenever the key, the value or a usable path is missing.
    ''' </summary>
    Private Function _GetDefaultExePath(ByVal keyPath As String) As String
        Dim exePath As String = ""
        'レジストリキーを開く
        Dim regKey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(keyPath)
        If regKey Is Nothing Then
            Return exePath
        End If
        '(既定)から実行ファイルのパスを取得する
        Dim path As String = CStr(regKey.GetValue(String.Empty))
        regKey.Close()
        ' In VB, a string compared with Nothing is treated as "", so this catches both a missing
        ' value and an empty one.
        If path = Nothing Then
            Return exePath
        End If
        '空白があればそれ以降は取り除く
        path = path.Trim()
        If path.Length = 0 Then
            Return exePath
        End If
        Dim endIndex As Integer
        ' A quoted command such as "C:\Mail\m.exe" /x gives the text between the quotes,
        ' C:\Mail\m.exe; a quote with no closing quote leaves "".
        If path(0) = """"c Then
            '"で囲まれている時は、"から"までを取り出す
            endIndex = path.IndexOf(""""c, 1)
            If endIndex <> -1 Then
                exePath = path.Substring(1, endIndex - 1)
            End If
        Else
            '"がなければ、最初の空白までを取り出す
            endIndex = path.IndexOf(" "c)
            If endIndex <> -1 Then
                exePath = path.Substring(0, endIndex)
            Else
                exePath = path
            End If
        End If
        Return exePath
    End Function

End Module
