' Hands out IPv4 addresses from a range that differs only in the last octet, tracking the
' addresses already given by their text form. GetNextAvailableIP claims an address and Release
' frees one. MarkUsedIPs copies LeaseTable's addresses into the set, so leases held there are
' protected from reuse only after it has run.
Imports System.Net

Public Class IpPool
    Private poolStart As IPAddress
    Private poolEnd As IPAddress
    Private usedIPs As New HashSet(Of String)

    Public Sub New(startIP As IPAddress, endIP As IPAddress)
        poolStart = startIP
        poolEnd = endIP
    End Sub

    Public Function GetNextAvailableIP() As IPAddress
        Dim startBytes = poolStart.GetAddressBytes()
        Dim endBytes = poolEnd.GetAddressBytes()

        For i As Integer = startBytes(3) To endBytes(3)
            Dim candidateIP As New IPAddress(New Byte() {startBytes(0), startBytes(1), startBytes(2), CByte(i)})

            If Not usedIPs.Contains(candidateIP.ToString()) Then
                usedIPs.Add(candidateIP.ToString())
                Return candidateIP
            End If
        Next

        ' Reached when every address in the range is taken.
        Return Nothing
    End Function

    Public Function IsAvailable(ip As IPAddress) As Boolean
        ' An address outside the range GetNextAvailableIP walks is not this pool's to give.
        Dim ipBytes = ip.GetAddressBytes(), startBytes = poolStart.GetAddressBytes(), endBytes = poolEnd.GetAddressBytes()
        Return ipBytes.Take(3).SequenceEqual(startBytes.Take(3)) AndAlso ipBytes(3) >= startBytes(3) AndAlso ipBytes(3) <= endBytes(3) AndAlso
            Not usedIPs.Contains(ip.ToString())
    End Function

    Public Shared Function Generate(startIP As String, endIP As String) As IpPool
        Return New IpPool(IPAddress.Parse(startIP), IPAddress.Parse(endIP))
    End Function

    Public Sub Release(ip As IPAddress)

        ' Removing an address that is not in the set does nothing.
        usedIPs.Remove(ip.ToString())

    End Sub
    Public Sub MarkUsedIPs()
        For Each lease As LeaseEntry In LeaseTable.Leases.Values
            usedIPs.Add(lease.IP.ToString())
        Next
    End Sub
End Class
