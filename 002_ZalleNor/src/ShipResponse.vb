''' <summary>
''' Models a shipment reply as the nesting Envelope, Body, ShipmentResponse, ShipmentResult.
''' `PackageResults` is an array that stays Nothing until it is filled, and each package holds a
''' tracking number and its label image as a string.
''' </summary>
Public Class ShipResponse
    Private Envelope As Envelopes

    Public Structure Envelopes
        Dim Body As Bodies
    End Structure
    Public Structure Bodies
        Dim ShipmentResponse As ShipmentResponses
    End Structure
    Public Structure ShipmentResponses
        Dim ShipmentResult As ShipmentResults
    End Structure
    Public Structure ShipmentResults
        Dim PackageResults() As PackageResult
    End Structure
    Public Structure PackageResult
        Dim TrackingNumber As String
        Dim ShippingLabel As ShippingLabels
    End Structure
    Public Structure ShippingLabels
        Dim GraphicImage As String
    End Structure

End Class
