Partial Class ListItemsControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ctbItem = New CountTextBox
        Me.lblCharCount = New System.Windows.Forms.Label
        Me.udlItems = New UpdownListBox
        Me.btnAddItem = New System.Windows.Forms.Button
        Me.btnDeleteItem = New System.Windows.Forms.Button
        Me.lblItemCount = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ctbItem
        '
        Me.ctbItem.Location = New System.Drawing.Point(0, 0)
        Me.ctbItem.Name = "ctbItem"
        Me.ctbItem.Size = New System.Drawing.Size(184, 19)
        Me.ctbItem.TabIndex = 0
        '
        'lblCharCount
        '
        Me.lblCharCount.Location = New System.Drawing.Point(190, 3)
        Me.lblCharCount.Name = "lblCharCount"
        Me.lblCharCount.Size = New System.Drawing.Size(44, 16)
        Me.lblCharCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'udlItems
        '
        Me.udlItems.ItemHeight = 12
        Me.udlItems.Location = New System.Drawing.Point(0, 26)
        Me.udlItems.Name = "udlItems"
        Me.udlItems.Size = New System.Drawing.Size(184, 124)
        Me.udlItems.TabIndex = 3
        '
        'btnAddItem
        '
        Me.btnAddItem.Location = New System.Drawing.Point(190, 26)
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.Size = New System.Drawing.Size(47, 23)
        Me.btnAddItem.TabIndex = 1
        Me.btnAddItem.Text = "追加"
        '
        'btnDeleteItem
        '
        Me.btnDeleteItem.Location = New System.Drawing.Point(190, 55)
        Me.btnDeleteItem.Name = "btnDeleteItem"
        Me.btnDeleteItem.Size = New System.Drawing.Size(47, 23)
        Me.btnDeleteItem.TabIndex = 2
        Me.btnDeleteItem.Text = "削除"
        '
        'lblItemCount
        '
        Me.lblItemCount.Location = New System.Drawing.Point(190, 134)
        Me.lblItemCount.Name = "lblItemCount"
        Me.lblItemCount.Size = New System.Drawing.Size(44, 16)
        Me.lblItemCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ListItemsControl
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ctbItem, Me.lblCharCount, Me.udlItems, Me.btnAddItem, Me.btnDeleteItem, Me.lblItemCount})
        Me.Name = "ListItemsControl"
        Me.Size = New System.Drawing.Size(237, 160)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctbItem As CountTextBox
    Friend WithEvents lblItemCount As System.Windows.Forms.Label
    Friend WithEvents btnDeleteItem As System.Windows.Forms.Button
    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents udlItems As UpdownListBox
    Friend WithEvents lblCharCount As System.Windows.Forms.Label

End Class
