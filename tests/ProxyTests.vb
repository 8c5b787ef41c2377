Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports ZalleNor
Imports Cig = ZalleNor.de.dhl.cig
Imports Cloud = ZalleNor.com.dpd.cloud
Imports Dpd = ZalleNor.com.dpd.ShipmentService

''' <summary>
''' Each carrier's request, built as its Versand* class builds it, serialized as its proxy sends it:
''' the XML must carry the values in the service's namespaces and element names.
''' </summary>
Public Class ProxyTests

    ''' <summary>
    ''' Builds the XML the way a proxy would send the request. The root element's name and namespace
    ''' are passed in here rather than taken from the request type. The result is parsed into an
    ''' XElement so each test can look up parts by namespace-qualified name.
    ''' </summary>
    Private Shared Function Serialize(request As Object, root As String, ns As String) As XElement
        Dim serializer As New XmlSerializer(request.GetType, New XmlRootAttribute(root) With {.Namespace = ns})
        Using sw As New StringWriter
            serializer.Serialize(sw, request)
            ' The text goes through a string and back so that namespace declarations and prefixes
            ' are resolved exactly as a receiver would parse them.
            Return XElement.Parse(sw.ToString)
        End Using
    End Function

    <Fact>
    Public Sub DhlCreateShipmentOrderCarriesPackstationCashOnDeliveryAndExport()
        ' Two namespaces are in play: bcs covers the root and Version, while cis covers the shared
        ' base types such as names, address parts and countries.
        Dim bcs As XNamespace = "http://dhl.de/webservices/businesscustomershipping/3.0"
        Dim cis As XNamespace = "http://dhl.de/webservice/cisbase"
        ' As VersandDHL.ShipmentOrders builds one package of a V53WPAK cash-on-delivery order to a packstation.
        Dim order As New Cig.ShipmentOrderType With {.sequenceNumber = "A-1001 Nr 1 #57"}
        ' The generated enum member Item1 is expected to come out as the attribute value "1", as a
        ' later assertion checks.
        order.PrintOnlyIfCodeable = New Cig.Serviceconfiguration With {.active = Cig.ServiceconfigurationActive.Item1}
        order.Shipment = New Cig.ShipmentOrderTypeShipment
        Dim receiver As New Cig.ReceiverType With {.name1 = "Erika Muster", .Communication = New Cig.CommunicationType}
        ' Item is a choice member, so the element name follows the type assigned. A
        ' PackStationType is written as a Packstation element, which is what the test later looks
        ' up under Receiver.
        receiver.Item = New Cig.PackStationType With {.postNumber = "1234567890", .packstationNumber = "117", .zip = "53113", .city = "Bonn",
                                                     .Origin = New Cig.CountryType With {.country = "Deutschland", .countryISOCode = "DE"}}
        order.Shipment.Receiver = receiver
        Dim shipper As New Cig.ShipperType With {.Name = New Cig.NameType With {.name1 = "Lager GmbH"}}
        shipper.Address = New Cig.NativeAddressType With {.streetName = "Hafenweg", .streetNumber = "4", .zip = "20457", .city = "Hamburg",
                                                         .Origin = New Cig.CountryType With {.countryISOCode = "DE"}}
        ' This is the same choice mechanism: a ShipperType in Item is written as a Shipper
        ' element.
        order.Shipment.Item = shipper
        order.Shipment.ShipmentDetails = New Cig.ShipmentDetailsTypeType With {.accountNumber = "22222222225301", .product = "V53WPAK",
                                                                               .shipmentDate = "2026-12-16"}
        order.Shipment.ShipmentDetails.Service = New Cig.ShipmentService
        ' addFeeSpecified must be True. Without it the serializer leaves addFee out, and reading
        ' cod.Attribute("addFee").Value would throw on Nothing.
        order.Shipment.ShipmentDetails.Service.CashOnDelivery = New Cig.ServiceconfigurationCashOnDelivery With {
            .active = Cig.ServiceconfigurationCashOnDeliveryActive.Item1, .addFeeSpecified = True,
            .addFee = Cig.ServiceconfigurationCashOnDeliveryAddFee.Item1, .codAmount = 51.9D}
        order.Shipment.ShipmentDetails.Service.Endorsement = New Cig.ServiceconfigurationEndorsement With {
            .active = Cig.ServiceconfigurationEndorsementActive.Item1, .type = Cig.ServiceconfigurationEndorsementType.IMMEDIATE}
        order.Shipment.ExportDocument = New Cig.ExportDocumentType With {.exportType = Cig.ExportDocumentTypeExportType.OTHER}
        ' 2.5D goes through as a decimal, so no binary rounding can creep into the weight text.
        order.Shipment.ShipmentDetails.ShipmentItem = New Cig.ShipmentItemType With {.weightInKG = 2.5D}
        Dim request As New Cig.CreateShipmentOrderRequest With {.Version = New Cig.Version With {.majorRelease = "3", .minorRelease = "0"},
                                                               .ShipmentOrder = {order}, .labelFormat = "910-300-700"}

        ' The root is given its service name and the bcs namespace. Children that the generated
        ' types mark as unqualified carry no namespace, which is why the queries below mix bare
        ' and qualified names.
        Dim x = Serialize(request, "CreateShipmentOrderRequest", bcs.NamespaceName)
        Assert.Equal(bcs + "CreateShipmentOrderRequest", x.Name)
        Assert.Equal("3", x.Element(bcs + "Version").Element("majorRelease").Value)
        ' ShipmentOrder is looked up without a namespace, so this only finds it if the serializer
        ' writes it unqualified beneath the qualified root.
        Dim o = x.Element("ShipmentOrder")
        Assert.Equal("A-1001 Nr 1 #57", o.Element("sequenceNumber").Value)
        Assert.Equal("1", o.Element("PrintOnlyIfCodeable").Attribute("active").Value)
        Dim s = o.Element("Shipment")
        ' Shipper and Address are unqualified, but streetName sits in the cis namespace because it
        ' comes from the base address type.
        Assert.Equal("Hafenweg", s.Element("Shipper").Element("Address").Element(cis + "streetName").Value)
        Dim station = s.Element("Receiver").Element("Packstation")
        Assert.Equal("Erika Muster", s.Element("Receiver").Element(cis + "name1").Value)
        ' This relies on element order: the first four children of Packstation must be postNumber,
        ' packstationNumber, zip and city, in that order. The next line pins the first of them to
        ' cis:postNumber.
        Assert.Equal({"1234567890", "117", "53113", "Bonn"}, station.Elements.Take(4).Select(Function(e) e.Value))
        Assert.Equal(cis + "postNumber", station.Elements.First.Name)
        Assert.Equal("DE", station.Element(cis + "Origin").Element(cis + "countryISOCode").Value)
        Dim service = s.Element("ShipmentDetails").Element("Service")
        Dim cod = service.Element("CashOnDelivery")
        ' All three cash-on-delivery values are attributes. Decimal 51.9D is written with a point,
        ' as "51.9", whatever the culture.
        Assert.Equal({"1", "1", "51.9"}, {cod.Attribute("active").Value, cod.Attribute("addFee").Value, cod.Attribute("codAmount").Value})
        Assert.Equal("IMMEDIATE", service.Element("Endorsement").Attribute("type").Value)
        Assert.Equal("OTHER", s.Element("ExportDocument").Element("exportType").Value)
        ' labelFormat hangs directly off the root and is unqualified, unlike Version.
        Assert.Equal("910-300-700", x.Element("labelFormat").Value)
    End Sub

    <Fact>
    Public Sub DpdStoreOrdersCarriesPrintOptionsProductAndOneParcelPerPackage()
        ' Only the storeOrders root is qualified with this namespace. Every child below is queried
        ' by its bare name.
        Dim ns As XNamespace = "http://dpd.com/common/service/types/ShipmentService/4.4"
        ' As VersandDPD.createShipmentOrder and ShipmentOrders build an Express 12 order of one parcel.
        Dim sd As New Dpd.shipmentServiceData
        sd.generalShipmentData = New Dpd.generalShipmentData With {.mpsCustomerReferenceNumber1 = "A-1001", .mpsCustomerReferenceNumber2 = "57",
                                                                    .identificationNumber = "A-1001", .sendingDepot = "0163",
                                                                    .product = Dpd.generalShipmentDataProduct.E12, .mpsWeight = 250, .mpsWeightSpecified = True}
        sd.generalShipmentData.recipient = New Dpd.addressWithType With {.name1 = "Erika Muster", .street = "Marktplatz", .houseNo = "1",
                                                                         .country = "DE", .zipCode = "53111", .city = "Bonn"}
        sd.generalShipmentData.sender = New Dpd.addressWithType With {.name1 = "Lager GmbH", .street = "Hafenweg", .houseNo = "4",
                                                                      .country = "DE", .zipCode = "20457", .city = "Hamburg", .customerNumber = ""}
        Dim paketmenge = 1
        ' ReDim takes an upper bound, so with paketmenge = 1 the array has two slots and only slot
        ' 0 is filled. The Assert.Single further down expects exactly one parcels element in the
        ' output.
        ReDim sd.parcels(paketmenge)
        sd.parcels(0) = New Dpd.parcel With {.customerReferenceNumber1 = "A-1001", .weight = 250, .weightSpecified = True}
        sd.productAndServiceData = New Dpd.productAndServiceData With {.orderType = Dpd.productAndServiceDataOrderType.consignment}
        Dim so As New Dpd.storeOrders With {.order = {sd}, .printOptions = New Dpd.printOptions}
        ' paperFormatSpecified is set here, and the value itself is assigned on the next line.
        Dim po As New Dpd.printOption With {.paperFormatSpecified = True, .startPosition = Dpd.startPosition.UPPER_LEFT,
                                            .startPositionSpecified = True, .outputFormat = Dpd.OutputFormatType.PDF}
        ' The Integer 1 is stored into the enum. The serializer writes the member's name, which
        ' the assertion below expects to be "A6".
        po.paperFormat = 1 ' the profile's v_DPD_PrintLabelFormat, an Integer
        so.printOptions.printOption = {po}

        Dim x = Serialize(so, "storeOrders", ns.NamespaceName)
        Assert.Equal(ns + "storeOrders", x.Name)
        Dim p = x.Element("printOptions").Element("printOption")
        ' This is a worked case: outputFormat PDF gives "PDF", paperFormat 1 gives "A6", and
        ' startPosition UPPER_LEFT gives "UPPER_LEFT".
        Assert.Equal({"PDF", "A6", "UPPER_LEFT"}, {p.Element("outputFormat").Value, p.Element("paperFormat").Value, p.Element("startPosition").Value})
        Dim g = x.Element("order").Element("generalShipmentData")
        Assert.Equal({"E12", "250", "Bonn"}, {g.Element("product").Value, g.Element("mpsWeight").Value, g.Element("recipient").Element("city").Value})
        ' Only the filled slot of the two-slot parcels array may appear as an element.
        Assert.Single(x.Element("order").Elements("parcels"))
        Assert.Equal("consignment", x.Element("order").Element("productAndServiceData").Element("orderType").Value)
    End Sub

    <Fact>
    Public Sub DpdCloudSetOrderTakesProductCodeAndLabelFormatFromTheProfile()
        ' Unlike the DPD web service, every element here down to the leaves is qualified with this
        ' namespace. That is why each query adds ns.
        Dim ns As XNamespace = "https://cloud.dpd.com/"
        ' As VersandDPD.CreateCloudOrderLive and setCloudOrderLive build a Classic COD order (product code "2").
        Dim order As New Cloud.OrderDataType
        order.ShipAddress = New Cloud.AddressType With {.Company = "Muster KG", .Gender = "female", .Salutation = "Frau", .Name = "Muster, Erika",
                                                        .Street = "Marktplatz", .HouseNo = "1", .ZipCode = "53111", .City = "Bonn", .Country = "DE", .State = ""}
        order.ParcelData = New Cloud.ParcelDataType With {.YourInternalID = "A-1001;57", .Content = "Ware laut Lieferschein", .Weight = 2.5D,
                                                          .Reference1 = "A-1001"}
        ' The string "2" is converted implicitly to the enum's underlying value 2. The next
        ' assertion pins that value to Classic_COD.
        order.ParcelData.ShipService = "2" ' Versandart.GetProdukt of the product
        Assert.Equal(Cloud.ShipServiceType.Classic_COD, order.ParcelData.ShipService)
        order.ParcelData.COD = New Cloud.CODType With {.Amount = 49.9D, .Purpose = "A-1001"}
        Dim request As New Cloud.setOrderRequestType With {.Version = 100, .Language = "de_DE", .OrderAction = Cloud.OrderActionType.startOrder,
                                                           .PartnerCredentials = New Cloud.PartnerCredentialType With {.Name = "Partner", .Token = "p-token"},
                                                           .UserCredentials = New Cloud.UserCredentialType With {.cloudUserID = 7691, .Token = "u-token"},
                                                           .OrderSettings = New Cloud.OrderSettingsType With {.LabelStartPosition = Cloud.LabelStartPositionType.UpperLeft,
                                                                                                              .ShipDate = "2026-12-16"},
                                                           .OrderDataList = {order}}
        ' LabelSize = 1 is expected to serialize as "PDF_A6".
        request.OrderSettings.LabelSize = 1 ' the profile's v_DPD_PrintLabelFormat

        Dim x = Serialize(request, "setOrderRequest", ns.NamespaceName)
        Assert.Equal("startOrder", x.Element(ns + "OrderAction").Value)
        ' This depends on element order. The first child of OrderSettings is skipped, and the next
        ' two must be the label size, then the start position.
        Assert.Equal({"PDF_A6", "UpperLeft"}, x.Element(ns + "OrderSettings").Elements.Skip(1).Take(2).Select(Function(e) e.Value))
        Dim parcel = x.Element(ns + "OrderDataList").Element(ns + "OrderData").Element(ns + "ParcelData")
        Assert.Equal("Classic_COD", parcel.Element(ns + "ShipService").Value)
        ' 49.9D is written as "49.9".
        Assert.Equal("49.9", parcel.Element(ns + "COD").Element(ns + "Amount").Value)
        ' The numeric cloudUserID 7691 is written as plain element text.
        Assert.Equal("7691", x.Element(ns + "UserCredentials").Element(ns + "cloudUserID").Value)
    End Sub

    <Fact>
    Public Sub UpsShipmentRequestInItsEnvelopeCarriesShipperPackagesAndLabel()
        ' Request and RequestOption belong to the common namespace. Shipment, Package and the
        ' label parts belong to the ship namespace.
        Dim ship As XNamespace = "http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0"
        Dim common As XNamespace = "http://www.ups.com/XMLSchema/XOLTWS/Common/v1.0"
        ' As VersandUPS.ShipmentOrders and createShipmentOrder build one order of two packages.
        Dim order As New UPS_Ship.ShipmentType With {.Description = "B-77", .PackageID = "57"}
        order.Shipper = New UPS_Ship.ShipperType With {.Name = "Lager GmbH", .ShipperNumber = "A1B2C3", .EMailAddress = "lager@example.org",
                                                       .Phone = New UPS_Ship.ShipPhoneType With {.Number = "040123456"}}
        order.Shipper.Address = New UPS_Ship.ShipAddressType With {.AddressLine = {"Hafenweg 4"}, .City = "Hamburg", .PostalCode = "20457", .CountryCode = "DE"}
        order.ShipFrom = New UPS_Ship.ShipFromType With {.Name = "Lager GmbH", .Phone = New UPS_Ship.ShipPhoneType With {.Number = "040123456"}}
        order.ShipFrom.Address = New UPS_Ship.ShipAddressType With {.AddressLine = {"Hafenweg 4"}, .City = "Hamburg", .PostalCode = "20457", .CountryCode = "DE"}
        order.ShipTo = New UPS_Ship.ShipToType With {.Name = "Muster KG", .AttentionName = "Erika Muster", .FaxNumber = "",
                                                     .Phone = New UPS_Ship.ShipPhoneType With {.Number = "0228987654"}}
        order.ShipTo.Address = New UPS_Ship.ShipToAddressType With {.AddressLine = {"Marktplatz 1"}, .City = "Bonn", .PostalCode = "53111", .CountryCode = "DE"}
        order.Service = New UPS_Ship.ServiceType With {.Code = "11"}
        Dim charge As New UPS_Ship.ShipmentChargeType With {.Type = "01", .BillShipper = New UPS_Ship.BillShipperType With {.AccountNumber = "A1B2C3"}}
        order.PaymentInformation = New UPS_Ship.PaymentInfoType With {.ShipmentCharge = {charge}}
        ' Range(0, 2) makes two identical packages. Each becomes its own Package element, which is
        ' why Package appears twice in the order check below.
        order.Package = Enumerable.Range(0, 2).Select(Function(i) New UPS_Ship.PackageType With {
            .Packaging = New UPS_Ship.PackagingType With {.Code = "02"},
            .PackageWeight = New UPS_Ship.PackageWeightType With {.Weight = "2.5",
                .UnitOfMeasurement = New UPS_Ship.ShipUnitOfMeasurementType With {.Code = "KGS"}}}).ToArray
        ' RequestOption is an array with the single entry "nonvalidate".
        Dim req As New UPS_Ship.ShipmentRequest With {.Request = New UPS_Ship.RequestType With {.RequestOption = {"nonvalidate"}}, .Shipment = order}
        req.LabelSpecification = New UPS_Ship.LabelSpecificationType With {
            .LabelStockSize = New UPS_Ship.LabelStockSizeType With {.Height = "6", .Width = "4"},
            .LabelImageFormat = New UPS_Ship.LabelImageFormatType With {.Code = "GIF"}}
        Dim sb As New StringBuilder
        ' The declaration is left out because the text is spliced into the envelope's Body. A
        ' declaration anywhere but the start of a document makes XElement.Parse throw.
        Using writer = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True, .Indent = True})
            ' No root override is used here. The root name comes from the ShipmentRequest type
            ' itself.
            Call New XmlSerializer(GetType(UPS_Ship.ShipmentRequest)).Serialize(writer, req)
        End Using
        ' Replace changes every occurrence, so the opening and closing tags both get the ship
        ' prefix declared on Envelope, and the tags stay matched.
        Dim envelope = ("<soapenv:Envelope xmlns:soapenv='http://schemas.xmlsoap.org/soap/envelope/' " &
                        "xmlns:ship='http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0'><soapenv:Body>" & sb.ToString &
                        "</soapenv:Body></soapenv:Envelope>").Replace("ShipmentRequest", "ship:ShipmentRequest")

        ' Single throws unless Envelope has exactly one child, the Body, and Body exactly one, the
        ' request. This also proves nothing else was written into the envelope.
        Dim x = XElement.Parse(envelope).Elements.Single.Elements.Single
        Assert.Equal(ship + "ShipmentRequest", x.Name)
        Assert.Equal("nonvalidate", x.Element(common + "Request").Element(common + "RequestOption").Value)
        Dim s = x.Element(ship + "Shipment")
        ' The XML follows the order the generated type declares, not the order of assignment.
        ' ShipFrom was set before ShipTo, yet ShipTo must come first.
        Assert.Equal({"Description", "Shipper", "ShipTo", "ShipFrom", "PaymentInformation", "Service", "PackageID", "Package", "Package"},
                     s.Elements.Select(Function(e) e.Name.LocalName))
        Assert.Equal("A1B2C3", s.Element(ship + "Shipper").Element(ship + "ShipperNumber").Value)
        Assert.Equal("Bonn", s.Element(ship + "ShipTo").Element(ship + "Address").Element(ship + "City").Value)
        Assert.Equal("KGS", s.Element(ship + "Package").Element(ship + "PackageWeight").Element(ship + "UnitOfMeasurement").Element(ship + "Code").Value)
        ' This takes the leaf elements of LabelSpecification in document order. The image format
        ' code "GIF" precedes the stock size height "6" and width "4", although it was assigned
        ' after them.
        Assert.Equal({"GIF", "6", "4"}, x.Element(ship + "LabelSpecification").Descendants.Where(Function(e) Not e.HasElements).Select(Function(e) e.Value))
    End Sub
End Class
