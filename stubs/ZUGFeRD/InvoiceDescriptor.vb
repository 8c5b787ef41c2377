' Stand-in for the library s2industries.ZUGFeRD (NuGet ZUGFeRD-csharp), which the package feed does not serve.
' It has only what ZalleNor calls (Zugferd.vb, frmMain.ExportLxXML, frmMain.ProfilesAndPdf, frmMain.Printing): InvoiceDescriptor collects
' an invoice, and Save writes it as Factur-X / ZUGFeRD cross-industry invoice XML (CII) for the version and
' profile asked. The enum members are the code values that go into the XML.
Imports System.Globalization

''' <summary>
''' The library's CurrencyCodes covers the ISO 4217 currencies; this stub has only EUR, so the
''' invoice currency can be nothing else here.
''' </summary>
Public Enum CurrencyCodes
    EUR
End Enum

''' <summary>
''' The library's CountryCodes covers the ISO 3166-1 alpha-2 countries; this stub has only DE, so
''' both parties' addresses write CountryID DE.
''' </summary>
Public Enum CountryCodes
    DE
End Enum

''' <summary>Subject of a note (UNTDID 4451). Unknown writes no subject code.</summary>
Public Enum SubjectCodes
    Unknown
    REG
End Enum

''' <summary>Content code of a note. Only the Extended profile carries it, so the profiles here write nothing for it.</summary>
Public Enum ContentCodes
    Unknown
End Enum

''' <summary>Identifier schemes, valued by their ISO 6523 code. CompanyNumber is the seller's own number and has none.</summary>
Public Enum GlobalIDSchemeIdentifiers
    CompanyNumber = 0
    GLN = 88
End Enum

''' <summary>VA: VAT identification number, FC: tax number at the tax office.</summary>
Public Enum TaxRegistrationSchemeID
    VA
    FC
End Enum

Public Enum TaxTypes
    VAT
End Enum

''' <summary>VAT category (UNTDID 5305): S standard rate, Z zero rate.</summary>
Public Enum TaxCategoryCodes
    S
    Z
End Enum

''' <summary>Skonto: a cash discount of some percent for payment within some days.</summary>
Public Enum PaymentTermsType
    Skonto
End Enum

''' <summary>Payment means, valued by their UNTDID 4461 code.</summary>
Public Enum PaymentMeansTypeCodes
    AutomatedClearingHouseDebit = 3
    CreditTransfer = 30
End Enum

''' <summary>Units of measure (UN/ECE Recommendation 20): C62 is one piece.</summary>
Public Enum QuantityCodes
    C62
End Enum

Public Enum ZUGFeRDVersion
    Version23
End Enum

Public Enum ZUGFeRDFormats
    CII
End Enum

''' <summary>Comfort is the EN 16931 profile; Basic leaves out contacts, line notes, product details, gross prices, payment details beyond the IBAN and the rounding amount.</summary>
Public Enum Profile
    Basic
    Comfort
End Enum

''' <summary>An identifier in a scheme: a GLN, or the seller's own (article) number.</summary>
Public Class GlobalID
    Friend ReadOnly Scheme As GlobalIDSchemeIdentifiers
    Friend ReadOnly Value As String

    Public Sub New(scheme As GlobalIDSchemeIdentifiers, id As String)
        Me.Scheme = scheme
        Value = id
    End Sub
End Class

