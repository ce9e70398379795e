''' <summary>
''' The settings layout of version 1.6 and before, written with BinaryFormatter to settings.config.
''' KankyoSetold reads it; on a first run with no file, these defaults are written and become the
''' first settings, as in Settings2.New.
''' </summary>
<Serializable()> _
Public Class Settings
    ''' <summary>
    ''' Each of the five accounts has a block of nine properties with the same digit suffix.
    ''' BinaryFormatter stores the backing fields by name and type, so renaming or retyping any
    ''' property here stops older settings.config files from being read back.
    ''' </summary>
    Public Property AccountName1 As String = "アカウント1"
    Public Property Server1 As String = ""
    Public Property User1 As String = ""
    Public Property Password1 As String = ""
    ''' <summary>
    ''' 110 is the standard POP3 port, so every account starts on plain POP3 until the user changes
    ''' it.
    ''' </summary>
    Public Property Port1 As Integer = 110
    ''' <summary>
    ''' Protocol, SSL and CheckStop have no initializer, so a new instance holds 0, 0 and False for
    ''' every account.
    ''' </summary>
    Public Property Protocol1 As Integer
    Public Property SSL1 As Integer
    ''' <summary>
    ''' The Color defaults rise from 0 to 4 across the five accounts, so each account starts with a
    ''' different value.
    ''' </summary>
    Public Property Color1 As Integer = 0
    Public Property CheckStop1 As Boolean
    Public Property AccountName2 As String = "アカウント2"
    Public Property Server2 As String = ""
    Public Property User2 As String = ""
    Public Property Password2 As String = ""
    Public Property Port2 As Integer = 110
    Public Property Protocol2 As Integer
    Public Property SSL2 As Integer
    Public Property Color2 As Integer = 1
    Public Property CheckStop2 As Boolean
    Public Property AccountName3 As String = "アカウント3"
    Public Property Server3 As String = ""
    Public Property User3 As String = ""
    Public Property Password3 As String = ""
    Public Property Port3 As Integer = 110
    Public Property Protocol3 As Integer
    Public Property SSL3 As Integer
    Public Property Color3 As Integer = 2
    Public Property CheckStop3 As Boolean
    Public Property AccountName4 As String = "アカウント4"
    Public Property Server4 As String = ""
    Public Property User4 As String = ""
    Public Property Password4 As String = ""
    Public Property Port4 As Integer = 110
    Public Property Protocol4 As Integer
    Public Property SSL4 As Integer
    Public Property Color4 As Integer = 3
    Public Property CheckStop4 As Boolean
    Public Property AccountName5 As String = "アカウント5"
    Public Property Server5 As String = ""
    Public Property User5 As String = ""
    Public Property Password5 As String = ""
    Public Property Port5 As Integer = 110
    Public Property Protocol5 As Integer
    Public Property SSL5 As Integer
    Public Property Color5 As Integer = 4
    Public Property CheckStop5 As Boolean
    ''' <summary>
    ''' The properties from here on have no account suffix, so in this layout one value serves all
    ''' five accounts.
    ''' </summary>
    Public Property Interval As Integer = 600
    Public Property AllReceive As Boolean
    Public Property PopupLoop As Boolean = True
    Public Property IconBlink As Boolean = True
    Public Property NoSound As Boolean
    Public Property SoundFile As String = ""
    Public Property MailerPath As String = ""
    Public Property Filter As Integer
    Public Property FilterHalfSizeFont As Boolean
    Public Property FilterSpoofing As Boolean = True
    Public Property FilterEncode As Boolean
    Public Property FilterRefusal As Boolean = True
    Public Property FilterWord As Boolean
    Public Property FilterIP As Boolean
    Public Property FilterIP2 As Boolean
    Public Property AutoDelete As Boolean = True
    Public Property Keeping As Integer = 30
    ''' <summary>
    ''' CheckDelay and Viewer start at -1 instead of the 0 an Integer would otherwise get.
    ''' </summary>
    Public Property CheckDelay As Integer = -1
    Public Property Viewer As Integer = -1
    Public Property PreView As Boolean
End Class
