' Runs a DHCP server from a Windows Forms window and shows its leases. The adapter list holds the
' IPv4 addresses of physical Ethernet and Wi-Fi adapters that are up. Choosing one stores its mask
' in the shared DhcpPacket.SubnetMask and proposes a lease range inside its subnet. Start loads
' the saved leases, builds an IpPool from the range, drops addresses already leased and runs a
' DhcpServer bound to the adapter's address. Server events reach the UI through Invoke-marshalled
' Log and RefreshLeases, a timer redraws the lease grid, and leases are saved on Stop and on
' close.
Imports System.ComponentModel
Imports System.Net
Imports System.Net.NetworkInformation
Public Class Form1
    ''' <summary>
    ''' Holds the most recently created server; it stays assigned after StopServer, so Stop and
    ''' Close check only for Nothing before stopping it.
    ''' </summary>
    Dim server As DhcpServer

    ''' <summary>
    ''' Adds one combo item per IPv4 address, so an adapter with two IPv4 addresses appears twice;
    ''' items are matched later by adapter Name.
    ''' </summary>
    Private Sub NetworkAdapterDetection()
        cmbInterfaces.Items.Clear()
        Dim adapters = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter In adapters
            If adapter.OperationalStatus = OperationalStatus.Up AndAlso
               (adapter.NetworkInterfaceType = NetworkInterfaceType.Ethernet OrElse adapter.NetworkInterfaceType = NetworkInterfaceType.Wireless80211) Then
                Dim descLower = adapter.Description.ToLower()
                ' Adapters are skipped by description text, lower-cased first so "VMware" and
                ' "Hyper-V" match too.
                If descLower.Contains("virtual") OrElse descLower.Contains("hyper-v") OrElse descLower.Contains("vmware") OrElse descLower.Contains("loopback") Then
                    Continue For
                End If
                For Each ua In adapter.GetIPProperties().UnicastAddresses
                    If ua.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                        cmbInterfaces.Items.Add(New NicItem With {
                            .Name = adapter.Name,
                            .IP = ua.Address
                        })
                    End If
                Next
            End If
        Next
        ' Clear leaves SelectedIndex at -1, so setting 0 raises SelectedIndexChanged and fills the
        ' range boxes; with no adapters nothing is selected and the boxes keep their old text.
        If cmbInterfaces.Items.Count > 0 Then cmbInterfaces.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Looks up the adapter by Name and returns its first IPv4 address with that address's mask,
    ''' and its first IPv4 gateway; any value not found stays an empty string.
    ''' </summary>
    Private Sub GetAdapterInfo(adapterName As String, ByRef ip As String, ByRef subnet As String, ByRef gateway As String)
        ip = "" : subnet = "" : gateway = ""
        Dim adapters = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter In adapters
            If adapter.Name = adapterName Then
                Dim props = adapter.GetIPProperties()
                For Each ua In props.UnicastAddresses
                    If ua.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                        ip = ua.Address.ToString()
                        subnet = ua.IPv4Mask.ToString()
                        Exit For
                    End If
                Next
                For Each gw In props.GatewayAddresses
                    If gw.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                        gateway = gw.Address.ToString()
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Version As Version = Asm.GetName.Version
        Me.Text = "DHCP Server Lite - Version: " & Version.ToString

        ' Dynamically set the copyright and trademark info in txtCopyright and txtDesignBy
        Dim trademarkAttr = CType(Attribute.GetCustomAttribute(Asm, GetType(System.Reflection.AssemblyTrademarkAttribute)), System.Reflection.AssemblyTrademarkAttribute)

        Dim assemblyYear As Integer = 2025
        Dim currentYear As Integer = DateTime.Now.Year
        txtCopyright.Text = $"Copyright © {assemblyYear} - {currentYear}. All rights reserved."
        txtDesignBy.Text = trademarkAttr.Trademark


        btnStart.FlatStyle = FlatStyle.Flat
        btnStart.FlatAppearance.BorderSize = 2
        btnStart.BackColor = Color.Green
        btnStart.ForeColor = Color.White

        NetworkAdapterDetection()
        InitializeLeaseGrid()
        ' lstLog marshals Log and RefreshLeases; make its handle now, as it sits on the Logs tab and Mono's InvokeRequired is False for a control with none
        Dim logHandle As IntPtr = lstLog.Handle

    End Sub
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        NetworkAdapterDetection()
    End Sub
    ''' <summary>
    ''' The border gets the same colour as the background, so the 2-pixel flat border set in
    ''' Form1_Load blends into the button.
    ''' </summary>
    Private Sub SetBtnStartColor(backColor As Color)
        btnStart.BackColor = backColor
        btnStart.FlatAppearance.BorderColor = backColor
    End Sub

    ''' <summary>
    ''' Puts the window in its stopped state: a green Start button and the range and adapter editable.
    ''' </summary>
    Private Sub ShowStopped()
        btnStart.Text = "Start"
        SetBtnStartColor(Color.Green)
        txtStartIP.Enabled = True
        txtEndIP.Enabled = True
        cmbInterfaces.Enabled = True
    End Sub

    ''' <summary>
    ''' Scans every adapter for a unicast address equal to the selected one to get its mask; if no
    ''' match is found, the mask and range are left unchanged.
    ''' </summary>
    Private Sub cmbInterfaces_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbInterfaces.SelectedIndexChanged
        Dim selectedNic = TryCast(cmbInterfaces.SelectedItem, NicItem)
        If selectedNic Is Nothing Then Exit Sub

        Dim ip As IPAddress = selectedNic.IP
        Dim mask As IPAddress = Nothing

        ' Find the subnet mask for the selected IP
        For Each adapter In NetworkInterface.GetAllNetworkInterfaces()
            For Each ua In adapter.GetIPProperties().UnicastAddresses
                If ua.Address.Equals(ip) Then
                    mask = ua.IPv4Mask
                End If
            Next
        Next

        If mask Is Nothing Then Exit Sub
        ' A shared value, overwritten on every adapter change, including while a server runs.
        DhcpPacket.SubnetMask = mask

        ' Calculate network address from IP and subnet mask
        Dim ipBytes = ip.GetAddressBytes()
        Dim maskBytes = mask.GetAddressBytes()
        Dim networkBytes(3) As Byte

        For i As Integer = 0 To 3
            networkBytes(i) = ipBytes(i) And maskBytes(i)
        Next

        ' Fill txtStartIP and txtEndIP with host numbers 100 to 110, kept inside the adapter's subnet
        txtStartIP.Text = $"{networkBytes(0)}.{networkBytes(1)}.{networkBytes(2)}.{networkBytes(3) Or (100 And Not maskBytes(3))}"
        txtEndIP.Text = $"{networkBytes(0)}.{networkBytes(1)}.{networkBytes(2)}.{networkBytes(3) Or (110 And Not maskBytes(3))}"
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ' Running or stopped state is kept only in the button caption, so the captions "Start" and
        ' "Stop" must match these checks.
        If btnStart.Text = "Start" Then
            btnStart.Text = "Stop"
            txtStartIP.Enabled = False
            txtEndIP.Enabled = False
            cmbInterfaces.Enabled = False
            SetBtnStartColor(Color.Red)

            ' Loads the saved leases before the pool is built, so MarkUsedIPs can see them.
            LeasePersistence.LoadLeases()

            'if Option138IP has value, set it
            If Not String.IsNullOrWhiteSpace(txtOption138IP.Text) Then
                Dim ip As IPAddress = Nothing
                If IPAddress.TryParse(txtOption138IP.Text, ip) Then
                    DhcpPacket.Option138IP = ip
                Else
                    MessageBox.Show("Invalid IP for Option 138. Please enter a valid IPv4 address.")
                    ' No server was started, so the window goes back to its stopped state.
                    ShowStopped()
                    Exit Sub
                End If
            Else
                ' A blank box clears any Option 138 address left from an earlier run.
                DhcpPacket.Option138IP = Nothing
            End If

            ' Any exception from building the pool, creating the server or starting it ends here.
            ' No selected adapter also lands here, because nic is Nothing and nic.IP throws.
            Try
                ' Initialize the IP pool from textbox values
                Dim pool = IpPool.Generate(txtStartIP.Text, txtEndIP.Text)
                ' Remove any IPs that are already in the lease table
                pool.MarkUsedIPs()

                Dim nic As NicItem = TryCast(cmbInterfaces.SelectedItem, NicItem)
                server = New DhcpServer(pool, nic.IP)
                ' leaseMinutes.Value is a Decimal; for example 90 minutes becomes 5400 seconds.
                server.LeaseSeconds = Convert.ToInt32(leaseMinutes.Value) * 60 ' Convert minutes to seconds

                ' Handlers are attached before Start, so events raised as soon as the server runs
                ' are not lost.
                AddHandler server.LogEvent, Sub(msg) Log(msg)
                AddHandler server.LeaseUpdateEvent, Sub() RefreshLeases()
                server.Start()

                LogStatus($"DHCP Server started on {nic}")
                LeasePersistence.LoadLeases()

                Log("DHCP Server started")


            Catch ex As Exception
                Log("ERROR: " & ex.Message)
                ' No server runs, so the window goes back to its stopped state.
                ShowStopped()
            End Try
        Else
            ' Leases are saved before the server is stopped; Log("") then clears the log list
            ' through Log's empty-string rule.
            LeasePersistence.SaveLeases()

            If server IsNot Nothing Then server.StopServer()
            LogStatus("DHCP Server stopped.")
            Log("")
            ShowStopped()
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Me.Close raises Closing, which saves the leases, so no save is needed here.
        If server IsNot Nothing Then server.StopServer()
        Me.Close()
    End Sub

    ''' <summary>
    ''' An empty message clears the list instead of adding a line. That path does not marshal, and
    ''' it is only called from button handlers on the UI thread.
    ''' </summary>
    Private Sub Log(msg As String)
        If msg = "" Then
            lstLog.Items.Clear()
        Else
            If lstLog.InvokeRequired Then
                lstLog.Invoke(Sub() lstLog.Items.Add(msg))
            Else
                lstLog.Items.Add(msg)
            End If
        End If
    End Sub

    Private Sub LogStatus(msg As String)
        If StatusStrip1.InvokeRequired Then
            ' lblmsg belongs to StatusStrip1, so the strip's thread check covers it.
            StatusStrip1.Invoke(Sub() lblmsg.Text = msg)
        Else
            lblmsg.Text = msg
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid from LeaseTable on every timer tick. The selected row is remembered
    ''' by its IP text and the top visible row by its index, because Rows.Clear loses both.
    ''' </summary>
    Private Sub RefreshLeasesTable()
        If dgvLeases.InvokeRequired Then
            dgvLeases.Invoke(Sub() RefreshLeasesTable())
            Return
        End If

        ' Save scroll position
        Dim scrollIndex As Integer = -1
        Dim selectedIP As String = Nothing
        If dgvLeases.FirstDisplayedScrollingRowIndex >= 0 Then
            scrollIndex = dgvLeases.FirstDisplayedScrollingRowIndex
        End If
        If dgvLeases.SelectedRows.Count > 0 Then selectedIP = dgvLeases.SelectedRows(0).Cells("IP").Value.ToString()

        dgvLeases.Rows.Clear()
        LeaseTable.Cleanup()
        For Each lease In LeaseTable.Leases.Values
            ' The "hh" format shows only the hours part of the remaining time, so 1 day 2 hours
            ' left displays as 02:00:00.
            dgvLeases.Rows.Add(lease.IP.ToString(), lease.MAC, lease.HostName, (lease.Expiration - DateTime.Now).ToString("hh\:mm\:ss"))
        Next

        ' Restore selection by IP
        If selectedIP IsNot Nothing Then
            For Each row As DataGridViewRow In dgvLeases.Rows
                If row.Cells("IP").Value.ToString() = selectedIP Then
                    row.Selected = True
                    dgvLeases.CurrentCell = row.Cells(0)
                    Exit For
                End If
            Next
        End If

        ' Restore scroll position
        If scrollIndex >= 0 AndAlso scrollIndex < dgvLeases.RowCount Then
            dgvLeases.FirstDisplayedScrollingRowIndex = scrollIndex
        End If
    End Sub

    ''' <summary>
    ''' Replaces every earlier lease snapshot in the log with the current lease table. Other log
    ''' lines are kept, because only lines starting with a timestamp in the form written below and
    ''' then " LEASE: " match the Like pattern.
    ''' </summary>
    Private Sub RefreshLeases()
        ' Must run on UI thread
        If lstLog.InvokeRequired Then
            lstLog.Invoke(Sub() RefreshLeases())
            Return
        End If

        LeaseTable.Cleanup()
        ' Walks backwards so RemoveAt does not shift the items still to be checked.
        For i As Integer = lstLog.Items.Count - 1 To 0 Step -1
            If lstLog.Items(i).ToString() Like "####-##-## ##:##:## LEASE: *" Then
                lstLog.Items.RemoveAt(i)
            End If
        Next
        Dim timestamp As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        For Each lease In LeaseTable.Leases
            lstLog.Items.Add($"{timestamp} LEASE: {lease.Value}")
        Next
        ' Scrolls the log so its last line is visible.
        If lstLog.Items.Count > 0 Then lstLog.TopIndex = lstLog.Items.Count - 1
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Show current date and time on status bar
        lblDateTime.Text = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        RefreshLeasesTable()
    End Sub

    ''' <summary>
    ''' The column names "IP", "MAC", "HOST" and "LeaseTime" are the keys used by
    ''' RefreshLeasesTable, the double-click handler and the width settings below.
    ''' </summary>
    Private Sub InitializeLeaseGrid()
        ' Always set up columns and properties at startup
        dgvLeases.Columns.Clear()
        dgvLeases.Columns.Add("IP", "IP Address")
        dgvLeases.Columns.Add("MAC", "MAC Address")
        dgvLeases.Columns.Add("HOST", "Host Name")
        dgvLeases.Columns.Add("LeaseTime", "Expired After")

        dgvLeases.ReadOnly = True
        dgvLeases.AllowUserToAddRows = False
        dgvLeases.AllowUserToDeleteRows = False
        dgvLeases.RowHeadersVisible = False
        dgvLeases.AllowUserToResizeRows = False
        dgvLeases.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvLeases.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        ' Set column width proportions
        dgvLeases.Columns("IP").FillWeight = 40
        dgvLeases.Columns("MAC").FillWeight = 40
        ' HOST gets no weight here, so it keeps the default fill weight of 100 and is the widest
        ' column.
        dgvLeases.Columns("LeaseTime").FillWeight = 30

        ' Needs to be off, or the header style set below is not applied.
        dgvLeases.EnableHeadersVisualStyles = False

        ' Column header style  
        Dim headerStyle As New DataGridViewCellStyle()
        headerStyle.BackColor = System.Drawing.Color.White
        headerStyle.ForeColor = System.Drawing.Color.Black
        ' The selection colours match the normal ones, so headers never show a highlight.
        headerStyle.SelectionBackColor = headerStyle.BackColor
        headerStyle.SelectionForeColor = headerStyle.ForeColor
        dgvLeases.ColumnHeadersDefaultCellStyle = headerStyle


        ' Center the lease time column
        dgvLeases.Columns("LeaseTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

    Private Sub dgvLeases_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLeases.CellDoubleClick
        ' A negative row index means the header was double-clicked.
        If e.RowIndex < 0 Then Return
        Dim ip As String = dgvLeases.Rows(e.RowIndex).Cells("IP").Value.ToString()

        ' Show HTTP/HTTPS selection form
        Using protocolForm As New frmHttpSelector(ip)
            If protocolForm.ShowDialog() = DialogResult.OK Then
                Dim url As String = If(protocolForm.UseHttps, "https://" & ip, "http://" & ip)
                Try
                    ' UseShellExecute lets the system open the URL in the default browser instead
                    ' of trying to run it as a program.
                    System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo With {
                    .FileName = url,
                    .UseShellExecute = True
                })
                Catch ex As Exception
                    MessageBox.Show("Failed to open browser: " & ex.Message)
                End Try
            End If
        End Using
    End Sub

    Private Sub Form1_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Save leases on close
        LeasePersistence.SaveLeases()
    End Sub

    ''' <summary>
    ''' Sets a static address on the selected adapter. Its description is found by Name, and the
    ''' dialog is prefilled with the current IPv4 address and mask.
    ''' </summary>
    Private Sub btnChangeIP_Click(sender As Object, e As EventArgs) Handles btnChangeIP.Click
        Dim selectedNic As NicItem = TryCast(cmbInterfaces.SelectedItem, NicItem)
        If selectedNic Is Nothing Then Exit Sub

        ' Find the adapter description for the WMI queries in NetworkConfigurator
        Dim adapterDesc As String = Nothing
        For Each adapter In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            If adapter.Name = selectedNic.Name Then
                adapterDesc = adapter.Description
                Exit For
            End If
        Next
        If adapterDesc Is Nothing Then Exit Sub

        Dim ip, subnet, gateway As String
        ip = "" : subnet = "" : gateway = ""
        GetAdapterInfo(selectedNic.Name, ip, subnet, gateway)

        Using setIPForm As New frmSetIP()
            setIPForm.IPAddressValue = If(String.IsNullOrWhiteSpace(ip), "192.168.0.1", ip)
            setIPForm.SubnetValue = If(String.IsNullOrWhiteSpace(subnet), "255.255.255.0", subnet)

            If setIPForm.ShowDialog() = DialogResult.OK Then
                ' The gateway read by GetAdapterInfo is not passed on; an empty string is sent
                ' instead.
                If NetworkConfigurator.SetStaticIP(adapterDesc, setIPForm.IPAddressValue, setIPForm.SubnetValue, "") Then
                    MessageBox.Show("Static IP applied successfully!", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The refresh rebuilds the adapter list, which selects the first item again
                    ' and recomputes the range.
                    btnRefresh.PerformClick()
                Else
                    MessageBox.Show("Failed to set static IP. Run as administrator and ensure IPs are valid.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End Using
    End Sub

End Class
