' Pairs a code with free text, an optional date and an optional time window, and
' OrderCreateRequest holds these in its TextCodes collection. All members are optional, and those
' left as Nothing are omitted from the JSON.
Namespace CargoLineCustomerAPI
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class TextCode
        <Newtonsoft.Json.JsonProperty("Code", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Code As String

        <Newtonsoft.Json.JsonProperty("Text", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Text As String

        ''' <summary>
        ''' Bracketed because Date is a Visual Basic keyword. Like TimeFrom and TimeUntil, this has
        ''' the same shape as the PickupTimeDetails members, and no rule here ties it to the Code.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Date", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property [Date] As System.Nullable(Of System.DateTimeOffset)

        <Newtonsoft.Json.JsonProperty("TimeFrom", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TimeFrom As String

        <Newtonsoft.Json.JsonProperty("TimeUntil", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TimeUntil As String

    End Class
End Namespace
