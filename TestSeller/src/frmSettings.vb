''' <summary>
''' A settings dialog for listing options: payment methods, shipping place, anonymous trading,
''' returns, resubmission count, a common description with its font styling, and the folders for
''' unlisted and listed files. The constructor sets input limits and defaults and creates both
''' default folders. SettingsData copies every option between the controls and a SettingsCoordinates
''' object, in both directions. Its getter also writes the font options into DescriptionBox. The
''' FontColor field holds the chosen color, and lblColor.BackColor mirrors it as a swatch. The OK
''' button checks several rules before it sets DialogResult, and the read-only properties expose
''' single values straight from the controls.
''' </summary>
Public Class frmSettings

    ''' <summary>
    ''' The limits and defaults must come after InitializeComponent, because the controls do not
    ''' exist before it runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        licBankName.CharMax = 30  '銀行名入力欄の最大文字数を３０文字に設定。
        licBankName.ItemMax = 10  '銀行名入力欄の項目最大数を１０項目に設定。
        licPayment.CharMax = 30   'その他の支払方法入力欄の最大文字数を30文字に設定。
        licPayment.ItemMax = 10   'その他の支払方法入力欄の項目最大数を１０項目に設定。
        ctbReturnPolicy.Max = 60 '返品欄の備考入力欄の最大文字数を６０文字に設定。

        ctbReturnPolicy.Text = "備考があれば記入してください。"
        lblReturnPolicy.ForeColor = SystemColors.GrayText
        lblReturnPolicy.Visible = True
        ctbReturnPolicy.Label = lblReturnPolicy

        ' Each SelectedIndex must exist in the designer's item list for its combo box; a missing
        ' index throws ArgumentOutOfRangeException while the form is being built.
        cmbPlace.SelectedIndex = 0   '発送場所の初期表示は｢登録地域｣
        cmbTokumei.SelectedIndex = 0 '匿名設定の初期表示は｢落札者の希望｣
        cmbResubmit.SelectedIndex = 3 '再出品回数は３回
        cmbFontSize.SelectedIndex = 1

        lblColor.BackColor = Color.Black '文字色はブラック
        FontColor = Color.Black
        ' Both folders sit under Application.StartupPath. CreateDirectory also makes any missing
        ' parent folders and does nothing if a folder already exists. If it throws, the form
        ' cannot be constructed, even when SettingsData later replaces these paths.
        txtStandingBy.Text = Application.StartupPath & "\出品ファイル\未出品"
        System.IO.Directory.CreateDirectory(txtStandingBy.Text)
        txtSubmitted.Text = Application.StartupPath & "\出品ファイル\出品済み"
        System.IO.Directory.CreateDirectory(txtSubmitted.Text)
    End Sub

    ''' <summary>
    ''' The chosen text color. The constructor, btnSelectColor_Click and the SettingsData setter
    ''' assign it, and each of them also repaints lblColor.
    ''' </summary>
    Public FontColor As Color

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form is centered across the owner and placed a fifth of the way down it, so Owner
        ' must be set when the form is shown. For example, an owner at X=100 that is 800 wide,
        ' with this form 400 wide, gives X = 100 + (800 - 400) / 2 = 300. An owner 500 high puts
        ' the top 100 below the owner's top. The width and height of 0 are ignored because only X
        ' and Y are specified.
        Me.SetBounds(Owner.Location.X + (Owner.Width - Me.Width) / 2, Owner.Location.Y + Owner.Height / 5, _
                     0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        licBankName.InitialMessage = "銀行名を入力して下さい｡"
        licPayment.InitialMessage = "支払方法を入力して下さい｡"

    End Sub

    ''' <summary>
    ''' The bank-name list is usable only while bank transfer is checked. Its hint text changes to
    ''' tell the user what to do.
    ''' </summary>
    Private Sub chkBank_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBank.CheckedChanged
        licBankName.Enabled = chkBank.Checked
        If chkBank.Checked = False Then
            licBankName.InitialMessage = "銀行振込をチェックして下さい｡"
        Else
            licBankName.InitialMessage = "銀行名を入力して下さい｡"
        End If
    End Sub
    '匿名取引サービス、チェックがはずされている場合はコンボボックスを使用不可にする
    Private Sub chkUketoriKessai_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUketoriKessai.CheckedChanged
        cmbTokumei.Enabled = chkUketoriKessai.Checked
    End Sub
    ''' <summary>
    ''' The getter builds a new snapshot on each read. As a side effect, it copies centering, font
    ''' size, color and bold into DescriptionBox, so reading it also applies those settings. The
    ''' setter needs indexes that are valid for each combo box.
    ''' </summary>
    Public Property SettingsData() As SettingsCoordinates
        'チェック状況や、セット容量、発送場所等を配列に格納、返す。
        Get
            Dim rc As New SettingsCoordinates
            rc.Bank = chkBank.Checked  'チェックボックスの状態
            rc.BankNames = licBankName.Items
            rc.YKantanKessai = chkYKantanKessai.Checked
            rc.YNetBanking = chkYNetBanking.Checked
            rc.Daibiki = chkDaibiki.Checked
            rc.Cash = chkCash.Checked
            rc.OtherPayments = licPayment.Items
            rc.Sakibarai = rdoSakiPayment.Checked
            rc.FeeChargedtoBuyer = rdoBuyerFeeCharge.Checked
            rc.Place = cmbPlace.SelectedIndex
            rc.City = txtCity.Text
            rc.International = chkInternational.Checked
            rc.UketoriKessai = chkUketoriKessai.Checked
            rc.TokumeiOption = cmbTokumei.SelectedIndex
            rc.ReturnPolicy = rdoAcceptReturn.Checked
            rc.ReturnComment = ctbReturnPolicy.Text
            rc.AutoExtension = chkAutoExtension.Checked
            rc.CloseEarly = chkCloseEarly.Checked
            rc.BidderLimit = chkBidderLimit.Checked
            rc.numResubmit = cmbResubmit.SelectedIndex
            rc.Narrow = chkNarrow.Checked
            rc.CommonDescriptionEnabled = chkCommonDescription.Checked
            rc.CommonDescription = dcbCommonDescription.Text
            rc.Center = chkCenter.Checked
            DescriptionBox.Center = chkCenter.Checked
            rc.FontSize = cmbFontSize.SelectedIndex
            DescriptionBox.FontSize = cmbFontSize.SelectedIndex
            rc.Fontcolor = FontColor
            DescriptionBox.FontColor = FontColor
            rc.FontBold = chkBold.Checked
            DescriptionBox.FontBold = chkBold.Checked
            rc.StandingByFolder = txtStandingBy.Text
            rc.SubmittedFolder = txtSubmitted.Text
            Return rc
        End Get
        Set(ByVal Value As SettingsCoordinates)
            chkBank.Checked = Value.Bank  'チェックボックスの状態
            licBankName.Items = Value.BankNames
            chkYKantanKessai.Checked = Value.YKantanKessai
            chkYNetBanking.Checked = Value.YNetBanking
            chkDaibiki.Checked = Value.Daibiki
            chkCash.Checked = Value.Cash
            licPayment.Items = Value.OtherPayments
            rdoSakiPayment.Checked = Value.Sakibarai
            rdoBuyerFeeCharge.Checked = Value.FeeChargedtoBuyer
            cmbPlace.SelectedIndex = Value.Place
            txtCity.Text = Value.City
            chkInternational.Checked = Value.International
            chkUketoriKessai.Checked = Value.UketoriKessai
            cmbTokumei.SelectedIndex = Value.TokumeiOption
            rdoAcceptReturn.Checked = Value.ReturnPolicy
            ctbReturnPolicy.Text = Value.ReturnComment
            chkAutoExtension.Checked = Value.AutoExtension
            chkCloseEarly.Checked = Value.CloseEarly
            chkBidderLimit.Checked = Value.BidderLimit
            cmbResubmit.SelectedIndex = Value.numResubmit
            chkCommonDescription.Checked = Value.CommonDescriptionEnabled
            ' This is set directly because CheckedChanged fires only when the value actually
            ' changes. If the restored value equals the current one, the handler would not run.
            dcbCommonDescription.Enabled = Value.CommonDescriptionEnabled
            dcbCommonDescription.Text = Value.CommonDescription
            txtStandingBy.Text = Value.StandingByFolder
            txtSubmitted.Text = Value.SubmittedFolder
            chkNarrow.Checked = Value.Narrow
            chkCenter.Checked = Value.Center
            cmbFontSize.SelectedIndex = Value.FontSize
            ' FontColor is assigned first so that the swatch below shows the restored color.
            FontColor = Value.Fontcolor
            lblColor.BackColor = FontColor
            chkBold.Checked = Value.FontBold

        End Set
    End Property
    '受け取り後決済サービスの利用/非利用
    Public ReadOnly Property UketoriKessai() As Boolean
        Get
            Return chkUketoriKessai.Checked
        End Get
    End Property
    '全角数字、英字、記号などを半角にするかを返す
    Public ReadOnly Property Narrow() As Boolean
        Get
            Return chkNarrow.Checked
        End Get
    End Property
    Public ReadOnly Property StandingByFolder() As String
        Get
            Return txtStandingBy.Text
        End Get
    End Property
    Public ReadOnly Property SubmittedFolder() As String
        Get
            Return txtSubmitted.Text
        End Get
    End Property
    Public ReadOnly Property CommonDescription() As String
        Get
            ' This reads Description and trims it, while SettingsData stores the Text property.
            ' When the box is unchecked, the result is an empty string no matter what was typed.
            If chkCommonDescription.Checked = True Then   '共通の説明使用有り（有の場合その値を返す）
                Return dcbCommonDescription.Description.Trim
            Else
                Return ""
            End If
        End Get
    End Property
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A payment-method error is raised only when none of the five fixed methods is checked and
        ' licPayment.Items is Nothing.
        If chkBank.Checked = False And chkYKantanKessai.Checked = False And chkYNetBanking.Checked = False And chkDaibiki.Checked = False And chkCash.Checked = False Then
            If licPayment.Items Is Nothing Then
                MsgBox("支払方法が設定されていません｡", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        ' The checks run in order. The first one that fails shows its message and returns, which
        ' leaves the dialog open with DialogResult unchanged.
        If ctbReturnPolicy.Over = True Then
            MsgBox("返品欄の備考が文字数オーバーです。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If dcbCommonDescription.IsHTML() = True Then
            MsgBox("共通の説明にタグは使えません｡", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The two paths are compared as typed text, exactly as they appear.
        If txtStandingBy.Text = txtSubmitted.Text Then
            MsgBox("未出品フォルダと出品済みフォルダが同じです｡", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Setting DialogResult closes a dialog opened with ShowDialog and returns OK to the
        ' caller.
        Me.DialogResult = DialogResult.OK
    End Sub
    '共通の説明の利用/非利用
    Private Sub chkCommonDescription_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCommonDescription.CheckedChanged
        dcbCommonDescription.Enabled = chkCommonDescription.Checked
    End Sub
    '文字色選択でカラーダイアログを開く、選択された色を設定して返す
    Private Sub btnSelectColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectColor.Click
        Dim colorDlg As New ColorDialog
        ' If the user cancels, FontColor and the swatch keep their previous color.
        If colorDlg.ShowDialog() = DialogResult.OK Then
            FontColor = colorDlg.Color
            lblColor.BackColor = FontColor
        End If
    End Sub

    Private Sub btnStandingBy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStandingBy.Click
        Dim strDir As String
        Dim cls As New BrowseFolder

        ' An empty string from BrowseDialog is treated as a cancel, and the current path is kept.
        strDir = cls.BrowseDialog("未出品用フォルダを選択してください｡", Me)
        If strDir <> String.Empty Then
            txtStandingBy.Text = strDir
            txtStandingBy.Focus()
            ' Focusing the box and moving the caret to the end keeps the end of a long path in
            ' view.
            txtStandingBy.SelectionStart = txtStandingBy.Text.Length
        End If

    End Sub

    Private Sub btnSubmitted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmitted.Click
        Dim strDir As String
        Dim cls As New BrowseFolder

        ' This works the same way as btnStandingBy_Click, but for the folder that holds listed
        ' files.
        strDir = cls.BrowseDialog("出品済み用フォルダを選択してください｡", Me)
        If strDir <> String.Empty Then
            txtSubmitted.Text = strDir
            txtSubmitted.Focus()
            txtSubmitted.SelectionStart = txtSubmitted.Text.Length
        End If

    End Sub

End Class
