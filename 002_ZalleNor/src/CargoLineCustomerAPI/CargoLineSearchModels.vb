' Plain data classes that Newtonsoft.Json maps to and from the JSON of a cargo-line customer API.
' They cover four shapes: label links returned when an order is created, search results that carry
' a continuation token, the shipment, address, tracking and action records nested in each hit, and
' a single-consignment tracking response. The classes hold no logic. Each JsonProperty attribute
' fixes the JSON key, so renaming a VB property leaves the wire format unchanged, but editing the
' attribute string changes it. Nested objects and collections are filled only when their keys
' appear, so callers must check each level for Nothing before drilling down, e.g. Hits, then
' Shipper, then City.
Namespace CargoLineCustomerAPI

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class OrderCreateLinks

        ''' <summary>
        ''' Every property in this namespace uses Required.Default with NullValueHandling.Ignore.
        ''' When reading, a missing or null key leaves the property Nothing and raises no error.
        ''' When writing, any property that is Nothing is left out of the output entirely instead of
        ''' being written as null. Either label link may therefore be Nothing independently of the
        ''' other.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("LabelA4", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property LabelA4() As OrderCreateLink

        <Newtonsoft.Json.JsonPropertyAttribute("LabelA6", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property LabelA6() As OrderCreateLink

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class OrderCreateLink

        ''' <summary>
        ''' The key is lowercase "href", unlike the PascalCase keys elsewhere. Writing emits exactly
        ''' "href". Reading also falls back to a case-insensitive match, as Newtonsoft does by
        ''' default.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("href", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Href() As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class SearchResponse

        ''' <summary>
        ''' The token is kept as an opaque string and is not parsed or checked here. It is Nothing
        ''' whenever the response omits it or sends null.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("ContinuationToken", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ContinuationToken() As String

        ''' <summary>
        ''' Declared as an interface, so the serializer supplies a concrete list when reading. An
        ''' empty JSON array gives an empty collection, while a missing key gives Nothing, and
        ''' callers must handle both cases.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Hits", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Hits() As ICollection(Of SearchResultItem)

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class SearchResultItem

        <Newtonsoft.Json.JsonPropertyAttribute("Id", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Id() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Reference", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Reference() As String

        <Newtonsoft.Json.JsonPropertyAttribute("ConsignmentType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ConsignmentType() As String

        ''' <summary>
        ''' Nullable so that an absent value stays Nothing instead of becoming 0. This keeps "no
        ''' weight reported" distinct from a weight of 0.0. Reading .Value while it is Nothing
        ''' throws an InvalidOperationException, so test HasValue or use GetValueOrDefault first.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("TotalWeightKilograms", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TotalWeightKilograms() As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonPropertyAttribute("CarbonEmissionKilograms", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CarbonEmissionKilograms() As System.Nullable(Of Double)

        ''' <summary>
        ''' Despite the plural key, this is a single ProductDetails object, not a collection, so a
        ''' JSON array here would fail to deserialize.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Products", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Products() As ProductDetails

        ''' <summary>
        ''' Shipper and Consignee share one address type, so any field added to
        ''' SearchResultAddressDetails appears on both sides.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Shipper", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Shipper() As SearchResultAddressDetails

        <Newtonsoft.Json.JsonPropertyAttribute("Consignee", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Consignee() As SearchResultAddressDetails

        ''' <summary>
        ''' Steps keep the order of the JSON array. No sorting by any timestamp happens here.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("TrackingSteps", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TrackingSteps() As ICollection(Of SearchResultTrackingStep)

        ''' <summary>
        ''' Each allowed action may carry its own list of input fields, described by
        ''' SearchResultActionField.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("AllowedActions", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AllowedActions() As ICollection(Of SearchResultActionDetails)

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class ProductDetails

        <Newtonsoft.Json.JsonPropertyAttribute("DeliveryTimeProduct", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property DeliveryTimeProduct() As String

        <Newtonsoft.Json.JsonPropertyAttribute("ValueAddedServiceProduct", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ValueAddedServiceProduct() As String

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class SearchResultAddressDetails

        ''' <summary>
        ''' The three name lines are independent, and any of them may be Nothing. Code that joins
        ''' them must skip the empty ones rather than assume Name1 is always filled.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Name1", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Name1() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Name2", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Name2() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Name3", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Name3() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Street", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Street() As String

        ''' <summary>
        ''' The country code, zip code and city are plain strings and are not validated or
        ''' normalised on reading.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("CountryCode", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CountryCode() As String

        <Newtonsoft.Json.JsonPropertyAttribute("ZipCode", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ZipCode() As String

        <Newtonsoft.Json.JsonPropertyAttribute("City", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property City() As String

        ''' <summary>
        ''' Longitude comes before Latitude here, and the two are not tied together. The JSON can
        ''' supply one without the other, so check both before using them as a coordinate pair.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Longitude", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Longitude() As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonPropertyAttribute("Latitude", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Latitude() As System.Nullable(Of Double)

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class SearchResultTrackingStep

        <Newtonsoft.Json.JsonPropertyAttribute("Type", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Type() As String

        ''' <summary>
        ''' The requested, estimated and actual times are independent nullable DateTimeOffset
        ''' values, so any subset may be present. The offset parsed from the JSON string is kept,
        ''' and comparisons between them use absolute instants.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("DateTimeRequested", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property DateTimeRequested() As System.Nullable(Of System.DateTimeOffset)

        <Newtonsoft.Json.JsonPropertyAttribute("DateTimeEstimated", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property DateTimeEstimated() As System.Nullable(Of System.DateTimeOffset)

        <Newtonsoft.Json.JsonPropertyAttribute("DateTimeActual", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property DateTimeActual() As System.Nullable(Of System.DateTimeOffset)

        <Newtonsoft.Json.JsonPropertyAttribute("Location", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Location() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Status", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Status() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Remarks", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Remarks() As String

        ''' <summary>
        ''' These step coordinates are separate from the address coordinates on the hit. Like those,
        ''' each may be Nothing on its own.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Longitude", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Longitude() As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonPropertyAttribute("Latitude", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Latitude() As System.Nullable(Of Double)

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class SearchResultActionDetails

        <Newtonsoft.Json.JsonPropertyAttribute("Type", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Type() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Name", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Name() As String

        ''' <summary>
        ''' The link is held as a String rather than a System.Uri, so a malformed value deserializes
        ''' without error and only fails where it is later parsed.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Uri", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Uri() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Action", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Action() As String

        ''' <summary>
        ''' The Fields list describes the inputs this action takes. It is Nothing when the action
        ''' sends no Fields key.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Fields", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Fields() As ICollection(Of SearchResultActionField)

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class SearchResultActionField

        <Newtonsoft.Json.JsonPropertyAttribute("Id", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Id() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Label", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Label() As String

        <Newtonsoft.Json.JsonPropertyAttribute("Type", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Type() As String

        ''' <summary>
        ''' Inside the attribute, Required:= is the serializer setting, not this property. The
        ''' property itself is a nullable Boolean, so Nothing (not stated) stays distinct from False
        ''' (optional).
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Required", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Required() As System.Nullable(Of Boolean)

        ''' <summary>
        ''' The JSON object's keys and string values become dictionary entries, and the serializer
        ''' creates the concrete dictionary when reading. A missing key leaves this Nothing, while
        ''' an empty object gives an empty dictionary.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Values", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Values() As IDictionary(Of String, String)

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class TrackingConsignmentResponse

        <Newtonsoft.Json.JsonPropertyAttribute("Id", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Id() As String

        ''' <summary>
        ''' Pickup and Delivery use the same waypoint type, so they can be handled by one routine.
        ''' Either may be Nothing when the response omits it.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Pickup", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Pickup() As EdgeWayPointInformation

        <Newtonsoft.Json.JsonPropertyAttribute("Delivery", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Delivery() As EdgeWayPointInformation

        ''' <summary>
        ''' Events keep the order of the JSON array and may be Nothing or empty. Code that reads the
        ''' latest event must not assume the list is sorted or has any entries.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("Events", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Events() As ICollection(Of ConsignmentEvent)

        ''' <summary>
        ''' References is a single object, not a collection, even though the key is plural.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute("References", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property References() As ReferenceDetails

    End Class

End Namespace
