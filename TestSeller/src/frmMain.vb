' Builds and drives the listing form: the user fills in the title, description, category, prices,
' status, parcel and shipping choices, or loads one or more .kts item files. The start button
' turns the controls' values and the saved settings into an ItemData, which the embedded
' WebBrowser control submits. Item files pass through two folders: saving writes to the standby
' folder, and each submission writes the item again to the submitted folder with its returned URL,
' then deletes the file it came from. ItemFiles holds the loaded paths, and its length,
' SubmitCount, switches between single and batch submission. The Submitting flag links the start
' button, the progress handler and form closing, while SubmitStatus records whether the current
' item was already submitted.
Imports AucBrowser
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class frmMain

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        '    Windows フォーム デザイナでこのコール必要です。
        InitializeComponent()

        ' Puts three picture boxes in the shared LabelPictureBox.PictBoxes array, stacked 80
        ' pixels apart (tops at 16, 96 and 176), each with its index as ID.
        Dim i As Integer, top As Integer = 16
        For i = 0 To 2
            LabelPictureBox.PictBoxes(i) = New LabelPictureBox
            LabelPictureBox.PictBoxes(i).Location = New Point(8, top + i * 80)
            LabelPictureBox.PictBoxes(i).ID = i
            PictGroup.Controls.Add(LabelPictureBox.PictBoxes(i))
        Next i

        'ステータスコンボボックスの初期化
        cmbStatus.SelectedIndex = 0
        'サイズコンボボックスの初期化
        cmbSize.SelectedIndex = 0
        '重さコンボボックスの初期化
        cmbWeight.SelectedIndex = 0
        '状態コメントリストボックスの文字数カウントラベル
        lcbStatusComment.Label = lblCountStatusChar
        ' The title box counts into lblCharCount and caps at 60, the same figure CheckItemData
        ' enforces.
        ctbTitle.Label = lblCharCount
        ctbTitle.Max = 60
        '終了時刻コンボボックスの初期化
        cmbClosingTime.SelectedIndex = 0

        ctbTitle.InitMesflag = False
        '　共通属性
        clbShipment.ClearAllCheck()

    End Sub

    ''' <summary>
    ''' Entry point; Windows Forms and the hosted browser control need a single-threaded apartment.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        Application.Run(New frmMain)

    End Sub

