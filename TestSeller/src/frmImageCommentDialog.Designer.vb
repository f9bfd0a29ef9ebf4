Partial Class frmImageCommentDialog
    Inherits System.Windows.Forms.Form

    'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCharCount As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ctbImageComment As CountTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button

    '注意 : 以下のプロシージャは、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblCharCount = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ctbImageComment = New TestSeller.CountTextBox
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(18, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(112, 16)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "画像1枚目のコメント："
        '
        'lblCharCount
        '
        Me.lblCharCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCharCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCharCount.Location = New System.Drawing.Point(283, 30)
        Me.lblCharCount.Name = "lblCharCount"
        Me.lblCharCount.Size = New System.Drawing.Size(24, 18)
        Me.lblCharCount.TabIndex = 2
        Me.lblCharCount.Text = "40"
        Me.lblCharCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(184, 64)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 22)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(256, 64)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 22)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        '
        'ctbImageComment
        '
        Me.ctbImageComment.BackColor = System.Drawing.SystemColors.Window
        Me.ctbImageComment.Location = New System.Drawing.Point(15, 29)
        Me.ctbImageComment.Name = "ctbImageComment"
        Me.ctbImageComment.Narrow = False
        Me.ctbImageComment.Size = New System.Drawing.Size(264, 19)
        Me.ctbImageComment.TabIndex = 6
        Me.ctbImageComment.Text = ""
        '
        'frmImageCommentDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(328, 95)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ctbImageComment, Me.btnCancel, Me.btnOK, Me.lblCharCount, Me.lblTitle})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImageCommentDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "画像コメント入力"
        Me.ResumeLayout(False)

    End Sub

End Class
