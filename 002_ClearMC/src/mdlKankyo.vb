' Loads and saves the program's settings for five mail accounts and the global notification,
' sound, filter, font and licence options, keeping them in the public module fields that other
' code reads. KankyoSet reads the XML file settings.config from the user application data folder
' into a Settings2 object and splits each semicolon-joined property into per-account slots 0 to 4.
' KankyoUpdate does the reverse: it joins the slots with ";", writes the same file, and stores the
' licence values in My.Settings. KankyoSetold reads an older binary Settings layout and hands over
' to KankyoSet when that layout cannot be deserialized. KankyoSetold2 reads a Settings2 layout
' with numbered per-account properties. Passwords and the trial start date pass through
' GetEncryptString and GetDecryptString.
Imports System.IO
Module mdlKankyo

    ''' <summary>
    ''' Every per-account array has an upper bound of 4, which gives five slots (index 0 to 4), one
    ''' per account. Each loader and KankyoUpdate loops over exactly these indexes, so the bound and
    ''' the loop limits must change together.
    ''' </summary>
    Public pubAccountName(4) As String
    Public pubServer(4) As String
    Public pubUser(4) As String
    Public pubPassword(4) As String
    Public pubPort(4) As Integer
    ''' <summary>
    ''' The older loaders force this value to 0 or 1. KankyoSet copies whatever the stored string
    ''' holds.
    ''' </summary>
    Public pubProtocol(4) As Integer
    Public pubSSL(4) As Integer
    Public pubColor(4) As Integer
    Public PubCheckStop(4) As Boolean

    Public pubInterval As Integer
    Public pubFilterRegex As Boolean
    Public pubAllReceive As Boolean

    Public pubTitle As Boolean
    Public pubTitleText As String

    Public pubPopupLoop As Boolean
    ''' <summary>
    ''' Holds 5 until a loader overwrites it. KankyoSetold assigns the string "10", which implicit
    ''' conversion turns into the Integer 10.
    ''' </summary>
    Public pubPopupwait As Integer = 5
    Public pubPopupFile(4) As String
    Public pubPopupList As Integer
    Public pubPopupColor(4) As Integer
    Public pubPopupAct As Integer
    Public pubPopupPosition As Integer
    Public pubIconBlink As Boolean

    Public pubNoSound As Boolean
    ''' <summary>
    ''' An empty sound file slot is replaced on load by GetNotifySound's path, and that path can
    ''' itself be empty.
    ''' </summary>
    Public pubSoundFile(4) As String
    ''' <summary>
    ''' Start and end positions are kept as strings and copied unchanged from the stored text.
    ''' </summary>
    Public pubSoundStartPos(4) As String
    Public pubSoundEndPos(4) As String

    Public pubAutoDelete As Boolean
    Public PubKeeping As Integer
    Public pubCheckDelay As Integer
    Public PubViewer As Integer
    Public PubPreView As Boolean

    Public pubFont(4) As String
    Public pubSubjectFontSize(4) As Integer
    Public pubBodyFontSize(4) As Integer
    Public pubFromFontSize(4) As Integer
    Public pubSubjectColor(4) As Integer
    Public pubBodyColor(4) As Integer
    Public pubFromColor(4) As Integer

    Public pubFilter(4) As Integer
    Public pubFilterHalfSizeFont(4) As Boolean
    Public pubFilterSpoofing(4) As Boolean
    Public pubFilterEncode(4) As Boolean
    Public pubFilterRefusal(4) As Boolean
    Public PubFilterWord(4) As Boolean
    Public PubFilterIP(4) As Boolean
    Public PubFilterIP2(4) As Boolean

    Public pubOpacity As Boolean
    Public pubOpacityColor As Integer

    Public pubMailerPath As String
    ''' <summary>
    ''' These three values live in My.Settings, not in settings.config. KankyoUpdate saves them
    ''' separately.
    ''' </summary>
    Public PubUniqueKey As String
    Public PubLicenceKey As String
    Public PubTrialStartDate As Date

    ''' <summary>
    ''' Loads the older binary layout, in which each account has its own numbered property. If the
    ''' file is missing, it first writes a default Settings so the Open below finds something. A
    ''' failed Deserialize closes the stream, runs KankyoSet on the same path and leaves, so the
    ''' newer XML layout is still read. A failure to open the stream is swallowed by the outer
    ''' Catch, and the freshly constructed Settings defaults are then copied instead.
    ''' </summary>
    Public Sub KankyoSetold()

        Dim i As Integer
        Dim NewStr() As String
        ReDim NewStr(4)

        Dim Kankyo As New Settings()

        Dim asPath As String = MyApplication.UserAppDataPath & "\settings.config"

        ' On a first run this writes a default-constructed object, so the read below returns those
        ' defaults.
        If File.Exists(asPath) = False Then

            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Dim f As New FileStream(asPath, FileMode.Create)
            bf.Serialize(f, Kankyo)
            f.Close()

        End If
        Try
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Dim f As New FileStream(asPath, FileMode.Open)

            Try
                Kankyo = CType(bf.Deserialize(f), Settings)
            Catch ex As Exception
                f.Close()
                ' KankyoSet fills every public field itself, so this method must exit right away
                ' rather than continue copying the partly read object.
                KankyoSet()
                Exit Sub
            Finally
                f.Close()
            End Try

        Catch
        End Try

        '1st--------------------------------------------------------------
        pubAccountName(0) = Kankyo.AccountName1
        pubServer(0) = Kankyo.Server1
        pubUser(0) = Kankyo.User1
        Try
            ' GetDecryptString may throw on a stored value it cannot decrypt. The password then
            ' becomes empty so loading carries on. The same pattern repeats for each account
            ' below.
            pubPassword(0) = GetDecryptString(Kankyo.Password1)
        Catch

            pubPassword(0) = ""

        End Try
        pubPort(0) = Kankyo.Port1
        ' Any nonzero stored protocol code becomes 1. For example, a stored 2 gives 1 and a stored
        ' 0 gives 0.
        pubProtocol(0) = IIf(Kankyo.Protocol1 <> 0, 1, 0)
        pubSSL(0) = Kankyo.SSL1
        pubColor(0) = Kankyo.Color1
        PubCheckStop(0) = Kankyo.CheckStop1

        '２nd--------------------------------------------------------------
        pubAccountName(1) = Kankyo.AccountName2
        pubServer(1) = Kankyo.Server2
        pubUser(1) = Kankyo.User2
        Try
            pubPassword(1) = GetDecryptString(Kankyo.Password2)
        Catch

            pubPassword(1) = ""

        End Try
        pubPort(1) = Kankyo.Port2
        pubProtocol(1) = IIf(Kankyo.Protocol2 <> 0, 1, 0)
        pubSSL(1) = Kankyo.SSL2
        pubColor(1) = Kankyo.Color2
        PubCheckStop(1) = Kankyo.CheckStop2

        '３rd--------------------------------------------------------------
        pubAccountName(2) = Kankyo.AccountName3
        pubServer(2) = Kankyo.Server3
        pubUser(2) = Kankyo.User3
        Try
            pubPassword(2) = GetDecryptString(Kankyo.Password3)
        Catch

            pubPassword(2) = ""

        End Try
        pubPort(2) = Kankyo.Port3
        pubProtocol(2) = IIf(Kankyo.Protocol3 <> 0, 1, 0)
        pubSSL(2) = Kankyo.SSL3
        pubColor(2) = Kankyo.Color3
        PubCheckStop(2) = Kankyo.CheckStop3

        '4th--------------------------------------------------------------
        pubAccountName(3) = Kankyo.AccountName4
        pubServer(3) = Kankyo.Server4
        pubUser(3) = Kankyo.User4
        Try
            pubPassword(3) = GetDecryptString(Kankyo.Password4)
        Catch

            pubPassword(3) = ""

        End Try
        pubPort(3) = Kankyo.Port4
        pubProtocol(3) = IIf(Kankyo.Protocol4 <> 0, 1, 0)
        pubSSL(3) = Kankyo.SSL4
        pubColor(3) = Kankyo.Color4
        PubCheckStop(3) = Kankyo.CheckStop4

        '5th--------------------------------------------------------------
        pubAccountName(4) = Kankyo.AccountName5
        pubServer(4) = Kankyo.Server5
        pubUser(4) = Kankyo.User5
        Try
            pubPassword(4) = GetDecryptString(Kankyo.Password5)
        Catch

            pubPassword(4) = ""

        End Try
        pubPort(4) = Kankyo.Port5
        pubProtocol(4) = IIf(Kankyo.Protocol5 <> 0, 1, 0)
        pubSSL(4) = Kankyo.SSL5
        pubColor(4) = Kankyo.Color5
        PubCheckStop(4) = Kankyo.CheckStop5

        '------------------------------------------------------------------
        pubInterval = Kankyo.Interval
        pubAllReceive = Kankyo.AllReceive
        ' This layout stores no popup files, so every slot is cleared.
        pubPopupFile(0) = ""
        pubPopupFile(1) = ""
        pubPopupFile(2) = ""
        pubPopupFile(3) = ""
        pubPopupFile(4) = ""
        pubPopupLoop = Kankyo.PopupLoop
        pubPopupwait = "10"
        pubIconBlink = Kankyo.IconBlink
        pubNoSound = Kankyo.NoSound

        ' The layout has a single sound file, and it is copied into all five account slots.
        i = 0
        Do
            pubSoundFile(i) = Kankyo.SoundFile
            If pubSoundFile(i) = "" Then
                pubSoundFile(i) = GetNotifySound()
            End If

            i = i + 1
        Loop Until i > 4

        pubMailerPath = Kankyo.MailerPath
        ' An empty mailer path falls back to the executable registered for mailto links, which may
        ' also be empty.
        If pubMailerPath = "" Then
            pubMailerPath = GetDefaultMailerExePath()
        End If

        i = 0

        ' The filter flags are shared by all accounts in this layout, so each slot gets the same
        ' value. The fonts and colours are not stored at all and get fixed defaults. The string
        ' "9.0" converts to the Integer 9, and "8.0" converts to 8.
        Do
            pubFilter(i) = Kankyo.Filter
            pubFilterHalfSizeFont(i) = Kankyo.FilterHalfSizeFont
            pubFilterSpoofing(i) = Kankyo.FilterSpoofing
            pubFilterEncode(i) = Kankyo.FilterEncode
            pubFilterRefusal(i) = Kankyo.FilterRefusal
            PubFilterWord(i) = Kankyo.FilterWord
            PubFilterIP(i) = Kankyo.FilterIP
            PubFilterIP2(i) = Kankyo.FilterIP2

            pubFont(i) = "MS UI Gothic"
            pubSubjectFontSize(i) = "9.0"
            pubBodyFontSize(i) = "8.0"
            pubFromFontSize(i) = "8.0"
            pubSubjectColor(i) = -16776961
            pubBodyColor(i) = -16777216
            pubFromColor(i) = -16777216

            i = i + 1
        Loop Until i > 4


        ' Regex filtering and opacity are not part of this layout and are switched off.
        pubFilterRegex = False
        pubAutoDelete = Kankyo.AutoDelete
        PubKeeping = Kankyo.Keeping
        pubCheckDelay = Kankyo.CheckDelay
        PubViewer = Kankyo.Viewer
        PubPreView = Kankyo.PreView
        pubOpacity = False
        pubOpacityColor = 0
        PubUniqueKey = My.Settings.UniqueKey
        PubLicenceKey = My.Settings.LicenceKey
        Try
            ' While My.Settings still holds the literal marker "TrialStart", the trial date comes
            ' from the per-user VB registry setting. That read defaults to the current time when
            ' the key is missing, and the value is saved back, so the first run fixes the date.
            ' Otherwise the stored text is decrypted and converted to a Date. Any failure,
            ' including a failed conversion, sets a fixed fallback date.
            If My.Settings.TrialStartDate = "TrialStart" Then
                Dim APP_NAME As String = "ClearMC"
                Dim SECTION_NAME As String = "Licence"
                Dim KEY_NAME As String = "TrialStartDay"
                PubTrialStartDate = CType(GetSetting(APP_NAME, SECTION_NAME, KEY_NAME, System.DateTime.Now), Date)
                SaveSetting(APP_NAME, SECTION_NAME, KEY_NAME, PubTrialStartDate)
            Else
                PubTrialStartDate = GetDecryptString(My.Settings.TrialStartDate)
            End If
        Catch
            PubTrialStartDate = "1900/1/1"
        End Try
        Kankyo = Nothing

    End Sub
    ''' <summary>
    ''' Loads a Settings2 XML file in which each account has numbered properties (AccountName1 to
    ''' AccountName5, and so on). If the file is missing, a default file is created first. Compared
    ''' with KankyoSetold, it treats Protocol as a Boolean and also reads the title settings and the
    ''' popup wait from the file. Fonts, colours, regex and opacity still get fixed defaults.
    ''' </summary>
    Public Sub KankyoSetold2()

        Dim i As Integer
        Dim NewStr() As String
        ReDim NewStr(4)

        Dim Kankyo As New Settings2()

        Dim asPath As String = MyApplication.UserAppDataPath & "\settings.config"

        If File.Exists(asPath) = False Then


            ' The default Settings2 written here is also what a first run loads back.
            Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Settings2))
            Dim r As New System.IO.FileStream _
            (asPath, System.IO.FileMode.Create)

            Try
                'シリアル化し、ファイルに書き込む
                ser.Serialize(r, Kankyo)
            Finally
                'ファイルを閉じる
                r.Close()
            End Try

        End If
        Dim cnt As Integer = 0
        ' A failed open waits 3 seconds and tries again. The fourth failure calls
        ' Application.Exit and leaves; otherwise the loop is left through Exit Do, after an open
        ' that did not throw.
        Do
            Try
                Dim ser2 As New System.Xml.Serialization.XmlSerializer(GetType(Settings2))
                'ファイルを開く
                Dim fs2 As New System.IO.FileStream _
                (asPath, System.IO.FileMode.Open)
                Try
                    'デシリアル化して読み込む
                    Kankyo = CType(ser2.Deserialize(fs2), Settings2)
                Catch
                    ' Application.Exit only asks the message loops to close. This method carries
                    ' on after the Finally block, leaves the loop, and copies the values of the
                    ' default-constructed Settings2.
                    Application.Exit()
                Finally
                    'ファイルを閉じる
                    fs2.Close()
                End Try

            Catch
                If cnt > 2 Then
                    Application.Exit()
                    Exit Sub
                End If
                Threading.Thread.Sleep(3000)
                cnt = cnt + 1
                Continue Do
            End Try
            Exit Do

        Loop

        '1st--------------------------------------------------------------
        pubAccountName(0) = Kankyo.AccountName1
        pubServer(0) = Kankyo.Server1
        pubUser(0) = Kankyo.User1
        Try
            pubPassword(0) = GetDecryptString(Kankyo.Password1)
        Catch

            pubPassword(0) = ""

        End Try
        pubPort(0) = Kankyo.Port1
        ' A True protocol flag maps to 1, and False maps to 0.
        pubProtocol(0) = IIf(Kankyo.Protocol1 = True, 1, 0)
        pubSSL(0) = Kankyo.SSL1
        pubColor(0) = Kankyo.Color1
        PubCheckStop(0) = Kankyo.CheckStop1

        '２nd--------------------------------------------------------------
        pubAccountName(1) = Kankyo.AccountName2
        pubServer(1) = Kankyo.Server2
        pubUser(1) = Kankyo.User2
        Try
            pubPassword(1) = GetDecryptString(Kankyo.Password2)
        Catch

            pubPassword(1) = ""

        End Try
        pubPort(1) = Kankyo.Port2
        pubProtocol(1) = IIf(Kankyo.Protocol2 = True, 1, 0)
        pubSSL(1) = Kankyo.SSL2
        pubColor(1) = Kankyo.Color2
        PubCheckStop(1) = Kankyo.CheckStop2

        '３rd--------------------------------------------------------------
        pubAccountName(2) = Kankyo.AccountName3
        pubServer(2) = Kankyo.Server3
        pubUser(2) = Kankyo.User3
        Try
            pubPassword(2) = GetDecryptString(Kankyo.Password3)
        Catch

            pubPassword(2) = ""

        End Try
        pubPort(2) = Kankyo.Port3
        pubProtocol(2) = IIf(Kankyo.Protocol3 = True, 1, 0)
        pubSSL(2) = Kankyo.SSL3
        pubColor(2) = Kankyo.Color3
        PubCheckStop(2) = Kankyo.CheckStop3

        '4th--------------------------------------------------------------
        pubAccountName(3) = Kankyo.AccountName4
        pubServer(3) = Kankyo.Server4
        pubUser(3) = Kankyo.User4
        Try
            pubPassword(3) = GetDecryptString(Kankyo.Password4)
        Catch

            pubPassword(3) = ""

        End Try
        pubPort(3) = Kankyo.Port4
        pubProtocol(3) = IIf(Kankyo.Protocol4 = True, 1, 0)
        pubSSL(3) = Kankyo.SSL4
        pubColor(3) = Kankyo.Color4
        PubCheckStop(3) = Kankyo.CheckStop4

        '5th--------------------------------------------------------------
        pubAccountName(4) = Kankyo.AccountName5
        pubServer(4) = Kankyo.Server5
        pubUser(4) = Kankyo.User5
        Try
            pubPassword(4) = GetDecryptString(Kankyo.Password5)
        Catch

            pubPassword(4) = ""

        End Try
        pubPort(4) = Kankyo.Port5
        pubProtocol(4) = IIf(Kankyo.Protocol5 = True, 1, 0)
        pubSSL(4) = Kankyo.SSL5
        pubColor(4) = Kankyo.Color5
        PubCheckStop(4) = Kankyo.CheckStop5

        '------------------------------------------------------------------
        pubInterval = Kankyo.Interval
        pubAllReceive = Kankyo.AllReceive
        pubTitle = Kankyo.Title
        pubTitleText = Kankyo.TitleText
        ' An empty title text is replaced by a fixed default suffix.
        If pubTitleText = "" Then
            pubTitleText = "さん"
        End If
        pubPopupLoop = Kankyo.PopupLoop
        pubPopupwait = Kankyo.PopupWait
        ' This layout has no popup files either, so the slots are cleared.
        pubPopupFile(0) = ""
        pubPopupFile(1) = ""
        pubPopupFile(2) = ""
        pubPopupFile(3) = ""
        pubPopupFile(4) = ""
        pubIconBlink = Kankyo.IconBlink
        pubNoSound = Kankyo.NoSound

        i = 0
        Do
            ' One stored sound file is again shared by all five accounts.
            pubSoundFile(i) = Kankyo.SoundFile
            If pubSoundFile(i) = "" Then
                pubSoundFile(i) = GetNotifySound()
            End If

            i = i + 1
        Loop Until i > 4

        pubMailerPath = Kankyo.MailerPath
        If pubMailerPath = "" Then
            pubMailerPath = GetDefaultMailerExePath()
        End If

        i = 0

        Do
            ' The filter flags are shared across the accounts, while the fonts and colours get the
            ' same fixed defaults and conversions as in KankyoSetold.
            pubFilter(i) = Kankyo.Filter
            pubFilterHalfSizeFont(i) = Kankyo.FilterHalfSizeFont
            pubFilterSpoofing(i) = Kankyo.FilterSpoofing
            pubFilterEncode(i) = Kankyo.FilterEncode
            pubFilterRefusal(i) = Kankyo.FilterRefusal
            PubFilterWord(i) = Kankyo.FilterWord
            PubFilterIP(i) = Kankyo.FilterIP
            PubFilterIP2(i) = Kankyo.FilterIP2

            pubFont(i) = "MS UI Gothic"
            pubSubjectFontSize(i) = "9.0"
            pubBodyFontSize(i) = "8.0"
            pubFromFontSize(i) = "8.0"
            pubSubjectColor(i) = -16776961
            pubBodyColor(i) = -16777216
            pubFromColor(i) = -16777216

            i = i + 1
        Loop Until i > 4


        pubFilterRegex = False
        pubAutoDelete = Kankyo.AutoDelete
        PubKeeping = Kankyo.Keeping
        pubCheckDelay = Kankyo.CheckDelay
        PubViewer = Kankyo.Viewer
        PubPreView = Kankyo.PreView
        pubOpacity = False
        pubOpacityColor = 0
        PubUniqueKey = My.Settings.UniqueKey
        PubLicenceKey = My.Settings.LicenceKey
        Try
            If My.Settings.TrialStartDate = "TrialStart" Then
                Dim APP_NAME As String = "ClearMC"
                Dim SECTION_NAME As String = "Licence"
                Dim KEY_NAME As String = "TrialStartDay"
                PubTrialStartDate = CType(GetSetting(APP_NAME, SECTION_NAME, KEY_NAME, System.DateTime.Now), Date)
                SaveSetting(APP_NAME, SECTION_NAME, KEY_NAME, PubTrialStartDate)
            Else
                PubTrialStartDate = GetDecryptString(My.Settings.TrialStartDate)
            End If
        Catch
            PubTrialStartDate = "1900/1/1"
        End Try
        Kankyo = Nothing

    End Sub
    ''' <summary>
    ''' Loads the current layout, the one that KankyoUpdate writes. Each per-account property of
    ''' Settings2 is one string holding five values joined by ";", and Split(...)(i) picks account
    ''' i. Only the password, colour, popup colour, popup file and font fields are wrapped in Try.
    ''' Any other property with fewer than five parts throws out of this method. The licence block
    ''' at the end also resets the trial date when the registry holds a date on or before a fixed
    ''' cutoff.
    ''' </summary>
    Public Sub KankyoSet()

        Dim i As Integer
        Dim NewStr() As String
        ReDim NewStr(4)

        Dim Kankyo As New Settings2()

        Dim asPath As String = MyApplication.UserAppDataPath & "\settings.config"

        ' A missing file is first created from a default Settings2, so the read that follows
        ' always has a file to open.
        If File.Exists(asPath) = False Then
            Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Settings2))
            Dim r As New System.IO.FileStream _
            (asPath, System.IO.FileMode.Create)

            Try
                'シリアル化し、ファイルに書き込む
                ser.Serialize(r, Kankyo)
            Finally
                'ファイルを閉じる
                r.Close()
            End Try

        End If
        Dim cnt As Integer = 0
        ' A failed open waits 3 seconds and tries again. The fourth failure calls
        ' Application.Exit and leaves; otherwise the loop is left through Exit Do, after an open
        ' that did not throw.
        Do
            Try
                'XmlSerializerオブジェクトを作成
                Dim ser2 As New System.Xml.Serialization.XmlSerializer(GetType(Settings2))
                'ファイルを開く
                Dim fs2 As New System.IO.FileStream _
                (asPath, System.IO.FileMode.Open)
                Try
                    'デシリアル化して読み込む
                    Kankyo = CType(ser2.Deserialize(fs2), Settings2)
                Catch
                    Application.Exit()
                Finally
                    'ファイルを閉じる
                    fs2.Close()
                End Try

            Catch
                If cnt > 2 Then
                    Application.Exit()
                    Exit Sub
                End If
                Threading.Thread.Sleep(3000)
                cnt = cnt + 1
                Continue Do
            End Try
            Exit Do

        Loop

        i = 0
        Do
            ' For example, the stored AccountName "a;b;;;" splits into five parts. Slot 0 gets
            ' "a", slot 1 gets "b", and slots 2 to 4 get "".
            pubAccountName(i) = Split(Kankyo.AccountName, ";")(i)
            pubServer(i) = Split(Kankyo.Server, ";")(i)
            pubUser(i) = Split(Kankyo.User, ";")(i)
            Try
                ' A missing or undecryptable password becomes "", so the other accounts still
                ' load.
                pubPassword(i) = GetDecryptString(Split(Kankyo.Password, ";")(i))
            Catch
                pubPassword(i) = ""
            End Try
            ' Port, protocol and SSL are stored as text and converted implicitly to Integer. A
            ' non-numeric part throws.
            pubPort(i) = Split(Kankyo.Port, ";")(i)
            pubProtocol(i) = Split(Kankyo.Protocol, ";")(i)
            pubSSL(i) = Split(Kankyo.SSL, ";")(i)
            Try
                ' A missing colour part falls back to 1.
                pubColor(i) = Split(Kankyo.Color, ";")(i)
            Catch
                pubColor(i) = 1
            End Try
            PubCheckStop(i) = Split(Kankyo.CheckStop, ";")(i)

            Try
                pubPopupColor(i) = Split(Kankyo.PopupColor, ";")(i)
            Catch
                ' A missing popup colour part falls back to this fixed value, which is converted
                ' to Integer on assignment.
                pubPopupColor(i) = "-7876885"
            End Try
            Try
                pubPopupFile(i) = Split(Kankyo.PopupFile, ";")(i)
            Catch
                pubPopupFile(i) = ""
            End Try
            i = i + 1

        Loop Until i > 4

        pubInterval = Kankyo.Interval
        pubAllReceive = Kankyo.AllReceive
        pubTitle = Kankyo.Title
        pubTitleText = Kankyo.TitleText
        If pubTitleText = "" Then
            pubTitleText = "さん"
        End If
        pubPopupLoop = Kankyo.PopupLoop
        pubPopupwait = Kankyo.PopupWait
        pubPopupList = Kankyo.PopupList
        pubPopupAct = Kankyo.PopupAct
        pubPopupPosition = Kankyo.PopupPosition
        pubIconBlink = Kankyo.IconBlink
        pubNoSound = Kankyo.NoSound

        i = 0
        Do
            ' Unlike the older loaders, each account keeps its own sound file. An empty part is
            ' still replaced by the system notify sound path.
            pubSoundFile(i) = Split(Kankyo.SoundFile, ";")(i)
            If pubSoundFile(i) = "" Then
                pubSoundFile(i) = GetNotifySound()
            End If
            pubSoundStartPos(i) = Split(Kankyo.SoundStartPos, ";")(i)
            pubSoundEndPos(i) = Split(Kankyo.SoundEndPos, ";")(i)
            i = i + 1
        Loop Until i > 4

        pubMailerPath = Kankyo.MailerPath
        If pubMailerPath = "" Then
            pubMailerPath = GetDefaultMailerExePath()
        End If

        i = 0
        Do
            pubFilter(i) = Split(Kankyo.Filter, ";")(i)
            ' The stored parts are the "True" and "False" text that KankyoUpdate produces when it
            ' concatenates Booleans, so CType turns them back into the same values.
            pubFilterHalfSizeFont(i) = CType(Split(Kankyo.FilterHalfSizeFont, ";")(i), Boolean)
            pubFilterSpoofing(i) = CType(Split(Kankyo.FilterSpoofing, ";")(i), Boolean)
            pubFilterEncode(i) = CType(Split(Kankyo.FilterEncode, ";")(i), Boolean)
            pubFilterRefusal(i) = CType(Split(Kankyo.FilterRefusal, ";")(i), Boolean)
            PubFilterWord(i) = CType(Split(Kankyo.FilterWord, ";")(i), Boolean)
            PubFilterIP(i) = CType(Split(Kankyo.FilterIP, ";")(i), Boolean)
            PubFilterIP2(i) = CType(Split(Kankyo.FilterIP2, ";")(i), Boolean)
            ' The seven font and colour fields share one Try. If any split fails, all seven for
            ' that account are reset to defaults, including the ones that had already been read.
            Try
                pubFont(i) = Split(Kankyo.Font, ";")(i)
                pubSubjectFontSize(i) = Split(Kankyo.SubjectFontSize, ";")(i)
                pubBodyFontSize(i) = Split(Kankyo.BodyFontSize, ";")(i)
                pubFromFontSize(i) = Split(Kankyo.FromFontSize, ";")(i)
                pubSubjectColor(i) = Split(Kankyo.SubjectColor, ";")(i)
                pubBodyColor(i) = Split(Kankyo.BodyColor, ";")(i)
                pubFromColor(i) = Split(Kankyo.FromColor, ";")(i)
            Catch
                pubFont(i) = "MS UI Gothic"
                pubSubjectFontSize(i) = "9.0"
                pubBodyFontSize(i) = "8.0"
                pubFromFontSize(i) = "8.0"
                pubSubjectColor(i) = -16776961
                pubBodyColor(i) = -16777216
                pubFromColor(i) = -16777216
            End Try
            i = i + 1
        Loop Until i > 4

        pubFilterRegex = Kankyo.FilterRegex
        pubOpacity = Kankyo.Opacity
        pubOpacityColor = Kankyo.OpacityColor
        pubAutoDelete = Kankyo.AutoDelete
        PubKeeping = Kankyo.Keeping
        pubCheckDelay = Kankyo.CheckDelay
        PubViewer = Kankyo.Viewer
        PubPreView = Kankyo.PreView

        PubUniqueKey = My.Settings.UniqueKey
        PubLicenceKey = My.Settings.LicenceKey

        Try
            Dim APP_NAME As String = "ClearMC"
            Dim SECTION_NAME As String = "Licence"
            Dim KEY_NAME As String = "TrialStartDay"
            ' This is the fixed cutoff date for the reset check below.
            Dim TrialCheckDay As Date = "2017/7/20"

            ' When the registry key is missing, the default is the current time. That is later
            ' than the cutoff, so no reset happens.
            PubTrialStartDate = CType(GetSetting(APP_NAME, SECTION_NAME, KEY_NAME, System.DateTime.Now), Date)

            ' A registry date on or before the cutoff resets both the registry value and
            ' My.Settings.TrialStartDate to now. Because the setting then no longer equals
            ' "TrialStart", the Else branch below runs.
            If PubTrialStartDate <= TrialCheckDay Then
                SaveSetting(APP_NAME, SECTION_NAME, KEY_NAME, Now())
                My.Settings.TrialStartDate = Now()
            End If

            If My.Settings.TrialStartDate = "TrialStart" Then

                PubTrialStartDate = CType(GetSetting(APP_NAME, SECTION_NAME, KEY_NAME, System.DateTime.Now), Date)
                SaveSetting(APP_NAME, SECTION_NAME, KEY_NAME, PubTrialStartDate)
            Else
                PubTrialStartDate = GetDecryptString(My.Settings.TrialStartDate)
            End If
        Catch
            PubTrialStartDate = "1900/1/1"
        End Try
        Kankyo = Nothing

    End Sub
    ''' <summary>
    ''' Writes every public setting back to settings.config in the layout that KankyoSet reads. Each
    ''' per-account array is joined into one string, with hyouzi as the separator. It is "" before
    ''' the first item and ";" afterwards, so five values always produce four separators. For
    ''' example, the names "a","b","","","" give "a;b;;;". The NewStr slot numbers do not follow the
    ''' property order, so a new field needs a free slot and a matching assignment. Values that
    ''' contain ";" would split into extra parts on the next load and shift the later slots.
    ''' </summary>
    Public Sub KankyoUpdate()

        Dim i, ii, iii, iv, v As Integer
        Dim NewStr() As String
        ReDim NewStr(28)

        Dim Kankyo As New Settings2()

        Dim asPath As String = MyApplication.UserAppDataPath & "\settings.config"

        Dim hyouzi As String = ""
        i = 0
        Do
            NewStr(0) &= hyouzi & pubAccountName(i)
            NewStr(1) &= hyouzi & pubServer(i)
            NewStr(2) &= hyouzi & pubUser(i)
            Try
                Licence = False
                NewStr(3) &= hyouzi & GetEncryptString(pubPassword(i))
            Catch
                ' When encryption fails, the separator is still appended with an empty value, so
                ' the later accounts keep their positions.
                NewStr(3) &= hyouzi
            End Try
            NewStr(4) &= hyouzi & pubPort(i)
            NewStr(5) &= hyouzi & pubProtocol(i)
            NewStr(6) &= hyouzi & pubSSL(i)
            NewStr(7) &= hyouzi & pubColor(i)
            NewStr(8) &= hyouzi & PubCheckStop(i)

            hyouzi = ";"
            i = i + 1
        Loop Until i > 4

        Kankyo.AccountName = NewStr(0)
        Kankyo.Server = NewStr(1)
        Kankyo.User = NewStr(2)
        Kankyo.Password = NewStr(3)
        Kankyo.Port = NewStr(4)
        Kankyo.Protocol = NewStr(5)
        Kankyo.SSL = NewStr(6)
        Kankyo.Color = NewStr(7)
        Kankyo.CheckStop = NewStr(8)
        Kankyo.Interval = pubInterval
        Kankyo.AllReceive = pubAllReceive
        Kankyo.Title = pubTitle
        Kankyo.TitleText = pubTitleText
        Kankyo.PopupLoop = pubPopupLoop
        Kankyo.PopupWait = pubPopupwait
        Kankyo.PopupList = pubPopupList

        ' The separator is reset before each joining loop, so no joined string starts with ";".
        hyouzi = ""
        ii = 0
        Do
            NewStr(26) &= hyouzi & pubPopupFile(ii)
            hyouzi = ";"
            ii = ii + 1
        Loop Until ii > 4

        Kankyo.PopupFile = NewStr(26)

        Kankyo.PopupAct = pubPopupAct
        Kankyo.PopupPosition = pubPopupPosition
        Kankyo.IconBlink = pubIconBlink
        Kankyo.NoSound = pubNoSound

        hyouzi = ""
        iii = 0
        Do
            NewStr(17) &= hyouzi & pubSoundFile(iii)
            ' Popup colours are joined in the sound loop, but they are read back in KankyoSet's
            ' account loop.
            NewStr(18) &= hyouzi & pubPopupColor(iii)
            NewStr(19) &= hyouzi & pubSoundStartPos(iii)
            NewStr(20) &= hyouzi & pubSoundEndPos(iii)
            hyouzi = ";"
            iii = iii + 1
        Loop Until iii > 4

        Kankyo.SoundFile = NewStr(17)
        Kankyo.PopupColor = NewStr(18)
        Kankyo.SoundStartPos = NewStr(19)
        Kankyo.SoundEndPos = NewStr(20)

        Kankyo.MailerPath = pubMailerPath

        hyouzi = ""
        iv = 0
        Do
            NewStr(9) &= hyouzi & pubFilter(iv)
            NewStr(10) &= hyouzi & pubFilterHalfSizeFont(iv)
            NewStr(11) &= hyouzi & pubFilterSpoofing(iv)
            NewStr(12) &= hyouzi & pubFilterEncode(iv)
            NewStr(13) &= hyouzi & pubFilterRefusal(iv)
            NewStr(14) &= hyouzi & PubFilterWord(iv)
            NewStr(15) &= hyouzi & PubFilterIP(iv)
            NewStr(16) &= hyouzi & PubFilterIP2(iv)
            hyouzi = ";"
            iv = iv + 1
        Loop Until iv > 4

        Kankyo.Filter = NewStr(9)
        Kankyo.FilterHalfSizeFont = NewStr(10)
        Kankyo.FilterSpoofing = NewStr(11)
        Kankyo.FilterEncode = NewStr(12)
        Kankyo.FilterRefusal = NewStr(13)
        Kankyo.FilterRegex = pubFilterRegex
        Kankyo.FilterWord = NewStr(14)
        Kankyo.FilterIP = NewStr(15)
        Kankyo.FilterIP2 = NewStr(16)

        ' The From font size and colour use slots 27 and 28 because the lower slots were already
        ' taken.
        hyouzi = ""
        v = 0
        Do
            NewStr(21) &= hyouzi & pubFont(v)
            NewStr(22) &= hyouzi & pubSubjectFontSize(v)
            NewStr(23) &= hyouzi & pubBodyFontSize(v)
            NewStr(24) &= hyouzi & pubSubjectColor(v)
            NewStr(25) &= hyouzi & pubBodyColor(v)
            NewStr(27) &= hyouzi & pubFromFontSize(v)
            NewStr(28) &= hyouzi & pubFromColor(v)
            hyouzi = ";"
            v = v + 1
        Loop Until v > 4

        Kankyo.Font = NewStr(21)
        Kankyo.SubjectFontSize = NewStr(22)
        Kankyo.BodyFontSize = NewStr(23)
        Kankyo.FromFontSize = NewStr(27)
        Kankyo.SubjectColor = NewStr(24)
        Kankyo.BodyColor = NewStr(25)
        Kankyo.FromColor = NewStr(28)

        Kankyo.Opacity = pubOpacity
        Kankyo.OpacityColor = pubOpacityColor
        Kankyo.AutoDelete = pubAutoDelete
        Kankyo.Keeping = PubKeeping
        Kankyo.CheckDelay = pubCheckDelay
        Kankyo.Viewer = PubViewer
        Kankyo.PreView = PubPreView

        ' The licence values are saved to My.Settings before the XML file is written. The trial
        ' date is stored encrypted, which is the form KankyoSet's Else branch decrypts.
        My.Settings.UniqueKey = PubUniqueKey
        My.Settings.LicenceKey = PubLicenceKey
        My.Settings.TrialStartDate = GetEncryptString(PubTrialStartDate)
        My.Settings.Save()

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Settings2))
        ' FileMode.Create truncates an existing file, so the whole document is replaced by the new
        ' content.
        Dim r As New System.IO.FileStream _
        (asPath, System.IO.FileMode.Create)

        Try
            'シリアル化し、ファイルに書き込む
            ser.Serialize(r, Kankyo)
        Finally
            'ファイルを閉じる
            r.Close()
        End Try

        Kankyo = Nothing

    End Sub

    ''' <summary>
    ''' Returns the folder that contains the file of the executing assembly.
    ''' </summary>
    Public Function GetAppPath() As String
        Return System.IO.Path.GetDirectoryName(
System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function
    ''' <summary>
    ''' Chooses the notification wave file path from the OS version. Major 5 with minor 0 uses the
    ''' WINNT folder, and minor 1 uses WINDOWS. Major 6 with minors 0, 1 or 2 uses the Windows
    ''' folder. For example, version 6.1 gives "C:\Windows\Media\notify.wav". Any other version,
    ''' such as major 10 or 6.3, and any non-NT platform returns "". Callers then store that empty
    ''' path.
    ''' </summary>
    Public Function GetNotifySound() As String

        Dim os As System.OperatingSystem = System.Environment.OSVersion

        Dim s As String = ""

        Select Case os.Platform

            Case System.PlatformID.Win32NT

                Select Case os.Version.Major

                    Case 5
                        If os.Version.Minor = 0 Then
                            s = "C:\WINNT\Media\notify.wav"
                        ElseIf os.Version.Minor = 1 Then
                            s = "C:\WINDOWS\Media\notify.wav"
                        End If

                    Case 6
                        If os.Version.Minor = 0 Then
                            s = "C:\Windows\Media\notify.wav"
                        End If
                        If os.Version.Minor = 1 Then
                            s = "C:\Windows\Media\notify.wav"
                        End If
                        If os.Version.Minor = 2 Then
                            s = "C:\Windows\Media\notify.wav"
                        End If


                End Select

            Case System.PlatformID.Win32Windows
                'Win9x系の場合

            Case Else

                ' For a platform other than the two listed, a console message is written and "" is
                ' returned.
                Console.WriteLine("動作対応外のOSです")

        End Select
        Return s
    End Function
    Public Function GetDefaultBrowserExePath() As String
        ' The default value of this key under HKEY_CLASSES_ROOT is the command line registered for
        ' opening http links.
        Return _GetDefaultExePath("http\shell\open\command")
    End Function

    Public Function GetDefaultMailerExePath() As String
        ' This key holds the command line registered for mailto links, and it supplies the
        ' fallback mailer path on load.
        Return _GetDefaultExePath("mailto\shell\open\command")
    End Function

    ''' <summary>
    ''' Reads the default value of the given HKEY_CLASSES_ROOT key and takes the executable path
    ''' from the command line. A value that starts with a quote gives the text up to the next quote.
    ''' For example, "\"C:\x\a.exe\" %1" gives C:\x\a.exe. An unquoted value is cut at the first
    ''' space, so C:\x\a.exe %1 also gives C:\x\a.exe. The result is "" when the key is missing, the
    ''' value is empty, or the closing quote is absent.
    ''' </summary>
    Private Function _GetDefaultExePath(ByVal keyPath As String) As String
        Dim a As String = ""
        Dim rkey As Microsoft.Win32.RegistryKey =
            Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(keyPath)
        If Not rkey Is Nothing Then
            Dim exePath As String = CStr(rkey.GetValue(String.Empty))
            rkey.Close()
            ' Comparing a String with Nothing in VB also matches "", so a missing value and an
            ' empty value both return "".
            If exePath = Nothing Then
                Return a
            End If
            exePath = exePath.Trim()
            If exePath.Length = 0 Then
                Return a
            End If
            If exePath.Chars(0) = """"c Then
                Dim index As Integer = exePath.IndexOf(""""c, 1)
                If index <> -1 Then
                    a = exePath.Substring(1, index - 1)
                End If
            Else
                Dim index As Integer = exePath.IndexOf(" "c)
                If index <> -1 Then
                    a = exePath.Substring(0, index)
                Else
                    a = exePath
                End If
            End If
        End If
        Return a
    End Function

End Module
