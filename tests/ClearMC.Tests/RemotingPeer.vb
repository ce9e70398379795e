Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc
Imports ClearMC.ClearMC_Remoting

''' <summary>
''' Stands where another program would on the programs' remoting: serves its port name, so
''' that what the programs send it can be read, and sends commands as it would.
''' </summary>
Public Class RemotingPeer
    Implements IDisposable

    Public Const RelativePath As String = "Torlalio/ClearMailChecker"
    Private ReadOnly Channel As IpcServerChannel

    ''' <summary>Serves the port name ("ClearMailCheckerMain", "...Popup", ...).</summary>
    Public Sub New(portName As String)
        Channel = New IpcServerChannel(New Hashtable From {{"portName", portName}, {"name", portName}}, Nothing)
        ChannelServices.RegisterChannel(Channel, False)
        If Not RemotingConfiguration.GetRegisteredWellKnownServiceTypes().Any(Function(entry) entry.ObjectUri = RelativePath) Then
            RemotingConfiguration.RegisterWellKnownServiceType(GetType(RemotingCommon), RelativePath, WellKnownObjectMode.Singleton)
        End If
        Received()
    End Sub

    ''' <summary>What the programs sent to this process's ports since the last call.</summary>
    Public Shared Function Received() As List(Of String)
        Return (New RemotingCommon).GetData().Cast(Of String)().ToList()
    End Function

    ''' <summary>Waits for a command to arrive; all that came is kept for the next call.</summary>
    Public Function WaitFor(command As String, Optional seconds As Integer = 30) As Boolean
        Dim seen As New List(Of String)
        Dim found As Boolean = Programs.WaitFor(Function()
                                                    seen.AddRange(Received())
                                                    Return seen.Contains(command)
                                                End Function, seconds)
        Return found
    End Function

    ''' <summary>Sends a command once the port name is served; False when it is not, in time.</summary>
    Public Shared Function SendWhenServed(portName As String, command As String) As Boolean
        Return Programs.WaitFor(Function()
                                    Try
                                        Send(portName, command)
                                        Return True
                                    Catch ex As Runtime.Remoting.RemotingException
                                        Return False
                                    End Try
                                End Function)
    End Function

    ''' <summary>Sends a command to the program serving the port name.</summary>
    Public Shared Sub Send(portName As String, command As String)
        Dim client As New IpcClientChannel(New Hashtable From {{"name", "test client " & Guid.NewGuid().ToString("N")}}, Nothing)
        ChannelServices.RegisterChannel(client, False)
        Try
            DirectCast(Activator.GetObject(GetType(RemotingCommon), "ipc://" & portName & "/" & RelativePath), RemotingCommon).AddData(command)
        Finally
            ChannelServices.UnregisterChannel(client)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ChannelServices.UnregisterChannel(Channel)
    End Sub
End Class
