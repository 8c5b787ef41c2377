Imports Newtonsoft.Json

''' <summary>
''' Request of the GLS ShipIT REST API (POST …/backend/rs/shipments). Field names are ShipIT's JSON
''' names; unset fields are not sent.
''' </summary>
<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class GLSDataShipIT
    Public Shipment As ShipmentShipIT
    Public PrintingOptions As PrintingOption
End Class

<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class ShipmentShipIT
    ''' <summary>
    ''' 0 AuftragsNr, 1 SheetNr, 2 BestellNr, 3 Paketmenge; GLS returns them with the labels.
    ''' </summary>
    Public ShipmentReference As String()
    ''' <summary>
    ''' The GLS incoterm number as text, e.g. "10".
    ''' </summary>
    Public IncotermCode As String
    Public Product As String
    Public Middleware As String
    Public Consignee As ConsigneeShipIT
    Public Shipper As ShipperShipIT
    Public ShipmentUnit As ShipmentUnitShipIT()
    Public Service As ServiceShipIT()
End Class

Public Class ConsigneeShipIT
    Public Address As AddressShipIT
End Class

<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class AddressShipIT
    Public Name1 As String
    Public Name2 As String
    Public Name3 As String
    Public CountryCode As String
    Public ZIPCode As String
    Public City As String
    Public Street As String
    Public StreetNumber As String
    Public eMail As String
    Public FixedLinePhonenumber As String
End Class

Public Class ShipperShipIT
    Public ContactID As String
End Class

Public Class ShipmentUnitShipIT
    Public Weight As Double
End Class

Public Class ServiceShipIT
    Public Service As Service1
End Class

Public Class Service1
    Public ServiceName As String
End Class

Public Class PrintingOption
    Public ReturnLabels As ReturnLabel
End Class

Public Class ReturnLabel
    Public TemplateSet As String
    Public LabelFormat As String
End Class
