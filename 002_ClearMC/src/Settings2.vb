' Holds the application's settings as a serializable object for XmlSerializer, with the root
' element in the ClearMC XML namespace. Per-account settings come in two shapes. One is a single
' string packing five semicolon-separated entries, one per account slot. The other is numbered
' properties 1 to 5 with typed Integer and Boolean values. The constructor gives defaults only to
' the packed and general settings, so after construction the numbered properties hold Nothing, 0
' or False until something sets them.
Imports System.Xml.Serialization
''' <summary>
''' Each public read-write property below becomes an element, and the private fields are reached
''' only through them. Renaming a property changes the element name, so a saved file's value for the
''' old name is ignored and the default is kept.
''' </summary>
<Serializable(), XmlRoot(Namespace:="ClearMC")> _
Public Class Settings2
    ''' <summary>
    ''' Packed per-account fields: each string holds one entry per account slot, separated by
    ''' semicolons, and every constructor default for them has exactly five entries.
    ''' </summary>
    Private _AccountName As String
    Private _Server As String
    Private _User As String
    Private _Password As String
    ''' <summary>
    ''' _Port is a String even though Port1 to Port5 are Integers. The packed form stores ports,
    ''' protocol numbers, SSL values and stop flags as text entries such as 0.
    ''' </summary>
    Private _Port As String
    Private _Protocol As String
    Private _SSL As String
    Private _Color As String
    Private _CheckStop As String
    ''' <summary>
    ''' Numbered fields for slot 1. Slots 2 to 5 repeat the same nine members in the same order and
    ''' types. The constructor sets none of them, so strings start as Nothing, numbers at 0 and
    ''' CheckStop at False.
    ''' </summary>
    Private _AccountName1 As String
    Private _Server1 As String
    Private _User1 As String
    Private _Password1 As String
    Private _Port1 As Integer
    Private _Protocol1 As Integer
    Private _SSL1 As Integer
    Private _Color1 As Integer
    ''' <summary>
    ''' CheckStop1 is a Boolean, while the packed CheckStop stores each slot as text such as 0.
    ''' </summary>
    Private _CheckStop1 As Boolean
    Private _AccountName2 As String
    Private _Server2 As String
    Private _User2 As String
    Private _Password2 As String
    Private _Port2 As Integer
    Private _Protocol2 As Integer
    Private _SSL2 As Integer
    Private _Color2 As Integer
    Private _CheckStop2 As Boolean
    Private _AccountName3 As String
    Private _Server3 As String
    Private _User3 As String
    Private _Password3 As String
    Private _Port3 As Integer
    Private _Protocol3 As Integer
    Private _SSL3 As Integer
    Private _Color3 As Integer
    Private _CheckStop3 As Boolean
    Private _AccountName4 As String
    Private _Server4 As String
    Private _User4 As String
    Private _Password4 As String
    Private _Port4 As Integer
    Private _Protocol4 As Integer
    Private _SSL4 As Integer
    Private _Color4 As Integer
    Private _CheckStop4 As Boolean
    Private _AccountName5 As String
    Private _Server5 As String
    Private _User5 As String
    Private _Password5 As String
    Private _Port5 As Integer
    Private _Protocol5 As Integer
    Private _SSL5 As Integer
    Private _Color5 As Integer
    Private _CheckStop5 As Boolean
    ''' <summary>
    ''' General settings follow. Some are single values, but several still hold five packed entries,
    ''' such as _PopupFile, _SoundFile and the filter, font and colour strings.
    ''' </summary>
    Private _Interval As Integer
    Private _AllReceive As Boolean
    ''' <summary>
    ''' The initializers on _Title, _PopupWait and _PopupList run before the constructor body, which
    ''' assigns the same values again. Changing only an initializer therefore has no effect on a new
    ''' instance.
    ''' </summary>
    Private _Title As Boolean = True
    Private _TitleText As String
    Private _PopupLoop As Boolean
    Private _PopupWait As Integer = 10
    ''' <summary>
    ''' _PopupAct and _PopupPosition stay at the Integer default of 0, because the constructor never
    ''' assigns them. _PopupFile and _PopupColor are packed five-entry strings.
    ''' </summary>
    Private _PopupList As Integer = 1
    Private _PopupFile As String
    Private _PopupColor As String
    Private _PopupAct As Integer
    Private _PopupPosition As Integer
    ''' <summary>
    ''' _IconBlink and _NoSound are single flags, while the three sound strings after them are
    ''' packed per slot.
    ''' </summary>
    Private _IconBlink As Boolean
    Private _NoSound As Boolean
    Private _SoundFile As String
    Private _SoundStartPos As String
    Private _SoundEndPos As String
    Private _MailerPath As String
    ''' <summary>
    ''' All the Filter strings are packed per slot, while _FilterRegex is one flag shared by every
    ''' slot.
    ''' </summary>
    Private _Filter As String
    Private _FilterHalfSizeFont As String
    Private _FilterSpoofing As String
    Private _FilterEncode As String
    Private _FilterRefusal As String
    Private _FilterRegex As Boolean
    Private _FilterWord As String
    Private _FilterIP As String
    Private _FilterIP2 As String
    ''' <summary>
    ''' _Font through _FromColor are packed five-entry strings, including the sizes and colours,
    ''' which are numbers stored as text.
    ''' </summary>
    Private _Font As String
    Private _SubjectFontSize As String
    Private _BodyFontSize As String
    Private _FromFontSize As String
    Private _SubjectColor As String
    Private _BodyColor As String
    Private _FromColor As String
    ''' <summary>
    ''' From _Opacity to _LicenceSW every field is a single value, not a packed list.
    ''' </summary>
    Private _Opacity As Boolean
    Private _OpacityColor As Integer
    Private _AutoDelete As Boolean
    Private _Keeping As Integer
    Private _CheckDelay As Integer
    Private _Viewer As Integer
    Private _PreView As Boolean
    Private _LicenceSW As String

    ''' <summary>
    ''' Plain pass-through property, as is every property in this class. Nothing here validates or
    ''' splits the value, so callers must keep the five-entry semicolon format themselves.
    ''' </summary>
    Public Property AccountName() As String
        Get
            Return _AccountName
        End Get
        Set(ByVal value As String)
            _AccountName = value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return _Server
        End Get
        Set(ByVal value As String)
            _Server = value
        End Set
    End Property

    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal value As String)
            _User = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any string. A value with fewer than five entries, or with non-numeric text, is
    ''' stored exactly as given.
    ''' </summary>
    Public Property Port() As String
        Get
            Return _Port
        End Get
        Set(ByVal value As String)
            _Port = value
        End Set
    End Property

    Public Property Protocol() As String
        Get
            Return _Protocol
        End Get
        Set(ByVal value As String)
            _Protocol = value
        End Set
    End Property

    Public Property SSL() As String
        Get
            Return _SSL
        End Get
        Set(ByVal value As String)
            _SSL = value
        End Set
    End Property

    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property

    Public Property CheckStop() As String
        Get
            Return _CheckStop
        End Get
        Set(ByVal value As String)
            _CheckStop = value
        End Set
    End Property

    ''' <summary>
    ''' AccountName1 is separate from the first entry of AccountName, so setting one never updates
    ''' the other.
    ''' </summary>
    Public Property AccountName1() As String
        Get
            Return _AccountName1
        End Get
        Set(ByVal value As String)
            _AccountName1 = value
        End Set
    End Property

    Public Property Server1() As String
        Get
            Return _Server1
        End Get
        Set(ByVal value As String)
            _Server1 = value
        End Set
    End Property

    Public Property User1() As String
        Get
            Return _User1
        End Get
        Set(ByVal value As String)
            _User1 = value
        End Set
    End Property

    Public Property Password1() As String
        Get
            Return _Password1
        End Get
        Set(ByVal value As String)
            _Password1 = value
        End Set
    End Property

    ''' <summary>
    ''' Port1 starts at 0 on a new instance, unlike the packed Port, whose default is 110 for each
    ''' slot.
    ''' </summary>
    Public Property Port1() As Integer
        Get
            Return _Port1
        End Get
        Set(ByVal value As Integer)
            _Port1 = value
        End Set
    End Property

    Public Property Protocol1() As Integer
        Get
            Return _Protocol1
        End Get
        Set(ByVal value As Integer)
            _Protocol1 = value
        End Set
    End Property

    Public Property SSL1() As Integer
        Get
            Return _SSL1
        End Get
        Set(ByVal value As Integer)
            _SSL1 = value
        End Set
    End Property

    Public Property Color1() As Integer
        Get
            Return _Color1
        End Get
        Set(ByVal value As Integer)
            _Color1 = value
        End Set
    End Property

    Public Property CheckStop1() As Boolean
        Get
            Return _CheckStop1
        End Get
        Set(ByVal value As Boolean)
            _CheckStop1 = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 2 properties mirror slot 1 exactly. Only the backing fields differ, and slots 3 to 5
    ''' follow the same pattern.
    ''' </summary>
    Public Property AccountName2() As String
        Get
            Return _AccountName2
        End Get
        Set(ByVal value As String)
            _AccountName2 = value
        End Set
    End Property

    Public Property Server2() As String
        Get
            Return _Server2
        End Get
        Set(ByVal value As String)
            _Server2 = value
        End Set
    End Property

    Public Property User2() As String
        Get
            Return _User2
        End Get
        Set(ByVal value As String)
            _User2 = value
        End Set
    End Property

    Public Property Password2() As String
        Get
            Return _Password2
        End Get
        Set(ByVal value As String)
            _Password2 = value
        End Set
    End Property

    Public Property Port2() As Integer
        Get
            Return _Port2
        End Get
        Set(ByVal value As Integer)
            _Port2 = value
        End Set
    End Property

    Public Property Protocol2() As Integer
        Get
            Return _Protocol2
        End Get
        Set(ByVal value As Integer)
            _Protocol2 = value
        End Set
    End Property

    Public Property SSL2() As Integer
        Get
            Return _SSL2
        End Get
        Set(ByVal value As Integer)
            _SSL2 = value
        End Set
    End Property

    Public Property Color2() As Integer
        Get
            Return _Color2
        End Get
        Set(ByVal value As Integer)
            _Color2 = value
        End Set
    End Property

    Public Property CheckStop2() As Boolean
        Get
            Return _CheckStop2
        End Get
        Set(ByVal value As Boolean)
            _CheckStop2 = value
        End Set
    End Property

    Public Property AccountName3() As String
        Get
            Return _AccountName3
        End Get
        Set(ByVal value As String)
            _AccountName3 = value
        End Set
    End Property

    Public Property Server3() As String
        Get
            Return _Server3
        End Get
        Set(ByVal value As String)
            _Server3 = value
        End Set
    End Property

    Public Property User3() As String
        Get
            Return _User3
        End Get
        Set(ByVal value As String)
            _User3 = value
        End Set
    End Property

    Public Property Password3() As String
        Get
            Return _Password3
        End Get
        Set(ByVal value As String)
            _Password3 = value
        End Set
    End Property

    Public Property Port3() As Integer
        Get
            Return _Port3
        End Get
        Set(ByVal value As Integer)
            _Port3 = value
        End Set
    End Property

    Public Property Protocol3() As Integer
        Get
            Return _Protocol3
        End Get
        Set(ByVal value As Integer)
            _Protocol3 = value
        End Set
    End Property

    Public Property SSL3() As Integer
        Get
            Return _SSL3
        End Get
        Set(ByVal value As Integer)
            _SSL3 = value
        End Set
    End Property

    Public Property Color3() As Integer
        Get
            Return _Color3
        End Get
        Set(ByVal value As Integer)
            _Color3 = value
        End Set
    End Property

    Public Property CheckStop3() As Boolean
        Get
            Return _CheckStop3
        End Get
        Set(ByVal value As Boolean)
            _CheckStop3 = value
        End Set
    End Property

    Public Property AccountName4() As String
        Get
            Return _AccountName4
        End Get
        Set(ByVal value As String)
            _AccountName4 = value
        End Set
    End Property

    Public Property Server4() As String
        Get
            Return _Server4
        End Get
        Set(ByVal value As String)
            _Server4 = value
        End Set
    End Property

    Public Property User4() As String
        Get
            Return _User4
        End Get
        Set(ByVal value As String)
            _User4 = value
        End Set
    End Property

    Public Property Password4() As String
        Get
            Return _Password4
        End Get
        Set(ByVal value As String)
            _Password4 = value
        End Set
    End Property

    Public Property Port4() As Integer
        Get
            Return _Port4
        End Get
        Set(ByVal value As Integer)
            _Port4 = value
        End Set
    End Property

    Public Property Protocol4() As Integer
        Get
            Return _Protocol4
        End Get
        Set(ByVal value As Integer)
            _Protocol4 = value
        End Set
    End Property

    Public Property SSL4() As Integer
        Get
            Return _SSL4
        End Get
        Set(ByVal value As Integer)
            _SSL4 = value
        End Set
    End Property

    Public Property Color4() As Integer
        Get
            Return _Color4
        End Get
        Set(ByVal value As Integer)
            _Color4 = value
        End Set
    End Property

    Public Property CheckStop4() As Boolean
        Get
            Return _CheckStop4
        End Get
        Set(ByVal value As Boolean)
            _CheckStop4 = value
        End Set
    End Property

    Public Property AccountName5() As String
        Get
            Return _AccountName5
        End Get
        Set(ByVal value As String)
            _AccountName5 = value
        End Set
    End Property

    Public Property Server5() As String
        Get
            Return _Server5
        End Get
        Set(ByVal value As String)
            _Server5 = value
        End Set
    End Property

    Public Property User5() As String
        Get
            Return _User5
        End Get
        Set(ByVal value As String)
            _User5 = value
        End Set
    End Property

    Public Property Password5() As String
        Get
            Return _Password5
        End Get
        Set(ByVal value As String)
            _Password5 = value
        End Set
    End Property

    Public Property Port5() As Integer
        Get
            Return _Port5
        End Get
        Set(ByVal value As Integer)
            _Port5 = value
        End Set
    End Property

    Public Property Protocol5() As Integer
        Get
            Return _Protocol5
        End Get
        Set(ByVal value As Integer)
            _Protocol5 = value
        End Set
    End Property

    Public Property SSL5() As Integer
        Get
            Return _SSL5
        End Get
        Set(ByVal value As Integer)
            _SSL5 = value
        End Set
    End Property

    Public Property Color5() As Integer
        Get
            Return _Color5
        End Get
        Set(ByVal value As Integer)
            _Color5 = value
        End Set
    End Property

    Public Property CheckStop5() As Boolean
        Get
            Return _CheckStop5
        End Get
        Set(ByVal value As Boolean)
            _CheckStop5 = value
        End Set
    End Property

    ''' <summary>
    ''' Interval starts at 600 after construction and has no range check, so 0 or negative values
    ''' are kept as given.
    ''' </summary>
    Public Property Interval() As Integer
        Get
            Return _Interval
        End Get
        Set(ByVal value As Integer)
            _Interval = value
        End Set
    End Property

    Public Property AllReceive() As Boolean
        Get
            Return _AllReceive
        End Get
        Set(ByVal value As Boolean)
            _AllReceive = value
        End Set
    End Property

    Public Property Title() As Boolean
        Get
            Return _Title
        End Get
        Set(ByVal value As Boolean)
            _Title = value
        End Set
    End Property

    Public Property TitleText() As String
        Get
            Return _TitleText
        End Get
        Set(ByVal value As String)
            _TitleText = value
        End Set
    End Property

    ''' <summary>
    ''' PopupLoop and IconBlink both start True after construction, while NoSound starts False.
    ''' </summary>
    Public Property PopupLoop() As Boolean
        Get
            Return _PopupLoop
        End Get
        Set(ByVal value As Boolean)
            _PopupLoop = value
        End Set
    End Property

    Public Property PopupWait() As Integer
        Get
            Return _PopupWait
        End Get
        Set(ByVal value As Integer)
            _PopupWait = value
        End Set
    End Property

    Public Property PopupList() As Integer
        Get
            Return _PopupList
        End Get
        Set(ByVal value As Integer)
            _PopupList = value
        End Set
    End Property

    Public Property PopupFile() As String
        Get
            Return _PopupFile
        End Get
        Set(ByVal value As String)
            _PopupFile = value
        End Set
    End Property

    Public Property PopupColor() As String
        Get
            Return _PopupColor
        End Get
        Set(ByVal value As String)
            _PopupColor = value
        End Set
    End Property

    Public Property PopupAct() As Integer
        Get
            Return _PopupAct
        End Get
        Set(ByVal value As Integer)
            _PopupAct = value
        End Set
    End Property

    Public Property PopupPosition() As Integer
        Get
            Return _PopupPosition
        End Get
        Set(ByVal value As Integer)
            _PopupPosition = value
        End Set
    End Property

    Public Property IconBlink() As Boolean
        Get
            Return _IconBlink
        End Get
        Set(ByVal value As Boolean)
            _IconBlink = value
        End Set
    End Property

    Public Property NoSound() As Boolean
        Get
            Return _NoSound
        End Get
        Set(ByVal value As Boolean)
            _NoSound = value
        End Set
    End Property

    Public Property SoundFile() As String
        Get
            Return _SoundFile
        End Get
        Set(ByVal value As String)
            _SoundFile = value
        End Set
    End Property

    ''' <summary>
    ''' SoundStartPos and SoundEndPos are packed five-entry strings that start empty in every slot,
    ''' like SoundFile.
    ''' </summary>
    Public Property SoundStartPos() As String
        Get
            Return _SoundStartPos
        End Get
        Set(ByVal value As String)
            _SoundStartPos = value
        End Set
    End Property

    Public Property SoundEndPos() As String
        Get
            Return _SoundEndPos
        End Get
        Set(ByVal value As String)
            _SoundEndPos = value
        End Set
    End Property

    Public Property MailerPath() As String
        Get
            Return _MailerPath
        End Get
        Set(ByVal value As String)
            _MailerPath = value
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return _Filter
        End Get
        Set(ByVal value As String)
            _Filter = value
        End Set
    End Property

    Public Property FilterHalfSizeFont() As String
        Get
            Return _FilterHalfSizeFont
        End Get
        Set(ByVal value As String)
            _FilterHalfSizeFont = value
        End Set
    End Property

    Public Property FilterSpoofing() As String
        Get
            Return _FilterSpoofing
        End Get
        Set(ByVal value As String)
            _FilterSpoofing = value
        End Set
    End Property

    Public Property FilterEncode() As String
        Get
            Return _FilterEncode
        End Get
        Set(ByVal value As String)
            _FilterEncode = value
        End Set
    End Property

    Public Property FilterRefusal() As String
        Get
            Return _FilterRefusal
        End Get
        Set(ByVal value As String)
            _FilterRefusal = value
        End Set
    End Property

    Public Property FilterRegex() As Boolean
        Get
            Return _FilterRegex
        End Get
        Set(ByVal value As Boolean)
            _FilterRegex = value
        End Set
    End Property

    Public Property FilterWord() As String
        Get
            Return _FilterWord
        End Get
        Set(ByVal value As String)
            _FilterWord = value
        End Set
    End Property

    Public Property FilterIP() As String
        Get
            Return _FilterIP
        End Get
        Set(ByVal value As String)
            _FilterIP = value
        End Set
    End Property

    Public Property FilterIP2() As String
        Get
            Return _FilterIP2
        End Get
        Set(ByVal value As String)
            _FilterIP2 = value
        End Set
    End Property

    ''' <summary>
    ''' Font and the three size properties are per-slot lists in the same five-entry form, so each
    ''' slot can hold its own font and sizes.
    ''' </summary>
    Public Property Font() As String
        Get
            Return _Font
        End Get
        Set(ByVal value As String)
            _Font = value
        End Set
    End Property

    Public Property SubjectFontSize() As String
        Get
            Return _SubjectFontSize
        End Get
        Set(ByVal value As String)
            _SubjectFontSize = value
        End Set
    End Property

    Public Property BodyFontSize() As String
        Get
            Return _BodyFontSize
        End Get
        Set(ByVal value As String)
            _BodyFontSize = value
        End Set
    End Property

    Public Property FromFontSize() As String
        Get
            Return _FromFontSize
        End Get
        Set(ByVal value As String)
            _FromFontSize = value
        End Set
    End Property

    Public Property SubjectColor() As String
        Get
            Return _SubjectColor
        End Get
        Set(ByVal value As String)
            _SubjectColor = value
        End Set
    End Property

    Public Property BodyColor() As String
        Get
            Return _BodyColor
        End Get
        Set(ByVal value As String)
            _BodyColor = value
        End Set
    End Property

    Public Property FromColor() As String
        Get
            Return _FromColor
        End Get
        Set(ByVal value As String)
            _FromColor = value
        End Set
    End Property

    Public Property Opacity() As Boolean
        Get
            Return _Opacity
        End Get
        Set(ByVal value As Boolean)
            _Opacity = value
        End Set
    End Property

    ''' <summary>
    ''' OpacityColor is a single Integer, not a packed list, and starts at 0 while Opacity starts
    ''' False.
    ''' </summary>
    Public Property OpacityColor() As Integer
        Get
            Return _OpacityColor
        End Get
        Set(ByVal value As Integer)
            _OpacityColor = value
        End Set
    End Property

    Public Property AutoDelete() As Boolean
        Get
            Return _AutoDelete
        End Get
        Set(ByVal value As Boolean)
            _AutoDelete = value
        End Set
    End Property

    ''' <summary>
    ''' Keeping starts at 30 and AutoDelete at True after construction.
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
    ''' CheckDelay and Viewer both start at -1, which the constructor sets explicitly instead of
    ''' leaving the Integer default of 0.
    ''' </summary>
    Public Property CheckDelay() As Integer
        Get
            Return _CheckDelay
        End Get
        Set(ByVal value As Integer)
            _CheckDelay = value
        End Set
    End Property

    Public Property Viewer() As Integer
        Get
            Return _Viewer
        End Get
        Set(ByVal value As Integer)
            _Viewer = value
        End Set
    End Property

    ''' <summary>
    ''' PreView starts False and is a single flag for all slots.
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
    ''' LicenceSW starts as an empty string, so it is written to XML even before being set. The
    ''' numbered string properties start as Nothing and are left out until assigned.
    ''' </summary>
    Public Property LicenceSW() As String
        Get
            Return _LicenceSW
        End Get
        Set(ByVal value As String)
            _LicenceSW = value
        End Set
    End Property

    ''' <summary>
    ''' Sets defaults for the packed and general settings only. XmlSerializer calls this
    ''' parameterless constructor before reading a file, so only elements present in the file
    ''' overwrite these values.
    ''' </summary>
    Public Sub New()

        ' Five default account names, one per slot, separated by semicolons.
        _AccountName = "アカウント1;アカウント2;アカウント3;アカウント4;アカウント5"
        ' Four semicolons give five empty entries: splitting ";;;;" on ';' yields five empty
        ' strings, one per slot.
        _Server = ";;;;"
        _User = ";;;;"
        _Password = ";;;;"
        ' Each of the five slots starts with the number 110, stored as text.
        _Port = "110;110;110;110;110"
        _Protocol = "0;0;0;0;0"
        _SSL = "0;0;0;0;0"
        ' Unlike most packed defaults, these entries differ by slot: 0 for slot 1, rising by one
        ' to 4 for slot 5.
        _Color = "0;1;2;3;4"
        _CheckStop = "0;0;0;0;0"
        ' Stored as a plain Integer; this class does no unit conversion.
        _Interval = 600
        _AllReceive = False
        _Title = True
        ' A short fixed text default. TitleText is a single string, not a packed list.
        _TitleText = "さん"
        _PopupLoop = True
        _PopupWait = 10
        _PopupList = 1
        ' Five empty entries, like _Server, while _PopupColor below repeats one number five times.
        _PopupFile = ";;;;"
        _PopupColor = "-7876885;-7876885;-7876885;-7876885;-7876885"
        _IconBlink = True
        _NoSound = False
        _SoundFile = ";;;;"
        _SoundStartPos = ";;;;"
        _SoundEndPos = ";;;;"
        ' MailerPath is a single empty string, not a five-entry list.
        _MailerPath = ""
        _Filter = "0;0;0;0;0"
        _FilterHalfSizeFont = "0;0;0;0;0"
        ' _FilterSpoofing and _FilterRefusal default each slot to -1, while the other packed
        ' filter strings default each slot to 0.
        _FilterSpoofing = "-1;-1;-1;-1;-1"
        _FilterEncode = "0;0;0;0;0"
        _FilterRefusal = "-1;-1;-1;-1;-1"
        _FilterRegex = False
        _FilterWord = "0;0;0;0;0"
        _FilterIP = "0;0;0;0;0"
        _FilterIP2 = "0;0;0;0;0"
        ' The same font name repeated for each of the five slots.
        _Font = "MS UI Gothic;MS UI Gothic;MS UI Gothic;MS UI Gothic;MS UI Gothic"
        ' Sizes are text with one decimal place: 9.0 per slot here, and 8.0 for the body and from
        ' sizes.
        _SubjectFontSize = "9.0;9.0;9.0;9.0;9.0"
        _BodyFontSize = "8.0;8.0;8.0;8.0;8.0"
        _FromFontSize = "8.0;8.0;8.0;8.0;8.0"
        ' Colours are signed integers written as text, five per string. _BodyColor and _FromColor
        ' share one value, and _SubjectColor uses another.
        _SubjectColor = "-16776961;-16776961;-16776961;-16776961;-16776961"
        _BodyColor = "-16777216;-16777216;-16777216;-16777216;-16777216"
        _FromColor = "-16777216;-16777216;-16777216;-16777216;-16777216"
        _Opacity = False
        _OpacityColor = 0
        _AutoDelete = True
        _Keeping = 30
        _CheckDelay = -1
        _Viewer = -1
        _PreView = False
        _LicenceSW = ""
    End Sub

End Class
