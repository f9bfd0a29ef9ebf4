Imports AucBrowser

Public Class AucBrowserRulesTests
    <Fact>
    Public Sub ShipmentShowsFeeInYen()
        Assert.Equal("定形外 (120円)", New Shipment("定形外", "120").ToString())
    End Sub
End Class
