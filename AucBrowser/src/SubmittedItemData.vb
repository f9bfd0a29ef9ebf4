' Holds one listed item's fields; ClosedItemsCollection fills the title, price, URL, ID and
' closing time.
Option Strict On
Public Class SubmittedItemData
    Public Title As String
    Public Url As String
    Public Price As String
    Public Bid As String
    Public Bidder As String
    Public LeftTime As String
    Public ID As String
    Public ClosedTime As Date
End Class
