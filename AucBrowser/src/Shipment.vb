' Describes one shipping method and an optional fee, which may be an amount or a URL.
' ShipmentValue joins the name and fee with a comma, while ToString formats them for display.
Option Strict On
<Serializable()> _
Public Class Shipment
    Public ShipmentName As String
    Public ShippingFee As String
    Public Key As String

    Public Sub New(ByVal sn As String, Optional ByVal fee As String = "")
        Me.ShipmentName = sn
        Me.ShippingFee = fee
    End Sub

    Public ReadOnly Property ShipmentValue() As String
        Get
            If ShippingFee = "" Then
                Return ShipmentName
            Else
                Return (ShipmentName & "," & ShippingFee)
            End If
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Example: name "A" with fee "500" shows "A (500円)".
        If IsNumeric(Me.ShippingFee) = True Then
            Return String.Format(Me.ShipmentName & " ({0}円)", Me.ShippingFee)
        ElseIf Me.ShippingFee.StartsWith("http") = True Then
            Return Me.ShipmentName & " (送料表)"
        Else
            Return Me.ShipmentName
        End If
    End Function

End Class
