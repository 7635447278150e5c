' Saves LeaseTable's entries to an XML file and loads them back, dropping expired leases on both
' the save and load paths.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Net.Sockets

Public Module LeasePersistence
    ''' <summary>
    ''' The path is relative, so it resolves against the process's current directory.
    ''' </summary>
    Private Const LeaseFile As String = "leases.xml"

    Public Sub SaveLeases()
        LeaseTable.Cleanup() ' Fjern gamle leases før lagring

        Dim leaseList = LeaseTable.Leases.Values.ToList()
        Dim serializer As New XmlSerializer(GetType(List(Of LeaseEntry)))

        ' FileMode.Create replaces any previous file whole.
        Using fs As New FileStream(LeaseFile, FileMode.Create)
            serializer.Serialize(fs, leaseList)
        End Using
    End Sub
    Public Sub LoadLeases()
        If Not File.Exists(LeaseFile) Then Return

        Dim serializer As New XmlSerializer(GetType(List(Of LeaseEntry)))

        Using fs As New FileStream(LeaseFile, FileMode.Open)
            Dim leaseList = CType(serializer.Deserialize(fs), List(Of LeaseEntry))

            ' Loading replaces the table rather than merging with it; if the file has duplicate
            ' MACs, the last one wins.
            LeaseTable.Leases.Clear()

            For Each lease In leaseList
                If Not lease.IsExpired() Then
                    LeaseTable.Leases(lease.MAC) = lease
                End If
            Next
        End Using
    End Sub
End Module
