' Stand-in for a Centro unit on the network, which is a device and is not rebuilt here.
' It listens on UDP port 31001 and answers the search request (1,0,255,255) and the set to DHCP
' request (3,0,255,255) with its details, sent to the requester's address on port 31002.
' Several stand-ins share the port; a request to the broadcast address 127.255.255.255 reaches each.
Public Class Unit
    Private ReadOnly code, mac, mask, dhcp As Byte()
    Private ip As Byte()
    Private ReadOnly udp As New UdpClient()

    ' code as 1.144, MAC as 00:11:22:33:44:55, addresses as 192.168.1.20
    Public Sub New(ByVal code As String, ByVal mac As String, ByVal ip As String, ByVal mask As String, ByVal dhcp As String)
        Me.code = code.Split("."c).Select(Function(x) Byte.Parse(x)).ToArray()
        Me.mac = mac.Split(":"c).Select(Function(x) Convert.ToByte(x, 16)).ToArray()
        Me.ip = IPAddress.Parse(ip).GetAddressBytes()
        Me.mask = IPAddress.Parse(mask).GetAddressBytes()
        Me.dhcp = IPAddress.Parse(dhcp).GetAddressBytes()
        udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        udp.Client.Bind(New IPEndPoint(IPAddress.Any, 31001))
    End Sub

    ' Answers requests until Close.
    Public Sub Serve()
        Try
            Do
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim request() As Byte = udp.Receive(from)
                If request(0) = 3 Then ip = dhcp
                If request(0) = 1 OrElse request(0) = 3 Then
                    Dim reply() As Byte = Details()
                    udp.Send(reply, reply.Length, New IPEndPoint(from.Address, 31002))
                End If
            Loop
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        End Try
    End Sub

    ' 2, the length of the whole reply, then fields of type, length, value.
    Private Function Details() As Byte()
        Dim b As New List(Of Byte) From {2, 0}
        Dim fields()() As Byte = {code, mac, ip, mask}
        For i = 0 To 3
            b.Add(CByte(i + 1))
            b.Add(CByte(fields(i).Length))
            b.AddRange(fields(i))
        Next
        b(1) = CByte(b.Count)
        Return b.ToArray()
    End Function

    Public Sub Close()
        udp.Close()
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Call New Unit(args(0), args(1), args(2), args(3), args(4)).Serve()
    End Sub
End Class
