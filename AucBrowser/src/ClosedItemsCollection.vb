' Keeps closed items keyed by the ID taken from the last URL segment. A pass starts with Clear,
' continues with repeated Add calls, and ends with GetClosedItemsArray. Add collects unseen items
' into templist until it meets TopID, the first item kept from the previous pass, and then puts
' that batch in front of list. In a fresh pass, TopID is set to a value no real ID is expected to
' equal, and list is filled from templist on the first GetClosedItemsArray. The table lets
' Contains, IndexOfItem and GetClosedTime look items up by ID, and it ignores duplicates.
Option Strict On

Friend Class ClosedItemsCollection
    Private table As Hashtable
    Private list As ArrayList
    Private templist As ArrayList
    Private TopID As String

    Public Sub New()
        table = New Hashtable
        list = New ArrayList
        templist = New ArrayList
    End Sub

    'url param.
    Friend Function Contains(ByVal url As String) As Boolean
        ' The ID is the text after the last slash, so "a/b/x1" gives "x1"; with no slash,
        ' LastIndexOf returns -1 and the whole string is used.
        Dim id As String = url.Substring(url.LastIndexOf("/"c) + 1)
        Return table.Contains(id)
    End Function

    Public Sub Clear(ByVal addmode As Boolean)

        templist.Clear()

        If addmode = False Then
            table.Clear()
            list.Clear()
            TopID = "ZZZZZ"
        Else
            ' Add mode needs an earlier pass to have filled list, because list(0) throws
            ' ArgumentOutOfRangeException when list is empty.
            TopID = CType(list(0), SubmittedItemData).ID

        End If

    End Sub

    Friend Function Add( _
    ByVal Title As String, _
    ByVal Price As String, _
    ByVal Url As String, _
    ByVal dt As Date) As Boolean

        Dim ID As String = Url.Substring(Url.LastIndexOf("/"c) + 1)
        ' Reaching the newest item from the earlier pass means the rest are already held, so this
        ' pass's items go in front and False tells the caller to stop.
        If ID = TopID Then
            list.InsertRange(0, templist)
            Return False
        End If

        Dim item As New SubmittedItemData
        item.Title = Title.Replace("&amp;", "&")
        item.Price = Price
        item.Url = "http://" & Url
        item.ID = ID
        item.ClosedTime = dt

        ' An ID that is already in the table is skipped, so it never enters templist twice.
        If table.Contains(item.ID) = False Then
            table(item.ID) = item
            templist.Add(item)
        End If

        Return True
    End Function

    Friend Function GetClosedItemsArray() As SubmittedItemData()

        ' When this pass added nothing, a one-element array holding Nothing is returned instead of
        ' an empty array.
        If templist.Count = 0 Then
            Dim s(0) As SubmittedItemData
            s(0) = Nothing
            Return s
        End If

        ' In add mode, list was already filled through InsertRange in Add, so templist is copied
        ' only into an empty list.
        If list.Count = 0 Then
            ' list takes a copy, so the next Clear of templist leaves it whole.
            list.AddRange(templist)
        End If


        Dim rarray(list.Count - 1) As SubmittedItemData
        list.CopyTo(rarray)

        Return rarray

    End Function

    Friend Function IndexOfItem(ByVal id As String) As Integer
        Dim item As SubmittedItemData

        item = CType(table(id), SubmittedItemData)
        If item Is Nothing Then
            Return -1
        Else
            ' This can still give -1 for an item that is in the table but has not yet moved from
            ' templist into list.
            Return list.IndexOf(item)
        End If
    End Function

    Friend Function GetClosedTime(ByVal id As String) As Date
        Dim item As SubmittedItemData
        item = CType(table(id), SubmittedItemData)
        Return item.ClosedTime
    End Function

    Friend Function RemoveItemAt(ByVal index As Integer) As Boolean
        ' The entry is removed from both the table and list so they keep the same items.
        table.Remove(CType(list(index), SubmittedItemData).ID)
        list.RemoveAt(index)
        Return True
    End Function

End Class
