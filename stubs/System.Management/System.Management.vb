' Stand-in for WMI (System.Management), a Windows host. Only the calls NetworkConfigurator makes
' are here, and they do the work on this machine's adapters with iproute2's `ip` (root only).
' Under Mono an adapter's Description is its name. Use it only inside stubs/lan.sh's namespace.
Imports System.Diagnostics
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly query As String

        Public Sub New(queryString As String)
            query = queryString
        End Sub

        ''' <summary>
        ''' One object for the adapter that the WQL's "Description = '…'" names, if it exists; a
        ''' Win32_NetworkAdapterConfiguration query with "IPEnabled = True" finds it only while it is up.
        ''' </summary>
        Public Function [Get]() As List(Of ManagementObject)
            Dim found As New List(Of ManagementObject)
            Dim m = Regex.Match(query, "FROM\s+(Win32_NetworkAdapterConfiguration|Win32_NetworkAdapter)\s+WHERE\s+Description\s*=\s*'((?:[^'\\]|\\.)*)'", RegexOptions.IgnoreCase)
            If Not m.Success Then Return found
            Dim description = Regex.Replace(m.Groups(2).Value, "\\(.)", "$1")
            Dim ipEnabledOnly = Regex.IsMatch(query, "IPEnabled\s*=\s*True", RegexOptions.IgnoreCase)
            For Each adapter In NetworkInterface.GetAllNetworkInterfaces()
                If adapter.Description = description AndAlso
                   (Not ipEnabledOnly OrElse adapter.OperationalStatus = OperationalStatus.Up) Then
                    found.Add(New ManagementObject(adapter.Name))
                    Exit For
                End If
            Next
            Return found
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly device As String

        Friend Sub New(deviceName As String)
            device = deviceName
        End Sub

        ''' <summary>Returns 0 on success, else the exit code of the failing `ip` command.</summary>
        Public Function InvokeMethod(methodName As String, args As Object()) As Object
            Select Case methodName
                Case "EnableStatic"
                    Dim address = DirectCast(args(0), String())(0)
                    Dim mask = Net.IPAddress.Parse(DirectCast(args(1), String())(0)).GetAddressBytes()
                    Dim prefix = mask.Sum(Function(b) Convert.ToString(b, 2).Count(Function(c) c = "1"c))
                    Return Ip("-4 addr flush dev " & device, $"addr add {address}/{prefix} dev {device}")
                Case "SetGateways"
                    Dim gateways = DirectCast(args(0), String())
                    If gateways.Length = 0 Then Return Ip("-4 route flush exact 0/0 dev " & device)
                    Return Ip($"route replace default via {gateways(0)} dev {device}")
                Case "EnableDHCP"
                    Return Ip("-4 addr flush dev " & device)
                Case "Disable"
                    Return Ip($"link set dev {device} down")
                Case "Enable"
                    Return Ip($"link set dev {device} up")
            End Select
            ' SetDNSServerSearchOrder: no DNS settings are kept per adapter here.
            Return 0UI
        End Function

        Private Shared Function Ip(ParamArray commands As String()) As UInteger
            For Each arguments In commands
                Using p = Process.Start(New ProcessStartInfo("ip", arguments) With {.UseShellExecute = False})
                    p.WaitForExit()
                    If p.ExitCode <> 0 Then Return CUInt(p.ExitCode)
                End Using
            Next
            Return 0UI
        End Function
    End Class

End Namespace
