Namespace CargoLineCustomerAPI
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class MeasurementTotalDetails
        ''' <summary>
        ''' Nullable so that a missing weight is left out of the JSON rather than sent as 0.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("GrossWeightKilograms", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property GrossWeightKilograms As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("AreaLoadingMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AreaLoadingMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("VolumeCubicMeters", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property VolumeCubicMeters As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("AreaEuroPalletFootprints", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AreaEuroPalletFootprints As System.Nullable(Of Double)

    End Class
End Namespace
