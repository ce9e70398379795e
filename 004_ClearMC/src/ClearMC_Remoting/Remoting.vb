' Connects a client process and a server process through .NET Remoting so the client can hand
' objects to a shared RemotingCommon instance that the server reads back. The server registers a
' receiving channel and publishes the RemotingCommon type as a singleton under a relative path.
' The client registers a matching sending channel and gets a proxy from a URL built from the same
' channel type, address or port name, and path. Each side keeps its one channel and object in
' shared fields. AddData and GetData only reach the object after RegisterChannel succeeds;
' otherwise they do nothing or return an empty array, and UnregisterChannel clears both fields
' again.
Imports System.Runtime.Remoting

Namespace ClearMC_Remoting
#Region "クライアント側"
    ''' <summary>
    ''' Holds one client channel and one proxy at a time in shared fields, so every caller in the
    ''' process goes through the same connection.
    ''' </summary>
    Public Class RemotingClient

        Private Shared _remotingChannel As Channels.IChannelSender
        Private Shared _remotingObject As RemotingCommon

        ''' <summary>
        ''' リモートオブジェクトの生成
        ''' </summary>
        ''' <param name="channelType">チャネルの種類</param>
        ''' <param name="ipAddress">リモート通信で使用する IP アドレス</param>
        ''' <param name="port">リモート通信で使用するポート</param>
        ''' <param name="portName">IPC(名前付きパイプ or メモリキュー)で使用するポート名</param>
        ''' <param name="relativePath">リモートオブジェクトの接続先(サーバー側登録時のパス)</param>
        ''' <remarks>サーバー側と異なるチャネル or パスの指定はエラー</remarks>
        Public Shared Sub RegisterChannel(ByVal channelType As RemotingChannelType, ByVal ipAddress As System.Net.IPAddress, ByVal port As Integer, ByVal portName As String, ByVal relativePath As String)
            Try
                With New UriBuilder
                    .Path = relativePath
                    ' The scheme is the enum member name in lower case, so HTTP, TCP and IPC map
                    ' to the http, tcp and ipc remoting schemes.
                    .Scheme = channelType.ToString.ToLower & Uri.SchemeDelimiter

                    If channelType = RemotingChannelType.HTTP OrElse channelType = RemotingChannelType.TCP Then
                        .Port = port
                        .Host = ipAddress.ToString
                    ElseIf channelType = RemotingChannelType.IPC Then
                        .Host = portName
                    End If

                    ' The channel type must match the one the server registered, or calls through
                    ' the proxy fail.
                    If channelType = RemotingChannelType.HTTP Then
                        _remotingChannel = New Channels.Http.HttpClientChannel

                    ElseIf channelType = RemotingChannelType.TCP Then
                        _remotingChannel = New Channels.Tcp.TcpClientChannel

                    ElseIf channelType = RemotingChannelType.IPC Then
                        ' A name of its own: on Mono the server's channel already holds the default.
                        _remotingChannel = New Channels.Ipc.IpcClientChannel(New Hashtable From {{"name", "ipc client"}}, Nothing)

                    End If

                    ' Activator.GetObject only builds a proxy and does not contact the server, so
                    ' a wrong path or a server that is not running shows up at the first AddData
                    ' call, not here.
                    Channels.ChannelServices.RegisterChannel(_remotingChannel, False)
                    _remotingObject = DirectCast(Activator.GetObject(GetType(RemotingCommon), .ToString), RemotingCommon)
                End With
            Catch ex As Exception
                ' Clears the shared fields after a failed setup, so AddData turns into a no-op
                ' instead of using a half-built connection.
                UnregisterChannel()
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' リモートオブジェクトの破棄
        ''' </summary>
        ''' <remarks>この時データの共有がリセットされるため注意が必要</remarks>
        Public Shared Sub UnregisterChannel()
            ' The Finally block clears both fields even when unregistration throws, leaving the
            ' class ready for a fresh RegisterChannel.
            If _remotingChannel IsNot Nothing Then
                Try
                    Channels.ChannelServices.UnregisterChannel(_remotingChannel)
                Finally
                    _remotingChannel = Nothing
                    _remotingObject = Nothing
                End Try
            End If
        End Sub

        ''' <summary>
        ''' データの追加
        ''' </summary>
        ''' <param name="addData">共有するデータ</param>
        Public Shared Sub AddData(ByVal addData As Object)
            ' Silently ignores the data when RegisterChannel has not run or was undone, so callers
            ' get no error for an unconnected client.
            If _remotingChannel IsNot Nothing AndAlso _remotingObject IsNot Nothing Then
                _remotingObject.AddData(addData)
            End If

        End Sub

    End Class
#End Region

#Region "サーバー側"
    ''' <summary>
    ''' Server counterpart: owns one receiving channel and the published RemotingCommon
    ''' registration, both kept in shared fields.
    ''' </summary>
    Public Class RemotingServer

        Private Shared _remotingChannel As Channels.IChannelReceiver
        Private Shared _remotingObject As RemotingCommon

        ''' <summary>
        ''' リモートオブジェクトの生成
        ''' </summary>
        ''' <param name="channelType">チャネルの種類</param>
        ''' <param name="ipAddress">リモート通信で使用する IP アドレス</param>
        ''' <param name="port">リモート通信で使用するポート</param>
        ''' <param name="portName">IPC(名前付きパイプ or メモリキュー)で使用するポート名</param>
        ''' <param name="relativePath">リモートオブジェクトの登録パス</param>
        Public Shared Sub RegisterChannel(ByVal channelType As RemotingChannelType, ByVal ipAddress As System.Net.IPAddress, ByVal port As Integer, ByVal portName As String, ByVal relativePath As String)

            Try
                ' Channel properties are collected in one dictionary and passed to the channel
                ' constructor, so the keys must be names the remoting channels recognise.
                Dim channelProps As Collections.IDictionary = New Hashtable

                If channelType = RemotingChannelType.HTTP OrElse channelType = RemotingChannelType.TCP Then
                    ' useIpAddress, port and bindTo make the channel listen on the given address
                    ' and port rather than on every interface.
                    channelProps("useIpAddress") = True
                    channelProps("port") = port
                    ' The address goes through UriBuilder and only its Host form is kept as the
                    ' bind address.
                    channelProps("bindTo") = (New UriBuilder("", ipAddress.ToString)).Host
                ElseIf channelType = RemotingChannelType.IPC Then
                    channelProps("portName") = portName
                    ' authorizedGroup is set to the current Windows account name, so the IPC pipe
                    ' accepts clients that run under that same account.
                    channelProps("authorizedGroup") = System.Security.Principal.WindowsIdentity.GetCurrent().Name
                End If

                If channelType = RemotingChannelType.HTTP Then

                ElseIf channelType = RemotingChannelType.TCP Then

                ElseIf channelType = RemotingChannelType.IPC Then
                    Dim serverProvider As New Channels.BinaryServerFormatterSinkProvider()
                    ' TypeFilterLevel.Low limits which types the binary formatter will
                    ' deserialize, so objects passed to AddData must be of types allowed at that
                    ' level.
                    serverProvider.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
                    _remotingChannel = New Channels.Ipc.IpcServerChannel(channelProps, serverProvider)

                End If

                _remotingObject = New RemotingCommon

                Channels.ChannelServices.RegisterChannel(_remotingChannel, False)
                ' Singleton mode means every client call to this path reaches the same server-side
                ' instance, which is what lets data from several AddData calls accumulate.
                RemotingConfiguration.RegisterWellKnownServiceType(_remotingObject.GetType, relativePath, WellKnownObjectMode.Singleton)
            Catch ex As Exception
                UnregisterChannel()
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' リモートオブジェクトの破棄
        ''' </summary>
        ''' <remarks>この時データの共有がリセットされるため注意が必要</remarks>
        Public Shared Sub UnregisterChannel()
            If _remotingChannel IsNot Nothing Then
                Try
                    Channels.ChannelServices.UnregisterChannel(_remotingChannel)
                Finally
                    _remotingChannel = Nothing
                    _remotingObject = Nothing
                End Try
            End If
        End Sub

        ''' <summary>
        ''' 追加されたデータの取得
        ''' </summary>
        ''' <returns>追加されたデータの配列</returns>
        Public Shared Function GetData() As Object()
            ' Returns an empty array rather than Nothing when the server is not registered, so
            ' callers can loop over the result without a null check.
            If _remotingChannel Is Nothing OrElse _remotingObject Is Nothing Then
                Return New Object() {}
            End If

            Return _remotingObject.GetData()
        End Function

    End Class
#End Region

End Namespace
