''' <summary>
''' An order handed to Lexware.CreateOrder. A structure, so a declared variable is ready to fill
''' without New; Items must be given a New Collection of Item.
''' </summary>
Public Structure Order
    Public ID As String
    Public CustomerID As String
    Public VertreterID As Integer
    Public VorgangNr As Integer
    Public OrderDate As Date
    Public OrderDeliveryDate As Date
    Public OrderProjektNr As String
    Public OrderStatusBezahlt As Integer
    Public OrderInfo As String
    Public OrderInfo2 As String
    Public OrderInfo3 As String
    Public OrderInfo4 As String
    Public OrderInfo5 As String
    Public OrderInfo6 As String
    Public OrderInfoVor As String
    Public OrderInfoNach As String
    ''' <summary>
    ''' Order discount as a fraction (0.05 for 5 %) and its amount.
    ''' </summary>
    Public Discount As Double
    Public DiscountAmount As Double
    Public PaymentMethod As PaymentMethod
    Public BillingAddress As Address
    Public ShippingAddress As Address
    Public Items As Collection
End Structure

Public Structure PaymentMethod
    Public MethodText As String
End Structure
