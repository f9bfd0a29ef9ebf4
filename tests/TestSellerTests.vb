Imports System.IO
Imports AucBrowser
Imports TestSeller

''' <summary>TestSeller's jobs through frmMain and the controls it joins.</summary>
Public Class TestSellerTests
    ''' <summary>
    ''' The settings file sits beside the executable. Tests that need defaults delete it first and
    ''' delete it again at the end.
    ''' </summary>
    Private Shared ReadOnly Config As String = Path.Combine(Application.StartupPath, "CommonSettings.config")

    ''' <summary>
    ''' Shows and activates the form, then pumps messages once so load-time work has run before any
    ''' assertion.
    ''' </summary>
    Friend Shared Function Open() As frmMain
        Dim f As New frmMain
        f.Show()
        f.Activate()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Returns the dialog instance the form keeps in a private field, so changes made to it are the
    ''' ones the form reads.
    ''' </summary>
    Friend Shared Function Settings(ByVal f As frmMain) As frmSettings
        Return CType(GetPrivate(f, "SettingsDialog"), frmSettings)
    End Function

    Friend Shared Function Shipments(ByVal ParamArray names As String()) As CheckedBoxItem()
        ' Each shipment's fee is "100" and its Key equals its name. CheckedKeys can then be
        ' compared with names, and an item displays as "name (100円)".
        Return names.Select(Function(n) New CheckedBoxItem(New Shipment(n, "100") With {.Key = n})).ToArray()
    End Function

    Private Shared Sub DoubleClick(ByVal clb As ChListBox, ByVal index As Integer)
        ' The double-click handler works on the selected item, so the index is set before it is
        ' invoked.
        clb.SelectedIndex = index
        CallPrivate(clb, "CHListBox_DoubleClick", clb, EventArgs.Empty)
    End Sub

    Private Shared Function Drop(ByVal data As DataObject) As DragEventArgs
        ' A drop at position 0,0 that allows every effect and asks for Copy.
        Return New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
    End Function

    <Fact>
    Public Sub StartLoadsTheSettingsThatCloseSaved()
        Ui.Run(Sub()
                   File.Delete(Config)
                   Dim f As frmMain = Open()
                   Assert.Equal("ブラウザを表示", f.btnShowBrowser.Text)
                   ' With no settings file, the browser area starts hidden: the client area ends
                   ' at or above the browser's top.
                   Assert.True(f.ClientSize.Height <= f.WebBrowser.Top)
                   f.lblEarliest.Text = ""
                   ' The label is blanked and LastHour set to -1 before CheckHour runs, so the
                   ' test sees whether CheckHour writes the closing-duration text.
                   SetPrivate(f.dcbClosingDate, "LastHour", -1)
                   CallPrivate(f.dcbClosingDate, "CheckHour", Nothing, EventArgs.Empty)
                   Assert.Equal(f.dcbClosingDate.GetClosingDuration(), f.lblEarliest.Text)
                   f.clbShipment.AllItems = Shipments("定形外")
                   f.cmbClosingTime.SelectedIndex = 5
                   Settings(f).chkNarrow.Checked = True
                   Settings(f).chkCash.Checked = True
                   ' Closing the form must write the settings file.
                   f.Close()
                   Assert.True(File.Exists(Config))

                   ' A second form must read back every value set on the first: closing time,
                   ' shipment, narrow title and cash payment.
                   Dim g As frmMain = Open()
                   Assert.Equal(5, g.cmbClosingTime.SelectedIndex)
                   Assert.Equal("定形外 (100円)", g.clbShipment.Items(0).ToString())
                   Assert.True(g.ctbTitle.Narrow)
                   Assert.True(Settings(g).SettingsData.Cash)
                   g.Close()
                   File.Delete(Config)
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseIsRefusedWhileSubmitting()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Using d As New Dialogs
                       ' While Submitting is True, Close must be refused with a message and the
                       ' form must stay visible.
                       SetPrivate(f, "Submitting", True)
                       f.Close()
                       Assert.True(f.Visible)
                       Assert.Equal({"出品中は終了できません｡出品キャンセルしてください。"}, d.Texts)
                   End Using
                   SetPrivate(f, "Submitting", False)
                   f.Close()
                   Assert.False(f.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub TitleCountsEucBytesAndNarrowsFullWidth()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   ' Each "あ" counts two bytes, as in EUC-JP. 31 characters make 62 bytes, and a
                   ' remaining count of -2 means a limit of 60; Over must be True and the box
                   ' turns yellow.
                   f.ctbTitle.Text = New String("あ"c, 31)
                   Assert.Equal("-2", f.lblCharCount.Text)
                   Assert.True(f.ctbTitle.Over)
                   Assert.Equal(Drawing.Color.Yellow, f.ctbTitle.BackColor)
                   f.ctbTitle.Text = "ＡＢＣ１２３　x"
                   ' Narrow converts full-width letters, digits and the ideographic space to
                   ' half-width. The result is 8 one-byte characters, leaving 60 − 8 = 52.
                   f.ctbTitle.Narrow = True
                   Assert.Equal("ABC123 x", f.ctbTitle.Text)
                   Assert.Equal(52, f.ctbTitle.Count)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DescriptionIsReplacedByDroppedTextAndMergedWithTheCommonOne()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Dim txt As String = Path.GetTempFileName() & ".txt"
                   File.WriteAllText(txt, "定型の本文")
                   f.dcbDescription.Text = "消える"
                   ' Dropping a text file must replace the whole description with the file's
                   ' contents.
                   CallPrivate(f.dcbDescription, "OnDragDrop", Drop(New DataObject(DataFormats.FileDrop, {txt})))
                   Assert.Equal("定型の本文", f.dcbDescription.Text)
                   Settings(f).chkCommonDescription.Checked = True
                   Settings(f).dcbCommonDescription.Text = "共通の説明"
                   ' With the common description switched on, the getter must wrap both texts in
                   ' markup that starts "<left><table".
                   Dim merged As String = CStr(CallPrivate(f, "get_Description"))
                   Assert.StartsWith("<left><table", merged)
                   Assert.Contains("定型の本文", merged)
                   Assert.Contains("共通の説明", merged)
                   f.dcbDescription.Text = "<b>タグ付き</b>"
                   ' A description that already contains tags must be returned as is, without the
                   ' common text.
                   Assert.Equal("<b>タグ付き</b>", CallPrivate(f, "get_Description"))
                   f.btnClearDescription.PerformClick()
                   Assert.Equal("", f.dcbDescription.Text)
                   Using d As New Dialogs
                       ' A dropped file that cannot be opened as text must only show a message.
                       CallPrivate(f.dcbDescription, "OnDragDrop", Drop(New DataObject(DataFormats.FileDrop, {"a.jpg"})))
                       Assert.Equal({"開けないファイルです！"}, d.Texts)
                   End Using
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub StatusCommentHistoryKeepsTheLastTenPerStatus()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Dim lcb As ListsComboBox = f.lcbStatusComment
                   ' After eleven adds the list keeps the newest ten, 傷11 down to 傷2, so 傷1 is
                   ' dropped.
                   For i As Integer = 1 To 11
                       lcb.StatusText = "傷" & i
                       lcb.AddItem()
                   Next
                   ' The text is trimmed to "傷5", which is already in the list. Adding it moves
                   ' that entry to the top instead of adding a duplicate, and the list stays at
                   ' ten.
                   lcb.StatusText = " 傷5 "
                   lcb.AddItem()
                   Assert.Equal({"傷5", "傷11", "傷10", "傷9", "傷8", "傷7", "傷6", "傷4", "傷3", "傷2"}, lcb.ItemLists(0).Cast(Of String)())
                   ' Choosing another status switches to that status's own list, which is empty,
                   ' and clears the text.
                   f.cmbStatus.SelectedIndex = 1
                   Assert.Equal(1, lcb.ListIndex)
                   Assert.Equal("", lcb.StatusText)
                   Assert.Empty(lcb.ItemLists(1))
                   ' 16 × 2 = 32 bytes against a limit of 30 gives -2.
                   lcb.StatusText = New String("い"c, 16)
                   Assert.Equal("-2", f.lblCountStatusChar.Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ShippingMethodsKeepTheCheckedBlockOnTop()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Dim clb As ChListBox = f.clbShipment
                   clb.AllItems = Shipments("a", "b", "c")
                   ' Each double-click checks an item and moves it to the end of the checked block
                   ' at the top. c checked gives c, a, b; then b, now at index 2, gives c, b, a.
                   DoubleClick(clb, 2)
                   DoubleClick(clb, 2)
                   Assert.Equal({"c", "b"}, clb.CheckedKeys)
                   Assert.Equal({"c", "b"}, clb.CheckedAllItems.Select(Function(s) s.ShipmentName))
                   ' Double-clicking checked c unchecks it and moves it below the checked block,
                   ' giving b, c, a.
                   DoubleClick(clb, 0)
                   Assert.Equal({"b"}, clb.CheckedKeys)
                   Assert.Equal("c", clb.Items(1).Item.Key)
                   Assert.Equal(3, clb.AllItems.Length)
                   Assert.Empty(clb.CheckedKeys)
                   clb.CheckedKeys = {"a"}
                   Assert.Equal({"a"}, clb.CheckedKeys)
                   Using d As New Dialogs
                       clb.SelectedIndex = 0
                       ' With "a" selected, Delete asks for confirmation. Dialogs answers Yes, so
                       ' "a" is removed and two items remain.
                       CallPrivate(clb, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                       Assert.Empty(clb.CheckedKeys)
                       Assert.Equal(2, clb.Items.Count)
                       clb.AllItems = Shipments(Enumerable.Range(1, 11).Select(Function(i) "s" & i).ToArray())
                       ' Checked items move to the top, so index 10 is always an unchecked item
                       ' while fewer than ten are checked. The eleventh attempt is refused with a
                       ' message, leaving ten checked.
                       For i As Integer = 1 To 11
                           DoubleClick(clb, 10)
                       Next
                       Assert.Equal(10, clb.CheckedKeys.Length)
                       Assert.Equal({"a (100円)を削除しますか？", "これ以上選択できません｡"}, d.Texts)
                   End Using
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub RegisteringAShipmentChecksNameAndFee()
        Ui.Run(Sub()
                   Using d As New Dialogs, rf As New frmRegistShipment
                       rf.cmbShipmentName.Text = "定形外"
                       ' "百円" is not a number and must be refused with the first message; "-5"
                       ' must be refused with the second, and the dialog stays open.
                       rf.txtShippingFee.Text = "百円"
                       CallPrivate(rf, "btnOK_Click", rf, EventArgs.Empty)
                       rf.txtShippingFee.Text = "-5"
                       CallPrivate(rf, "btnOK_Click", rf, EventArgs.Empty)
                       Assert.Equal(DialogResult.None, rf.DialogResult)
                       ' "0120" is accepted. Its leading zero is dropped, giving the value
                       ' "定形外,120", and the new shipment gets a 12-character key.
                       rf.txtShippingFee.Text = "0120"
                       CallPrivate(rf, "btnOK_Click", rf, EventArgs.Empty)
                       Assert.Equal(DialogResult.OK, rf.DialogResult)
                       Assert.Equal("定形外,120", rf.Shipment.ShipmentValue)
                       Assert.Equal(12, rf.Shipment.Key.Length)
                       Assert.Equal({"送料または送料表URLを正しく入力してください｡", "送料を正しく入力してください｡"}, d.Texts)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub PictureSlotsTakeSmallJpegOrGifAndSwapByDrag()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Dim boxes As LabelPictureBox() = LabelPictureBox.PictBoxes
                   Dim jpg As String = Path.GetTempFileName() & ".jpg"
                   Using b As New Drawing.Bitmap(20, 20)
                       b.Save(jpg, Drawing.Imaging.ImageFormat.Jpeg)
                   End Using
                   Dim big As String = Path.GetTempFileName() & ".jpg"
                   ' VB array bounds are inclusive, so this file holds 1,048,577 bytes. It must be
                   ' refused for size, just as the .png path is refused for its type.
                   File.WriteAllBytes(big, New Byte(1048576) {})
                   Assert.Throws(Of AucImageException)(Sub() boxes(0).ImagePath = Path.ChangeExtension(jpg, ".png"))
                   Assert.Throws(Of AucImageException)(Sub() boxes(0).ImagePath = big)
                   ' A refused path leaves the slot empty.
                   Assert.Null(boxes(0).ImagePath)
                   boxes(1).ImagePath = jpg
                   boxes(1).Comment = "正面"
                   ' Only filled slots are returned, so the single set is slot 1's picture.
                   Assert.Equal(jpg, LabelPictureBox.GetValidImageSets().Single().Path)
                   Dim damaged As String = Path.GetTempFileName() & ".jpg"
                   File.WriteAllText(damaged, "no picture")
                   Using d As New Dialogs
                       ' A .jpg file that holds no picture must be refused with a message when
                       ' dropped.
                       CallPrivate(boxes(2), "OnDragDrop", Drop(New DataObject(DataFormats.FileDrop, {damaged})))
                       Assert.Equal({"画像ファイルを選択できません" & vbCrLf & "種類やサイズを確認してください｡"}, d.Texts)
                   End Using
                   ' Dropping slot 1 onto slot 0 must move both the path and the comment, and
                   ' leave slot 1 empty.
                   CallPrivate(boxes(0), "OnDragDrop", Drop(New DataObject(boxes(1))))
                   Assert.Equal({jpg, "正面"}, {boxes(0).ImagePath, boxes(0).Comment})
                   Assert.Null(boxes(1).ImagePath)
                   Using dialog As New frmImageCommentDialog
                       dialog.ctbImageComment.InitMesflag = False
                       ' 21 × 2 = 42 bytes gives -2, so the limit is 40. Going over it must
                       ' disable OK.
                       dialog.ctbImageComment.Text = New String("う"c, 21)
                       Assert.False(dialog.btnOK.Enabled)
                       Assert.Equal("-2", dialog.lblCharCount.Text)
                   End Using
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub QuantityAboveOneIsTinted()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   ' A quantity above one tints the box MistyRose, and going back to one restores
                   ' White.
                   f.nudQuantity.Value = 2
                   Assert.Equal(Drawing.Color.MistyRose, f.nudQuantity.BackColor)
                   f.nudQuantity.Value = 1
                   Assert.Equal(Drawing.Color.White, f.nudQuantity.BackColor)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsDialogOkNeedsAPaymentAndTwoFolders()
        Ui.Run(Sub()
                   File.Delete(Config)
                   Dim f As frmMain = Open()
                   Dim s As frmSettings = Settings(f)
                   ' With every payment box unchecked, the first OK must be refused with a
                   ' message.
                   For Each payment As CheckBox In {s.chkBank, s.chkYKantanKessai, s.chkYNetBanking, s.chkDaibiki, s.chkCash}
                       payment.Checked = False
                   Next
                   Using d As New Dialogs
                       CallPrivate(s, "btnOK_Click", s, EventArgs.Empty)
                       s.chkBank.Checked = True
                       s.licBankName.Items = {"みずほ銀行"}
                       Dim fromOtherList As DragEventArgs = Drop(New DataObject(0))
                       ' Data that does not come from this list must be refused on entry, with
                       ' effect None.
                       CallPrivate(s.licPayment.udlItems, "OnDragEnter", fromOtherList)
                       Assert.Equal(DragDropEffects.None, fromOtherList.Effect)
                       Dim standby As String = s.txtStandingBy.Text
                       ' With both folder boxes showing the same path, OK must be refused with a
                       ' second message, and DialogResult stays None.
                       s.txtStandingBy.Text = s.txtSubmitted.Text
                       CallPrivate(s, "btnOK_Click", s, EventArgs.Empty)
                       Assert.Equal({"支払方法が設定されていません｡", "未出品フォルダと出品済みフォルダが同じです｡"}, d.Texts)
                       Assert.Equal(DialogResult.None, s.DialogResult)
                       s.txtStandingBy.Text = standby
                       ' With both rules met, OK succeeds and shows no further message. The bank
                       ' list is then kept in SettingsData.
                       CallPrivate(s, "btnOK_Click", s, EventArgs.Empty)
                       Assert.Equal(DialogResult.OK, s.DialogResult)
                       Assert.Equal({"支払方法が設定されていません｡", "未出品フォルダと出品済みフォルダが同じです｡"}, d.Texts)
                   End Using
                   Assert.Equal({"みずほ銀行"}, s.SettingsData.BankNames)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckItemDataNamesWhatIsMissing()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Using d As New Dialogs
                       ' "0.4" is not a valid start price, and 16 × 2 = 32 bytes is over the
                       ' status comment's 30.
                       f.txtStartPrice.Text = "0.4"
                       f.lcbStatusComment.StatusText = New String("え"c, 16)
                       ' Every problem must be named in one message box, so the box is checked
                       ' once for each expected part.
                       Assert.False(CBool(CallPrivate(f, "CheckItemData")))
                       Dim msg As String = d.Texts.Single()
                       For Each part As String In {"タイトルが入力されていません", "商品説明が入力されていません", "出品カテゴリが指定されていません", "開始価格に正しい金額", "状態のコメントは30字以内"}
                           Assert.Contains(part, msg)
                       Next
                   End Using
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveOpenSaveAsAndNew()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Dim folder As String = Settings(f).StandingByFolder
                   For Each old As String In Directory.GetFiles(folder)
                       File.Delete(old)
                   Next
                   f.clbShipment.AllItems = Shipments("a", "b")
                   f.ctbTitle.Text = "時計/箱付き"
                   f.dcbDescription.Text = "動きます"
                   f.lblCategory.Text = "時計"
                   f.txtStartPrice.Text = "1200"
                   f.nudQuantity.Value = 2
                   f.clbShipment.CheckedKeys = {"b"}
                   ' "/" cannot appear in a file name, so the file is saved under the title with a
                   ' full-width "／". That name is also what SaveItemData returns.
                   Assert.Equal("時計／箱付き", CallPrivate(f, "SaveItemData", folder, False, True, Nothing))
                   Dim saved As String = Path.Combine(folder, "時計／箱付き.kts")
                   Assert.True(File.Exists(saved))

                   ' MenuItem2 clears the form and resets the status to "未出品".
                   f.MenuItem2.PerformClick()
                   Assert.Equal({"", "", "未出品"}, {f.ctbTitle.Text, f.txtStartPrice.Text, f.lblSubmitStatus.Text})
                   Assert.Empty(f.clbShipment.CheckedKeys)
                   f.ctbTitle.Text = "時計/箱付き"
                   ' Saving under a title that already has a file asks before overwriting.
                   ' Answering No must make SaveItemData return Nothing.
                   Using d As New Dialogs(DialogResult.No)
                       Assert.Null(CallPrivate(f, "SaveItemData", folder, False, True, Nothing))
                       Assert.Equal({"既に同じタイトルの出品物があります｡上書きしますか？"}, d.Texts)
                   End Using

                   CallPrivate(f, "LoadandSetItemData", saved)
                   ' The stored title keeps its original "/", even though the file name uses "／".
                   Assert.Equal({"時計/箱付き", "動きます", "1200", "時計"}, {f.ctbTitle.Text, f.dcbDescription.Text, f.txtStartPrice.Text, f.lblCategory.Text})
                   Assert.Equal(2, f.nudQuantity.Value)
                   Assert.Equal({"b"}, f.clbShipment.CheckedKeys)
                   SetPrivate(f, "ItemFiles", New String() {saved})
                   f.ctbTitle.Text = "時計 別出品"
                   ' With the second argument True, saving under a new title must write a new file
                   ' and keep the existing one.
                   CallPrivate(f, "SaveItemData", folder, True, True, Nothing)
                   Assert.True(File.Exists(saved))
                   f.ctbTitle.Text = "時計 改名"
                   ' A plain save under another title must remove the file saved just before. Two
                   ' files remain: the first save and the renamed one.
                   CallPrivate(f, "SaveItemData", folder, False, True, Nothing)
                   Assert.False(File.Exists(Path.Combine(folder, "時計 別出品.kts")))
                   Assert.Equal(2, Directory.GetFiles(folder).Length)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub BrowserAreaIsShownAndHidden()
        Ui.Run(Sub()
                   Dim f As frmMain = Open()
                   Dim compact As Integer = f.Height
                   ' Assertions come only after about 400 ms of pumped messages, 20 rounds of 20
                   ' ms each.
                   f.btnShowBrowser.PerformClick()
                   For i As Integer = 1 To 20
                       Application.DoEvents()
                       Threading.Thread.Sleep(20)
                   Next
                   Assert.Equal("ブラウザを隠す", f.btnShowBrowser.Text)
                   Assert.True(f.ClientSize.Height > f.WebBrowser.Top + 100)
                   ' Hiding the area is checked at once: the form must return to the height it had
                   ' before the area was shown.
                   f.btnShowBrowser.PerformClick()
                   Assert.Equal("ブラウザを表示", f.btnShowBrowser.Text)
                   Assert.Equal(compact, f.Height)
                   f.Close()
               End Sub)
    End Sub
End Class
