''' <summary>
''' Holds one UPS shipment: the `ShipTo` address fields and a `ShipmentInformation` block whose
''' `ShipmentOptions` chain goes through QVN and Recipients down to a single `Recipient1`, with an
''' e-mail and two notification settings. Every leaf is a String, so indicators, weights, package
''' counts and dates are all text. The nested types are Structures and therefore value types. A part
''' that is read out, changed and not assigned back leaves `Shipment` as it was.
''' </summary>
Public Class ShipmentsUPS
    Public Shipment As Receiver

    Public Structure Receiver
        Dim ShipTo As Address
        Dim ShipmentInformation As ShipmentInformation
    End Structure
    Public Structure Address
        Dim CustomerID As String
        Dim CompanyOrName As String
        Dim Attention As String
        Dim USPSPOBoxIndicator As String
        Dim Address1 As String
        Dim Address2 As String
        Dim Address3 As String
        Dim CountryTerritory As String
        Dim PostalCode As String
        Dim CityOrTown As String
        Dim StateProvinceCounty As String
        Dim Telephone As String
        Dim FaxNumber As String
        Dim EmailAddress As String
        Dim UPSAccountNumber As String
        Dim LocationID As String
        Dim ResidentialIndicator As String
        Dim AirportCode As String
        Dim SCSAccountNumber As String
        Dim TaxIDNumber As String
    End Structure

    Public Structure ShipmentInformation
        Dim ServiceType As String

        Dim NumberOfPackages As String
        Dim ActualWeight As String
        Dim DescriptionOfGoods As String
        Dim CollectionDate As String
        Dim ShipmentOptions As ShipmentOptions
    End Structure

    Public Structure ShipmentOptions
        Dim QVN As Qvn
    End Structure

    Public Structure Qvn

        Dim Recipients As Recipients
    End Structure

    Public Structure Recipients
        Dim Recipient1 As Recipient1

    End Structure
    Public Structure Recipient1
        Dim Email As String
        Dim ShipOrReturnNotification As String
        Dim DeliveryNotification As String
    End Structure
End Class
