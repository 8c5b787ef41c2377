' Holds the XML message classes for the businesscustomershipping 3.0 web service: request and
' response shapes for creating, validating, updating and deleting shipment orders, manifesting,
' and getting labels, export documents, manifests and the version. The classes hold no logic; each
' stores private fields behind plain Get/Set properties. XmlSerializer attributes alone decide
' element names, namespaces and which optional values are written. Every request class here
' carries a Version. Every response also carries a Version, each except GetVersionResponse adds a
' Status, and most add a repeated per-item result array.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.dhl.cig

    ''' <summary>
    ''' Carries one per-shipment result; CreateShipmentOrderResponse holds an array of these. The
    ''' same attribute stack repeats on every class in the file. Serializable allows runtime
    ''' serialization of the private fields. DebuggerStepThrough makes the debugger step over the
    ''' trivial accessors. XmlType places the type in the 3.0 namespace. Unlike most classes below,
    ''' it has no AnonymousType flag, so it is a named schema type that other types can reference.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class CreationState

        ''' <summary>
        ''' Kept as text, not a number, so whatever the XML holds is carried unchanged.
        ''' ShipmentOrderType has a field of the same name, but nothing in these classes ties a
        ''' result to its order, so any matching is up to the caller.
        ''' </summary>
        Private sequenceNumberField As String

        Private shipmentNumberField As String

        ''' <summary>
        ''' Separate from shipmentNumber. Either field stays Nothing after deserialization when its
        ''' element is absent, so readers must test for Nothing before use.
        ''' </summary>
        Private returnShipmentNumberField As String

        ''' <summary>
        ''' A single LabelData here, while GetLabelResponse holds an array of them; in both places
        ''' the element is named LabelData.
        ''' </summary>
        Private labelDataField As LabelData

        ''' <summary>
        ''' Form Unqualified writes the element name without a namespace, even though the class
        ''' itself sits in the 3.0 namespace. An incoming element with a different qualification is
        ''' not bound, so the property would silently stay Nothing. Most properties below repeat
        ''' this setting.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property sequenceNumber() As String
            Get
                Return Me.sequenceNumberField
            End Get
            Set(value As String)
                Me.sequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property shipmentNumber() As String
            Get
                Return Me.shipmentNumberField
            End Get
            Set(value As String)
                Me.shipmentNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property returnShipmentNumber() As String
            Get
                Return Me.returnShipmentNumberField
            End Get
            Set(value As String)
                Me.returnShipmentNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property LabelData() As LabelData
            Get
                Return Me.labelDataField
            End Get
            Set(value As LabelData)
                Me.labelDataField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One order's data. CreateShipmentOrderRequest sends an array of these and
    ''' UpdateShipmentOrderRequest sends exactly one. Because it is a named type shared by both
    ''' requests, changing its members changes both messages.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class ShipmentOrderType

        ''' <summary>
        ''' Free text, serialized exactly as set with no format check in this class.
        ''' </summary>
        Private sequenceNumberField As String

        ''' <summary>
        ''' The order's content lives in the nested ShipmentOrderTypeShipment class. If it is left
        ''' Nothing, XmlSerializer writes no Shipment element, because reference-typed elements
        ''' without IsNullable are skipped when null.
        ''' </summary>
        Private shipmentField As ShipmentOrderTypeShipment

        ''' <summary>
        ''' Written as the element structure of Serviceconfiguration under the name
        ''' PrintOnlyIfCodeable; Nothing omits the element entirely.
        ''' </summary>
        Private printOnlyIfCodeableField As Serviceconfiguration

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property sequenceNumber() As String
            Get
                Return Me.sequenceNumberField
            End Get
            Set(value As String)
                Me.sequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Shipment() As ShipmentOrderTypeShipment
            Get
                Return Me.shipmentField
            End Get
            Set(value As ShipmentOrderTypeShipment)
                Me.shipmentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property PrintOnlyIfCodeable() As Serviceconfiguration
            Get
                Return Me.printOnlyIfCodeableField
            End Get
            Set(value As Serviceconfiguration)
                Me.printOnlyIfCodeableField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The body of one order: details, a sender given as a choice of elements, a receiver, an
    ''' optional return receiver, an export document and a feederSystem string. AnonymousType means
    ''' it has no schema type name of its own and appears only inside ShipmentOrderType. With no
    ''' Order set on any member, XmlSerializer emits the elements in the order the properties are
    ''' declared, so reordering properties changes element order in the XML.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class ShipmentOrderTypeShipment

        Private shipmentDetailsField As ShipmentDetailsTypeType

        ''' <summary>
        ''' Declared as Object because it holds one of two alternatives. The Item property's
        ''' attributes decide which element name is used for the value's runtime type.
        ''' </summary>
        Private itemField As Object

        Private receiverField As ReceiverType

        ''' <summary>
        ''' Uses ShipperType, the same type as the Shipper alternative of Item, so a return receiver
        ''' has the same structure as a sender.
        ''' </summary>
        Private returnReceiverField As ShipperType

        Private exportDocumentField As ExportDocumentType

        ''' <summary>
        ''' Plain string, sent per shipment. GetLabelRequest and GetExportDocRequest carry their own
        ''' feederSystem at request level; the create and update requests do not.
        ''' </summary>
        Private feederSystemField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ShipmentDetails() As ShipmentDetailsTypeType
            Get
                Return Me.shipmentDetailsField
            End Get
            Set(value As ShipmentDetailsTypeType)
                Me.shipmentDetailsField = value
            End Set
        End Property

        ''' <summary>
        ''' The two XmlElement attributes make Item a choice. A ShipperType value is written as a
        ''' Shipper element and a String as ShipperReference; on reading, the element name decides
        ''' which type is created. For example, setting Item to the string ABC yields a
        ''' ShipperReference element whose text is ABC. Any other runtime type, such as an Integer,
        ''' makes serialization fail, and Nothing writes neither element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Shipper", GetType(ShipperType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        <System.Xml.Serialization.XmlElementAttribute("ShipperReference", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(value As Object)
                Me.itemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Receiver() As ReceiverType
            Get
                Return Me.receiverField
            End Get
            Set(value As ReceiverType)
                Me.receiverField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ReturnReceiver() As ShipperType
            Get
                Return Me.returnReceiverField
            End Get
            Set(value As ShipperType)
                Me.returnReceiverField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ExportDocument() As ExportDocumentType
            Get
                Return Me.exportDocumentField
            End Get
            Set(value As ExportDocumentType)
                Me.exportDocumentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property feederSystem() As String
            Get
                Return Me.feederSystemField
            End Get
            Set(value As String)
                Me.feederSystemField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Top-level create request: one or more orders in a single message, plus label output options
    ''' that apply to all of them. Apart from Version, it has the same option fields as
    ''' UpdateShipmentOrderRequest, but it takes an array of orders and no shipment number.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class CreateShipmentOrderRequest

        Private versionField As Version

        Private shipmentOrderField() As ShipmentOrderType

        ''' <summary>
        ''' Holds the enum's zero value until set. On its own that value is never sent; the
        ''' Specified flag below decides whether the element appears.
        ''' </summary>
        Private labelResponseTypeField As CreateShipmentOrderRequestLabelResponseType

        ''' <summary>
        ''' Backing field of labelResponseTypeSpecified. It starts False, so a newly built request
        ''' omits labelResponseType.
        ''' </summary>
        Private labelResponseTypeFieldSpecified As Boolean

        Private groupProfileNameField As String

        ''' <summary>
        ''' labelFormat and labelFormatRetoure are free strings with no allowed-value check here; a
        ''' Nothing value omits the element.
        ''' </summary>
        Private labelFormatField As String

        Private labelFormatRetoureField As String

        Private combinedPrintingField As String

        ''' <summary>
        ''' Version has no XmlElement attribute, so unlike its unqualified siblings it gets
        ''' XmlSerializer's default element form in the class namespace. Adding an attribute here
        ''' would change how the Version element is named on the wire. Inside this namespace, the
        ''' name Version binds to the Version class declared below, not System.Version.
        ''' </summary>
        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        ''' <summary>
        ''' The array is written as repeated ShipmentOrder elements directly under the request, with
        ''' no wrapping element. An array of two orders yields two sibling ShipmentOrder elements,
        ''' and Nothing or an empty array yields none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ShipmentOrder", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ShipmentOrder() As ShipmentOrderType()
            Get
                Return Me.shipmentOrderField
            End Get
            Set(value As ShipmentOrderType())
                Me.shipmentOrderField = value
            End Set
        End Property

        ''' <summary>
        ''' This value is written only when labelResponseTypeSpecified is True; setting this
        ''' property alone leaves it out of the message.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelResponseType() As CreateShipmentOrderRequestLabelResponseType
            Get
                Return Me.labelResponseTypeField
            End Get
            Set(value As CreateShipmentOrderRequestLabelResponseType)
                Me.labelResponseTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire. Its name, the property name plus
        ''' Specified, makes XmlSerializer use it as the presence switch for labelResponseType. True
        ''' writes the element, False omits it, and on reading it becomes True when the element
        ''' arrives.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property labelResponseTypeSpecified() As Boolean
            Get
                Return Me.labelResponseTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.labelResponseTypeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' This string and the three that follow are passed through as text with no checks in this
        ''' class. A Nothing value omits its element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property groupProfileName() As String
            Get
                Return Me.groupProfileNameField
            End Get
            Set(value As String)
                Me.groupProfileNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormat() As String
            Get
                Return Me.labelFormatField
            End Get
            Set(value As String)
                Me.labelFormatField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormatRetoure() As String
            Get
                Return Me.labelFormatRetoureField
            End Get
            Set(value As String)
                Me.labelFormatRetoureField = value
            End Set
        End Property

        ''' <summary>
        ''' Typed as String, not Boolean, so whatever text the caller sets is sent unchanged; no
        ''' conversion or validation happens here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property combinedPrinting() As String
            Get
                Return Me.combinedPrintingField
            End Get
            Set(value As String)
                Me.combinedPrintingField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Release identification present on every request and response class in this file. All three
    ''' parts are strings, so nothing here parses or compares them numerically, and a part left
    ''' Nothing is simply not written.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class Version

        Private majorReleaseField As String

        Private minorReleaseField As String

        Private buildField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property majorRelease() As String
            Get
                Return Me.majorReleaseField
            End Get
            Set(value As String)
                Me.majorReleaseField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property minorRelease() As String
            Get
                Return Me.minorReleaseField
            End Get
            Set(value As String)
                Me.minorReleaseField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property build() As String
            Get
                Return Me.buildField
            End Get
            Set(value As String)
                Me.buildField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result of a create request: an overall Status plus one CreationState per element received.
    ''' Nothing here checks that the number of CreationState entries equals the number of orders
    ''' sent.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class CreateShipmentOrderResponse

        Private versionField As Version

        Private statusField As Statusinformation

        ''' <summary>
        ''' Stays Nothing until deserialization fills it or a caller assigns it, so code that loops
        ''' over CreationState must handle Nothing.
        ''' </summary>
        Private creationStateField() As CreationState

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' Repeated CreationState elements bind straight into this array with no wrapper. Three
        ''' such elements give an array of length three, in document order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("CreationState", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property CreationState() As CreationState()
            Get
                Return Me.creationStateField
            End Get
            Set(value As CreationState())
                Me.creationStateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries the orders to validate. Its array uses ValidateShipmentOrderType rather than
    ''' ShipmentOrderType but is written under the same element name, ShipmentOrder. It has no label
    ''' output options.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class ValidateShipmentOrderRequest

        Private versionField As Version

        Private shipmentOrderField() As ValidateShipmentOrderType

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        ''' <summary>
        ''' Repeated ShipmentOrder elements with no wrapper, mapped the same way as in
        ''' CreateShipmentOrderRequest but holding ValidateShipmentOrderType instances.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ShipmentOrder", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ShipmentOrder() As ValidateShipmentOrderType()
            Get
                Return Me.shipmentOrderField
            End Get
            Set(value As ValidateShipmentOrderType())
                Me.shipmentOrderField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Validation result: a Status plus one ValidationState per returned element. The class name is
    ''' ValidateShipmentResponse, without the Order part used in ValidateShipmentOrderRequest, so
    ''' search for both names when tracing validation.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class ValidateShipmentResponse

        Private versionField As Version

        Private statusField As Statusinformation

        Private validationStateField() As ValidationState

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' Each ValidationState element becomes one array entry in document order. The array stays
        ''' Nothing if the caller has not assigned it and no data has been read into it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ValidationState", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ValidationState() As ValidationState()
            Get
                Return Me.validationStateField
            End Get
            Set(value As ValidationState())
                Me.validationStateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Identifies the shipments only by number; no order data travels with this request.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class DeleteShipmentOrderRequest

        Private versionField As Version

        Private shipmentNumberField() As String

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        ''' <summary>
        ''' Each number becomes its own shipmentNumber element in the cisbase namespace rather than
        ''' the 3.0 namespace. Because a Namespace is given and Form is left unset, the element is
        ''' namespace-qualified. Two numbers produce two sibling elements. DoManifestRequest,
        ''' GetLabelRequest and GetExportDocRequest repeat this mapping.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("shipmentNumber", [Namespace]:="http://dhl.de/webservice/cisbase")>
        Public Property shipmentNumber() As String()
            Get
                Return Me.shipmentNumberField
            End Get
            Set(value As String())
                Me.shipmentNumberField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Deletion result: a Status plus one DeletionState per returned element.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class DeleteShipmentOrderResponse

        Private versionField As Version

        Private statusField As Statusinformation

        Private deletionStateField() As DeletionState

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' Repeated DeletionState elements map into this array with no wrapper; nothing here checks
        ''' that its length matches the number of shipment numbers sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DeletionState", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property DeletionState() As DeletionState()
            Get
                Return Me.deletionStateField
            End Get
            Set(value As DeletionState())
                Me.deletionStateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as DeleteShipmentOrderRequest: a Version and a list of shipment numbers in the
    ''' cisbase namespace. The two stay separate types, so changing one leaves the other as it is.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class DoManifestRequest

        Private versionField As Version

        Private shipmentNumberField() As String

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("shipmentNumber", [Namespace]:="http://dhl.de/webservice/cisbase")>
        Public Property shipmentNumber() As String()
            Get
                Return Me.shipmentNumberField
            End Get
            Set(value As String())
                Me.shipmentNumberField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Manifest result: a Status plus one ManifestState per returned element.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class DoManifestResponse

        Private versionField As Version

        Private statusField As Statusinformation

        Private manifestStateField() As ManifestState

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' Filled from repeated ManifestState elements in document order, with no wrapping element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ManifestState", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ManifestState() As ManifestState()
            Get
                Return Me.manifestStateField
            End Get
            Set(value As ManifestState())
                Me.manifestStateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Requests labels for existing shipments by number. It has the same output options as the
    ''' create request, plus a request-level feederSystem. Its labelResponseType uses
    ''' GetLabelRequestLabelResponseType, an enum type distinct from the ones on the create and
    ''' update requests.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class GetLabelRequest

        Private versionField As Version

        Private shipmentNumberField() As String

        Private labelResponseTypeField As GetLabelRequestLabelResponseType

        ''' <summary>
        ''' Starts False, so labelResponseType is omitted unless the caller also sets
        ''' labelResponseTypeSpecified to True.
        ''' </summary>
        Private labelResponseTypeFieldSpecified As Boolean

        Private groupProfileNameField As String

        Private labelFormatField As String

        Private labelFormatRetoureField As String

        Private combinedPrintingField As String

        ''' <summary>
        ''' Request-level string here, whereas in the create path feederSystem sits inside each
        ''' shipment; a Nothing value omits the element.
        ''' </summary>
        Private feederSystemField As String

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("shipmentNumber", [Namespace]:="http://dhl.de/webservice/cisbase")>
        Public Property shipmentNumber() As String()
            Get
                Return Me.shipmentNumberField
            End Get
            Set(value As String())
                Me.shipmentNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelResponseType() As GetLabelRequestLabelResponseType
            Get
                Return Me.labelResponseTypeField
            End Get
            Set(value As GetLabelRequestLabelResponseType)
                Me.labelResponseTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' Same Specified convention as on CreateShipmentOrderRequest: the flag stays off the wire
        ''' and only switches the labelResponseType element on or off.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property labelResponseTypeSpecified() As Boolean
            Get
                Return Me.labelResponseTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.labelResponseTypeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property groupProfileName() As String
            Get
                Return Me.groupProfileNameField
            End Get
            Set(value As String)
                Me.groupProfileNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormat() As String
            Get
                Return Me.labelFormatField
            End Get
            Set(value As String)
                Me.labelFormatField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormatRetoure() As String
            Get
                Return Me.labelFormatRetoureField
            End Get
            Set(value As String)
                Me.labelFormatRetoureField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property combinedPrinting() As String
            Get
                Return Me.combinedPrintingField
            End Get
            Set(value As String)
                Me.combinedPrintingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property feederSystem() As String
            Get
                Return Me.feederSystemField
            End Get
            Set(value As String)
                Me.feederSystemField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Returns label results as an array of LabelData, the same type that CreationState holds
    ''' singly.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class GetLabelResponse

        Private versionField As Version

        Private statusField As Statusinformation

        Private labelDataField() As LabelData

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' Each LabelData element maps to one array entry, with no wrapper element around the list.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("LabelData", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property LabelData() As LabelData()
            Get
                Return Me.labelDataField
            End Get
            Set(value As LabelData())
                Me.labelDataField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The only response class here without a Status; it carries just the Version.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class GetVersionResponse

        Private versionField As Version

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same layout as GetLabelRequest, except that the output switch is exportDocResponseType,
    ''' which has its own enum type and Specified flag. It still carries the label format and
    ''' printing fields.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class GetExportDocRequest

        Private versionField As Version

        Private shipmentNumberField() As String

        Private exportDocResponseTypeField As GetExportDocRequestExportDocResponseType

        ''' <summary>
        ''' Backing field of exportDocResponseTypeSpecified. It starts False, so
        ''' exportDocResponseType is not sent until the flag is set True.
        ''' </summary>
        Private exportDocResponseTypeFieldSpecified As Boolean

        Private groupProfileNameField As String

        Private labelFormatField As String

        Private labelFormatRetoureField As String

        Private combinedPrintingField As String

        Private feederSystemField As String

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("shipmentNumber", [Namespace]:="http://dhl.de/webservice/cisbase")>
        Public Property shipmentNumber() As String()
            Get
                Return Me.shipmentNumberField
            End Get
            Set(value As String())
                Me.shipmentNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property exportDocResponseType() As GetExportDocRequestExportDocResponseType
            Get
                Return Me.exportDocResponseTypeField
            End Get
            Set(value As GetExportDocRequestExportDocResponseType)
                Me.exportDocResponseTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag off the wire. By the name-plus-Specified convention, it
        ''' decides whether exportDocResponseType is written and becomes True on reading when that
        ''' element arrives.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property exportDocResponseTypeSpecified() As Boolean
            Get
                Return Me.exportDocResponseTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.exportDocResponseTypeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property groupProfileName() As String
            Get
                Return Me.groupProfileNameField
            End Get
            Set(value As String)
                Me.groupProfileNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormat() As String
            Get
                Return Me.labelFormatField
            End Get
            Set(value As String)
                Me.labelFormatField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormatRetoure() As String
            Get
                Return Me.labelFormatRetoureField
            End Get
            Set(value As String)
                Me.labelFormatRetoureField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property combinedPrinting() As String
            Get
                Return Me.combinedPrintingField
            End Get
            Set(value As String)
                Me.combinedPrintingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property feederSystem() As String
            Get
                Return Me.feederSystemField
            End Get
            Set(value As String)
                Me.feederSystemField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Export document result: a Status plus one ExportDocData per returned element.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class GetExportDocResponse

        Private versionField As Version

        Private statusField As Statusinformation

        Private exportDocDataField() As ExportDocData

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' Repeated ExportDocData elements fill this array in document order, without a wrapper
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ExportDocData", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ExportDocData() As ExportDocData()
            Get
                Return Me.exportDocDataField
            End Get
            Set(value As ExportDocData())
                Me.exportDocDataField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Asks for a manifest by date only; no shipment numbers are sent.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class GetManifestRequest

        Private versionField As Version

        Private manifestDateField As String

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        ''' <summary>
        ''' Typed as String, so no date type or format conversion happens here. The text set is the
        ''' text sent, and producing the expected format is the caller's job.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property manifestDate() As String
            Get
                Return Me.manifestDateField
            End Get
            Set(value As String)
                Me.manifestDateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Returns the manifest as one block of raw bytes rather than an array of per-item states.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class GetManifestResponse

        Private versionField As Version

        Private statusField As Statusinformation

        Private manifestDataField() As Byte

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set(value As Statusinformation)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType base64Binary makes XmlSerializer write the bytes as base64 text and decode that
        ''' text back into the array when reading. For example, a 3-byte array becomes 4 base64
        ''' characters. The decoded bytes are not interpreted anywhere in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>
        Public Property manifestData() As Byte()
            Get
                Return Me.manifestDataField
            End Get
            Set(value As Byte())
                Me.manifestDataField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Targets one existing shipment by a single number and carries a single ShipmentOrderType
    ''' rather than arrays. It has the same label output options as CreateShipmentOrderRequest.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class UpdateShipmentOrderRequest

        Private versionField As Version

        ''' <summary>
        ''' A single string, unlike the arrays of numbers on the delete, manifest, label and export
        ''' document requests.
        ''' </summary>
        Private shipmentNumberField As String

        Private shipmentOrderField As ShipmentOrderType

        Private labelResponseTypeField As UpdateShipmentOrderRequestLabelResponseType

        Private labelResponseTypeFieldSpecified As Boolean

        Private groupProfileNameField As String

        Private labelFormatField As String

        Private labelFormatRetoureField As String

        Private combinedPrintingField As String

        Public Property Version() As Version
            Get
                Return Me.versionField
            End Get
            Set(value As Version)
                Me.versionField = value
            End Set
        End Property

        ''' <summary>
        ''' Written as a qualified element in the cisbase namespace, like the shipment number arrays
        ''' elsewhere; a Nothing number omits it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
        Public Property shipmentNumber() As String
            Get
                Return Me.shipmentNumberField
            End Get
            Set(value As String)
                Me.shipmentNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' One order only, written under the element name ShipmentOrder, the same name used for
        ''' each array element in CreateShipmentOrderRequest.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property ShipmentOrder() As ShipmentOrderType
            Get
                Return Me.shipmentOrderField
            End Get
            Set(value As ShipmentOrderType)
                Me.shipmentOrderField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelResponseType() As UpdateShipmentOrderRequestLabelResponseType
            Get
                Return Me.labelResponseTypeField
            End Get
            Set(value As UpdateShipmentOrderRequestLabelResponseType)
                Me.labelResponseTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' As on the other requests, this XmlIgnore flag must be True for labelResponseType to be
        ''' written; it defaults to False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property labelResponseTypeSpecified() As Boolean
            Get
                Return Me.labelResponseTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.labelResponseTypeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property groupProfileName() As String
            Get
                Return Me.groupProfileNameField
            End Get
            Set(value As String)
                Me.groupProfileNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormat() As String
            Get
                Return Me.labelFormatField
            End Get
            Set(value As String)
                Me.labelFormatField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property labelFormatRetoure() As String
            Get
                Return Me.labelFormatRetoureField
            End Get
            Set(value As String)
                Me.labelFormatRetoureField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property combinedPrinting() As String
            Get
                Return Me.combinedPrintingField
            End Get
            Set(value As String)
                Me.combinedPrintingField = value
            End Set
        End Property
    End Class

End Namespace
