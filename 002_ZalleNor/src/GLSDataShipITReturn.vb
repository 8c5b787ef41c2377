''' <summary>
''' Answer of the GLS ShipIT API to a new shipment: the references sent, one entry per parcel and
''' one base64 label per parcel, in the same order.
''' </summary>
Public Class GLSDataShipITReturn
    Public CreatedShipment As CreatedShipmentShipIT
End Class

Public Class CreatedShipmentShipIT
    Public ShipmentReference As String()
    Public ParcelData As ParcelDataShipIT()
    Public PrintData As PrintDataShipIT()
End Class

Public Class ParcelDataShipIT
    Public TrackID As String
    Public ParcelNumber As String
End Class

Public Class PrintDataShipIT
    Public Data As String
    Public LabelFormat As String
End Class
