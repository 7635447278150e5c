' Holds active leases in a shared dictionary keyed by MAC, which IpPool and LeasePersistence read
' directly.
Imports System.Net
Imports System.Net.Sockets

Public Module LeaseTable
    Public Leases As Dictionary(Of String, LeaseEntry) = New Dictionary(Of String, LeaseEntry)()

    Public Function HasLease(mac As String) As Boolean
        ' Expired entries remain in the dictionary until Cleanup, but they do not count as leases.
        Return Leases.ContainsKey(mac) AndAlso Not Leases(mac).IsExpired()
    End Function
    Public Function GetLeasedIP(mac As String) As IPAddress
        If HasLease(mac) Then
            Return Leases(mac).IP
        Else
            Return Nothing
        End If
    End Function

    Public Sub AddLease(mac As String, ip As IPAddress, durationSeconds As Integer, Optional hostname As String = "")
        ' Overwrites any lease for this MAC; a duration of 3600 seconds expires an hour from now.
        Leases(mac) = New LeaseEntry() With {
        .MAC = mac,
        .IP = ip,
        .HostName = hostname,
        .Expiration = DateTime.Now.AddSeconds(durationSeconds)
    }
    End Sub

    Public Sub Cleanup()
        ' The keys are copied to a list first because removing entries while enumerating the
        ' dictionary would throw.
        Dim expired = Leases.Where(Function(kv) kv.Value.IsExpired()).Select(Function(kv) kv.Key).ToList()
        For Each key In expired
            Leases.Remove(key)
        Next
    End Sub

End Module
