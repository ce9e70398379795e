' Connects two processes through .NET Remoting: RemotingServer publishes a RemotingCommon object
' under a relative path on a TCP or IPC server channel, and RemotingClient registers a matching
' client channel and gets a proxy for that path. Each class keeps its channel and object in shared
' fields, so each class holds at most one registration per process at a time. RegisterChannel has
' to run first. Before it runs, after UnregisterChannel, and after a failed registration, AddData
' does nothing and GetData returns an empty array. Client and server must be given the same
' channel type, address or port name, and relative path, or the proxy's URL will not reach the
' published object.
Imports System.Net

Namespace ClearMC_Remoting
    Public Class RemotingClient

        ''' <summary>
        ''' Set by RegisterChannel and reset to Nothing by UnregisterChannel; AddData reads Nothing
        ''' here as "not registered".
        ''' </summary>
        Shared _remotingChannel As System.Runtime.Remoting.Channels.IChannelSender
        ''' <summary>
        ''' Proxy from Activator.GetObject; calls on it travel over the channel and run on the
        ''' server's object, not in this process.
        ''' </summary>
        Shared _remotingObject As ClearMC_Remoting.RemotingCommon

        ''' <summary>
        ''' リモートオブジェクトに接続するチャンネルを登録する
        ''' </summary>
        ''' <param name="channelType">リモーティングチャンネルの種別</param>
        ''' <param name="ipAddress">リモーティングサーバーのIPアドレス</param>
        ''' <param name="port">リモーティングサーバーのポート番号</param>
        ''' <param name="portName">リモーティングサーバーのIPCポート名</param>
        ''' <param name="relativePath">リモートオブジェクトの相対パス</param>
        ''' <remarks></remarks>
        Public Shared Sub RegisterChannel(channelType As RemotingChannelType, ipAddress As IPAddress, port As Integer, portName As String, relativePath As String)

            Try
                ' リモートオブジェクトを呼び出すURLを作成する
                Dim uriBuilder As New UriBuilder
                uriBuilder.Path = relativePath
                ' The scheme is built from the enum member name in lower case, so renaming a
                ' member changes the URL. For example, IPC gives "ipc"; both TCP types use "tcp".
                uriBuilder.Scheme = channelType.ToString().ToLower() & Uri.SchemeDelimiter

                If channelType = RemotingChannelType.TCPTextMessage _
                OrElse channelType = RemotingChannelType.TCPBinary Then
                    ' Text and binary TCP get the same URL here and the same channel below, so
                    ' nothing in this method tells them apart.
                    uriBuilder.Scheme = "tcp"
                    uriBuilder.Port = port
                    ' The server also passes the address through UriBuilder.Host for bindTo, so
                    ' both sides format it the same way, including any brackets for IPv6.
                    uriBuilder.Host = ipAddress.ToString()
                ElseIf channelType = RemotingChannelType.IPC Then
                    uriBuilder.Host = portName
                End If

                ' チャンネルの作成
                If channelType = RemotingChannelType.TCPTextMessage OrElse
                   channelType = RemotingChannelType.TCPBinary Then
                    ' TCPチャンネルを作成する
                    _remotingChannel = New System.Runtime.Remoting.Channels.Tcp.TcpClientChannel()
                ElseIf channelType = RemotingChannelType.IPC Then
                    ' A name of its own: on Mono the server's channel already holds the default.
                    _remotingChannel = New System.Runtime.Remoting.Channels.Ipc.IpcClientChannel(New Hashtable From {{"name", "ipc client"}}, Nothing)
                End If

                ' チャンネルの登録
                System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(_remotingChannel, False)

                ' リモートオブジェクトへの参照の生成
                _remotingObject = CType( _
                    System.Activator.GetObject( _
                        GetType(ClearMC_Remoting.RemotingCommon), _
                        uriBuilder.ToString()), _
                    ClearMC_Remoting.RemotingCommon)

            Catch ex As Exception
                ' Any failure resets both shared fields before the error is passed on, so AddData
                ' stays a no-op instead of using a half-built registration.
                UnregisterChannel()
                Throw ex
            End Try

        End Sub

        ''' <summary>
        ''' チャンネルを削除する
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub UnregisterChannel()

            ' Does nothing when no channel is set, so it can be called repeatedly and from the
            ' catch block of RegisterChannel.
            If Not _remotingChannel Is Nothing Then
                Try
                    ' チャンネルの登録解除
                    System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(_remotingChannel)
                Finally
                    ' クリア
                    _remotingChannel = Nothing
                    ' Both fields are cleared in Finally, so state is reset even if unregistering
                    ' throws; that exception still reaches the caller.
                    _remotingObject = Nothing
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Hands one value to the server's object; the value crosses a process boundary, so it must
        ''' be serializable or remotable.
        ''' </summary>
        Public Shared Sub AddData(addData As Object)

            ' まだチャンネル登録がされていなかったら無視する
            If _remotingChannel Is Nothing OrElse _remotingObject Is Nothing Then
                ' A missing registration is skipped silently, but errors raised by the remote call
                ' itself are not caught here.
                Return
            End If

            ' Activator.GetObject does not contact the server, so an unreachable server or a wrong
            ' URL first shows up as an exception from this call.
            _remotingObject.AddData(addData)

        End Sub

    End Class

    Public Class RemotingServer

        ' サーバチャンネルのインターフェース
        Private Shared _remotingChannel As System.Runtime.Remoting.Channels.IChannelReceiver
        ''' <summary>
        ''' Local instance created in RegisterChannel; GetData reads through it. The remoting
        ''' runtime serves clients as a Singleton, one instance for all callers.
        ''' </summary>
        Private Shared _remotingObject As ClearMC_Remoting.RemotingCommon

        ''' <summary>
        ''' リモートオブジェクトに接続するためのチャンネル登録
        ''' </summary>
        ''' <param name="channelType">リモーティングチャンネルの種別</param>
        ''' <param name="ipAddress">リモーティングサーバーのIPアドレス</param>
        ''' <param name="port">リモーティングサーバーのポート番号</param>
        ''' <param name="portName">リモーティングサーバーのIPCポート名</param>
        ''' <param name="relativePath">リモートオブジェクトの相対パス</param>
        ''' <remarks></remarks>
        Public Shared Sub RegisterChannel(channelType As RemotingChannelType, ipAddress As IPAddress, port As Integer, portName As String, relativePath As String)

            Try
                ' Keys are standard channel properties; which ones are filled depends on the
                ' channel type, and the same dictionary is passed to the channel constructor
                ' below.
                Dim options As System.Collections.IDictionary = New System.Collections.Hashtable()

                ' TCP listens on the given port, bound to the given address. IPC opens a named
                ' pipe called portName, and only the account running this process is authorized to
                ' connect.
                If channelType = RemotingChannelType.TCPTextMessage _
                OrElse channelType = RemotingChannelType.TCPBinary Then
                    ' 使用するIPアドレスを指定
                    options("useIpAddress") = True
                    ' ポート番号の指定
                    options("port") = port
                    ' Uri.Hostへ設定される値を設定する
                    options("bindTo") = New UriBuilder("", ipAddress.ToString()).Host
                ElseIf channelType = RemotingChannelType.IPC Then
                    ' ポート名を指定
                    options("portName") = portName
                    ' 接続を許可するアカウント（実行中のユーザー）を指定
                    options("authorizedGroup") = System.Security.Principal.WindowsIdentity.GetCurrent().Name
                End If

                If channelType = RemotingChannelType.TCPTextMessage _
                OrElse channelType = RemotingChannelType.TCPBinary Then
                    ' Both TCP kinds create the same server channel; passing Nothing as the sink
                    ' provider leaves the default formatter chain in place.
                    _remotingChannel = New System.Runtime.Remoting.Channels.Tcp.TcpServerChannel(options, Nothing)
                ElseIf channelType = RemotingChannelType.IPC Then

                    ' IPCチャンネルの生成
                    _remotingChannel = New System.Runtime.Remoting.Channels.Ipc.IpcServerChannel(options, Nothing)

                End If

                ' リモートオブジェクトの登録
                _remotingObject = New RemotingCommon()

                ' チャンネルの登録
                System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(_remotingChannel, False)

                ' リモーティングサーバの定義
                System.Runtime.Remoting.RemotingConfiguration.RegisterWellKnownServiceType( _
                    _remotingObject.GetType(), relativePath, _
                    System.Runtime.Remoting.WellKnownObjectMode.Singleton)

            Catch ex As Exception
                ' Removes the channel if one was assigned and clears both fields, so GetData
                ' returns an empty array after a failed start.
                UnregisterChannel()
                Throw ex
            End Try

        End Sub

        ''' <summary>
        ''' リモートオブジェクトに接続するためのチャンネル登録の解除
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub UnregisterChannel()

            ' Safe to repeat: with no channel set it does nothing, and the catch block in
            ' RegisterChannel relies on that.
            If Not _remotingChannel Is Nothing Then
                Try
                    ' チャンネルの登録解除
                    System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(_remotingChannel)
                Finally
                    _remotingChannel = Nothing
                    _remotingObject = Nothing
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Returns an empty array rather than Nothing when not registered, so callers can loop over
        ''' the result without a null check.
        ''' </summary>
        Public Shared Function GetData() As Object()

            If _remotingChannel Is Nothing OrElse _remotingObject Is Nothing Then
                Return New Object() {}
            Else
                Return _remotingObject.GetData()
            End If

        End Function

    End Class

End Namespace
