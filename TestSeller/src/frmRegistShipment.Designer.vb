<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistShipment
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCountShipment = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtShippingFee = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmbShipmentName = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblCountShipment
        '
        Me.lblCountShipment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCountShipment.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCountShipment.Location = New System.Drawing.Point(246, 30)
        Me.lblCountShipment.Name = "lblCountShipment"
        Me.lblCountShipment.Size = New System.Drawing.Size(24, 18)
        Me.lblCountShipment.TabIndex = 19
        Me.lblCountShipment.Text = "30"
        Me.lblCountShipment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "送料 / 送料表URL"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtShippingFee
        '
        Me.txtShippingFee.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtShippingFee.Location = New System.Drawing.Point(18, 77)
        Me.txtShippingFee.MaxLength = 1000
        Me.txtShippingFee.Name = "txtShippingFee"
        Me.txtShippingFee.Size = New System.Drawing.Size(318, 19)
        Me.txtShippingFee.TabIndex = 16
        Me.txtShippingFee.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(19, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "発送方法"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(200, 109)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 21
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(268, 109)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "キャンセル"
        '
        'cmbShipmentName
        '
        Me.cmbShipmentName.Items.AddRange(New Object() {"定形外郵便", "ゆうメール", "エクスパック", "ポスパケット", "第三種郵便", "クロネコメール便", "ゆうパック", "Yahoo!ゆうパック", "クロネコヤマト宅急便", "佐川急便", "飛脚メール便", "日本通運", "福山通運"})
        Me.cmbShipmentName.Location = New System.Drawing.Point(18, 29)
        Me.cmbShipmentName.MaxLength = 60
        Me.cmbShipmentName.Name = "cmbShipmentName"
        Me.cmbShipmentName.Size = New System.Drawing.Size(222, 20)
        Me.cmbShipmentName.TabIndex = 26
        '
        'frmRegistShipment
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(346, 143)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmbShipmentName, Me.btnCancel, Me.btnOK, Me.Label1, Me.lblCountShipment, Me.Label3, Me.txtShippingFee})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistShipment"
        Me.Text = "発送方法登録"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCountShipment As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtShippingFee As System.Windows.Forms.TextBox
    Friend WithEvents cmbShipmentName As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