''' <summary>A legal organisation. frmMain.ExportLxXML creates one without handing it on, so it carries nothing.</summary>
Public Class LegalOrganization
End Class

Public Class InvoiceDescriptor
    Private Const RSM As String = "urn:un:unece:uncefact:data:standard:CrossIndustryInvoice:100"
    Private Const RAM As String = "urn:un:unece:uncefact:data:standard:ReusableAggregateBusinessInformationEntity:100"
    Private Const QDT As String = "urn:un:unece:uncefact:data:standard:QualifiedDataType:100"
    Private Const UDT As String = "urn:un:unece:uncefact:data:standard:UnqualifiedDataType:100"

    Private Class Party
        Public Name, Postcode, City, Street, ID, LineTwo, LineThree, LegalID, TradingName As String
        Public Country As CountryCodes
        Public GlobalID As GlobalID
        Public Contact As String() ' name, department, e-mail, phone, fax
        Public ReadOnly TaxRegistrations As New List(Of (No As String, Scheme As TaxRegistrationSchemeID))
    End Class

    Private Class TradeLineItem
        Public LineID As Integer
        Public Name, Description, Comment As String
        Public Unit As QuantityCodes
        Public UnitQuantity, GrossPrice As Decimal?
        Public NetPrice, Quantity, LineTotal, Percent As Decimal
        Public TaxType As TaxTypes
        Public Category As TaxCategoryCodes
        Public ID As GlobalID
    End Class

    ''' <summary>The document title. Only the Extended profile carries it, so Basic and Comfort don't write it.</summary>
    Public Property Name As String
    ''' <summary>The buyer's reference (BT-10), here the buyer's order number.</summary>
    Public Property ReferenceOrderNo As String
    Public Property ActualDeliveryDate As Date?
    Public Property PaymentReference As String

    Private _invoiceNo As String
    Private _invoiceDate As Date
    Private _currency As CurrencyCodes
    Private _businessProcess As String
    Private ReadOnly _notes As New List(Of (Content As String, Subject As SubjectCodes))
    Private ReadOnly _buyer As New Party
    Private ReadOnly _seller As New Party
    Private _orderNo, _deliveryNoteNo As String
    Private _orderDate, _deliveryNoteDate As Date?
    Private ReadOnly _totals(7) As Decimal
    Private _rounding As Decimal?
    Private ReadOnly _charges As New List(Of (Amount As Decimal, Reason As String, Type As TaxTypes, Category As TaxCategoryCodes, Percent As Decimal))
    Private ReadOnly _terms As New List(Of (Text As String, DueDate As Date?, Kind As PaymentTermsType?, Days As Integer, Percent As Decimal))
    Private _paymentMeans As PaymentMeansTypeCodes?
    Private _paymentInformation As String
    Private ReadOnly _accounts As New List(Of (IBAN As String, BIC As String))
    Private ReadOnly _taxes As New List(Of (Basis As Decimal, Percent As Decimal, Amount As Decimal, Type As TaxTypes, Category As TaxCategoryCodes))
    Private ReadOnly _lines As New List(Of TradeLineItem)

    ''' <summary>A new commercial invoice (type code 380). businessProcess, if given, names the business process (BT-23).</summary>
    Public Shared Function CreateInvoice(invoiceNo As String, invoiceDate As Date, currency As CurrencyCodes, Optional businessProcess As String = "") As InvoiceDescriptor
        Return New InvoiceDescriptor With {._invoiceNo = invoiceNo, ._invoiceDate = invoiceDate, ._currency = currency, ._businessProcess = businessProcess}
    End Function

    Public Sub AddNote(note As String, subjectCode As SubjectCodes, contentCode As ContentCodes)
        _notes.Add((note, subjectCode))
    End Sub

    ''' <summary>lineTwo and lineThree are further address lines; legalID and tradingName describe the legal organisation.</summary>
    Public Sub SetBuyer(name As String, postcode As String, city As String, street As String, country As CountryCodes, id As String,
                        Optional globalID As GlobalID = Nothing, Optional lineTwo As String = "", Optional lineThree As String = "",
                        Optional legalID As String = "", Optional tradingName As String = "")
        Fill(_buyer, name, postcode, city, street, country, id, globalID, lineTwo, lineThree, legalID, tradingName)
    End Sub

    Public Sub SetSeller(name As String, postcode As String, city As String, street As String, country As CountryCodes, id As String,
                         Optional globalID As GlobalID = Nothing, Optional lineTwo As String = "", Optional lineThree As String = "",
                         Optional legalID As String = "", Optional tradingName As String = "")
        Fill(_seller, name, postcode, city, street, country, id, globalID, lineTwo, lineThree, legalID, tradingName)
    End Sub

    Private Shared Sub Fill(p As Party, name As String, postcode As String, city As String, street As String, country As CountryCodes, id As String,
                            globalID As GlobalID, lineTwo As String, lineThree As String, legalID As String, tradingName As String)
        p.Name = name : p.Postcode = postcode : p.City = city : p.Street = street : p.Country = country : p.ID = id
        p.GlobalID = globalID : p.LineTwo = lineTwo : p.LineThree = lineThree : p.LegalID = legalID : p.TradingName = tradingName
    End Sub

    Public Sub SetBuyerContact(name As String, department As String, email As String, phone As String, fax As String)
        _buyer.Contact = {name, department, email, phone, fax}
    End Sub

    Public Sub SetSellerContact(name As String, department As String, email As String, phone As String, fax As String)
        _seller.Contact = {name, department, email, phone, fax}
    End Sub

    Public Sub AddBuyerTaxRegistration(no As String, scheme As TaxRegistrationSchemeID)
        _buyer.TaxRegistrations.Add((no, scheme))
    End Sub

    Public Sub AddSellerTaxRegistration(no As String, scheme As TaxRegistrationSchemeID)
        _seller.TaxRegistrations.Add((no, scheme))
    End Sub

    Public Sub SetBuyerOrderReferenceDocument(orderNo As String, Optional orderDate As Date? = Nothing)
        _orderNo = orderNo : _orderDate = orderDate
    End Sub

    Public Sub SetDeliveryNoteReferenceDocument(deliveryNoteNo As String, Optional deliveryNoteDate As Date? = Nothing)
        _deliveryNoteNo = deliveryNoteNo : _deliveryNoteDate = deliveryNoteDate
    End Sub

    Public Sub SetTotals(lineTotalAmount As Decimal, chargeTotalAmount As Decimal, allowanceTotalAmount As Decimal, taxBasisAmount As Decimal,
                         taxTotalAmount As Decimal, grandTotalAmount As Decimal, totalPrepaidAmount As Decimal, duePayableAmount As Decimal,
                         Optional roundingAmount As Decimal? = Nothing)
        Dim values = {lineTotalAmount, chargeTotalAmount, allowanceTotalAmount, taxBasisAmount, taxTotalAmount, grandTotalAmount, totalPrepaidAmount, duePayableAmount}
        values.CopyTo(_totals, 0)
        _rounding = roundingAmount
    End Sub

    ''' <summary>A charge on the whole invoice, such as shipping, with its tax.</summary>
    Public Sub AddLogisticsServiceCharge(amount As Decimal, description As String, taxTypeCode As TaxTypes, taxCategoryCode As TaxCategoryCodes, taxPercent As Decimal)
        _charges.Add((amount, description, taxTypeCode, taxCategoryCode, taxPercent))
    End Sub

    ''' <summary>Payment terms; a Skonto term also states its days and percent. (Days and percent are not nullable,
    ''' because frmMain.ExportLxXML passes them as Object, which would not convert to a nullable type.)</summary>
    Public Sub AddTradePaymentTerms(description As String, Optional dueDate As Date? = Nothing, Optional kind As PaymentTermsType? = Nothing,
                                    Optional dueDays As Integer = 0, Optional percentage As Decimal = 0)
        _terms.Add((description, dueDate, kind, dueDays, percentage))
    End Sub

    Public Sub SetPaymentMeans(paymentCode As PaymentMeansTypeCodes, information As String)
        _paymentMeans = paymentCode : _paymentInformation = information
    End Sub

    Public Sub AddCreditorFinancialAccount(iban As String, bic As String)
        _accounts.Add((iban, bic))
    End Sub

    ''' <summary>One line of the VAT breakdown: taxable amount, rate and tax amount.</summary>
    Public Sub AddApplicableTradeTax(basisAmount As Decimal, percent As Decimal, taxAmount As Decimal, typeCode As TaxTypes, categoryCode As TaxCategoryCodes)
        _taxes.Add((basisAmount, percent, taxAmount, typeCode, categoryCode))
    End Sub

    ''' <summary>An invoice line; unitQuantity is the quantity the prices are given for.</summary>
    Public Sub AddTradeLineItem(lineID As Integer, name As String, description As String, unitCode As QuantityCodes, unitQuantity As Decimal?,
                                grossUnitPrice As Decimal?, netUnitPrice As Decimal, billedQuantity As Decimal, lineTotal As Decimal,
                                taxType As TaxTypes, categoryCode As TaxCategoryCodes, taxPercent As Decimal, comment As String, id As GlobalID)
        _lines.Add(New TradeLineItem With {.LineID = lineID, .Name = name, .Description = description, .Unit = unitCode, .UnitQuantity = unitQuantity,
                   .GrossPrice = grossUnitPrice, .NetPrice = netUnitPrice, .Quantity = billedQuantity, .LineTotal = lineTotal,
                   .TaxType = taxType, .Category = categoryCode, .Percent = taxPercent, .Comment = comment, .ID = id})
    End Sub

    ''' <summary>Writes the invoice as CII to stream, which stays open. Version 2.3 is Factur-X 1.0.07.</summary>
    Public Sub Save(stream As Stream, version As ZUGFeRDVersion, invoiceProfile As Profile, format As ZUGFeRDFormats)
        ' version and format are never read: the library picks its writer from them, while this
        ' stub always writes CII in the 2.3 layout. Version23 and CII are the only members those
        ' enums have here, so no other output can be asked for.
        Dim comfort As Boolean = invoiceProfile = Profile.Comfort
        Dim w As XmlWriter = XmlWriter.Create(stream, New XmlWriterSettings With {.Indent = True, .Encoding = New Text.UTF8Encoding(False)})
        w.WriteStartElement("rsm", "CrossIndustryInvoice", RSM)
        w.WriteAttributeString("xmlns", "qdt", Nothing, QDT)
        w.WriteAttributeString("xmlns", "ram", Nothing, RAM)
        w.WriteAttributeString("xmlns", "udt", Nothing, UDT)

        w.WriteStartElement("rsm", "ExchangedDocumentContext", RSM)
        If Not String.IsNullOrEmpty(_businessProcess) Then Open(w, "BusinessProcessSpecifiedDocumentContextParameter") : Element(w, "ID", _businessProcess) : w.WriteEndElement()
        Open(w, "GuidelineSpecifiedDocumentContextParameter")
        Element(w, "ID", If(comfort, "urn:cen.eu:en16931:2017", "urn:cen.eu:en16931:2017#compliant#urn:factur-x.eu:1p0:basic"))
        w.WriteEndElement()
        w.WriteEndElement()

        w.WriteStartElement("rsm", "ExchangedDocument", RSM)
        Element(w, "ID", _invoiceNo)
        ' The type code is fixed at 380 in this stub, which has no Type property. The library
        ' writes the descriptor's Type instead, which CreateInvoice sets to a commercial invoice
        ' and which can be changed afterwards.
        Element(w, "TypeCode", "380")
        DateElement(w, "IssueDateTime", _invoiceDate)
        For Each n In _notes
            Open(w, "IncludedNote")
            Element(w, "Content", n.Content)
            If n.Subject <> SubjectCodes.Unknown Then Element(w, "SubjectCode", n.Subject.ToString())
            w.WriteEndElement()
        Next
        w.WriteEndElement()

        w.WriteStartElement("rsm", "SupplyChainTradeTransaction", RSM)
        For Each l In _lines
            Open(w, "IncludedSupplyChainTradeLineItem")
            Open(w, "AssociatedDocumentLineDocument")
            Element(w, "LineID", l.LineID.ToString())
            If comfort AndAlso Not String.IsNullOrEmpty(l.Comment) Then Open(w, "IncludedNote") : Element(w, "Content", l.Comment) : w.WriteEndElement()
            w.WriteEndElement()
            Open(w, "SpecifiedTradeProduct")
            If l.ID IsNot Nothing AndAlso l.ID.Scheme <> GlobalIDSchemeIdentifiers.CompanyNumber Then Element(w, "GlobalID", l.ID.Value, "schemeID", CInt(l.ID.Scheme).ToString("0000"))
            If comfort AndAlso l.ID IsNot Nothing AndAlso l.ID.Scheme = GlobalIDSchemeIdentifiers.CompanyNumber Then Element(w, "SellerAssignedID", l.ID.Value)
            Element(w, "Name", l.Name)
            If comfort Then Element(w, "Description", l.Description)
            w.WriteEndElement()
            Open(w, "SpecifiedLineTradeAgreement")
            If comfort AndAlso l.GrossPrice.HasValue Then Price(w, "GrossPriceProductTradePrice", l.GrossPrice.Value, l.UnitQuantity, l.Unit)
            Price(w, "NetPriceProductTradePrice", l.NetPrice, l.UnitQuantity, l.Unit)
            w.WriteEndElement()
            Open(w, "SpecifiedLineTradeDelivery")
            Element(w, "BilledQuantity", Quantity(l.Quantity), "unitCode", l.Unit.ToString())
            w.WriteEndElement()
            Open(w, "SpecifiedLineTradeSettlement")
            Tax(w, Nothing, l.TaxType, Nothing, l.Category, l.Percent)
            Open(w, "SpecifiedTradeSettlementLineMonetarySummation")
            Element(w, "LineTotalAmount", Amount(l.LineTotal))
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
        Next

        Open(w, "ApplicableHeaderTradeAgreement")
        Element(w, "BuyerReference", ReferenceOrderNo)
        WriteParty(w, "SellerTradeParty", _seller, comfort)
        WriteParty(w, "BuyerTradeParty", _buyer, comfort)
        Reference(w, "BuyerOrderReferencedDocument", _orderNo, _orderDate)
        w.WriteEndElement()

        Open(w, "ApplicableHeaderTradeDelivery")
        If ActualDeliveryDate.HasValue Then Open(w, "ActualDeliverySupplyChainEvent") : DateElement(w, "OccurrenceDateTime", ActualDeliveryDate.Value) : w.WriteEndElement()
        Reference(w, "DespatchAdviceReferencedDocument", _deliveryNoteNo, _deliveryNoteDate)
        w.WriteEndElement()

        Open(w, "ApplicableHeaderTradeSettlement")
        Element(w, "PaymentReference", PaymentReference)
        Element(w, "InvoiceCurrencyCode", _currency.ToString())
        If _paymentMeans.HasValue Then
            ' One payment means per account, or one without an account.
            For Each a In If(_accounts.Count > 0, _accounts, New List(Of (IBAN As String, BIC As String)) From {(Nothing, Nothing)})
                Open(w, "SpecifiedTradeSettlementPaymentMeans")
                Element(w, "TypeCode", CInt(_paymentMeans.Value).ToString())
                If comfort Then Element(w, "Information", _paymentInformation)
                If Not String.IsNullOrEmpty(a.IBAN) Then Open(w, "PayeePartyCreditorFinancialAccount") : Element(w, "IBANID", a.IBAN) : w.WriteEndElement()
                If comfort AndAlso Not String.IsNullOrEmpty(a.BIC) Then Open(w, "PayeeSpecifiedCreditorFinancialInstitution") : Element(w, "BICID", a.BIC) : w.WriteEndElement()
                w.WriteEndElement()
            Next
        End If
        For Each t In _taxes
            Tax(w, t.Amount, t.Type, t.Basis, t.Category, t.Percent)
        Next
        For Each c In _charges
            Open(w, "SpecifiedTradeAllowanceCharge")
            Open(w, "ChargeIndicator")
            w.WriteElementString("udt", "Indicator", UDT, "true")
            w.WriteEndElement()
            Element(w, "ActualAmount", Amount(c.Amount))
            Element(w, "Reason", c.Reason)
            Open(w, "CategoryTradeTax")
            Element(w, "TypeCode", c.Type.ToString())
            Element(w, "CategoryCode", c.Category.ToString())
            Element(w, "RateApplicablePercent", Amount(c.Percent))
            w.WriteEndElement()
            w.WriteEndElement()
        Next
        If _terms.Count > 0 Then
            ' The profiles allow one payment terms element: the texts go into its description, a Skonto
            ' term adds a line #SKONTO#TAGE=days#PROZENT=percent#, and the first due date given is the due date.
            Dim lines As New List(Of String)
            For Each t In _terms
                If Not String.IsNullOrEmpty(t.Text) Then lines.Add(t.Text)
                If t.Kind = PaymentTermsType.Skonto Then lines.Add("#SKONTO#TAGE=" & t.Days & "#PROZENT=" & Amount(t.Percent) & "#")
            Next
            Open(w, "SpecifiedTradePaymentTerms")
            Element(w, "Description", String.Join(vbLf, lines))
            Dim due = _terms.FirstOrDefault(Function(t) t.DueDate.HasValue).DueDate
            If due.HasValue Then DateElement(w, "DueDateDateTime", due.Value)
            w.WriteEndElement()
        End If
        Open(w, "SpecifiedTradeSettlementHeaderMonetarySummation")
        Element(w, "LineTotalAmount", Amount(_totals(0)))
        Element(w, "ChargeTotalAmount", Amount(_totals(1)))
        Element(w, "AllowanceTotalAmount", Amount(_totals(2)))
        Element(w, "TaxBasisTotalAmount", Amount(_totals(3)))
        Element(w, "TaxTotalAmount", Amount(_totals(4)), "currencyID", _currency.ToString())
        If comfort AndAlso _rounding.HasValue Then Element(w, "RoundingAmount", Amount(_rounding.Value))
        Element(w, "GrandTotalAmount", Amount(_totals(5)))
        Element(w, "TotalPrepaidAmount", Amount(_totals(6)))
        Element(w, "DuePayableAmount", Amount(_totals(7)))
        w.WriteEndElement()
        w.WriteEndElement()

        w.WriteEndElement()
        w.WriteEndElement()
        w.Close()
    End Sub

    Private Shared Sub WriteParty(w As XmlWriter, elementName As String, p As Party, comfort As Boolean)
        Open(w, elementName)
        Element(w, "ID", p.ID)
        If p.GlobalID IsNot Nothing AndAlso p.GlobalID.Scheme = GlobalIDSchemeIdentifiers.CompanyNumber Then Element(w, "ID", p.GlobalID.Value)
        If p.GlobalID IsNot Nothing AndAlso p.GlobalID.Scheme <> GlobalIDSchemeIdentifiers.CompanyNumber Then Element(w, "GlobalID", p.GlobalID.Value, "schemeID", CInt(p.GlobalID.Scheme).ToString("0000"))
        Element(w, "Name", p.Name)
        If Not String.IsNullOrEmpty(p.LegalID & p.TradingName) Then
            Open(w, "SpecifiedLegalOrganization")
            Element(w, "ID", p.LegalID)
            Element(w, "TradingBusinessName", p.TradingName)
            w.WriteEndElement()
        End If
        ' The fax number has no place in these profiles.
        If comfort AndAlso p.Contact IsNot Nothing AndAlso String.Concat(p.Contact.Take(4)) <> "" Then
            Open(w, "DefinedTradeContact")
            Element(w, "PersonName", p.Contact(0))
            Element(w, "DepartmentName", p.Contact(1))
            If p.Contact(3) <> "" Then Open(w, "TelephoneUniversalCommunication") : Element(w, "CompleteNumber", p.Contact(3)) : w.WriteEndElement()
            If p.Contact(2) <> "" Then Open(w, "EmailURIUniversalCommunication") : Element(w, "URIID", p.Contact(2)) : w.WriteEndElement()
            w.WriteEndElement()
        End If
        Open(w, "PostalTradeAddress")
        Element(w, "PostcodeCode", p.Postcode)
        Element(w, "LineOne", p.Street)
        Element(w, "LineTwo", p.LineTwo)
        Element(w, "LineThree", p.LineThree)
        Element(w, "CityName", p.City)
        Element(w, "CountryID", p.Country.ToString())
        w.WriteEndElement()
        For Each t In p.TaxRegistrations
            If Not String.IsNullOrEmpty(t.No) Then Open(w, "SpecifiedTaxRegistration") : Element(w, "ID", t.No, "schemeID", t.Scheme.ToString()) : w.WriteEndElement()
        Next
        w.WriteEndElement()
    End Sub

    Private Shared Sub Price(w As XmlWriter, elementName As String, value As Decimal, basisQuantity As Decimal?, unit As QuantityCodes)
        Open(w, elementName)
        Element(w, "ChargeAmount", Amount(value))
        If basisQuantity.HasValue Then Element(w, "BasisQuantity", Quantity(basisQuantity.Value), "unitCode", unit.ToString())
        w.WriteEndElement()
    End Sub

    Private Shared Sub Tax(w As XmlWriter, taxAmount As Decimal?, type As TaxTypes, basis As Decimal?, category As TaxCategoryCodes, percent As Decimal)
        Open(w, "ApplicableTradeTax")
        If taxAmount.HasValue Then Element(w, "CalculatedAmount", Amount(taxAmount.Value))
        Element(w, "TypeCode", type.ToString())
        If basis.HasValue Then Element(w, "BasisAmount", Amount(basis.Value))
        Element(w, "CategoryCode", category.ToString())
        Element(w, "RateApplicablePercent", Amount(percent))
        w.WriteEndElement()
    End Sub

    Private Shared Sub Reference(w As XmlWriter, elementName As String, no As String, issueDate As Date?)
        If String.IsNullOrEmpty(no) Then Return
        Open(w, elementName)
        Element(w, "IssuerAssignedID", no)
        If issueDate.HasValue Then DateElement(w, "FormattedIssueDateTime", issueDate.Value, "qdt", QDT)
        w.WriteEndElement()
    End Sub

    Private Shared Sub Open(w As XmlWriter, elementName As String)
        w.WriteStartElement("ram", elementName, RAM)
    End Sub

    ''' <summary>Writes a ram element with its text; an empty value writes nothing, as CII wants no empty elements.</summary>
    Private Shared Sub Element(w As XmlWriter, elementName As String, value As String, Optional attribute As String = Nothing, Optional attributeValue As String = Nothing)
        If String.IsNullOrEmpty(value) Then Return
        Open(w, elementName)
        If attribute IsNot Nothing Then w.WriteAttributeString(attribute, attributeValue)
        w.WriteString(value)
        w.WriteEndElement()
    End Sub

    Private Shared Sub DateElement(w As XmlWriter, elementName As String, value As Date, Optional prefix As String = "udt", Optional ns As String = UDT)
        Open(w, elementName)
        w.WriteStartElement(prefix, "DateTimeString", ns)
        w.WriteAttributeString("format", "102")
        w.WriteString(value.ToString("yyyyMMdd", CultureInfo.InvariantCulture))
        w.WriteEndElement()
        w.WriteEndElement()
    End Sub

    Private Shared Function Amount(value As Decimal) As String
        Return value.ToString("0.00", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Quantity(value As Decimal) As String
        Return value.ToString("0.0000", CultureInfo.InvariantCulture)
    End Function
End Class
