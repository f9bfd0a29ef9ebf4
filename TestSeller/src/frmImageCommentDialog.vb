''' <summary>
''' Dialog for the comment on image number No, capped at 40 EUC-JP bytes, with OK turned off while
''' the comment is over the limit and back on otherwise.
''' </summary>
Public Class frmImageCommentDialog
    Public No As Int32

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ctbImageComment.Max = 40
        ctbImageComment.Label = lblCharCount
    End Sub

    Private Sub frmImageComment_Activated( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Activated

        ' The title is set on each activation, so No must be assigned before the dialog is shown.
        lblTitle.Text = String.Format("画像{0}枚目のコメント", No)
        ctbImageComment.Focus()
    End Sub

    Private Sub ctbImageComment_CharOverEvent( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles ctbImageComment.CharOverEvent

        btnOK.Enabled = False
    End Sub

    Private Sub ctbImageComment_CharUnderEvent( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles _
        ctbImageComment.CharZeroEvent, _
        ctbImageComment.CharUnderEvent

        btnOK.Enabled = True
    End Sub

End Class
