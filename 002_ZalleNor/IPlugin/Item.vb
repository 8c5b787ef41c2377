''' <summary>
''' One position of an Order: an article (ItemNo or EAN), a text position or an alternative
''' position. Prices are per unit; Tax is the rate in percent, Discount a fraction.
''' </summary>
Public Class Item
    Public PosTyp As PosTyp
    Public ItemNo As String
    Public EAN As String
    Public Matchcode As String
    Public Name As String
    Public Desc As String
    Public PosText As String
    Public Charge As String
    Public LagerID As Integer
    Public OrderQuantity As Double
    Public OrderQuantityGift As Double
    Public Einzelpreis As Double
    Public Tax As Double
    Public TaxAmount As Double
    Public Discount As Double
    Public DiscountAmount As Double
    Public RowTotal As Double
    Public Weight As Double
End Class
