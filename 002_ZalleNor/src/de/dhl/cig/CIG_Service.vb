' Declares the data classes that XmlSerializer writes to, and reads back from, the XML of a
' business customer shipping web service. Each class only keeps values in private backing fields
' behind plain get/set properties, with no validation or conversion, so whatever a caller assigns
' is written out unchanged. The attributes alone fix the XML shape: whether a member is an XML
' attribute or an element, whether element names carry a namespace, which of the two namespaces
' (the shipping one or cisbase) a type belongs to, and which element name a polymorphic or choice
' member uses. Callers build a graph of these objects from the top down and pass it to the
' serializer, and responses are read back into the same classes. References and strings left as
' Nothing are omitted from the output, while value-type members are always written unless a
' Specified flag governs them.
Namespace de.dhl.cig

    ''' <summary>
    ''' Both members are XML attributes, so this object serializes as an empty element that carries
    ''' active and insuranceAmount. Both are value types, so the serializer writes them even when
    ''' they were never set: active as the enum's zero value and insuranceAmount as 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> _
    Public Class ServiceconfigurationAdditionalInsurance

        ''' <summary>
        ''' An enum serializes as the XML name of its member. An unset field holds the enum's zero
        ''' value and is still written.
        ''' </summary>
        Private activeField As ServiceconfigurationAdditionalInsuranceActive

        ''' <summary>
        ''' A Decimal is written in invariant form and keeps its scale, so 500.00D goes out as
        ''' 500.00 whatever the machine's decimal separator is.
        ''' </summary>
        Private insuranceAmountField As Decimal

        ''' <summary>
        ''' XmlAttribute places active on the option element itself rather than in a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property active() As ServiceconfigurationAdditionalInsuranceActive
            Get
                Return Me.activeField
            End Get
            Set(ByVal value As ServiceconfigurationAdditionalInsuranceActive)
                Me.activeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property insuranceAmount() As Decimal
            Get
                Return Me.insuranceAmountField
            End Get
            Set(ByVal value As Decimal)
                Me.insuranceAmountField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has the same shape as the insurance option but carries a free-text details attribute instead
    ''' of an amount. details is left out when it is Nothing, while active is always written because
    ''' it is a value type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> _
    Public Class ServiceconfigurationDetailsOptional  ' Alle Sonderdienstleistungen, die optionale Parameter unterstützen

        Private activeField As ServiceconfigurationDetailsOptionalActive

        Private detailsField As String

        ''' <summary>
        ''' active and details sit side by side on one element. Neither property checks the other,
        ''' so details can be sent with any active value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property active() As ServiceconfigurationDetailsOptionalActive
            Get
                Return Me.activeField
            End Get
            Set(ByVal value As ServiceconfigurationDetailsOptionalActive)
                Me.activeField = value
            End Set
        End Property

        ''' <summary>
        ''' When details is an empty string, the attribute is written as details with an empty
        ''' value. When details is Nothing, no attribute is written at all.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property details() As String
            Get
                Return Me.detailsField
            End Get
            Set(ByVal value As String)
                Me.detailsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Mixes two forms: active becomes an attribute of the element, while Ident becomes an
    ''' unqualified child element filled from ServiceconfigurationICIdent. When Ident is Nothing, no
    ''' child element is written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> _
    Public Class ServiceconfigurationIC  ' Info Comfort. Dem Empfänger wird zur Identifikation eine PIN mitgegeben, die der Zusteller vor Ort mit dem Ausweisdokument abgleicht. Die Sendung kann erst ausgehändigt werden, wenn die PIN eingegeben wurde.

        Private identField As ServiceconfigurationICIdent

        Private activeField As ServiceconfigurationICActive

        ''' <summary>
        ''' Unqualified form writes Ident without a namespace, even though the class belongs to the
        ''' shipping namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Ident() As ServiceconfigurationICIdent
            Get
                Return Me.identField
            End Get
            Set(ByVal value As ServiceconfigurationICIdent)
                Me.identField = value
            End Set
        End Property

        ''' <summary>
        ''' active and Ident are independent. The serializer writes whichever is set, and nothing
        ''' here ties Ident to the value of active.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property active() As ServiceconfigurationICActive
            Get
                Return Me.activeField
            End Get
            Set(ByVal value As ServiceconfigurationICActive)
                Me.activeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Marked as an anonymous schema type, so it exists only as the content of the Ident element
    ''' and never carries a type name of its own. All four values are plain strings written as
    ''' unqualified child elements, and none is parsed, so a date of birth or minimum age is sent
    ''' exactly as the text the caller set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> _
    Public Class ServiceconfigurationICIdent

        Private surnameField As String

        Private givenNameField As String

        Private dateOfBirthField As String

        Private minimumAgeField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property surname() As String
            Get
                Return Me.surnameField
            End Get
            Set(ByVal value As String)
                Me.surnameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property givenName() As String
            Get
                Return Me.givenNameField
            End Get
            Set(ByVal value As String)
                Me.givenNameField = value
            End Set
        End Property

        ''' <summary>
        ''' No date parsing happens here, so the text is not checked or reformatted before it is
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property dateOfBirth() As String
            Get
                Return Me.dateOfBirthField
            End Get
            Set(ByVal value As String)
                Me.dateOfBirthField = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as text rather than a number, so a value such as 18 goes out as the characters
        ''' the caller supplied. An empty string produces an empty element, while Nothing produces
        ''' no element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property minimumAge() As String
            Get
                Return Me.minimumAgeField
            End Get
            Set(ByVal value As String)
                Me.minimumAgeField = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Carries a single unqualified recipientEmailAddress element. A non-Nothing instance whose
    ''' address is Nothing still writes its own element, only without content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class ShipmentNotificationType

        Private recipientEmailAddressField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property recipientEmailAddress() As String
            Get
                Return Me.recipientEmailAddressField
            End Get
            Set(ByVal value As String)
                Me.recipientEmailAddressField = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Bankverbindung
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class BankType

        ''' <summary>
        ''' No property in this class has an XmlElement attribute, so each is written as an element
        ''' qualified with the cisbase namespace of the type. Classes in the shipping namespace
        ''' instead mostly use unqualified elements.
        ''' </summary>
        Private accountOwnerField As String

        Private bankNameField As String

        Private ibanField As String

        Private note1Field As String

        Private note2Field As String

        Private bicField As String

        Private accountreferenceField As String

        ''' <summary>
        ''' Each Nothing property is skipped, so a bank block with only accountOwner and iban set
        ''' writes just those two elements.
        ''' </summary>
        Public Property accountOwner() As String
            Get
                Return Me.accountOwnerField
            End Get
            Set(ByVal value As String)
                Me.accountOwnerField = value
            End Set
        End Property

        Public Property bankName() As String
            Get
                Return Me.bankNameField
            End Get
            Set(ByVal value As String)
                Me.bankNameField = value
            End Set
        End Property

        ''' <summary>
        ''' The IBAN is held as given, with no format or checksum step, so its spacing and letter
        ''' case reach the XML unchanged.
        ''' </summary>
        Public Property iban() As String
            Get
                Return Me.ibanField
            End Get
            Set(ByVal value As String)
                Me.ibanField = value
            End Set
        End Property

        Public Property note1() As String
            Get
                Return Me.note1Field
            End Get
            Set(ByVal value As String)
                Me.note1Field = value
            End Set
        End Property

        Public Property note2() As String
            Get
                Return Me.note2Field
            End Get
            Set(ByVal value As String)
                Me.note2Field = value
            End Set
        End Property

        Public Property bic() As String
            Get
                Return Me.bicField
            End Get
            Set(ByVal value As String)
                Me.bicField = value
            End Set
        End Property

        Public Property accountreference() As String
            Get
                Return Me.accountreferenceField
            End Get
            Set(ByVal value As String)
                Me.accountreferenceField = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' XmlInclude registers ShipmentDetailsTypeType with the serializer, so an instance of it can
    ''' be assigned wherever this type is declared and is then written with an xsi:type attribute.
    ''' Most elements are unqualified, but accountNumber is written in the cisbase namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipmentDetailsTypeType))> _
    Public Class ShipmentDetailsType  ' Es gibt neuerdings Retouren-Leitweg

        Private productField As String

        Private accountNumberField As String

        Private customerReferenceField As String

        Private shipmentDateField As String

        Private costCentreField As String

        Private returnShipmentAccountNumberField As String

        Private returnShipmentReferenceField As String

        ''' <summary>
        ''' The product code is plain text, and the serializer does not check it against any list of
        ''' codes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property product() As String  ' z.B. V53PAK wäre Warenpost nat
            Get
                Return Me.productField
            End Get
            Set(ByVal value As String)
                Me.productField = value
            End Set
        End Property

        ''' <summary>
        ''' This is the only member of the class placed in the cisbase namespace. Form is not set,
        ''' so the element is namespace-qualified, and switching it to Unqualified would change the
        ''' element name that the reader sees.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
        Public Property accountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set(ByVal value As String)
                Me.accountNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property customerReference() As String   ' freie Referenz, mit der z.B. eine eVB-Nummer übergeben werden kann 
            Get
                Return Me.customerReferenceField
            End Get
            Set(ByVal value As String)
                Me.customerReferenceField = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as a string, so no DateTime formatting or time-zone conversion happens. A value
        ''' built with the format string yyyy-MM-dd goes out character for character.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property shipmentDate() As String    ' Format ISO 8601, d.h. JJJJ-MM-TT [YYYY-MM-DD] (Auch JJ-MM-TT ist zulässig).
            Get
                Return Me.shipmentDateField
            End Get
            Set(ByVal value As String)
                Me.shipmentDateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property costCentre() As String
            Get
                Return Me.costCentreField
            End Get
            Set(ByVal value As String)
                Me.costCentreField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing omits the element entirely, while an empty string writes an empty element. The
        ''' same difference applies to returnShipmentReference below.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property returnShipmentAccountNumber() As String
            Get
                Return Me.returnShipmentAccountNumberField
            End Get
            Set(ByVal value As String)
                Me.returnShipmentAccountNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property returnShipmentReference() As String
            Get
                Return Me.returnShipmentReferenceField
            End Get
            Set(ByVal value As String)
                Me.returnShipmentReferenceField = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Groups three child objects, each written as an unqualified element whose inner elements come
    ''' from its own cisbase class. XmlInclude lets a ShipperType instance stand in wherever
    ''' ShipperTypeType is declared, written with xsi:type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0"),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipperType))>
    Public Class ShipperTypeType

        Private nameField As NameType

        Private addressField As NativeAddressType

        Private communicationField As CommunicationType

        ''' <summary>
        ''' Nothing here drops the whole Name element. An empty NameType still writes an empty Name
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Name() As NameType
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As NameType)
                Me.nameField = value
            End Set
        End Property

        ''' <summary>
        ''' Uses NativeAddressType, which has no name lines, so every name of the shipper comes from
        ''' the Name property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Address() As NativeAddressType
            Get
                Return Me.addressField
            End Get
            Set(ByVal value As NativeAddressType)
                Me.addressField = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same CommunicationType as the receiver, so a change to that class affects both
        ''' parties.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Communication() As CommunicationType
            Get
                Return Me.communicationField
            End Get
            Set(ByVal value As CommunicationType)
                Me.communicationField = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Holds three name lines as cisbase-qualified elements. Any line left as Nothing is skipped,
    ''' so a one-line name writes only name1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class NameType

        Private name1Field As String

        Private name2Field As String

        Private name3Field As String

        Public Property name1() As String
            Get
                Return Me.name1Field
            End Get
            Set(ByVal value As String)
                Me.name1Field = value
            End Set
        End Property

        Public Property name2() As String
            Get
                Return Me.name2Field
            End Get
            Set(ByVal value As String)
                Me.name2Field = value
            End Set
        End Property

        Public Property name3() As String
            Get
                Return Me.name3Field
            End Get
            Set(ByVal value As String)
                Me.name3Field = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Used for the shipper's Address. Every scalar member is a cisbase-qualified element that is
    ''' written only when it is not Nothing, and the country is nested as a CountryType under
    ''' Origin.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class NativeAddressType

        Private streetNameField As String

        Private streetNumberField As String

        ''' <summary>
        ''' An array rather than a list: the serializer writes one addressAddition element per
        ''' entry, and on reading it builds a new array from the repeated elements. Nothing or an
        ''' empty array writes no element.
        ''' </summary>
        Private addressAdditionField() As String

        Private dispatchingInformationField As String

        Private zipField As String

        Private cityField As String

        Private provinceField As String

        Private originField As CountryType

        Public Property streetName() As String
            Get
                Return Me.streetNameField
            End Get
            Set(ByVal value As String)
                Me.streetNameField = value
            End Set
        End Property

        Public Property streetNumber() As String
            Get
                Return Me.streetNumberField
            End Get
            Set(ByVal value As String)
                Me.streetNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' Naming the element on the array makes the entries flat siblings. Without this attribute,
        ''' the serializer would wrap them in one addressAddition element containing string
        ''' children.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("addressAddition")>
        Public Property addressAddition() As String()
            Get
                Return Me.addressAdditionField
            End Get
            Set(ByVal value() As String)
                Me.addressAdditionField = value
            End Set
        End Property

        Public Property dispatchingInformation() As String
            Get
                Return Me.dispatchingInformationField
            End Get
            Set(ByVal value As String)
                Me.dispatchingInformationField = value
            End Set
        End Property

        Public Property zip() As String
            Get
                Return Me.zipField
            End Get
            Set(ByVal value As String)
                Me.zipField = value
            End Set
        End Property

        Public Property city() As String
            Get
                Return Me.cityField
            End Get
            Set(ByVal value As String)
                Me.cityField = value
            End Set
        End Property

        Public Property province() As String
            Get
                Return Me.provinceField
            End Get
            Set(ByVal value As String)
                Me.provinceField = value
            End Set
        End Property

        ''' <summary>
        ''' Written as an Origin element holding a CountryType. Nothing omits the country
        ''' information entirely.
        ''' </summary>
        Public Property Origin() As CountryType
            Get
                Return Me.originField
            End Get
            Set(ByVal value As CountryType)
                Me.originField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the country name, the ISO code and the state as three optional cisbase elements. The
    ''' code is plain text and is not checked, so a two-letter code and a three-letter code are both
    ''' sent unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
      System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class CountryType

        Private countryField As String

        Private countryISOCodeField As String

        Private stateField As String

        Public Property country() As String
            Get
                Return Me.countryField
            End Get
            Set(ByVal value As String)
                Me.countryField = value
            End Set
        End Property

        Public Property countryISOCode() As String
            Get
                Return Me.countryISOCodeField
            End Get
            Set(ByVal value As String)
                Me.countryISOCodeField = value
            End Set
        End Property

        Public Property state() As String
            Get
                Return Me.stateField
            End Get
            Set(ByVal value As String)
                Me.stateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds phone, email and contact person. An instance whose three values are all Nothing still
    ''' produces an empty Communication element, while a Nothing reference produces none.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class CommunicationType

        Private phoneField As String

        Private emailField As String

        Private contactPersonField As String

        Public Property phone() As String
            Get
                Return Me.phoneField
            End Get
            Set(ByVal value As String)
                Me.phoneField = value
            End Set
        End Property

        Public Property email() As String
            Get
                Return Me.emailField
            End Get
            Set(ByVal value As String)
                Me.emailField = value
            End Set
        End Property

        Public Property contactPerson() As String
            Get
                Return Me.contactPersonField
            End Get
            Set(ByVal value As String)
                Me.contactPersonField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the receiver's name1, exactly one delivery target in Item, and contact data. name1 is
    ''' a cisbase-qualified element although the class lives in the shipping namespace, while Item
    ''' and Communication are unqualified. XmlInclude registers ReceiverType so that it can be used
    ''' wherever this type is declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
      System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0"),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReceiverType))>
    Public Class ReceiverTypeType

        Private name1Field As String

        ''' <summary>
        ''' Typed Object because the schema offers a choice of three targets, and only the runtime
        ''' type of the value decides which element is written.
        ''' </summary>
        Private itemField As Object

        Private communicationField As CommunicationType

        ''' <summary>
        ''' The explicit cisbase namespace makes this element differ from its unqualified siblings.
        ''' Only name1 lives here, because name2 and name3 belong to the receiver address class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
        Public Property name1() As String
            Get
                Return Me.name1Field
            End Get
            Set(ByVal value As String)
                Me.name1Field = value
            End Set
        End Property

        ''' <summary>
        ''' A PackStationType is written as a Packstation element, a PostfilialeType as Postfiliale,
        ''' and a ReceiverNativeAddressType as Address, and reading maps each element name back to
        ''' that type. Assigning any other type makes the serializer throw InvalidOperationException
        ''' when writing, and Nothing writes no target element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Address", GetType(ReceiverNativeAddressType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),
          System.Xml.Serialization.XmlElementAttribute("Packstation", GetType(PackStationType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),
          System.Xml.Serialization.XmlElementAttribute("Postfiliale", GetType(PostfilialeType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Communication() As CommunicationType
            Get
                Return Me.communicationField
            End Get
            Set(ByVal value As CommunicationType)
                Me.communicationField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Receiver variant of NativeAddressType: it has the same address members, with name2 and name3
    ''' in front because name1 sits on ReceiverTypeType itself. It is a separate class with no
    ''' shared base, so a change to one address layout has to be repeated in the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
      System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class ReceiverNativeAddressType

        ''' <summary>
        ''' These two lines continue the receiver's name inside the Address element, while name1
        ''' stays on the parent.
        ''' </summary>
        Private name2Field As String

        Private name3Field As String

        Private streetNameField As String

        Private streetNumberField As String

        ''' <summary>
        ''' Uses the same flat, repeated-element layout as in NativeAddressType. Nothing or an empty
        ''' array writes no addressAddition element.
        ''' </summary>
        Private addressAdditionField() As String

        Private dispatchingInformationField As String

        Private zipField As String

        Private cityField As String

        Private provinceField As String

        ''' <summary>
        ''' Written as a cisbase-qualified Origin element, because this class has no XmlElement
        ''' attributes.
        ''' </summary>
        Private originField As CountryType

        Public Property name2() As String
            Get
                Return Me.name2Field
            End Get
            Set(ByVal value As String)
                Me.name2Field = value
            End Set
        End Property

        Public Property name3() As String
            Get
                Return Me.name3Field
            End Get
            Set(ByVal value As String)
                Me.name3Field = value
            End Set
        End Property

        Public Property streetName() As String
            Get
                Return Me.streetNameField
            End Get
            Set(ByVal value As String)
                Me.streetNameField = value
            End Set
        End Property

        Public Property streetNumber() As String
            Get
                Return Me.streetNumberField
            End Get
            Set(ByVal value As String)
                Me.streetNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("addressAddition")>
        Public Property addressAddition() As String()
            Get
                Return Me.addressAdditionField
            End Get
            Set(ByVal value() As String)
                Me.addressAdditionField = value
            End Set
        End Property

        Public Property dispatchingInformation() As String
            Get
                Return Me.dispatchingInformationField
            End Get
            Set(ByVal value As String)
                Me.dispatchingInformationField = value
            End Set
        End Property

        Public Property zip() As String
            Get
                Return Me.zipField
            End Get
            Set(ByVal value As String)
                Me.zipField = value
            End Set
        End Property

        Public Property city() As String
            Get
                Return Me.cityField
            End Get
            Set(ByVal value As String)
                Me.cityField = value
            End Set
        End Property

        Public Property province() As String
            Get
                Return Me.provinceField
            End Get
            Set(ByVal value As String)
                Me.provinceField = value
            End Set
        End Property

        Public Property Origin() As CountryType
            Get
                Return Me.originField
            End Get
            Set(ByVal value As CountryType)
                Me.originField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds customs data for an export: header fields, an optional electronic export notification,
    ''' and a list of positions, all as unqualified elements. Value-type members are always written,
    ''' except termsOfTrade, whose output is switched by termsOfTradeSpecified.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> _
    Public Class ExportDocumentType

        Private invoiceNumberField As String

        ''' <summary>
        ''' This enum element has no Specified partner, so it is always written. An object left
        ''' unset sends the enum's zero value.
        ''' </summary>
        Private exportTypeField As ExportDocumentTypeExportType

        Private exportTypeDescriptionField As String

        ''' <summary>
        ''' Emitted only when termsOfTradeFieldSpecified is True, so setting this field alone
        ''' changes nothing in the output.
        ''' </summary>
        Private termsOfTradeField As ExportDocumentTypeTermsOfTrade

        ''' <summary>
        ''' Companion flag that the serializer reads through termsOfTradeSpecified. On reading, the
        ''' serializer sets it True when a termsOfTrade element is present and leaves it False
        ''' otherwise.
        ''' </summary>
        Private termsOfTradeFieldSpecified As Boolean

        Private placeOfCommitalField As String

        Private additionalFeeField As Decimal

        Private permitNumberField As String

        Private attestationNumberField As String

        Private withElectronicExportNtfctnField As Serviceconfiguration

        Private exportDocPositionField() As ExportDocumentTypeExportDocPosition

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property invoiceNumber() As String
            Get
                Return Me.invoiceNumberField
            End Get
            Set(ByVal value As String)
                Me.invoiceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property exportType() As ExportDocumentTypeExportType
            Get
                Return Me.exportTypeField
            End Get
            Set(ByVal value As ExportDocumentTypeExportType)
                Me.exportTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property exportTypeDescription() As String
            Get
                Return Me.exportTypeDescriptionField
            End Get
            Set(ByVal value As String)
                Me.exportTypeDescriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property termsOfTrade() As ExportDocumentTypeTermsOfTrade
            Get
                Return Me.termsOfTradeField
            End Get
            Set(ByVal value As ExportDocumentTypeTermsOfTrade)
                Me.termsOfTradeField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer recognizes the
        ''' termsOfTrade plus Specified naming pattern and uses the flag only to decide whether
        ''' termsOfTrade is written, so renaming either property breaks that link.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property termsOfTradeSpecified() As Boolean
            Get
                Return Me.termsOfTradeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.termsOfTradeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property placeOfCommital() As String
            Get
                Return Me.placeOfCommitalField
            End Get
            Set(ByVal value As String)
                Me.placeOfCommitalField = value
            End Set
        End Property

        ''' <summary>
        ''' This Decimal has no Specified flag, so it is written even when zero, and an unset fee
        ''' goes out as 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property additionalFee() As Decimal
            Get
                Return Me.additionalFeeField
            End Get
            Set(ByVal value As Decimal)
                Me.additionalFeeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property permitNumber() As String
            Get
                Return Me.permitNumberField
            End Get
            Set(ByVal value As String)
                Me.permitNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property attestationNumber() As String
            Get
                Return Me.attestationNumberField
            End Get
            Set(ByVal value As String)
                Me.attestationNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' When this Serviceconfiguration object is Nothing, the element is left out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property WithElectronicExportNtfctn() As Serviceconfiguration
            Get
                Return Me.withElectronicExportNtfctnField
            End Get
            Set(ByVal value As Serviceconfiguration)
                Me.withElectronicExportNtfctnField = value
            End Set
        End Property

        ''' <summary>
        ''' Naming the element on the array writes each position as its own ExportDocPosition
        ''' sibling, in array order and with no wrapper. Nothing or an empty array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ExportDocPosition", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ExportDocPosition() As ExportDocumentTypeExportDocPosition()
            Get
                Return Me.exportDocPositionField
            End Get
            Set(ByVal value As ExportDocumentTypeExportDocPosition())
                Me.exportDocPositionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An anonymous schema type used only as the content of each ExportDocPosition element, with
    ''' one instance per goods line. Both Decimal members are always written, so an unset weight or
    ''' value goes out as 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> _
    Public Class ExportDocumentTypeExportDocPosition

        Private descriptionField As String

        Private countryCodeOriginField As String

        Private customsTariffNumberField As String

        ''' <summary>
        ''' A String backs an xs:integer element, and xs:integer has no fixed bound, so any number
        ''' of digits can be held. The class itself does no numeric conversion.
        ''' </summary>
        Private amountField As String

        Private netWeightInKGField As Decimal

        Private customsValueField As Decimal

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set(ByVal value As String)
                Me.descriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property countryCodeOrigin() As String
            Get
                Return Me.countryCodeOriginField
            End Get
            Set(ByVal value As String)
                Me.countryCodeOriginField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property customsTariffNumber() As String
            Get
                Return Me.customsTariffNumberField
            End Get
            Set(ByVal value As String)
                Me.customsTariffNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType integer declares the schema type as xs:integer while the CLR type stays String.
        ''' The caller converts a count to text first, so 3 is assigned as "3".
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")> _
        Public Property amount() As String
            Get
                Return Me.amountField
            End Get
            Set(ByVal value As String)
                Me.amountField = value
            End Set
        End Property

        ''' <summary>
        ''' Written with invariant formatting, so 1.5D becomes 1.5 regardless of the machine
        ''' culture.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property netWeightInKG() As Decimal
            Get
                Return Me.netWeightInKGField
            End Get
            Set(ByVal value As Decimal)
                Me.netWeightInKGField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property customsValue() As Decimal
            Get
                Return Me.customsValueField
            End Get
            Set(ByVal value As Decimal)
                Me.customsValueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response-side data for one shipment: a status object, the shipment number and four label
    ''' slots. Each slot is one string that the serializer fills from, or writes as, either a Data
    ''' element or a Url element, and a companion ElementName property records which one. After
    ''' deserialization, read the ElementName property to learn whether the string holds label
    ''' content or a link.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> _
    Public Class LabelData
        Private statusField As Statusinformation

        ''' <summary>
        ''' Written in the cisbase namespace, unlike the unqualified elements around it.
        ''' </summary>
        Private shipmentNumberField As String

        ''' <summary>
        ''' Holds the text of whichever of labelData or labelUrl appeared, and the string alone does
        ''' not tell which.
        ''' </summary>
        Private itemField As String

        ''' <summary>
        ''' Backs ItemElementName. As a value type it starts at the enum's zero value, so an Item
        ''' set without choosing a name is written under whichever element that zero value maps to.
        ''' </summary>
        Private itemElementNameField As ItemChoiceType

        Private item1Field As String

        Private item1ElementNameField As Item1ChoiceType

        Private item2Field As String

        Private item2ElementNameField As Item2ChoiceType

        Private item3Field As String

        Private item3ElementNameField As Item3ChoiceType

        ''' <summary>
        ''' Written as an unqualified Status element whose content comes from the Statusinformation
        ''' class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservice/cisbase")> _
        Public Property shipmentNumber() As String
            Get
                Return Me.shipmentNumberField
            End Get
            Set(ByVal value As String)
                Me.shipmentNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlChoiceIdentifier points the serializer at ItemElementName. When reading, it sets that
        ''' property to the element it found, and when writing, it uses that value to choose between
        ''' labelData and labelUrl. Both choices are String, so without the identifier the
        ''' serializer could not tell them apart.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("labelData", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlElementAttribute("labelUrl", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
        Public Property Item() As String
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As String)
                Me.itemField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the discriminator out of the XML. Set it together with Item before
        ''' serializing, because this value, not the text in Item, selects the element name.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ItemElementName() As ItemChoiceType
            Get
                Return Me.itemElementNameField
            End Get
            Set(ByVal value As ItemChoiceType)
                Me.itemElementNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern for the return label: returnLabelData or returnLabelUrl, discriminated by
        ''' Item1ElementName. Nothing writes neither element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("returnLabelData", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlElementAttribute("returnLabelUrl", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("Item1ElementName")> _
        Public Property Item1() As String
            Get
                Return Me.item1Field
            End Get
            Set(ByVal value As String)
                Me.item1Field = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Item1ElementName() As Item1ChoiceType
            Get
                Return Me.item1ElementNameField
            End Get
            Set(ByVal value As Item1ChoiceType)
                Me.item1ElementNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern for the export label: exportLabelData or exportLabelUrl, selected by
        ''' Item2ElementName.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("exportLabelData", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlElementAttribute("exportLabelUrl", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("Item2ElementName")> _
        Public Property Item2() As String
            Get
                Return Me.item2Field
            End Get
            Set(ByVal value As String)
                Me.item2Field = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Item2ElementName() As Item2ChoiceType
            Get
                Return Me.item2ElementNameField
            End Get
            Set(ByVal value As Item2ChoiceType)
                Me.item2ElementNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern for the cash-on-delivery label: codLabelData or codLabelUrl, selected by
        ''' Item3ElementName.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("codLabelData", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlElementAttribute("codLabelUrl", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("Item3ElementName")> _
        Public Property Item3() As String
            Get
                Return Me.item3Field
            End Get
            Set(ByVal value As String)
                Me.item3Field = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps its value if Item3 is later set to Nothing, but with Item3 Nothing no element is
        ''' written, so a stale discriminator has no effect on output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Item3ElementName() As Item3ChoiceType
            Get
                Return Me.item3ElementNameField
            End Get
            Set(ByVal value As Item3ChoiceType)
                Me.item3ElementNameField = value
            End Set
        End Property

    End Class

End Namespace
