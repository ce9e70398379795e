Imports System.Xml.Serialization

''' <summary>
''' For XmlSerializer, only public read/write properties become elements under the ClearMC
''' namespace, so the private fields below are stored only through the properties that wrap them.
''' </summary>
<Serializable(), XmlRoot(Namespace:="ClearMC")>
Public Class Settings2
    ''' <summary>
    ''' These backing fields hold the defaults that the wrapping properties return until a loaded or
    ''' assigned value replaces them.
    ''' </summary>
    Private _Title As Boolean = True
    Private _PopupWait As Integer = 10
    Private _popupList As Integer = 0
    ''' <summary>
    ''' This is held as text, and CStr(False) gives "False", so the FilterRegex property reads the
    ''' default back as False.
    ''' </summary>
    Private _FilterRegex As String = CStr(False)
    ''' <summary>
    ''' Per-account settings pack five slots into one semicolon-separated string, one slot per
    ''' account; the same slot index refers to the same account in every such property, and ";;;;"
    ''' splits into five empty slots.
    ''' </summary>
    Public Property AccountName() As String = "アカウント1;アカウント2;アカウント3;アカウント4;アカウント5"    'アカウント名（5アカウント分）
    Public Property Server() As String = ";;;;"                     '  Server
    Public Property User() As String = ";;;;"                       '  User
    Public Property Password() As String = ";;;;"                   '  Password
    ''' <summary>
    ''' Each of the five accounts defaults to port 110.
    ''' </summary>
    Public Property Port() As String = "110;110;110;110;110"        '  Port
    Public Property Protocol() As String = "0;0;0;0;0"              '  Protocol
    Public Property SSL() As String = "0;0;0;0;0"                   '  SSL
    ''' <summary>
    ''' Each account starts with a different color index, from 0 through 4.
    ''' </summary>
    Public Property Color() As String = "0;1;2;3;4"                 '  Color
    Public Property CheckStop() As String = "0;0;0;0;0"             '  チェック停止
    Public Property Interval() As Integer = 600                     '  Interval
    Public Property AllReceive() As Boolean = False                 '  全件受信

    '  Title
    Public Property Title() As Boolean
        Get
            Return _Title
        End Get
        Set(value As Boolean)
            _Title = value
        End Set
    End Property

    Public Property TitleText() As String = "さん"                  '  Title
    Public Property PopupLoop() As Boolean = True                   '  Popup

    '  PopupWait
    Public Property PopupWait() As Integer
        Get
            Return _PopupWait
        End Get
        Set(value As Integer)
            _PopupWait = value
        End Set
    End Property

    '  PopupList
    Public Property PopupList() As Integer
        Get
            Return _popupList
        End Get
        Set(value As Integer)
            _popupList = value
        End Set
    End Property

    Public Property PopupFile() As String = ";;;;"                  '  PopupFile
    ''' <summary>
    ''' Colors are kept as signed integer text, one value per account slot.
    ''' </summary>
    Public Property PopupColor() As String = "-7876885;-7876885;-7876885;-7876885;-7876885"    '  PopupColor
    ''' <summary>
    ''' These two have no initializer, so PopupAct and PopupPosition start at 0.
    ''' </summary>
    Public Property PopupAct() As Integer                           '  PopupAct
    Public Property PopupPosition() As Integer                      '  ポップアップ位置
    Public Property IconBlink() As Boolean = True                   '  Blink
    Public Property NoSound() As Boolean = False                    '音を鳴らさない
    Public Property SoundFile() As String = ";;;;"                  '　音声ファイル
    Public Property SoundStartPos() As String = ";;;;"              '  音声開始位置
    Public Property SoundEndPos() As String = ";;;;"                '  音声終了位置
    Public Property MailerPath() As String = ""                     '  メーラー実行ファイルパス

    Public Property Filter() As String = "0;0;0;0;0"                                  '  スパムフィルター
    Public Property FilterHalfSizeFont() As String = "0;0;0;0;0"                      '  半角全角変換
    ''' <summary>
    ''' Unlike the 0 flags around them, FilterSpoofing and FilterRefusal default to -1 in each slot.
    ''' </summary>
    Public Property FilterSpoofing() As String = "-1;-1;-1;-1;-1"                     '  なりすまし
    Public Property FilterEncode() As String = "0;0;0;0;0"                            '  文字コードフィルター
    Public Property FilterRefusal() As String = "-1;-1;-1;-1;-1"                      '  なりすまし拒否

    '  正規表現
    Public Property FilterRegex() As Boolean
        Get
            ' CBool converts the stored "True" or "False" text that the setter's CStr writes back
            ' into a Boolean on every read.
            Return CBool(_FilterRegex)
        End Get
        Set(value As Boolean)
            _FilterRegex = CStr(value)
        End Set
    End Property

    Public Property FilterWord() As String = "0;0;0;0;0"                              '  キーワード
    Public Property FilterIP() As String = "0;0;0;0;0"                                '  IPフィルター
    Public Property FilterIP2() As String = "0;0;0;0;0"

    ''' <summary>
    ''' Font names and the three size lists are also per-account; the sizes are decimal text such as
    ''' "9.0", not numeric values.
    ''' </summary>
    Public Property Font() As String = "MS UI Gothic;MS UI Gothic;MS UI Gothic;MS UI Gothic;MS UI Gothic"    '  フォント
    Public Property SubjectFontSize() As String = "9.0;9.0;9.0;9.0;9.0"      '  Subj size
    Public Property BodyFontSize() As String = "8.0;8.0;8.0;8.0;8.0"         '  Text size
    Public Property FromFontSize() As String = "8.0;8.0;8.0;8.0;8.0"         '  From size
    ''' <summary>
    ''' Subject, body and sender colors use the same signed integer text as PopupColor, repeated for
    ''' all five accounts.
    ''' </summary>
    Public Property SubjectColor() As String = "-16776961;-16776961;-16776961;-16776961;-16776961"    '  件名色
    Public Property BodyColor() As String = "-16777216;-16777216;-16777216;-16777216;-16777216"       '  本文色
    Public Property FromColor() As String = "-16777216;-16777216;-16777216;-16777216;-16777216"       '  差出人色
    Public Property Opacity() As Boolean = False                    '  Opacity
    Public Property OpacityColor() As Integer = 0                   '  透過色使用
    Public Property AutoDelete() As Boolean = True                  '自動削除
    Public Property Keeping() As Integer = 30                       '  Keeping
    ''' <summary>
    ''' CheckDelay and Viewer default to -1 rather than 0.
    ''' </summary>
    Public Property CheckDelay() As Integer = -1                    '  時間遅延
    Public Property Viewer() As Integer = -1                        '  Viewer
    Public Property PreView() As Boolean = False                    '  Pre-view
    Public Property LicenceSW() As String = ""                      '  ライセンスキー
End Class
