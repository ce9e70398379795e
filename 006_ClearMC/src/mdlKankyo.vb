Imports System.Xml.Serialization
''' <summary>
''' Holds the application's settings as public module variables. KankyoSet loads them from
''' settings.config in the user application-data folder through XmlSerializer and Settings2, and
''' KankyoUpdate writes them back the same way, while licence values go through My.Settings.
''' </summary>
Module mdlKankyo
    ''' <summary>
    ''' Global settings that apply to all accounts. pubPopupwait starts at 5 until KankyoSet
    ''' overwrites it.
    ''' </summary>
    Public pubInterval As Integer,
           pubFilterRegex As Boolean,
           pubAllReceive As Boolean,
           pubTitle As Boolean,
           pubTitleText As String,
           pubPopupLoop As Boolean,
           pubPopupwait As Integer = 5,
           pubPopupList As Integer,
           pubPopupAct As Integer,
           pubPopupPosition As Integer,
           pubIconBlink As Boolean,
           pubNoSound As Boolean,
           pubAutoDelete As Boolean,
           PubKeeping As Integer,
           PubViewer As Integer,
           PubPreView As Boolean,
           pubMailerPath As String,
           pubCheckDelay As Integer,
           pubOpacity As Boolean,
           pubOpacityColor As Integer,
           PubUniqueKey As String,
           PubLicenceKey As String,
           PubTrialStartDate As Date
    ''' <summary>
    ''' Per-account arrays declared (4), so indexes 0–4 hold five accounts. Settings2 stores each
    ''' one as a single string of five ";"-separated entries in the same index order.
    ''' </summary>
    Public pubAccountName(4) As String,
           pubServer(4) As String,
           pubUser(4) As String,
           pubPassword(4) As String,
           pubPort(4) As Integer,
           pubProtocol(4) As Integer,
           pubSSL(4) As Integer,
           pubColor(4) As Integer,
           PubCheckStop(4) As Boolean,
           pubFilter(4) As Integer,
           pubFilterHalfSizeFont(4) As Boolean,
           pubFilterSpoofing(4) As Boolean,
           pubFilterEncode(4) As Boolean,
           pubFilterRefusal(4) As Boolean,
           PubFilterWord(4) As Boolean,
           PubFilterIP(4) As Boolean,
           PubFilterIP2(4) As Boolean,
           pubPopupFile(4) As String,
           pubPopupColor(4) As Integer,
           pubSoundFile(4) As String,
           pubSoundStartPos(4) As String,
           pubSoundEndPos(4) As String,
           pubFont(4) As String,
           pubSubjectFontSize(4) As Integer,
           pubBodyFontSize(4) As Integer,
           pubSubjectColor(4) As Integer,
           pubBodyColor(4) As Integer
    '環境設定を取得し公開変数にセットするプロシージャ
    Public Sub KankyoSet()
        Dim L As Integer = 0
        Dim strSetWk(4) As String
        Dim varKankyo As New Settings2

        ' The same path is rebuilt in KankyoUpdate, so both methods read and write one file.
        Dim kankyoFilePath As String = MyApplication.UserAppDataPath & "\settings.config"
        '環境設定ファイルが存在しないなら自動作成する
        If IO.File.Exists(kankyoFilePath) = False Then
            Dim xs As New XmlSerializer(GetType(Settings2))
            Dim f As New IO.FileStream(kankyoFilePath, IO.FileMode.Create)
            Try
                xs.Serialize(f, varKankyo)
            Finally
                f.Close()
            End Try
        End If
        Dim iCount As Integer = 0
' Opening is retried because the file may be briefly unavailable. Only a FileStream failure
' reaches the outer Catch; a deserialize failure is handled by the inner Catch and ends the
' application at once.
lblretry:
        Try
            Dim xs As New XmlSerializer(GetType(Settings2))
            Dim f As New IO.FileStream(kankyoFilePath, IO.FileMode.Open)

            Try
                ' Deserialize returns Object, and the assignment relies on an implicit cast to
                ' Settings2.
                varKankyo = xs.Deserialize(f)
            Catch
                Application.Exit()
                Exit Sub
            Finally
                f.Close()
            End Try
        Catch
            ' Trace: failures with iCount 0, 1 and 2 each sleep 3 seconds and retry. The fourth
            ' failure, with iCount 3, exits, so there are at most four attempts.
            If iCount > 2 Then
                Application.Exit()
                Exit Sub
            End If
            System.Threading.Thread.Sleep(3000)
            iCount = iCount + 1 'リトライカウントをアップ
            GoTo lblretry
        End Try


        L = 0
        Do
            ' Each field is split again on every pass and index L is taken. A field with fewer
            ' than five entries throws IndexOutOfRange here, and this exception is not caught
            ' inside KankyoSet.
            pubAccountName(L) = Split(varKankyo.AccountName, ";")(L)
            pubServer(L) = Split(varKankyo.Server, ";")(L)
            pubUser(L) = Split(varKankyo.User, ";")(L)
            Try
                ' Decrypts with whatever key Licence currently selects. KankyoUpdate encrypts
                ' passwords with Licence set to False, so they read back only under that same
                ' setting.
                pubPassword(L) = GetDecryptString(Split(varKankyo.Password, ";")(L))
            Catch
                pubPassword(L) = ""
            End Try
            ' String entries are implicitly converted to Integer and Boolean, so a non-numeric
            ' entry throws.
            pubPort(L) = Split(varKankyo.Port, ";")(L)
            pubProtocol(L) = Split(varKankyo.Protocol, ";")(L)
            pubSSL(L) = Split(varKankyo.SSL, ";")(L)
            Try
                ' Only these fields fall back to defaults when their entry is missing, which lets
                ' settings files that have fewer entries still load.
                pubColor(L) = Split(varKankyo.Color, ";")(L)
            Catch
                pubColor(L) = 1
            End Try
            PubCheckStop(L) = Split(varKankyo.CheckStop, ";")(L)
            Try
                pubPopupColor(L) = Split(varKankyo.PopupColor, ";")(L)
            Catch
                ' The string default is implicitly converted to Integer when stored in
                ' pubPopupColor.
                pubPopupColor(L) = "-7876885"
            End Try
            Try
                pubPopupFile(L) = Split(varKankyo.PopupFile, ";")(L)
            Catch
                pubPopupFile(L) = ""
            End Try
            L = L + 1
        Loop Until L > 4

        pubInterval = varKankyo.Interval
        pubAllReceive = varKankyo.AllReceive

        pubTitle = varKankyo.Title
        pubTitleText = varKankyo.TitleText
        ' An empty suffix is replaced with a default so title text is never blank.
        If pubTitleText = "" Then pubTitleText = "さん"

        pubPopupLoop = varKankyo.PopupLoop
        pubPopupwait = varKankyo.PopupWait
        pubPopupAct = varKankyo.PopupAct
        pubPopupPosition = varKankyo.PopupPosition
        pubPopupList = varKankyo.PopupList
        pubIconBlink = varKankyo.IconBlink
        pubNoSound = varKankyo.NoSound

        L = 0
        Do
            pubSoundFile(L) = Split(varKankyo.SoundFile, ";")(L)
            ' An empty sound entry is filled from GetNotifySound, which can itself return "" on
            ' unrecognised systems.
            If pubSoundFile(L) = "" Then pubSoundFile(L) = GetNotifySound()
            pubSoundStartPos(L) = Split(varKankyo.SoundStartPos, ";")(L)
            pubSoundEndPos(L) = Split(varKankyo.SoundEndPos, ";")(L)
            L = L + 1
        Loop Until L > 4

        '規定のメーラーを取得
        pubMailerPath = varKankyo.MailerPath
        ' The mailer path stays as saved; the registry is used only when the saved value is empty.
        If pubMailerPath = "" Then pubMailerPath = GetDefaultMailerExePath() '環境設定に値がない場合レジストリから取り直す

        L = 0
        Do
            pubFilter(L) = Split(varKankyo.Filter, ";")(L)
            pubFilterHalfSizeFont(L) = Split(varKankyo.FilterHalfSizeFont, ";")(L)
            pubFilterSpoofing(L) = Split(varKankyo.FilterSpoofing, ";")(L)
            pubFilterEncode(L) = Split(varKankyo.FilterEncode, ";")(L)
            pubFilterRefusal(L) = Split(varKankyo.FilterRefusal, ";")(L)
            PubFilterWord(L) = Split(varKankyo.FilterWord, ";")(L)
            PubFilterIP(L) = Split(varKankyo.FilterIP, ";")(L)
            PubFilterIP2(L) = Split(varKankyo.FilterIP2, ";")(L)
            ' All five display fields share one Try, so if any of them is missing, all five for
            ' that account are reset to the defaults together.
            Try
                pubFont(L) = Split(varKankyo.Font, ";")(L)
                pubSubjectFontSize(L) = Split(varKankyo.SubjectFontSize, ";")(L)
                pubBodyFontSize(L) = Split(varKankyo.BodyFontSize, ";")(L)
                pubSubjectColor(L) = Split(varKankyo.SubjectColor, ";")(L)
                pubBodyColor(L) = Split(varKankyo.BodyColor, ";")(L)
            Catch
                pubFont(L) = "MS UI Gothic"
                ' String defaults such as "9.0" are implicitly converted to Integer, which gives
                ' 9.
                pubSubjectFontSize(L) = "9.0"
                pubBodyFontSize(L) = "8.0"
                pubSubjectColor(L) = -16776961
                pubBodyColor(L) = -16777216
            End Try
            L = L + 1
        Loop Until L > 4

        pubFilterRegex = varKankyo.FilterRegex

        pubOpacity = varKankyo.Opacity
        pubOpacityColor = varKankyo.OpacityColor

        pubAutoDelete = varKankyo.AutoDelete
        PubKeeping = varKankyo.Keeping

        pubCheckDelay = varKankyo.CheckDelay

        '閲覧ソフト
        PubViewer = varKankyo.Viewer
        PubPreView = varKankyo.PreView

        PubUniqueKey = My.Settings.UniqueKey
        PubLicenceKey = My.Settings.LicenceKey
        Try
            ' A stored value equal to the marker means no encrypted trial date exists yet. In that
            ' case the registry value is read, with Date.Now as the default, and saved back, so
            ' the first run fixes the start date.
            If My.Settings.TrialStartDate = "TrialStart" Then
                PubTrialStartDate = GetSetting("ClearMC", "Licence", "TrialStartDay", Date.Now)
                SaveSetting("ClearMC", "Licence", "TrialStartDay", PubTrialStartDate)
            Else
                ' The decrypted text is implicitly converted to Date. A failed decrypt returns "",
                ' which does not convert and so lands in the Catch.
                PubTrialStartDate = GetDecryptString(My.Settings.TrialStartDate)
            End If
        Catch
            ' Any failure here, including a bad date conversion, sets the trial start to the fixed
            ' early date.
            PubTrialStartDate = "1900/1/1"
        End Try
        varKankyo = Nothing
    End Sub

    '公開変数の値を環境設定にUPDATEするプロシージャ
    Public Sub KankyoUpdate()
        Dim strSetWk(4) As String
        Dim varKankyo As New Settings2

        Dim kankyoFilePath As String = MyApplication.UserAppDataPath & "\settings.config"
        Dim sDelimita As String
        Dim L As Integer = 0
        Dim strKankyo(26) As String

        ' Each field is built as five entries joined by ";". The first entry has no delimiter, so
        ' blank accounts give strings such as "a;;;;", which KankyoSet splits back into five
        ' entries.
        sDelimita = ""
        L = 0
        Do
            strKankyo(0) += sDelimita & pubAccountName(L)
            strKankyo(1) += sDelimita & pubServer(L)
            strKankyo(2) += sDelimita & pubUser(L)
            Try
                ' Passwords are always encrypted with the per-user key no matter what Licence was
                ' before. This also leaves Licence False for the TrialStartDate encryption below.
                Licence = False
                strKankyo(3) += sDelimita & GetEncryptString(pubPassword(L))
            Catch
                ' On an encryption failure only the delimiter is appended, so the field still has
                ' five entries and the indexes stay aligned.
                strKankyo(3) += sDelimita
            End Try
            strKankyo(4) += sDelimita & pubPort(L)
            strKankyo(5) += sDelimita & pubProtocol(L)
            strKankyo(6) += sDelimita & pubSSL(L)
            strKankyo(7) += sDelimita & pubColor(L)
            strKankyo(8) += sDelimita & PubCheckStop(L)
            sDelimita = ";"
            L = L + 1
        Loop Until L > 4

        varKankyo.AccountName = strKankyo(0)
        varKankyo.Server = strKankyo(1)
        varKankyo.User = strKankyo(2)
        varKankyo.Password = strKankyo(3)
        varKankyo.Port = strKankyo(4)
        varKankyo.Protocol = strKankyo(5)
        varKankyo.SSL = strKankyo(6)
        varKankyo.Color = strKankyo(7)
        varKankyo.CheckStop = strKankyo(8)

        varKankyo.Interval = pubInterval
        varKankyo.AllReceive = pubAllReceive
        varKankyo.Title = pubTitle
        varKankyo.TitleText = pubTitleText
        varKankyo.PopupLoop = pubPopupLoop
        varKankyo.PopupWait = pubPopupwait
        varKankyo.PopupList = pubPopupList

        sDelimita = ""
        For L = 0 To 4
            ' PopupFile uses slot 26 and keeps its own delimiter run, separate from the sound
            ' fields.
            strKankyo(26) += sDelimita & pubPopupFile(L)
            sDelimita = ";"
        Next L
        varKankyo.PopupFile = strKankyo(26)

        varKankyo.PopupAct = pubPopupAct
        varKankyo.PopupPosition = pubPopupPosition
        varKankyo.IconBlink = pubIconBlink
        varKankyo.NoSound = pubNoSound
        sDelimita = ""
        For L = 0 To 4
            ' SoundFile, PopupColor and the sound positions are joined in one loop, but each has
            ' its own strKankyo slot.
            strKankyo(17) += sDelimita & pubSoundFile(L)
            strKankyo(18) += sDelimita & pubPopupColor(L)
            strKankyo(19) += sDelimita & pubSoundStartPos(L)
            strKankyo(20) += sDelimita & pubSoundEndPos(L)
            sDelimita = ";"
        Next L
        varKankyo.SoundFile = strKankyo(17)
        varKankyo.PopupColor = strKankyo(18)
        varKankyo.SoundStartPos = strKankyo(19)
        varKankyo.SoundEndPos = strKankyo(20)

        varKankyo.MailerPath = pubMailerPath

        sDelimita = ""
        For L = 0 To 4
            ' Filter flags are joined the same way; Booleans become "True" or "False", which
            ' KankyoSet converts back.
            strKankyo(9) += sDelimita & pubFilter(L)
            strKankyo(10) += sDelimita & pubFilterHalfSizeFont(L)
            strKankyo(11) += sDelimita & pubFilterSpoofing(L)
            strKankyo(12) += sDelimita & pubFilterEncode(L)

            strKankyo(13) += sDelimita & pubFilterRefusal(L)

            strKankyo(14) += sDelimita & PubFilterWord(L)
            strKankyo(15) += sDelimita & PubFilterIP(L)
            strKankyo(16) += sDelimita & PubFilterIP2(L)
            sDelimita = ";"
        Next L
        varKankyo.Filter = strKankyo(9)
        varKankyo.FilterHalfSizeFont = strKankyo(10)
        varKankyo.FilterSpoofing = strKankyo(11)
        varKankyo.FilterEncode = strKankyo(12)
        varKankyo.FilterRefusal = strKankyo(13)
        varKankyo.FilterRegex = pubFilterRegex
        varKankyo.FilterWord = strKankyo(14)
        varKankyo.FilterIP = strKankyo(15)
        varKankyo.FilterIP2 = strKankyo(16)

        sDelimita = ""
        For L = 0 To 4
            ' Font and colour fields are written as five complete entries, so one missing entry on
            ' the next load no longer triggers the group default.
            strKankyo(21) += sDelimita & pubFont(L)
            strKankyo(22) += sDelimita & pubSubjectFontSize(L)
            strKankyo(23) += sDelimita & pubBodyFontSize(L)
            strKankyo(24) += sDelimita & pubSubjectColor(L)
            strKankyo(25) += sDelimita & pubBodyColor(L)
            sDelimita = ";"
        Next L
        varKankyo.Font = strKankyo(21)
        varKankyo.SubjectFontSize = strKankyo(22)
        varKankyo.BodyFontSize = strKankyo(23)
        varKankyo.SubjectColor = strKankyo(24)
        varKankyo.BodyColor = strKankyo(25)

        varKankyo.Opacity = pubOpacity
        varKankyo.OpacityColor = pubOpacityColor

        varKankyo.AutoDelete = pubAutoDelete
        varKankyo.Keeping = PubKeeping

        varKankyo.CheckDelay = pubCheckDelay

        varKankyo.Viewer = PubViewer
        varKankyo.PreView = PubPreView

        ' The licence values go to My.Settings, not to settings.config. TrialStartDate is stored
        ' encrypted, which replaces the marker string that KankyoSet checks for.
        My.Settings.UniqueKey = PubUniqueKey
        My.Settings.LicenceKey = PubLicenceKey
        My.Settings.TrialStartDate = GetEncryptString(PubTrialStartDate)
        My.Settings.Save()
        Dim xs As New XmlSerializer(GetType(Settings2))
        ' FileMode.Create truncates any existing file, so the file always holds exactly the
        ' Settings2 values just built.
        Dim f As New IO.FileStream(kankyoFilePath, IO.FileMode.Create)
        Try
            xs.Serialize(f, varKankyo)
        Finally
            f.Close()
        End Try
        varKankyo = Nothing
    End Sub

    '起動パスを返す関数
    Public Function GetAppPath() As String
        '起動パスを返す
        Return IO.Path.GetDirectoryName(
            System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\", IO.Path.DirectorySeparatorChar))
    End Function

    ''' <summary>
    ''' Returns the path of the system notify sound for Windows NT versions 5.0, 5.1, 6.0, 6.1 and
    ''' 6.2, and "" on every other platform or version.
    ''' </summary>
    Public Function GetNotifySound() As String
        '現在動作中のOS情報を取得する  
        Dim os As OperatingSystem = Environment.OSVersion
        Dim strNotifySound As String = ""

        Select Case os.Platform
            Case PlatformID.Win32Windows
                'Windows 95/98/Meの場合は処理を行わない
            Case PlatformID.Win32NT
                'Windows 10/8.1/8/7/Vista/XP/2000/NTの場合
                Select Case os.Version.Major
                    ' Version 5.0 uses the WINNT folder and 5.1 uses WINDOWS. Other minor versions
                    ' of 5 fall through with "".
                    Case 5 'WindowsXP or 2000
                        'メジャーバージョンが5の時
                        If os.Version.Minor = 0 Then
                            '2000の場合マイナーバージョンは「0」
                            strNotifySound = "C:\WINNT\Media\notify.wav"
                        ElseIf os.Version.Minor = 1 Then
                            'XP の場合マイナーバージョンは「1」
                            strNotifySound = "C:\WINDOWS\Media\notify.wav"
                        End If

                    Case 6 'Windows 10/8.1/8/7/Vista
                        'ビルド番号6.0の場合
                        If os.Version.Minor = 0 Then 'Vista
                            'Windows Vistaの場合
                            strNotifySound = "C:\Windows\Media\notify.wav"
                        End If
                        ' Minor versions 1 and 2 give the same path as 0; any other minor version
                        ' of major 6 returns "".
                        If os.Version.Minor = 1 Then 'Windows 7/8/10
                            'Windows7/8/10の場合
                            strNotifySound = "C:\Windows\Media\notify.wav"
                        End If
                        If os.Version.Minor = 2 Then '不明
                            'Windows7/8/10の場合
                            strNotifySound = "C:\Windows\Media\notify.wav"
                        End If

                End Select
            ' On other platforms only a console message is written, and the result stays "".
            Case Else
                '動作可能なOS以外の場合
                Console.WriteLine("動作対応外のOSです")
        End Select

        Return strNotifySound
    End Function
    'レジストリから規定のブラウザのパスを取得する関数
    Public Function GetDefaultBrowserExePath() As String
        ' Reads the default command of the http protocol from HKEY_CLASSES_ROOT.
        Return _GetDefaultExePath("http\shell\open\command")
    End Function

    '規定のメールアプリケーションのパスを返す
    Public Function GetDefaultMailerExePath() As String
        ' Reads the default command of the mailto protocol from HKEY_CLASSES_ROOT.
        Return _GetDefaultExePath("mailto\shell\open\command")
    End Function

    ''' <summary>
    ''' Extracts the executable from a registry command line. For example, "\"C:\Prog\app.exe\" -url
    ''' %1" gives C:\Prog\app.exe, and "C:\app.exe %1" gives C:\app.exe.
    ''' </summary>
    Private Function _GetDefaultExePath(ByVal keyPath As String) As String
        Dim retPath As String = ""
        Dim regPath As Microsoft.Win32.RegistryKey

        regPath = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(keyPath)

        ' A missing key returns "".
        If regPath IsNot Nothing Then
            'レジストリから値を取得
            Dim value As String = CType(regPath.GetValue(String.Empty), String)
            regPath.Close()

            ' In VB, comparing a String to Nothing is also True for "", so both an absent and an
            ' empty default value return "".
            If value = Nothing Then
                Return retPath
            End If

            value = value.Trim()

            If value.Length = 0 Then
                Return retPath
            End If
            '取得できた文字列から実行パスを取り出す
            If value(0) = """"c Then
                '一文字目が「"」の場合は、それからさらに「"」があるところまで
                Dim start As Integer = 1
                ' A quoted path with no closing quote returns "".
                Dim last As Integer = value.IndexOf(""""c, start)
                If last <> -1 Then
                    retPath = value.Substring(start, last - start)
                End If
            Else
                '一文字目が「"」でない場合は、スペースがあるところまで
                Dim last As Integer = value.IndexOf(" "c)
                ' An unquoted path is cut at its first space, so an unquoted path that contains
                ' spaces comes back shortened.
                If last <> -1 Then
                    retPath = value.Substring(0, last)
                Else
                    ' A value with no space is taken whole as the path.
                    retPath = value
                End If
            End If
        End If

        Return retPath
    End Function


End Module
