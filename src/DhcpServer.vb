Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class DhcpServer

    ' Events for UI updates (logs and lease table)
    Public Event LogEvent(msg As String)
    Public Event LeaseUpdateEvent()


    ''' <summary>
    ''' LeaseSeconds is read on every OFFER and ACK and passed both to the packet builder and to
    ''' LeaseTable.AddLease, so a change affects only packets sent after it.
    ''' </summary>
    Public Property LeaseSeconds As Integer = 600  ' 10 minutes

    Private listener As UdpClient
    Private pool As IpPool
    Private bindIP As IPAddress
    Private running As Boolean
    Private leaseTimer As Timer

    Public Sub New(pool As IpPool, bindIP As IPAddress)
        Me.pool = pool
        Me.bindIP = bindIP
        ' ServerIP is set through the DhcpPacket type name, so all server instances share the one
        ' value and the last one constructed wins.
        DhcpPacket.ServerIP = bindIP
    End Sub

    ' Begin listening for DHCP clients in a background thread
    Public Sub Start()
        ' Leases must be loaded before MarkUsedIPs runs, or the pool would treat addresses that
        ' are already leased as free.
        LeasePersistence.LoadLeases()
        ' Mark all loaded leases as used in the pool
        pool.MarkUsedIPs()

        running = True
        listener = New UdpClient(New IPEndPoint(bindIP, 67))
        ' The one-second timeout makes Receive return regularly, so ListenLoop sees running become
        ' False even when no traffic arrives.
        listener.Client.ReceiveTimeout = 1000

        ' As a background thread, the listener does not keep the process alive after the
        ' foreground threads exit.
        Dim listenThread As New Thread(AddressOf ListenLoop) With {
            .IsBackground = True
        }
        listenThread.Start()

        ' Start periodic lease cleanup every 30 seconds
        leaseTimer = New Timer(AddressOf LeaseTimerCallback, Nothing, 0, 30000)
    End Sub

    ' Stop the DHCP server and release resources
    Public Sub StopServer()
        ' running is cleared before Close so that the exception thrown out of the interrupted
        ' Receive is not logged.
        running = False
        Try
            listener.Close()
        Catch
        End Try
        ' leaseTimer is Nothing if Start never ran; a Nothing listener is covered by the empty
        ' Catch above.
        If leaseTimer IsNot Nothing Then
            leaseTimer.Dispose()
        End If
    End Sub

    ' Periodic cleanup of expired leases
    Private Sub LeaseTimerCallback(state As Object)
        ' The timer runs this on a thread-pool thread, alongside ListenLoop, so LeaseUpdateEvent
        ' handlers must marshal any UI work themselves.
        LeaseTable.Cleanup()
        RaiseEvent LeaseUpdateEvent()
    End Sub

    ' Listen loop accepts DHCP DISCOVER and REQUEST packets
    Private Sub ListenLoop()
        While running
            Try
                Dim remoteEP As New IPEndPoint(IPAddress.Any, 0)
                Dim data = listener.Receive(remoteEP)

                Dim mac = DhcpPacket.ParseMac(data)
                Dim hostname = DhcpPacket.ParseHostName(data)

                ' Packets that are neither DISCOVER nor REQUEST are dropped without a reply or a
                ' log entry.
                If DhcpPacket.IsDiscover(data) Then
                    HandleDiscover(mac, hostname, data)
                ElseIf DhcpPacket.IsRequest(data) Then
                    HandleRequest(mac, hostname, data)
                End If

            Catch ex As SocketException When ex.SocketErrorCode = SocketError.TimedOut
                ' No packet within ReceiveTimeout; check running and listen again.
            Catch ex As Exception
                ' Closing the listener on stop interrupts Receive; only errors while running are logged.
                If running Then RaiseEvent LogEvent($"{DateTime.Now:HH:mm:ss} ERROR {ex.Message}")
            End Try
        End While
    End Sub

    Private Sub HandleDiscover(mac As String, hostname As String, data As Byte())
        Dim offerIP As IPAddress

        ' A MAC that already holds a lease is offered the same address again instead of taking a
        ' new one from the pool.
        If LeaseTable.HasLease(mac) Then
            offerIP = LeaseTable.GetLeasedIP(mac)
        Else
            offerIP = pool.GetNextAvailableIP()
        End If

        If offerIP IsNot Nothing Then
            Dim offer = DhcpPacket.BuildOffer(data, offerIP, LeaseSeconds)
            listener.Send(offer, offer.Length, New IPEndPoint(IPAddress.Broadcast, 68))
            ' The offered address is recorded as a lease at once, which reserves it until the
            ' client's REQUEST or a later cleanup.
            LeaseTable.AddLease(mac, offerIP, LeaseSeconds, hostname)
            RaiseEvent LogEvent($"{DateTime.Now:HH:mm:ss} OFFER {mac} ({hostname}) → {offerIP}")
            RaiseEvent LeaseUpdateEvent()
        End If
    End Sub

    Private Sub HandleRequest(mac As String, hostname As String, data As Byte())
        Dim requestedIP = DhcpPacket.ParseRequestedIP(data)
        Dim assignedIP As IPAddress = Nothing
        ' A renewing client sends its address in ciaddr and no option 50.
        Dim clientIP As New IPAddress(data.Skip(12).Take(4).ToArray())
        If requestedIP Is Nothing AndAlso Not clientIP.Equals(IPAddress.Any) Then requestedIP = clientIP

        If LeaseTable.HasLease(mac) Then
            Dim existingIP = LeaseTable.GetLeasedIP(mac)
            If requestedIP IsNot Nothing AndAlso requestedIP.Equals(existingIP) Then
                assignedIP = existingIP
            End If
        Else
            If requestedIP IsNot Nothing AndAlso pool.IsAvailable(requestedIP) Then
                assignedIP = requestedIP
            ElseIf requestedIP Is Nothing Then
                assignedIP = pool.GetNextAvailableIP()
            End If
        End If

        If assignedIP IsNot Nothing Then
            LeaseTable.AddLease(mac, assignedIP, LeaseSeconds, hostname)
            Dim ack = DhcpPacket.BuildAck(data, assignedIP, LeaseSeconds)
            listener.Send(ack, ack.Length, New IPEndPoint(IPAddress.Broadcast, 68))
            RaiseEvent LogEvent($"{DateTime.Now:HH:mm:ss} ASSIGNED {mac} ({hostname}) → {assignedIP}")
        Else
            Dim nak = DhcpPacket.BuildNak(data)
            listener.Send(nak, nak.Length, New IPEndPoint(IPAddress.Broadcast, 68))
            ' requestedIP can be Nothing here, for example when the pool is exhausted, and it then
            ' shows as empty in the log.
            RaiseEvent LogEvent($"{DateTime.Now:HH:mm:ss} NAK {mac} requested {requestedIP}")
        End If
        RaiseEvent LeaseUpdateEvent()
    End Sub

End Class
