' Replacement of the auction site: the pages, each computed from the state and the request.
' Pages are EUC-JP with CRLF line ends, laid out as AucBrowser and frmCategoryView read them.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Text.RegularExpressions

Public Class Site
    Private Const ItemHost As String = "http://page3.auctions.yahoo.co.jp/jp/auction/"
    Private Const SellingRows As Integer = 10
    Private Const ClosedRows As Integer = 50
    Private Shared ReadOnly Places As String() = ("登録地域,北海道,青森県,岩手県,宮城県,秋田県,山形県,福島県,茨城県,栃木県,群馬県,埼玉県,千葉県,東京都,神奈川県,新潟県,富山県,石川県,福井県,山梨県,長野県,岐阜県,静岡県,愛知県,三重県,滋賀県,京都府,大阪府,兵庫県,奈良県,和歌山県,鳥取県,島根県,岡山県,広島県,山口県,徳島県,香川県,愛媛県,高知県,福岡県,佐賀県,長崎県,熊本県,大分県,宮崎県,鹿児島県,沖縄県,海外").Split(","c)

    Private ReadOnly dataFile As String
    Public ReadOnly State As SiteState
    Private ReadOnly categories As New List(Of String())
    Private ReadOnly drafts As New Dictionary(Of String, List(Of String))

    Public Sub New(ByVal dataFile As String)
        Me.dataFile = dataFile
        State = SiteState.Load(dataFile)
        Dim tree As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(Site).Assembly.CodeBase).LocalPath), "categories.txt")
        For Each line As String In File.ReadAllLines(tree)
            If Not line.StartsWith("#") AndAlso line.Trim() <> "" Then categories.Add(line.Split(ControlChars.Tab))
        Next
    End Sub

    ''' <summary>
    ''' Every page is served to any request without a sign-in or cookie check, unlike the real
    ''' auction site, whose seller pages need a signed-in account.
    ''' </summary>
    Public Function Handle(ByVal req As Request) As Response
        SyncLock State
            Dim p As String = req.Url.AbsolutePath
            Dim m As Match = Regex.Match(p, "^/jp/(\d+)-submit\.html$")
            If m.Success Then Return CategoryPage(m.Groups(1).Value)
            m = Regex.Match(p, "^/jp/auction/(\w+)$")
            If m.Success Then Return ItemPage(State.Find(m.Groups(1).Value))
            m = Regex.Match(p, "^/users/.*/(\w+)-(\d)\.jpg$")
            If m.Success Then Return Picture(State.Find(m.Groups(1).Value), CInt(m.Groups(2).Value))
            Dim v As NameValueCollection = If(req.Method = "POST", req.Form, req.Query)
            Select Case p
                Case "/jp/show/submit"
                    v("Quantity") = If(v("Quantity"), "1")
                    Return Page("出品", FullForm(v, If(v("draft"), NewDraft()), "new"))
                Case "/jp/show/imgup"
                    Return ImageUpload(v)
                Case "/jp/show/prvanc"
                    Return ImagePreview(req)
                Case "/jp/show/preview"
                    Return Preview(v)
                Case "/jp/config"
                    Return Complete(v)
                Case "/jp/show/mystatus"
                    Return MyStatus(req)
                Case "/jp/show/cancelauction"
                    Return EndPage(req, False)
                Case "/jp/show/closeauction"
                    Return EndPage(req, True)
                Case "/jp/show/resubmit"
                    Return ResubmitForm(State.Find(req.Query("aID")))
                Case "/jp/show/updateauction"
                    Return UpdateForm(State.Find(req.Query("aID")), If(req.Query("draft"), NewDraft()))
            End Select
            Return NotFound()
        End SyncLock
    End Function

