Imports AucBrowser

''' <summary>The rules in AucBrowser that need no site.</summary>
Public Class AucBrowserRulesTests
    ''' <summary>
    ''' Runs the check and requires it to throw AucCancelException with cause DATA_ERROR. It returns
    ''' the message so a test can look for several rule texts in one message.
    ''' </summary>
    Private Shared Function DataError(ByVal check As Action) As String
        Dim ex As AucCancelException = Assert.Throws(Of AucCancelException)(check)
        Assert.Equal(CancelCode.DATA_ERROR, ex.Cause)
        Return ex.Msg
    End Function

    <Fact>
    Public Sub CheckItemDataReportsEveryMissingFieldAtOnce()
        ' A blank ItemData breaks four rules at once, and all four texts must appear in one
        ' message, so the check has to collect errors rather than stop at the first one.
        Dim msg As String = DataError(Sub() Call New ItemData().CheckItemData())
        Assert.Contains("タイトルが入力されていません", msg)
        Assert.Contains("商品説明がありません", msg)
        Assert.Contains("出品カテゴリが指定されていません", msg)
        Assert.Contains("開始価格に正しい金額", msg)
    End Sub

    <Fact>
    Public Sub CheckItemDataRulesOnPricesStatusAndSize()
        Dim id As ItemData = TestSite.NewItem(New String("あ"c, 31), "500")
        ' A buy price of 400 under a start price of 500 breaks the price-order rule. The status
        ' and UketorigoKessai settings trigger two more rules.
        id.BuyPrice = "400"
        id.Status = ItemStatus.Closed_NoBid
        id.UketorigoKessai = True
        Dim msg As String = DataError(AddressOf id.CheckItemData)
        Assert.Contains("タイトルは60字以内", msg)
        Assert.Contains("即決価格は開始価格以上", msg)
        Assert.Contains("状態のコメントを入力してください", msg)
        Assert.Contains("荷物のサイズ入力が必要です", msg)
        id = TestSite.NewItem("タイトル", "500")
        ' Size 10 with weight 3 under UketorigoKessai must be refused as a size that cannot be
        ' handled.
        id.ParcelSize = 10
        id.ParcelWeight = 3
        id.UketorigoKessai = True
        Assert.Contains("扱えないサイズ", DataError(AddressOf id.CheckItemData))
        ' A plain item passes, so each message above comes only from the fields the test changed.
        TestSite.NewItem("タイトル", "500").CheckItemData()
    End Sub

    <Fact>
    Public Sub GetClosingTimeAcceptsTwoToSevenDays()
        Dim id As ItemData = TestSite.NewItem("t", "1")
        Assert.Contains("終了日が選択されていません", DataError(Sub() Call New ItemData().GetClosingTime()))
        ' One day ahead is too early and nine days is too late. For 2 to 7 days, the duration
        ' equals the day count and the index is days minus 2; for example, 5 days gives index 3.
        id.ClosingDate = Date.Today.AddDays(1)
        Assert.EndsWith("以降です｡", DataError(Sub() id.GetClosingTime()))
        id.ClosingDate = Date.Today.AddDays(9)
        Assert.EndsWith("までです｡", DataError(Sub() id.GetClosingTime()))
        For days As Integer = 2 To 7
            id.ClosingDate = Date.Today.AddDays(days)
            Dim c As ItemData.ClosingTime = id.GetClosingTime()
            Assert.Equal(days, c.Duration)
            Assert.Equal(days - 2, c.ClosingDateIndex)
        Next
    End Sub

    <Fact>
    Public Sub ShipmentShowsFeeOrTableAndJoinsValue()
        ' A numeric fee is shown with yen, a link is shown as a fee table, and ShipmentValue joins
        ' kind and fee with a comma.
        Assert.Equal("定形外 (120円)", New Shipment("定形外", "120").ToString())
        Assert.Equal("宅配便 (送料表)", New Shipment("宅配便", "http://example/fee").ToString())
        Assert.Equal("手渡し", New Shipment("手渡し").ToString())
        Assert.Equal("定形外,120", New Shipment("定形外", "120").ShipmentValue)
        Assert.Equal("手渡し", New Shipment("手渡し").ShipmentValue)
    End Sub

    <Fact>
    Public Sub ClosedItemsSkipDuplicatesAndStopAtTheKnownTopInAddMode()
        Dim c As New ClosedItemsCollection
        c.Clear(False)
        ' The entity in the title comes back decoded. Adding x1 a second time still returns True
        ' but adds nothing.
        Assert.True(c.Add("b &amp; c", "100", "page/auction/x2", Date.Today))
        Assert.True(c.Add("a", "100", "page/auction/x1", Date.Today))
        Assert.True(c.Add("again", "100", "page/auction/x1", Date.Today))
        Dim first As SubmittedItemData() = c.GetClosedItemsArray()
        Assert.Equal({"x2", "x1"}, first.Select(Function(i) i.ID))
        Assert.Equal("b & c", first(0).Title)

        ' Clear(True) keeps the list. Meeting the known top item x2 returns False, and the new
        ' item goes in front.
        c.Clear(True)
        Assert.True(c.Add("new", "100", "page/auction/x3", Date.Today))
        Assert.False(c.Add("b", "100", "page/auction/x2", Date.Today))
        Assert.Equal({"x3", "x2", "x1"}, c.GetClosedItemsArray().Select(Function(i) i.ID))
        c.Clear(True)
        Assert.False(c.Add("new", "100", "page/auction/x3", Date.Today))
        Assert.Null(c.GetClosedItemsArray()(0))

        Assert.True(c.RemoveItemAt(c.IndexOfItem("x2")))
        Assert.False(c.Contains("http://page/auction/x2"))
        Assert.Equal(1, c.IndexOfItem("x1"))
    End Sub
End Class
