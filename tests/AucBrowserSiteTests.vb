Imports System.IO
Imports AucBrowser
Imports AuctionSite

''' <summary>Each AucBrowser call through the control against the site replacement.</summary>
Public Class AucBrowserSiteTests
    ''' <summary>
    ''' The site comes from TestSite.Current, which starts it once and hands the same instance to
    ''' every test in the class. A listing that one test submits, cancels, closes or deletes
    ''' therefore stays that way for later tests. For that reason expected counts and sets are read
    ''' from the live state, not fixed.
    ''' </summary>
    Private ReadOnly site As Site = TestSite.Current

    ''' <summary>
    ''' Draws a 40×30 JPEG filled with one colour and returns its path. ".jpg" is appended to the
    ''' name GetTempFileName returns, so the empty file that call created is left beside the
    ''' picture.
    ''' </summary>
    Private Shared Function Picture(ByVal color As Drawing.Color) As String
        Dim file As String = Path.GetTempFileName() & ".jpg"
        Using b As New Drawing.Bitmap(40, 30)
            Using g As Drawing.Graphics = Drawing.Graphics.FromImage(b)
                g.Clear(color)
            End Using
            b.Save(file, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Relies on the site appending each new listing to the end of State.Listings. It is read
    ''' straight after a submit or resubmit to get the listing that call created.
    ''' </summary>
    Private Function Newest() As Listing
        Return site.State.Listings.Last()
    End Function

    <Fact>
    Public Sub SubmitAuctionUploadsPicturesAndReturnsTheNewListing()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim id As ItemData = TestSite.NewItem("カメラ 二枚", "1500")
                       ' Two pictures with comments are uploaded. The test then expects two image
                       ' paths on the item page and expects the first comment to be stored in
                       ' field image_comment1.
                       id.Images = {New ImageSet(Picture(Drawing.Color.Red), "前"), New ImageSet(Picture(Drawing.Color.Blue), "後")}
                       Dim url As String = h.Browser.SubmitAuction(id)
                       Assert.Equal(TestSite.ItemUrl & Newest().ID, url)
                       Dim page As String = TestSite.Fetch(url)
                       Assert.Contains("カメラ 二枚", page)
                       ' The "1500" start price is expected to be shown with a thousands
                       ' separator, as "1,500 円".
                       Assert.Contains("1,500 円", page)
                       ' The lazy ".+?" ends each match at the first "jpg" after "/users/". Each
                       ' image path therefore counts once, and two uploads must give exactly two
                       ' matches.
                       Assert.Equal(2, Text.RegularExpressions.Regex.Matches(page, "/users/.+?jpg").Count)
                       Assert.Equal("前", Newest().FieldValue("image_comment1"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub SubmitAuctionWithPreviewWaitsForTheConfirmInTheBrowser()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim steps As New List(Of Integer)
                       ' Records every step number the control raises. When the step is CheckOK,
                       ' it presses the page's agree-and-submit button, doing what a user
                       ' confirming the preview would do.
                       AddHandler h.Browser.SubmitStepIn, Sub(s, e)
                                                              steps.Add(e.StepNumber)
                                                              If e.StepNumber = SubmitBrowserStep.CheckOK Then Host.Press(h.Browser, "利用規約とガイドラインに同意して出品する")
                                                          End Sub
                       Dim id As ItemData = TestSite.NewItem("プレビュー確認", "800")
                       id.Preview = True
                       Dim url As String = h.Browser.SubmitAuction(id)
                       Assert.Equal(TestSite.ItemUrl & Newest().ID, url)
                       Assert.Equal("プレビュー確認", Newest().Title)
                       ' Only the last four steps are compared, so any earlier steps do not
                       ' matter. If fewer than four were raised, Skip gets a negative count and
                       ' returns the whole list, and the comparison fails.
                       Assert.Equal({0, 1, 0, 2}, steps.Skip(steps.Count - 4))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RefusedFormAndLoginPageCancelTheWait()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim id As ItemData = TestSite.NewItem("数量なし", "800")
                       ' With a quantity of "0" the site refuses the form. The control must end
                       ' the wait by throwing AucCancelException with Cause BROWSER_ERROR.
                       id.Quantity = "0"
                       Assert.Equal(CancelCode.BROWSER_ERROR, Assert.Throws(Of AucCancelException)(Function() h.Browser.SubmitAuction(id)).Cause)
                       ' A login page URL must also end the status read with AucCancelException;
                       ' here only the exception type is checked.
                       Assert.Throws(Of AucCancelException)(Function() h.Browser.GetItemStatus("http://login.yahoo.co.jp/config/login"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub NavigateAndPushConfirmButtonReachTheirPages()
        Ui.Run(Sub()
                   Using h As New Host
                       h.Browser.Navigate(TestSite.Leaf & "&tos=yes")
                       ' Navigate may return before the page has loaded. The loop pumps messages
                       ' until LocationUrl matches or ten seconds pass, and the assertion below
                       ' then reports a timeout as a mismatch.
                       Dim until As Date = Now.AddSeconds(10)
                       While h.Browser.LocationUrl <> TestSite.Leaf & "&tos=yes" AndAlso Now < until
                           Application.DoEvents()
                       End While
                       Assert.Equal(TestSite.Leaf & "&tos=yes", h.Browser.LocationUrl)
                       h.Browser.PushConfirmButton()
                       ' PushConfirmButton must already have reached the preview page by the time
                       ' it returns, because LocationUrl is checked with no further pumping.
                       Assert.EndsWith("/jp/show/preview", h.Browser.LocationUrl)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ResubmitAndUpdate()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim ended As Listing = site.State.Find("x22000005")
                       ' x22000005 was seeded to end five hours ago. Resubmitting it must create a
                       ' new, running listing that copies its title and description.
                       h.Browser.ResubmitAuction(New ItemData With {.SubmitUrl = TestSite.ItemUrl & ended.ID, .ClosingDate = Date.Today.AddDays(4), .ClosingHour = -1})
                       Assert.Equal(ended.Title, Newest().Title)
                       Assert.Equal(ended.Description, Newest().Description)
                       Assert.False(Newest().Ended())
                       Dim twoDays As Listing = site.State.Find("x22000006")
                       ' The stored listing is changed directly before the resubmit: Duration
                       ' becomes "2", and ClosingTime "7" and shipname2 "旧便" are added.
                       twoDays.Fields.Single(Function(x) x.Name = "Duration").Value = "2"
                       twoDays.Fields.Add(New Field With {.Name = "ClosingTime", .Value = "7"})
                       twoDays.Fields.Add(New Field With {.Name = "shipname2", .Value = "旧便"})
                       h.Browser.ResubmitAuction(New ItemData With {.SubmitUrl = TestSite.ItemUrl & twoDays.ID, .ClosingDate = Date.Today.AddDays(4), .ClosingHour = -1})
                       ' The new listing must keep ClosingTime "7", but shipname2 must not carry
                       ' over and reads back as an empty string.
                       Assert.Equal({"7", ""}, {Newest().FieldValue("ClosingTime"), Newest().FieldValue("shipname2")})

                       ' Holds the listing object itself, so the assertions after UpdateAuction
                       ' see changes made to it in place.
                       Dim target As Listing = Newest()
                       ' Cash True is expected to set field aspj3 to "on". One picture with an
                       ' empty comment must leave the listing with exactly one image.
                       h.Browser.UpdateAuction(New ItemData With {.SubmitUrl = TestSite.ItemUrl & target.ID, .Description = "変更後の説明", .Cash = True,
                                               .Images = {New ImageSet(Picture(Drawing.Color.Green), "")}})
                       Assert.Equal("変更後の説明", target.Description)
                       Assert.Equal("on", target.FieldValue("aspj3"))
                       Assert.Equal(1, target.Images.Count)
                       ' GetOpenDescription returns "#"-separated parts with the description
                       ' first; DescriptionsAndPicture checks the whole shape.
                       Assert.Equal("変更後の説明", h.Browser.GetOpenDescription(TestSite.ItemUrl & target.ID).Split("#"c)(0))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub GetSellingItemsReadsEveryPage()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim items As SubmittedItemData() = h.Browser.GetSellingItems()
                       ' Both ID lists are sorted before comparing, so page order does not matter.
                       ' The expected set is every listing whose end time has not passed, in the
                       ' current state.
                       Assert.Equal(TestSite.Running(site).Select(Function(l) l.ID).OrderBy(Function(i) i), items.Select(Function(i) i.ID).OrderBy(Function(i) i))
                       Dim withBid As SubmittedItemData = items.First(Function(i) i.ID = "x21000003")
                       ' x21000003 is the third running listing, and 3 is a multiple of 3, so the
                       ' seed gave it one bid: "bidder3" at 200 + 0×100 = 200.
                       Assert.Equal({"出品中3", "200", "1", "bidder3"}, {withBid.Title, withBid.Price, withBid.Bid, withBid.Bidder})
                       ' Its end was seeded 2 + 3/10 = 2.3 days ahead, and the remaining time is
                       ' expected in whole days as "2日".
                       Assert.Equal("2日", withBid.LeftTime)
                       ' x21000001 has no bids, so its bidder column is expected to read "-".
                       Assert.Equal("-", items.First(Function(i) i.ID = "x21000001").Bidder)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub GetClosedItemsInAddModeAddsOnlyTheNewlyEnded()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim all As SubmittedItemData() = h.Browser.GetClosedItems(False)
                       ' Counts ended listings with no winner that are not deleted. The seed
                       ' supplies 55 of these, and some may already be changed by earlier tests.
                       Dim expected As Integer = site.State.Listings.Where(Function(l) l.Ended() AndAlso l.Winner() Is Nothing AndAlso Not l.Deleted).Count()
                       ' Requiring more than 50 makes a shrunken closed list fail here, rather
                       ' than pass with only a few items.
                       Assert.True(expected > 50)
                       Assert.Equal(expected, all.Length)
                       ' x23000001 ended with a winner, so it must not appear.
                       Assert.DoesNotContain(all, Function(i) i.ID = "x23000001")
                       ' x21000010 is running without a bid, since 10 is not a multiple of 3, so
                       ' it can be cancelled, which ends it.
                       Assert.True(h.Browser.CancelAuction(TestSite.ItemUrl & "x21000010"))
                       Dim added As SubmittedItemData() = h.Browser.GetClosedItems(True)
                       ' In add mode the newly ended listing must come first, and the result must
                       ' be one longer than before. The earlier items are therefore kept.
                       Assert.Equal("x21000010", added(0).ID)
                       Assert.Equal(expected + 1, added.Length)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelAndCloseDependOnBids()
        Ui.Run(Sub()
                   Using h As New Host
                       ' Every third seeded listing has a bid. x21000006 has one and cannot be
                       ' cancelled; x21000007 has none and can.
                       Assert.False(h.Browser.CancelAuction(TestSite.ItemUrl & "x21000006"))
                       Assert.True(h.Browser.CancelAuction(TestSite.ItemUrl & "x21000007"))
                       Assert.Equal(ItemStatus.Closed_NoBid, h.Browser.GetItemStatus(TestSite.ItemUrl & "x21000007").Status)
                       ' Closing a listing that has a bid ends it as Closed_Bid.
                       Assert.True(h.Browser.CloseAuction(TestSite.ItemUrl & "x21000006"))
                       Assert.Equal(ItemStatus.Closed_Bid, h.Browser.GetItemStatus(TestSite.ItemUrl & "x21000006").Status)
                       ' Closing a listing with no bid, x21000008, ends it as Closed_NoBid.
                       Assert.True(h.Browser.CloseAuction(TestSite.ItemUrl & "x21000008"))
                       Assert.Equal(ItemStatus.Closed_NoBid, h.Browser.GetItemStatus(TestSite.ItemUrl & "x21000008").Status)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteItemFromTheCachedListOrByThePageSearch()
        Ui.Run(Sub()
                   ' Dialogs answers each message box with Yes and keeps its text.
                   Using h As New Host, d As New Dialogs
                       ' This fills the control's cached closed list, so DeleteItem finds
                       ' x22000002 in that list.
                       h.Browser.GetClosedItems(False)
                       Assert.True(h.Browser.DeleteItem(TestSite.ItemUrl & "x22000002"))
                       Assert.True(site.State.Find("x22000002").Deleted)
                   End Using
                   ' A fresh Host means a control with no cached list, so x22000053 must be found
                   ' by searching the closed-item pages.
                   Using h As New Host, d As New Dialogs
                       Assert.True(h.Browser.DeleteItem(TestSite.ItemUrl & "x22000053"))
                       Assert.True(site.State.Find("x22000053").Deleted)
                       ' A running listing is refused: DeleteItem returns False and exactly one
                       ' message box is shown.
                       Assert.False(h.Browser.DeleteItem(TestSite.ItemUrl & "x21000001"))
                       Assert.Equal({"終了分ではありません。"}, d.Texts)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub GetItemStatusReadsCountsStatusAndEnd()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim s As ItemStatusData = h.Browser.GetItemStatus(TestSite.ItemUrl & "x21000002")
                       Dim l As Listing = site.State.Find("x21000002")
                       ' Watch 3 comes from the seed. Access is compared with the count stored
                       ' before this request.
                       Assert.Equal({l.Access, 3}, {s.Access, s.Watch})
                       Assert.Equal(ItemStatus.Selling_NoBid, s.Status)
                       ' ClosedTime is expected to equal the end time cut to whole minutes, with
                       ' seconds dropped.
                       Assert.Equal(New Date(l.EndTime.Year, l.EndTime.Month, l.EndTime.Day, l.EndTime.Hour, l.EndTime.Minute, 0), s.ClosedTime)
                       ' Fetching again raises Access by one, so each status read counts as a page
                       ' view.
                       Assert.Equal(l.Access + 1, h.Browser.GetItemStatus(TestSite.ItemUrl & "x21000002").Access)
                       ' 12 is a multiple of 3, so x21000012 is running with a bid.
                       Assert.Equal(ItemStatus.Selling_Bid, h.Browser.GetItemStatus(TestSite.ItemUrl & "x21000012").Status)
                       Assert.Equal(ItemStatus.Closed_NoBid, h.Browser.GetItemStatus(TestSite.ItemUrl & "x22000001").Status)
                       ' x23000001 was seeded with a winner.
                       Assert.Equal(ItemStatus.Closed_Bid, h.Browser.GetItemStatus(TestSite.ItemUrl & "x23000001").Status)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DescriptionsAndPicture()
        Ui.Run(Sub()
                   Using h As New Host
                       Dim l As Listing = site.State.Find("x22000010")
                       ' GetDescription must return this text unchanged. GetOpenDescription joins
                       ' the description, the shipfee1 value and "$目印$" with "#".
                       l.Description = "説明 $目印$ です"
                       l.Fields.Add(New Field With {.Name = "shipname1", .Value = "定形外"})
                       l.Fields.Add(New Field With {.Name = "shipfee1", .Value = "140"})
                       ' Pictures are stored as Base64 of the file bytes, so the downloaded file
                       ' can be compared byte for byte after decoding.
                       l.Images.Add(Convert.ToBase64String(File.ReadAllBytes(Picture(Drawing.Color.Red))))
                       Assert.Equal("説明 $目印$ です", h.Browser.GetDescription(TestSite.ItemUrl & l.ID))
                       Assert.Equal("説明 $目印$ です#140#$目印$", h.Browser.GetOpenDescription(TestSite.ItemUrl & l.ID))
                       ' A new, empty directory means the only file found afterwards is the
                       ' downloaded picture.
                       Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
                       Directory.CreateDirectory(dir)
                       ' The page URL is passed without a scheme.
                       h.Browser.GetPicture(dir, "page3.auctions.yahoo.co.jp/jp/auction/" & l.ID, "赤い写真")
                       ' Single fails if GetPicture writes no file or more than one.
                       Assert.Equal(Convert.FromBase64String(l.Images(0)), File.ReadAllBytes(Directory.GetFiles(dir).Single()))
                   End Using
               End Sub)
    End Sub
End Class
