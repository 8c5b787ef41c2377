' Plain data classes that Newtonsoft.Json maps to and from the JSON of a cargo order API: money
' amounts, remarks, loading aids, contact entries, packages, dangerous-goods details and an order
' reply. They hold no logic, and nesting carries the structure: a PackageDetail owns
' PackageProperty items, and a DangerousGoodDetail owns one NetAmountDetail and a collection of
' DangerousGoodAdditionalDetail. Every property uses Required.Default with
' NullValueHandling.Ignore, so any key may be missing on input and any Nothing value is left out
' on output. Numbers and flags are Nullable so that an absent key stays distinct from zero or
' False.
Imports Newtonsoft.Json.Serialization
Imports Newtonsoft.Json

Namespace CargoLineCustomerAPI

    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class MonetaryAmount
        ''' <summary>
        ''' The JSON key is given as a string, so renaming the property leaves the wire name alone,
        ''' but editing the string breaks the mapping for existing payloads.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("MonetaryAmountType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property MonetaryAmountType As String

        ''' <summary>
        ''' When the key is missing or null, Amount stays Nothing rather than 0, so callers must
        ''' check HasValue first, because reading .Value on Nothing throws.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Amount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Amount As System.Nullable(Of Double)

        ''' <summary>
        ''' This flag has three states: True, False, or Nothing when the key is absent. Code that
        ''' wants Nothing treated as False must say so itself, for example If(m.IsSubjectToTaxes,
        ''' False).
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("IsSubjectToTaxes", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property IsSubjectToTaxes As System.Nullable(Of Boolean)

    End Class

    ''' <summary>
    ''' Pairs a free-text entry with a type string. Neither value is checked against any list here,
    ''' so any string round-trips unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class AdditionalRemark
        <Newtonsoft.Json.JsonProperty("AdditionalTextType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AdditionalTextType As String

        <Newtonsoft.Json.JsonProperty("Text", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Text As String

    End Class

    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class AdditionalLoadingAid
        ''' <summary>
        ''' PackageType is an unchecked string. Only the PackageCount beside it carries a number,
        ''' and that number is Nothing when the key is absent.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("PackageType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageType As String

        <Newtonsoft.Json.JsonProperty("PackageCount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageCount As System.Nullable(Of Integer)

    End Class

    ''' <summary>
    ''' One instance holds one channel. CommunicationType says what kind it is, and
    ''' ContactInformation holds the value as plain text, whatever the type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class AddressContactInformation
        <Newtonsoft.Json.JsonProperty("CommunicationType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CommunicationType As String

        <Newtonsoft.Json.JsonProperty("ContactInformation", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ContactInformation As String

    End Class

    ''' <summary>
    ''' Dimensions and weight are separate nullable doubles. Nothing here checks that they are
    ''' positive or converts units, so values pass through exactly as read or set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class PackageDetail
        <Newtonsoft.Json.JsonProperty("Barcode", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Barcode As String

        ''' <summary>
        ''' A volume worked out by a caller, for example 1.2 × 0.8 × 0.5 = 0.48, needs HeightMeters,
        ''' WidthMeters and LengthMeters all to have values. Any one being Nothing makes a lifted
        ''' multiply yield Nothing.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("HeightMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property HeightMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("WidthMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property WidthMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("LengthMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property LengthMeters As System.Nullable(Of Double)

        ''' <summary>
        ''' The gross weight of this one package. DangerousGoodDetail keeps its own
        ''' TotalGrossWeightKilograms, and no code links the two.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("GrossWeightKilograms", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property GrossWeightKilograms As System.Nullable(Of Double)

        ''' <summary>
        ''' This is Nothing, not an empty collection, when the key is absent. On output an unset
        ''' collection is omitted, while an empty one is written as [], so the two cases look
        ''' different to the receiver.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Properties", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Properties As System.Collections.Generic.ICollection(Of PackageProperty)

    End Class

    ''' <summary>
    ''' Groups the fields describing one dangerous-goods entry. Every member is optional and none is
    ''' checked against another, so consistency between fields such as MainRisk and
    ''' ClassificationCode is left to the code that fills the object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class DangerousGoodDetail
        ''' <summary>
        ''' UnNo is a string, so leading zeros survive a round trip, which a numeric type would
        ''' drop.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("UnNo", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property UnNo As String

        <Newtonsoft.Json.JsonProperty("ExplosiveMassWeightKilograms", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ExplosiveMassWeightKilograms As System.Nullable(Of Double)

        ''' <summary>
        ''' A nested object that stays Nothing when absent. Reading NetAmount.Amount therefore needs
        ''' a null check on NetAmount before the check on Amount.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("NetAmount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property NetAmount As NetAmountDetail

        ''' <summary>
        ''' Same rule as the other collections: absent gives Nothing, and empty serializes as [].
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("AdditionalDetails", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AdditionalDetails As System.Collections.Generic.ICollection(Of DangerousGoodAdditionalDetail)

        <Newtonsoft.Json.JsonProperty("TotalGrossWeightKilograms", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TotalGrossWeightKilograms As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("TunnelRestrictionCode", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TunnelRestrictionCode As String

        <Newtonsoft.Json.JsonProperty("TransportCategory", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TransportCategory As String

        <Newtonsoft.Json.JsonProperty("SubstanceName", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property SubstanceName As String

        ''' <summary>
        ''' A separate count from PackageDetail.PackageCount and AdditionalLoadingAid.PackageCount.
        ''' Setting one does not update the others.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("AdrPackageCount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AdrPackageCount As System.Nullable(Of Integer)

        <Newtonsoft.Json.JsonProperty("AdrPackageType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AdrPackageType As String

        <Newtonsoft.Json.JsonProperty("PackagingGroup", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackagingGroup As String

        <Newtonsoft.Json.JsonProperty("ClassificationCode", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ClassificationCode As String

        <Newtonsoft.Json.JsonProperty("SubRisk3", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property SubRisk3 As String

        ''' <summary>
        ''' Stored as given. This class does not compute TotalPoints from Multiplier or from any
        ''' other member.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("TotalPoints", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TotalPoints As System.Nullable(Of Integer)

        <Newtonsoft.Json.JsonProperty("Release", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Release As String

        ''' <summary>
        ''' IsExceptedQuantity, IsLimitedQuantity and IsHighConsequenceDangerousGood are independent
        ''' nullable flags. No combination is rejected here, and each may be Nothing on its own.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("IsExceptedQuantity", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property IsExceptedQuantity As System.Nullable(Of Boolean)

        <Newtonsoft.Json.JsonProperty("IsLimitedQuantity", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property IsLimitedQuantity As System.Nullable(Of Boolean)

        <Newtonsoft.Json.JsonProperty("IsHighConsequenceDangerousGood", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property IsHighConsequenceDangerousGood As System.Nullable(Of Boolean)

        ''' <summary>
        ''' Integer-valued and nullable like TotalPoints. It is held as read, and no arithmetic on
        ''' it happens in this class.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Multiplier", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Multiplier As System.Nullable(Of Integer)

        <Newtonsoft.Json.JsonProperty("MainRisk", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property MainRisk As String

        <Newtonsoft.Json.JsonProperty("SubRisk1", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property SubRisk1 As String

        <Newtonsoft.Json.JsonProperty("SubRisk2", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property SubRisk2 As String

        ''' <summary>
        ''' Free text kept as a string. Its length or content is not limited by this class.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("TechnicalNameForNotOtherwiseSpecifiedUnNos", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TechnicalNameForNotOtherwiseSpecifiedUnNos As String

    End Class

    ''' <summary>
    ''' A type/text pair attached to a PackageDetail through its Properties collection. Like
    ''' AdditionalRemark, it keeps both values as unchecked strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class PackageProperty
        <Newtonsoft.Json.JsonProperty("PropertyType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PropertyType As String

        <Newtonsoft.Json.JsonProperty("Text", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Text As String

    End Class

    ''' <summary>
    ''' Holds an amount with its Type string. The amount is a nullable double and the type is
    ''' unchecked text, so pairing them correctly is up to the caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class NetAmountDetail
        <Newtonsoft.Json.JsonProperty("Amount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Amount As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("Type", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Type As String

    End Class

    ''' <summary>
    ''' A type/text pair used inside DangerousGoodDetail.AdditionalDetails. It has the same shape as
    ''' PackageProperty but is a distinct class, so the two cannot be swapped for each other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class DangerousGoodAdditionalDetail
        <Newtonsoft.Json.JsonProperty("AdrDetailType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AdrDetailType As String

        <Newtonsoft.Json.JsonProperty("Text", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Text As String

    End Class

    ''' <summary>
    ''' Read from the reply to an order request. Any key the reply lacks leaves the matching
    ''' property Nothing rather than causing an error, because nothing is marked required.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class OrderCreateResponse
        ''' <summary>
        ''' CustomerRef, OrderId and OrderNumber are three separate strings, and no code here ties
        ''' one to another.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("CustomerRef", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CustomerRef As String

        <Newtonsoft.Json.JsonProperty("OrderId", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property OrderId As String

        <Newtonsoft.Json.JsonProperty("OrderNumber", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property OrderNumber As String

        ''' <summary>
        ''' Barcodes is Nothing when the reply has no such key, so loop over it only after a null
        ''' check.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Barcodes", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Barcodes As System.Collections.Generic.ICollection(Of String)

        ''' <summary>
        ''' The JSON key begins with an underscore, and the property name repeats it exactly.
        ''' Renaming the property is safe only while the attribute string keeps "_links".
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("_links", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property _links As OrderCreateLinks

    End Class

End Namespace
