' Stand-in for WMI (System.Management), which Mono does not implement: the classes Form5 calls,
' answering its one query, Win32_NetworkAdapterConfiguration where MACAddress is not null, from
' the machine's own network interfaces.
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Namespace Global.System.Management

    Public Class ManagementClass
    End Class

    Public Class ManagementObject
        Private ReadOnly Properties As New Collections.Generic.Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(adapter As NetworkInterface)
            Dim ip As IPInterfaceProperties = adapter.GetIPProperties()
            Dim v4 = ip.UnicastAddresses.Where(Function(a) a.Address.AddressFamily = AddressFamily.InterNetwork).ToArray()
            Properties("Description") = adapter.Description
            Properties("MACAddress") = String.Join(":", adapter.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2")))
            Properties("IPEnabled") = adapter.OperationalStatus = OperationalStatus.Up AndAlso v4.Length > 0
            Properties("IPAddress") = v4.Select(Function(a) a.Address.ToString()).ToArray()
            Properties("IPSubnet") = v4.Select(Function(a) If(a.IPv4Mask Is Nothing, "", a.IPv4Mask.ToString())).ToArray()
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return Properties(propertyName)
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Implements Collections.Generic.IEnumerable(Of ManagementObject)

        Private ReadOnly Objects As Collections.Generic.List(Of ManagementObject)

        Friend Sub New(objects As Collections.Generic.IEnumerable(Of ManagementObject))
            Me.Objects = objects.ToList()
        End Sub

        Public Function GetEnumerator() As Collections.Generic.IEnumerator(Of ManagementObject) Implements Collections.Generic.IEnumerable(Of ManagementObject).GetEnumerator
            Return Objects.GetEnumerator()
        End Function

        Private Function GetEnumeratorObjects() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return Objects.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable

        Private ReadOnly Query As String

        Public Sub New(queryString As String)
            Query = queryString
        End Sub

        ''' <summary>The network adapters that have a MAC address.</summary>
        Public Function [Get]() As ManagementObjectCollection
            ' Only the class name in the query is checked: its WHERE clause is ignored and
            ' adapters are picked by a non-zero MAC address, unlike WMI, which runs the whole WQL
            ' query and answers other classes too.
            If Query.IndexOf("Win32_NetworkAdapterConfiguration", StringComparison.OrdinalIgnoreCase) < 0 Then Throw New NotSupportedException(Query)
            Return New ManagementObjectCollection(NetworkInterface.GetAllNetworkInterfaces().
                Where(Function(adapter) adapter.GetPhysicalAddress().GetAddressBytes().Any(Function(b) b <> 0)).
                Select(Function(adapter) New ManagementObject(adapter)))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
