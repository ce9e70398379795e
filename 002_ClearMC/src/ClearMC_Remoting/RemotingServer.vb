' Hosts the RemotingCommon type as a singleton well-known object at relativePath over an HTTP, TCP
' or IPC server channel. The channel and an instance of the type are kept in shared fields.
' RegisterChannel builds the channel properties, registers the channel, then publishes the type.
' UnregisterChannel drops both fields, and GetData reads from the held instance, returning an
' empty array when nothing is registered.
Imports System.Net
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc
Imports System.Collections

Namespace ClearMC_Remoting
    Public Class RemotingServer

        Private Shared _remotingChannel As IChannelReceiver
        Private Shared _remotingObject As RemotingCommon

        Public Shared Sub RegisterChannel(channelType As RemotingChannelType, ipAddress As IPAddress, port As Integer, portName As String, relativePath As String)
            Try

                Dim properties As IDictionary = New Hashtable()

                If channelType = RemotingChannelType.HTTP OrElse channelType = RemotingChannelType.TCP Then
                    ' HTTP and TCP listen on the given port and bind only to the given address,
                    ' which first passes through UriBuilder's host handling. IPC needs only a
                    ' named port.
                    properties.Item("useIpAddress") = True
                    properties.Item("port") = port
                    properties.Item("bindTo") = (New System.UriBuilder("", ipAddress.ToString)).Host
                ElseIf channelType = RemotingChannelType.IPC Then
                    properties.Item("portName") = portName
                End If
                If channelType = RemotingChannelType.HTTP OrElse channelType = RemotingChannelType.TCP Then
                    _remotingChannel = If(channelType = RemotingChannelType.HTTP, New Http.HttpServerChannel(properties, Nothing), CType(New Tcp.TcpServerChannel(properties, Nothing), IChannelReceiver))
                Else
                    If channelType = RemotingChannelType.IPC Then
                        _remotingChannel = New IpcServerChannel(properties, Nothing)
                    End If
                End If

                _remotingObject = New RemotingCommon()

                ChannelServices.RegisterChannel(_remotingChannel, False)
                ' In Singleton mode, calls from every client connection reach one server-side
                ' object.
                RemotingConfiguration.RegisterWellKnownServiceType(_remotingObject.GetType, relativePath, WellKnownObjectMode.Singleton)

            Catch ex As Exception
                ' Resets state before rethrowing, so a later RegisterChannel starts from nothing.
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

        Public Shared Function GetData() As Object()
            If _remotingChannel Is Nothing OrElse _remotingObject Is Nothing Then Return New Object() {}

            Return _remotingObject.GetData()
        End Function


    End Class

End Namespace
