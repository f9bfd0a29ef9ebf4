Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'Form はコンポーネント一覧をクリーンアップするために、dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictGroup As System.Windows.Forms.GroupBox
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbWeight As System.Windows.Forms.ComboBox
    Friend WithEvents lcbStatusComment As ListsComboBox
    Friend WithEvents lblCountStatusChar As System.Windows.Forms.Label
    Friend WithEvents ctbTitle As CountTextBox
    Friend WithEvents cmbClosingTime As System.Windows.Forms.ComboBox
    Friend WithEvents clbShipment As ChListBox
    Friend WithEvents txtStartPrice As System.Windows.Forms.TextBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents txtBuyPrice As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents nudQuantity As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPreview As System.Windows.Forms.CheckBox
    Friend WithEvents lblStartPrice As System.Windows.Forms.Label
    Friend WithEvents lblBuyPrice As System.Windows.Forms.Label
    Friend WithEvents mnuOpenTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents lblQuantity As System.Windows.Forms.Label
    Friend WithEvents lblClosingDay As System.Windows.Forms.Label
    Friend WithEvents lblClosingTime As System.Windows.Forms.Label
    Friend WithEvents btnCategory As System.Windows.Forms.Button
    Friend WithEvents lblSubmitStatus As System.Windows.Forms.Label
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents lblEarliest As System.Windows.Forms.Label
    Friend WithEvents mnuSettingsDialog As System.Windows.Forms.MenuItem
    Friend WithEvents btnShowBrowser As System.Windows.Forms.Button
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents dcbClo As DurationComboBox
    Friend WithEvents WebBrowser As AucBrowser.AucBrowser
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dcbClosingDate As DurationComboBox
    Friend WithEvents lblCharCount As System.Windows.Forms.Label
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents dcbDescription As DescriptionBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnClearDescription As System.Windows.Forms.Button
    Friend WithEvents btnTemplate As System.Windows.Forms.Button 'Buttonクリック/定型文を挿入する
    Friend WithEvents pgbSubmit As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadItemData As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.btnStart = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtStartPrice = New System.Windows.Forms.TextBox
        Me.lblStartPrice = New System.Windows.Forms.Label
        Me.PictGroup = New System.Windows.Forms.GroupBox
        Me.btnClearDescription = New System.Windows.Forms.Button
        Me.lblCategory = New System.Windows.Forms.Label
        Me.btnCategory = New System.Windows.Forms.Button
        Me.lblCharCount = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.clbShipment = New ChListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.dcbDescription = New DescriptionBox
        Me.lcbStatusComment = New ListsComboBox
        Me.lblCountStatusChar = New System.Windows.Forms.Label
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.cmbWeight = New System.Windows.Forms.ComboBox
        Me.btnTemplate = New System.Windows.Forms.Button
        Me.txtBuyPrice = New System.Windows.Forms.TextBox
        Me.lblBuyPrice = New System.Windows.Forms.Label
        Me.lblQuantity = New System.Windows.Forms.Label
        Me.lblClosingDay = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuLoadItemData = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuOpenTemplate = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuSettingsDialog = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.nudQuantity = New System.Windows.Forms.NumericUpDown
        Me.chkPreview = New System.Windows.Forms.CheckBox
        Me.lblClosingTime = New System.Windows.Forms.Label
        Me.WebBrowser = New AucBrowser.AucBrowser
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblEarliest = New System.Windows.Forms.Label
        Me.cmbClosingTime = New System.Windows.Forms.ComboBox
        Me.dcbClosingDate = New DurationComboBox
        Me.ctbTitle = New CountTextBox
        Me.btnShowBrowser = New System.Windows.Forms.Button
        Me.dcbClo = New DurationComboBox
        Me.pgbSubmit = New System.Windows.Forms.ProgressBar
        Me.lblSubmitStatus = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnStart.Location = New System.Drawing.Point(697, 337)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(81, 28)
        Me.btnStart.TabIndex = 9
        Me.btnStart.Text = "出品"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(13, 11)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(57, 16)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "タイトル"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtStartPrice
        '
        Me.txtStartPrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartPrice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtStartPrice.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartPrice.Location = New System.Drawing.Point(64, 49)
        Me.txtStartPrice.MaxLength = 9
        Me.txtStartPrice.Name = "txtStartPrice"
        Me.txtStartPrice.Size = New System.Drawing.Size(72, 19)
        Me.txtStartPrice.TabIndex = 1
        Me.txtStartPrice.Text = ""
        '
        'lblStartPrice
        '
        Me.lblStartPrice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStartPrice.Location = New System.Drawing.Point(8, 50)
        Me.lblStartPrice.Name = "lblStartPrice"
        Me.lblStartPrice.Size = New System.Drawing.Size(56, 14)
        Me.lblStartPrice.TabIndex = 14
        Me.lblStartPrice.Text = "開始価格"
        Me.lblStartPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictGroup
        '
        Me.PictGroup.Location = New System.Drawing.Point(472, 81)
        Me.PictGroup.Name = "PictGroup"
        Me.PictGroup.Size = New System.Drawing.Size(120, 258)
        Me.PictGroup.TabIndex = 4
        Me.PictGroup.TabStop = False
        Me.PictGroup.Text = "画像"
        '
        'btnClearDescription
        '
        Me.btnClearDescription.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClearDescription.Location = New System.Drawing.Point(4, 205)
        Me.btnClearDescription.Name = "btnClearDescription"
        Me.btnClearDescription.Size = New System.Drawing.Size(54, 20)
        Me.btnClearDescription.TabIndex = 1
        Me.btnClearDescription.Text = "クリア"
        '
        'lblCategory
        '
        Me.lblCategory.BackColor = System.Drawing.SystemColors.Window
        Me.lblCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCategory.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCategory.ForeColor = System.Drawing.Color.Navy
        Me.lblCategory.Location = New System.Drawing.Point(80, 43)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(704, 21)
        Me.lblCategory.TabIndex = 22
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCategory.UseMnemonic = False
        '
        'btnCategory
        '
        Me.btnCategory.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCategory.Location = New System.Drawing.Point(8, 39)
        Me.btnCategory.Name = "btnCategory"
        Me.btnCategory.Size = New System.Drawing.Size(64, 28)
        Me.btnCategory.TabIndex = 2
        Me.btnCategory.Text = "カテゴリ>>"
        '
        'lblCharCount
        '
        Me.lblCharCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCharCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCharCount.Location = New System.Drawing.Point(624, 10)
        Me.lblCharCount.Name = "lblCharCount"
        Me.lblCharCount.Size = New System.Drawing.Size(24, 18)
        Me.lblCharCount.TabIndex = 0
        Me.lblCharCount.Text = "60"
        Me.lblCharCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.clbShipment, Me.Label2, Me.dcbDescription, Me.lcbStatusComment, Me.lblCountStatusChar, Me.cmbStatus, Me.cmbSize, Me.cmbWeight, Me.btnTemplate, Me.btnClearDescription})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 284)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "商品説明"
        '
        'clbShipment
        '
        Me.clbShipment.AllItems = New CheckedBoxItem(-1) {}
        Me.clbShipment.CheckedKeys = New String(-1) {}
        Me.clbShipment.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.clbShipment.Location = New System.Drawing.Point(209, 208)
        Me.clbShipment.Name = "clbShipment"
        Me.clbShipment.Size = New System.Drawing.Size(188, 69)
        Me.clbShipment.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(120, 206)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 20)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "状態・コメント"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dcbDescription
        '
        Me.dcbDescription.AllowDrop = True
        Me.dcbDescription.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcbDescription.Location = New System.Drawing.Point(6, 16)
        Me.dcbDescription.Multiline = True
        Me.dcbDescription.Name = "dcbDescription"
        Me.dcbDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dcbDescription.Size = New System.Drawing.Size(447, 184)
        Me.dcbDescription.TabIndex = 0
        Me.dcbDescription.Text = ""
        '
        'lcbStatusComment
        '
        Me.lcbStatusComment.BackColor = System.Drawing.SystemColors.Window
        Me.lcbStatusComment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lcbStatusComment.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lcbStatusComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lcbStatusComment.ItemLists = New System.Collections.ArrayList() {CType(resources.GetObject("lcbStatusComment.ItemLists"), System.Collections.ArrayList), CType(resources.GetObject("lcbStatusComment.ItemLists1"), System.Collections.ArrayList), CType(resources.GetObject("lcbStatusComment.ItemLists2"), System.Collections.ArrayList)}
        Me.lcbStatusComment.ListIndex = 0
        Me.lcbStatusComment.Location = New System.Drawing.Point(6, 255)
        Me.lcbStatusComment.MaxDropDownItems = 10
        Me.lcbStatusComment.MaxLength = 60
        Me.lcbStatusComment.Name = "lcbStatusComment"
        Me.lcbStatusComment.Size = New System.Drawing.Size(174, 20)
        Me.lcbStatusComment.StatusText = ""
        Me.lcbStatusComment.TabIndex = 4
        '
        'lblCountStatusChar
        '
        Me.lblCountStatusChar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCountStatusChar.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCountStatusChar.Location = New System.Drawing.Point(182, 256)
        Me.lblCountStatusChar.Name = "lblCountStatusChar"
        Me.lblCountStatusChar.Size = New System.Drawing.Size(24, 18)
        Me.lblCountStatusChar.TabIndex = 14
        Me.lblCountStatusChar.Text = "30"
        Me.lblCountStatusChar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Items.AddRange(New Object() {"中　古", "新　品", "その他"})
        Me.cmbStatus.Location = New System.Drawing.Point(117, 232)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(62, 20)
        Me.cmbStatus.TabIndex = 3
        '
        'cmbSize
        '
        Me.cmbSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSize.Items.AddRange(New Object() {"長さ", "60cm", "70cm", "80cm", "100cm", "120cm", "130cm", "140cm", "160cm", "170cm", "OVER"})
        Me.cmbSize.Location = New System.Drawing.Point(400, 209)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(58, 20)
        Me.cmbSize.TabIndex = 6
        '
        'cmbWeight
        '
        Me.cmbWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWeight.Items.AddRange(New Object() {"重さ", "2kg", "4kg", "5kg", "6kg", "8kg", "10kg", "11kg", "12kg", "14kg", "15kg", "16kg", "18kg", "20kg", "21kg", "25kg", "30kg", "OVER"})
        Me.cmbWeight.Location = New System.Drawing.Point(400, 238)
        Me.cmbWeight.Name = "cmbWeight"
        Me.cmbWeight.Size = New System.Drawing.Size(58, 20)
        Me.cmbWeight.TabIndex = 7
        '
        'btnTemplate
        '
        Me.btnTemplate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnTemplate.Location = New System.Drawing.Point(61, 205)
        Me.btnTemplate.Name = "btnTemplate"
        Me.btnTemplate.Size = New System.Drawing.Size(54, 20)
        Me.btnTemplate.TabIndex = 2
        Me.btnTemplate.Text = "定型文"
        '
        'txtBuyPrice
        '
        Me.txtBuyPrice.Enabled = False
        Me.txtBuyPrice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBuyPrice.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBuyPrice.Location = New System.Drawing.Point(64, 80)
        Me.txtBuyPrice.MaxLength = 9
        Me.txtBuyPrice.Name = "txtBuyPrice"
        Me.txtBuyPrice.Size = New System.Drawing.Size(72, 19)
        Me.txtBuyPrice.TabIndex = 2
        Me.txtBuyPrice.Text = ""
        '
        'lblBuyPrice
        '
        Me.lblBuyPrice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBuyPrice.Location = New System.Drawing.Point(8, 80)
        Me.lblBuyPrice.Name = "lblBuyPrice"
        Me.lblBuyPrice.Size = New System.Drawing.Size(56, 16)
        Me.lblBuyPrice.TabIndex = 32
        Me.lblBuyPrice.Text = "即決価格"
        Me.lblBuyPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQuantity
        '
        Me.lblQuantity.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblQuantity.Location = New System.Drawing.Point(8, 17)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(32, 16)
        Me.lblQuantity.TabIndex = 35
        Me.lblQuantity.Text = "数量"
        Me.lblQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblClosingDay
        '
        Me.lblClosingDay.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblClosingDay.Location = New System.Drawing.Point(8, 159)
        Me.lblClosingDay.Name = "lblClosingDay"
        Me.lblClosingDay.Size = New System.Drawing.Size(45, 12)
        Me.lblClosingDay.TabIndex = 37
        Me.lblClosingDay.Text = "終了日"
        Me.lblClosingDay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3})
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.mnuLoadItemData, Me.mnuSave, Me.mnuSaveAs, Me.MenuItem5, Me.mnuOpenTemplate, Me.MenuItem7, Me.mnuSettingsDialog, Me.MenuItem1, Me.mnuClose})
        Me.MenuItem3.Text = "ファイル(&F)"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.MenuItem2.Text = "新規"
        '
        'mnuLoadItemData
        '
        Me.mnuLoadItemData.Index = 1
        Me.mnuLoadItemData.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuLoadItemData.Text = "開く"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 2
        Me.mnuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSave.Text = "上書き保存"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Index = 3
        Me.mnuSaveAs.Text = "別の出品で保存"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'mnuOpenTemplate
        '
        Me.mnuOpenTemplate.Index = 5
        Me.mnuOpenTemplate.Shortcut = System.Windows.Forms.Shortcut.CtrlT
        Me.mnuOpenTemplate.Text = "定型文を開く"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 6
        Me.MenuItem7.Text = "-"
        '
        'mnuSettingsDialog
        '
        Me.mnuSettingsDialog.Index = 7
        Me.mnuSettingsDialog.Text = "共通設定"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 8
        Me.MenuItem1.Text = "-"
        '
        'mnuClose
        '
        Me.mnuClose.Index = 9
        Me.mnuClose.Text = "終了"
        '
        'nudQuantity
        '
        Me.nudQuantity.BackColor = System.Drawing.Color.White
        Me.nudQuantity.Location = New System.Drawing.Point(64, 16)
        Me.nudQuantity.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudQuantity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudQuantity.Name = "nudQuantity"
        Me.nudQuantity.ReadOnly = True
        Me.nudQuantity.Size = New System.Drawing.Size(48, 19)
        Me.nudQuantity.TabIndex = 0
        Me.nudQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudQuantity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkPreview
        '
        Me.chkPreview.Checked = True
        Me.chkPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPreview.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkPreview.Location = New System.Drawing.Point(608, 344)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(70, 16)
        Me.chkPreview.TabIndex = 8
        Me.chkPreview.Text = "プレビュー"
        '
        'lblClosingTime
        '
        Me.lblClosingTime.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblClosingTime.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblClosingTime.Location = New System.Drawing.Point(8, 189)
        Me.lblClosingTime.Name = "lblClosingTime"
        Me.lblClosingTime.Size = New System.Drawing.Size(56, 16)
        Me.lblClosingTime.TabIndex = 38
        Me.lblClosingTime.Text = "終了時刻"
        '
        'WebBrowser
        '
        Me.WebBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WebBrowser.Location = New System.Drawing.Point(0, 376)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(792, 312)
        Me.WebBrowser.TabIndex = 10
        Me.WebBrowser.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.lblEarliest, Me.txtBuyPrice, Me.lblClosingTime, Me.lblStartPrice, Me.cmbClosingTime, Me.txtStartPrice, Me.lblClosingDay, Me.lblBuyPrice, Me.lblQuantity, Me.nudQuantity, Me.dcbClosingDate})
        Me.GroupBox2.Location = New System.Drawing.Point(596, 81)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(189, 215)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "出品設定"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label1.Location = New System.Drawing.Point(8, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 14)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "終了可能日時"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblEarliest
        '
        Me.lblEarliest.BackColor = System.Drawing.SystemColors.Control
        Me.lblEarliest.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblEarliest.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblEarliest.Location = New System.Drawing.Point(7, 133)
        Me.lblEarliest.Name = "lblEarliest"
        Me.lblEarliest.Size = New System.Drawing.Size(178, 13)
        Me.lblEarliest.TabIndex = 39
        Me.lblEarliest.Text = "12/32午後10時～12/32午後10時"
        '
        'cmbClosingTime
        '
        Me.cmbClosingTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClosingTime.DropDownWidth = 110
        Me.cmbClosingTime.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbClosingTime.ItemHeight = 12
        Me.cmbClosingTime.Items.AddRange(New Object() {"出品時刻", "午前0時～1時", "午前1時～2時", "午前2時～3時", "午前3時～4時", "午前4時～5時", "午前5時～6時", "午前6時～7時", "午前7時～8時", "午前8時～9時", "午前9時～10時", "午前10時～11時", "午前11時～正午", "正午～午後1時", "午後1時～2時", "午後2時～3時", "午後3時～4時", "午後4時～5時", "午後5時～6時", "午後6時～7時", "午後7時～8時", "午後8時～9時", "午後9時～10時", "午後10時～11時", "午後11時～0時"})
        Me.cmbClosingTime.Location = New System.Drawing.Point(64, 187)
        Me.cmbClosingTime.MaxDropDownItems = 11
        Me.cmbClosingTime.Name = "cmbClosingTime"
        Me.cmbClosingTime.Size = New System.Drawing.Size(110, 20)
        Me.cmbClosingTime.TabIndex = 3
        '
        'dcbClosingDate
        '
        Me.dcbClosingDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dcbClosingDate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dcbClosingDate.Location = New System.Drawing.Point(64, 155)
        Me.dcbClosingDate.Name = "dcbClosingDate"
        Me.dcbClosingDate.Size = New System.Drawing.Size(110, 20)
        Me.dcbClosingDate.TabIndex = 2
        '
        'ctbTitle
        '
        Me.ctbTitle.BackColor = System.Drawing.SystemColors.Window
        Me.ctbTitle.Location = New System.Drawing.Point(79, 10)
        Me.ctbTitle.Name = "ctbTitle"
        Me.ctbTitle.Narrow = False
        Me.ctbTitle.Size = New System.Drawing.Size(538, 19)
        Me.ctbTitle.TabIndex = 1
        Me.ctbTitle.Text = ""
        '
        'btnShowBrowser
        '
        Me.btnShowBrowser.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnShowBrowser.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnShowBrowser.Location = New System.Drawing.Point(472, 344)
        Me.btnShowBrowser.Name = "btnShowBrowser"
        Me.btnShowBrowser.Size = New System.Drawing.Size(120, 20)
        Me.btnShowBrowser.TabIndex = 7
        Me.btnShowBrowser.Text = "ブラウザを表示"
        '
        'dcbClo
        '
        Me.dcbClo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dcbClo.Location = New System.Drawing.Point(64, 187)
        Me.dcbClo.Name = "dcbClo"
        Me.dcbClo.Size = New System.Drawing.Size(110, 20)
        Me.dcbClo.TabIndex = 27
        '
        'pgbSubmit
        '
        Me.pgbSubmit.Location = New System.Drawing.Point(597, 302)
        Me.pgbSubmit.Maximum = 15
        Me.pgbSubmit.Name = "pgbSubmit"
        Me.pgbSubmit.Size = New System.Drawing.Size(189, 24)
        Me.pgbSubmit.Step = 1
        Me.pgbSubmit.TabIndex = 29
        '
        'lblSubmitStatus
        '
        Me.lblSubmitStatus.BackColor = System.Drawing.Color.Blue
        Me.lblSubmitStatus.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSubmitStatus.ForeColor = System.Drawing.Color.White
        Me.lblSubmitStatus.Location = New System.Drawing.Point(664, 11)
        Me.lblSubmitStatus.Name = "lblSubmitStatus"
        Me.lblSubmitStatus.Size = New System.Drawing.Size(56, 16)
        Me.lblSubmitStatus.TabIndex = 30
        Me.lblSubmitStatus.Text = "未出品"
        Me.lblSubmitStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(792, 703)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSubmitStatus, Me.pgbSubmit, Me.btnShowBrowser, Me.GroupBox2, Me.WebBrowser, Me.GroupBox1, Me.btnCategory, Me.lblCategory, Me.PictGroup, Me.ctbTitle, Me.lblCharCount, Me.lblTitle, Me.btnStart, Me.chkPreview})
        Me.DockPadding.Bottom = 15
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "新規 - かんたんセラー for Yahoo! Auction"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.nudQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
