' Makes this process a remoting client. RegisterChannel registers a client channel for HTTP, TCP
' or IPC and keeps a proxy to the server's RemotingCommon object in shared fields. AddData passes
' values through that proxy, and UnregisterChannel drops both fields. AddData does nothing until
' RegisterChannel has succeeded, and the process holds only one channel at a time.
Imports System.Net
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc

Namespace ClearMC_Remoting
    Public Class RemotingClient
        Private Shared _remotingChannel As IChannelSender
        Private Shared _remotingObject As RemotingCommon

        Public Shared Sub RegisterChannel(channelType As RemotingChannelType, ipAddress As IPAddress, port As Integer, portName As String, relativePath As String)
            Try
                Dim uri = New UriBuilder With {
                        .Path = relativePath,
                        .Scheme = channelType.ToString.ToLower & System.Uri.SchemeDelimiter
                    }
                If channelType = RemotingChannelType.HTTP OrElse channelType = RemotingChannelType.TCP Then
                    uri.Port = port
                    uri.Host = ipAddress.ToString

                ElseIf channelType = RemotingChannelType.IPC Then
                    uri.Host = portName
                End If

                If channelType = RemotingChannelType.HTTP OrElse channelType = RemotingChannelType.TCP Then
                    _remotingChannel = If(channelType = RemotingChannelType.HTTP, New Http.HttpClientChannel(), CType(New Tcp.TcpClientChannel(), IChannelSender))
                ElseIf channelType = RemotingChannelType.IPC Then
                    ' A name of its own: on Mono the server's channel already holds the default.
                    _remotingChannel = New IpcClientChannel(New Hashtable From {{"name", "ipc client"}}, Nothing)
                End If
                ChannelServices.RegisterChannel(_remotingChannel, False)
                ' GetObject only creates a proxy, so an unreachable server shows up on the first
                ' AddData call rather than here.
                _remotingObject = DirectCast(Activator.GetObject(GetType(RemotingCommon), uri.ToString), RemotingCommon)

            Catch ex As Exception
                ' Clears the shared fields so a half-finished registration does not leave a
                ' channel registered.
                UnregisterChannel()
                Throw ex
            End Try
        End Sub

        Public Shared Sub UnregisterChannel()
            If _remotingChannel Is Nothing Then Return

            Try
                System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(_remotingChannel)
            Finally
                _remotingChannel = Nothing
                _remotingObject = Nothing
            End Try
        End Sub

        Public Shared Sub AddData(addData As Object)
            If _remotingChannel Is Nothing OrElse _remotingObject Is Nothing Then Return

            _remotingObject.AddData(addData)
        End Sub

    End Class
End Namespace
