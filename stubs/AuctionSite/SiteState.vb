' Replacement of the auction site: its state (listings, their images, bids, access and watch
' counts, end times), kept in the XML data file named at start and written after every change.
Imports System.IO
Imports System.Xml.Serialization

Public Class Field
    <XmlAttribute> Public Name As String
    <XmlAttribute> Public Value As String
End Class

Public Class Bid
    <XmlAttribute> Public Bidder As String
    <XmlAttribute> Public Price As Integer
    <XmlAttribute> Public Rating As Integer
End Class

Public Class Listing
    <XmlAttribute> Public ID As String
    Public Title As String
    Public Description As String
    Public StartPrice As Integer
    Public EndTime As DateTime
    ''' <summary>Set when the listing was cancelled or ended early.</summary>
    Public EndedEarly As Boolean
    ''' <summary>Set when the seller removed it from the ended list.</summary>
    Public Deleted As Boolean
    Public Access As Integer
    Public Watch As Integer
    Public Bids As New List(Of Bid)
    ''' <summary>The listing form as it was posted.</summary>
    Public Fields As New List(Of Field)
    ''' <summary>The pictures, as base64 JPEG.</summary>
    Public Images As New List(Of String)

    Public Function Ended() As Boolean
        Return EndedEarly OrElse EndTime <= DateTime.Now
    End Function

    Public Function TopBid() As Bid
        Return Bids.OrderByDescending(Function(b) b.Price).FirstOrDefault()
    End Function

    Public Function Winner() As Bid
        Return If(Ended(), TopBid(), Nothing)
    End Function

    Public Function Price() As Integer
        Dim top As Bid = TopBid()
        Return If(top Is Nothing, StartPrice, top.Price)
    End Function

    Public Function FieldValue(ByVal name As String) As String
        Dim f As Field = Fields.FirstOrDefault(Function(x) x.Name = name)
        Return If(f Is Nothing, "", f.Value)
    End Function
End Class

Public Class SiteState
    Public NextID As Integer = 10000001
    Public Listings As New List(Of Listing)

    Public Shared Function Load(ByVal path As String) As SiteState
        If Not File.Exists(path) Then Return New SiteState
        Using s As New FileStream(path, FileMode.Open)
            Return CType(New XmlSerializer(GetType(SiteState)).Deserialize(s), SiteState)
        End Using
    End Function

    Public Sub Save(ByVal path As String)
        Using s As New FileStream(path, FileMode.Create)
            Call New XmlSerializer(GetType(SiteState)).Serialize(s, Me)
        End Using
    End Sub

    Public Function Find(ByVal id As String) As Listing
        Return Listings.FirstOrDefault(Function(l) l.ID = id)
    End Function

    Public Function NewID() As String
        NextID += 1
        Return "x" & (NextID - 1).ToString()
    End Function
End Class
