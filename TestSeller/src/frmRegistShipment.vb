''' <summary>
''' Dialog for creating or editing one AucBrowser.Shipment. To edit, the caller assigns Shipment
''' before showing the form, and Load copies its name and fee into the fields. OK validates the
''' fields, then either updates that object or creates a new one with a time-based key, and closes
''' with DialogResult.OK so the caller can read Shipment back. The name is limited to 30 bytes as
''' counted in EUC-JP. The form must have an Owner, because Load positions the dialog relative to
''' it.
''' </summary>
Public Class frmRegistShipment
    Inherits System.Windows.Forms.Form

    Private Const Max As Integer = 30
    Private sp As AucBrowser.Shipment

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cmbShipmentName.Text = "" Then
            MsgBox("発送方法を入力してください｡", MsgBoxStyle.Exclamation)
            Exit Sub
        ElseIf (txtShippingFee.Text <> "") And (Not IsNumeric(txtShippingFee.Text)) And (Not txtShippingFee.Text.StartsWith("http")) Then
            MsgBox("送料または送料表URLを正しく入力してください｡", MsgBoxStyle.Exclamation)
            Exit Sub
        ElseIf IsNumeric(txtShippingFee.Text) = True Then
            ' CInt accepts anything IsNumeric allows and the result is written back in plain form,
            ' so "1,200" becomes "1200" and "12.6" becomes "13".
            Dim i As Integer = CInt(txtShippingFee.Text)
            If i < 0 Then
                MsgBox("送料を正しく入力してください｡", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            txtShippingFee.Text = i.ToString
        End If
        If Not sp Is Nothing Then
            sp.ShipmentName = Me.cmbShipmentName.Text
            sp.ShippingFee = Me.txtShippingFee.Text
        Else
            sp = New AucBrowser.Shipment(Me.cmbShipmentName.Text, Me.txtShippingFee.Text)
            ' The key has one-second resolution. lastkey is Shared, so each further shipment created
            ' in the same second, even from another dialog, gets one more "A" than the last key.
            sp.Key = Date.Now.ToString("yyMMddHHmmss")
            If Not lastkey Is Nothing AndAlso lastkey.StartsWith(sp.Key) Then sp.Key = lastkey & "A"
            lastkey = sp.Key
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmbShipment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbShipmentName.TextChanged
        Dim eucEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("euc-jp")
        ' count is the number of bytes still free. For example, five full-width kana take 10
        ' EUC-JP bytes, leaving 30 - 10 = 20.
        Dim count As Integer = Max - eucEnc.GetByteCount(cmbShipmentName.Text)
        If count < 0 Then
            Me.cmbShipmentName.BackColor = System.Drawing.Color.Yellow
            Me.btnOK.Enabled = False
        ElseIf count <= Max Then
            Me.cmbShipmentName.BackColor = System.Drawing.SystemColors.Window
            ' count equals Max only when the name is empty, so OK stays disabled until at least
            ' one character is typed.
            Me.btnOK.Enabled = count < Max
        End If
        ' Shows the remaining byte count. It goes negative once the name is too long.
        Me.lblCountShipment.Text = count
    End Sub

    Public Property Shipment() As AucBrowser.Shipment
        Get
            Return sp
        End Get
        Set(ByVal Value As AucBrowser.Shipment)
            sp = Value
        End Set
    End Property

    Private Shared lastkey As String
    Private Sub frmRegistShipment_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.cmbShipmentName.Focus()
    End Sub

    Private Sub txtShippingFee_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtShippingFee.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.btnOK.PerformClick()
        End If
    End Sub

    Private Sub frmRegistShipment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not sp Is Nothing Then
            cmbShipmentName.Text = sp.ShipmentName
            txtShippingFee.Text = sp.ShippingFee
        End If
        ' Requires Owner to be set, for example by ShowDialog(owner); the dialog opens at a fixed
        ' offset from the owner's top-left corner.
        Me.Location = New System.Drawing.Point(Me.Owner.Left + 156, Me.Owner.Top + 130)
    End Sub
End Class
