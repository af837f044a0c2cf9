' Reads network adapter details from the system. GetMacAddresses scans interfaces in the order
' that NetworkInterface.GetAllNetworkInterfaces lists them. EnumNetworkAdapters walks a WMI query
' result, reading two array properties from each object whose flag property is true.
Imports System.Net.NetworkInformation
Imports System.Management

Public Class hardware

    ''' <summary>
    ''' 優先度の高いMACアドレスをバイト配列にて返す
    ''' </summary>
    ''' <returns>Byte()</returns>
    Public Shared Function GetMacAddresses() As Byte()
        Dim adapters As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter As NetworkInterface In adapters
            ' The first adapter with a non-empty address wins: its hex text goes to
            ' BytesTools.HexToByte, and Nothing is returned when no adapter has an address.
            Dim strMac As String = adapter.GetPhysicalAddress().ToString()
            If strMac <> "" Then
                Return BytesTools.HexToByte(strMac)
            End If
        Next
        Return Nothing
    End Function

    Public Shared Sub EnumNetworkAdapters()
        Dim moc As ManagementObjectCollection = New ManagementObjectSearcher("").Get()
        Dim mo As ManagementObject
        For Each mo In moc
            If CBool(mo("")) Then
                Dim addresses As String() = CType(mo(""), String())
                Dim subnets As String() = CType(mo(""), String())
                Dim address As String
                For Each address In addresses
                Next
                For Each subnet As String In subnets
                Next
            End If
        Next
    End Sub

End Class
