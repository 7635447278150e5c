''' <summary>
''' Builds requests with TestLan.Packet and checks DhcpPacket's static readers on them, once on a
''' complete REQUEST and once on a DISCOVER whose last option is cut short.
''' </summary>
Public Class DhcpPacketTests

    <Fact>
    Public Sub RequestFieldsAreParsed()
        ' Option 81 has length 12: three flag and code bytes of zero, then the nine ASCII bytes of
        ' "alpha.lan".
        Dim fqdn = New Byte() {81, 12, 0, 0, 0}.Concat(Text.Encoding.ASCII.GetBytes("alpha.lan")).ToArray()
        Dim request = Packet(7, 3, HostNameOption("alpha"), RequestedIPOption("10.99.0.104"), fqdn)

        Assert.True(DhcpPacket.IsRequest(request))
        Assert.False(DhcpPacket.IsDiscover(request))
        Assert.Equal(Mac(7), DhcpPacket.ParseMac(request))
        Assert.Equal("alpha", DhcpPacket.ParseHostName(request))
        Assert.Equal("10.99.0.104", DhcpPacket.ParseRequestedIP(request).ToString())
        Assert.Equal("alpha.lan", DhcpPacket.ParseFqdn(request))
    End Sub

    <Fact>
    Public Sub TruncatedOptionEndsParsing()
        Dim request = Packet(7, 1, HostNameOption("alpha"))
        ' Dropping three bytes removes the end marker 255 and the last two letters of "alpha", so
        ' the host-name option claims five bytes where only three remain.
        Dim truncated = request.Take(request.Length - 3).ToArray()

        ' The message-type option before the cut still reads as DISCOVER, while the cut option
        ' gives an empty host name and no requested address.
        Assert.True(DhcpPacket.IsDiscover(truncated))
        Assert.Equal("", DhcpPacket.ParseHostName(truncated))
        Assert.Null(DhcpPacket.ParseRequestedIP(truncated))
    End Sub

End Class
