Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Public Class NetworkConfiguratorTests

    ''' <summary>
    ''' Returns the adapter's first IPv4 unicast address, or Nothing when it has none; Single throws
    ''' when no adapter has that name.
    ''' </summary>
    Private Shared Function IPv4Of(name As String) As UnicastIPAddressInformation
        Return NetworkInterface.GetAllNetworkInterfaces().Single(Function(n) n.Name = name).
            GetIPProperties().UnicastAddresses.FirstOrDefault(Function(a) a.Address.AddressFamily = AddressFamily.InterNetwork)
    End Function

    <Fact>
    Public Sub SetStaticIPGivesLan1TheAddressAndEnableDhcpRemovesIt()
        ' The mask is checked too, to confirm the /25 prefix reached the adapter; the empty string
        ' gives no gateway.
        Assert.True(NetworkConfigurator.SetStaticIP("lan1", "10.99.1.5", "255.255.255.128", ""))
        Dim address = IPv4Of("lan1")
        Assert.Equal("10.99.1.5", address.Address.ToString())
        Assert.Equal("255.255.255.128", address.IPv4Mask.ToString())

        Assert.True(NetworkConfigurator.EnableDHCP("lan1"))
        ' Going back to DHCP leaves lan1 with no IPv4 address at all.
        Assert.Null(IPv4Of("lan1"))
    End Sub

    <Fact>
    Public Sub SetStaticIPOfTextThatIsNoAddressChangesNothing()
        Assert.False(NetworkConfigurator.SetStaticIP("lan0", "10.99.0.x", "255.255.255.0", ""))
        Assert.Equal("10.99.0.1", IPv4Of("lan0").Address.ToString())
    End Sub

    <Fact>
    Public Sub RestartOfAnAdapterThatDoesNotExistIsFalse()
        ' An unknown adapter gives False rather than an exception.
        Assert.False(NetworkConfigurator.RestartNetworkAdapter("no-such-adapter"))
    End Sub

End Class