#Region "HTML"
    Private Shared Function H(ByVal s As String) As String
        Return If(s, "").Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    Private Shared Function Page(ByVal title As String, ByVal body As String, Optional ByVal status As String = "200 OK") As Response
        Dim html As String = "<HTML>" & vbCrLf & "<HEAD><META http-equiv=""Content-Type"" content=""text/html; charset=EUC-JP""><TITLE>" & H(title) & "</TITLE></HEAD>" & vbCrLf &
            "<BODY>" & vbCrLf & body & vbCrLf & "</BODY>" & vbCrLf & "</HTML>" & vbCrLf
        Return New Response With {.Status = status, .Body = Program.Enc.GetBytes(html)}
    End Function

    Private Shared Function NotFound() As Response
        Return Page("Not Found", "ページが見つかりません。", "404 Not Found")
    End Function

    Private Shared Function Redirect(ByVal url As String) As Response
        Return New Response With {.Status = "302 Found", .Location = url}
    End Function

    Private Shared Function Input(ByVal type As String, ByVal name As String, ByVal value As String, Optional ByVal extra As String = "") As String
        Return "<INPUT type=" & type & " name=" & name & " value=""" & H(value) & """" & extra & ">"
    End Function

    Private Shared Function Text(ByVal name As String, ByVal v As NameValueCollection) As String
        Return Input("text", name, v(name))
    End Function

    Private Shared Function Hidden(ByVal name As String, ByVal value As String) As String
        Return Input("hidden", name, value)
    End Function

    Private Shared Function Check(ByVal name As String, ByVal v As NameValueCollection, Optional ByVal value As String = "on") As String
        Return Input("checkbox", name, value, If(v(name) = value, " checked", ""))
    End Function

    Private Shared Sub Radios(ByVal els As List(Of String), ByVal name As String, ByVal count As Integer, ByVal v As NameValueCollection, Optional ByVal extra As String = "")
        For i As Integer = 0 To count - 1
            els.Add(Input("radio", name, i.ToString(), If(v(name) = i.ToString(), " checked", "") & extra))
        Next
    End Sub

    Private Shared Function SelectBox(ByVal name As String, ByVal labels As IList(Of String), ByVal v As NameValueCollection, Optional ByVal extra As String = "") As String
        Dim s As String = "<SELECT name=" & name & extra & ">"
        For i As Integer = 0 To labels.Count - 1
            s &= "<OPTION value=" & i & If(v(name) = i.ToString(), " selected", "") & ">" & H(labels(i)) & "</OPTION>"
        Next
        Return s & "</SELECT>"
    End Function

    Private Shared Function Numbers(ByVal count As Integer, ByVal unit As String) As String()
        Return Enumerable.Range(0, count).Select(Function(i) i & unit).ToArray()
    End Function

    Private Shared Function Area(ByVal name As String, ByVal value As String) As String
        Return "<TEXTAREA name=" & name & ">" & H(value) & "</TEXTAREA>"
    End Function

    Private Shared Function Button(ByVal name As String, ByVal value As String, Optional ByVal extra As String = "") As String
        Return Input("submit", name, value, extra)
    End Function

    Private Shared Function FormOf(ByVal els As List(Of String), ByVal action As String, Optional ByVal extra As String = "") As String
        Return "<FORM name=auction method=post action=""" & action & """" & extra & ">" & vbCrLf & String.Join("<BR>" & vbCrLf, els) & vbCrLf & "</FORM>"
    End Function

    Private Shared Function Stamp(ByVal d As DateTime) As String
        Return d.Month & "月 " & d.Day & "日 " & d.Hour & "時 " & d.Minute & "分"
    End Function
#End Region

#Region "Listing forms"
    Private Function NewDraft() As String
        Dim id As String = "d" & (drafts.Count + 1)
        drafts(id) = New List(Of String)
        Return id
    End Function

    Private Shared Sub PaymentFields(ByVal els As List(Of String), ByVal v As NameValueCollection)
        els.Add("Yahoo!ネットバンク " & Check("aspj14", v))
        els.Add("かんたん決済 " & Check("ypmOK", v))
        els.Add("銀行振込 " & Check("aspj1", v, "yes"))
        For i As Integer = 1 To 10
            els.Add(Text("bkname" & i, v))
        Next
        els.Add("現金書留 " & Check("aspj3", v))
        els.Add("代金引換 " & Check("aspj4", v))
        For i As Integer = 1 To 10
            els.Add(Text("paymethod" & i, v))
        Next
    End Sub

    Private Shared Sub ShippingFields(ByVal els As List(Of String), ByVal v As NameValueCollection)
        els.Add("ゆうパック " & Check("ypkOK", v))
        For i As Integer = 1 To 10
            els.Add("発送方法" & i & " " & Text("shipname" & i, v))
            els.Add(Text("shipratelink" & i, v))
            els.Add(Text("shipfee" & i, v))
        Next
        els.Add("海外発送 " & Check("intlOK", v))
        Radios(els, "ypklink", 2, v, " disabled")
        els.Add("サイズ " & SelectBox("itemsize", Numbers(11, ""), v))
        els.Add("重さ " & SelectBox("itemweight", Numbers(18, ""), v))
        els.Add("受け取り後決済 " & Check("safetydelivery", v))
        els.Add(SelectBox("sd_size", Numbers(4, ""), v, " disabled"))
        els.Add(SelectBox("sd_weight", Numbers(4, ""), v, " disabled"))
        Radios(els, "sd_anonymous", 3, v, " disabled")
        els.Add("発送元 " & SelectBox("loc_cd", Places, v))
        els.Add("市区町村 " & Text("city", v))
    End Sub

    ''' <summary>
    ''' The listing form of a new listing or a relist: element 93 leads to the picture upload,
    ''' the last one to the preview, and there are more than 150.
    ''' </summary>
    Private Shared Function FullForm(ByVal v As NameValueCollection, ByVal draft As String, ByVal mode As String) As String
        Dim els As New List(Of String) From {Hidden("draft", draft), Hidden("mode", mode), Hidden("aID", v("aID")), Hidden("category", v("category"))}
        els.Add("タイトル " & Text("Title", v))
        els.Add("商品説明 " & Area("Description_plain_work", v("Description_plain_work")))
        els.Add(Hidden("submit_description", v("submit_description")))
        els.Add("開始価格 " & Text("StartPrice", v))
        els.Add("数量 " & Text("Quantity", v))
        els.Add("終了日 " & SelectBox("ClosingDate", Enumerable.Range(2, 7).Select(Function(d) DateTime.Today.AddDays(d).ToString("M月d日")).ToArray(), v))
        els.Add(Hidden("Duration", v("Duration")))
        els.Add("終了時刻 " & SelectBox("ClosingTime", Numbers(24, "時"), v))
        Radios(els, "shipping", 2, v)
        Radios(els, "shiptime", 2, v)
        PaymentFields(els, v)
        ShippingFields(els, v)
        For i As Integer = 1 To 3
            els.Add("画像" & i & "のコメント " & Text("image_comment" & i, v))
        Next
        Radios(els, "istatus", 3, v)
        els.Add("状態 " & Text("istatus_comment", v))
        Radios(els, "retpolicy", 2, v)
        els.Add("返品 " & Text("retpolicy_comment", v))
        els.Add("評価制限 " & Check("minBidRating", v))
        els.Add("自動延長 " & Check("AutoExtension", v))
        els.Add("早期終了 " & Check("CloseEarly", v))
        els.Add("即決価格 " & Text("BidOrBuyPrice", v))
        els.Add("再出品 " & SelectBox("numResubmit", Numbers(4, "回"), v))
        If mode = "relist" Then els.Add(Area("Description", v("Description")))
        els.Insert(93, Button("imgbtn", "画像登録画面へ", " formaction=/jp/show/imgup"))
        While els.Count < 155
            els.Add(Hidden("reserved" & els.Count, ""))
        End While
        els.Add(Button("preview_btn", "確認する"))
        Return FormOf(els, "/jp/show/preview")
    End Function

    Private Shared Function FieldsOf(ByVal l As Listing) As NameValueCollection
        Dim v As New NameValueCollection
        For Each f As Field In l.Fields
            v(f.Name) = f.Value
        Next
        v("aID") = l.ID
        v("Title") = l.Title
        v("StartPrice") = l.StartPrice.ToString()
        v("Description_plain_work") = l.Description
        v("Quantity") = If(v("Quantity"), "1")
        Return v
    End Function

    Private Function ResubmitForm(ByVal l As Listing) As Response
        If l Is Nothing OrElse Not l.Ended() Then Return NotFound()
        Dim v As NameValueCollection = FieldsOf(l)
        v("Description") = l.Description
        Return Page("再出品", FullForm(v, NewDraft(), "relist"))
    End Function

    ''' <summary>The form of a running listing: picture button near the top, preview second to last.</summary>
    Private Function UpdateForm(ByVal l As Listing, ByVal draft As String) As Response
        If l Is Nothing OrElse l.Ended() Then Return NotFound()
        Dim v As NameValueCollection = FieldsOf(l)
        Dim els As New List(Of String) From {Hidden("draft", draft), Hidden("mode", "update"), Hidden("aID", l.ID)}
        els.Add("商品説明 " & Area("Description_plain_work", l.Description))
        els.Add(Button("imgbtn", "画像登録画面へ", " formaction=/jp/show/imgup"))
        PaymentFields(els, v)
        ShippingFields(els, v)
        els.Add(Button("preview_btn", "確認する"))
        els.Add(Input("button", "cancel", "キャンセル"))
        Return Page("商品情報の変更", FormOf(els, "/jp/show/preview"))
    End Function
#End Region

#Region "Pictures"
    Private Shared Function ImageUpload(ByVal v As NameValueCollection) As Response
        Dim els As New List(Of String) From {Hidden("draft", v("draft")), Hidden("mode", v("mode")), Hidden("aID", v("aID")), Hidden("category", v("category"))}
        els.Add("画像1 " & Input("file", "ImageFile1", ""))
        els.Add("画像2 " & Input("file", "ImageFile2", "", " disabled"))
        els.Add("画像3 " & Input("file", "ImageFile3", "", " disabled"))
        els.Add(Button("cnfm", "アップロード", " id=cnfm_btn disabled"))
        Return Page("画像の登録", FormOf(els, "/jp/show/prvanc", " enctype=multipart/form-data"))
    End Function

    Private Function ImagePreview(ByVal req As Request) As Response
        Dim draft As String = req.Form("draft")
        Dim images As New List(Of String)
        For i As Integer = 1 To 3
            If req.Files.ContainsKey("ImageFile" & i) AndAlso req.Files("ImageFile" & i).Length > 0 Then images.Add(Convert.ToBase64String(req.Files("ImageFile" & i)))
        Next
        If draft Is Nothing OrElse Not drafts.ContainsKey(draft) Then Return NotFound()
        drafts(draft) = images
        Dim back As New List(Of String) From {Hidden("draft", draft), Hidden("category", req.Form("category"))}
        Dim action As String = "/jp/show/submit"
        If req.Form("mode") = "update" Then
            back = New List(Of String) From {Hidden("aID", req.Form("aID")), Hidden("draft", draft), Hidden("imgup", "done")}
            action = "/jp/show/updateauction"
        End If
        back.Add(Button("back", "出品画面に戻る", " id=back_btn"))
        Return Page("画像の確認", "画像を" & images.Count & "枚登録しました。<BR>" & vbCrLf & FormOf(back, action).Replace("method=post", "method=get"))
    End Function

    Private Shared Function Picture(ByVal l As Listing, ByVal n As Integer) As Response
        If l Is Nothing OrElse n < 1 OrElse n > l.Images.Count Then Return NotFound()
        Return New Response With {.ContentType = "image/jpeg", .Body = Convert.FromBase64String(l.Images(n - 1))}
    End Function
#End Region

#Region "Preview and completion"
    ''' <summary>The site's own rules; a refused form comes back whole with its message.</summary>
    Private Shared Function Problems(ByVal v As NameValueCollection) As String
        Dim n As Integer
        Dim msg As String = ""
        If If(v("Description_plain_work"), "").Trim() = "" Then msg &= "商品説明を入力してください。<BR>"
        If v("mode") = "update" Then Return msg
        If If(v("Title"), "").Trim() = "" Then msg &= "タイトルを入力してください。<BR>"
        If Not Integer.TryParse(v("StartPrice"), n) OrElse n <= 0 Then msg &= "開始価格が正しくありません。<BR>"
        If Not Integer.TryParse(v("Quantity"), n) OrElse n <= 0 Then msg &= "数量は1以上の整数で入力してください。<BR>"
        Return msg
    End Function

    Private Function Preview(ByVal v As NameValueCollection) As Response
        Dim msg As String = Problems(v)
        If msg <> "" Then
            If v("mode") = "update" Then Return Page("入力エラー", msg)
            Return Page("入力エラー", "<FONT color=red>" & msg & "</FONT>" & vbCrLf & FullForm(v, v("draft"), v("mode")))
        End If
        Dim els As New List(Of String)
        For Each key As String In v.AllKeys
            If key Is Nothing OrElse v(key) = "" OrElse key.StartsWith("reserved") OrElse key.EndsWith("_btn") OrElse key = "imgbtn" Then Continue For
            els.Add(Hidden(key, v(key)))
        Next
        els.Add(Button("confirm", "利用規約とガイドラインに同意して出品する"))
        els.Add(Input("button", "fix", "修正する"))
        If v("mode") <> "update" Then els.Add(Input("button", "cancel", "キャンセル"))
        Dim summary As String = "タイトル：" & H(v("Title")) & "<BR>" & vbCrLf & "開始価格：" & H(v("StartPrice")) & " 円<BR>" & vbCrLf & "商品説明：" & v("Description_plain_work") & "<BR>" & vbCrLf
        Return Page("確認", summary & FormOf(els, "/jp/config"))
    End Function

    Private Function Complete(ByVal v As NameValueCollection) As Response
        If Problems(v) <> "" Then Return NotFound()
        Dim images As List(Of String) = Nothing
        If v("draft") IsNot Nothing AndAlso drafts.ContainsKey(v("draft")) AndAlso drafts(v("draft")).Count > 0 Then images = drafts(v("draft"))
        Dim l As Listing
        If v("mode") = "update" Then
            l = State.Find(v("aID"))
            If l Is Nothing OrElse l.Ended() Then Return NotFound()
            l.Fields.RemoveAll(Function(f) v(f.Name) IsNot Nothing OrElse Regex.IsMatch(f.Name, "^(bkname|paymethod|shipname|shipratelink|shipfee|aspj|ypmOK|ypkOK|intlOK|safetydelivery|sd_)"))
        Else
            l = New Listing With {.ID = State.NewID(), .Title = v("Title"), .StartPrice = CInt(v("StartPrice"))}
            Dim days As Integer
            If Not Integer.TryParse(v("Duration"), days) Then days = 7
            Dim hour As Integer = If(v("ClosingTime") Is Nothing, DateTime.Now.Hour, CInt(v("ClosingTime")))
            l.EndTime = DateTime.Today.AddDays(days).AddHours(hour)
            Dim old As Listing = State.Find(v("aID"))
            If images Is Nothing AndAlso old IsNot Nothing Then images = old.Images
            State.Listings.Add(l)
        End If
        l.Description = v("Description_plain_work")
        If images IsNot Nothing Then l.Images = New List(Of String)(images)
        For Each key As String In v.AllKeys
            If key IsNot Nothing AndAlso key <> "confirm" AndAlso key <> "Description" Then l.Fields.Add(New Field With {.Name = key, .Value = v(key)})
        Next
        State.Save(dataFile)
        Return Page("完了", If(v("mode") = "update", "商品情報を変更しました。", "出品が完了しました。") & "<BR>" & vbCrLf & "<A href=""" & ItemHost & l.ID & """>" & ItemHost & l.ID & "</A>")
    End Function
#End Region

#Region "Pages"
    Private Function CategoryPage(ByVal id As String) As Response
        Dim lines As New List(Of String)
        For Each c As String() In categories.Where(Function(x) x(0) = id)
            Dim target As String = If(c(3) = "leaf", "/jp/show/submit?category=" & c(1), "/jp/" & c(1) & "-submit.html")
            lines.Add("<FONT ><A href=" & target & ">" & H(c(2)) & "</A></FONT><BR>")
        Next
        Return Page("カテゴリの選択", String.Join(vbCrLf, lines))
    End Function

    ''' <summary>
    ''' The listing page. Its text gives the description after "#000000" and one more
    ''' character, up to the shipping part that starts with "●".
    ''' </summary>
    Private Function ItemPage(ByVal l As Listing) As Response
        If l Is Nothing Then Return NotFound()
        l.Access += 1
        State.Save(dataFile)
        Dim b As New List(Of String)
        b.Add("<H1>" & H(l.Title) & "</H1>")
        b.Add("商品の説明（文字色 #000000）" & l.Description & "●発送方法と送料<BR>")
        For i As Integer = 1 To 10
            Dim name As String = l.FieldValue("shipname" & i)
            If name = "" Then Continue For
            Dim fee As String = l.FieldValue("shipfee" & i)
            b.Add(H(name) & If(fee <> "", " 送料：" & H(fee) & "円", "") & "<BR>")
        Next
        For i As Integer = 1 To l.Images.Count
            b.Add("<IMG src=""http://img.auctions.yahoo.co.jp/users/0/0/" & l.ID & "-" & i & ".jpg""><BR>")
        Next
        b.Add("現在価格：" & l.Price().ToString("#,0") & " 円<BR>")
        b.Add("入札件数：" & l.Bids.Count & "<BR>")
        b.Add("終了日時：" & Stamp(l.EndTime) & "<BR>")
        Dim top As Bid = l.TopBid()
        If l.Ended() Then
            b.Add(If(top IsNot Nothing, "この商品は落札されました。落札者：" & H(top.Bidder), "この商品は終了しました。落札者はいません。") & "<BR>")
        ElseIf top IsNot Nothing Then
            b.Add("最高額入札者：" & H(top.Bidder) & "（評価：" & top.Rating & "）<BR>")
        End If
        b.Add("<H2>統計情報</H2>")
        b.Add("アクセス総数： " & l.Access & "<BR>")
        b.Add("ウォッチリストに追加した総数：" & l.Watch & "<BR>")
        Return Page(l.Title, String.Join(vbCrLf, b))
    End Function

    Private Shared Function Left(ByVal l As Listing) As String
        Dim t As TimeSpan = l.EndTime - DateTime.Now
        If t.TotalDays >= 1 Then Return Math.Floor(t.TotalDays) & "日"
        If t.TotalHours >= 1 Then Return Math.Floor(t.TotalHours) & "時間"
        Return Math.Max(0, Math.Floor(t.TotalMinutes)) & "分"
    End Function

    Private Function MyStatus(ByVal req As Request) As Response
        Dim apg As Integer
        If Not Integer.TryParse(req.Query("apg"), apg) OrElse apg < 1 Then apg = 1
        Dim b As New List(Of String)
        If req.Query("select") = "selling" Then
            Dim rows As List(Of Listing) = State.Listings.Where(Function(l) Not l.Ended()).ToList()
            b.Add("<B>出品中</B>：" & rows.Count & "件<BR>")
            b.Add("<TABLE>")
            For Each head As String In {"商品", "現在価格", "入札方法", "入札数", "最高額入札者", "残り時間"}
                b.Add("<TD noWrap align=center>" & head & "</TD>")
            Next
            For Each l As Listing In rows.Skip((apg - 1) * SellingRows).Take(SellingRows)
                Dim top As Bid = l.TopBid()
                b.Add("<TR><TD><A href=""" & ItemHost & l.ID & """>" & H(l.Title) & "</A></TD>")
                b.Add("<TD noWrap align=right>" & l.Price().ToString("#,0") & " 円</TD>")
                b.Add("<TD noWrap align=center>通常</TD>")
                b.Add("<TD noWrap align=center>" & l.Bids.Count & "</TD>")
                b.Add("<TD noWrap align=center>" & If(top Is Nothing, "-", "<A href=""http://openuser.auctions.yahoo.co.jp/jp/user/" & H(top.Bidder) & """>" & H(top.Bidder) & "</A>") & "</TD>")
                b.Add("<TD noWrap align=center>" & Left(l) & "<BR></TD>")
                b.Add("</TR>")
            Next
            b.Add("</TABLE>")
            Return Page("出品中の商品", String.Join(vbCrLf, b))
        End If
        If req.Query("select") <> "closed" Then Return NotFound()
        If req.Query("ucomplete") IsNot Nothing Then
            Dim ids As String() = If(req.Form.GetValues("aID"), New String() {})
            For Each l As Listing In State.Listings.Where(Function(x) ids.Contains(x.ID) AndAlso x.Ended() AndAlso x.Winner() Is Nothing)
                l.Deleted = True
            Next
            State.Save(dataFile)
            Return Page("削除完了", ids.Length & "件を削除しました。")
        End If
        Dim closed As List(Of Listing) = State.Listings.Where(Function(l) l.Ended() AndAlso l.Winner() Is Nothing AndAlso Not l.Deleted).
            OrderByDescending(Function(l) l.EndTime).ThenByDescending(Function(l) l.ID).ToList()
        Dim shown As List(Of Listing) = closed.Skip((apg - 1) * ClosedRows).Take(ClosedRows).ToList()
        b.Add("<FORM name=search method=get action=/jp/show/mystatus><INPUT type=hidden name=select value=closed><INPUT type=submit value=""表示""></FORM>")
        b.Add("<B>" & closed.Count & "</B>件中 " & ((apg - 1) * ClosedRows + 1) & "～" & ((apg - 1) * ClosedRows + shown.Count) & "件<BR>")
        b.Add("<FORM name=list method=post action=""/jp/show/mystatus?select=closed&amp;hasWinner=0&amp;ucomplete=1"">")
        b.Add(Button("delete", "削除"))
        For Each f As String In {"select=closed", "hasWinner=0", "apg=" & apg, "sort=end", "mode=delete"}
            b.Add(Hidden(f.Split("="c)(0), f.Split("="c)(1)))
        Next
        b.Add("<TABLE>")
        For Each l As Listing In shown
            b.Add("<TR><TD>" & Input("checkbox", "aID", l.ID) & "</TD>")
            b.Add("<TD><A href=""" & ItemHost & l.ID & """>" & H(l.Title) & "</A></TD>")
            b.Add("<TD>" & l.Price().ToString("#,0") & " 円</TD><TD>" & Stamp(l.EndTime) & "</TD>")
            b.Add("<TD><A href=""http://auctions.yahoo.co.jp/jp/show/resubmit?aID=" & l.ID & """>再出品</A></TD></TR>")
        Next
        b.Add("</TABLE>")
        b.Add("</FORM>")
        Return Page("終了分（落札者なし）", String.Join(vbCrLf, b))
    End Function

    ''' <summary>
    ''' Cancelling needs a listing without bids; ending early needs one with bids, whose top
    ''' bidder wins. The confirming button is the form's last element.
    ''' </summary>
    Private Function EndPage(ByVal req As Request, ByVal early As Boolean) As Response
        Dim l As Listing = State.Find(req.Query("aID"))
        If l Is Nothing OrElse l.Ended() Then Return NotFound()
        If req.Method = "POST" AndAlso (l.Bids.Count > 0) = early Then
            l.EndTime = DateTime.Now
            l.EndedEarly = True
            State.Save(dataFile)
            Return Redirect(ItemHost & l.ID)
        End If
        Dim form As String = "<FORM method=post action=""?aID=" & l.ID & """>" & Hidden("aID", l.ID) & Button("ok", If(early, "終了する", "取り消す")) & "</FORM>"
        If early Then
            Return Page("早期終了", H(l.Title) & "<BR>" & vbCrLf & If(l.Bids.Count > 0, "このオークションを早期終了しますか？<BR>" & vbCrLf & form, "入札がないため早期終了できません。"))
        End If
        Return Page("出品の取り消し", H(l.Title) & "<BR>" & vbCrLf & If(l.Bids.Count > 0, "入札者がいます。取り消しできません。", "このオークションを取り消しますか？<BR>" & vbCrLf & form))
    End Function
#End Region

End Class
