' Root object of an order, composed of the other types in this set: addresses, lines, text codes,
' goods value, measurement totals and pickup time. Newtonsoft.Json serializes the whole graph, and
' any member left as Nothing at any level is omitted. Nothing here enforces that any collection is
' present or non-empty, or that order totals agree with the per-line values.
Namespace CargoLineCustomerAPI
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class OrderCreateRequest
        ''' <summary>
        ''' An optional string like every other member, so a request with no reference still
        ''' serializes and simply lacks the CustomerRef key.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("CustomerRef", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CustomerRef As String

        ''' <summary>
        ''' An ICollection so callers can supply any list type; when it is deserialized, it stays
        ''' Nothing if the key is absent.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Addresses", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Addresses As ICollection(Of Address)

        ''' <summary>
        ''' Each Line holds its own totals, and nothing in this class totals them into
        ''' MeasurementTotals.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Lines", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Lines As ICollection(Of Line)

        <Newtonsoft.Json.JsonProperty("TextCodes", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TextCodes As ICollection(Of TextCode)

        <Newtonsoft.Json.JsonProperty("DeliveryTerm", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property DeliveryTerm As String

        <Newtonsoft.Json.JsonProperty("ValueOfGoods", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ValueOfGoods As ValueOfGoodsDetails

        ''' <summary>
        ''' Taken as given rather than computed from Lines, so a caller who changes lines must
        ''' update these totals as well.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("MeasurementTotals", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property MeasurementTotals As MeasurementTotalDetails

        <Newtonsoft.Json.JsonProperty("PickupTime", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PickupTime As PickupTimeDetails

        <Newtonsoft.Json.JsonProperty("MonetaryAmounts", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property MonetaryAmounts As ICollection(Of MonetaryAmount)

        <Newtonsoft.Json.JsonProperty("AdditionalRemarks", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AdditionalRemarks As ICollection(Of AdditionalRemark)

        <Newtonsoft.Json.JsonProperty("AdditionalLoadingAids", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AdditionalLoadingAids As ICollection(Of AdditionalLoadingAid)

    End Class
End Namespace
