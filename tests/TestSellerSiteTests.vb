Imports System.IO
Imports AucBrowser
Imports AuctionSite
Imports TestSeller

''' <summary>TestSeller's jobs that reach the site: categories and submitting.</summary>
Public Class TestSellerSiteTests
    ''' <summary>
    ''' Shares the started site with the other test class, so listings submitted here add to the
    ''' same state.
    ''' </summary>
    Private ReadOnly site As Site = TestSite.Current

    ''' <summary>
    ''' Fills each field that CheckItemData requires, and leaves shipping methods and pictures to
    ''' each test.
    ''' </summary>
    Private Shared Function Ready(ByVal title As String) As frmMain
        Dim f As frmMain = TestSellerTests.Open()
        f.ctbTitle.Text = title
        f.dcbDescription.Text = "説明"
        f.lblCategory.Text = "パソコン"
        ' The URL is set on the form's private category dialog, so submitting targets the test
        ' site's leaf category without opening the dialog.
        CType(GetPrivate(f, "TreeCategory"), frmCategoryView).CateUrl = TestSite.Leaf
        f.txtStartPrice.Text = "900"
        ' The drop-down handler runs first, as it would when a user opens the list; only then is
        ' the third closing date selected.
        CallPrivate(f.dcbClosingDate, "OnDropDown", EventArgs.Empty)
        f.dcbClosingDate.SelectedIndex = 2
        Return f
    End Function

    <Fact>
    Public Sub CategoryDialogDownloadsBranchesAndChoosesALeaf()
        Ui.Run(Sub()
                   Using owner As New Form, v As New frmCategoryView
                       owner.Show()
                       v.Show(owner)
                       ' The top level of the tree is read from the site as soon as the dialog is
                       ' shown: 24 nodes.
                       Assert.Equal(24, v.TreeView1.Nodes.Count)
                       Dim music As TreeNode = v.TreeView1.Nodes(2)
                       music.Expand()
                       Assert.Equal({"CD", "楽器"}, music.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                       Dim books As TreeNode = v.TreeView1.Nodes(3)
                       Dim booksUrl As String = CStr(books.Tag)
                       ' With Tag pointing at a page that does not exist, expanding must show one
                       ' message box and leave the node collapsed.
                       books.Tag = "http://list4.auctions.yahoo.co.jp/jp/missing-submit.html"
                       Using d As New Dialogs
                           books.Expand()
                           Assert.Single(d.Texts)
                       End Using
                       Assert.False(books.IsExpanded)
                       books.Tag = booksUrl
                       books.Expand()
                       Assert.True(books.IsExpanded)
                       ' After the real URL is restored, expansion succeeds, and the first child's
                       ' Tag must be something other than "×".
                       Assert.NotEqual("×", books.Nodes(0).Tag)
                       Dim pc As TreeNode = v.TreeView1.Nodes(0)
                       pc.Expand()
                       pc.Nodes(0).Expand()
                       ' Selecting this node, two levels below the first top node, must enable
                       ' Button1.
                       v.TreeView1.SelectedNode = pc.Nodes(0).Nodes(1)
                       Assert.True(v.Button1.Enabled)
                       ' The click handler is invoked directly. It must build CateName from the
                       ' path joined with " > " and set CateUrl to the chosen node's submit URL.
                       CallPrivate(v, "Button1_Click", v, EventArgs.Empty)
                       Assert.Equal("コンピュータ > パソコン > デスクトップ", v.CateName)
                       Assert.Equal("http://list3.auctions.yahoo.co.jp/jp/show/submit?category=2084039761", v.CateUrl)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub SubmitWithPreviewIsConfirmedInTheBrowserArea()
        Ui.Run(Sub()
                   Dim f As frmMain = Ready("プレビューで出品")
                   Dim jpg As String = Path.GetTempFileName() & ".jpg"
                   Using b As New Drawing.Bitmap(20, 20)
                       b.Save(jpg, Drawing.Imaging.ImageFormat.Jpeg)
                   End Using
                   ' PictBoxes belongs to the LabelPictureBox type, not to one form, so the path
                   ' set here is what frmMain submits.
                   LabelPictureBox.PictBoxes(0).ImagePath = jpg
                   f.chkPreview.Checked = True
                   AddHandler f.WebBrowser.SubmitStepIn, Sub(s, e)
                                                             ' Confirms the preview by pressing the page's
                                                             ' agree-and-submit button once the control reaches
                                                             ' CheckOK.
                                                             If e.StepNumber = SubmitBrowserStep.CheckOK Then Host.Press(f.WebBrowser, "利用規約とガイドラインに同意して出品する")
                                                         End Sub
                   Using d As New Dialogs
                       f.btnStart.PerformClick()
                       ' With no shipping method checked, a confirmation box comes first. Dialogs
                       ' answers it Yes, and the completion message follows.
                       Assert.Equal({"発送方法が指定されていません｡よろしいですか？", "出品完了"}, d.Texts)
                   End Using
                   Dim made As Listing = site.State.Listings.Last()
                   Assert.Equal({"プレビューで出品", "900"}, {made.Title, made.StartPrice.ToString()})
                   Assert.Equal(1, made.Images.Count)
                   ' After success the browser area stays shown, the status label reads "出品済み "
                   ' with a trailing space, and Start is disabled.
                   Assert.Equal("ブラウザを隠す", f.btnShowBrowser.Text)
                   Assert.Equal("出品済み ", f.lblSubmitStatus.Text)
                   Assert.False(f.btnStart.Enabled)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelDuringTheRunStopsIt()
        Ui.Run(Sub()
                   Dim f As frmMain = Ready("取りやめ")
                   f.chkPreview.Checked = False
                   ' Clears the checked shipping methods before the run.
                   f.clbShipment.CheckedKeys = New String() {}
                   Dim count As Integer = site.State.Listings.Count
                   AddHandler f.WebBrowser.WaitingEvent, Sub(m)
                                                             ' "Loop In" while Start reads "キャンセル" means a submit
                                                             ' is waiting. Clicking Start at that moment cancels
                                                             ' it.
                                                             If m = "Loop In" AndAlso f.btnStart.Text = "キャンセル" Then f.btnStart.PerformClick()
                                                         End Sub
                   Using d As New Dialogs
                       f.btnStart.PerformClick()
                       Assert.Equal({"出品をキャンセルしました｡"}, d.Texts)
                   End Using
                   ' The cancelled submit must leave the site's listing count unchanged and
                   ' Start's text back at "出品".
                   Assert.Equal(count, site.State.Listings.Count)
                   Assert.Equal("出品", f.btnStart.Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub BatchSubmitsEachFileAndMovesItToTheSubmittedFolder()
        Ui.Run(Sub()
                   Dim f As frmMain = Ready("一括A")
                   Dim s As frmSettings = TestSellerTests.Settings(f)
                   ' Empties both folders, so the file lists checked at the end hold only this
                   ' test's two items.
                   For Each old As String In Directory.GetFiles(s.StandingByFolder).Concat(Directory.GetFiles(s.SubmittedFolder))
                       File.Delete(old)
                   Next
                   f.clbShipment.CheckedKeys = New String() {}
                   ' Saves item A to the standing-by folder. MenuItem2 then clears the form, which
                   ' is why every field of item B is filled again.
                   CallPrivate(f, "SaveItemData", s.StandingByFolder, False, False, Nothing)
                   f.MenuItem2.PerformClick()
                   f.ctbTitle.Text = "一括B"
                   f.dcbDescription.Text = "説明B"
                   f.lblCategory.Text = "パソコン"
                   CType(GetPrivate(f, "TreeCategory"), frmCategoryView).CateUrl = TestSite.Leaf
                   f.txtStartPrice.Text = "700"
                   CallPrivate(f, "SaveItemData", s.StandingByFolder, False, False, Nothing)
                   ' The files are sorted by path, so A is submitted before B.
                   SetPrivate(f, "ItemFiles", Directory.GetFiles(s.StandingByFolder).OrderBy(Function(p) p).ToArray())
                   f.chkPreview.Checked = False
                   Dim cancelled As Boolean
                   AddHandler f.WebBrowser.WaitingEvent, Sub(m)
                                                             ' Cancels only once, during item B's wait; the flag
                                                             ' stops the handler from cancelling the run started
                                                             ' by the second click.
                                                             If m = "Loop In" AndAlso f.ctbTitle.Text = "一括B" AndAlso Not cancelled Then
                                                                 cancelled = True
                                                                 f.btnStart.PerformClick()
                                                             End If
                                                         End Sub
                   Using d As New Dialogs
                       f.btnStart.PerformClick()
                       ' Together the two clicks must produce exactly the cancel message and then
                       ' one completion message.
                       f.btnStart.PerformClick()
                       Assert.Equal({"出品をキャンセルしました｡", "出品完了"}, d.Texts)
                   End Using
                   ' Every standing-by file must end up moved to the submitted folder, A first and
                   ' B second by name.
                   Assert.Empty(Directory.GetFiles(s.StandingByFolder))
                   Dim moved As String() = Directory.GetFiles(s.SubmittedFolder).OrderBy(Function(p) p).ToArray()
                   Assert.Equal({"一括A.kts", "一括B.kts"}, moved.Select(Function(p) Path.GetFileName(p)))
                   ' The saved item file records the listing URL. The text after its last "/" is
                   ' the listing ID, which is used to check B's title on the site.
                   Dim url As String = ItemDataSettings.LoadData(moved(1)).Url
                   Assert.Equal("一括B", site.State.Find(url.Substring(url.LastIndexOf("/"c) + 1)).Title)

                   ' Reloading a submitted item file must restore the submitted status and show
                   ' the browser area.
                   CallPrivate(f, "LoadandSetItemData", moved(1))
                   Assert.Equal("出品済み ", f.lblSubmitStatus.Text)
                   Assert.Equal("ブラウザを隠す", f.btnShowBrowser.Text)
                   f.Close()
               End Sub)
    End Sub
End Class
