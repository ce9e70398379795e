' Holds the application's settings in one serializable object whose public properties map to XML
' elements in the ClearMC namespace. The constructor gives every field a default, so an object
' read back by XmlSerializer keeps the default for any element missing from the stored XML,
' because the serializer calls that constructor first. Most string settings hold one entry per
' account, joined with semicolons. Each default list has five entries, matching the five names in
' AccountName, and the same index means the same account in every list. Non-list settings such as
' Interval, NoSound and AutoDelete apply to all accounts at once.
Imports System.Drawing

''' <summary>
''' 設定の保持をつかさどる
''' </summary>
''' <remarks></remarks>
<Serializable(), System.Xml.Serialization.XmlRoot(Namespace:="ClearMC")>
Public Class Settings2
#Region " 設定項目 "
    ''' <summary>
    ''' アクセスアカウントの登録
    ''' </summary>
    ''' <remarks></remarks>
    Private _AccountName As String
    ''' <summary>
    ''' Semicolon-joined account names; the default has five, and every per-account list below is
    ''' kept at that same count so indexes line up.
    ''' </summary>
    Public Property AccountName() As String
        Get
            Return _AccountName
        End Get
        Set(ByVal value As String)
            _AccountName = value
        End Set
    End Property

    ''' <summary>
    ''' メールサーバ名の登録
    ''' </summary>
    ''' <remarks></remarks>
    Private _Server As String
    ''' <summary>
    ''' Per-account server names; the default ";;;;" splits on ';' into five empty strings, one per
    ''' account, not into an empty list.
    ''' </summary>
    Public Property Server() As String
        Get
            Return _Server
        End Get
        Set(ByVal value As String)
            _Server = value
        End Set
    End Property

    ''' <summary>
    ''' メールのアカウント名（User）の登録
    ''' </summary>
    ''' <remarks></remarks>
    Private _User As String
    ''' <summary>
    ''' Per-account user names in the same layout as Server; an empty entry is how an unset account
    ''' appears in the defaults.
    ''' </summary>
    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal value As String)
            _User = value
        End Set
    End Property

    ''' <summary>
    ''' パスワードの登録
    ''' </summary>
    ''' <remarks></remarks>
    Private _Password As String
    ''' <summary>
    ''' Per-account passwords, index-aligned with User and Server.
    ''' </summary>
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property

    ''' <summary>
    ''' ポート番号テキスト内容
    ''' </summary>
    ''' <remarks></remarks>
    Private _Port As String
    ''' <summary>
    ''' Per-account port numbers kept as text, so any conversion to a number happens where they are
    ''' read; each default entry is "110".
    ''' </summary>
    Public Property Port() As String
        Get
            Return _Port
        End Get
        Set(ByVal value As String)
            _Port = value
        End Set
    End Property

    ''' <summary>
    ''' プロトコルコンボボックス内容
    ''' </summary>
    ''' <remarks></remarks>
    Private _Protocol As String
    ''' <summary>
    ''' Per-account protocol values stored as text; every default entry is "0".
    ''' </summary>
    Public Property Protocol() As String
        Get
            Return _Protocol
        End Get
        Set(ByVal value As String)
            _Protocol = value
        End Set
    End Property

    ''' <summary>
    ''' セキュアコンボボックス内容
    ''' </summary>
    ''' <remarks></remarks>
    Private _SSL As String
    ''' <summary>
    ''' Per-account secure-connection values stored as text; every default entry is "0", like
    ''' Protocol.
    ''' </summary>
    Public Property SSL() As String
        Get
            Return _SSL
        End Get
        Set(ByVal value As String)
            _SSL = value
        End Set
    End Property

    ''' <summary>
    ''' メールの色
    ''' </summary>
    ''' <remarks></remarks>
    Private _Color As String
    ''' <summary>
    ''' Per-account colors; the default "0;1;2;3;4" gives each of the five accounts a different
    ''' value, unlike most lists, whose entries repeat.
    ''' </summary>
    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property

    ''' <summary>
    ''' チェック一旦停止
    ''' </summary>
    ''' <remarks></remarks>
    Private _CheckStop As String
    ''' <summary>
    ''' Per-account pause flags stored as text, all "0" by default; a setter must write the whole
    ''' joined string, not one entry.
    ''' </summary>
    Public Property CheckStop() As String
        Get
            Return _CheckStop
        End Get
        Set(ByVal value As String)
            _CheckStop = value
        End Set
    End Property

    ''' <summary>
    ''' メール自動確認間隔（秒）
    ''' </summary>
    ''' <remarks></remarks>
    Private _Interval As Integer
    ''' <summary>
    ''' Shared by all accounts, in seconds; the default of 600 means one check every ten minutes.
    ''' </summary>
    Public Property Interval() As Integer
        Get
            Return _Interval
        End Get
        Set(ByVal value As Integer)
            _Interval = value
        End Set
    End Property

    ''' <summary>
    ''' ポップする件数
    ''' </summary>
    ''' <remarks></remarks>
    Private _AllReceive As Boolean
    ''' <summary>
    ''' One flag for all accounts; False by default.
    ''' </summary>
    Public Property AllReceive() As Boolean
        Get
            Return _AllReceive
        End Get
        Set(ByVal value As Boolean)
            _AllReceive = value
        End Set
    End Property

    ''' <summary>
    ''' タイトルに件数を表示するか
    ''' </summary>
    ''' <remarks></remarks>
    Private _Title As Boolean = True
    ''' <summary>
    ''' Both the field initializer and the constructor set True, and the initializer runs first, so
    ''' a new object starts with the constructor's value.
    ''' </summary>
    Public Property Title() As Boolean
        Get
            Return _Title
        End Get
        Set(ByVal value As Boolean)
            _Title = value
        End Set
    End Property

    ''' <summary>
    ''' 件数の後に付与する文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private _TitleText As String
    ''' <summary>
    ''' A single string, not a per-account list; the default is "さん", and it follows the count when
    ''' Title is on.
    ''' </summary>
    Public Property TitleText() As String
        Get
            Return _TitleText
        End Get
        Set(ByVal value As String)
            _TitleText = value
        End Set
    End Property

    ''' <summary>
    ''' 簡易ポップアップを表示するか
    ''' </summary>
    ''' <remarks></remarks>
    Private _PopupLoop As Boolean
    ''' <summary>
    ''' One flag for all accounts, defaulting to True in the constructor.
    ''' </summary>
    Public Property PopupLoop() As Boolean
        Get
            Return _PopupLoop
        End Get
        Set(ByVal value As Boolean)
            _PopupLoop = value
        End Set
    End Property

    ''' <summary>
    ''' 簡易ポップアップの表示待ち時間
    ''' </summary>
    ''' <remarks></remarks>
    Private _PopupWait As Integer = 10
    ''' <summary>
    ''' The initializer's 10 is assigned again by the constructor, so changing only the initializer
    ''' has no effect on a new object.
    ''' </summary>
    Public Property PopupWait() As Integer
        Get
            Return _PopupWait
        End Get
        Set(ByVal value As Integer)
            _PopupWait = value
        End Set
    End Property

    ''' <summary>
    ''' 簡易ポップアップの表示時間
    ''' </summary>
    ''' <remarks></remarks>
    Private _PopupList As Integer = 1
    ''' <summary>
    ''' Same double assignment as PopupWait: the initializer and the constructor both use 1, and the
    ''' constructor's value is the one that counts.
    ''' </summary>
    Public Property PopupList() As Integer
        Get
            Return _PopupList
        End Get
        Set(ByVal value As Integer)
            _PopupList = value
        End Set
    End Property

    ''' <summary>
    ''' 簡易ポップアップの再生する音声ファイル名
    ''' </summary>
    ''' <remarks></remarks>
    Private _PopupFile As String
    ''' <summary>
    ''' Per-account sound file names for the popup; the default has five empty entries.
    ''' </summary>
    Public Property PopupFile() As String
        Get
            Return _PopupFile
        End Get
        Set(ByVal value As String)
            _PopupFile = value
        End Set
    End Property

    ''' <summary>
    ''' 簡易ポップアップの色
    ''' </summary>
    ''' <remarks></remarks>
    Private _PopupColor As String
    ''' <summary>
    ''' Per-account colors stored as signed integer text; the default repeats one value for all five
    ''' accounts.
    ''' </summary>
    Public Property PopupColor() As String
        Get
            Return _PopupColor
        End Get
        Set(ByVal value As String)
            _PopupColor = value
        End Set
    End Property

    ''' <summary>
    ''' 簡易ポップアップの動作
    ''' </summary>
    ''' <remarks></remarks>
    Private _PopupAct As Integer
    ''' <summary>
    ''' The constructor never assigns this, so a new object keeps the Integer default of 0.
    ''' </summary>
    Public Property PopupAct() As Integer
        Get
            Return _PopupAct
        End Get
        Set(ByVal value As Integer)
            _PopupAct = value
        End Set
    End Property

    ''' <summary>
    ''' 簡易ポップアップの表示位置
    ''' </summary>
    ''' <remarks></remarks>
    Private _PopupPosition As Integer
    ''' <summary>
    ''' Like PopupAct, this is not set in the constructor and starts at 0.
    ''' </summary>
    Public Property PopupPosition() As Integer
        Get
            Return _PopupPosition
        End Get
        Set(ByVal value As Integer)
            _PopupPosition = value
        End Set
    End Property

    ''' <summary>
    ''' メール受信時にアイコンを点滅するか
    ''' </summary>
    ''' <remarks></remarks>
    Private _IconBlink As Boolean
    ''' <summary>
    ''' One flag for all accounts, True by default.
    ''' </summary>
    Public Property IconBlink() As Boolean
        Get
            Return _IconBlink
        End Get
        Set(ByVal value As Boolean)
            _IconBlink = value
        End Set
    End Property

    ''' <summary>
    ''' 音声を鳴らさない
    ''' </summary>
    ''' <remarks></remarks>
    Private _NoSound As Boolean
    ''' <summary>
    ''' One switch shared by every account; False by default, so sounds play unless it is turned on.
    ''' </summary>
    Public Property NoSound() As Boolean
        Get
            Return _NoSound
        End Get
        Set(ByVal value As Boolean)
            _NoSound = value
        End Set
    End Property

    ''' <summary>
    ''' 新着メール時に再生する音声ファイル名
    ''' </summary>
    ''' <remarks></remarks>
    Private _SoundFile As String
    ''' <summary>
    ''' Per-account sound file names; empty entries in the default.
    ''' </summary>
    Public Property SoundFile() As String
        Get
            Return _SoundFile
        End Get
        Set(ByVal value As String)
            _SoundFile = value
        End Set
    End Property

    ''' <summary>
    ''' 再生開始
    ''' </summary>
    ''' <remarks></remarks>
    Private _SoundStartPos As String
    ''' <summary>
    ''' Per-account start positions kept as text and empty by default; the start and end entries at
    ''' the same index belong to the same account's sound.
    ''' </summary>
    Public Property SoundStartPos() As String
        Get
            Return _SoundStartPos
        End Get
        Set(ByVal value As String)
            _SoundStartPos = value
        End Set
    End Property

    ''' <summary>
    ''' 再生終了
    ''' </summary>
    ''' <remarks></remarks>
    Private _SoundEndPos As String
    ''' <summary>
    ''' Per-account end positions, paired by index with SoundStartPos.
    ''' </summary>
    Public Property SoundEndPos() As String
        Get
            Return _SoundEndPos
        End Get
        Set(ByVal value As String)
            _SoundEndPos = value
        End Set
    End Property

    ''' <summary>
    ''' メールクライアントのパス
    ''' </summary>
    ''' <remarks></remarks>
    Private _MailerPath As String
    ''' <summary>
    ''' A single path for all accounts, not a list; the default is an empty string.
    ''' </summary>
    Public Property MailerPath() As String
        Get
            Return _MailerPath
        End Get
        Set(ByVal value As String)
            _MailerPath = value
        End Set
    End Property

    ''' <summary>
    ''' 自動振り分け設定を適用するか
    ''' </summary>
    ''' <remarks></remarks>
    Private _Filter As String
    ''' <summary>
    ''' Per-account flags stored as text, all "0" by default.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return _Filter
        End Get
        Set(ByVal value As String)
            _Filter = value
        End Set
    End Property

    ''' <summary>
    ''' 半角など全角に統一するかのチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterHalfSizeFont As String
    ''' <summary>
    ''' Per-account flags, all "0" by default, in the same layout as Filter.
    ''' </summary>
    Public Property FilterHalfSizeFont() As String
        Get
            Return _FilterHalfSizeFont
        End Get
        Set(ByVal value As String)
            _FilterHalfSizeFont = value
        End Set
    End Property

    ''' <summary>
    ''' なりすましチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterSpoofing As String
    ''' <summary>
    ''' Per-account values that default to "-1" for every account, unlike the "0" defaults of the
    ''' neighbouring filter lists.
    ''' </summary>
    Public Property FilterSpoofing() As String
        Get
            Return _FilterSpoofing
        End Get
        Set(ByVal value As String)
            _FilterSpoofing = value
        End Set
    End Property

    ''' <summary>
    ''' ファイル添付に文字コード変換を適用するか
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterEncode As String
    ''' <summary>
    ''' Per-account flags, all "0" by default.
    ''' </summary>
    Public Property FilterEncode() As String
        Get
            Return _FilterEncode
        End Get
        Set(ByVal value As String)
            _FilterEncode = value
        End Set
    End Property

    ''' <summary>
    ''' 自動返信メール対応　フォルダ
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterRefusal As String
    ''' <summary>
    ''' Per-account values that default to "-1", like FilterSpoofing.
    ''' </summary>
    Public Property FilterRefusal() As String
        Get
            Return _FilterRefusal
        End Get
        Set(ByVal value As String)
            _FilterRefusal = value
        End Set
    End Property

    ''' <summary>
    ''' 正規表現の設定を使うか
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterRegex As Boolean
    ''' <summary>
    ''' A single Boolean for all accounts, False by default; the neighbouring filter settings are
    ''' per-account strings.
    ''' </summary>
    Public Property FilterRegex() As Boolean
        Get
            Return _FilterRegex
        End Get
        Set(ByVal value As Boolean)
            _FilterRegex = value
        End Set
    End Property

    ''' <summary>
    ''' 受信アカウントのチェック内容
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterWord As String
    ''' <summary>
    ''' Per-account values, "0" for each account by default.
    ''' </summary>
    Public Property FilterWord() As String
        Get
            Return _FilterWord
        End Get
        Set(ByVal value As String)
            _FilterWord = value
        End Set
    End Property

    ''' <summary>
    ''' 自動削除　IP1
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterIP As String
    ''' <summary>
    ''' The first of two separate per-account lists; both default to "0" for every account and are
    ''' stored independently.
    ''' </summary>
    Public Property FilterIP() As String
        Get
            Return _FilterIP
        End Get
        Set(ByVal value As String)
            _FilterIP = value
        End Set
    End Property

    ''' <summary>
    ''' 自動削除　IP2
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilterIP2 As String
    ''' <summary>
    ''' The second list, with the same layout and defaults as FilterIP.
    ''' </summary>
    Public Property FilterIP2() As String
        Get
            Return _FilterIP2
        End Get
        Set(ByVal value As String)
            _FilterIP2 = value
        End Set
    End Property

    ''' <summary>
    ''' フォント名
    ''' </summary>
    ''' <remarks></remarks>
    Private _Font As String
    ''' <summary>
    ''' Per-account font names; the default name contains spaces but no ';', so splitting still
    ''' yields five whole names.
    ''' </summary>
    Public Property Font() As String
        Get
            Return _Font
        End Get
        Set(ByVal value As String)
            _Font = value
        End Set
    End Property

    ''' <summary>
    ''' 件名のフォントサイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private _SubjectFontSize As String
    ''' <summary>
    ''' Per-account sizes written as decimal text such as "9.0"; the subject defaults to 9.0, larger
    ''' than the 8.0 used for body and sender.
    ''' </summary>
    Public Property SubjectFontSize() As String
        Get
            Return _SubjectFontSize
        End Get
        Set(ByVal value As String)
            _SubjectFontSize = value
        End Set
    End Property

    ''' <summary>
    ''' 本文のフォントサイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private _BodyFontSize As String
    ''' <summary>
    ''' Per-account body sizes, "8.0" for each account by default.
    ''' </summary>
    Public Property BodyFontSize() As String
        Get
            Return _BodyFontSize
        End Get
        Set(ByVal value As String)
            _BodyFontSize = value
        End Set
    End Property

    ''' <summary>
    ''' 差出人のフォントサイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private _FromFontSize As String
    ''' <summary>
    ''' Per-account sender sizes, the same default as BodyFontSize.
    ''' </summary>
    Public Property FromFontSize() As String
        Get
            Return _FromFontSize
        End Get
        Set(ByVal value As String)
            _FromFontSize = value
        End Set
    End Property

    ''' <summary>
    ''' 件名表示色
    ''' </summary>
    ''' <remarks></remarks>
    Private _SubjectColor As String
    ''' <summary>
    ''' Per-account colors stored as signed integer text; the subject's default value differs from
    ''' the one shared by BodyColor and FromColor.
    ''' </summary>
    Public Property SubjectColor() As String
        Get
            Return _SubjectColor
        End Get
        Set(ByVal value As String)
            _SubjectColor = value
        End Set
    End Property

    ''' <summary>
    ''' 本文表示色
    ''' </summary>
    ''' <remarks></remarks>
    Private _BodyColor As String
    ''' <summary>
    ''' Per-account colors as signed integer text; BodyColor and FromColor share the same default.
    ''' </summary>
    Public Property BodyColor() As String
        Get
            Return _BodyColor
        End Get
        Set(ByVal value As String)
            _BodyColor = value
        End Set
    End Property

    ''' <summary>
    ''' 差出人表示色
    ''' </summary>
    ''' <remarks></remarks>
    Private _FromColor As String
    ''' <summary>
    ''' Per-account colors with the same default as BodyColor.
    ''' </summary>
    Public Property FromColor() As String
        Get
            Return _FromColor
        End Get
        Set(ByVal value As String)
            _FromColor = value
        End Set
    End Property

    ''' <summary>
    ''' 半透明にする
    ''' </summary>
    ''' <remarks></remarks>
    Private _Opacity As Boolean
    ''' <summary>
    ''' One flag for all accounts, False by default; it works together with OpacityColor.
    ''' </summary>
    Public Property Opacity() As Boolean
        Get
            Return _Opacity
        End Get
        Set(ByVal value As Boolean)
            _Opacity = value
        End Set
    End Property

    ''' <summary>
    ''' 半透明時の色
    ''' </summary>
    ''' <remarks></remarks>
    Private _OpacityColor As Integer
    ''' <summary>
    ''' A single integer, not a per-account list; the default is 0.
    ''' </summary>
    Public Property OpacityColor() As Integer
        Get
            Return _OpacityColor
        End Get
        Set(ByVal value As Integer)
            _OpacityColor = value
        End Set
    End Property

    ''' <summary>
    ''' 古いメールを自動削除
    ''' </summary>
    ''' <remarks></remarks>
    Private _AutoDelete As Boolean
    ''' <summary>
    ''' One flag for all accounts, True by default, so the Keeping setting applies unless it is
    ''' turned off.
    ''' </summary>
    Public Property AutoDelete() As Boolean
        Get
            Return _AutoDelete
        End Get
        Set(ByVal value As Boolean)
            _AutoDelete = value
        End Set
    End Property

    ''' <summary>
    ''' 保存期間
    ''' </summary>
    ''' <remarks></remarks>
    Private _Keeping As Integer
    ''' <summary>
    ''' A single integer shared by all accounts; the default is 30.
    ''' </summary>
    Public Property Keeping() As Integer
        Get
            Return _Keeping
        End Get
        Set(ByVal value As Integer)
            _Keeping = value
        End Set
    End Property

    ''' <summary>
    ''' 確認後に削除
    ''' </summary>
    ''' <remarks></remarks>
    Private _CheckDelay As Integer
    ''' <summary>
    ''' The default is -1, not 0; Viewer has the same default.
    ''' </summary>
    Public Property CheckDelay() As Integer
        Get
            Return _CheckDelay
        End Get
        Set(ByVal value As Integer)
            _CheckDelay = value
        End Set
    End Property

    ''' <summary>
    ''' 新規フォルダ移動
    ''' </summary>
    ''' <remarks></remarks>
    Private _Viewer As Integer
    ''' <summary>
    ''' Another integer that defaults to -1 rather than 0.
    ''' </summary>
    Public Property Viewer() As Integer
        Get
            Return _Viewer
        End Get
        Set(ByVal value As Integer)
            _Viewer = value
        End Set
    End Property

    ''' <summary>
    ''' 外部リーダーを使うか
    ''' </summary>
    ''' <remarks></remarks>
    Private _PreView As Boolean
    ''' <summary>
    ''' One flag for all accounts, False by default.
    ''' </summary>
    Public Property PreView() As Boolean
        Get
            Return _PreView
        End Get
        Set(ByVal value As Boolean)
            _PreView = value
        End Set
    End Property

    ''' <summary>
    ''' ライセンス証明書
    ''' </summary>
    ''' <remarks></remarks>
    Private _LicenceSW As String
    ''' <summary>
    ''' A single string, not a per-account list; empty by default.
    ''' </summary>
    Public Property LicenceSW() As String
        Get
            Return _LicenceSW
        End Get
        Set(ByVal value As String)
            _LicenceSW = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' 初期値を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Every semicolon list set below has exactly five entries. Adding an account therefore
        ' means extending AccountName and every per-account string together, or the indexes no
        ' longer line up.
        _AccountName = "アカウント1;アカウント2;アカウント3;アカウント4;アカウント5"
        _Server = ";;;;"
        _User = ";;;;"
        _Password = ";;;;"
        _Port = "110;110;110;110;110"
        _Protocol = "0;0;0;0;0"
        _SSL = "0;0;0;0;0"
        _Color = "0;1;2;3;4"
        _CheckStop = "0;0;0;0;0"
        _Interval = 600
        _AllReceive = False
        _Title = True
        _TitleText = "さん"
        _PopupLoop = True
        _PopupWait = 10
        _PopupList = 1
        _PopupFile = ";;;;"
        _PopupColor = "-7876885;-7876885;-7876885;-7876885;-7876885"
        _IconBlink = True
        _NoSound = False
        _SoundFile = ";;;;"
        _SoundStartPos = ";;;;"
        _SoundEndPos = ";;;;"
        _MailerPath = ""
        _Filter = "0;0;0;0;0"
        _FilterHalfSizeFont = "0;0;0;0;0"
        _FilterSpoofing = "-1;-1;-1;-1;-1"
        _FilterEncode = "0;0;0;0;0"
        _FilterRefusal = "-1;-1;-1;-1;-1"
        _FilterRegex = False
        _FilterWord = "0;0;0;0;0"
        _FilterIP = "0;0;0;0;0"
        _FilterIP2 = "0;0;0;0;0"
        _Font = "MS UI Gothic;MS UI Gothic;MS UI Gothic;MS UI Gothic;MS UI Gothic"
        _SubjectFontSize = "9.0;9.0;9.0;9.0;9.0"
        _BodyFontSize = "8.0;8.0;8.0;8.0;8.0"
        _FromFontSize = "8.0;8.0;8.0;8.0;8.0"
        _SubjectColor = "-16776961;-16776961;-16776961;-16776961;-16776961"
        _BodyColor = "-16777216;-16777216;-16777216;-16777216;-16777216"
        _FromColor = "-16777216;-16777216;-16777216;-16777216;-16777216"
        _Opacity = False
        _OpacityColor = 0
        _AutoDelete = True
        _Keeping = 30
        ' CheckDelay and Viewer are the only integers here that start at -1; PopupAct and
        ' PopupPosition are never assigned and stay 0.
        _CheckDelay = -1
        _Viewer = -1
        _PreView = False
        _LicenceSW = ""
    End Sub
End Class
