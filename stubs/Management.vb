' Stand-in for System.Management (WMI), which Mono does not have (see README, Stand-ins). It
' answers Win32_NetworkAdapterConfiguration (IPEnabled, MacAddress) from this machine's network
' adapters; the other WMI classes the code names have no instances here.
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Namespace Global.System.Management

    Public Class ManagementObject
        Implements IDisposable

        Private ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal adapter As NetworkInterface)
            Dim HasIp As Boolean = False
            For Each Address As UnicastIPAddressInformation In adapter.GetIPProperties().UnicastAddresses
                If Address.Address.AddressFamily = AddressFamily.InterNetwork Then HasIp = True
            Next
            Dim Mac As Byte() = adapter.GetPhysicalAddress().GetAddressBytes()
            Properties("IPEnabled") = HasIp AndAlso adapter.OperationalStatus = OperationalStatus.Up
            Properties("MacAddress") = If(Mac.Length = 0, Nothing, BitConverter.ToString(Mac).Replace("-", ":"))
        End Sub

        ''' <summary>
        ''' Here the path is ignored and Get does nothing, so an object built from a path keeps an
        ''' empty property table and its indexer throws KeyNotFoundException; System.Management
        ''' would bind such an object to the WMI instance at that path and read its properties.
        ''' </summary>
        Public Sub New(ByVal path As String)
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return Properties(propertyName)
            End Get
        End Property

        Public Sub [Get]()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementClass
        Private ReadOnly ClassName As String

        Public Sub New(ByVal path As String)
            ClassName = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim Instances As New ManagementObjectCollection
            If ClassName <> "Win32_NetworkAdapterConfiguration" Then Return Instances
            For Each Adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If Adapter.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then Instances.Add(New ManagementObject(Adapter))
            Next
            Return Instances
        End Function
    End Class

    Public Class SelectQuery
        Friend ReadOnly ClassName As String

        Public Sub New(ByVal className As String)
            Me.ClassName = className
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly Query As SelectQuery

        Public Sub New(ByVal query As SelectQuery)
            Me.Query = query
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementClass(Query.ClassName).GetInstances()
        End Function
    End Class
End Namespace
