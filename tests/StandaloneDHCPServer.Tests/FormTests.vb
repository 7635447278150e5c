''' <summary>
''' Drives Form1 and frmHttpSelector through their controls: the title, adapter list and default
''' range; Refresh refilling a cleared range; an adapter given a /25 address by NetworkConfigurator;
''' lstLog's InvokeRequired from a worker thread; and the protocol choice.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub StartShowsVersionTrademarkAndTheLanAdapterWithItsRange()
        Using form As New Form1()
            form.Show()
            Assert.Contains(GetType(Form1).Assembly.GetName().Version.ToString(), form.Text)
            Assert.Equal("Design By: Alex Morgan", form.Controls.Find("txtDesignBy", True)(0).Text)
            Assert.Contains("lan0 (10.99.0.1)", form.cmbInterfaces.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal("10.99.0.100", form.txtStartIP.Text)
            Assert.Equal("10.99.0.110", form.txtEndIP.Text)

            form.txtStartIP.Text = ""
            form.btnRefresh.PerformClick()
            Assert.Contains("lan0 (10.99.0.1)", form.cmbInterfaces.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal("10.99.0.100", form.txtStartIP.Text)

            ' An adapter on a /25 gets a range inside its subnet, and clients get its mask.
            Assert.True(NetworkConfigurator.SetStaticIP("lan1", "10.99.1.130", "255.255.255.128", ""))
            Try
                form.btnRefresh.PerformClick()
                form.cmbInterfaces.SelectedItem = form.cmbInterfaces.Items.Cast(Of NicItem).Single(Function(n) n.Name = "lan1")
                Assert.Equal({"10.99.1.228", "10.99.1.238"}, {form.txtStartIP.Text, form.txtEndIP.Text})
                form.btnStart.PerformClick()
                ' While the server runs on lan1, an offer built directly carries lan1's /25 mask
                ' in option 1.
                Dim offer = DhcpPacket.BuildOffer(Packet(1, 1), Net.IPAddress.Parse("10.99.1.228"), 60)
                Assert.Equal(New Byte() {255, 255, 255, 128}, TestLan.Options(offer)(1))
                form.btnStart.PerformClick()
            Finally
                ' Puts lan1 back on DHCP even when an assertion fails, so later tests find it with
                ' no address.
                NetworkConfigurator.EnableDHCP("lan1")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LogAsksForAnInvokeFromAnotherThreadBeforeTheLogsTabIsShown()
        Using form As New Form1()
            form.Show()
            Dim invokeRequired As Boolean
            ' InvokeRequired is False on every thread while a control has no handle, so True shows
            ' lstLog's handle exists even though its tab was never shown.
            Dim worker As New Threading.Thread(Sub() invokeRequired = form.lstLog.InvokeRequired)
            worker.Start()
            worker.Join()
            Assert.True(invokeRequired)
        End Using
    End Sub

    <Fact>
    Public Sub HttpSelectorDefaultsToHttpsAndHttpChoiceTurnsItOff()
        Using selector As New frmHttpSelector("10.99.0.100")
            selector.Show()
            selector.btnOpen.PerformClick()
            ' Clicking Open without touching the protocol box leaves HTTPS chosen.
            Assert.True(selector.UseHttps)
            Assert.Equal(DialogResult.OK, selector.DialogResult)
        End Using
        Using selector As New frmHttpSelector("10.99.0.100")
            selector.Show()
            selector.cbProtocol.SelectedItem = "HTTP"
            selector.btnOpen.PerformClick()
            Assert.False(selector.UseHttps)
        End Using
    End Sub

End Class
