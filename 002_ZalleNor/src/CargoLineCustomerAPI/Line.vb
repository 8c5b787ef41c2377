' Describes one goods line of an order, carrying package counts, sizes, weights, nested package
' details and dangerous-goods entries for Newtonsoft.Json serialization. The numeric members are
' nullable, so "not given" stays distinct from zero. Any member left as Nothing is dropped from
' the output, so a Line with only Content set to "x" serializes as {"Content":"x"}.
Namespace CargoLineCustomerAPI
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class Line
        <Newtonsoft.Json.JsonProperty("PackageType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageType As String

        ''' <summary>
        ''' Stays Nothing when the JSON has no PackageCount, so code that adds up counts across
        ''' lines must default or skip missing values instead of reading .Value.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("PackageCount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageCount As System.Nullable(Of Integer)

        <Newtonsoft.Json.JsonProperty("ReferenceNo", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ReferenceNo As String

        <Newtonsoft.Json.JsonProperty("Content", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Content As String

        ''' <summary>
        ''' The totals below are for the whole line, while the Package* sizes further down describe
        ''' a single package; nothing here checks that they agree.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("TotalAreaEuroPalletFootprints", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TotalAreaEuroPalletFootprints As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("TotalVolumeCubicMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TotalVolumeCubicMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("TotalGrossWeightKilograms", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TotalGrossWeightKilograms As System.Nullable(Of Double)

        ''' <summary>
        ''' Height, width and length are independent nullable doubles, so a volume computed from
        ''' them is only valid when all three have a value.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("PackageHeightMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageHeightMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("PackageWidthMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageWidthMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("PackageLengthMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageLengthMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("PackageLoadingMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageLoadingMeters As System.Nullable(Of Double)

        ''' <summary>
        ''' SubPackageType and SubPackageCount are not linked by any rule here, so either one can be
        ''' set without the other.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("SubPackageType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property SubPackageType As String

        <Newtonsoft.Json.JsonProperty("SubPackageCount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property SubPackageCount As System.Nullable(Of Integer)

        ''' <summary>
        ''' A Nothing collection is omitted from the JSON, while an empty list is written as [].
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("PackageDetails", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property PackageDetails As ICollection(Of PackageDetail)

        ''' <summary>
        ''' The same Nothing-versus-empty rule applies here, which lets a receiver tell "no list
        ''' sent" apart from an empty list.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("DangerousGoods", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property DangerousGoods As ICollection(Of DangerousGoodDetail)

    End Class
End Namespace