#End Region

    ''' <summary>
    ''' Kept for the form's lifetime, so its CateName and CateUrl persist between dialog openings;
    ''' submission and saving read CateUrl from it.
    ''' </summary>
    Private TreeCategory As New frmCategoryView
    ''' <summary>
    ''' Created in frmMain_Load; supplies payment, folder and common-description settings to every
    ''' submission and save.
    ''' </summary>
    Private SettingsDialog As frmSettings
    ''' <summary>
    ''' True while StartSubmition's loop runs; it turns the start button into a cancel button,
    ''' blocks closing and gates progress updates.
    ''' </summary>
    Private Submitting As Boolean
    ''' <summary>
    ''' DefaultFormSize is the fixed compact size with the browser cut off; LastFormSize is the size
    ''' restored when the browser is shown again.
    ''' </summary>
    Private DefaultFormSize, LastFormSize As Size
    Private BrowserShow As Boolean = False
    ''' <summary>
    ''' Nothing for an item typed into a new form. Its length is SubmitCount, and element 0 is the
    ''' file that saving treats as current.
    ''' </summary>
    Private ItemFiles() As String
    ''' <summary>
    ''' Win32 system-menu command ID for Maximize, and the flag telling RemoveMenu to match by
    ''' command rather than by position.
    ''' </summary>
    Private Const SC_MAXIMIZE As Integer = &HF030, MF_BYCOMMAND As Long = &H0&
    Public Declare Function GetSystemMenu Lib "user32.dll" Alias "GetSystemMenu" (ByVal hWnd As Integer, ByVal bRevert As Integer) As Integer
    Public Declare Function RemoveMenu Lib "user32.dll" Alias "RemoveMenu" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal uFlag As Integer) As Integer

    ''' <summary>
    ''' Acts as both start and cancel: while a submission runs, a second click only sets the
    ''' browser's cancel code and returns; the USER_CANCEL case below is where a cancelled run is
    ''' reported.
    ''' </summary>
    Private Sub StartSubmition(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If Submitting = True Then
            WebBrowser.Cancel = CancelCode.USER_CANCEL
            Return
        End If
        '出品設定データ読み込み
        Dim settingsdata As SettingsCoordinates
        ' Payment, origin and limit settings are copied into itemInfo once, before the loop, so
        ' every item of a batch shares them.
        settingsdata = SettingsDialog.SettingsData

        '各コントロールからitemDataに値をコピー
        If SubmitCount = 1 Then
            '連続出品でなければチェックする。
            If CheckItemData() = False Then Return
        End If

        If Me.dcbClosingDate.SelectedIndex = -1 Then
            MsgBox("・終了日が選択されていません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            Return
        End If

        ' Validation and the shipment check run only for a single item. In batch mode the form
        ' holds a placeholder title until the first file is loaded; files saved through
        ' mnuSave_Click already passed the same two checks.
        If SubmitCount = 1 Then
            '連続出品でなければチェックする。
            If clbShipment.IsChecked = False Then Return
        End If

        Dim itemInfo As New ItemData
        itemInfo.Bank = settingsdata.Bank
        itemInfo.Banks = settingsdata.BankNames
        itemInfo.YNetBanking = settingsdata.YNetBanking
        itemInfo.YPayment = settingsdata.YKantanKessai
        itemInfo.Cash = settingsdata.Cash
        itemInfo.Daibiki = settingsdata.Daibiki
        itemInfo.OtherPayments = settingsdata.OtherPayments
        itemInfo.Sakibarai = settingsdata.Sakibarai
        itemInfo.ReturnPolicy = settingsdata.ReturnPolicy
        itemInfo.ReturnPolicyComment = settingsdata.ReturnComment
        itemInfo.UketorigoKessai = settingsdata.UketoriKessai
        itemInfo.TokumeiOption = settingsdata.TokumeiOption
        itemInfo.Place = settingsdata.Place
        itemInfo.City = settingsdata.City
        itemInfo.International = settingsdata.International
        itemInfo.RatingLimit = settingsdata.BidderLimit
        itemInfo.AutoExtension = settingsdata.AutoExtension
        itemInfo.CloseEarly = settingsdata.CloseEarly
        itemInfo.numResubmit = settingsdata.numResubmit '再出品数
        itemInfo.BuyerChargeFee = settingsdata.FeeChargedtoBuyer

        '[20041212追加]
        itemInfo.ClosingDate = CDate(dcbClosingDate.SelectedValue)
        ' The first cmbClosingTime entry maps to -1, so index 5 gives ClosingHour 4.
        itemInfo.ClosingHour = cmbClosingTime.SelectedIndex - 1


        ' Submitting is set before the Try, so the Finally clears it on every exit path.
        WebBrowser.Focus()
        Me.Submitting = True

        'ここからは残りのデータを埋めてWebBrowserのSubmitMethodを呼ぶだけ
        Dim i As Integer
        Try
            ' In batch mode the controls show only a placeholder, so the first file must be loaded
            ' before the first pass reads them.
            If SubmitCount > 1 Then LoadandSetItemData(ItemFiles(0))
            btnStart.Text = "キャンセル"
            btnStart.ForeColor = Color.Red
            ' Each pass reads the controls into itemInfo, submits, saves and loads the next file;
            ' with one item it runs once.
            Do
                itemInfo.SubmitUrl = Me.TreeCategory.CateUrl
                itemInfo.Title = Me.Title
                itemInfo.Description = Me.Description
                itemInfo.Status = Me.Status
                itemInfo.StatusComment = Me.StatusComment
                itemInfo.StartPrice = Me.StartPrice
                itemInfo.BuyPrice = Me.BuyPrice
                itemInfo.Quantity = Me.Quantity
                itemInfo.ParcelSize = Me.ParcelSize
                itemInfo.ParcelWeight = Me.ParcelWeight
                itemInfo.ShippingWays = Me.clbShipment.CheckedAllItems
                ' Only slots holding a valid image are sent, whereas SaveItemData stores all three
                ' slots.
                itemInfo.Images = LabelPictureBox.GetValidImageSets()
                itemInfo.Preview = Me.chkPreview.Checked


                ' The returned string is saved as the item's Url; LoadandSetItemData treats a file
                ' with a Url as already submitted.
                Dim strSubmitUrl As String = WebBrowser.SubmitAuction(itemInfo)
                If Not Me.ItemFiles Is Nothing Then
                    '出品済みデータを保存
                    If SubmitCount > 1 Then ItemFiles(0) = ItemFiles(i)
                    ' A typed item with no file is submitted but not saved. Otherwise the item is
                    ' written to the submitted folder and, since saveas is False, the file it came
                    ' from is deleted. In batch mode element 0 is first pointed at the current
                    ' file so that file is the one deleted; the ItemFile setter ignores new paths
                    ' when several files are loaded, so the rest of the list is untouched.
                    SaveItemData(settingsdata.SubmittedFolder, False, False, strSubmitUrl)
                End If
                ' i counts finished submissions. With three files and a failure on the second, i
                ' is 1 in the Finally, so files 2 and 3 remain.
                i += 1
                If i = SubmitCount Then Exit Do
                LoadandSetItemData(ItemFiles(i))
                ' Progress restarts for the next item.
                pgbSubmit.Value = 0
            Loop

            If SubmitCount = 1 Then
                lcbStatusComment.AddItem()
            End If

            MsgBox("出品完了", MsgBoxStyle.Information)
            ' Marks the item submitted, which disables the start button until a new or unsubmitted
            ' item is loaded.
            SubmitStatus = False
            lblSubmitStatus.Focus()

            Return
        Catch ex As AucCancelException
            ' The browser reports a stopped run as AucCancelException with a Cause; a Cause not
            ' listed here shows no message.
            If ex.Cause = CancelCode.USER_CANCEL Then
                MsgBox("出品をキャンセルしました｡", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "出品中止")
            ElseIf ex.Cause = CancelCode.DATA_ERROR Then
                MsgBox(ex.Msg, MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation)
            ElseIf ex.Cause = CancelCode.BROWSER_ERROR Then
                MsgBox("出品エラーです｡ブラウザで確認してください｡", MsgBoxStyle.Critical, "出品中止")
            End If
            Return
        Catch exImage As AucImageException
            ' LoadandSetItemData rethrows a missing-image error during submission, so a batch
            ' stops here.
            MsgBox("出品画像ファイルを取得できません。", MsgBoxStyle.Critical, "出品中止")
            Return
        Catch exdir As DirectoryNotFoundException
            ' The submitted folder from the settings is where SaveItemData writes after each
            ' submission.
            MsgBox("出品済みフォルダがありません！設定し直してください｡", MsgBoxStyle.Critical, "出品中止")
            Return
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "出品中止")
            Return
        Finally
            ' A batch stopped partway keeps only the files it has not submitted, the first of which
            ' is loaded; the ones before it were deleted from the standby folder.
            If i > 0 And i < SubmitCount Then ItemFiles = ItemFiles.Skip(i).ToArray()
            ' Restores the idle state whether the run finished, was cancelled or failed.
            Submitting = False
            btnStart.Text = "出品"
            btnStart.ForeColor = SystemColors.ControlText
            ' Batch loading disables the title box, so it is re-enabled here.
            ctbTitle.Enabled = True

            pgbSubmit.Value = 0
        End Try
    End Sub
    ''' <summary>
    ''' Gathers every problem into one message rather than stopping at the first, shows it, and
    ''' returns False if any were found; True means the form may be saved or submitted.
    ''' </summary>
    Public Function CheckItemData() As Boolean
        Dim strErr As String
        ' Length is counted in EUC-JP bytes through IsUnder: 60 allows 60 ASCII characters or 30
        ' full-width ones, while 31 kana make 62 bytes and fail.
        If Me.Title = "" Then
            strErr = "・タイトルが入力されていません｡" & ControlChars.CrLf
        ElseIf Not IsUnder(Me.Title, 60) Then
            strErr = "・タイトルは60字以内にして下さい｡" & ControlChars.CrLf
        End If

        If Me.dcbDescription.Text = "" Then
            strErr = strErr & "・商品説明が入力されていません。" & ControlChars.CrLf
        End If

        If Me.lblCategory.Text = "" Then
            strErr = strErr & "・出品カテゴリが指定されていません。" & ControlChars.CrLf
        End If

        ' The start price must be numeric and above zero: "0" and "-5" are rejected, and "abc"
        ' fails IsNumeric, so CInt is never reached.
        If Me.StartPrice = "" Or Not IsNumeric(Me.StartPrice) Then
            strErr = strErr & "・開始価格に正しい金額を入力してください｡" & ControlChars.CrLf
        Else
            Dim StartPriceInt As Integer = CInt(Me.StartPrice)
            If StartPriceInt <= 0 Then
                strErr = strErr & "・開始価格に正しい金額を入力してください｡" & ControlChars.CrLf
            End If
        End If

        ' The buy-now price is optional. When given, it must be numeric and at least the start
        ' price, compared only when the start price is numeric: start 1000 with buy 800 is
        ' rejected.
        If Me.BuyPrice <> "" Then
            If Not IsNumeric(Me.BuyPrice) Then
                strErr = strErr & "・即決価格に正しい金額を入力してください｡" & ControlChars.CrLf
            ElseIf IsNumeric(Me.StartPrice) AndAlso CInt(Me.BuyPrice) < CInt(Me.StartPrice) Then
                strErr = strErr & "・即決価格は開始価格以上にしてください。" & ControlChars.CrLf
            End If
        End If

        ' Status index 2 requires a comment.
        If Me.Status = 2 AndAlso Me.StatusComment = "" Then
            strErr = strErr & "・状態のコメントを入力してください｡"
        End If

        ' The comment cap is 30 EUC-JP bytes, which is 15 full-width characters.
        If Not IsUnder(Me.StatusComment, 30) Then
            strErr = strErr & "・状態のコメントは30字以内にして下さい｡"
        End If
        With Me.SettingsDialog
            ' With UketoriKessai on, index 0 of either parcel combo is rejected, and size index 10
            ' or weight index 17 is refused.
            If .UketoriKessai Then
                If Me.ParcelSize = 0 OrElse Me.ParcelWeight = 0 Then
                    strErr = strErr & "・受け取り後決済には荷物のサイズ入力が必要です｡"
                ElseIf Me.ParcelSize = 10 OrElse Me.ParcelWeight = 17 Then
                    strErr = strErr & "受け取り後決済では扱えないサイズです｡"
                End If
            End If
        End With

        If strErr <> "" Then
            MsgBox(strErr, MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "出品情報エラー")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Counts bytes, not characters: "ABC" is 3 and "あいう" is 6. Returns True when the count is
    ''' within limit, so an empty string passes.
    ''' </summary>
    Private Function IsUnder(ByVal t As String, ByVal limit As Integer) As Boolean
        Dim ec As System.Text.Encoding
        ec = System.Text.Encoding.GetEncoding("euc-jp")
        Dim len As Integer = ec.GetByteCount(t)
        Return len <= limit
    End Function
    ''' <summary>
    ''' Resets to a new unsaved item. Clearing ItemFiles makes SubmitCount 1 and sends ItemFile back
    ''' to the dummy path; the item is marked not submitted. The parcel combos keep their values
    ''' while UketoriKessai is on.
    ''' </summary>
    Private Sub ClearAllForm()
        Me.ctbTitle.Enabled = True
        Me.ctbTitle.Text = ""
        Me.dcbDescription.Clear()
        Me.lblCategory.Text = ""
        TreeCategory.CateUrl = ""
        Me.txtStartPrice.Text = ""
        Me.txtBuyPrice.Text = ""
        Me.nudQuantity.Value = 1
        LabelPictureBox.ClearAllImages()
        Me.lcbStatusComment.StatusText = ""
        Me.clbShipment.ClearAllCheck()
        If Not SettingsDialog.UketoriKessai Then
            Me.cmbSize.SelectedIndex = 0
            Me.cmbWeight.SelectedIndex = 0
        End If
        Me.Text = "新規 - かんたんセラー for Yahoo! Auction"

        Me.ItemFiles = Nothing
        Me.SubmitStatus = True
        ctbTitle.Focus()
    End Sub
    ''' <summary>
    ''' Loads saved settings into a fresh settings dialog and copies the shared lists, closing hour
    ''' and template folder into the form. If loading throws, the dialog keeps its own SettingsData;
    ''' the Finally sizes the window either way.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SettingsDialog = New frmSettings
        Try
            Dim settingsdata As SettingsCoordinates
            settingsdata = SettingsCoordinates.LoadData()
            SettingsDialog.SettingsData = settingsdata
            Me.Shipments = settingsdata.Shipments
            Me.StatusLists = settingsdata.StatusLists
            Me.Narrow = settingsdata.Narrow
            Me.cmbClosingTime.SelectedIndex = settingsdata.ClosingHour
            Me.dcbDescription.TemplateDir = settingsdata.TemplateDir
        Catch
            Dim settingsdata As SettingsCoordinates
            settingsdata = SettingsDialog.SettingsData
        Finally
            ' The compact height stops just above the browser: its top plus the caption and menu
            ' heights plus 5 pixels.
            DefaultFormSize = New Size(800, Me.WebBrowser.Top + SystemInformation.CaptionHeight + SystemInformation.MenuHeight + 5)
            LastFormSize = New Size(800, 750)
            ' The form opens with the browser hidden, which matches BrowserShow's initial False.
            HideBrowser()
            Me.lblEarliest.Text = dcbClosingDate.GetClosingDuration
        End Try
    End Sub
    ''' <summary>
    ''' Writes the lists and choices this form edits back into the settings object and saves it; a
    ''' failure only shows a warning.
    ''' </summary>
    Private Sub frmMain_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim settingsdata As SettingsCoordinates
        settingsdata = SettingsDialog.SettingsData
        Try
            settingsdata.Shipments = Me.Shipments
            settingsdata.StatusLists = Me.StatusLists
            settingsdata.ClosingHour = Me.cmbClosingTime.SelectedIndex
            settingsdata.TemplateDir = Me.dcbDescription.TemplateDir
            SettingsCoordinates.SaveData(settingsdata)
        Catch
            MsgBox("共通設定データの保存に失敗しました｡", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub CategoryButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCategory.Click
        ' The label changes only on OK; the category URL stays in TreeCategory for submission and
        ' saving.
        If Me.TreeCategory.ShowDialog(Me) = DialogResult.OK Then
            Me.lblCategory.Text = Me.TreeCategory.CateName
        End If
    End Sub

    Private Sub SettingsDialogClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettingsDialog.Click
        Me.SettingsDialog.ShowDialog(Me)
        ' Narrow is re-applied to the title box after every close of the dialog, whatever button
        ' closed it.
        Me.Narrow = Me.SettingsDialog.Narrow
    End Sub

    Private Sub nudQuantity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudQuantity.ValueChanged

        ' Highlights any quantity above 1.
        If nudQuantity.Value > 1 Then
            Me.nudQuantity.BackColor = Color.MistyRose
        Else
            Me.nudQuantity.BackColor = Color.White
        End If
    End Sub

    Private Sub txtStartPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStartPrice.TextChanged
        ' The buy-now box is enabled only once a start price is typed; clearing the start price
        ' disables it but keeps its text.
        Me.txtBuyPrice.Enabled = (Me.txtStartPrice.Text <> "")
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Closing is refused while a submission runs; the user must cancel through the start button
    ''' first.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        If Submitting Then
            MsgBox("出品中は終了できません｡出品キャンセルしてください。", MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If
    End Sub

    Private Sub cmbStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStatus.SelectedIndexChanged
        ' Keeps lcbStatusComment's list index equal to the selected status.
        lcbStatusComment.ListIndex = cmbStatus.SelectedIndex
    End Sub

    Private Sub btnClearDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearDescription.Click
        dcbDescription.ClearDescription()
    End Sub

    ''' <summary>
    ''' Toggles between the fixed compact window and a resizable one showing the browser; hiding
    ''' stores the current size so the next show restores it.
    ''' </summary>
    Private Sub btnShowBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowBrowser.Click
        If BrowserShow = True Then
            LastFormSize = Me.Size
            HideBrowser()
        Else
            ' The largest window size lifts the maximum limit HideBrowser set; a zero size does not
            ' lift it from the window manager under Mono.
            Me.MaximumSize = SystemInformation.MaxWindowTrackSize
            Me.Size = LastFormSize
            btnShowBrowser.Text = "ブラウザを隠す"
            Me.SizeGripStyle = SizeGripStyle.Show
            Me.RestoreSysMenu()
        End If
        BrowserShow = Not BrowserShow
    End Sub
    Private Sub dcbClosingDate_HourChangedEvent(ByVal sender As Object, ByVal e As HourChangedEventArgs) Handles dcbClosingDate.HourChangedEvent
        Me.lblEarliest.Text = e.strClosingDuration
    End Sub
    ''' <summary>
    ''' Pins the window to DefaultFormSize by setting both its minimum and maximum to that size,
    ''' leaves any maximized state, and removes Maximize from the system menu.
    ''' </summary>
    Private Sub HideBrowser()
        Me.Size = DefaultFormSize
        Me.MinimumSize = DefaultFormSize
        Me.MaximumSize = DefaultFormSize
        Me.SizeGripStyle = SizeGripStyle.Hide
        btnShowBrowser.Text = "ブラウザを表示"
        Me.WindowState = FormWindowState.Normal
        Dim hMenu As Integer
        hMenu = GetSystemMenu(Me.Handle.ToInt32, 0)
        RemoveMenu(hMenu, SC_MAXIMIZE, MF_BYCOMMAND)
    End Sub
    ''' <summary>
    ''' A nonzero bRevert makes GetSystemMenu reset the system menu to its default, bringing
    ''' Maximize back.
    ''' </summary>
    Private Sub RestoreSysMenu()
        GetSystemMenu(Me.Handle.ToInt32, 1)
    End Sub

#Region "Browser関連プロパティ"
    Private Property Title() As String
        Get
            Return Me.ctbTitle.Text
        End Get
        Set(ByVal Value As String)
            Me.ctbTitle.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter merges the form's text with the common description from settings through
    ''' SetDescriptionPos. The setter fills only the form's box, and SaveItemData stores
    ''' dcbDescription.Text, so item files never hold the common part.
    ''' </summary>
    Private Property Description() As String
        Get
            Return DescriptionBox.SetDescriptionPos(Me.dcbDescription, SettingsDialog.dcbCommonDescription)
        End Get
        Set(ByVal Value As String)
            Me.dcbDescription.Text = Value
        End Set
    End Property
    Private Property Status() As Integer
        Get
            Return Me.cmbStatus.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            Me.cmbStatus.SelectedIndex = Value
        End Set
    End Property
    Private Property StatusComment() As String
        Get
            Return Me.lcbStatusComment.StatusText
        End Get
        Set(ByVal Value As String)
            Me.lcbStatusComment.StatusText = Value
        End Set
    End Property
    Private Property StatusLists() As System.Collections.ArrayList()
        Get
            Return lcbStatusComment.ItemLists
        End Get
        Set(ByVal Value As System.Collections.ArrayList())
            Me.lcbStatusComment.ItemLists = Value
        End Set
    End Property

    Private Property StartPrice() As String
        Get
            Return Me.txtStartPrice.Text
        End Get
        Set(ByVal Value As String)
            Me.txtStartPrice.Text = Value
        End Set
    End Property
    Private Property BuyPrice() As String
        Get
            Return Me.txtBuyPrice.Text
        End Get
        Set(ByVal Value As String)
            Me.txtBuyPrice.Text = Value
        End Set
    End Property
    Private Property Quantity() As Integer
        Get
            Return Me.nudQuantity.Value
        End Get
        Set(ByVal Value As Integer)
            Me.nudQuantity.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing clears all three pictures; otherwise the sets go to the shared picture boxes, and
    ''' LoadandSetItemData catches AucImageException from this setter.
    ''' </summary>
    Private Property Images() As ImageSet()
        Get
            Return LabelPictureBox.GetAllImageSets()
        End Get
        Set(ByVal Value As ImageSet())
            If Not Value Is Nothing Then
                LabelPictureBox.SetAllImageSets(Value)
            Else
                LabelPictureBox.ClearAllImages()
            End If
        End Set
    End Property
    Private Property Shipments() As CheckedBoxItem()
        Get
            Return Me.clbShipment.AllItems
        End Get
        Set(ByVal Value As CheckedBoxItem())
            clbShipment.AllItems = Value
        End Set
    End Property

    Private Property ParcelSize() As Integer
        Get
            Return Me.cmbSize.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            Me.cmbSize.SelectedIndex = Value
        End Set
    End Property
    Private Property ParcelWeight() As Integer
        Get
            Return Me.cmbWeight.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            Me.cmbWeight.SelectedIndex = Value
        End Set
    End Property
    Private WriteOnly Property Narrow() As Boolean
        Set(ByVal Value As Boolean)
            Me.ctbTitle.Narrow = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' True means not submitted (blue label, start enabled); False means submitted (red label,
    ''' start disabled), which blocks a second submission of the same item.
    ''' </summary>
    Private WriteOnly Property SubmitStatus() As Boolean
        Set(ByVal Value As Boolean)
            If Value = True Then
                Me.lblSubmitStatus.Text = "未出品"
                Me.lblSubmitStatus.BackColor = System.Drawing.Color.Blue
                Me.btnStart.Enabled = True
            Else
                Me.lblSubmitStatus.Text = "出品済み "
                Me.lblSubmitStatus.BackColor = System.Drawing.Color.Red
                Me.btnStart.Enabled = False
            End If
        End Set
    End Property

    Private Sub btnTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTemplate.Click, mnuOpenTemplate.Click
        '[20040805追加]定型文、Description読込
        dcbDescription.OpenTextFile()
    End Sub

    ''' <summary>
    ''' Acts only during a submission. StartWork steps the bar but never past Maximum minus 1,
    ''' CheckOK jumps to that value and shows a hidden browser, and AuctionCreated fills the bar.
    ''' With a Maximum of 10, the bar stays at 9 or below until creation.
    ''' </summary>
    Private Sub WebBrowser_SubmitStepIn(ByVal sender As Object, ByVal e As AucBrowser.SubmitStepArgs) Handles WebBrowser.SubmitStepIn
        '20051129_プログレスバー追加
        If Submitting = True Then
            Select Case e.StepNumber
                Case SubmitBrowserStep.StartWork
                    If Me.pgbSubmit.Value < Me.pgbSubmit.Maximum - 1 Then Me.pgbSubmit.PerformStep()
                Case SubmitBrowserStep.CheckOK
                    Me.pgbSubmit.Value = Me.pgbSubmit.Maximum - 1
                    If Me.BrowserShow Then Exit Sub
                    'ブラウザ表示ボタンクリック

                    Me.btnShowBrowser.PerformClick()
                Case SubmitBrowserStep.AuctionCreated
                    Me.pgbSubmit.Value = Me.pgbSubmit.Maximum
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Element 0 of ItemFiles, or dummy.kts under the startup folder when nothing is loaded. The
    ''' setter replaces the list only when it holds at most one path, so a batch list is never
    ''' overwritten.
    ''' </summary>
    Private Property ItemFile() As String
        Get
            If Me.ItemFiles Is Nothing Then
                Return Application.StartupPath + "\dummy.kts"
            Else
                Return Me.ItemFiles(0)
            End If
        End Get
        Set(ByVal Value As String)
            If Me.ItemFiles Is Nothing OrElse Me.ItemFiles.Length = 1 Then
                Me.ItemFiles = New String() {Value}
            End If
        End Set
    End Property
    ''' <summary>
    ''' The number of items one start click submits: the count of loaded files, or 1 for a typed
    ''' item.
    ''' </summary>
    Private ReadOnly Property SubmitCount() As Integer
        Get
            If Not Me.ItemFiles Is Nothing Then
                Return Me.ItemFiles.Length
            Else
                Return 1
            End If
        End Get

    End Property
    ''' <summary>
    ''' Writes the form to folder\title.kts and returns the name without extension, or Nothing if
    ''' the user declines to overwrite. For a new path the file is written before the old one is
    ''' deleted, so if writing throws, the old file remains.
    ''' </summary>
    Private Function SaveItemData(ByVal folder As String, ByVal saveas As Boolean, ByVal confirm_overwrite As Boolean, ByVal auctionurl As String) As String
        Dim fn, filepath As String
        Dim Itemdata As New ItemDataSettings

        Itemdata.Title = Me.Title
        Itemdata.CategoryName = Me.lblCategory.Text 'カテゴリ'
        Itemdata.CategoryUrl = TreeCategory.CateUrl 'カテゴリUrl
        Itemdata.Description = Me.dcbDescription.Text '商品説明
        Itemdata.Status = Me.Status 'ステータス'
        Itemdata.StatusComment = Me.StatusComment 'コメント
        Itemdata.StartPrice = Me.StartPrice '開始価格'
        Itemdata.BuyPrice = Me.BuyPrice  '即決価格
        Itemdata.Quantity = Me.Quantity '数量'
        Itemdata.Images = Me.Images '画像1-3'
        Itemdata.CheckedShipmentKeys = Me.clbShipment.CheckedKeys  '発送方法(Key)'
        Itemdata.Size = Me.ParcelSize
        Itemdata.Weight = Me.ParcelWeight
        Itemdata.Url = auctionurl

        ' Pairs of a file-name-forbidden character and the full-width character used instead. The
        ' loop walks the nine pairs, so "A/B:C" becomes "A／B：C".
        Static invalid() As Object = {"\"c, "￥"c, "/"c, "／"c, ":"c, "："c, "*"c, "＊"c, "?"c, "？"c, """"c, "'"c, "<"c, "＜"c, ">"c, "＞"c, "|"c, "｜"c}

        fn = Me.Title
        For i As Integer = 0 To 16 Step 2
            fn = fn.Replace(invalid(i), invalid(i + 1))
        Next
        filepath = folder + "\" + fn + ".kts"
        ' Saving to the current path overwrites with no prompt. The prompt appears only for
        ' another existing file with the same title, and only when confirm_overwrite is set, which
        ' StartSubmition leaves off.
        If Not filepath = Me.ItemFile Then
            If File.Exists(filepath) = True And confirm_overwrite = True Then
                If MessageBox.Show("既に同じタイトルの出品物があります｡上書きしますか？", _
                "出品ファイルを保存", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    Return Nothing
                End If
            End If
            '20040618/Itemdata書込→削除を順に行っていたが逆に修正
            ItemDataSettings.SaveData(Itemdata, filepath)
            ' Example: retitling A to B with plain Save writes B.kts and deletes A.kts; Save As
            ' keeps A.kts.
            If saveas = False Then File.Delete(Me.ItemFile)
            Me.ItemFile = filepath
        Else
            ItemDataSettings.SaveData(Itemdata, Me.ItemFile)
        End If
        Me.lcbStatusComment.AddItem()
        Return fn
    End Function

    ''' <summary>
    ''' LoadDir is Static: it starts at the standby folder and then remembers the folder of the last
    ''' load.
    ''' </summary>
    Private Sub LoadItemData(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadItemData.Click
        Static LoadDir As String = Me.SettingsDialog.StandingByFolder
        '出品データ読込メソッド
        Dim ofd As New OpenFileDialog
        ofd.Filter = "かんたんセラー出品ファイル(*.kts)|*.kts"
        ofd.InitialDirectory = LoadDir
        ofd.Multiselect = True
        ofd.Title = "かんたんセラー出品ファイルを開く"
        If ofd.ShowDialog = DialogResult.OK Then
            ' A single file is loaded into the controls at once. Several files are only listed,
            ' with a placeholder title and the title box disabled; StartSubmition loads them one
            ' by one.
            If ofd.FileNames.Length = 1 Then
                LoadandSetItemData(ofd.FileNames(0))
                Me.ctbTitle.Enabled = True
                Text = Path.GetFileNameWithoutExtension(ofd.FileName) & " - かんたんセラー for Yahoo! Auction"
            ElseIf ofd.FileNames.Length > 1 Then
                ClearAllForm()
                Me.ctbTitle.Text = ofd.FileNames.Length.ToString() & "ファイル 一括出品準備中"
                Me.ctbTitle.Enabled = False
                Me.Text = ofd.FileNames.Length.ToString() & "ファイル一括出品 - かんたんセラー for Yahoo! Auction"
                ' Only the first file's folder is checked; a batch picked from the submitted
                ' folder is marked submitted, so start stays disabled.
                If Path.GetDirectoryName(ofd.FileNames(0)) = Me.SettingsDialog.SubmittedFolder Then Me.SubmitStatus = False
            End If
            ' Assigned after the branches because ClearAllForm resets ItemFiles to Nothing.
            ItemFiles = ofd.FileNames
            LoadDir = Path.GetDirectoryName(ofd.FileName)
        End If

    End Sub
    ''' <summary>
    ''' Fills the controls from one .kts file. A saved Url marks the item as submitted: the browser
    ''' opens that URL, is shown if hidden, and the start button is disabled.
    ''' </summary>
    Private Sub LoadandSetItemData(ByVal fn As String)
        '出品データ読込メソッド
        Dim itemdata As ItemDataSettings = ItemDataSettings.LoadData(fn)

        Me.Title = itemdata.Title
        Me.lblCategory.Text = itemdata.CategoryName
        Me.TreeCategory.CateUrl = itemdata.CategoryUrl
        Me.Description = itemdata.Description
        Me.Status = itemdata.Status
        Me.StatusComment = itemdata.StatusComment
        Me.StartPrice = itemdata.StartPrice
        Me.BuyPrice = itemdata.BuyPrice
        Me.Quantity = itemdata.Quantity
        Me.clbShipment.CheckedKeys = itemdata.CheckedShipmentKeys
        Me.ParcelSize = itemdata.Size
        Me.ParcelWeight = itemdata.Weight
        If Not itemdata.Url Is Nothing Then
            Me.WebBrowser.Navigate(itemdata.Url)
            SubmitStatus = False
            If Me.BrowserShow = False Then Me.btnShowBrowser.PerformClick()
        Else
            SubmitStatus = True
        End If

        ' Images are set last, so a missing picture still leaves every other field loaded. Outside
        ' a submission it only warns; during one it is rethrown to stop StartSubmition.
        Try
            Me.Images = itemdata.Images
        Catch exImage As AucImageException
            If Submitting = False Then
                MsgBox("画像ファイルを取得できません。削除された可能性があります｡", MsgBoxStyle.Exclamation)
            Else
                Throw exImage
            End If
        End Try

    End Sub
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        '新規クリックメソッド
        ClearAllForm()
    End Sub

    ''' <summary>
    ''' Handles both Save and Save As, telling them apart by the sender. Both validate first and
    ''' write to the standby folder, and only plain Save deletes the previous file when the title,
    ''' and so the path, changed.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click, mnuSaveAs.Click
        '上書き保存クリックメソッド
        If CheckItemData() = False Then Return
        If clbShipment.IsChecked = False Then Return
        With Me.SettingsDialog
            Try
                Dim res As String
                Dim saveas As Boolean = CType(sender, MenuItem) Is Me.mnuSaveAs
                res = SaveItemData(.StandingByFolder, saveas, True, Nothing)
                If res Is Nothing Then Exit Sub 'キャンセルしたので抜ける
                Me.Text = res & " - かんたんセラー for Yahoo! Auction"

                MsgBox("出品ファイルを保存しました。" & ControlChars.NewLine _
                 & ControlChars.NewLine & "ファイル名[ " & res & ".kts ]", MsgBoxStyle.OKOnly + MsgBoxStyle.Information)

            Catch ex As AucCancelException
                MsgBox(ex.Msg, MsgBoxStyle.Exclamation)
            Catch exdir As System.IO.DirectoryNotFoundException
                MsgBox("保存用フォルダが見つかりません。設定し直してください｡", MsgBoxStyle.Exclamation)
            Catch
                MsgBox("保存時にエラーが発生しました。", MsgBoxStyle.Exclamation)
            End Try
        End With
    End Sub
End Class
