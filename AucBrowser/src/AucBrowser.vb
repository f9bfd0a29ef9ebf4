' Drives an embedded browser control through a seller's pages on an online auction site: it
' navigates, fills and clicks form fields, and scrapes the loaded page with regular expressions.
' Every action is a navigation or click followed by WaitEvent, which pumps the message loop until
' Browser_DocumentComplete has matched the loaded URL to a page kind in the shared EV field and,
' for some pages, copied the body into InnerString. A Cancel value other than NO_CANCEL, set by
' the handler or by a caller, makes the current wait throw AucCancelException. The list scrapers
' page through closed or selling lists with the apg query parameter, and the submit methods fill
' the "auction" form before pressing the preview and confirm buttons in order.
Imports System.Text.RegularExpressions

Public Class AucBrowser
    ''' <summary>
    ''' Body of the last recognised page, written only by Browser_DocumentComplete: HTML for the
    ''' closed and selling lists and plain text for item, cancel and close pages. Scrapers read it
    ''' right after WaitEvent returns, so it holds the page that raised the awaited event.
    ''' </summary>
    Private InnerString As String
    ''' <summary>
    ''' Any value other than NO_CANCEL aborts the pending WaitEvent with an exception. The handler
    ''' sets -1 for login and unrecognised URLs, SubmitAuction sets BROWSER_ERROR, and because the
    ''' field is public, outside code can set it to stop a running operation.
    ''' </summary>
    Public Cancel As CancelCode
    ''' <summary>
    ''' Page kind of the last completed document. WaitEvent sets it to zero before waiting, so an
    ''' event left over from an earlier page cannot end a new wait.
    ''' </summary>
    Dim EV As ToEvent
    ''' <summary>
    ''' Cache filled by GetClosedItems. DeleteItem uses it to choose a lookup path, and
    ''' DeleteIteminList removes a row after each delete so the cached positions follow the site's
    ''' list.
    ''' </summary>
    Private ClosedItems As New ClosedItemsCollection
    Dim tickstart As Long
    ''' <summary>
    ''' A single args object is reused for every SubmitStepIn raise. StepNumber is 0 after each
    ''' download start, 1 before the preview wait and 2 once submission completes.
    ''' </summary>
    Private sse As New SubmitStepArgs
    Private hp As New HttpPage
    ''' <summary>
    ''' Raised with "Loop In", "Cancel" or "Loop Out" as WaitEvent enters, aborts or leaves its
    ''' loop.
    ''' </summary>
    Event WaitingEvent(ByVal msg As String)
    Event SubmitStepIn(ByVal sender As Object, ByVal e As SubmitStepArgs)

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Class Durations
        Public SelectIndex As Integer
        Public ResubmitDuration As Integer
    End Class

    Public Delegate Function ModifyDescription(ByVal description As String) As String
    'url からエンドポイントブラウジングへ
    Public Sub Navigate(ByVal url As String)
        ' Returns at once, without resetting Cancel or waiting. The page is still classified when
        ' it loads.
        Browser.Navigate2(url)
    End Sub
    ''' <summary>
    ''' The URL tests are substring checks tried from top to bottom, so the first match wins. Every
    ''' URL on the closed-list host contains "closed" and lands in the second branch, and
    ''' "cancelauction" is tested before "/auction/". Only URLs without "/auction/" reach the
    ''' "closeauction" and "updateauction" branches.
    ''' </summary>
    Private Sub Browser_DocumentComplete(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEvent) Handles Browser.DocumentComplete
        Dim url As String = Browser.LocationURL

        ' A login URL means the session is not signed in. Setting -1 makes the pending wait throw
        ' instead of spinning.
        If url.IndexOf("login") > -1 Then
            'ログイン状態が不完全
            Cancel = CType(-1, CancelCode)
        ElseIf url.IndexOf("closed") > -1 Then
            ' Among closed-host pages, only "ucomplete" marks the finished delete. Any other page
            ' there counts as the list, and its HTML is kept for the regex scans.
            If url.IndexOf("ucomplete") > -1 Then
                'ItemDeleteComplete
                EV = ToEvent.CompleteDelete
            Else
                'ItemList
                EV = ToEvent.ClosedList
                InnerString = Browser.Document.body.innerhtml
            End If
        ElseIf url.IndexOf("show/submit") > -1 OrElse url.IndexOf("show/resubmit") > -1 Then
            '出品入力ベージ
            If Browser.Document.forms(0).elements.length > 100 Then
                ' SubmitForm is signalled only when the first form has more than 100 elements. A
                ' page with the same URL but a smaller form leaves EV unchanged, so the wait
                ' continues.
                EV = ToEvent.SubmitForm
            End If
        ElseIf url.IndexOf("preview") > -1 Then
            'プレビュー
            EV = ToEvent.Preview
        ElseIf url.IndexOf("prvanc") > -1 Then
            '画像アップロード　プレビュー
            EV = ToEvent.PrevPicture
        ElseIf url.IndexOf("imgup") > -1 Then
            If url.IndexOf("updateauction") > -1 Then
                ' After a picture upload the site returns to the edit form through an imgup URL,
                ' and that return must satisfy the SubmitForm wait.
                EV = ToEvent.SubmitForm
            Else
                '画像アップロード中
                EV = ToEvent.LoadingPicture
            End If
        ElseIf url.IndexOf("config") > -1 Then
            '確定完了
            EV = ToEvent.CompleteSubmit
        ElseIf url.IndexOf("selling") > -1 Then
            ' Kept as HTML because GetSellingItems parses table cells and link markup from it.
            InnerString = Browser.Document.body.innerhtml
            EV = ToEvent.SellingList
        ElseIf url.IndexOf("cancelauction") > -1 Then
            InnerString = Browser.Document.body.innertext
            EV = ToEvent.CancelConfirm
        ElseIf url.IndexOf("/auction/") > -1 Then
            InnerString = Browser.Document.body.innertext
            '出品中商品ページ
            EV = ToEvent.ShowingItem
        ElseIf url.IndexOf("closeauction") > -1 Then
            '終了確認画面
            EV = ToEvent.CloseConfirm
            InnerString = Browser.Document.body.innertext
        ElseIf url.IndexOf("updateauction") > -1 Then
            EV = ToEvent.SubmitForm
        Else
            ' Any unrecognised page cancels the wait, so an unexpected redirect ends the operation
            ' with an exception instead of an endless loop.
            Cancel = CType(-1, CancelCode)
        End If
    End Sub
    Public Sub PushConfirmButton()
        ' Clicks the last element of the auction form and blocks until the preview page loads.
        PushAuctionButton(-1, ToEvent.Preview)
    End Sub
    Private Sub PushAuctionButton(ByVal element As Integer, ByVal e As ToEvent)
        ' A negative index counts back from the end: -1 is the last element and -2 the one before.
        ' With 120 elements, -2 becomes 118.
        If element < 0 Then
            element = Browser.Document.forms("auction").elements.length + element
        End If
        Browser.Document.forms("auction").elements(element).click()
        ' The wait throws if Cancel is set before the expected page arrives.
        WaitEvent(e)
    End Sub
    Private Sub PushButton(ByVal form As Integer, ByVal element As Integer, ByVal e As ToEvent)
        If element < 0 Then
            ' Same end-relative indexing as PushAuctionButton, but the form is chosen by position.
            element = Browser.Document.forms(form).elements.length + element
        End If

        Browser.Document.forms(form).elements(element).click()
        WaitEvent(e)
    End Sub

    Private Sub CheckBox(ByVal f As Integer, ByVal o As Integer)
        Browser.Document.forms(f).elements(o).checked = True
    End Sub

    'すべてのクローズドアイテムリストの状態を返す
    Public Function GetClosedItems(ByVal addmode As Boolean) As SubmittedItemData()
        ' The flag is passed to the collection's Clear unchanged, before any rows from the site
        ' are added.
        ClosedItems.Clear(addmode)

        ' hasWinner=0 limits the closed list to items that ended without a winner. apg selects the
        ' page number.
        NavigateUntilEvent("http://closeduser.auctions.yahoo.co.jp/jp/show/mystatus?select=closed&hasWinner=0&apg=1", ToEvent.ClosedList)
        ' This reads the total from the "件中" label. If the label is missing, Value is empty and
        ' CInt throws, so the method fails before scanning.
        Dim items As Integer = CInt(Regex.Match(InnerString, "(\d{1,4})</B>件中").Groups(1).Value)

        Dim apg As Integer = 1
        Do While 1
            ' Each row link yields the URL, without a scheme and starting at "page", and the link
            ' text as the title. No links on a page ends the scan.
            Dim rurl As MatchCollection = Regex.Matches(InnerString, "(?<url>page.+?/auction.+?)"">(?<title>.+?)</A")

            If rurl.Count = 0 Then
                Exit Do
            End If

            ' The optional thousands group lets "1,200 円" match as 1,200 and "800 円" as 800.
            Dim rpri As MatchCollection = Regex.Matches(InnerString, "(?<price>\d{0,3},*\d{1,3}) 円")
            Dim rtim As MatchCollection = Regex.Matches(InnerString, "(\d{1,2})月 (\d{1,2})日 (\d{1,2})時 (\d{1,2})分")
            Dim i As Integer
            For i = 0 To rurl.Count - 1
                ' Title, price and time matches are paired by position i, so each row must yield
                ' exactly one of each, in the same order. SiteTime gives the year.
                ' A False from Add ends the whole scan, not only this page.
                If Not ClosedItems.Add(rurl(i).Groups("title").Value, rpri(i).Groups("price").Value, rurl(i).Groups("url").Value, SiteTime(rtim(i))) Then
                    Exit Do
                End If
            Next

            ' A page with fewer than 50 links is the last one. When the total is an exact multiple
            ' of 50, one extra page is fetched, finds no links and ends the loop at the empty
            ' check.
            If rurl.Count < 50 Then
                Exit Do
            End If
            apg += 1
            NavigateUntilEvent("http://closeduser.auctions.yahoo.co.jp/jp/show/mystatus?select=closed&hasWinner=0&apg=" + apg.ToString, ToEvent.ClosedList)
        Loop

        Return ClosedItems.GetClosedItemsArray
    End Function
    ''' <summary>
    ''' Scrapes every selling-list page until one has no item links and builds one SubmittedItemData
    ''' per link. With no items it returns a one-element array holding Nothing, so callers must
    ''' check the first entry, not the length.
    ''' </summary>
    Public Function GetSellingItems() As SubmittedItemData()
        Dim itemlist As New ArrayList
        Dim apg As Integer = 1
        NavigateUntilEvent("http://openuser.auctions.yahoo.co.jp/jp/show/mystatus?alocale=0jp&select=selling&apg=" + apg.ToString, ToEvent.SellingList)
        Do While 1
            ' Item links end in an auction id of 7 or 8 digits, optionally prefixed by word
            ' characters. The title runs to the next tag.
            Dim rurl As MatchCollection = Regex.Matches(InnerString, "(?<url>page.+?auction/\w*\d{7,8})"">(?<title>.+?)<")
            If rurl.Count = 0 Then
                Exit Do
            End If
            ' Collects every noWrap cell in document order. Items are then read as fixed five-cell
            ' strides from this flat list, so cell counts must stay in step with the links.
            Dim rall As MatchCollection = Regex.Matches(InnerString, "<TD noWrap.+?>(<B>)?(?<column>.+?)(</B>)?(</TD>\r|<A\r)")

            ' Cells before index 6 are skipped. For item k, starting at 0, price is cell 6+5k,
            ' bids 8+5k, bidder 9+5k and time left 10+5k, so the second item uses cells 11, 13, 14
            ' and 15.
            Dim ind As Integer = 6
            Dim indp As Integer
            Dim index As Integer
            Dim t As String
            For Each m As Match In rurl
                Dim c As New SubmittedItemData
                c.Title = m.Groups("title").Value.Replace("&amp;", "&")
                c.Url = "http://" + m.Groups("url").Value
                c.Price = rall(ind).Groups("column").Value.Replace(" 円", "")
                c.Bid = rall(ind + 2).Groups("column").Value
                t = rall(ind + 3).Groups("column").Value
                If t <> "-" Then
                    ' The bidder cell holds a link, and the name is the text between its first '>'
                    ' and the next '<'. For "<A href=x>abc</A>", indp is 10 and index is 13, which
                    ' gives "abc".
                    indp = t.IndexOf(">") + 1
                    index = t.IndexOf("<", indp + 1)
                    c.Bidder = t.Substring(indp, index - indp)
                Else
                    c.Bidder = "-"
                End If
                t = rall(ind + 4).Groups("column").Value
                ' The time-left cell must contain a '<' after its text. The part before it is
                ' kept.
                index = t.IndexOf("<")
                c.LeftTime = t.Substring(0, index)
                c.ID = GetIDfromUrl(c.Url)
                itemlist.Add(c)
                ind += 5
            Next
            ' The next page is always requested. Only a page with no item links ends the loop.
            apg += 1
            NavigateUntilEvent("http://openuser.auctions.yahoo.co.jp/jp/show/mystatus?alocale=0jp&select=selling&apg=" + apg.ToString, ToEvent.SellingList)

        Loop
        If itemlist.Count > 0 Then
            Dim z(itemlist.Count - 1) As SubmittedItemData
            itemlist.CopyTo(z)
            GetSellingItems = z
        Else
            Dim z(0) As SubmittedItemData
            z(0) = Nothing
            GetSellingItems = z
        End If

    End Function
    Public Function CancelAuction(ByVal url As String) As Boolean
        ' Rewrites the item URL to its cancel page, so "auction/ab1234567" becomes
        ' "show/cancelauction?aID=ab1234567".
        NavigateUntilEvent(url.Replace("auction/", "show/cancelauction?aID="), ToEvent.CancelConfirm)
        ' The cancel button is pressed only when the text 入札者がいます is absent. Otherwise nothing is
        ' clicked and False is returned.
        If InnerString.IndexOf("入札者がいます") = -1 Then
            PushButton(0, -1, ToEvent.ShowingItem)
            Return True
        Else
            Return False
        End If
    End Function
    Public Function CloseAuction(ByVal url As String) As Boolean
        NavigateUntilEvent(url.Replace("auction/", "show/closeauction?aID="), ToEvent.CloseConfirm)
        ' With the early-end prompt present, the last element of the first form is clicked.
        ' Without it, the listing goes through the cancel path, whose result is returned.
        If InnerString.IndexOf("早期終了しますか") > -1 Then
            PushButton(0, -1, ToEvent.ShowingItem)
            Return True
        Else
            Return CancelAuction(url)
        End If
    End Function
    '終了・販売中取消商品を削除する（販売中取消商品はあらかじめ取消ページにいってる必要あり）
    Public Function DeleteItem(ByVal url As String) As Boolean
        ' A URL already in the cache is found by its cached position. Any other URL needs a page
        ' search based on its closing time.
        If ClosedItems.Contains(url) = True Then
            Return DeleteIteminList(url)
        Else
            Return DeleteItemDirect(url)
        End If
    End Function

    Public Sub UpdateAuction(ByVal id As ItemData)
        ' Opens the edit form. Pictures are uploaded first, because that step leaves the browser
        ' back on this form ready for filling.
        NavigateUntilEvent(id.SubmitUrl.Replace("auction/", "show/updateauction?aID="), ToEvent.SubmitForm)
        UploadPictures(id)

        With Browser.Document.forms("auction")
            .elements("Description_plain_work").value = id.Description
            ' Bank names are written only when the bank option's value reads "yes".
            If .elements("aspj1").value = "yes" Then
                If Not id.Banks Is Nothing Then
                    Try
                        ' Names go to bkname1, bkname2 and so on by position. A missing field
                        ' throws, and the empty Catch just stops further names.
                        For i As Integer = 0 To id.Banks.Length - 1
                            .elements("bkname" + (i + 1).ToString).value = id.Banks(i)
                        Next
                    Catch
                    End Try
                End If
            End If
            .elements("ypmOK").checked = id.YPayment
            .elements("aspj3").checked = id.Cash
            .elements("aspj4").checked = id.Daibiki
            If Not id.OtherPayments Is Nothing Then
                Try
                    For i As Integer = 0 To id.OtherPayments.Length - 1
                        .elements("paymethod" + (i + 1).ToString).value = id.OtherPayments(i)
                    Next
                Catch
                End Try
            End If
        End With
        Try
            ' Failures while setting shipping fields are ignored, so the update still goes on to
            ' preview.
            SetShipments(id)
        Catch
        End Try
        ' The second-to-last element of the first form opens the preview.
        PushButton(0, -2, ToEvent.Preview)
        If id.Preview = True Then
            ' In preview mode no confirm click is sent. The wait ends only when the browser
            ' reaches the completion page some other way, for example by the user pressing the
            ' button.
            WaitEvent(ToEvent.CompleteSubmit)
        Else
            PushAuctionButton(-2, ToEvent.CompleteSubmit)
        End If
    End Sub
    '検索する
    Private Function DeleteItemDirect(ByVal url As String) As Boolean
        Dim status As ItemStatusData = GetItemStatus(url)
        ' Only items that closed without a bid can be found in the no-winner list, so anything
        ' else is refused with a message box.
        If status.Status <> ItemStatus.Closed_NoBid Then
            MsgBox("終了分ではありません。")
            Return False
        End If

        Dim itemid As String = GetIDfromUrl(url)


        ' One minute is added to the closing time so the binary search's equality test compares
        ' against the minute after closing.
        Dim s As Date = status.ClosedTime.AddMinutes(1)
        Dim h As Integer = 1
        NavigateUntilEvent("http://closeduser.auctions.yahoo.co.jp/jp/show/mystatus?select=closed&hasWinner=0", ToEvent.ClosedList)
        Dim items As Integer = CInt(Regex.Match(InnerString, "(\d{1,4})</B>件中").Groups(1).Value)
        ' Number of list pages at 50 rows each, so 120 items give 3 pages.
        Dim length As Integer = CInt(Math.Ceiling(items / 50))
        Dim currentpage As Integer = 0
        Do While 1
            ' Binary search over pages that treats later pages as holding older times. Only the
            ' first time on each page is compared. It stops when the midpoint repeats. With 3
            ' pages it tries page 2, then moves to page 1 if the target is newer, and stops when
            ' the midpoint is 1 again.
            Dim page As Integer = CInt(Math.Floor((h + length) / 2))
            If page = currentpage Then
                Exit Do
            End If
            currentpage = page

            NavigateUntilEvent("http://closeduser.auctions.yahoo.co.jp/jp/show/mystatus?select=closed&hasWinner=0&apg=" + currentpage.ToString, ToEvent.ClosedList)

            Dim m As Match = Regex.Match(InnerString, "(\d{1,2})月 (\d{1,2})日 (\d{1,2})時 (\d{1,2})分")
            Dim d2 As Date = SiteTime(m)
            If s > d2 Then
                length = currentpage
            ElseIf s = d2 Then
                Exit Do
            Else
                h = currentpage
            End If

        Loop
        ' Back to the exact closing time for the walk-forward stop test.
        s = s.AddMinutes(-1)

        ' Walks forward one page at a time until the item id appears. It returns False if a page
        ' shows no time or its first time is earlier than the item's closing time, since the item
        ' would already have been passed.
        Do While InnerString.IndexOf(itemid) = -1
            currentpage += 1
            NavigateUntilEvent("http://closeduser.auctions.yahoo.co.jp/jp/show/mystatus?select=closed&hasWinner=0&apg=" + currentpage.ToString, ToEvent.ClosedList)
            Dim mdescent As Match = Regex.Match(InnerString, "(\d{1,2})月 (\d{1,2})日 (\d{1,2})時 (\d{1,2})分")
            If Not mdescent.Success Then
                Return False
            End If
            Dim tdescent As Date = SiteTime(mdescent)
            If tdescent < s Then
                Return False 'タイミングが合わない
            End If
        Loop

        ' The item's position among the aID links on the page selects its checkbox. The first six
        ' elements of form 1 come before the checkboxes, hence the offset of 6.
        Dim idarray As MatchCollection = Regex.Matches(InnerString, "aID=([a-z\d]?\d{7,8})")
        Dim i As Integer
        For i = 0 To idarray.Count - 1
            If idarray(i).Groups(1).Value = itemid Then
                Exit For
            End If

        Next
        Browser.Document.forms(1).elements(i + 6).checked = True
        ' The first element of form 1 submits the delete, and the wait ends on the completion
        ' page.
        PushButton(1, 0, ToEvent.CompleteDelete)
        Return True

    End Function
    '検索する
    Private Function DeleteIteminList(ByVal url As String) As Boolean
        Dim itemid As String = GetIDfromUrl(url)
        Dim index As Integer = ClosedItems.IndexOfItem(itemid)
        Dim endtime As Date

        ' Page number from the cached position at 50 rows per page: index 0 to 49 gives page 1,
        ' and index 120 gives page 3.
        Dim currentpage As Integer = CInt(Math.Floor(index / 50) + 1)
        endtime = ClosedItems.GetClosedTime(itemid)
        NavigateUntilEvent("http://closeduser.auctions.yahoo.co.jp/jp/show/mystatus?select=closed&hasWinner=0&apg=" + currentpage.ToString, ToEvent.ClosedList)

        ' If the site's list has changed since caching, the item can sit on a later page. The walk
        ' forward uses the cached closing time as its stop condition.
        Do While InnerString.IndexOf(itemid) = -1
            currentpage += 1
            NavigateUntilEvent("http://closeduser.auctions.yahoo.co.jp/jp/show/mystatus?select=closed&hasWinner=0&apg=" + currentpage.ToString, ToEvent.ClosedList)
            Dim mdescent As Match = Regex.Match(InnerString, "(\d{1,2})月 (\d{1,2})日 (\d{1,2})時 (\d{1,2})分")
            If Not mdescent.Success Then
                Return False
            End If
            Dim tdescent As Date = SiteTime(mdescent)
            If tdescent < endtime Then
                Return False 'タイミングが合わない
            End If
        Loop
        Dim idarray As MatchCollection = Regex.Matches(InnerString, "aID=([a-z\d]?\d{7,8})")
        Dim i As Integer
        For i = 0 To idarray.Count - 1
            If idarray(i).Groups(1).Value = itemid Then
                Exit For
            End If

        Next
        Browser.Document.forms(1).elements(i + 6).checked = True
        PushButton(1, 0, ToEvent.CompleteDelete)
        ' The cache row is removed only after the delete page has loaded, so a thrown cancel
        ' leaves the cache unchanged.
        ClosedItems.RemoveItemAt(index)
        Return True

    End Function
    Public Sub ResubmitAuction(ByVal id As ItemData)
        Dim c As ItemData.ClosingTime = id.GetClosingTime
        tickstart = Now.Ticks
        ' Opens the resubmit form for the item. tos=yes is appended, as for every submit-form
        ' navigation.
        NavigateUntilEvent(id.SubmitUrl.Replace("auction/", "show/resubmit?aID=") + "&tos=yes", ToEvent.SubmitForm)
        With Browser.Document.forms("auction")
            ' Title, description and prices are overwritten only when non-empty. Empty values keep
            ' what the resubmit form already holds.
            If id.Title <> "" Then
                .elements("Title").value = id.Title
            End If
            If id.Description <> "" Then
                .elements("Description_plain_work").value = id.Description
            End If

            If id.StartPrice <> "" Then
                .elements("StartPrice").value = id.StartPrice
            End If
            If id.BuyPrice <> "" Then
                .elements("BidOrBuyPrice").value = id.BuyPrice
            End If
            SetPayments(id)
            SetShipments(id)
            If .elements("Duration").value = 2 AndAlso id.ClosingHour > -1 Then
                ' Only when Duration already reads 2 and an hour is chosen, the hour is shifted by
                ' (current hour − 12) and wrapped into 0 to 23. Example: closing hour 20 at 15:00
                ' becomes 17, at 9:00 it becomes 23, and 22 at 5:00 becomes 5.
                id.ClosingHour -= (Date.Now.Hour - 12)
                If id.ClosingHour < 0 Then
                    id.ClosingHour += 24
                ElseIf id.ClosingHour > 23 Then
                    id.ClosingHour -= 24
                End If
            End If
            ' Duration is written after the check above, so that check sees the form's existing
            ' value.
            .elements("Duration").value = c.Duration
            .elements("ClosingDate").selectedindex = c.ClosingDateIndex
            ' An hour of -1 leaves the form's closing-time selection as it is.
            If id.ClosingHour > -1 Then
                .elements("ClosingTime").selectedindex = id.ClosingHour
            End If
            ' istatus is a radio group, and Status is the option position to click.
            .elements("istatus")(id.Status).click()
            .elements("istatus_comment").value = id.StatusComment
            .elements("retpolicy")(0).click()
            .elements("numResubmit").selectedindex = 3
            .elements("AutoExtension").checked = True
        End With

        If id.Preview = False Then
            ' Without preview, the last element opens the preview and then the third-from-last
            ' element on the preview page confirms.
            PushAuctionButton(-1, ToEvent.Preview)
            PushAuctionButton(-3, ToEvent.CompleteSubmit)
        Else
            WriteTime()
            ' In preview mode only the preview click is sent. The wait for completion then depends
            ' on the confirm being pressed elsewhere.
            PushAuctionButton(-1, ToEvent.CompleteSubmit)
        End If
    End Sub
    Private Sub WriteTime()
        Dim currentticks As Long = Now.Ticks
        Dim d As New TimeSpan(currentticks - tickstart)
    End Sub

    'オリジナル商品情報の取得
    Public Function GetOpenDescription(ByVal url As String) As String
        ' Builds an editable description from the item page text: the body text, then "#fee#",
        ' then the first $...$ span. A fee line "送料：500円" gives "#500#", and a page without one
        ' gives "##".
        NavigateUntilEvent(url, ToEvent.ShowingItem)
        Dim shipping As String
        ' Skips past the first "000000" and one more character. If the marker is missing, IndexOf
        ' gives -1 and only the first six characters are removed.
        Dim i As Integer = InnerString.IndexOf("000000") + 7
        Dim s As String = InnerString.Remove(0, i)
        shipping = "#" + Regex.Match(s, "送料：?(\d+)円").Groups(1).Value + "#"
        ' The $...$ span is taken from the full text, not the trimmed part.
        Dim keynote As String = Regex.Match(InnerString, "\$.+?\$").Value
        ' The description ends at the first "●", or failing that at the first "送料". If neither
        ' appears, the index stays -1 and Remove throws.
        i = s.IndexOf("●")
        If i = -1 Then
            i = s.IndexOf("送料")
        End If
        s = s.Remove(i, s.Length - i)
        s = s.Replace("<BR>", vbCrLf)
        s = s.Replace("<P>", vbCrLf)
        s = s.Replace("&nbsp;", "")
        Return s + shipping + keynote
    End Function
    'オリジナル商品情報の取得
    Public Function GetDescription(ByVal url As String) As String
        ' Reads the stored description from the resubmit form without changing anything there.
        NavigateUntilEvent(url.Replace("auction/", "show/resubmit?aID=") + "&tos=yes", ToEvent.SubmitForm)
        GetDescription = Browser.Document.forms("auction").elements("Description").value
    End Function
    Private Sub UploadPictures(ByVal id As ItemData)
        ' Without images nothing is uploaded, and the browser stays on the submit form.
        If id.Images Is Nothing Then
            Exit Sub
        End If

        If id.SubmitUrl.IndexOf("category") > -1 Then
            ' Category submit pages use fixed element 93 as the picture button. Other forms are
            ' searched from element 76 downward for the element labelled 画像登録画面へ, and elements
            ' whose value cannot be read count as Nothing.
            PushAuctionButton(93, ToEvent.LoadingPicture)
        Else
            Dim i As Integer = 77
            Dim label As Object
            Do
                i -= 1
                Try
                    label = Browser.Document.forms("auction").elements(i).value
                Catch
                    label = Nothing
                End Try

            Loop While label <> "画像登録画面へ"
            PushAuctionButton(i, ToEvent.LoadingPicture)
        End If

        ' SetForegroundWindow brings this window to the front so SendKeys reaches it, and
        ' detaching the browser's input-method context makes the keystrokes arrive as literal
        ' characters.
        SetForegroundWindow(Handle.ToInt32)
        ImmAssociateContext(Browser.Handle, IntPtr.Zero)

        Browser.Document.forms(0).elements("ImageFile1").focus()
        ' Braces around SendKeys special characters make them type literally, so "a(1).jpg" is
        ' sent as "a{(}1{)}.jpg".
        SendKeys.SendWait(Regex.Replace(id.Images(0).Path, "[+^%~(){}\[\]]", "{$0}"))
        ' At most three images are uploaded. The second and third file inputs are enabled before
        ' they are focused.
        If id.Images.Length >= 2 Then
            Browser.Document.forms(0).elements("ImageFile2").disabled = False
            Browser.Document.forms(0).elements("ImageFile2").focus()
            SendKeys.SendWait(Regex.Replace(id.Images(1).Path, "[+^%~(){}\[\]]", "{$0}"))
            If id.Images.Length >= 3 Then
                Browser.Document.forms(0).elements("ImageFile3").disabled = False
                Browser.Document.forms(0).elements("ImageFile3").focus()
                SendKeys.SendWait(Regex.Replace(id.Images(2).Path, "[+^%~(){}\[\]]", "{$0}"))
            End If
        End If

        ' After the picture preview, the back button returns to the submit form, so callers can
        ' keep filling the auction form after this method returns.
        Browser.Document.getElementById("cnfm_btn").disabled = False
        Browser.Document.getElementById("cnfm_btn").click()
        WaitEvent(ToEvent.PrevPicture)
        Browser.Document.getElementById("back_btn").click()
        WaitEvent(ToEvent.SubmitForm)
    End Sub
    'URLにブラウザを移動し、イベントが引き起こされるまで待つ。
    Private Sub NavigateUntilEvent(ByVal url As String, ByVal e As ToEvent)
        ' Cancel is reset before navigating so a leftover value does not abort the new wait. The
        ' handler can still set it while this page loads.
        Cancel = CancelCode.NO_CANCEL
        Browser.Navigate2(url)
        WaitEvent(e)
    End Sub
    '指定されたイベントが発生するまで待つ
    Private Sub WaitEvent(ByVal e As ToEvent)
        ' Clears EV, then runs DoEvents so the browser's events fire on this thread. Pages of any
        ' other kind do not end the loop, a set Cancel takes priority, and there is no time limit.
        EV = CType(0, ToEvent)
        RaiseEvent WaitingEvent("Loop In")
        Do
            Application.DoEvents()
            If Cancel <> CancelCode.NO_CANCEL Then
                RaiseEvent WaitingEvent("Cancel")
                Dim ec As New AucCancelException(Cancel)
                ' Cancel is cleared before throwing so the next operation starts a clean wait.
                Cancel = CancelCode.NO_CANCEL
                Throw ec
            End If
        Loop While EV <> e
        RaiseEvent WaitingEvent("Loop Out")
    End Sub

    'アイテムの情報を受け取り、出品する
    Public Function SubmitAuction(ByVal id As ItemData) As String
        ' Validation runs before any navigation.
        id.CheckItemData()

        Dim c As ItemData.ClosingTime = id.GetClosingTime

        NavigateUntilEvent(id.SubmitUrl + "&tos=yes", ToEvent.SubmitForm)
        ' Raised after the form loads and again after the picture step. StepNumber then holds
        ' whatever the last download start left there.
        RaiseEvent SubmitStepIn(Me, sse)
        UploadPictures(id)
        RaiseEvent SubmitStepIn(Me, sse)
        With Browser.Document.forms("auction")
            .elements("Title").value = id.Title
            .elements("Description_plain_work").value = id.Description
            ' Marks the description as plain text.
            .elements("submit_description").value = "text"
            .elements("StartPrice").value = id.StartPrice
            .elements("Quantity").value = id.Quantity
            .elements("ClosingDate").selectedindex = c.ClosingDateIndex
            .elements("Duration").value = c.Duration
            If id.ClosingHour > -1 Then
                .elements("ClosingTime").selectedindex = id.ClosingHour
            End If
            ' Each of these option pairs clicks the first option when the flag is True and the
            ' second when it is False.
            If id.BuyerChargeFee = True Then
                .elements("shipping")(0).click()
            Else
                .elements("shipping")(1).click()
            End If
            If id.Sakibarai = True Then
                .elements("shiptime")(0).click()
            Else
                .elements("shiptime")(1).click()
            End If

            SetPayments(id)
            SetShipments(id)
            ' Image comments are filled after the upload, which has already returned to this form.
            SetImageComments(id)
            .elements("istatus")(id.Status).click()
            .elements("istatus_comment").value = id.StatusComment
            '返品返金
            If id.ReturnPolicy = False Then
                .elements("retpolicy")(0).click()
            Else
                .elements("retpolicy")(1).click()
            End If
            .elements("retpolicy_comment").value = id.ReturnPolicyComment
            .elements("minBidRating").checked = id.RatingLimit
            .elements("AutoExtension").checked = id.AutoExtension
            .elements("CloseEarly").checked = id.CloseEarly
            If id.BuyPrice <> "" Then
                .elements("BidOrBuyPrice").value = id.BuyPrice
            End If
            .elements("numResubmit").selectedindex = id.numResubmit

        End With
        PushAuctionButton(-1, ToEvent.Preview)

        ' A form with more than 150 elements after the preview click counts as a browser error.
        ' Setting Cancel first makes the wait below throw immediately.
        If Browser.Document.forms("auction").elements.length > 150 Then
            Cancel = CancelCode.BROWSER_ERROR
            WaitEvent(ToEvent.CompleteSubmit)
        ElseIf id.Preview = True Then
            sse.StepNumber = 1
            RaiseEvent SubmitStepIn(Me, sse)
            WaitEvent(ToEvent.CompleteSubmit)
        Else
            ' The confirm button is found by scanning back from the last element for the label
            ' 利用規約とガイドラインに同意して出品する.
            Dim i As Integer = Browser.Document.forms("auction").elements.length
            Do
                i -= 1
            Loop While Browser.Document.forms("auction").elements(i).value <> "利用規約とガイドラインに同意して出品する"
            PushAuctionButton(i, ToEvent.CompleteSubmit)

        End If
        sse.StepNumber = 2
        RaiseEvent SubmitStepIn(Me, sse)

        Dim html As String = Browser.Document.body.innerhtml
        Dim start As Integer = html.IndexOf("page")
        Dim finish As Integer = html.IndexOf("""", start)
        Return "http://" + html.Substring(start, finish - start)
    End Function
    ''' <summary>
    ''' All ten bank-name and ten other-payment fields are always written: array entries first, then
    ''' empty strings. With two banks, bkname1 and bkname2 are filled and bkname3 to bkname10 are
    ''' cleared. Only the first ten entries are used. Arrays that are Nothing are replaced on the
    ''' passed item with empty arrays.
    ''' </summary>
    Private Sub SetPayments(ByVal id As ItemData)
        With Browser.Document.forms("auction")
            Dim i As Integer
            .elements("aspj14").checked = id.YNetBanking
            .elements("ypmOK").checked = id.YPayment
            .elements("aspj1").checked = id.Bank
            If id.Bank = True Then
                If id.Banks Is Nothing Then
                    ReDim id.Banks(-1)
                End If
                For i = 0 To 9
                    If i < id.Banks.Length Then
                        .elements("bkname" + (i + 1).ToString).value = id.Banks(i)
                    Else
                        .elements("bkname" + (i + 1).ToString).value = ""
                    End If

                Next
            Else
                For i = 0 To 9
                    .elements("bkname" + (i + 1).ToString).value = ""
                Next
            End If


            .elements("aspj3").checked = id.Cash
            .elements("aspj4").checked = id.Daibiki
            If id.OtherPayments Is Nothing Then
                ReDim id.OtherPayments(-1)
            End If
            For i = 0 To 9
                If i < id.OtherPayments.Length Then
                    .elements("paymethod" + (i + 1).ToString).value = id.OtherPayments(i)
                Else
                    .elements("paymethod" + (i + 1).ToString).value = ""
                End If

            Next
        End With
    End Sub
    Private Sub SetShipments(ByVal id As ItemData)
        ' Static tables, created once, map ParcelSize, 0 to 10, and ParcelWeight, 0 to 17, to the
        ' matching select positions. Size 5 gives 2 and weight 7 gives 2. Values outside those
        ' ranges throw when the option below is set.
        Static sdSizeIndex As Integer() = {0, 1, 1, 1, 1, 2, 2, 2, 2, 3, 0}
        Static sdWeightIndex As Integer() = {0, 1, 1, 1, 1, 1, 1, 2, 2, 2, 2, 2, 2, 2, 2, 2, 3, 0}
        Dim separator() As Char = {","c}
        Dim inputstep As Integer = 1
        With Browser.Document.forms("auction")
            If id.ShippingWays IsNot Nothing Then
                Dim i As Integer
                For i = 0 To id.ShippingWays.Length - 1
                    ' The entry with this special name ticks its own checkbox and takes no
                    ' numbered slot. For the list [A, special, B], A goes to shipname1 and B to
                    ' shipname2.
                    If id.ShippingWays(i).ShipmentName = "Yahoo!ゆうパック" Then
                        .elements("ypkOK").checked = True
                    Else
                        .elements("shipname" + inputstep.ToString).value = id.ShippingWays(i).ShipmentName
                        ' A fee starting with "http" goes into the rate-link field, and any other
                        ' non-empty fee into the fee field. An empty fee leaves both untouched.
                        If id.ShippingWays(i).ShippingFee.StartsWith("http") = True Then
                            .elements("shipratelink" + inputstep.ToString).value = id.ShippingWays(i).ShippingFee
                        ElseIf id.ShippingWays(i).ShippingFee <> "" Then
                            .elements("shipfee" + inputstep.ToString).value = id.ShippingWays(i).ShippingFee
                        End If

                        inputstep += 1
                    End If
                Next
            Else
                ' With no shipping ways, all ten shipping names are cleared.
                Dim i As Integer
                For i = 0 To 9
                    .elements("shipname" + (i + 1).ToString).value = ""
                Next

            End If
            .elements("intlOK").checked = id.International

            .elements("ypklink")(0).disabled = False

            '配送場所 商品の大きさ 
            .elements("itemsize").selectedindex = id.ParcelSize
            .elements("itemweight").selectedindex = id.ParcelWeight

            '受取ごとっこ決済
            If id.UketorigoKessai = True Then
                .elements("safetydelivery").checked = True
                .elements("sd_size").disabled = False
                .elements("sd_size").selectedindex = sdSizeIndex(id.ParcelSize)
                .elements("sd_weight").disabled = False
                .elements("sd_weight").selectedindex = sdWeightIndex(id.ParcelWeight)
                Dim i As Integer
                ' Every anonymity option is enabled before the chosen position is checked.
                For i = 0 To .elements("sd_anonymous").length - 1
                    .elements("sd_anonymous")(i).disabled = False
                Next

                .elements("sd_anonymous")(id.TokumeiOption).checked = True
            End If
            ' Place 0 leaves the location select unchanged.
            If id.Place > 0 Then
                .elements("loc_cd").selectedindex = id.Place
            End If
            .elements("city").value = id.City

            '国際発送
            .elements("intlOK").checked = id.International

        End With
    End Sub
    Private Sub SetImageComments(ByVal id As ItemData)
        If id.Images IsNot Nothing Then
            With Browser.Document.forms("auction")
                Dim i As Integer
                ' Comments are matched to image_comment fields by image position, and empty ones
                ' are skipped.
                For i = 0 To id.Images.Length - 1
                    If id.Images(i).Comment <> "" Then
                        .elements("image_comment" + (i + 1).ToString).value = id.Images(i).Comment
                    End If
                Next
            End With
        End If
    End Sub
    '商品画像の取得
    Public Sub GetPicture(ByVal dir As String, ByVal url As String, ByVal title As String)
        ' The URL is expected without a scheme, as the list scrapers store it.
        NavigateUntilEvent("http://" + url, ToEvent.ShowingItem)
        Dim filename As String
        Dim html As String = Browser.Document.body.innerhtml
        ' Finds the picture URL: starting 40 characters before the first "/users", it takes the
        ' next "http" and ends after the next "jpg", which the +3 keeps.
        Dim istart As Integer = html.IndexOf("/users") - 40
        Dim iend As Integer = html.IndexOf("http", istart)
        Dim iextend As Integer = html.IndexOf("jpg", iend)
        ' When Path.Combine rejects the title, invalid path characters are stripped and the
        ' combine is retried. ".jpg" is appended to the saved file name.
        Try
            filename = System.IO.Path.Combine(dir, title)
        Catch ex As ArgumentException
            For Each c As Char In System.IO.Path.InvalidPathChars
                title = title.Replace(CStr(c), "")
            Next
            filename = System.IO.Path.Combine(dir, title)
        End Try

        Dim wc As New Net.WebClient()
        wc.DownloadFile(html.Substring(iend, iextend + 3 - iend), filename + ".jpg")
    End Sub
    Public Function GetItemStatus(ByVal url As String) As ItemStatusData
        ' Reads counts and state from the item page text. When the access total is missing,
        ' Cant_Access is returned at once with no other fields set.
        NavigateUntilEvent(url, ToEvent.ShowingItem)
        Dim id As New ItemStatusData

        Dim m As Match = Regex.Match(InnerString, "アクセス総数： ?(?<access>\d+)")
        If Not m.Success Then
            id.Status = ItemStatus.Cant_Access
            Return id
        End If
        id.Access = CInt(m.Groups("access").Value)
        ' Two label variants are tried. If neither matches, the group is empty and CInt throws.
        m = Regex.Match(InnerString, "ウォッチリストに追加した総数：(?<watch>\d+)")
        If Not m.Success Then
            m = Regex.Match(InnerString, "ウォッチリストに追加された数： (?<watch>\d+)")
        End If
        id.Watch = CInt(m.Groups("watch").Value)

        Dim mstat As Integer = InnerString.IndexOf("統計情報")

        If mstat > -1 Then
            ' LastIndexOf from the statistics label searches backward, so only text before that
            ' section counts. The checks run sold, no winner, rating label, then default to
            ' selling without bids.
            If InnerString.LastIndexOf("落札されました", mstat) > -1 Then
                id.Status = ItemStatus.Closed_Bid
            ElseIf InnerString.LastIndexOf("落札者はいません", mstat) > -1 Then
                id.Status = ItemStatus.Closed_NoBid
            ElseIf InnerString.LastIndexOf("評価：", mstat) > -1 Then
                id.Status = ItemStatus.Selling_Bid
            Else
                id.Status = ItemStatus.Selling_NoBid
            End If
        Else
            id.Status = ItemStatus.Selling_NoBid

        End If
        ' The closing-time search starts at this label, so dates earlier in the text are ignored.
        Dim i As Integer = InnerString.IndexOf("終了日時：")
        Dim R As New Regex("(\d{1,2})月 (\d{1,2})日 (\d{1,2})時 (\d{1,2})分")
        ' Closing time is the first date after the "終了日時：" label, with the year from SiteTime.
        Dim mclosed As Match = R.Match(InnerString, i)
        id.ClosedTime = SiteTime(mclosed)
        Return id


    End Function
    '遷移先のURLを取得する
    Public ReadOnly Property LocationUrl() As String
        Get
            Return Browser.LocationURL
        End Get
    End Property

    ''' <summary>
    ''' The site shows month, day, hour and minute only. The year is the one that puts the time at
    ''' most a month ahead and less than eleven months back, since listings end within days and
    ''' ended ones are listed for months. The date is read in the leap year 2008, so 2/29 parses.
    ''' </summary>
    Private Shared Function SiteTime(ByVal m As Match) As Date
        Dim d As New Date(2008, CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value), CInt(m.Groups(4).Value), 0)
        Dim years As Integer = Now.Year - 2008
        ' A December time read in January first lands eleven months ahead, which is more than a
        ' month, so it moves to the previous year.
        If d.AddYears(years) > Now.AddMonths(1) Then years -= 1
        ' A time at or before eleven months ago is moved a year forward. Together the two checks
        ' keep the result within the window described above.
        If d.AddYears(years) <= Now.AddMonths(-11) Then years += 1
        Return d.AddYears(years)
    End Function

    Private Function GetIDfromUrl(ByVal url As String) As String
        ' Returns the text after the last '/', so ".../auction/x12345678" gives "x12345678". A URL
        ' without a slash is returned whole.
        Return url.Substring(url.LastIndexOf("/"c) + 1)
    End Function
    Private Sub Browser_DownloadBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Browser.DownloadBegin
        ' Fires on every download, list scraping included, and resets the step to 0 each time.
        sse.StepNumber = 0
        RaiseEvent SubmitStepIn(Me, sse)
    End Sub

    ''' <summary>
    ''' Windows API entry points used by UploadPictures before it types file paths.
    ''' </summary>
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function ImmAssociateContext Lib "Imm32.dll" (ByVal hWnd As IntPtr, ByVal hIMC As IntPtr) As IntPtr

End Class
