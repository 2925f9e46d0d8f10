' Plain stand-in for WMI (System.Management), which is Windows' own service: Mono's System.Management
' cannot connect to it. It holds only the members that SystemUtil.GetMacAddress calls, and answers a
' query on Win32_NetworkAdapter from this machine's network interfaces (System.Net.NetworkInformation).

''' <summary>The WMI namespace to query; here always this machine.</summary>
Public Class ManagementScope

    Public Sub Connect()
    End Sub

End Class

''' <summary>A WQL query: select ... from Class [where Property=Value].</summary>
Public Class ObjectQuery

    Friend ReadOnly QueryString As String

    Public Sub New(ByVal query As String)
        QueryString = query
    End Sub

End Class

''' <summary>One instance of a WMI class with its properties.</summary>
Public Class ManagementObject

    Private ReadOnly properties As Dictionary(Of String, Object)

    Friend Sub New(ByVal properties As Dictionary(Of String, Object))
        Me.properties = properties
    End Sub

    Public Function GetPropertyValue(ByVal propertyName As String) As Object
        Return properties(propertyName)
    End Function

End Class

''' <summary>The instances a query found.</summary>
Public Class ManagementObjectCollection
    Inherits List(Of ManagementObject)
End Class

''' <summary>Runs a query in a scope.</summary>
Public Class ManagementObjectSearcher

    Private ReadOnly query As ObjectQuery

    Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
        Me.query = query
    End Sub

    ''' <summary>
    ''' Answers Win32_NetworkAdapter with this machine's interfaces: MACAddress as six upper-case hex
    ''' pairs joined by colons, AdapterTypeID 0 for Ethernet 802.3 and Nothing for the others. Any other
    ''' class fails, as WMI does.
    ''' </summary>
    Public Function [Get]() As ManagementObjectCollection

        Dim m As Match = Regex.Match(query.QueryString,
            "^\s*select\s+.+?\s+from\s+(\w+)(?:\s+where\s+(\w+)\s*=\s*'?([^']*?)'?)?\s*$", RegexOptions.IgnoreCase)
        If (Not m.Success OrElse Not String.Equals(m.Groups(1).Value, "Win32_NetworkAdapter", StringComparison.OrdinalIgnoreCase)) Then
            Throw New NotSupportedException("Invalid class or query: " & query.QueryString)
        End If

        Dim result As New ManagementObjectCollection
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            Dim bytes As Byte() = nic.GetPhysicalAddress().GetAddressBytes()
            Dim properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            properties("MACAddress") = If(bytes.Length = 0, Nothing, String.Join(":", bytes.Select(Function(b) b.ToString("X2"))))
            properties("AdapterTypeID") = If(nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet, CObj(0), Nothing)

            If (m.Groups(2).Success AndAlso Convert.ToString(properties(m.Groups(2).Value)) <> m.Groups(3).Value) Then
                Continue For
            End If
            result.Add(New ManagementObject(properties))
        Next

        Return result

    End Function

End Class
