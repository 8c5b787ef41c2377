''' <summary>
''' Billing or shipping address of an Order. Geozone decides the tax of manual positions and is
''' Inland unless set.
''' </summary>
Public Structure Address
    Public Title As String
    Public Company As String
    Public FirstName As String
    Public MiddleName As String
    Public LastName As String
    Public Ansprech As String
    Public Street As String
    Public PostCode As String
    Public City As String
    Public Country As String
    Public Telephone As String
    Public Telephone2 As String
    Public Telefax As String
    Public eMail As String
    Public Geozone As GeoZoneType
End Structure
