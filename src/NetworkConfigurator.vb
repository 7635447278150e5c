' Applies and reads IPv4 settings of Windows network adapters, selecting adapters by their
' description through WMI queries or by their interface name through NetworkInformation.
' SetStaticIP and EnableDHCP each change every IP-enabled configuration whose description matches,
' and SetStaticIP may then cycle the adapter through RestartNetworkAdapter. Errors are shown in a
' message box and reported as False rather than thrown. NicItem pairs a name with an address for
' display.
Imports System.Management
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Threading

Public Class NetworkConfigurator

    ''' <summary>
    ''' Makes a value fit inside a single-quoted WQL literal, with Nothing becoming an empty string.
    ''' Backslashes are doubled before quotes are escaped so that the backslash added before a quote
    ''' is not doubled again; O'Neil becomes O\'Neil.
    ''' </summary>
    Private Shared Function EscapeWql(value As String) As String
        Return If(value, "").Replace("\", "\\").Replace("'", "\'")
    End Function

    Public Shared Function SetStaticIP(nicDesc As String, ip As String, subnet As String, gateway As String) As Boolean
        Try
            Dim query As String = String.Format("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE Description = '{0}' AND IPEnabled = True", EscapeWql(nicDesc))
            Dim searcher As New ManagementObjectSearcher(query)

            Dim ipAddr As IPAddress = Nothing
            ' ipAddr is only a scratch target, so this checks that ip and subnet parse, and the
            ' gateway is not parsed. The result is True even when no adapter matches the query.
            If Not IPAddress.TryParse(ip, ipAddr) OrElse Not IPAddress.TryParse(subnet, ipAddr) Then
                Return False
            End If

            For Each objNIC As ManagementObject In searcher.Get()
                ' Set the IP address and subnet mask
                objNIC.InvokeMethod("EnableStatic", New Object() {New String() {ip}, New String() {subnet}})

                ' Set the gateway (if provided, if not leave as none)
                If String.IsNullOrWhiteSpace(gateway) Then
                    ' Set gateway to empty (no gateway)
                    Dim emptyGateway As String() = New String(-1) {}
                    ' With no gateway, empty gateway and metric arrays are sent, and the adapter
                    ' is then restarted by description; the restart's result is not checked.
                    Dim emptyCostMetric As UInteger() = New UInteger(-1) {}
                    objNIC.InvokeMethod("SetGateways", New Object() {emptyGateway, emptyCostMetric})
                    RestartNetworkAdapter(nicDesc)
                Else
                    ' A supplied gateway gets a single cost metric of 1.
                    objNIC.InvokeMethod("SetGateways", New Object() {New String() {gateway}, New UShort() {1}})
                End If
            Next

            Return True
        Catch ex As Exception
            MessageBox.Show("Error setting IP: " & ex.Message)
            Return False
        End Try
    End Function

    Public Shared Function EnableDHCP(nicDesc As String) As Boolean
        Try
            Dim query As String = String.Format("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE Description = '{0}' AND IPEnabled = True",
                                                EscapeWql(nicDesc))
            Dim searcher As New ManagementObjectSearcher(query)

            ' Every matching IP-enabled configuration is switched, and True is returned even if
            ' none matched.
            For Each objNIC As ManagementObject In searcher.Get()
                objNIC.InvokeMethod("EnableDHCP", Nothing)

                ' Set DNS to obtain automatically
                objNIC.InvokeMethod("SetDNSServerSearchOrder", Nothing)
            Next

            Return True
        Catch ex As Exception
            MessageBox.Show("Error enabling DHCP: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Matches on the interface Name, not on the WMI description. The outputs stay empty strings
    ''' when no name matches or no IPv4 entry exists; only the first IPv4 address, mask and gateway
    ''' are kept.
    ''' </summary>
    Private Sub GetAdapterInfo(adapterName As String, ByRef ip As String, ByRef subnet As String, ByRef gateway As String)
        ip = ""
        subnet = ""
        gateway = ""

        ' Get the adapter details
        Dim adapters As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter In adapters
            If adapter.Name = adapterName Then
                Dim properties As IPInterfaceProperties = adapter.GetIPProperties()

                ' Get IP address and subnet
                For Each unicastAddress In properties.UnicastAddresses
                    If unicastAddress.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                        ip = unicastAddress.Address.ToString()
                        subnet = unicastAddress.IPv4Mask.ToString()
                        Exit For
                    End If
                Next

                ' Get gateway
                For Each gatewayAddress In properties.GatewayAddresses
                    If gatewayAddress.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                        gateway = gatewayAddress.Address.ToString()
                        Exit For
                    End If
                Next
                ' Stops at the first interface with that name.
                Exit For
            End If
        Next
    End Sub

    Public Shared Function RestartNetworkAdapter(nicDesc As String) As Boolean
        Try
            Dim query As String = String.Format("SELECT * FROM Win32_NetworkAdapter WHERE Description = '{0}'", EscapeWql(nicDesc))
            Dim searcher As New ManagementObjectSearcher(query)

            ' Only the first matching adapter is cycled, blocking the calling thread for about
            ' four seconds. False means no adapter had that description.
            For Each objNIC As ManagementObject In searcher.Get()
                objNIC.InvokeMethod("Disable", Nothing)
                Thread.Sleep(2000)
                objNIC.InvokeMethod("Enable", Nothing)
                Thread.Sleep(2000)
                Return True
            Next

            Return False
        Catch ex As Exception
            MessageBox.Show("Error restarting network adapter: " & ex.Message)
            Return False
        End Try
    End Function

End Class

Public Class NicItem
    Public Property Name As String
    Public Property IP As IPAddress

    Public Overrides Function ToString() As String
        ' A Nothing IP gives "Name ()".
        Return $"{Me.Name} ({Me.IP})"
    End Function
End Class
