' ApiException, which OrderClient and TrackingClient throw for an unexpected status or an unreadable
' body, and PartnerDetails, the partner type of EdgeWayPointInformation (ZalleNor.vb).
Namespace CargoLineCustomerAPI

    ''' <summary>
    ''' Carries the HTTP status, the body text and the headers of the response that failed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NSwag", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class ApiException
        Inherits Exception

        Public ReadOnly Property StatusCode As Integer

        Public ReadOnly Property Response As String

        Public ReadOnly Property Headers As IReadOnlyDictionary(Of String, IEnumerable(Of String))

        Public Sub New(message As String, statusCode As Integer, response As String, headers As IReadOnlyDictionary(Of String, IEnumerable(Of String)), innerException As Exception)
            MyBase.New(message, innerException)
            Me.StatusCode = statusCode
            Me.Response = response
            Me.Headers = headers
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class PartnerDetails
    End Class

End Namespace
