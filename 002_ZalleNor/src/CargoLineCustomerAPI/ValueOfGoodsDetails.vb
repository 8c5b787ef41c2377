' Describes the declared value of the goods as an amount with a currency and a product group,
' serialized by Newtonsoft.Json, with each part optional.
Namespace CargoLineCustomerAPI
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class ValueOfGoodsDetails
        ''' <summary>
        ''' A Double with no currency rounding, so an amount such as 0.1 + 0.2 can show binary
        ''' rounding error when it is written out.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Amount", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Amount As System.Nullable(Of Double)

        <Newtonsoft.Json.JsonProperty("Currency", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Currency As String

        <Newtonsoft.Json.JsonProperty("ProductGroup", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ProductGroup As String

    End Class
End Namespace
