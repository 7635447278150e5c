Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A DHCP client on stubs/lan.sh's LAN: it sends by unicast to the server on lan0 (10.99.0.1) and
''' reads the broadcast reply, pumping the window's messages while it waits.
''' </summary>
Module TestLan
    Public ReadOnly ServerIP As IPAddress = IPAddress.Parse("10.99.0.1")

    Public Function Mac(n As Byte) As String
        Return "02-00-00-00-00-" & n.ToString("X2")
    End Function

    Public Function HostNameOption(name As String) As Byte()
        Return New Byte() {12, CByte(name.Length)}.Concat(Text.Encoding.ASCII.GetBytes(name)).ToArray()
    End Function

    Public Function RequestedIPOption(ip As String) As Byte()
        Return New Byte() {50, 4}.Concat(IPAddress.Parse(ip).GetAddressBytes()).ToArray()
    End Function

    ''' <summary>A BOOTREQUEST from MAC 02-00-00-00-00-n, its xid n too, with these options.</summary>
    Public Function Packet(n As Byte, messageType As Byte, ParamArray options As Byte()()) As Byte()
        Dim p = New Byte(239) {}.ToList()
        p(0) = 1 : p(1) = 1 : p(2) = 6 : p(7) = n
        p(28) = 2 : p(33) = n
        p(236) = 99 : p(237) = 130 : p(238) = 83 : p(239) = 99
        p.AddRange({53, 1, messageType})
        For Each o In options
            p.AddRange(o)
        Next
        p.Add(255)
        Return p.ToArray()
    End Function

    ''' <summary>The reply's options by code.</summary>
    Public Function Options(reply As Byte()) As Dictionary(Of Byte, Byte())
        Dim found As New Dictionary(Of Byte, Byte())
        Dim i = 240
        While reply(i) <> 255
            found(reply(i)) = reply.Skip(i + 2).Take(reply(i + 1)).ToArray()
            i += 2 + reply(i + 1)
        End While
        Return found
    End Function

    Public Function YourIP(reply As Byte()) As String
        Return New IPAddress(reply.Skip(16).Take(4).ToArray()).ToString()
    End Function

    Public Sub Pump(seconds As Double)
        Dim until = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>The server's reply with the request's xid, or Nothing after two seconds.</summary>
    Public Function Exchange(request As Byte()) As Byte()
        Using client As New UdpClient()
            client.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            client.Client.Bind(New IPEndPoint(IPAddress.Any, 68))
            client.Send(request, request.Length, New IPEndPoint(ServerIP, 67))
            Dim until = DateTime.Now.AddSeconds(2)
            While DateTime.Now < until
                Application.DoEvents()
                If client.Available > 0 Then
                    Dim reply = client.Receive(Nothing)
                    If reply.Skip(4).Take(4).SequenceEqual(request.Skip(4).Take(4)) Then Return reply
                Else
                    Thread.Sleep(10)
                End If
            End While
        End Using
        Return Nothing
    End Function
End Module
