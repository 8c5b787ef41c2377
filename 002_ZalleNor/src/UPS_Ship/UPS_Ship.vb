' Plain data classes that the .NET XmlSerializer maps to and from elements in the shipping
' service's Ship schema namespace. They cover the shipper, ship-from and ship-to parties, their
' addresses, payment and bill-to choices, and freight density details. Each class keeps one
' private backing field per public property, and the serializer reads and writes the public
' properties. There is no logic, validation or conversion anywhere, so every value, counts and
' dates included, travels as whatever string the caller sets. Objects nest by reference:
' PaymentInfoType holds ShipmentChargeType entries, which hold the bill-to branches, which hold
' credit card and address objects. XmlInclude attributes on ShipAddressType and CompanyInfoType
' let a property typed as the base hold a subclass, which the serializer marks with an xsi:type
' attribute.
Imports System.Xml.Serialization

Namespace UPS_Ship


    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class ShipFromType
        Inherits CompanyInfoType

        ''' <summary>
        ''' Party data for the origin. Because it inherits CompanyInfoType, the inherited name, tax
        ''' and phone elements are written first, followed by this class's own elements in property
        ''' order: FaxNumber, Address, EMailAddress. The fax number is free text, and its format is
        ''' never checked.
        ''' </summary>
        Private faxNumberField As String

        ''' <summary>
        ''' Typed as the base ShipAddressType. Because that class carries XmlInclude for
        ''' ShipToAddressType, a ShipToAddressType can be assigned here, and the serializer tags the
        ''' element with xsi:type instead of throwing.
        ''' </summary>
        Private addressField As ShipAddressType

        ''' <summary>
        ''' Declared after Address here but before Address in ShipToType and ShipperType, so element
        ''' order differs among the three party classes; reordering properties changes the XML the
        ''' serializer writes.
        ''' </summary>
        Private eMailAddressField As String

        ''' <remarks/>
        Public Property FaxNumber() As String
            Get
                Return Me.faxNumberField
            End Get
            Set
                Me.faxNumberField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Address() As ShipAddressType
            Get
                Return Me.addressField
            End Get
            Set
                ' Stores the reference as given, so one address object can be shared by several
                ' parties, and a later edit to it shows in each of them.
                Me.addressField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property EMailAddress() As String
            Get
                Return Me.eMailAddressField
            End Get
            Set
                Me.eMailAddressField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class RateInfoType

        ''' <summary>
        ''' Every member is an indicator kept as a string. The serializer writes an element only for
        ''' a property that is not Nothing, so assigning a string turns that flag element on and
        ''' leaving it Nothing keeps it out of the XML.
        ''' </summary>
        Private negotiatedRatesIndicatorField As String

        Private fRSShipmentIndicatorField As String

        Private rateChartIndicatorField As String

        Private tPFCNegotiatedRatesIndicatorField As String

        Private userLevelDiscountIndicatorField As String

        ''' <remarks/>
        Public Property NegotiatedRatesIndicator() As String
            Get
                Return Me.negotiatedRatesIndicatorField
            End Get
            Set
                ' No trimming or normalising happens: the text assigned is exactly the element
                ' content that gets written.
                Me.negotiatedRatesIndicatorField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property FRSShipmentIndicator() As String
            Get
                Return Me.fRSShipmentIndicatorField
            End Get
            Set
                Me.fRSShipmentIndicatorField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property RateChartIndicator() As String
            Get
                Return Me.rateChartIndicatorField
            End Get
            Set
                Me.rateChartIndicatorField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property TPFCNegotiatedRatesIndicator() As String
            Get
                Return Me.tPFCNegotiatedRatesIndicatorField
            End Get
            Set
                Me.tPFCNegotiatedRatesIndicatorField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property UserLevelDiscountIndicator() As String
            Get
                Return Me.userLevelDiscountIndicatorField
            End Get
            Set
                Me.userLevelDiscountIndicatorField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class HandlingUnitsType

        ''' <summary>
        ''' Quantity is a string, so a count of 3 must be supplied as "3". Nothing here parses it,
        ''' rejects negatives or limits its size, and reading XML back returns whatever text the
        ''' element held.
        ''' </summary>
        Private quantityField As String

        ''' <summary>
        ''' A Nothing value omits the Type element entirely rather than writing an empty one.
        ''' </summary>
        Private typeField As ShipUnitOfMeasurementType

        ''' <summary>
        ''' Nested dimensions object, written after Type and Quantity because property order sets
        ''' element order.
        ''' </summary>
        Private dimensionsField As HandlingUnitsDimensionsType

        ''' <remarks/>
        Public Property Quantity() As String
            Get
                Return Me.quantityField
            End Get
            Set
                Me.quantityField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Type() As ShipUnitOfMeasurementType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Dimensions() As HandlingUnitsDimensionsType
            Get
                Return Me.dimensionsField
            End Get
            Set
                Me.dimensionsField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class FreightDensityInfoType

        ''' <summary>
        ''' The indicator string and the AdjustedHeight object below are independent fields. Nothing
        ''' here keeps them consistent, so a caller that sets one decides separately about the
        ''' other.
        ''' </summary>
        Private adjustedHeightIndicatorField As String

        Private adjustedHeightField As AdjustedHeightType

        ''' <summary>
        ''' Because the property carries XmlElementAttribute, each array entry becomes a sibling
        ''' HandlingUnits element directly inside this element, with no wrapping list element; two
        ''' entries give two consecutive HandlingUnits elements. Nothing and an empty array both
        ''' write no elements, so the two can't be told apart after a round trip.
        ''' </summary>
        Private handlingUnitsField() As HandlingUnitsType

        ''' <remarks/>
        Public Property AdjustedHeightIndicator() As String
            Get
                Return Me.adjustedHeightIndicatorField
            End Get
            Set
                Me.adjustedHeightIndicatorField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property AdjustedHeight() As AdjustedHeightType
            Get
                Return Me.adjustedHeightField
            End Get
            Set
                Me.adjustedHeightField = value
            End Set
        End Property

        ''' <remarks/>
        <System.Xml.Serialization.XmlElementAttribute("HandlingUnits")>
        Public Property HandlingUnits() As HandlingUnitsType()
            Get
                ' Returns the field's own array, not a copy, so replacing an entry through the
                ' returned array changes what this object serializes.
                Return Me.handlingUnitsField
            End Get
            Set
                Me.handlingUnitsField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class FreightShipmentInformationType

        ''' <summary>
        ''' Wraps the density details and a separate eligibility indicator. FreightDensityInfo is
        ''' written first and DensityEligibleIndicator second, following property order.
        ''' </summary>
        Private freightDensityInfoField As FreightDensityInfoType

        ''' <summary>
        ''' Kept outside FreightDensityInfo, so it is still written when FreightDensityInfo is
        ''' Nothing, and the reverse also holds.
        ''' </summary>
        Private densityEligibleIndicatorField As String

        ''' <remarks/>
        Public Property FreightDensityInfo() As FreightDensityInfoType
            Get
                Return Me.freightDensityInfoField
            End Get
            Set
                Me.freightDensityInfoField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property DensityEligibleIndicator() As String
            Get
                Return Me.densityEligibleIndicatorField
            End Get
            Set
                Me.densityEligibleIndicatorField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class FRSPaymentInfoType

        ''' <summary>
        ''' Payment data made of a PaymentType, an account number string and an AccountAddressType.
        ''' The serializer omits any of the three that is left Nothing, and nothing here requires
        ''' any of them to be set.
        ''' </summary>
        Private typeField As PaymentType

        ''' <summary>
        ''' Account number kept verbatim, with no trimming, padding or length check.
        ''' </summary>
        Private accountNumberField As String

        Private addressField As AccountAddressType

        ''' <remarks/>
        Public Property Type() As PaymentType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property AccountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set
                Me.accountNumberField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Address() As AccountAddressType
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class BillThirdPartyChargeType

        ''' <summary>
        ''' Same account-plus-address shape as FRSPaymentInfoType but without the Type member. Its
        ''' Address is AccountAddressType, whereas BillReceiverType uses a postal-code-only address
        ''' class.
        ''' </summary>
        Private accountNumberField As String

        Private addressField As AccountAddressType

        ''' <remarks/>
        Public Property AccountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set
                Me.accountNumberField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Address() As AccountAddressType
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class BillReceiverType

        ''' <summary>
        ''' Receiver account number string. The Address below is BillReceiverAddressType, so only a
        ''' postal code can accompany it.
        ''' </summary>
        Private accountNumberField As String

        Private addressField As BillReceiverAddressType

        ''' <remarks/>
        Public Property AccountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set
                Me.accountNumberField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Address() As BillReceiverAddressType
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class BillReceiverAddressType

        ''' <summary>
        ''' The only member is PostalCode; unlike the other address classes, this one has no address
        ''' lines, city or country elements.
        ''' </summary>
        Private postalCodeField As String

        ''' <remarks/>
        Public Property PostalCode() As String
            Get
                Return Me.postalCodeField
            End Get
            Set
                Me.postalCodeField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class CreditCardAddressType

        ''' <summary>
        ''' Address lines are an array written as repeated AddressLine elements, one per entry in
        ''' array order, with no wrapper. The member layout matches ADLAddressType and
        ''' ShipAddressType, but the types are distinct, so an instance of one can't be assigned
        ''' where another is declared.
        ''' </summary>
        Private addressLineField() As String

        Private cityField As String

        Private stateProvinceCodeField As String

        Private postalCodeField As String

        Private countryCodeField As String

        ''' <remarks/>
        <System.Xml.Serialization.XmlElementAttribute("AddressLine")>
        Public Property AddressLine() As String()
            Get
                ' Returns the live array, so editing its entries edits this address.
                Return Me.addressLineField
            End Get
            Set
                Me.addressLineField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property StateProvinceCode() As String
            Get
                Return Me.stateProvinceCodeField
            End Get
            Set
                Me.stateProvinceCodeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property PostalCode() As String
            Get
                Return Me.postalCodeField
            End Get
            Set
                Me.postalCodeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property CountryCode() As String
            Get
                Return Me.countryCodeField
            End Get
            Set
                Me.countryCodeField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class CreditCardType

        ''' <summary>
        ''' Card type, number, expiration date and security code are all plain strings.
        ''' ExpirationDate is not a Date, so its format is whatever text the caller supplies, and
        ''' none of these values are parsed or checked here.
        ''' </summary>
        Private typeField As String

        Private numberField As String

        Private expirationDateField As String

        Private securityCodeField As String

        ''' <summary>
        ''' Optional billing address for the card, written last among this class's elements.
        ''' </summary>
        Private addressField As CreditCardAddressType

        ''' <remarks/>
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Number() As String
            Get
                Return Me.numberField
            End Get
            Set
                Me.numberField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property ExpirationDate() As String
            Get
                Return Me.expirationDateField
            End Get
            Set
                Me.expirationDateField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property SecurityCode() As String
            Get
                Return Me.securityCodeField
            End Get
            Set
                Me.securityCodeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Address() As CreditCardAddressType
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class BillShipperType

        ''' <summary>
        ''' Holds three payment members side by side: an account number, a CreditCardType and an
        ''' alternate payment method string. Nothing stops more than one from being set, and each
        ''' one that is not Nothing gets serialized.
        ''' </summary>
        Private accountNumberField As String

        Private creditCardField As CreditCardType

        ''' <summary>
        ''' A free string rather than a type, so any value passes straight through to the XML.
        ''' </summary>
        Private alternatePaymentMethodField As String

        ''' <remarks/>
        Public Property AccountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set
                Me.accountNumberField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property CreditCard() As CreditCardType
            Get
                Return Me.creditCardField
            End Get
            Set
                Me.creditCardField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property AlternatePaymentMethod() As String
            Get
                Return Me.alternatePaymentMethodField
            End Get
            Set
                Me.alternatePaymentMethodField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class ShipmentChargeType

        ''' <summary>
        ''' Holds a charge Type string, three bill-to branches and a consignee-billed indicator. No
        ''' choice between branches is enforced: every branch that is not Nothing is written, in the
        ''' order BillShipper, BillReceiver, BillThirdParty.
        ''' </summary>
        Private typeField As String

        Private billShipperField As BillShipperType

        Private billReceiverField As BillReceiverType

        Private billThirdPartyField As BillThirdPartyChargeType

        ''' <summary>
        ''' Indicator string; it appears as an element only when set to a value that is not Nothing.
        ''' </summary>
        Private consigneeBilledIndicatorField As String

        ''' <remarks/>
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property BillShipper() As BillShipperType
            Get
                Return Me.billShipperField
            End Get
            Set
                Me.billShipperField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property BillReceiver() As BillReceiverType
            Get
                Return Me.billReceiverField
            End Get
            Set
                Me.billReceiverField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property BillThirdParty() As BillThirdPartyChargeType
            Get
                Return Me.billThirdPartyField
            End Get
            Set
                Me.billThirdPartyField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property ConsigneeBilledIndicator() As String
            Get
                Return Me.consigneeBilledIndicatorField
            End Get
            Set
                Me.consigneeBilledIndicatorField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class PaymentInfoType

        ''' <summary>
        ''' Written as a flat run of ShipmentCharge elements. For example, an array of two charges
        ''' yields two ShipmentCharge siblings, followed by SplitDutyVATIndicator when that is set.
        ''' </summary>
        Private shipmentChargeField() As ShipmentChargeType

        ''' <summary>
        ''' Always written after every ShipmentCharge element, however many charges the array holds.
        ''' </summary>
        Private splitDutyVATIndicatorField As String

        ''' <remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ShipmentCharge")>
        Public Property ShipmentCharge() As ShipmentChargeType()
            Get
                ' Returns the field itself, so replacing an element of the returned array replaces
                ' the charge this object will serialize.
                Return Me.shipmentChargeField
            End Get
            Set
                Me.shipmentChargeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property SplitDutyVATIndicator() As String
            Get
                Return Me.splitDutyVATIndicatorField
            End Get
            Set
                Me.splitDutyVATIndicatorField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class AlternateDeliveryAddressType

        ''' <summary>
        ''' Identifies the alternate delivery point by name, attention name and an access point ID
        ''' string, with an ADLAddressType address written last.
        ''' </summary>
        Private nameField As String

        Private attentionNameField As String

        ''' <summary>
        ''' Access point ID kept as given; nothing links it to the Address below or checks it
        ''' against that address.
        ''' </summary>
        Private uPSAccessPointIDField As String

        Private addressField As ADLAddressType

        ''' <remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property AttentionName() As String
            Get
                Return Me.attentionNameField
            End Get
            Set
                Me.attentionNameField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property UPSAccessPointID() As String
            Get
                Return Me.uPSAccessPointIDField
            End Get
            Set
                Me.uPSAccessPointIDField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property Address() As ADLAddressType
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class ADLAddressType

        ''' <summary>
        ''' Same member set as ShipAddressType, but as a separate class without XmlInclude, so it
        ''' can't stand in for a ShipAddressType property.
        ''' </summary>
        Private addressLineField() As String

        Private cityField As String

        Private stateProvinceCodeField As String

        Private postalCodeField As String

        Private countryCodeField As String

        ''' <remarks/>
        <System.Xml.Serialization.XmlElementAttribute("AddressLine")>
        Public Property AddressLine() As String()
            Get
                Return Me.addressLineField
            End Get
            Set
                Me.addressLineField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property StateProvinceCode() As String
            Get
                Return Me.stateProvinceCodeField
            End Get
            Set
                Me.stateProvinceCodeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property PostalCode() As String
            Get
                Return Me.postalCodeField
            End Get
            Set
                Me.postalCodeField = value
            End Set
        End Property

        ''' <remarks/>
        Public Property CountryCode() As String
            Get
                Return Me.countryCodeField
            End Get
            Set
                Me.countryCodeField = value
            End Set
        End Property
    End Class

    ''' <remarks/>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0"), _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipToAddressType))> _
    Public Class ShipAddressType

        ''' <summary>
        ''' Base address shape. The XmlInclude for ShipToAddressType lets a property declared as
        ''' ShipAddressType, such as ShipFromType.Address or ShipperType.Address, hold that
        ''' subclass. The serializer then writes xsi:type so that reading the XML rebuilds the
        ''' subclass.
        ''' </summary>
        Private addressLineField() As String

        Private cityField As String

        Private stateProvinceCodeField As String

        Private postalCodeField As String

        Private countryCodeField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("AddressLine")>
        Public Property AddressLine() As String()
            Get
                Return Me.addressLineField
            End Get
            Set(ByVal value As String())
                ' Stores the caller's array reference, so later edits the caller makes to that
                ' array change this address too.
                Me.addressLineField = value
            End Set
        End Property

        '''<remarks/>
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set(ByVal value As String)
                Me.cityField = value
            End Set
        End Property

        '''<remarks/>
        Public Property StateProvinceCode() As String
            Get
                Return Me.stateProvinceCodeField
            End Get
            Set(ByVal value As String)
                Me.stateProvinceCodeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PostalCode() As String
            Get
                Return Me.postalCodeField
            End Get
            Set(ByVal value As String)
                Me.postalCodeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CountryCode() As String
            Get
                Return Me.countryCodeField
            End Get
            Set(ByVal value As String)
                Me.countryCodeField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")> _
    Public Class ShipToAddressType
        Inherits ShipAddressType

        ''' <summary>
        ''' Adds one element after the inherited ones: derived members follow base members, so
        ''' ResidentialAddressIndicator is written after CountryCode.
        ''' </summary>
        Private residentialAddressIndicatorField As String

        '''<remarks/>
        Public Property ResidentialAddressIndicator() As String
            Get
                Return Me.residentialAddressIndicatorField
            End Get
            Set(ByVal value As String)
                ' Indicator semantics as elsewhere: the element appears only when the value is not
                ' Nothing.
                Me.residentialAddressIndicatorField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0"), _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipFromType)), _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipToType)), _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipperType))> _
    Public Class CompanyInfoType

        ''' <summary>
        ''' Shared party fields for ShipFromType, ShipToType and ShipperType. The three XmlInclude
        ''' attributes let a member typed as CompanyInfoType carry any of them, written with
        ''' xsi:type. A further subclass without its own XmlInclude makes the serializer throw when
        ''' it meets an instance.
        ''' </summary>
        Private nameField As String

        Private attentionNameField As String

        Private companyDisplayableNameField As String

        ''' <summary>
        ''' Tax number held as free text. TaxIDType below describes it in a separate object, and
        ''' nothing ties the two together.
        ''' </summary>
        Private taxIdentificationNumberField As String

        Private taxIDTypeField As TaxIDCodeDescType

        ''' <summary>
        ''' Phone object, written last among the base members and so before every subclass element.
        ''' </summary>
        Private phoneField As ShipPhoneType

        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property AttentionName() As String
            Get
                Return Me.attentionNameField
            End Get
            Set(ByVal value As String)
                Me.attentionNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CompanyDisplayableName() As String
            Get
                Return Me.companyDisplayableNameField
            End Get
            Set(ByVal value As String)
                Me.companyDisplayableNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property TaxIdentificationNumber() As String
            Get
                Return Me.taxIdentificationNumberField
            End Get
            Set(ByVal value As String)
                Me.taxIdentificationNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property TaxIDType() As TaxIDCodeDescType
            Get
                Return Me.taxIDTypeField
            End Get
            Set(ByVal value As TaxIDCodeDescType)
                Me.taxIDTypeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Phone() As ShipPhoneType
            Get
                Return Me.phoneField
            End Get
            Set(ByVal value As ShipPhoneType)
                Me.phoneField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")> _
    Public Class ShipToType
        Inherits CompanyInfoType

        ''' <summary>
        ''' Declares its own FaxNumber, EMailAddress and Address instead of inheriting them, so code
        ''' holding a CompanyInfoType reference must cast to reach the address. Typing Address as
        ''' ShipToAddressType exposes the residential indicator.
        ''' </summary>
        Private faxNumberField As String

        Private eMailAddressField As String

        Private addressField As ShipToAddressType

        ''' <summary>
        ''' LocationID is the last element this type writes, after Address.
        ''' </summary>
        Private locationIDField As String

        '''<remarks/>
        Public Property FaxNumber() As String
            Get
                Return Me.faxNumberField
            End Get
            Set(ByVal value As String)
                Me.faxNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property EMailAddress() As String
            Get
                Return Me.eMailAddressField
            End Get
            Set(ByVal value As String)
                Me.eMailAddressField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Address() As ShipToAddressType
            Get
                Return Me.addressField
            End Get
            Set(ByVal value As ShipToAddressType)
                ' Accepts only ShipToAddressType at compile time, unlike the base-typed Address in
                ' ShipFromType and ShipperType.
                Me.addressField = value
            End Set
        End Property

        '''<remarks/>
        Public Property LocationID() As String
            Get
                Return Me.locationIDField
            End Get
            Set(ByVal value As String)
                Me.locationIDField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     Global.System.SerializableAttribute(), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")> _
    Public Class ShipperType
        Inherits CompanyInfoType

        ''' <summary>
        ''' ShipperNumber comes first among this class's own elements, followed by fax, e-mail and
        ''' address, all after the inherited party fields.
        ''' </summary>
        Private shipperNumberField As String

        Private faxNumberField As String

        Private eMailAddressField As String

        ''' <summary>
        ''' Base-typed like ShipFromType.Address, so no residential indicator is declared; a
        ''' ShipToAddressType instance can still be assigned and will carry xsi:type.
        ''' </summary>
        Private addressField As ShipAddressType

        '''<remarks/>
        Public Property ShipperNumber() As String
            Get
                Return Me.shipperNumberField
            End Get
            Set(ByVal value As String)
                Me.shipperNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property FaxNumber() As String
            Get
                Return Me.faxNumberField
            End Get
            Set(ByVal value As String)
                Me.faxNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property EMailAddress() As String
            Get
                Return Me.eMailAddressField
            End Get
            Set(ByVal value As String)
                Me.eMailAddressField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Address() As ShipAddressType
            Get
                Return Me.addressField
            End Get
            Set(ByVal value As ShipAddressType)
                Me.addressField = value
            End Set
        End Property
    End Class


End Namespace
