' Stand-in for the carriers' web services that ZalleNor's shipping module calls, which can't be had here:
' DHL Geschäftskundenversand 3.0 (SOAP: getVersion, validateShipment, createShipmentOrder, and the label by GET from
' the labelUrl answered; HTTP Basic after a 401 challenge), DPD Cloud (SOAP setOrder), DPD LoginService 2.0 (getAuth)
' and ShipmentService 4.4 (storeOrders), GLS ShipIT (POST .../backend/rs/shipments), the older GLS API
' (POST .../public/v1/shipments, Basic after a 401) and UPS (POST .../security/v1/oauth/token, then
' POST .../api/webservices/Ship with the token). It listens on loopback only. SOAP calls are told apart by their
' SOAPAction, the others by their path. Every parcel gets a new number and a label drawn from the request's data
' (Labels.vb); a recipient without a street gets the carrier's error answer instead.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Class Server
    Private ReadOnly _listener As New HttpListener
    Private ReadOnly _labels As New Concurrent.ConcurrentDictionary(Of String, Byte())
    Private ReadOnly _tokens As New Concurrent.ConcurrentDictionary(Of String, Boolean)
    ' Parcel numbers go on from the start time, so a restarted server does not repeat them.
    Private _number As Long = CLng((DateTime.UtcNow - New DateTime(2024, 1, 1)).TotalSeconds) * 100

    Private Shared ReadOnly Soapenv As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    Public Sub New(prefix As String)
        _listener.Prefixes.Add(prefix)
    End Sub

    Public Sub Start()
        _listener.Start()
        _listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        _listener.Close()
    End Sub

    Private Sub Answer(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = _listener.EndGetContext(ar)
            _listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As Exception
            Exit Sub ' closed
        End Try
        Try
            Dim req = ctx.Request
            Dim body As String = New StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd()
            Dim action As String = If(req.Headers("SOAPAction"), "").Trim(""""c)
            Dim path As String = req.Url.AbsolutePath
            Dim host As String = req.Url.GetLeftPart(UriPartial.Authority)
            Dim label As Byte() = Nothing
            If req.HttpMethod = "GET" AndAlso _labels.TryGetValue(path, label) Then
                Write(ctx, 200, "application/pdf", label)
            ElseIf action.StartsWith("urn:") Then
                If Challenged(ctx) Then Exit Sub
                Soap(ctx, Dhl(action.Substring(4), XElement.Parse(body), host))
            ElseIf action.EndsWith("/setOrder") Then
                Soap(ctx, DpdCloud(XElement.Parse(body)))
            ElseIf action.EndsWith("/getAuth") Then
                Soap(ctx, DpdAuth(XElement.Parse(body)))
            ElseIf action.EndsWith("/storeOrders") Then
                Soap(ctx, DpdStoreOrders(XElement.Parse(body)))
            ElseIf path.EndsWith("/backend/rs/shipments") Then
                If Challenged(ctx) Then Exit Sub
                GlsShipIT(ctx, JObject.Parse(body))
            ElseIf path.EndsWith("/public/v1/shipments") Then
                If Challenged(ctx) Then Exit Sub
                Gls(ctx, JObject.Parse(body), host)
            ElseIf path.EndsWith("/security/v1/oauth/token") Then
                If Challenged(ctx) Then Exit Sub
                Dim token As String = Guid.NewGuid.ToString("N")
                ' The token stays valid for the life of the process and is never expired here,
                ' although the answer states expires_in, while UPS tokens stop working after that
                ' time.
                _tokens(token) = True
                Json(ctx, 200, New JObject(New JProperty("token_type", "Bearer"), New JProperty("access_token", token),
                                           New JProperty("expires_in", "14399"), New JProperty("status", "approved")))
            ElseIf path.EndsWith("/api/webservices/Ship") Then
                Dim bearer As String = If(req.Headers("Authorization"), "")
                If Not bearer.StartsWith("Bearer ") OrElse Not _tokens.ContainsKey(bearer.Substring(7)) Then
                    Json(ctx, 401, New JObject(New JProperty("response", New JObject(New JProperty("errors", New JArray(
                        New JObject(New JProperty("code", "250002"), New JProperty("message", "Invalid Authentication Information."))))))))
                Else
                    UpsShip(ctx, XElement.Parse(body))
                End If
            Else
                Write(ctx, 404, "text/plain", Encoding.UTF8.GetBytes("unknown operation " & req.HttpMethod & " " & path & " " & action))
            End If
        Catch ex As Exception
            Write(ctx, 500, "text/plain", Encoding.UTF8.GetBytes(ex.Message))
        End Try
    End Sub

    ''' <summary>Without credentials, answers 401 with a Basic challenge (the clients then send them) and returns True.</summary>
    Private Shared Function Challenged(ctx As HttpListenerContext) As Boolean
        ' Any header that starts with "Basic " passes, whatever user and password it carries,
        ' whereas the real carrier services reject wrong credentials.
        If If(ctx.Request.Headers("Authorization"), "").StartsWith("Basic ") Then Return False
        ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""CarrierServer""")
        Write(ctx, 401, "text/plain", Encoding.UTF8.GetBytes("Unauthorized"))
        Return True
    End Function

    Private Function NextNumber() As String
        Return Threading.Interlocked.Increment(_number).ToString("D12")
    End Function

#Region "DHL"
    Private Function Dhl(operation As String, envelope As XElement, host As String) As XElement
        Dim bcs As XNamespace = "http://dhl.de/webservices/businesscustomershipping/3.0"
        Dim cis As XNamespace = "http://dhl.de/webservice/cisbase"
        Dim version As New XElement(bcs + "Version", New XElement("majorRelease", "3"), New XElement("minorRelease", "0"), New XElement("build", "1"))
        Select Case operation
            Case "getVersion"
                Return New XElement(bcs + "GetVersionResponse", version)
            Case "validateShipment"
                Dim res As New XElement(bcs + "ValidateShipmentResponse", version, DhlStatus("0", "ok"))
                For Each order In All(envelope, "ShipmentOrder")
                    res.Add(New XElement("ValidationState", New XElement("sequenceNumber", Text(order, "sequenceNumber")),
                                         If(DhlNoStreet(order), DhlStreetMissing(), DhlStatus("0", "ok", "ok"))))
                Next
                Return res
            Case "createShipmentOrder"
                Dim res As New XElement(bcs + "CreateShipmentOrderResponse", version, DhlStatus("0", "ok"))
                For Each order In All(envelope, "ShipmentOrder")
                    Dim state As New XElement("CreationState", New XElement("sequenceNumber", Text(order, "sequenceNumber")))
                    If DhlNoStreet(order) Then
                        state.Add(New XElement("LabelData", DhlStreetMissing()))
                    Else
                        Dim nr As String = NextNumber()
                        Dim receiver = Find(order, "Receiver")
                        _labels("/label/" & nr & ".pdf") = Labels.Pdf({New String() {"DHL Paket", Text(receiver, "name1"), Text(receiver, "streetName") & " " & Text(receiver, "streetNumber"),
                                                                        Text(receiver, "zip") & " " & Text(receiver, "city"), "Referenz: " & Text(order, "sequenceNumber"), "Sendungsnummer: " & nr}})
                        state.Add(New XElement("shipmentNumber", nr),
                                  New XElement("LabelData", DhlStatus("0", "ok", "ok"), New XElement(cis + "shipmentNumber", nr),
                                               New XElement("labelUrl", host & "/label/" & nr & ".pdf")))
                    End If
                    res.Add(state)
                Next
                Return res
        End Select
        Throw New NotSupportedException("DHL " & operation)
    End Function

    Private Shared Function DhlStatus(code As String, text As String, ParamArray messages As String()) As XElement
        Return New XElement("Status", New XElement("statusCode", code), New XElement("statusText", text), messages.Select(Function(m) New XElement("statusMessage", m)))
    End Function

    Private Shared Function DhlStreetMissing() As XElement
        Return DhlStatus("1101", "Hard validation error occured.", "Bitte geben Sie eine Straße an.", "Die Adresse konnte nicht leitcodiert werden.")
    End Function

    ''' <summary>A receiver at an address (not a Packstation or Postfiliale) without streetName.</summary>
    Private Shared Function DhlNoStreet(order As XElement) As Boolean
        Dim receiver = Find(order, "Receiver")
        ' A missing street is the only address fault this stub reports, while the real DHL service
        ' also rejects other invalid receiver data, such as an address it cannot route.
        Return receiver IsNot Nothing AndAlso Find(receiver, "Packstation") Is Nothing AndAlso Find(receiver, "Postfiliale") Is Nothing AndAlso Text(receiver, "streetName") = ""
    End Function
#End Region

#Region "DPD"
    ''' <summary>DPD Cloud setOrder: one parcel per OrderData, one PDF for all; Ack false with ErrorDataList on a missing street.</summary>
    Private Function DpdCloud(envelope As XElement) As XElement
        Dim ns As XNamespace = "https://cloud.dpd.com/"
        Dim orders = All(envelope, "OrderData").ToList
        Dim errors = orders.Where(Function(o) Text(o, "Street") = "").Select(Function(o, i) New XElement(ns + "ErrorDataType",
            New XElement(ns + "ErrorID", CStr(i + 1)), New XElement(ns + "ErrorCode", "CLOUD_ADDRESS_STREET"), New XElement(ns + "ErrorMsgShort", "Street missing"),
            New XElement(ns + "ErrorMsgLong", "Die Straße der Lieferadresse fehlt (" & Text(o, "YourInternalID") & ")."))).ToList
        Dim result As New XElement(ns + "setOrderResult", New XElement(ns + "Version", "100"), New XElement(ns + "Language", "de_DE"),
                                   New XElement(ns + "Ack", If(errors.Count = 0, "true", "false")), New XElement(ns + "TimeStamp", DateTime.Now.ToString("s")))
        If errors.Count > 0 Then
            result.Add(New XElement(ns + "ErrorDataList", errors))
        Else
            Dim numbers = orders.Select(Function(o) NextNumber()).ToList
            Dim pdf = Labels.Pdf(orders.Select(Function(o, i) {"DPD " & Text(o, "ShipService"), Text(o, "Company") & " " & Text(o, "Name"), Text(o, "Street") & " " & Text(o, "HouseNo"),
                                                               Text(o, "ZipCode") & " " & Text(o, "City"), "Referenz: " & Text(o, "YourInternalID"), "Paketnummer: " & numbers(i)}))
            result.Add(New XElement(ns + "LabelResponse", New XElement(ns + "LabelPDF", Convert.ToBase64String(pdf)),
                                    New XElement(ns + "LabelDataList", orders.Select(Function(o, i) New XElement(ns + "LabelData",
                                        New XElement(ns + "YourInternalID", Text(o, "YourInternalID")), New XElement(ns + "ParcelNo", numbers(i)))))))
        End If
        Return New XElement(ns + "setOrderResponse", result)
    End Function

    Private Function DpdAuth(envelope As XElement) As XElement
        Dim ns As XNamespace = "http://dpd.com/common/service/types/LoginService/2.0"
        ' Any delisId gets a new token and the same fixed depot with no password check, unlike the
        ' DPD LoginService, which refuses wrong login data.
        Return New XElement(ns + "getAuthResponse", New XElement("return", New XElement("delisId", Text(envelope, "delisId")),
            New XElement("customerUid", Text(envelope, "delisId")), New XElement("authToken", Guid.NewGuid.ToString("N")), New XElement("depot", "0163")))
    End Function

    ''' <summary>ShipmentService storeOrders: a number per parcel, one PDF for the call; faults on a missing street.</summary>
    Private Function DpdStoreOrders(envelope As XElement) As XElement
        Dim ns As XNamespace = "http://dpd.com/common/service/types/ShipmentService/4.4"
        Dim result As New XElement("orderResult")
        Dim pages As New List(Of String())
        For Each order In All(envelope, "order")
            Dim general = Find(order, "generalShipmentData")
            Dim recipient = Find(general, "recipient")
            Dim response As New XElement("shipmentResponses", New XElement("identificationNumber", Text(general, "identificationNumber")))
            If Text(recipient, "street") = "" Then
                response.Add(New XElement("faults", New XElement("faultCode", "COMMON_7"), New XElement("message", "Die Straße des Empfängers fehlt.")))
            Else
                For Each parcel In All(order, "parcels")
                    Dim nr As String = NextNumber()
                    response.Add(New XElement("parcelInformation", New XElement("parcelLabelNumber", nr)))
                    pages.Add({"DPD " & Text(general, "product"), Text(recipient, "name1"), Text(recipient, "street") & " " & Text(recipient, "houseNo"),
                               Text(recipient, "zipCode") & " " & Text(recipient, "city"), "Referenz: " & Text(general, "mpsCustomerReferenceNumber1"), "Paketnummer: " & nr})
                Next
            End If
            result.Add(response)
        Next
        If pages.Count > 0 Then result.AddFirst(New XElement("output", New XElement("format", "PDF"), New XElement("content", Convert.ToBase64String(Labels.Pdf(pages)))))
        Return New XElement(ns + "storeOrdersResponse", result)
    End Function
#End Region

#Region "GLS"
    ''' <summary>ShipIT: 201 with CreatedShipment, a PDF per ShipmentUnit; 400 with a message header and JSON message on a missing street.</summary>
    Private Sub GlsShipIT(ctx As HttpListenerContext, request As JObject)
        Dim shipment = request("Shipment")
        Dim address = shipment("Consignee")("Address")
        If String.IsNullOrEmpty(CStr(address("Street"))) Then
            ctx.Response.AddHeader("message", "Consignee.Address.Street must not be empty")
            Json(ctx, 400, New JObject(New JProperty("message", "Die Straße des Empfängers fehlt."), New JProperty("errorCode", "ERROR_CONSIGNEE_STREET")))
            Exit Sub
        End If
        Dim parcels As New JArray, print As New JArray
        For Each unit In shipment("ShipmentUnit")
            Dim nr As String = NextNumber()
            Dim track As String = "ZN" & nr.Substring(4)
            parcels.Add(New JObject(New JProperty("TrackID", track), New JProperty("ParcelNumber", nr)))
            print.Add(New JObject(New JProperty("Data", Convert.ToBase64String(Labels.Pdf({GlsLines(CStr(address("Name1")), CStr(address("Street")) & " " & CStr(address("StreetNumber")),
                CStr(address("ZIPCode")) & " " & CStr(address("City")), CStr(shipment("ShipmentReference")(0)), nr)}))), New JProperty("LabelFormat", "PDF")))
        Next
        Json(ctx, 201, New JObject(New JProperty("CreatedShipment", New JObject(New JProperty("ShipmentReference", shipment("ShipmentReference")),
                                                                                New JProperty("ParcelData", parcels), New JProperty("PrintData", print)))))
    End Sub

    ''' <summary>The older API: labels (base64 PDF) and parcels; 400 with the errors on a missing street.</summary>
    Private Sub Gls(ctx As HttpListenerContext, request As JObject, host As String)
        Dim delivery = request("addresses")("delivery")
        If String.IsNullOrEmpty(CStr(delivery("street1"))) Then
            Json(ctx, 400, New JObject(New JProperty("errors", New JArray(New JObject(New JProperty("exitCode", 8), New JProperty("exitMessage", "Die Straße des Empfängers fehlt."))))))
            Exit Sub
        End If
        Dim labelsOut As New JArray, parcels As New JArray
        For Each parcel In request("parcels")
            Dim nr As String = NextNumber()
            Dim track As String = "ZN" & nr.Substring(4)
            labelsOut.Add(Convert.ToBase64String(Labels.Pdf({GlsLines(CStr(delivery("name1")), CStr(delivery("street1")) & " " & CStr(delivery("blockNo1")),
                CStr(delivery("zipCode")) & " " & CStr(delivery("city")), CStr(request("references")(0)), nr)})))
            parcels.Add(New JObject(New JProperty("parcelNumber", nr), New JProperty("trackId", track), New JProperty("location", host & "/tracking/" & track)))
        Next
        Json(ctx, 200, New JObject(New JProperty("labels", labelsOut), New JProperty("parcels", parcels)))
    End Sub

    Private Shared Function GlsLines(name As String, street As String, town As String, reference As String, nr As String) As String()
        Return {"GLS", name, street, town, "Referenz: " & reference, "Paketnummer: " & nr}
    End Function
#End Region

#Region "UPS"
    ''' <summary>Ship: a tracking number and GIF per Package; a missing street is answered with err:Description, as UPS words its errors.</summary>
    Private Sub UpsShip(ctx As HttpListenerContext, envelope As XElement)
        Dim shipNs As XNamespace = "http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0"
        Dim errNs As XNamespace = "http://www.ups.com/XMLSchema/XOLTWS/Error/v1.1"
        Dim commonNs As XNamespace = "http://www.ups.com/XMLSchema/XOLTWS/Common/v1.0"
        Dim shipment = Find(envelope, "Shipment")
        Dim shipTo = Find(shipment, "ShipTo")
        Dim lines = All(shipTo, "AddressLine").Select(Function(l) l.Value.Trim).Where(Function(l) l <> "").ToList
        Dim body As XElement
        If lines.Count = 0 Then
            body = New XElement(Soapenv + "Fault", New XElement("faultcode", "Client"), New XElement("faultstring", "An exception has been raised as a result of client data."),
                New XElement("detail", New XElement(errNs + "Errors", New XElement(errNs + "ErrorDetail", New XElement(errNs + "Severity", "Hard"),
                    New XElement(errNs + "PrimaryErrorCode", New XElement(errNs + "Code", "120100"), New XElement(errNs + "Description", "Missing or invalid ship to address line 1"))))))
        Else
            Dim results As New XElement(shipNs + "ShipmentResults")
            Dim first As String = Nothing
            For Each package In All(shipment, "Package")
                Dim nr As String = NextNumber()
                Dim tracking As String = "1Z" & Text(Find(shipment, "Shipper"), "ShipperNumber") & "68" & nr.Substring(4)
                If first Is Nothing Then first = tracking
                Dim gif = Labels.Gif({"UPS " & Text(Find(shipment, "Service"), "Code"), Text(shipTo, "Name"), String.Join(", ", lines),
                                      Text(shipTo, "PostalCode") & " " & Text(shipTo, "City"), "Referenz: " & Text(shipment, "PackageID"), tracking})
                results.Add(New XElement(shipNs + "PackageResults", New XElement(shipNs + "TrackingNumber", tracking),
                    New XElement(shipNs + "ShippingLabel", New XElement(shipNs + "ImageFormat", New XElement(shipNs + "Code", "GIF")),
                                 New XElement(shipNs + "GraphicImage", Convert.ToBase64String(gif)))))
            Next
            results.AddFirst(New XElement(shipNs + "ShipmentIdentificationNumber", first))
            body = New XElement(shipNs + "ShipmentResponse", New XElement(commonNs + "Response", New XElement(commonNs + "ResponseStatus",
                New XElement(commonNs + "Code", "1"), New XElement(commonNs + "Description", "Success"))), results)
        End If
        Dim answer As New XElement(Soapenv + "Envelope", New XAttribute(XNamespace.Xmlns + "soapenv", Soapenv.NamespaceName),
            New XAttribute(XNamespace.Xmlns + "ship", shipNs.NamespaceName), New XAttribute(XNamespace.Xmlns + "err", errNs.NamespaceName),
            New XAttribute(XNamespace.Xmlns + "common", commonNs.NamespaceName), New XElement(Soapenv + "Body", body))
        Write(ctx, 200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(answer.ToString(SaveOptions.DisableFormatting)))
    End Sub
#End Region

    Private Shared Function All(e As XElement, name As String) As IEnumerable(Of XElement)
        Return If(e Is Nothing, Enumerable.Empty(Of XElement), e.Descendants.Where(Function(d) d.Name.LocalName = name))
    End Function

    Private Shared Function Find(e As XElement, name As String) As XElement
        Return All(e, name).FirstOrDefault
    End Function

    ''' <summary>The trimmed text of the first element of that local name below e, or "".</summary>
    Private Shared Function Text(e As XElement, name As String) As String
        Dim found = Find(e, name)
        Return If(found Is Nothing, "", found.Value.Trim)
    End Function

    Private Shared Sub Soap(ctx As HttpListenerContext, content As XElement)
        Dim envelope As New XElement(Soapenv + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soapenv.NamespaceName), New XElement(Soapenv + "Body", content))
        Write(ctx, 200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting)))
    End Sub

    Private Shared Sub Json(ctx As HttpListenerContext, status As Integer, content As JObject)
        Write(ctx, status, "application/json", Encoding.UTF8.GetBytes(content.ToString(Newtonsoft.Json.Formatting.None)))
    End Sub

    Private Shared Sub Write(ctx As HttpListenerContext, status As Integer, type As String, data As Byte())
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = type
        ctx.Response.ContentLength64 = data.Length
        ctx.Response.OutputStream.Write(data, 0, data.Length)
        ctx.Response.Close()
    End Sub
End Class
