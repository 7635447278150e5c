' Holds one lease (MAC, address, host name and expiry) in a form that XmlSerializer can write and
' read back.
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml.Serialization

Public Class LeaseEntry
    <XmlIgnore>
    Public Property IP As IPAddress

    ''' <summary>
    ''' The address is stored as text under the element IP. Blank text reads back as Nothing, and
    ''' malformed text makes IPAddress.Parse throw.
    ''' </summary>
    <XmlElement("IP")>
    Public Property IPString As String
        Get
            Return If(IP IsNot Nothing, IP.ToString(), "")
        End Get
        Set(value As String)
            If String.IsNullOrWhiteSpace(value) Then
                IP = Nothing
            Else
                IP = IPAddress.Parse(value)
            End If
        End Set
    End Property

    Public Property MAC As String
    Public Property HostName As String
    Public Property Expiration As DateTime
    Public Function IsExpired() As Boolean
        Return DateTime.Now > Expiration
    End Function

    Public Overrides Function ToString() As String
        Return $"{MAC} → {IP} (expires: {Expiration:yyyy-MM-dd HH:mm:ss})"
    End Function
End Class
