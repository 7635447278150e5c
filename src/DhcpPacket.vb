Imports System.Net

Public Class DhcpPacket
    ' DHCP message types
    Private Const DHCP_DISCOVER As Byte = 1
    Private Const DHCP_OFFER As Byte = 2
    Private Const DHCP_REQUEST As Byte = 3
    Private Const DHCP_ACK As Byte = 5
    Private Const DHCP_NAK As Byte = 6

    ' Operation codes
    Private Const BOOTREQUEST As Byte = 1
    Private Const BOOTREPLY As Byte = 2

    ' DHCP Option codes
    Private Const OPTION_PAD As Byte = 0
    Private Const OPTION_SUBNET_MASK As Byte = 1
    Private Const OPTION_ROUTER As Byte = 3
    Private Const OPTION_DNS As Byte = 6
    Private Const OPTION_HOST_NAME As Byte = 12
    Private Const OPTION_REQUESTED_IP As Byte = 50
    Private Const OPTION_LEASE_TIME As Byte = 51
    Private Const OPTION_DHCP_MESSAGE_TYPE As Byte = 53
    Private Const OPTION_SERVER_ID As Byte = 54
    Private Const OPTION_CLIENT_FQDN As Byte = 81
    Private Const OPTION_CAPWAP_AC_Address As Byte = 138
    Private Const OPTION_END As Byte = 255
    Public Shared Property ServerIP As IPAddress
    Public Shared Property Option138IP As IPAddress
    Public Shared Property SubnetMask As IPAddress = IPAddress.Parse("255.255.255.0")
    ' --- Public packet parsing helpers ---

    ' Return True if the packet is a DHCP DISCOVER
    Public Shared Function IsDiscover(packet As Byte()) As Boolean
        Return GetMessageType(packet) = DHCP_DISCOVER
    End Function

    ' Return True if the packet is a DHCP REQUEST
    Public Shared Function IsRequest(packet As Byte()) As Boolean
        Return GetMessageType(packet) = DHCP_REQUEST
    End Function

    ' Parse client MAC address from packet (hyphen-separated hex pairs, uppercase)
    Public Shared Function ParseMac(packet As Byte()) As String
        Return BitConverter.ToString(packet, 28, 6)
    End Function

    ' Parse requested IP from DHCP option 50
    Public Shared Function ParseRequestedIP(packet As Byte()) As IPAddress
        Dim optData As Byte() = Nothing
        If TryGetOption(packet, OPTION_REQUESTED_IP, optData) AndAlso optData.Length = 4 Then
            Return New IPAddress(optData)
        End If
        Return Nothing
    End Function

    ' Parse hostname from DHCP option 12
    Public Shared Function ParseHostName(packet As Byte()) As String
        Dim i As Integer = 240  ' beginning of options (after magic cookie)

        While i < packet.Length
            Dim code = packet(i)
            If code = OPTION_END Then Exit While
            If code = OPTION_PAD Then
                i += 1
            Else
                If i + 1 >= packet.Length Then Exit While
                Dim length = packet(i + 1)
                If i + 2 + length > packet.Length Then Exit While
                If code = OPTION_HOST_NAME AndAlso length > 0 Then
                    Return System.Text.Encoding.ASCII.GetString(packet, i + 2, length)
                End If
                i += 2 + length
            End If
        End While

        Return ""
    End Function

    ' Parse FQDN from DHCP option 81
    Public Shared Function ParseFqdn(packet As Byte()) As String
        Dim optData As Byte() = Nothing
        If TryGetOption(packet, OPTION_CLIENT_FQDN, optData) AndAlso optData.Length > 3 Then
            Return System.Text.Encoding.ASCII.GetString(optData, 3, optData.Length - 3)
        End If
        Return Nothing
    End Function


    ' --- Internal helpers ---

    ' Parse DHCP message type from options
    Private Shared Function GetMessageType(packet As Byte()) As Byte
        Dim optData As Byte() = Nothing
        If TryGetOption(packet, OPTION_DHCP_MESSAGE_TYPE, optData) AndAlso optData.Length = 1 Then
            Return optData(0)
        End If
        Return 0
    End Function

    ' Generic option parser
    Private Shared Function TryGetOption(packet As Byte(), optionCode As Byte, ByRef data As Byte()) As Boolean
        Dim i As Integer = 240  ' beginning of options (after magic cookie)

        While i < packet.Length
            Dim code = packet(i)
            If code = OPTION_END Then Exit While
            If code = OPTION_PAD Then
                i += 1
                Continue While
            End If
            If i + 1 >= packet.Length Then Exit While ' prevent overrun
            Dim length = packet(i + 1)
            If i + 2 + length > packet.Length Then Exit While ' prevent overrun
            If code = optionCode Then
                data = New Byte(length - 1) {}
                Array.Copy(packet, i + 2, data, 0, length)
                Return True
            End If
            i += 2 + length
        End While

        Return False
    End Function

    Public Shared Function BuildOffer(request As Byte(), offerIP As IPAddress, leaseSeconds As Integer) As Byte()
        Return BuildResponse(request, DHCP_OFFER, offerIP, leaseSeconds)
    End Function

    Public Shared Function BuildAck(request As Byte(), assignedIP As IPAddress, leaseSeconds As Integer) As Byte()
        Return BuildResponse(request, DHCP_ACK, assignedIP, leaseSeconds)
    End Function

    Public Shared Function BuildNak(request As Byte()) As Byte()
        Return BuildResponse(request, DHCP_NAK, IPAddress.Any, 0)
    End Function

    Private Shared Function BuildResponse(request As Byte(), msgType As Byte, ip As IPAddress, leaseSeconds As Integer) As Byte()
        Dim response(311) As Byte  ' fixed size for typical DHCP packet

        ' --- BOOTP header ---
        response(0) = BOOTREPLY
        response(1) = 1 ' HTYPE Ethernet
        response(2) = 6 ' HLEN MAC
        response(3) = 0 ' Hops
        Array.Copy(request, 4, response, 4, 4) ' XID
        Array.Copy(ip.GetAddressBytes(), 0, response, 16, 4) ' yiaddr (your IP)
        Array.Copy(request, 28, response, 28, 6) ' CHADDR (client MAC)

        ' --- Magic cookie ---
        response(236) = 99
        response(237) = 130
        response(238) = 83
        response(239) = 99

        ' --- DHCP options ---
        Dim options As New System.Collections.Generic.List(Of Byte)

        ' Message type
        options.AddRange({OPTION_DHCP_MESSAGE_TYPE, 1, msgType})

        ' Subnet mask
        options.AddRange({OPTION_SUBNET_MASK, 4})
        options.AddRange(DhcpPacket.SubnetMask.GetAddressBytes())

        ' Router, DNS (the server's own address)
        Dim serverIPBytes() = DhcpPacket.ServerIP.GetAddressBytes()
        options.AddRange({OPTION_ROUTER, 4})
        options.AddRange(serverIPBytes)
        options.AddRange({OPTION_DNS, 4})
        options.AddRange(serverIPBytes)

        ' Server ID (DHCP server's IP)
        options.AddRange({OPTION_SERVER_ID, 4})
        options.AddRange(serverIPBytes)


        ' Lease time
        Dim leaseBytes = BitConverter.GetBytes(IPAddress.HostToNetworkOrder(leaseSeconds))
        options.AddRange({OPTION_LEASE_TIME, 4})
        options.AddRange(leaseBytes)

        ' Control and Provisioning of Wireless Access Points (CAPWAP)
        ' controller IPv4 address
        If DhcpPacket.Option138IP IsNot Nothing Then
            options.AddRange({OPTION_CAPWAP_AC_Address, 4})
            options.AddRange(DhcpPacket.Option138IP.GetAddressBytes())
        End If

        ' End option
        options.Add(OPTION_END)

        ' Copy options into response
        Array.Copy(options.ToArray(), 0, response, 240, options.Count)

        Return response
    End Function


End Class
