' Wraps three remote order endpoints (create shipment, create pickup, fetch labels) over a
' caller-supplied HttpClient. Each async method builds its URL from BaseUrl plus a relative path
' and query or path values formatted by ConvertToString, sends the request, and merges the
' response and content headers into one dictionary. On status 200 the body goes through
' ReadObjectResponseAsync and comes back typed; any other status, or a null or unreadable body,
' raises ApiException with the status, body text and headers. Serializer settings come from one
' lazily built shared instance unless a per-instance set is present, and ReadResponseAsString
' picks whether bodies are buffered as text or streamed.
Option Explicit On

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace CargoLineCustomerAPI

    Public Class OrderClient
        ''' <summary>
        ''' Holds the base address, which the setter makes end in "/" when it is non-empty, so
        ''' relative paths such as "v1/order/shipment" can be appended directly.
        ''' </summary>
        Private _baseUrl As String
        ''' <summary>
        ''' Supplied by the caller. Every method sets disposeClient_ to False, so this class never
        ''' disposes it.
        ''' </summary>
        Private _httpClient As System.Net.Http.HttpClient
        ''' <summary>
        ''' When this is Nothing, the JsonSerializerSettings property falls back to the shared lazy
        ''' settings.
        ''' </summary>
        Private _instanceSettings As JsonSerializerSettings
        ''' <summary>
        ''' Backing field for ReadResponseAsString. Its default of False selects the streaming path
        ''' in ReadObjectResponseAsync.
        ''' </summary>
        Private _ReadResponseAsString As Boolean
        ''' <summary>
        ''' Shared by all instances. The True argument makes the Lazy thread-safe, so
        ''' CreateSerializerSettings runs at most once even with concurrent first use.
        ''' </summary>
        Private Shared _settings As Lazy(Of JsonSerializerSettings) = New Lazy(Of JsonSerializerSettings)(AddressOf CreateSerializerSettings, True)

        Public Sub New(ByVal httpClient As System.Net.Http.HttpClient)
            ' Assigns through the property rather than the field, so the trailing-slash rule in
            ' the setter also applies to the default address.
            BaseUrl = "https://customer-api.cepra.de"
            Me._httpClient = httpClient
        End Sub

        ''' <summary>
        ''' Returns default settings. Because both request bodies and responses use these, a change
        ''' here affects serialization and deserialization for every instance.
        ''' </summary>
        Private Shared Function CreateSerializerSettings() As JsonSerializerSettings
            Dim settings As JsonSerializerSettings = New JsonSerializerSettings()
            Return settings
        End Function

        Public Property BaseUrl As String
            Get
                Return _baseUrl
            End Get
            Set(ByVal value As String)
                _baseUrl = value
                If Not String.IsNullOrEmpty(_baseUrl) AndAlso Not _baseUrl.EndsWith("/") Then _baseUrl += "/"
            End Set
        End Property

        Protected ReadOnly Property JsonSerializerSettings As JsonSerializerSettings
            Get
                ' Per-instance settings take precedence. Only when they are Nothing is the shared
                ' Lazy value forced.
                Return If(_instanceSettings, _settings.Value)
            End Get
        End Property

        ''' <summary>Creates a new shipment order.</summary>
        Public Overridable Function PostCreateShipmentAsync(ByVal order As OrderCreateRequest, ByVal generateBarcodes As Boolean, ByVal allowManualEditing As Boolean, ByVal orderType As String) As Task(Of OrderCreateResponse)
            ' Convenience overload that runs the full method with no way to cancel.
            Return PostCreateShipmentAsync(order, generateBarcodes, allowManualEditing, orderType, System.Threading.CancellationToken.None)
        End Function

        ''' <summary>Creates a new pickup order.</summary>
        Public Overridable Function PostCreatePickupAsync(ByVal order As OrderCreateRequest, ByVal generateBarcodes As Boolean, ByVal allowManualEditing As Boolean, ByVal orderType As String) As Task(Of OrderCreateResponse)
            Return PostCreatePickupAsync(order, generateBarcodes, allowManualEditing, orderType, System.Threading.CancellationToken.None)
        End Function

        ''' <summary>Gets cargo line labels for the given order id.</summary>
        Public Overridable Function GetLabelsAsync(ByVal orderId As Guid, ByVal format As String) As Task(Of Object)
            Return GetLabelsAsync(orderId, format, System.Threading.CancellationToken.None)
        End Function

        Public Property ReadResponseAsString As Boolean
            Get
                Return _ReadResponseAsString
            End Get
            Set(ByVal value As Boolean)
                _ReadResponseAsString = value
            End Set
        End Property

        ''' <summary>
        ''' Formats one value as URL text using the given culture; callers always pass the invariant
        ''' culture and escape the result themselves. Nothing becomes "". An enum yields its
        ''' EnumMember value if that attribute is present, otherwise its underlying number, so an
        ''' enum member without the attribute is sent as e.g. "2" rather than its name. A Boolean
        ''' becomes "true"/"false", a Byte() becomes Base64, a String() is comma-joined, and any
        ''' other array is converted element by element and joined, e.g. {1, 2, 3} gives "1,2,3".
        ''' </summary>
        Private Function ConvertToString(ByVal value As Object, ByVal cultureInfo As System.Globalization.CultureInfo) As String
            If value Is Nothing Then Return ""

            If TypeOf value Is [Enum] Then
                ' GetName returns Nothing for a value with no defined member. That case skips this
                ' block and reaches the general Convert.ToString at the end.
                Dim name = [Enum].GetName(value.GetType(), value)
                If Not Object.Equals(name, Nothing) Then
                    Dim field = System.Reflection.IntrospectionExtensions.GetTypeInfo(value.GetType()).GetDeclaredField(name)
                    If field IsNot Nothing Then
                        Dim attribute = TryCast(System.Reflection.CustomAttributeExtensions.GetCustomAttribute(field, GetType(System.Runtime.Serialization.EnumMemberAttribute)), System.Runtime.Serialization.EnumMemberAttribute)
                        ' If the attribute is present but its Value is Nothing, the member name is
                        ' used instead.
                        If attribute IsNot Nothing Then Return If(Not Object.Equals(attribute.Value, Nothing), attribute.Value, name)
                    End If

                    ' Converts to the underlying integral type first so the number, not the member
                    ' name, is returned.
                    Dim converted = System.Convert.ToString(System.Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()), cultureInfo))
                    Return If(Object.Equals(converted, Nothing), String.Empty, converted)
                End If
            ElseIf TypeOf value Is Boolean Then
                ' Convert.ToString gives "True"/"False", so it is lowered to match the JSON-style
                ' literals.
                Return System.Convert.ToString(CType(value, Boolean), cultureInfo).ToLowerInvariant()
            ElseIf TypeOf value Is Byte() Then
                Return System.Convert.ToBase64String(CType(value, Byte()))
            ElseIf TypeOf value Is String() Then
                Return [String].Join(",", CType(value, String()))
            ElseIf value.GetType().IsArray Then
                Dim valueArray = CType(value, Array)
                Dim valueTextArray = New String(valueArray.Length - 1) {}
                For i As Integer = 0 To valueArray.Length - 1
                    ' Recursion lets nested or enum elements follow the same rules as single
                    ' values.
                    valueTextArray(i) = ConvertToString(valueArray.GetValue(i), cultureInfo)
                Next

                Return [String].Join(",", valueTextArray)
            End If

            ' Covers remaining types such as Guid, which produces the hyphenated 36-character
            ' form.
            Dim result = System.Convert.ToString(value, cultureInfo)
            Return If(Object.Equals(result, Nothing), "", result)
        End Function

        ''' <summary>
        ''' Pairs a deserialized body with its raw text. The text is filled only when
        ''' ReadResponseAsString is True and is String.Empty in streaming mode. Object is declared
        ''' As Object, so the calling methods return it through an implicit conversion to their
        ''' result type.
        ''' </summary>
        Protected Structure ObjectResponseResult(Of T)
            Public Sub New(ByVal responseObject As T, ByVal responseText As String)
                Me.Object = responseObject
                Me.text = responseText
            End Sub

            Public [Object] As Object
            Public text As Object
        End Structure

        ''' <summary>Creates a new shipment order.</summary>
        Public Overridable Async Function PostCreateShipmentAsync(ByVal order As OrderCreateRequest, ByVal generateBarcodes As Boolean, ByVal allowManualEditing As Boolean, ByVal orderType As String, ByVal cancellationToken As System.Threading.CancellationToken) As Task(Of OrderCreateResponse)
            ' Rejects a missing order before any request object or network call is created.
            If order Is Nothing Then Throw New System.ArgumentNullException("order")

            Dim client_ = _httpClient
            Dim disposeClient_ = False
            Try
                ' The Using disposes the request, and with it the StringContent assigned below,
                ' after the response has been handled.
                Using request_ = New System.Net.Http.HttpRequestMessage()
                    ' The order is serialized with the same settings that will later deserialize
                    ' the response.
                    Dim content_ = New System.Net.Http.StringContent(JsonConvert.SerializeObject(order, JsonSerializerSettings))
                    content_.Headers.ContentType = System.Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")
                    request_.Content = content_
                    request_.Method = New System.Net.Http.HttpMethod("POST")
                    request_.Headers.Accept.Add(System.Net.Http.Headers.MediaTypeWithQualityHeaderValue.Parse("application/json"))

                    Dim urlBuilder_ = New System.Text.StringBuilder()
                    If Not String.IsNullOrEmpty(_baseUrl) Then urlBuilder_.Append(_baseUrl)

                    urlBuilder_.Append("v1/order/shipment")
                    urlBuilder_.Append("?"c)
                    ' Each query pair is appended with a trailing "&". Names and values are
                    ' escaped separately so that "=" and "&" stay as separators.
                    urlBuilder_.Append(System.Uri.EscapeDataString("generateBarcodes")).Append("="c).Append(System.Uri.EscapeDataString(ConvertToString(generateBarcodes, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)

                    urlBuilder_.Append(System.Uri.EscapeDataString("allowManualEditing")).Append("="c).Append(System.Uri.EscapeDataString(ConvertToString(allowManualEditing, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
                    ' orderType is omitted only when it is Nothing; an empty string is still sent
                    ' as "orderType=".
                    If Not Object.Equals(orderType, Nothing) Then urlBuilder_.Append(System.Uri.EscapeDataString("orderType")).Append("="c).Append(System.Uri.EscapeDataString(ConvertToString(orderType, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)

                    ' Removes the last character. Because two pairs are always appended, this is
                    ' always a trailing "&": e.g.
                    ' "...shipment?generateBarcodes=true&allowManualEditing=false&" loses its
                    ' final "&".
                    urlBuilder_.Length -= 1
                    request_.RequestUri = New System.Uri(urlBuilder_.ToString(), System.UriKind.RelativeOrAbsolute)
                    ' ResponseHeadersRead completes once headers arrive and leaves the body on the
                    ' connection, so the body must be read before the Finally disposes the
                    ' response.
                    Dim response_ = Await client_.SendAsync(request_, System.Net.Http.HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
                    Dim disposeResponse_ = True
                    Try
                        ' Response headers go in first and content headers second, so a content
                        ' header with the same key overwrites the earlier entry.
                        Dim headers_ = New System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.IEnumerable(Of String))
                        For Each item_ In response_.Headers
                            headers_(item_.Key) = item_.Value
                        Next

                        If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
                            For Each item_ In response_.Content.Headers
                                headers_(item_.Key) = item_.Value
                            Next
                        End If

                        Dim status_ = CType(response_.StatusCode, Integer)
                        ' Only 200 counts as success; any other status, including other 2xx codes,
                        ' goes to the error branch.
                        If status_ = 200 Then
                            Dim objectResponse_ = Await ReadObjectResponseAsync(Of OrderCreateResponse)(response_, headers_, cancellationToken).ConfigureAwait(False)
                            ' A body that deserializes to Nothing, such as a literal JSON null, is
                            ' treated as an error. In streaming mode the exception's text is
                            ' empty.
                            If objectResponse_.Object Is Nothing Then
                                Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.text, headers_, Nothing)
                            End If

                            Return objectResponse_.Object
                        Else

                            ' The error body is read as text here regardless of
                            ' ReadResponseAsString, so the exception can carry it.
                            Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))

                            Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
                        End If
                    Finally
                        ' disposeResponse_ is always True, so the response is released whether the
                        ' method returns or throws.
                        If disposeResponse_ Then response_.Dispose()
                    End Try
                End Using
            Finally
                If disposeClient_ Then client_.Dispose()
            End Try
        End Function

        ''' <summary>Creates a new pickup order.</summary>
        Public Overridable Async Function PostCreatePickupAsync(ByVal order As OrderCreateRequest, ByVal generateBarcodes As Boolean, ByVal allowManualEditing As Boolean, ByVal orderType As String, ByVal cancellationToken As System.Threading.CancellationToken) As Task(Of OrderCreateResponse)
            ' Same flow as PostCreateShipmentAsync; only the endpoint path differs, so a change to
            ' one method usually needs the same change in the other.
            If order Is Nothing Then Throw New System.ArgumentNullException("order")

            Dim client_ = _httpClient
            Dim disposeClient_ = False
            Try
                Using request_ = New System.Net.Http.HttpRequestMessage()
                    Dim content_ = New System.Net.Http.StringContent(JsonConvert.SerializeObject(order, JsonSerializerSettings))
                    content_.Headers.ContentType = System.Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")
                    request_.Content = content_
                    request_.Method = New System.Net.Http.HttpMethod("POST")
                    request_.Headers.Accept.Add(System.Net.Http.Headers.MediaTypeWithQualityHeaderValue.Parse("application/json"))

                    Dim urlBuilder_ = New System.Text.StringBuilder()
                    If Not String.IsNullOrEmpty(_baseUrl) Then urlBuilder_.Append(_baseUrl)

                    urlBuilder_.Append("v1/order/pickup")
                    urlBuilder_.Append("?"c)
                    urlBuilder_.Append(System.Uri.EscapeDataString("generateBarcodes")).Append("="c).Append(System.Uri.EscapeDataString(ConvertToString(generateBarcodes, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)

                    urlBuilder_.Append(System.Uri.EscapeDataString("allowManualEditing")).Append("="c).Append(System.Uri.EscapeDataString(ConvertToString(allowManualEditing, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
                    ' As in the shipment call, a Nothing orderType drops the pair and the trailing
                    ' "&" is removed afterwards.
                    If Not Object.Equals(orderType, Nothing) Then urlBuilder_.Append(System.Uri.EscapeDataString("orderType")).Append("="c).Append(System.Uri.EscapeDataString(ConvertToString(orderType, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)

                    ' Always strips an "&", since the two Boolean pairs are always present.
                    urlBuilder_.Length -= 1
                    request_.RequestUri = New System.Uri(urlBuilder_.ToString(), System.UriKind.RelativeOrAbsolute)
                    Dim response_ = Await client_.SendAsync(request_, System.Net.Http.HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
                    Dim disposeResponse_ = True
                    Try
                        Dim headers_ = New System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.IEnumerable(Of String))
                        For Each item_ In response_.Headers
                            headers_(item_.Key) = item_.Value
                        Next

                        If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
                            For Each item_ In response_.Content.Headers
                                headers_(item_.Key) = item_.Value
                            Next
                        End If

                        Dim status_ = CType(response_.StatusCode, Integer)
                        ' As for shipments, any status other than 200 becomes an ApiException
                        ' carrying the body text and headers.
                        If status_ = 200 Then
                            Dim objectResponse_ = Await ReadObjectResponseAsync(Of OrderCreateResponse)(response_, headers_, cancellationToken).ConfigureAwait(False)
                            If objectResponse_.Object Is Nothing Then
                                Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.text, headers_, Nothing)
                            End If

                            Return objectResponse_.Object
                        Else

                            Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))

                            Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
                        End If
                    Finally
                        If disposeResponse_ Then response_.Dispose()
                    End Try
                End Using
            Finally
                If disposeClient_ Then client_.Dispose()
            End Try
        End Function

        ''' <summary>Gets cargo line labels for the given order id.</summary>
        Public Overridable Async Function GetLabelsAsync(ByVal orderId As Guid, ByVal format As String, ByVal cancellationToken As System.Threading.CancellationToken) As Task(Of Object)
            ' format becomes a path segment, so it cannot be omitted. orderId is a Guid value type
            ' and has no Nothing case.
            If Object.Equals(format, Nothing) Then Throw New System.ArgumentNullException("format")

            Dim client_ = _httpClient
            Dim disposeClient_ = False
            Try
                Using request_ = New System.Net.Http.HttpRequestMessage()
                    request_.Method = New System.Net.Http.HttpMethod("GET")
                    request_.Headers.Accept.Add(System.Net.Http.Headers.MediaTypeWithQualityHeaderValue.Parse("application/json"))

                    Dim urlBuilder_ = New System.Text.StringBuilder()
                    If Not String.IsNullOrEmpty(_baseUrl) Then urlBuilder_.Append(_baseUrl)

                    ' No query string is built here, so there is no trailing separator to trim.
                    urlBuilder_.Append("v1/order/label/")
                    urlBuilder_.Append(System.Uri.EscapeDataString(ConvertToString(orderId, System.Globalization.CultureInfo.InvariantCulture)))
                    urlBuilder_.Append("/"c)
                    urlBuilder_.Append(System.Uri.EscapeDataString(ConvertToString(format, System.Globalization.CultureInfo.InvariantCulture)))
                    ' The format value forms the file name, e.g. format "a4" yields
                    ' ".../label/<id>/a4.pdf".
                    urlBuilder_.Append(".pdf")

                    request_.RequestUri = New System.Uri(urlBuilder_.ToString(), System.UriKind.RelativeOrAbsolute)
                    Dim response_ = Await client_.SendAsync(request_, System.Net.Http.HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
                    Dim disposeResponse_ = True
                    Try
                        Dim headers_ = New System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.IEnumerable(Of String))
                        For Each item_ In response_.Headers
                            headers_(item_.Key) = item_.Value
                        Next

                        If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
                            For Each item_ In response_.Content.Headers
                                headers_(item_.Key) = item_.Value
                            Next
                        End If

                        Dim status_ = CType(response_.StatusCode, Integer)
                        If status_ = 200 Then
                            ' Deserializing as Object gives Newtonsoft's loose result, a JObject,
                            ' JArray or primitive depending on the JSON. A body that is not valid
                            ' JSON makes ReadObjectResponseAsync throw ApiException.
                            Dim objectResponse_ = Await ReadObjectResponseAsync(Of Object)(response_, headers_, cancellationToken).ConfigureAwait(False)
                            If objectResponse_.Object Is Nothing Then
                                Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.text, headers_, Nothing)
                            End If

                            Return objectResponse_.Object
                        Else

                            Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))

                            Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
                        End If
                    Finally
                        If disposeResponse_ Then response_.Dispose()
                    End Try
                End Using
            Finally
                If disposeClient_ Then client_.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Shared by all three endpoints to turn a successful response body into T, either from a
        ''' buffered string or from the stream. Any JsonException is wrapped in ApiException with
        ''' the status code and headers.
        ''' </summary>
        Protected Overridable Async Function ReadObjectResponseAsync(Of T)(ByVal response As System.Net.Http.HttpResponseMessage, ByVal headers As System.Collections.Generic.IReadOnlyDictionary(Of String, System.Collections.Generic.IEnumerable(Of String)), ByVal cancellationToken As System.Threading.CancellationToken) As Task(Of ObjectResponseResult(Of T))
            ' A missing response or content yields (Nothing, ""), which callers then report as an
            ' unexpected null response.
            If response Is Nothing OrElse response.Content Is Nothing Then Return New ObjectResponseResult(Of T)(Nothing, String.Empty)

            If ReadResponseAsString Then
                ' Buffering the whole body costs memory but keeps the raw text available for the
                ' result and for error reports.
                Dim responseText = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                Try
                    Dim typedBody = JsonConvert.DeserializeObject(Of T)(responseText, JsonSerializerSettings)
                    Return New ObjectResponseResult(Of T)(typedBody, responseText)
                Catch exception As JsonException
                    Dim message = "Could not deserialize the response body string as " & GetType(T).FullName & "."
                    ' The original JsonException is kept as the inner exception, along with the
                    ' text that failed to parse.
                    Throw New ApiException(message, CType(response.StatusCode, Integer), responseText, headers, exception)
                End Try
            Else

                Try

                    ' Streaming deserializes without holding the full body as a string, which is
                    ' why no text is available for diagnostics.
                    Using responseStream = Await response.Content.ReadAsStreamAsync().ConfigureAwait(False)
                        Using streamReader = New System.IO.StreamReader(responseStream)
                            Using jsonTextReader = New JsonTextReader(streamReader)
                                Dim serializer = JsonSerializer.Create(JsonSerializerSettings)
                                Dim typedBody = serializer.Deserialize(Of T)(jsonTextReader)
                                ' Returning inside the nested Using blocks still disposes the JSON
                                ' reader, stream reader and stream in reverse order.
                                Return New ObjectResponseResult(Of T)(typedBody, String.Empty)
                            End Using
                        End Using
                    End Using
                Catch exception As JsonException
                    Dim message = "Could not deserialize the response body stream as " & GetType(T).FullName & "."
                    ' Unlike the string path, the exception here carries an empty body, because
                    ' the stream has already been consumed.
                    Throw New ApiException(message, CType(response.StatusCode, Integer), String.Empty, headers, exception)
                End Try
            End If
        End Function

    End Class

End Namespace
