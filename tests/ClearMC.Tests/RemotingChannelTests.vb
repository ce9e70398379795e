Imports System.Runtime.Remoting.Channels
Imports ClearMC.ClearMC_Remoting

''' <summary>
''' A program's own remoting server and client over the channel types beside IPC, on
''' 127.0.0.1, each with a channel of the test's own on the other side.
''' </summary>
Public Class RemotingChannelTests

    <Theory>
    <InlineData("ClearMC.exe", RemotingChannelType.HTTP)>
    <InlineData("ClearMC.exe", RemotingChannelType.TCP)>
    <InlineData("CLMview.exe", RemotingChannelType.TCPBinary)>
    Public Sub TheServerTakesWhatIsSentAndTheClientSends(program As String, channelType As RemotingChannelType)
        Dim assembly As Reflection.Assembly = Reflection.Assembly.LoadFrom(Path.Combine(Programs.BinFolder, program))
        Dim server As Type = assembly.GetType("ClearMC.ClearMC_Remoting.RemotingServer")
        Dim client As Type = assembly.GetType("ClearMC.ClearMC_Remoting.RemotingClient")
        Dim http As Boolean = channelType = RemotingChannelType.HTTP
        Dim relativePath As String = "Test/" & channelType.ToString()
        Dim channel = Function(port As Integer) As IChannel
                          Dim properties As New Hashtable From {{"name", "test " & port}}
                          If port > 0 Then properties("port") = port
                          If http Then Return New Http.HttpChannel(properties, Nothing, Nothing)
                          Return New Tcp.TcpChannel(properties, Nothing, Nothing)
                      End Function
        RemotingPeer.Received()

        server.GetMethod("RegisterChannel").Invoke(Nothing, {channelType, Net.IPAddress.Loopback, 18765, "", relativePath})
        Dim peer As IChannel = channel(0)
        ChannelServices.RegisterChannel(peer, False)
        Try
            DirectCast(Activator.GetObject(GetType(RemotingCommon), If(http, "http", "tcp") & "://127.0.0.1:18765/" & relativePath), RemotingCommon).AddData("to the server")
        Finally
            ChannelServices.UnregisterChannel(peer)
            server.GetMethod("UnregisterChannel").Invoke(Nothing, Nothing)
        End Try
        Assert.Equal({"to the server"}, RemotingPeer.Received())

        ' The server's registration left the object published under the path.
        peer = channel(18766)
        ChannelServices.RegisterChannel(peer, False)
        Try
            client.GetMethod("RegisterChannel").Invoke(Nothing, {channelType, Net.IPAddress.Loopback, 18766, "", relativePath})
            client.GetMethod("AddData").Invoke(Nothing, {"to the peer"})
            client.GetMethod("UnregisterChannel").Invoke(Nothing, Nothing)
        Finally
            ChannelServices.UnregisterChannel(peer)
        End Try
        Assert.Equal({"to the peer"}, RemotingPeer.Received())
    End Sub
End Class
