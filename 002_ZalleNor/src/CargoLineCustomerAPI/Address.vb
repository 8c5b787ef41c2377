' Holds one address of an order as a plain data object that Newtonsoft.Json maps to and from JSON
' by the property names in its attributes. It has no logic of its own, and OrderCreateRequest
' carries a collection of these in its Addresses property. Every property may be left as Nothing,
' and a Nothing value is left out of the serialized JSON rather than written as null.
Namespace CargoLineCustomerAPI
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class Address
        ''' <summary>
        ''' Free text with no validation here, so any check on which address types are accepted
        ''' belongs to the code that fills this object.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("AddressType", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AddressType As String

        <Newtonsoft.Json.JsonProperty("AddressNumberOrMatchCode", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property AddressNumberOrMatchCode As String

        ''' <summary>
        ''' Name1 and Name2 are separate strings with no length or content rule here, so splitting a
        ''' long name between them is the caller's job.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("Name1", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Name1 As String

        <Newtonsoft.Json.JsonProperty("Name2", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Name2 As String

        <Newtonsoft.Json.JsonProperty("Street", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Street As String

        ''' <summary>
        ''' The value is passed through as is, and nothing here checks that it is a two-letter code.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("CountryCodeIso2", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CountryCodeIso2 As String

        <Newtonsoft.Json.JsonProperty("ZipCode", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ZipCode As String

        <Newtonsoft.Json.JsonProperty("City", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property City As String

        <Newtonsoft.Json.JsonProperty("TownArea", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TownArea As String

        ''' <summary>
        ''' A Nothing collection is omitted from the JSON, but an empty list is still written as [],
        ''' so the two states reach the receiver differently.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("ContactInformation", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ContactInformation As ICollection(Of AddressContactInformation)

    End Class
End Namespace
