' Gives the pickup date and time window for an order in a form that Newtonsoft.Json serializes,
' with every part optional.
Namespace CargoLineCustomerAPI
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class PickupTimeDetails
        ''' <summary>
        ''' Brackets are needed because Date is a Visual Basic keyword, and the JSON name stays
        ''' "Date".
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Date", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property [Date] As System.Nullable(Of System.DateTimeOffset)

        ''' <summary>
        ''' TimeFrom and TimeUntil are plain strings that are never parsed here, so their format and
        ''' order are not checked.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("TimeFrom", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TimeFrom As String

        <Newtonsoft.Json.JsonProperty("TimeUntil", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TimeUntil As String

    End Class
End Namespace
