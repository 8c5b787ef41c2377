''' <summary>
''' Holds one shipment record as nested structures: the receiver's address under `im`, and the
''' shipment details under `Shipment`, which go down through `QuantumViewNotifyDetails` to a
''' notification e-mail and request. Every leaf field is a String, so package counts, weights and
''' dates are kept and compared as text. `ShipmentOptions`, `Qvn`, `Recipients` and `Recipient1`
''' build a second notification chain that `Receiver` does not contain. The types are value types,
''' so a nested part that is copied into a local variable must be assigned back to `OpenShipment`
''' before the change takes effect.
''' </summary>
Public Class OpenShipments
    Public OpenShipment As Receiver

    Public Structure Receiver
        Dim im As Address
        Dim Shipment As ShipmentInformation
    End Structure
    Public Structure Address
        Dim CompanyName As String
        Dim ContactPerson As String
        Dim AddressLine1 As String
        Dim AddressLine2 As String
        Dim AddressLine3 As String
        Dim City As String
        Dim CountryCode As String
        Dim PostalCode As String
        Dim StateProvinceCounty As String
        Dim Phone As String
        Dim EmailAddress1 As String
    End Structure

    Public Structure ShipmentInformation
        Dim ServiceLevel As String
        Dim NumberOfPackages As String
        Dim ShipmentActualWeight As String
        Dim DescriptionOfGoods As String
        Dim CollectionDate As String
        Dim QuantumViewNotifyDetails As QuantumViewNotifyDetails
    End Structure
    Public Structure QuantumViewNotifyDetails
        Dim QuantumViewNotify As QuantumViewNotify
        Dim ShipperCompanyName As String
        Dim SubjectLineOptions As String
        Dim NotificationMessage As String
    End Structure
    Public Structure QuantumViewNotify
        Dim NotificationEMailAddress As String
        Dim NotificationRequest As String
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
