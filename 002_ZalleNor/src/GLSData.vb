Imports Newtonsoft.Json

''' <summary>
''' Request of the older GLS shipments API (POST …/public/v1/shipments) and, as GLSData.response,
''' its answer. Field names are the API's JSON names; unset fields are not sent.
''' </summary>
<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class GLSData

    ''' <summary>
    ''' GLS incoterm codes; the number is what is sent.
    ''' </summary>
    Public Enum incotermvalues
        duty_paid_taxed_10 = 10
        duty_unpaid_untaxed_20 = 20
    End Enum

    Public shipperId As String
    ''' <summary>
    ''' 0 AuftragsNr, 1 SheetNr, 2 BestellNr, 3 Paketmenge.
    ''' </summary>
    Public references As String()
    Public addresses As AddressList
    Public parcels As Parcel()
    Public incoterm As incotermvalues

    <JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
    Public Structure AddressList
        Public delivery As Address
        Public alternativeShipper As Address
    End Structure

    <JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
    Public Structure Address
        Public name1 As String
        Public name2 As String
        Public name3 As String
        Public street1 As String
        Public street2 As String
        Public blockNo1 As String
        Public country As String
        Public zipCode As String
        Public city As String
        Public email As String
        Public mobile As String
    End Structure

    <JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
    Public Structure Parcel
        Public weight As Double
        Public services As Service()
    End Structure

    Public Structure Service
        Public name As String
    End Structure

    ''' <summary>
    ''' Answer: one base64 PDF per label and the parcels with number, tracking id and tracking link.
    ''' </summary>
    Public Class response
        Public labels As String()
        Public parcels As ResponseParcel()
    End Class

    Public Class ResponseParcel
        Public parcelNumber As String
        Public trackId As String
        Public location As String
    End Class

End Class
