' Stand-in for TKMP.dll's TKMP.Net: POP3 (USER/PASS and APOP) and IMAP clients over MailKit.
Imports System.Net
Imports MailKit
Imports MailKit.Security

Namespace TKMP.Net

    Public Enum AuthenticationProtocols
        None
        SSL
    End Enum

    Public Class CertificateValidationArgs
        Inherits EventArgs
        ''' <summary>True refuses the server's certificate.</summary>
        Public Property Cancel As Boolean = True
    End Class

    Public Class MessageArgs
        Inherits EventArgs
        Public Property Message As String
    End Class

    ''' <summary>The argument of a handler mdlMain declares for a message's data arriving.</summary>
    Public Class DataReceiveArgs
        Inherits EventArgs
    End Class

    Public Interface IPopLogon
        ReadOnly Property User As String
        ReadOnly Property Password As String
    End Interface

    Public Class BasicPopLogon
        Implements IPopLogon
        Public ReadOnly Property User As String Implements IPopLogon.User
        Public ReadOnly Property Password As String Implements IPopLogon.Password
        Public Sub New(user As String, password As String)
            Me.User = user
            Me.Password = password
        End Sub
    End Class

    ''' <summary>APOP: the password never crosses the wire.</summary>
    Public Class APopLogon
        Inherits BasicPopLogon
        Public Sub New(user As String, password As String)
            MyBase.New(user, password)
        End Sub
    End Class

    Public Class BasicImapLogon
        Inherits BasicPopLogon
        Public Sub New(user As String, password As String)
            MyBase.New(user, password)
        End Sub
    End Class

    ''' <summary>What POP and IMAP clients share: the server, TLS, events and the protocol log.</summary>
    Public MustInherit Class MailClient
        Implements IProtocolLogger

        Protected ReadOnly Logon As IPopLogon
        Protected ReadOnly Address As IPAddress
        Protected ReadOnly Port As Integer
        Public Property AuthenticationProtocol As AuthenticationProtocols = AuthenticationProtocols.None

        Public Event CertificateValidation(sender As Object, e As CertificateValidationArgs)
        Public Event MessageSend(sender As Object, e As MessageArgs)
        Public Event MessageReceive(sender As Object, e As MessageArgs)

        Protected Sub New(logon As IPopLogon, address As IPAddress, port As Integer)
            Me.Logon = logon
            Me.Address = address
            Me.Port = port
        End Sub

        Protected MustOverride ReadOnly Property Service As MailService

        Public ReadOnly Property Connected As Boolean
            Get
                Return Service.IsConnected AndAlso Service.IsAuthenticated
            End Get
        End Property

        ''' <summary>Connects and logs on; False when the server or the logon refuses.</summary>
        Public Function Connect() As Boolean
            Try
                Service.ServerCertificateValidationCallback =
                    Function(sender, certificate, chain, errors)
                        Dim args As New CertificateValidationArgs With {.Cancel = errors <> Security.SslPolicyErrors.None}
                        RaiseEvent CertificateValidation(Me, args)
                        Return Not args.Cancel
                    End Function
                Service.Connect(Address.ToString(), Port, If(AuthenticationProtocol = AuthenticationProtocols.SSL, SecureSocketOptions.SslOnConnect, SecureSocketOptions.None))
                Login()
                Return True
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is Sockets.SocketException OrElse
                                       TypeOf ex Is AuthenticationException OrElse TypeOf ex Is CommandException OrElse
                                       TypeOf ex Is ProtocolException OrElse TypeOf ex Is SslHandshakeException
                RaiseEvent MessageReceive(Me, New MessageArgs With {.Message = ex.Message})
                If Service.IsConnected Then Service.Disconnect(False)
                Return False
            End Try
        End Function

        Protected MustOverride Sub Login()

        Public Overridable Sub Close()
            If Service.IsConnected Then Service.Disconnect(True)
        End Sub

        Private Sub LogConnect(uri As Uri) Implements IProtocolLogger.LogConnect
        End Sub

        Private Sub LogClient(buffer() As Byte, offset As Integer, count As Integer) Implements IProtocolLogger.LogClient
            RaiseEvent MessageSend(Me, New MessageArgs With {.Message = Text.Encoding.UTF8.GetString(buffer, offset, count).TrimEnd()})
        End Sub

        Private Sub LogServer(buffer() As Byte, offset As Integer, count As Integer) Implements IProtocolLogger.LogServer
            RaiseEvent MessageReceive(Me, New MessageArgs With {.Message = Text.Encoding.UTF8.GetString(buffer, offset, count).TrimEnd()})
        End Sub

        Private Property AuthenticationSecretDetector As IAuthenticationSecretDetector Implements IProtocolLogger.AuthenticationSecretDetector

        Private Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A POP3 client; PopClient is the name the programs make it by.</summary>
    Public Class Pop3
        Inherits MailClient

        Private ReadOnly Client As MailKit.Net.Pop3.Pop3Client

        Public Sub New(logon As IPopLogon, address As IPAddress, port As Integer)
            MyBase.New(logon, address, port)
            Client = New MailKit.Net.Pop3.Pop3Client(Me)
        End Sub

        Protected Overrides ReadOnly Property Service As MailService
            Get
                Return Client
            End Get
        End Property

        Protected Overrides Sub Login()
            ' USER/PASS or APOP only, as asked: no SASL, and APOP only for an APOP logon.
            Client.AuthenticationMechanisms.Clear()
            Dim capabilities As MailKit.Net.Pop3.Pop3Capabilities = Client.Capabilities And Not MailKit.Net.Pop3.Pop3Capabilities.Sasl
            If TypeOf Logon Is APopLogon Then
                If (capabilities And MailKit.Net.Pop3.Pop3Capabilities.Apop) = 0 Then Throw New AuthenticationException("APOP is not offered.")
                capabilities = capabilities And Not MailKit.Net.Pop3.Pop3Capabilities.User
            Else
                capabilities = capabilities And Not MailKit.Net.Pop3.Pop3Capabilities.Apop
            End If
            Client.Capabilities = capabilities
            Client.Authenticate(Logon.User, Logon.Password)
        End Sub

        ''' <summary>The mail on the server, oldest first, each with its UIDL.</summary>
        Public ReadOnly Property MailDatas As MailData()
            Get
                Dim uids As IList(Of String) = Client.GetMessageUids()
                Return uids.Select(Function(uid, index) New MailData(Client, index, uid)).ToArray()
            End Get
        End Property
    End Class

    Public Class PopClient
        Inherits Pop3

        Public Sub New(logon As IPopLogon, address As IPAddress, port As Integer)
            MyBase.New(logon, address, port)
        End Sub
    End Class

    Public Class ImapClient
        Inherits MailClient

        Private ReadOnly Client As MailKit.Net.Imap.ImapClient

        Public Property KeepAlive As Boolean

        Public Sub New(logon As BasicImapLogon, address As IPAddress, port As Integer)
            MyBase.New(logon, address, port)
            Client = New MailKit.Net.Imap.ImapClient(Me)
        End Sub

        Protected Overrides ReadOnly Property Service As MailService
            Get
                Return Client
            End Get
        End Property

        Protected Overrides Sub Login()
            Client.Authenticate(Logon.User, Logon.Password)
            Client.Inbox.Open(FolderAccess.ReadWrite)
        End Sub

        ''' <summary>The mail in INBOX, each with its IMAP UID.</summary>
        Public Function GetMailList() As IMailData()
            Dim summaries As IList(Of IMessageSummary) = Client.Inbox.Fetch(0, -1, MessageSummaryItems.UniqueId)
            Return summaries.Select(Function(summary) New MailData_Imap(Client.Inbox, summary.UniqueId)).ToArray()
        End Function

        Public Overrides Sub Close()
            If Client.IsConnected AndAlso Client.Inbox.IsOpen Then Client.Inbox.Expunge()
            MyBase.Close()
        End Sub
    End Class

    Public Interface IMailData
        ReadOnly Property UID As String
        Function ReadHeader() As Boolean
        Function ReadBody() As Boolean
        ReadOnly Property HeaderStream As Stream
        ReadOnly Property DataStream As Stream
        Sub Delete()
    End Interface

    ''' <summary>
    ''' One message on the server. ReadHeader and ReadBody fetch it; each read of HeaderStream
    ''' or DataStream gives a new stream at its start.
    ''' </summary>
    Public MustInherit Class MailDataBase
        Implements IMailData

        Private Header As Byte()
        Private Data As Byte()

        Public MustOverride ReadOnly Property UID As String Implements IMailData.UID
        Protected MustOverride Function Fetch(headerOnly As Boolean) As Stream
        Public MustOverride Sub Delete() Implements IMailData.Delete

        Public Function ReadHeader() As Boolean Implements IMailData.ReadHeader
            Header = Read(True)
            Return Header IsNot Nothing
        End Function

        Public Function ReadBody() As Boolean Implements IMailData.ReadBody
            Data = Read(False)
            Return Data IsNot Nothing
        End Function

        Private Function Read(headerOnly As Boolean) As Byte()
            Try
                Using source As Stream = Fetch(headerOnly), copy As New MemoryStream
                    source.CopyTo(copy)
                    Return copy.ToArray()
                End Using
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is CommandException OrElse TypeOf ex Is ProtocolException
                Return Nothing
            End Try
        End Function

        Public ReadOnly Property HeaderStream As Stream Implements IMailData.HeaderStream
            Get
                Return New MemoryStream(Header, False)
            End Get
        End Property

        Public ReadOnly Property DataStream As Stream Implements IMailData.DataStream
            Get
                Return New MemoryStream(Data, False)
            End Get
        End Property
    End Class

    Public Class MailData
        Inherits MailDataBase

        Private ReadOnly Client As MailKit.Net.Pop3.Pop3Client
        Private ReadOnly Index As Integer
        Private ReadOnly Uidl As String

        Friend Sub New(client As MailKit.Net.Pop3.Pop3Client, index As Integer, uidl As String)
            Me.Client = client
            Me.Index = index
            Me.Uidl = uidl
        End Sub

        Public Overrides ReadOnly Property UID As String
            Get
                Return Uidl
            End Get
        End Property

        Protected Overrides Function Fetch(headerOnly As Boolean) As Stream
            Return Client.GetStream(Index, headerOnly)
        End Function

        ''' <summary>Marked for deletion; the server deletes it when the client closes.</summary>
        Public Overrides Sub Delete()
            Client.DeleteMessage(Index)
        End Sub
    End Class

    Public Class MailData_Imap
        Inherits MailDataBase

        Private ReadOnly Folder As IMailFolder
        Private ReadOnly Id As UniqueId

        Friend Sub New(folder As IMailFolder, id As UniqueId)
            Me.Folder = folder
            Me.Id = id
        End Sub

        Public Overrides ReadOnly Property UID As String
            Get
                Return Id.Id.ToString()
            End Get
        End Property

        Protected Overrides Function Fetch(headerOnly As Boolean) As Stream
            Return Folder.GetStream(Id, If(headerOnly, "HEADER", ""))
        End Function

        ''' <summary>Flagged \Deleted; expunged when the client closes.</summary>
        Public Overrides Sub Delete()
            Folder.AddFlags(Id, MessageFlags.Deleted, True)
        End Sub
    End Class
End Namespace
