<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpgPayments As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAtoPayment As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSakiPayment As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkYKantanKessai As System.Windows.Forms.CheckBox
    Friend WithEvents chkDaibiki As System.Windows.Forms.CheckBox
    Friend WithEvents chkYNetBanking As System.Windows.Forms.CheckBox
    Friend WithEvents chkBank As System.Windows.Forms.CheckBox
    Friend WithEvents chkCash As System.Windows.Forms.CheckBox
    Friend WithEvents tpgShipments As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents tpgComDescription As System.Windows.Forms.TabPage
    Friend WithEvents txtSubmitted As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rdoBuyerFeeCharge As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSellerFeeCharge As System.Windows.Forms.RadioButton
    Friend WithEvents txtStandingBy As System.Windows.Forms.TextBox
    Friend WithEvents grpReturnPolicy As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkCloseEarly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoExtension As System.Windows.Forms.CheckBox
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents chkBidderLimit As System.Windows.Forms.CheckBox
    Friend WithEvents chkCommonDescription As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkInternational As System.Windows.Forms.CheckBox
    Friend WithEvents chkUketoriKessai As System.Windows.Forms.CheckBox
    Friend WithEvents cmbResubmit As System.Windows.Forms.ComboBox
    Friend WithEvents grpAnonymous As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents cmbTokumei As System.Windows.Forms.ComboBox
    Friend WithEvents dcbCommonDescription As DescriptionBox
    Friend WithEvents chkCenter As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectColor As System.Windows.Forms.Button
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents cmbPlace As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdoAcceptReturn As System.Windows.Forms.RadioButton
    Friend WithEvents lblReturnPolicy As System.Windows.Forms.Label
    Friend WithEvents rdoAcceptNoReturn As System.Windows.Forms.RadioButton
    Friend WithEvents btnStandingBy As System.Windows.Forms.Button
    Friend WithEvents grpItemFolder As System.Windows.Forms.GroupBox
    Friend WithEvents btnSubmitted As System.Windows.Forms.Button
    Friend WithEvents ctbReturnPolicy As CountTextBox
    Friend WithEvents chkNarrow As System.Windows.Forms.CheckBox
    Friend WithEvents licPayment As TestSeller.ListItemsControl
    Friend WithEvents licBankName As TestSeller.ListItemsControl

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpgPayments = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdoAtoPayment = New System.Windows.Forms.RadioButton
        Me.rdoSakiPayment = New System.Windows.Forms.RadioButton
        Me.licPayment = New TestSeller.ListItemsControl
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkYKantanKessai = New System.Windows.Forms.CheckBox
        Me.chkDaibiki = New System.Windows.Forms.CheckBox
        Me.chkYNetBanking = New System.Windows.Forms.CheckBox
        Me.chkBank = New System.Windows.Forms.CheckBox
        Me.chkCash = New System.Windows.Forms.CheckBox
        Me.licBankName = New TestSeller.ListItemsControl
        Me.tpgShipments = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.cmbPlace = New System.Windows.Forms.ComboBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.chkCloseEarly = New System.Windows.Forms.CheckBox
        Me.chkAutoExtension = New System.Windows.Forms.CheckBox
        Me.chkBidderLimit = New System.Windows.Forms.CheckBox
        Me.cmbResubmit = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.grpReturnPolicy = New System.Windows.Forms.GroupBox
        Me.ctbReturnPolicy = New TestSeller.CountTextBox
        Me.rdoAcceptReturn = New System.Windows.Forms.RadioButton
        Me.rdoAcceptNoReturn = New System.Windows.Forms.RadioButton
        Me.lblReturnPolicy = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rdoBuyerFeeCharge = New System.Windows.Forms.RadioButton
        Me.rdoSellerFeeCharge = New System.Windows.Forms.RadioButton
        Me.chkInternational = New System.Windows.Forms.CheckBox
        Me.grpAnonymous = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbTokumei = New System.Windows.Forms.ComboBox
        Me.chkUketoriKessai = New System.Windows.Forms.CheckBox
        Me.tpgComDescription = New System.Windows.Forms.TabPage
        Me.chkNarrow = New System.Windows.Forms.CheckBox
        Me.grpItemFolder = New System.Windows.Forms.GroupBox
        Me.txtSubmitted = New System.Windows.Forms.TextBox
        Me.txtStandingBy = New System.Windows.Forms.TextBox
        Me.btnSubmitted = New System.Windows.Forms.Button
        Me.btnStandingBy = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnSelectColor = New System.Windows.Forms.Button
        Me.lblColor = New System.Windows.Forms.Label
        Me.chkCenter = New System.Windows.Forms.CheckBox
        Me.cmbFontSize = New System.Windows.Forms.ComboBox
        Me.chkBold = New System.Windows.Forms.CheckBox
        Me.dcbCommonDescription = New TestSeller.DescriptionBox
        Me.chkCommonDescription = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.tpgPayments.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpgShipments.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.grpReturnPolicy.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpAnonymous.SuspendLayout()
        Me.tpgComDescription.SuspendLayout()
        Me.grpItemFolder.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.tpgPayments, Me.tpgShipments, Me.tpgComDescription})
        Me.TabControl1.Location = New System.Drawing.Point(12, 10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(383, 492)
        Me.TabControl1.TabIndex = 1
        '
        'tpgPayments
        '
        Me.tpgPayments.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox2, Me.licPayment, Me.Label2, Me.chkYKantanKessai, Me.chkDaibiki, Me.chkYNetBanking, Me.chkBank, Me.chkCash, Me.licBankName})
        Me.tpgPayments.Location = New System.Drawing.Point(4, 21)
        Me.tpgPayments.Name = "tpgPayments"
        Me.tpgPayments.Size = New System.Drawing.Size(375, 467)
        Me.tpgPayments.TabIndex = 0
        Me.tpgPayments.Text = "支払方法"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.rdoAtoPayment, Me.rdoSakiPayment})
        Me.GroupBox2.Location = New System.Drawing.Point(68, 421)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(191, 36)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "支払タイミング"
        '
        'rdoAtoPayment
        '
        Me.rdoAtoPayment.Location = New System.Drawing.Point(105, 15)
        Me.rdoAtoPayment.Name = "rdoAtoPayment"
        Me.rdoAtoPayment.Size = New System.Drawing.Size(60, 14)
        Me.rdoAtoPayment.TabIndex = 1
        Me.rdoAtoPayment.Text = "後払い"
        '
        'rdoSakiPayment
        '
        Me.rdoSakiPayment.Checked = True
        Me.rdoSakiPayment.Location = New System.Drawing.Point(35, 15)
        Me.rdoSakiPayment.Name = "rdoSakiPayment"
        Me.rdoSakiPayment.Size = New System.Drawing.Size(60, 14)
        Me.rdoSakiPayment.TabIndex = 0
        Me.rdoSakiPayment.TabStop = True
        Me.rdoSakiPayment.Text = "先払い"
        '
        'licPayment
        '
        Me.licPayment.Items = Nothing
        Me.licPayment.Location = New System.Drawing.Point(62, 261)
        Me.licPayment.Name = "licPayment"
        Me.licPayment.Size = New System.Drawing.Size(237, 160)
        Me.licPayment.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(57, 246)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "その他の支払方法"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkYKantanKessai
        '
        Me.chkYKantanKessai.Location = New System.Drawing.Point(60, 197)
        Me.chkYKantanKessai.Name = "chkYKantanKessai"
        Me.chkYKantanKessai.Size = New System.Drawing.Size(136, 20)
        Me.chkYKantanKessai.TabIndex = 2
        Me.chkYKantanKessai.Tag = "0"
        Me.chkYKantanKessai.Text = "Yahoo!かんたん決済"
        '
        'chkDaibiki
        '
        Me.chkDaibiki.Location = New System.Drawing.Point(208, 196)
        Me.chkDaibiki.Name = "chkDaibiki"
        Me.chkDaibiki.Size = New System.Drawing.Size(80, 20)
        Me.chkDaibiki.TabIndex = 4
        Me.chkDaibiki.Tag = "2"
        Me.chkDaibiki.Text = "商品代引"
        '
        'chkYNetBanking
        '
        Me.chkYNetBanking.Location = New System.Drawing.Point(60, 221)
        Me.chkYNetBanking.Name = "chkYNetBanking"
        Me.chkYNetBanking.Size = New System.Drawing.Size(134, 20)
        Me.chkYNetBanking.TabIndex = 3
        Me.chkYNetBanking.Tag = "1"
        Me.chkYNetBanking.Text = "Yahoo!ネットバンキング"
        '
        'chkBank
        '
        Me.chkBank.Checked = True
        Me.chkBank.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBank.Location = New System.Drawing.Point(60, 9)
        Me.chkBank.Name = "chkBank"
        Me.chkBank.Size = New System.Drawing.Size(88, 20)
        Me.chkBank.TabIndex = 0
        Me.chkBank.Tag = "6"
        Me.chkBank.Text = "銀行振込"
        '
        'chkCash
        '
        Me.chkCash.Location = New System.Drawing.Point(208, 220)
        Me.chkCash.Name = "chkCash"
        Me.chkCash.Size = New System.Drawing.Size(74, 20)
        Me.chkCash.TabIndex = 5
        Me.chkCash.Tag = "3"
        Me.chkCash.Text = "現金書留"
        '
        'licBankName
        '
        Me.licBankName.Items = Nothing
        Me.licBankName.Location = New System.Drawing.Point(59, 29)
        Me.licBankName.Name = "licBankName"
        Me.licBankName.Size = New System.Drawing.Size(237, 160)
        Me.licBankName.TabIndex = 1
        '
        'tpgShipments
        '
        Me.tpgShipments.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.GroupBox8, Me.grpReturnPolicy, Me.GroupBox3, Me.chkInternational, Me.grpAnonymous})
        Me.tpgShipments.Location = New System.Drawing.Point(4, 21)
        Me.tpgShipments.Name = "tpgShipments"
        Me.tpgShipments.Size = New System.Drawing.Size(375, 467)
        Me.tpgShipments.TabIndex = 2
        Me.tpgShipments.Text = "発送・返品"
        Me.tpgShipments.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtCity, Me.cmbPlace})
        Me.GroupBox1.Location = New System.Drawing.Point(16, 86)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 50)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "発送地"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(138, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "市区町村："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(203, 16)
        Me.txtCity.MaxLength = 10
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(120, 19)
        Me.txtCity.TabIndex = 1
        Me.txtCity.Text = ""
        '
        'cmbPlace
        '
        Me.cmbPlace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlace.Items.AddRange(New Object() {"登録地域", "北海道", "青森県 ", "岩手県 ", "宮城県 ", "秋田県 ", "山形県 ", "福島県", "茨城県 ", "栃木県 ", "群馬県 ", "埼玉県 ", "千葉県 ", "東京都 ", "神奈川県 ", "山梨県 ", "長野県 ", "新潟県 ", "富山県 ", "石川県 ", "福井県 ", "岐阜県 ", "静岡県 ", "愛知県 ", "三重県 ", "滋賀県 ", "京都府 ", "大阪府 ", "兵庫県 ", "奈良県 ", "和歌山県 ", "鳥取県 ", "島根県 ", "岡山県 ", "広島県 ", "山口県 ", "徳島県 ", "香川県 ", "愛媛県 ", "高知県 ", "福岡県 ", "佐賀県 ", "長崎県 ", "熊本県 ", "大分県 ", "宮崎県 ", "鹿児島県 ", "沖縄県 ", "海外 "})
        Me.cmbPlace.Location = New System.Drawing.Point(8, 16)
        Me.cmbPlace.Name = "cmbPlace"
        Me.cmbPlace.Size = New System.Drawing.Size(96, 20)
        Me.cmbPlace.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkCloseEarly, Me.chkAutoExtension, Me.chkBidderLimit, Me.cmbResubmit, Me.Label5})
        Me.GroupBox8.Location = New System.Drawing.Point(15, 305)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(344, 80)
        Me.GroupBox8.TabIndex = 11
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "その他設定"
        '
        'chkCloseEarly
        '
        Me.chkCloseEarly.Location = New System.Drawing.Point(27, 44)
        Me.chkCloseEarly.Name = "chkCloseEarly"
        Me.chkCloseEarly.TabIndex = 1
        Me.chkCloseEarly.Tag = "0"
        Me.chkCloseEarly.Text = "早期終了"
        '
        'chkAutoExtension
        '
        Me.chkAutoExtension.Location = New System.Drawing.Point(27, 20)
        Me.chkAutoExtension.Name = "chkAutoExtension"
        Me.chkAutoExtension.TabIndex = 0
        Me.chkAutoExtension.Tag = "0"
        Me.chkAutoExtension.Text = "自動延長"
        '
        'chkBidderLimit
        '
        Me.chkBidderLimit.Location = New System.Drawing.Point(165, 20)
        Me.chkBidderLimit.Name = "chkBidderLimit"
        Me.chkBidderLimit.Size = New System.Drawing.Size(112, 24)
        Me.chkBidderLimit.TabIndex = 2
        Me.chkBidderLimit.Tag = "0"
        Me.chkBidderLimit.Text = "入札者評価制限"
        '
        'cmbResubmit
        '
        Me.cmbResubmit.Items.AddRange(New Object() {"0回", "1回", "2回", "3回"})
        Me.cmbResubmit.Location = New System.Drawing.Point(229, 49)
        Me.cmbResubmit.Name = "cmbResubmit"
        Me.cmbResubmit.Size = New System.Drawing.Size(64, 20)
        Me.cmbResubmit.TabIndex = 3
        Me.cmbResubmit.Tag = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(155, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "-1"
        Me.Label5.Text = "再出品回数"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpReturnPolicy
        '
        Me.grpReturnPolicy.Controls.AddRange(New System.Windows.Forms.Control() {Me.ctbReturnPolicy, Me.rdoAcceptReturn, Me.rdoAcceptNoReturn, Me.lblReturnPolicy})
        Me.grpReturnPolicy.Location = New System.Drawing.Point(16, 153)
        Me.grpReturnPolicy.Name = "grpReturnPolicy"
        Me.grpReturnPolicy.Size = New System.Drawing.Size(344, 71)
        Me.grpReturnPolicy.TabIndex = 10
        Me.grpReturnPolicy.TabStop = False
        Me.grpReturnPolicy.Text = "返品"
        '
        'ctbReturnPolicy
        '
        Me.ctbReturnPolicy.BackColor = System.Drawing.SystemColors.Window
        Me.ctbReturnPolicy.Location = New System.Drawing.Point(7, 39)
        Me.ctbReturnPolicy.MaxLength = 100
        Me.ctbReturnPolicy.Name = "ctbReturnPolicy"
        Me.ctbReturnPolicy.Narrow = False
        Me.ctbReturnPolicy.Size = New System.Drawing.Size(328, 19)
        Me.ctbReturnPolicy.TabIndex = 2
        Me.ctbReturnPolicy.Text = ""
        '
        'rdoAcceptReturn
        '
        Me.rdoAcceptReturn.Location = New System.Drawing.Point(80, 16)
        Me.rdoAcceptReturn.Name = "rdoAcceptReturn"
        Me.rdoAcceptReturn.Size = New System.Drawing.Size(40, 16)
        Me.rdoAcceptReturn.TabIndex = 1
        Me.rdoAcceptReturn.Text = "可"
        '
        'rdoAcceptNoReturn
        '
        Me.rdoAcceptNoReturn.Checked = True
        Me.rdoAcceptNoReturn.Location = New System.Drawing.Point(8, 16)
        Me.rdoAcceptNoReturn.Name = "rdoAcceptNoReturn"
        Me.rdoAcceptNoReturn.Size = New System.Drawing.Size(56, 16)
        Me.rdoAcceptNoReturn.TabIndex = 0
        Me.rdoAcceptNoReturn.TabStop = True
        Me.rdoAcceptNoReturn.Text = "不可"
        '
        'lblReturnPolicy
        '
        Me.lblReturnPolicy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblReturnPolicy.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReturnPolicy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReturnPolicy.Location = New System.Drawing.Point(304, 14)
        Me.lblReturnPolicy.Name = "lblReturnPolicy"
        Me.lblReturnPolicy.Size = New System.Drawing.Size(30, 16)
        Me.lblReturnPolicy.TabIndex = 40
        Me.lblReturnPolicy.Text = "60"
        Me.lblReturnPolicy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblReturnPolicy.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.rdoBuyerFeeCharge, Me.rdoSellerFeeCharge})
        Me.GroupBox3.Location = New System.Drawing.Point(16, 24)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(152, 45)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "送料負担"
        '
        'rdoBuyerFeeCharge
        '
        Me.rdoBuyerFeeCharge.Checked = True
        Me.rdoBuyerFeeCharge.Location = New System.Drawing.Point(8, 14)
        Me.rdoBuyerFeeCharge.Name = "rdoBuyerFeeCharge"
        Me.rdoBuyerFeeCharge.Size = New System.Drawing.Size(70, 24)
        Me.rdoBuyerFeeCharge.TabIndex = 0
        Me.rdoBuyerFeeCharge.TabStop = True
        Me.rdoBuyerFeeCharge.Text = "落札者"
        '
        'rdoSellerFeeCharge
        '
        Me.rdoSellerFeeCharge.Location = New System.Drawing.Point(80, 14)
        Me.rdoSellerFeeCharge.Name = "rdoSellerFeeCharge"
        Me.rdoSellerFeeCharge.Size = New System.Drawing.Size(64, 24)
        Me.rdoSellerFeeCharge.TabIndex = 1
        Me.rdoSellerFeeCharge.Text = "出品者"
        '
        'chkInternational
        '
        Me.chkInternational.Location = New System.Drawing.Point(236, 37)
        Me.chkInternational.Name = "chkInternational"
        Me.chkInternational.Size = New System.Drawing.Size(112, 24)
        Me.chkInternational.TabIndex = 1
        Me.chkInternational.Tag = "0"
        Me.chkInternational.Text = "海外発送する"
        '
        'grpAnonymous
        '
        Me.grpAnonymous.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.cmbTokumei, Me.chkUketoriKessai})
        Me.grpAnonymous.Location = New System.Drawing.Point(16, 237)
        Me.grpAnonymous.Name = "grpAnonymous"
        Me.grpAnonymous.Size = New System.Drawing.Size(344, 50)
        Me.grpAnonymous.TabIndex = 4
        Me.grpAnonymous.TabStop = False
        Me.grpAnonymous.Text = "受け取り後決済サービス"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(147, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "匿名取引："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTokumei
        '
        Me.cmbTokumei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTokumei.Enabled = False
        Me.cmbTokumei.ItemHeight = 12
        Me.cmbTokumei.Items.AddRange(New Object() {"落札者の希望", "利用する", "利用しない"})
        Me.cmbTokumei.Location = New System.Drawing.Point(219, 18)
        Me.cmbTokumei.Name = "cmbTokumei"
        Me.cmbTokumei.Size = New System.Drawing.Size(104, 20)
        Me.cmbTokumei.TabIndex = 1
        '
        'chkUketoriKessai
        '
        Me.chkUketoriKessai.Location = New System.Drawing.Point(26, 20)
        Me.chkUketoriKessai.Name = "chkUketoriKessai"
        Me.chkUketoriKessai.Size = New System.Drawing.Size(72, 16)
        Me.chkUketoriKessai.TabIndex = 0
        Me.chkUketoriKessai.Text = "利用する"
        '
        'tpgComDescription
        '
        Me.tpgComDescription.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkNarrow, Me.grpItemFolder, Me.GroupBox4})
        Me.tpgComDescription.Location = New System.Drawing.Point(4, 21)
        Me.tpgComDescription.Name = "tpgComDescription"
        Me.tpgComDescription.Size = New System.Drawing.Size(375, 467)
        Me.tpgComDescription.TabIndex = 1
        Me.tpgComDescription.Text = "商品説明"
        Me.tpgComDescription.Visible = False
        '
        'chkNarrow
        '
        Me.chkNarrow.Checked = True
        Me.chkNarrow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNarrow.Location = New System.Drawing.Point(11, 19)
        Me.chkNarrow.Name = "chkNarrow"
        Me.chkNarrow.Size = New System.Drawing.Size(184, 16)
        Me.chkNarrow.TabIndex = 0
        Me.chkNarrow.TabStop = False
        Me.chkNarrow.Text = "タイトルの英数スペース半角扱い"
        '
        'grpItemFolder
        '
        Me.grpItemFolder.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtSubmitted, Me.txtStandingBy, Me.btnSubmitted, Me.btnStandingBy})
        Me.grpItemFolder.Location = New System.Drawing.Point(8, 337)
        Me.grpItemFolder.Name = "grpItemFolder"
        Me.grpItemFolder.Size = New System.Drawing.Size(360, 88)
        Me.grpItemFolder.TabIndex = 2
        Me.grpItemFolder.TabStop = False
        Me.grpItemFolder.Text = "出品フォルダ設定"
        '
        'txtSubmitted
        '
        Me.txtSubmitted.Location = New System.Drawing.Point(68, 55)
        Me.txtSubmitted.Name = "txtSubmitted"
        Me.txtSubmitted.ReadOnly = True
        Me.txtSubmitted.Size = New System.Drawing.Size(280, 19)
        Me.txtSubmitted.TabIndex = 43
        Me.txtSubmitted.Text = ""
        '
        'txtStandingBy
        '
        Me.txtStandingBy.Location = New System.Drawing.Point(68, 24)
        Me.txtStandingBy.Name = "txtStandingBy"
        Me.txtStandingBy.ReadOnly = True
        Me.txtStandingBy.Size = New System.Drawing.Size(280, 19)
        Me.txtStandingBy.TabIndex = 42
        Me.txtStandingBy.Text = ""
        '
        'btnSubmitted
        '
        Me.btnSubmitted.Location = New System.Drawing.Point(7, 52)
        Me.btnSubmitted.Name = "btnSubmitted"
        Me.btnSubmitted.Size = New System.Drawing.Size(54, 22)
        Me.btnSubmitted.TabIndex = 1
        Me.btnSubmitted.Text = "出品済"
        '
        'btnStandingBy
        '
        Me.btnStandingBy.Location = New System.Drawing.Point(7, 22)
        Me.btnStandingBy.Name = "btnStandingBy"
        Me.btnStandingBy.Size = New System.Drawing.Size(54, 22)
        Me.btnStandingBy.TabIndex = 0
        Me.btnStandingBy.Text = "未出品"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label4, Me.btnSelectColor, Me.lblColor, Me.chkCenter, Me.cmbFontSize, Me.chkBold, Me.dcbCommonDescription, Me.chkCommonDescription})
        Me.GroupBox4.Location = New System.Drawing.Point(8, 51)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(360, 264)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "タグなしテキストの設定"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(169, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "文字サイズ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelectColor
        '
        Me.btnSelectColor.Location = New System.Drawing.Point(180, 55)
        Me.btnSelectColor.Name = "btnSelectColor"
        Me.btnSelectColor.Size = New System.Drawing.Size(88, 20)
        Me.btnSelectColor.TabIndex = 3
        Me.btnSelectColor.Text = "文字色選択"
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.Location = New System.Drawing.Point(271, 61)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(37, 8)
        Me.lblColor.TabIndex = 33
        '
        'chkCenter
        '
        Me.chkCenter.Location = New System.Drawing.Point(14, 22)
        Me.chkCenter.Name = "chkCenter"
        Me.chkCenter.Size = New System.Drawing.Size(80, 16)
        Me.chkCenter.TabIndex = 0
        Me.chkCenter.Text = "中央寄せ"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontSize.Items.AddRange(New Object() {"小", "中", "大"})
        Me.cmbFontSize.Location = New System.Drawing.Point(237, 22)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(72, 20)
        Me.cmbFontSize.TabIndex = 2
        '
        'chkBold
        '
        Me.chkBold.Location = New System.Drawing.Point(14, 55)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(54, 14)
        Me.chkBold.TabIndex = 1
        Me.chkBold.Text = "太字"
        '
        'dcbCommonDescription
        '
        Me.dcbCommonDescription.AllowDrop = True
        Me.dcbCommonDescription.Enabled = False
        Me.dcbCommonDescription.Location = New System.Drawing.Point(19, 113)
        Me.dcbCommonDescription.Multiline = True
        Me.dcbCommonDescription.Name = "dcbCommonDescription"
        Me.dcbCommonDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dcbCommonDescription.Size = New System.Drawing.Size(328, 140)
        Me.dcbCommonDescription.TabIndex = 5
        Me.dcbCommonDescription.Text = ""
        '
        'chkCommonDescription
        '
        Me.chkCommonDescription.Location = New System.Drawing.Point(14, 88)
        Me.chkCommonDescription.Name = "chkCommonDescription"
        Me.chkCommonDescription.Size = New System.Drawing.Size(115, 16)
        Me.chkCommonDescription.TabIndex = 4
        Me.chkCommonDescription.Text = "共通の説明を使う"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(319, 510)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(241, 510)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'frmSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(408, 541)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.btnOK, Me.TabControl1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowInTaskbar = False
        Me.Text = "共通設定"
        Me.TabControl1.ResumeLayout(False)
        Me.tpgPayments.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.tpgShipments.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.grpReturnPolicy.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.grpAnonymous.ResumeLayout(False)
        Me.tpgComDescription.ResumeLayout(False)
        Me.grpItemFolder.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
