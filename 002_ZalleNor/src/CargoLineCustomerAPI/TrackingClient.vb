' Wraps a remote tracking HTTP API. Each public Async method builds a GET URL from BaseUrl, a
' fixed path, optional route values and optional query pairs, sends it with the injected
' HttpClient and turns the JSON reply into a typed result. Values placed in the URL pass through
' ConvertToString and then Uri.EscapeDataString. A 200 reply goes to ReadObjectResponseAsync,
' which deserializes with the JsonSerializerSettings property, either from a buffered string or
' straight from the stream depending on ReadResponseAsString. Any other status, a missing or null
' body, or malformed JSON ends in an ApiException carrying the status, the merged headers and,
' where it was read, the body text. BaseUrl and ReadResponseAsString are read on each call, so
' setting them changes every request that starts afterwards.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace CargoLineCustomerAPI

	''' <summary>
	''' Request, response and header objects are locals of each call, so one instance can serve many
	''' calls; the fields hold only the base URL, the client, the settings and the string-mode flag.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("NSwag", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
	Public Class TrackingClient
        ''' <summary>
        ''' Always either empty, Nothing or ending in "/", because it is written only through the
        ''' BaseUrl setter.
        ''' </summary>
        Private _baseUrl As String
		Private _httpClient As HttpClient
        ''' <summary>
        ''' When Nothing, the JsonSerializerSettings property falls back to the shared settings.
        ''' </summary>
        Private _instanceSettings As JsonSerializerSettings

		''' <summary>
		''' Selects the read path in ReadObjectResponseAsync. It defaults to False, so bodies are
		''' streamed and their text is not kept for error reports.
		''' </summary>
		Private _ReadResponseAsString As Boolean

        ''' <summary>
        ''' One settings object shared by all instances and built on first use; the True argument
        ''' makes Lazy build it thread-safely, so concurrent first calls get the same instance.
        ''' </summary>
        Private Shared _settings As New Lazy(Of JsonSerializerSettings)(AddressOf CreateSerializerSettings, True)

        ''' <summary>
        ''' The base URL goes through the property so the trailing-slash rule applies. The
        ''' HttpClient is only kept: disposeClient_ starts False in every call, so no method here
        ''' disposes it.
        ''' </summary>
        Public Sub New(ByVal httpClient As HttpClient)
            BaseUrl = "https://customer-api.cepra.de"
            _httpClient = httpClient
        End Sub

		''' <summary>
		''' Returns Newtonsoft defaults, so member matching, date handling and missing members
		''' follow the library's default behaviour.
		''' </summary>
		Private Shared Function CreateSerializerSettings() As JsonSerializerSettings
			Return New JsonSerializerSettings()
		End Function

		Public Property BaseUrl() As String
			Get
                Return _baseUrl
            End Get
			Set(ByVal value As String)
                _baseUrl = value
                ' The slash lets relative paths append as child segments; for example, "api"
                ' becomes "api/", and the last-search path then yields
                ' "api/v1/tracking/search/last". Empty or Nothing is left as is, so request URLs
                ' then start at the path itself.
                If (Not String.IsNullOrEmpty(_baseUrl)) AndAlso (Not _baseUrl.EndsWith("/")) Then
                    _baseUrl &= "/"
                End If
            End Set
		End Property

		Protected ReadOnly Property JsonSerializerSettings() As JsonSerializerSettings
			Get
				' Read by both branches of ReadObjectResponseAsync on every deserialization.
				Return If(_instanceSettings, _settings.Value)
			End Get
		End Property

		''' <summary>
		''' Search for last shipments
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Function SearchLastAsync(ByVal continuationToken As String, ByVal reference As String, ByVal direction As String, ByVal sscc As String, ByVal maxHits As Integer?) As Task(Of SearchResponse)
			' Forwards CancellationToken.None, so a call made through this overload cannot be
			' cancelled; the full overload below does the work.
			Return SearchLastAsync(continuationToken, reference, direction, sscc, maxHits, CancellationToken.None)
		End Function

		''' <summary>
		''' Search by requested pickup date
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Function SearchPickupDateAsync(ByVal [date] As System.DateTimeOffset, ByVal continuationToken As String, ByVal reference As String, ByVal direction As String, ByVal sscc As String, ByVal maxHits As Integer?) As Task(Of SearchResponse)
			Return SearchPickupDateAsync([date], continuationToken, reference, direction, sscc, maxHits, CancellationToken.None)
		End Function

		''' <summary>
		''' Search by requested delivery date
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Function SearchDeliveryDateAsync(ByVal [date] As System.DateTimeOffset, ByVal continuationToken As String, ByVal reference As String, ByVal direction As String, ByVal sscc As String, ByVal maxHits As Integer?) As Task(Of SearchResponse)
			Return SearchDeliveryDateAsync([date], continuationToken, reference, direction, sscc, maxHits, CancellationToken.None)
		End Function

		''' <summary>
		''' Returns a single item
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Function GetDetailsAsync(ByVal id As System.Guid) As Task(Of SearchResultItem)
			Return GetDetailsAsync(id, CancellationToken.None)
		End Function

		''' <summary>
		''' Returns a list of dispatch events and proof of delivery if available
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Function GetTrackingDataByCustomerRefAsync(ByVal reference As String) As Task(Of TrackingConsignmentResponse)
			' Nothing is checked here; a Nothing reference reaches the full overload, which throws
			' ArgumentNullException before any request is sent.
			Return GetTrackingDataByCustomerRefAsync(reference, CancellationToken.None)
		End Function

		Public Property ReadResponseAsString() As Boolean
			Get
				Return _ReadResponseAsString
			End Get
			Set(ByVal value As Boolean)
				_ReadResponseAsString = value
			End Set
		End Property

        ''' <summary>
        ''' Produces the text form of a URL value in the given culture; Nothing becomes an empty
        ''' string. Callers escape the result, so this method only decides the text.
        ''' </summary>
        Private Function ConvertToString(ByVal value As Object, ByVal cultureInfo As System.Globalization.CultureInfo) As String
            If (value Is Nothing) Then
                Return ""
            End If
            ' An enum uses its EnumMember value when the member carries that attribute, or its
            ' name if the attribute's Value is Nothing. Without the attribute, the underlying
            ' number is sent, not the name. A value matching no declared member has no name and
            ' falls through to the general conversion at the end.
            If (TypeOf value Is System.Enum) Then
                Dim name = System.Enum.GetName(value.GetType(), value)
                If (name IsNot Nothing) Then
                    Dim field = System.Reflection.IntrospectionExtensions.GetTypeInfo(value.GetType()) _
                      .GetDeclaredField(name)
                    If (Not field Is Nothing) Then
                        Dim attribute = TryCast(System.Reflection.CustomAttributeExtensions.GetCustomAttribute(field, GetType(System.Runtime.Serialization.EnumMemberAttribute)),
                          System.Runtime.Serialization.EnumMemberAttribute)
                        If (Not attribute Is Nothing) Then
                            Return If(attribute.Value IsNot Nothing, attribute.Value, name)
                        End If
                    End If
                    ' For example, a member with underlying value 2 and no EnumMember attribute
                    ' gives "2".
                    Dim converted = System.Convert.ToString(System.Convert.ChangeType(value, System.Enum.GetUnderlyingType(value.GetType()), cultureInfo))
                    Return If(converted Is Nothing, String.Empty, converted)
                End If
            ElseIf (TypeOf value Is Boolean) Then
                ' Convert.ToString yields "True" or "False"; lowering gives "true" or "false".
                Return System.Convert.ToString(CType(value, Boolean), cultureInfo).ToLowerInvariant()
            ElseIf (TypeOf value Is Byte()) Then
                ' Byte arrays become one Base64 string instead of a comma list.
                Return System.Convert.ToBase64String(CType(value, Byte()))
            ElseIf (TypeOf value Is String()) Then
                ' Elements are joined as they are; for example, {"a","b"} gives "a,b".
                Return String.Join(",", CType(value, String()))
            ElseIf (value.GetType().IsArray) Then
                ' Other arrays convert each element recursively; for example, an Integer array {1,
                ' 2} gives "1,2", and a Nothing element in an Object array adds an empty entry, as
                ' in "1,".
                Dim valueArray = CType(value, System.Array)
                Dim valueTextArray = New String((valueArray.Length) - 1) {}
                For i = 0 To valueArray.Length - 1
                    valueTextArray(i) = ConvertToString(valueArray.GetValue(i), cultureInfo)
                Next
                Return String.Join(",", valueTextArray)
            End If
            ' Everything else, including numbers, Guids and boxed nullable values, uses
            ' Convert.ToString with the culture. With InvariantCulture, a Decimal 1.5 prints "1.5"
            ' on any machine, and maxHits 25 prints "25".
            Dim result = System.Convert.ToString(value, cultureInfo)
            Return If(result Is Nothing, "", result)
        End Function

		''' <summary>
		''' Pairs a deserialized body with the raw text it came from; the text is empty when the
		''' body was streamed, so errors raised later then carry no body.
		''' </summary>
		Protected Structure ObjectResponseResult(Of T)
			Public Sub New(ByVal responseObject As T, ByVal responseText As String)
                [Object] = responseObject
                text = responseText
            End Sub

			''' <summary>
			''' Declared as Object rather than T, so a caller's Return of this field is converted to
			''' the declared result type at run time under Option Strict Off.
			''' </summary>
			Public [Object] As Object
			Public text As Object
		End Structure

		''' <summary>
		''' Search for last shipments
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Async Function SearchLastAsync(ByVal continuationToken As String, ByVal reference As String, ByVal direction As String, ByVal sscc As String, ByVal maxHits As Integer?, ByVal cancellationToken As CancellationToken) As Task(Of SearchResponse)

			Dim client_ = _httpClient
			Dim disposeClient_ = False
			Try
				' The Using disposes the request once the response has been handled or an
				' exception leaves the block.
				Using request_ = New HttpRequestMessage()
					request_.Method = New HttpMethod("GET")
					request_.Headers.Accept.Add(MediaTypeWithQualityHeaderValue.Parse("application/json"))

					Dim urlBuilder_ = New StringBuilder()
					If Not String.IsNullOrEmpty(_baseUrl) Then
						urlBuilder_.Append(_baseUrl)
					End If
					' The "?" is always appended and is removed later, together with the final
					' "&", when no parameters follow.
					urlBuilder_.Append("v1/tracking/search/last")
					urlBuilder_.Append("?"c)
					' Each parameter is added only when not Nothing, so an empty string is still
					' sent, as in "continuationToken=". Name and value are escaped separately, so
					' an "&" or "=" inside a value cannot split the pair.
					If continuationToken IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("continuationToken")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(continuationToken, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If reference IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("reference")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(reference, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If direction IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("direction")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(direction, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If sscc IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("sscc")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(sscc, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If maxHits IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("maxHits")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(maxHits, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					' Drops the last character, which is either the lone "?" or the trailing "&".
					' For example, "…/last?reference=A%20B&maxHits=5&" becomes
					' "…/last?reference=A%20B&maxHits=5", and "…/last?" becomes "…/last".
					urlBuilder_.Length = urlBuilder_.Length - 1
					Dim url_ = urlBuilder_.ToString()
					' RelativeOrAbsolute accepts both a full URL, when BaseUrl is absolute, and a
					' bare path, when BaseUrl is empty; HttpClient resolves a relative one against
					' its BaseAddress.
					request_.RequestUri = New Uri(url_, UriKind.RelativeOrAbsolute)

					' ResponseHeadersRead returns once the headers arrive and leaves the body
					' unread. That lets ReadObjectResponseAsync stream it, and it is why the
					' response must be disposed in the Finally below.
					Dim response_ = Await client_.SendAsync(request_, HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
					Dim disposeResponse_ = True
					Try

						' The merged header map is passed to the reader and to every ApiException.
						' Content headers are copied second, so a key present in both sets ends up
						' with the content value.
						Dim headers_ = New Dictionary(Of String, IEnumerable(Of String))
						For Each item_ In response_.Headers
							headers_(item_.Key) = item_.Value
						Next

						' Guards the content-header loop for responses that carry no content.
						If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
							For Each item_ In response_.Content.Headers
								headers_(item_.Key) = item_.Value
							Next
						End If

						' Only exactly 200 counts as success; 201, 204 and every other status go
						' to the error branch.
						Dim status_ = CInt(response_.StatusCode)
						If status_ = 200 Then

							' No content, or a JSON body of null, yields Nothing and is reported
							' as an error rather than returned.
							Dim objectResponse_ = Await ReadObjectResponseAsync(Of SearchResponse)(response_, headers_, cancellationToken).ConfigureAwait(False)
							If objectResponse_.Object Is Nothing Then
								Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.Text, headers_, Nothing)
							End If
							' Under Option Strict Off, this Object is converted to SearchResponse
							' at run time on return.
							Return objectResponse_.Object
						Else

							' The body is read as text only for the error report; when there is no
							' content, the text passed on is Nothing.
							Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
						End If
					Finally
						' disposeResponse_ is never cleared in this method, so the response is
						' disposed after the body has been read or the exception built.
						If disposeResponse_ Then
							response_.Dispose()
						End If
					End Try
				End Using
            Finally
                If disposeClient_ Then
                    client_.Dispose()
                End If
            End Try
        End Function
		''' <summary>
		''' Search by requested pickup date
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Async Function SearchPickupDateAsync(ByVal [date] As System.DateTimeOffset, ByVal continuationToken As String, ByVal reference As String, ByVal direction As String, ByVal sscc As String, ByVal maxHits As Integer?, ByVal cancellationToken As CancellationToken) As Task(Of SearchResponse)

			Dim client_ = _httpClient
			Dim disposeClient_ = False
			Try
				Using request_ = New HttpRequestMessage()
					request_.Method = New HttpMethod("GET")
					request_.Headers.Accept.Add(MediaTypeWithQualityHeaderValue.Parse("application/json"))

					Dim urlBuilder_ = New StringBuilder()
					If Not String.IsNullOrEmpty(_baseUrl) Then
						urlBuilder_.Append(_baseUrl)
					End If
					' The date becomes a path segment, not a query value, so it is always present.
					urlBuilder_.Append("v1/tracking/search/requestedPickupDate/")
					' The sortable "s" pattern (year-month-day, "T", hour:minute:second) drops the
					' offset and fractional seconds, and the colons are then escaped to %3A. Two
					' DateTimeOffset values for the same instant at different offsets therefore
					' give different segments.
					urlBuilder_.Append(Uri.EscapeDataString([date].ToString("s", System.Globalization.CultureInfo.InvariantCulture)))
					urlBuilder_.Append("?"c)
					If continuationToken IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("continuationToken")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(continuationToken, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If reference IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("reference")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(reference, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If direction IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("direction")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(direction, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If sscc IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("sscc")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(sscc, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If maxHits IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("maxHits")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(maxHits, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					' Same trim as in SearchLastAsync; the date segment is never cut because at
					' least the "?" follows it.
					urlBuilder_.Length = urlBuilder_.Length - 1
					Dim url_ = urlBuilder_.ToString()
					request_.RequestUri = New Uri(url_, UriKind.RelativeOrAbsolute)

					Dim response_ = Await client_.SendAsync(request_, HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
					Dim disposeResponse_ = True
					Try

						Dim headers_ = New Dictionary(Of String, IEnumerable(Of String))
						For Each item_ In response_.Headers
							headers_(item_.Key) = item_.Value
						Next

						If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
							For Each item_ In response_.Content.Headers
								headers_(item_.Key) = item_.Value
							Next
						End If

						Dim status_ = CInt(response_.StatusCode)
						If status_ = 200 Then

							Dim objectResponse_ = Await ReadObjectResponseAsync(Of SearchResponse)(response_, headers_, cancellationToken).ConfigureAwait(False)
							If objectResponse_.Object Is Nothing Then
								Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.Text, headers_, Nothing)
							End If
							Return objectResponse_.Object
						Else

							Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
						End If
					Finally
						If disposeResponse_ Then
							response_.Dispose()
						End If
					End Try
				End Using
            Finally
                If disposeClient_ Then
                    client_.Dispose()
                End If
            End Try
        End Function
		''' <summary>
		''' Search by requested delivery date
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Async Function SearchDeliveryDateAsync(ByVal [date] As System.DateTimeOffset, ByVal continuationToken As String, ByVal reference As String, ByVal direction As String, ByVal sscc As String, ByVal maxHits As Integer?, ByVal cancellationToken As CancellationToken) As Task(Of SearchResponse)

			Dim client_ = _httpClient
			Dim disposeClient_ = False
			Try
				Using request_ = New HttpRequestMessage()
					request_.Method = New HttpMethod("GET")
					request_.Headers.Accept.Add(MediaTypeWithQualityHeaderValue.Parse("application/json"))

					Dim urlBuilder_ = New StringBuilder()
					If Not String.IsNullOrEmpty(_baseUrl) Then
						urlBuilder_.Append(_baseUrl)
					End If
					urlBuilder_.Append("v1/tracking/search/requestedDeliveryDate/")
					' Same date encoding as SearchPickupDateAsync; only the path prefix differs.
					urlBuilder_.Append(Uri.EscapeDataString([date].ToString("s", System.Globalization.CultureInfo.InvariantCulture)))
					urlBuilder_.Append("?"c)
					If continuationToken IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("continuationToken")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(continuationToken, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If reference IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("reference")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(reference, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If direction IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("direction")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(direction, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If sscc IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("sscc")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(sscc, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					If maxHits IsNot Nothing Then
						urlBuilder_.Append(Uri.EscapeDataString("maxHits")).Append("="c).Append(Uri.EscapeDataString(ConvertToString(maxHits, System.Globalization.CultureInfo.InvariantCulture))).Append("&"c)
					End If
					urlBuilder_.Length = urlBuilder_.Length - 1
					Dim url_ = urlBuilder_.ToString()
					request_.RequestUri = New Uri(url_, UriKind.RelativeOrAbsolute)

					Dim response_ = Await client_.SendAsync(request_, HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
					Dim disposeResponse_ = True
					Try

						Dim headers_ = New Dictionary(Of String, IEnumerable(Of String))
						For Each item_ In response_.Headers
							headers_(item_.Key) = item_.Value
						Next

						If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
							For Each item_ In response_.Content.Headers
								headers_(item_.Key) = item_.Value
							Next
						End If

						Dim status_ = CInt(response_.StatusCode)
						If status_ = 200 Then

							Dim objectResponse_ = Await ReadObjectResponseAsync(Of SearchResponse)(response_, headers_, cancellationToken).ConfigureAwait(False)
							If objectResponse_.Object Is Nothing Then
								Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.Text, headers_, Nothing)
							End If
							Return objectResponse_.Object
						Else

							Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
						End If
					Finally
						If disposeResponse_ Then
							response_.Dispose()
						End If
					End Try
				End Using
            Finally
                If disposeClient_ Then
                    client_.Dispose()
                End If
            End Try
        End Function
		''' <summary>
		''' Returns a single item
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Async Function GetDetailsAsync(ByVal id As System.Guid, ByVal cancellationToken As CancellationToken) As Task(Of SearchResultItem)

			Dim client_ = _httpClient
			Dim disposeClient_ = False
			Try
				Using request_ = New HttpRequestMessage()
					request_.Method = New HttpMethod("GET")
					request_.Headers.Accept.Add(MediaTypeWithQualityHeaderValue.Parse("application/json"))

					Dim urlBuilder_ = New StringBuilder()
					If Not String.IsNullOrEmpty(_baseUrl) Then
						urlBuilder_.Append(_baseUrl)
					End If
					urlBuilder_.Append("v1/tracking/")
					' The Guid goes through ConvertToString, giving its default 36-character
					' hyphenated form.
					urlBuilder_.Append(Uri.EscapeDataString(ConvertToString(id, System.Globalization.CultureInfo.InvariantCulture)))

					' No query string is built here, so there is no trailing character to trim.
					Dim url_ = urlBuilder_.ToString()
					request_.RequestUri = New Uri(url_, UriKind.RelativeOrAbsolute)

					Dim response_ = Await client_.SendAsync(request_, HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
					Dim disposeResponse_ = True
					Try

						Dim headers_ = New Dictionary(Of String, IEnumerable(Of String))
						For Each item_ In response_.Headers
							headers_(item_.Key) = item_.Value
						Next

						If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
							For Each item_ In response_.Content.Headers
								headers_(item_.Key) = item_.Value
							Next
						End If

						Dim status_ = CInt(response_.StatusCode)
						If status_ = 200 Then

							Dim objectResponse_ = Await ReadObjectResponseAsync(Of SearchResultItem)(response_, headers_, cancellationToken).ConfigureAwait(False)
							If objectResponse_.Object Is Nothing Then
								Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.Text, headers_, Nothing)
							End If
							Return objectResponse_.Object
						Else

							Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
						End If
					Finally
						If disposeResponse_ Then
							response_.Dispose()
						End If
					End Try
				End Using
            Finally
                If disposeClient_ Then
                    client_.Dispose()
                End If
            End Try
        End Function
		''' <summary>
		''' Returns a list of dispatch events and proof of delivery if available
		''' </summary>
		''' <returns>OK</returns>
		''' <exception cref="ApiException">A server side error occurred.</exception>
		Public Overridable Async Function GetTrackingDataByCustomerRefAsync(ByVal reference As String, ByVal cancellationToken As CancellationToken) As Task(Of TrackingConsignmentResponse)

			' Checked before any request is built. An empty string is not rejected and produces a
			' request to "v1/tracking/customerRef/" with an empty final segment.
			If reference Is Nothing Then
				Throw New ArgumentNullException("reference")
			End If

			Dim client_ = _httpClient
			Dim disposeClient_ = False
			Try
				Using request_ = New HttpRequestMessage()
					request_.Method = New HttpMethod("GET")
					request_.Headers.Accept.Add(MediaTypeWithQualityHeaderValue.Parse("application/json"))

					Dim urlBuilder_ = New StringBuilder()
					If Not String.IsNullOrEmpty(_baseUrl) Then
						urlBuilder_.Append(_baseUrl)
					End If
					urlBuilder_.Append("v1/tracking/customerRef/")
					' EscapeDataString also escapes "/" and "?", so a reference such as "A/1"
					' stays the single segment "A%2F1" instead of adding a path level.
					urlBuilder_.Append(Uri.EscapeDataString(ConvertToString(reference, System.Globalization.CultureInfo.InvariantCulture)))

					Dim url_ = urlBuilder_.ToString()
					request_.RequestUri = New Uri(url_, UriKind.RelativeOrAbsolute)

					Dim response_ = Await client_.SendAsync(request_, HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
					Dim disposeResponse_ = True
					Try

						Dim headers_ = New Dictionary(Of String, IEnumerable(Of String))
						For Each item_ In response_.Headers
							headers_(item_.Key) = item_.Value
						Next

						If response_.Content IsNot Nothing AndAlso response_.Content.Headers IsNot Nothing Then
							For Each item_ In response_.Content.Headers
								headers_(item_.Key) = item_.Value
							Next
						End If

						Dim status_ = CInt(response_.StatusCode)
						If status_ = 200 Then

							Dim objectResponse_ = Await ReadObjectResponseAsync(Of TrackingConsignmentResponse)(response_, headers_, cancellationToken).ConfigureAwait(False)
							If objectResponse_.Object Is Nothing Then
								Throw New ApiException("Response was null which was not expected.", status_, objectResponse_.Text, headers_, Nothing)
							End If
							Return objectResponse_.Object
						ElseIf status_ = 400 Then

							' The listed error codes get fixed messages, and their text falls back
							' to String.Empty when there is no content, whereas the catch-all
							' branch below passes Nothing.
							Dim responseText_ = If(response_.Content Is Nothing, String.Empty, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("Bad request: The information you supplied is incomplete or malformed.", status_, responseText_, headers_, Nothing)
						ElseIf status_ = 403 Then

							Dim responseText_ = If(response_.Content Is Nothing, String.Empty, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("Forbidden: This code is returned if you are not authenticated or if you do not have sufficient privileges.", status_, responseText_, headers_, Nothing)
						ElseIf status_ = 404 Then

							Dim responseText_ = If(response_.Content Is Nothing, String.Empty, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("Not found: The consignment could not be found or you are not allowed to see it.", status_, responseText_, headers_, Nothing)
						ElseIf status_ = 504 Then

							Dim responseText_ = If(response_.Content Is Nothing, String.Empty, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("Gateway timed out: This error can occur if no suitable service is available to fulfill your request. Please try again later.", status_, responseText_, headers_, Nothing)
						Else

							' Any other status, including other 2xx codes, ends here with the
							' number in the message; for example, 500 gives "…was not expected
							' (500).".
							Dim responseText_ = If(response_.Content Is Nothing, Nothing, Await response_.Content.ReadAsStringAsync().ConfigureAwait(False))
							Throw New ApiException("The HTTP status code of the response was not expected (" & status_.ToString() & ").", status_, responseText_, headers_, Nothing)
						End If
					Finally
						If disposeResponse_ Then
							response_.Dispose()
						End If
					End Try
				End Using
            Finally
                If disposeClient_ Then
                    client_.Dispose()
                End If
            End Try
        End Function

		''' <summary>
		''' Used by every call on its 200 path, and Overridable so a subclass can change how bodies
		''' are parsed. Only JsonException is wrapped; stream or network failures while reading
		''' propagate unchanged.
		''' </summary>
		Protected Overridable Async Function ReadObjectResponseAsync(Of T)(ByVal response As HttpResponseMessage, ByVal headers As IReadOnlyDictionary(Of String, IEnumerable(Of String)), ByVal cancellationToken As CancellationToken) As Task(Of ObjectResponseResult(Of T))

			' Missing content returns an empty result instead of throwing; the callers then raise
			' their "Response was null" ApiException.
			If response Is Nothing OrElse response.Content Is Nothing Then
				Return New ObjectResponseResult(Of T)(Nothing, String.Empty)
			End If

			' String mode buffers the whole body so its text can go into both the returned result
			' and any ApiException.
			If ReadResponseAsString Then
				Dim responseText = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
				Try
					' DeserializeObject returns Nothing for the literal JSON null, which the
					' callers treat as an error.
					Dim typedBody = Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(responseText, JsonSerializerSettings)
					Return New ObjectResponseResult(Of T)(typedBody, responseText)
				Catch exception As Newtonsoft.Json.JsonException
					Dim message = "Could not deserialize the response body string as " & GetType(T).FullName & "."
					Throw New ApiException(message, CInt(response.StatusCode), responseText, headers, exception)
				End Try
			Else
				Try
					' Stream mode parses JSON directly from the response stream without keeping
					' the text, so a failure here reports String.Empty instead of the body. The
					' nested Using blocks close the reader and the stream before the result
					' leaves.
					Using responseStream = Await response.Content.ReadAsStreamAsync().ConfigureAwait(False)
						Using streamReader = New StreamReader(responseStream)
							Using jsonTextReader = New Newtonsoft.Json.JsonTextReader(streamReader)
								Dim serializer = Newtonsoft.Json.JsonSerializer.Create(JsonSerializerSettings)
								Dim typedBody = serializer.Deserialize(Of T)(jsonTextReader)
								Return New ObjectResponseResult(Of T)(typedBody, String.Empty)
							End Using
						End Using
					End Using
				Catch exception As Newtonsoft.Json.JsonException
					Dim message = "Could not deserialize the response body stream as " & GetType(T).FullName & "."
					' The status passed is the response's own, which on the callers' success path
					' is 200.
					Throw New ApiException(message, CInt(response.StatusCode), String.Empty, headers, exception)
				End Try
			End If
		End Function

	End Class

End Namespace
