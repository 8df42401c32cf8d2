' Stand-in for WMI (System.Management): answers the two queries that the add-in makes, from this
' machine. Win32_Networkadapter with PhysicalAdapter=True gives one MACAddress per network interface
' that has a hardware address ("00:1A:2B:3C:4D:5E"); Win32_Processor gives one ProcessorID row,
' whose value stays Nothing because no processor ID can be read here.
Imports System.Net.NetworkInformation

Namespace System.Management

    Public Class ManagementObjectSearcher
        Implements IDisposable
        Private ReadOnly _QueryString As String

        Public Sub New(QueryString As String)
            _QueryString = QueryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim Rows As New List(Of ManagementObject)
            ' The WHERE condition is not evaluated here, unlike WMI; adapters are chosen by a
            ' non-loopback type and a six-byte address instead.
            If _QueryString.IndexOf("FROM Win32_Networkadapter", StringComparison.OrdinalIgnoreCase) >= 0 Then
                For Each Adapter In NetworkInterface.GetAllNetworkInterfaces()
                    Dim Bytes = Adapter.GetPhysicalAddress().GetAddressBytes()
                    If Adapter.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso Bytes.Length = 6 Then
                        Rows.Add(New ManagementObject(New PropertyData("MACAddress", String.Join(":", Bytes.Select(Function(b) b.ToString("X2"))))))
                    End If
                Next
            ElseIf _QueryString.IndexOf("FROM Win32_Processor", StringComparison.OrdinalIgnoreCase) >= 0 Then
                ' ProcessorID is always Nothing in this stub, whereas WMI gives the processor's ID
                ' string.
                Rows.Add(New ManagementObject(New PropertyData("ProcessorID", Nothing)))
            Else
                Throw New NotSupportedException("Ungültige Abfrage: " & _QueryString)
            End If
            Return New ManagementObjectCollection(Rows)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable
        Private ReadOnly _Items As List(Of ManagementObject)

        Friend Sub New(Items As List(Of ManagementObject))
            _Items = Items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _Items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly _Properties As List(Of PropertyData)

        Friend Sub New(ParamArray Properties As PropertyData())
            _Properties = Properties.ToList()
        End Sub

        Public ReadOnly Property Properties As IEnumerable(Of PropertyData)
            Get
                Return _Properties
            End Get
        End Property
    End Class

    Public Class PropertyData
        Friend Sub New(Name As String, Value As Object)
            Me.Name = Name
            Me.Value = Value
        End Sub

        Public ReadOnly Property Name As String

        Public ReadOnly Property Value As Object
    End Class

End Namespace
