Imports System.IO
Imports System.Xml.Serialization

''' <summary>The server as Form1 starts it, on lan0, with clients sending by unicast.</summary>
Public Class DhcpServerTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test drives its own Form1.
    ''' </summary>
    Private ReadOnly form As New Form1()

    ''' <summary>
    ''' LeaseTable.Leases is reached through the type and shared by all forms, so clearing it and
    ''' deleting leases.xml keeps one test's leases from being offered or refused in the next.
    ''' </summary>
    Public Sub New()
        File.Delete("leases.xml")
        LeaseTable.Leases.Clear()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops a server the test left running, so the next test can start one again.
        If form.btnStart.Text = "Stop" Then form.btnStart.PerformClick()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' A two-minute lease is why the offer's option 51 reads 0,0,0,120, which is 120 seconds.
    ''' </summary>
    Private Sub StartServer(endIP As String, Optional option138 As String = "")
        form.txtStartIP.Text = "10.99.0.100"
        form.txtEndIP.Text = endIP
        form.txtOption138IP.Text = option138
        form.leaseMinutes.Value = 2
        form.btnStart.PerformClick()
    End Sub

    Private Function Log() As List(Of String)
        Return form.lstLog.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToList()
    End Function

    <Fact>
    Public Sub DiscoverIsOfferedAndRequestAckedLoggedAndShownInTheGrid()
        ' A start that fails leaves the window stopped.
        Using closeMessageBox As New Windows.Forms.Timer With {.Interval = 300, .Enabled = True}
            ' The refused start opens a message box that blocks PerformClick; this timer closes
            ' every open form except the test's window so the click can return.
            AddHandler closeMessageBox.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToList().ForEach(Sub(f) f.Close())
            StartServer("10.99.0.110", "no address")
        End Using
        Assert.Equal({"Start", "True"}, {form.btnStart.Text, form.txtStartIP.Enabled.ToString()})
        StartServer("no address")
        Assert.Equal({"Start", "True"}, {form.btnStart.Text, form.txtStartIP.Enabled.ToString()})
        Assert.Single(Log(), Function(l) l.StartsWith("ERROR: "))

        StartServer("10.99.0.110", "10.99.0.5")
        Assert.Equal("DHCP Server started on lan0 (10.99.0.1)", form.lblmsg.Text)

        ' A DISCOVER from MAC 02-00-00-00-00-01 gets the first free address, with option 54 set to
        ' the server's address, option 138 to the address given at start, and options 3 and 6 both
        ' set to the server's address.
        Dim offer = Exchange(Packet(1, 1, HostNameOption("alpha")))
        Dim options = TestLan.Options(offer)
        Assert.Equal(2, options(53)(0))
        Assert.Equal("10.99.0.100", YourIP(offer))
        Assert.Equal(ServerIP.GetAddressBytes(), options(54))
        Assert.Equal(New Byte() {0, 0, 0, 120}, options(51))
        Assert.Equal(New Byte() {10, 99, 0, 5}, options(138))
        Assert.Equal({ServerIP.GetAddressBytes(), ServerIP.GetAddressBytes()}, {options(3), options(6)})

        ' A REQUEST for the offered address is ACKed, and the lease keeps the host name from
        ' option 12.
        Dim ack = Exchange(Packet(1, 3, HostNameOption("alpha"), RequestedIPOption("10.99.0.100")))
        Assert.Equal(5, TestLan.Options(ack)(53)(0))
        Assert.Equal("10.99.0.100", YourIP(ack))
        Assert.Equal("alpha", LeaseTable.Leases(Mac(1)).HostName)

        ' The same client asking for a different address in range is refused with type 6.
        Dim nak = Exchange(Packet(1, 3, RequestedIPOption("10.99.0.105")))
        Assert.Equal(6, TestLan.Options(nak)(53)(0))
        ' A client without a lease asking for a taken or a foreign address is refused too.
        Assert.Equal(6, TestLan.Options(Exchange(Packet(2, 3, RequestedIPOption("10.99.0.100"))))(53)(0))
        ' An address outside 10.99.0.x is refused as well.
        Assert.Equal(6, TestLan.Options(Exchange(Packet(3, 3, RequestedIPOption("192.168.1.50"))))(53)(0))

        ' Log lines are added through the window's message loop, so messages are pumped before the
        ' log is read.
        Pump(0.3)
        Assert.Single(Log(), Function(l) l.Contains($"OFFER {Mac(1)} (alpha) → 10.99.0.100"))
        Assert.Single(Log(), Function(l) l.Contains($"ASSIGNED {Mac(1)} (alpha) → 10.99.0.100"))
        Assert.Single(Log(), Function(l) l.Contains($"NAK {Mac(1)} requested 10.99.0.105"))
        ' Each lease update replaces the lease lines rather than adding to them.
        Assert.Single(Log(), Function(l) l.Contains(" LEASE: "))

        ' The grid is checked after 1.2 s of pumping and shows one row, the lease ACKed for MAC 1,
        ' not this entry for MAC 9.
        LeaseTable.AddLease(Mac(9), Net.IPAddress.Parse("10.99.0.109"), -1)
        Pump(1.2)
        Assert.Equal(1, form.dgvLeases.Rows.Count)
        Dim row = form.dgvLeases.Rows(0).Cells
        Assert.Equal({"10.99.0.100", Mac(1), "alpha"}, {row("IP").Value, row("MAC").Value, row("HOST").Value})
        ' With a two-minute lease and a few seconds gone, the remaining time shown starts with
        ' 00:01:.
        Assert.StartsWith("00:01:", row("LeaseTime").Value.ToString())

        ' A renewal names the leased address in ciaddr alone.
        Dim renewal = Packet(1, 3)
        ' Bytes 12 to 15 of the BOOTP header are ciaddr; this request has no option 50.
        Net.IPAddress.Parse("10.99.0.100").GetAddressBytes().CopyTo(renewal, 12)
        Dim renewed = Exchange(renewal)
        Assert.Equal(5, TestLan.Options(renewed)(53)(0))
        Assert.Equal("10.99.0.100", YourIP(renewed))
    End Sub

    <Fact>
    Public Sub FullRangeOffersNothing()
        StartServer("10.99.0.100")
        Assert.NotNull(Exchange(Packet(1, 1)))
        Assert.Null(Exchange(Packet(2, 1)))
    End Sub

    <Fact>
    Public Sub LeasesAreKeptAcrossStopAndStartAndNotHandedToAnother()
        Dim expired As New LeaseEntry With {.MAC = Mac(9), .IP = Net.IPAddress.Parse("10.99.0.100"), .Expiration = DateTime.Now.AddMinutes(-1)}
        Using file As New FileStream("leases.xml", FileMode.Create)
            Call New XmlSerializer(GetType(List(Of LeaseEntry))).Serialize(file, New List(Of LeaseEntry) From {expired})
        End Using
        StartServer("10.99.0.110")
        Assert.False(LeaseTable.Leases.ContainsKey(Mac(9)))
        Assert.Equal("10.99.0.100", YourIP(Exchange(Packet(1, 1))))
        Exchange(Packet(1, 3, RequestedIPOption("10.99.0.100")))

        ' The second click stops the server, and the stop leaves the log empty.
        form.btnStart.PerformClick()
        Assert.Empty(Log())
        ' With memory cleared, only leases.xml can keep MAC 1's address reserved after the
        ' restart: MAC 2 then gets .101 and MAC 1 gets .100 back.
        LeaseTable.Leases.Clear()
        StartServer("10.99.0.110")

        Assert.Equal("10.99.0.101", YourIP(Exchange(Packet(2, 1))))
        Assert.Equal("10.99.0.100", YourIP(Exchange(Packet(1, 1))))
    End Sub

End Class
