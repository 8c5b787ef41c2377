' Defines the XML-serializable data classes for a SOAP shipping web service. These are a SOAP
' header that carries a user and signature, request objects that describe a shipment to validate,
' and result objects that pair an identifier with a shared Statusinformation block. Every property
' only reads or writes its backing field. The XML shape comes entirely from the serialization
' attributes, so names, namespaces, declaration order and the choice between element and attribute
' must stay as written. Requests nest top-down: ValidateShipmentOrderType holds a Shipment, which
' holds ShipmentDetailsTypeType, whose Service holds one optional object per service. Responses
' are read from XML into ManifestState, DeletionState, ValidationState or ExportDocData.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace de.dhl.cig
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservice/cisbase"),  _
     System.Xml.Serialization.XmlRootAttribute("Authentification", Namespace:="http://dhl.de/webservice/cisbase", IsNullable:=false)>  _
    Partial Public Class AuthentificationType
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Inheriting SoapHeader lets a client proxy attach an instance to an outgoing call as a
        ''' header element named Authentification, outside the message body. The setter below stores
        ''' whatever it is given, including Nothing, and nothing in this class checks the value
        ''' before it is sent.
        ''' </summary>
        Private userField As String
        
        ''' <summary>
        ''' Sent next to user as a second plain string element. Because the element is not marked
        ''' nullable, a Nothing value leaves the element out of the header entirely rather than
        ''' writing an empty one.
        ''' </summary>
        Private signatureField As String
        
        '''<remarks/>
        Public Property user() As String
            Get
                ' Returns the stored string without trimming or defaulting, so an unset instance
                ' yields Nothing.
                Return Me.userField
            End Get
            Set
                Me.userField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property signature() As String
            Get
                Return Me.signatureField
            End Get
            Set
                ' No validation or encoding happens on assignment; the serializer escapes XML
                ' special characters only when the header is written.
                Me.signatureField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ExportDocData
        
        ''' <summary>
        ''' Its XmlElement attribute places this element in a separate base namespace, while Status
        ''' and the choice item are unqualified. Moving it into the class namespace would change the
        ''' qualified name written and read, and an incoming element would then no longer bind to
        ''' this property.
        ''' </summary>
        Private shipmentNumberField As String
        
        ''' <summary>
        ''' The same Statusinformation type is reused by ManifestState, DeletionState and
        ''' ValidationState, so a change to that class alters the XML of every result type at once.
        ''' </summary>
        Private statusField As Statusinformation
        
        ''' <summary>
        ''' Holds the text of exactly one of two elements, exportDocData or exportDocURL. Both map
        ''' to String, so the value alone cannot tell which element it came from; ItemElementName
        ''' records that.
        ''' </summary>
        Private itemField As String
        
        ''' <summary>
        ''' The XmlChoiceIdentifier on Item names this property, so the serializer reads the enum
        ''' here to pick the element name when writing and sets it to match the element found when
        ''' reading. The enum member names must match the two element names. A caller that sets Item
        ''' must also set this, otherwise the enum's default value decides which element is written.
        ''' </summary>
        Private itemElementNameField As ItemChoiceType1
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Namespace:="http://dhl.de/webservice/cisbase")>  _
        Public Property shipmentNumber() As String
            Get
                Return Me.shipmentNumberField
            End Get
            Set
                Me.shipmentNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("exportDocData", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlElementAttribute("exportDocURL", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
        Public Property Item() As String
            Get
                ' After a read this may be either document content or a location, depending on
                ' ItemElementName; check that first before treating the string as one or the
                ' other.
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemElementName() As ItemChoiceType1
            Get
                ' XmlIgnore keeps this tag out of the XML itself; it exists only to steer and
                ' record the choice made for Item.
                Return Me.itemElementNameField
            End Get
            Set
                Me.itemElementNameField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class Statusinformation
        
        ''' <summary>
        ''' Typed as String although the XML type is integer. An xs:integer has no fixed range, so
        ''' text avoids overflowing a .NET integer type. Callers that compare codes must parse them,
        ''' since for example "0" and "00" are different strings but the same integer.
        ''' </summary>
        Private statusCodeField As String
        
        ''' <summary>
        ''' Free text that accompanies statusCode; a Nothing value omits the element.
        ''' </summary>
        Private statusTextField As String
        
        ''' <summary>
        ''' XmlElement rather than XmlArray is used, so each array entry becomes its own
        ''' statusMessage element directly under the status element, with no wrapping element. A
        ''' status with three messages therefore writes three sibling elements. A new instance holds
        ''' Nothing here until it is set or filled.
        ''' </summary>
        Private statusMessageField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
        Public Property statusCode() As String
            Get
                Return Me.statusCodeField
            End Get
            Set
                Me.statusCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property statusText() As String
            Get
                Return Me.statusTextField
            End Get
            Set
                Me.statusTextField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("statusMessage", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property statusMessage() As String()
            Get
                ' Returns the array reference itself, not a copy, so changing entries through this
                ' getter changes the object's own state.
                Return Me.statusMessageField
            End Get
            Set
                ' Replaces the whole array reference; the previous array is no longer seen through
                ' this object.
                Me.statusMessageField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ManifestState
        
        ''' <summary>
        ''' Written in the same base namespace as ExportDocData's shipmentNumber, so both result
        ''' types identify a shipment with the same qualified element.
        ''' </summary>
        Private shipmentNumberField As String
        
        ''' <summary>
        ''' Stays Nothing when the XML held no Status element, so code reading statusCode through it
        ''' should check for Nothing first.
        ''' </summary>
        Private statusField As Statusinformation
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Namespace:="http://dhl.de/webservice/cisbase")>  _
        Public Property shipmentNumber() As String
            Get
                Return Me.shipmentNumberField
            End Get
            Set
                Me.shipmentNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Status() As Statusinformation
            Get
                ' Returns the shared Statusinformation object by reference, so edits to its
                ' members are visible to anyone else holding it.
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class DeletionState
        
        ''' <summary>
        ''' DeletionState has the same two members as ManifestState, but it is a distinct type, so
        ''' results of the two kinds cannot be swapped at compile time even though their XML content
        ''' matches.
        ''' </summary>
        Private shipmentNumberField As String
        
        ''' <summary>
        ''' When the XML holds no status element, this is Nothing, as in the other result types.
        ''' </summary>
        Private statusField As Statusinformation
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Namespace:="http://dhl.de/webservice/cisbase")>  _
        Public Property shipmentNumber() As String
            Get
                Return Me.shipmentNumberField
            End Get
            Set
                Me.shipmentNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Status() As Statusinformation
            Get
                ' Like the other result types, this returns the stored object without creating an
                ' empty one when it is unset.
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ValidationState
        
        ''' <summary>
        ''' Unlike the other result types, this one is keyed by an unqualified sequence number
        ''' rather than a namespaced shipment number. ValidateShipmentOrderType carries a field of
        ''' the same name; any matching of the two is left to the caller.
        ''' </summary>
        Private sequenceNumberField As String
        
        ''' <summary>
        ''' Nothing when no status was returned for this sequence number.
        ''' </summary>
        Private statusField As Statusinformation
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property sequenceNumber() As String
            Get
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Status() As Statusinformation
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ValidateShipmentOrderType
        
        ''' <summary>
        ''' Caller-chosen text written as an unqualified element; no format or uniqueness rule is
        ''' applied here.
        ''' </summary>
        Private sequenceNumberField As String
        
        ''' <summary>
        ''' The value's type is marked as an anonymous XML type, so its children appear directly
        ''' inside the Shipment element, and the type name never appears in the XML.
        ''' </summary>
        Private shipmentField As ValidateShipmentOrderTypeShipment
        
        ''' <summary>
        ''' Set this to Nothing to omit the element entirely, or to a Serviceconfiguration whose
        ''' active attribute carries the chosen value. An instance is always written with that
        ''' attribute, even if active was never set.
        ''' </summary>
        Private printOnlyIfCodeableField As Serviceconfiguration
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property sequenceNumber() As String
            Get
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Shipment() As ValidateShipmentOrderTypeShipment
            Get
                Return Me.shipmentField
            End Get
            Set
                Me.shipmentField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property PrintOnlyIfCodeable() As Serviceconfiguration
            Get
                Return Me.printOnlyIfCodeableField
            End Get
            Set
                Me.printOnlyIfCodeableField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ValidateShipmentOrderTypeShipment
        
        ''' <summary>
        ''' XmlSerializer writes elements in the order the properties are declared, so
        ''' ShipmentDetails comes first. Reordering the declarations in this class reorders the XML
        ''' children and may no longer fit the sequence the schema defines.
        ''' </summary>
        Private shipmentDetailsField As ShipmentDetailsTypeType
        
        ''' <summary>
        ''' Nothing omits the element; whether the service accepts a shipment without it is decided
        ''' outside this code.
        ''' </summary>
        Private shipperField As ShipperType
        
        Private receiverField As ReceiverType
        
        ''' <summary>
        ''' Uses ShipperType, the same type as Shipper, so a return address carries the same fields
        ''' as a sender. Leaving it Nothing omits the element.
        ''' </summary>
        Private returnReceiverField As ShipperType
        
        ''' <summary>
        ''' Optional nested block; Nothing writes no element.
        ''' </summary>
        Private exportDocumentField As ExportDocumentType
        
        ''' <summary>
        ''' Declared last, so it is written after every other child of the shipment; Nothing leaves
        ''' it off.
        ''' </summary>
        Private feederSystemField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ShipmentDetails() As ShipmentDetailsTypeType
            Get
                Return Me.shipmentDetailsField
            End Get
            Set
                Me.shipmentDetailsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Shipper() As ShipperType
            Get
                Return Me.shipperField
            End Get
            Set
                Me.shipperField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Receiver() As ReceiverType
            Get
                Return Me.receiverField
            End Get
            Set
                Me.receiverField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReturnReceiver() As ShipperType
            Get
                Return Me.returnReceiverField
            End Get
            Set
                Me.returnReceiverField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ExportDocument() As ExportDocumentType
            Get
                Return Me.exportDocumentField
            End Get
            Set
                Me.exportDocumentField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property feederSystem() As String
            Get
                Return Me.feederSystemField
            End Get
            Set
                Me.feederSystemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ShipmentDetailsTypeType
        Inherits ShipmentDetailsType
        
        ''' <summary>
        ''' This class extends ShipmentDetailsType, and XmlSerializer writes the base class members
        ''' before the ones declared here, so ShipmentItem follows whatever the base class
        ''' contributes.
        ''' </summary>
        Private shipmentItemField As ShipmentItemType
        
        ''' <summary>
        ''' Container for the optional services. Each of its properties that is Nothing is skipped,
        ''' so an empty ShipmentService still produces its own element, but with no children.
        ''' </summary>
        Private serviceField As ShipmentService
        
        ''' <summary>
        ''' Optional; Nothing omits the element.
        ''' </summary>
        Private notificationField As ShipmentNotificationType
        
        ''' <summary>
        ''' Optional bank block; leaving it Nothing writes no element.
        ''' </summary>
        Private bankDataField As BankType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ShipmentItem() As ShipmentItemType
            Get
                ' The declared type is ShipmentItemType, but a ShipmentItemTypeType instance may
                ' be stored here. The XmlInclude on the base class lets the serializer write that
                ' instance with an xsi:type marker and read it back as the derived class.
                Return Me.shipmentItemField
            End Get
            Set
                Me.shipmentItemField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Service() As ShipmentService
            Get
                Return Me.serviceField
            End Get
            Set
                Me.serviceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Notification() As ShipmentNotificationType
            Get
                Return Me.notificationField
            End Get
            Set
                Me.notificationField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property BankData() As BankType
            Get
                Return Me.bankDataField
            End Get
            Set
                Me.bankDataField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipmentItemTypeType)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ShipmentItemType
        
        ''' <summary>
        ''' Decimal is a value type with no matching Specified flag, so this element is always
        ''' written, and an unset weight goes out as 0 instead of being left off. Decimal holds a
        ''' value such as 2.5 exactly, without binary rounding.
        ''' </summary>
        Private weightInKGField As Decimal
        
        ''' <summary>
        ''' The dimensions are strings mapped to the XML integer type. A Nothing value leaves the
        ''' element off, so unlike weightInKG, each dimension is optional on the wire.
        ''' </summary>
        Private lengthInCMField As String
        
        Private widthInCMField As String
        
        Private heightInCMField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property weightInKG() As Decimal
            Get
                Return Me.weightInKGField
            End Get
            Set
                Me.weightInKGField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
        Public Property lengthInCM() As String
            Get
                ' Returns the stored text unchanged; callers needing arithmetic must parse it, and
                ' it may be Nothing.
                Return Me.lengthInCMField
            End Get
            Set
                Me.lengthInCMField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
        Public Property widthInCM() As String
            Get
                Return Me.widthInCMField
            End Get
            Set
                Me.widthInCMField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
        Public Property heightInCM() As String
            Get
                Return Me.heightInCMField
            End Get
            Set
                Me.heightInCMField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ShipmentItemTypeType
        Inherits ShipmentItemType
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ShipmentService
        
        ''' <summary>
        ''' Each field below is one optional service, written in declaration order and skipped when
        ''' Nothing. Eleven of the twenty-five use the plain Serviceconfiguration, which has only an
        ''' active attribute. The rest use types that add a details, type or amount attribute, or
        ''' types whose members are defined elsewhere.
        ''' </summary>
        Private dayOfDeliveryField As ServiceconfigurationDateOfDelivery
        
        ''' <summary>
        ''' DeliveryTimeframe and PreferredTime share ServiceconfigurationDeliveryTimeframe, so the
        ''' type alone does not say which service a value belongs to; the property it sits in does.
        ''' </summary>
        Private deliveryTimeframeField As ServiceconfigurationDeliveryTimeframe
        
        ''' <summary>
        ''' Same type as DeliveryTimeframe, but a separate element name, so the two can be set
        ''' independently.
        ''' </summary>
        Private preferredTimeField As ServiceconfigurationDeliveryTimeframe
        
        ''' <summary>
        ''' Carries an active enum and a details string, both written as attributes.
        ''' </summary>
        Private individualSenderRequirementField As ServiceconfigurationISR
        
        ''' <summary>
        ''' Plain on/off style service; the element is written with its active attribute whenever
        ''' the object is not Nothing.
        ''' </summary>
        Private packagingReturnField As Serviceconfiguration
        
        Private returnImmediatelyField As Serviceconfiguration
        
        Private noticeOfNonDeliverabilityField As Serviceconfiguration
        
        ''' <summary>
        ''' Its type attribute is free text, unlike Endorsement's, which is an enum.
        ''' </summary>
        Private shipmentHandlingField As ServiceconfigurationShipmentHandling
        
        ''' <summary>
        ''' Its type attribute is limited to the members of ServiceconfigurationEndorsementType.
        ''' </summary>
        Private endorsementField As ServiceconfigurationEndorsement
        
        ''' <summary>
        ''' Also uses a free-text type attribute, like ShipmentHandling.
        ''' </summary>
        Private visualCheckOfAgeField As ServiceconfigurationVisualAgeCheck
        
        ''' <summary>
        ''' PreferredLocation, PreferredNeighbour and PreferredDay all use
        ''' ServiceconfigurationDetails, which pairs active with a free details string.
        ''' </summary>
        Private preferredLocationField As ServiceconfigurationDetails
        
        Private preferredNeighbourField As ServiceconfigurationDetails
        
        ''' <summary>
        ''' Third user of ServiceconfigurationDetails; its details string is not parsed here, so any
        ''' date format is passed through as written.
        ''' </summary>
        Private preferredDayField As ServiceconfigurationDetails
        
        ''' <summary>
        ''' From here to namedPersonOnly, each service uses the plain Serviceconfiguration flag
        ''' type.
        ''' </summary>
        Private goGreenField As Serviceconfiguration
        
        Private perishablesField As Serviceconfiguration
        
        Private personallyField As Serviceconfiguration
        
        Private noNeighbourDeliveryField As Serviceconfiguration
        
        Private namedPersonOnlyField As Serviceconfiguration
        
        Private returnReceiptField As Serviceconfiguration
        
        ''' <summary>
        ''' Plain flag like the others; its position in the declaration list fixes where its element
        ''' appears.
        ''' </summary>
        Private premiumField As Serviceconfiguration
        
        ''' <summary>
        ''' The only service here that carries a money amount and a Specified-controlled attribute.
        ''' </summary>
        Private cashOnDeliveryField As ServiceconfigurationCashOnDelivery
        
        ''' <summary>
        ''' Its type is defined elsewhere; like the rest, Nothing omits it.
        ''' </summary>
        Private additionalInsuranceField As ServiceconfigurationAdditionalInsurance
        
        Private bulkyGoodsField As Serviceconfiguration
        
        ''' <summary>
        ''' Its type is defined elsewhere; setting Nothing keeps it out of the request.
        ''' </summary>
        Private identCheckField As ServiceconfigurationIC
        
        ''' <summary>
        ''' Last element of the service list, so it is written after all the others.
        ''' </summary>
        Private parcelOutletRoutingField As ServiceconfigurationDetailsOptional
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property DayOfDelivery() As ServiceconfigurationDateOfDelivery
            Get
                Return Me.dayOfDeliveryField
            End Get
            Set
                Me.dayOfDeliveryField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property DeliveryTimeframe() As ServiceconfigurationDeliveryTimeframe
            Get
                Return Me.deliveryTimeframeField
            End Get
            Set
                Me.deliveryTimeframeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property PreferredTime() As ServiceconfigurationDeliveryTimeframe
            Get
                Return Me.preferredTimeField
            End Get
            Set
                Me.preferredTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property IndividualSenderRequirement() As ServiceconfigurationISR
            Get
                Return Me.individualSenderRequirementField
            End Get
            Set
                Me.individualSenderRequirementField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property PackagingReturn() As Serviceconfiguration
            Get
                Return Me.packagingReturnField
            End Get
            Set
                Me.packagingReturnField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReturnImmediately() As Serviceconfiguration
            Get
                Return Me.returnImmediatelyField
            End Get
            Set
                Me.returnImmediatelyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property NoticeOfNonDeliverability() As Serviceconfiguration
            Get
                Return Me.noticeOfNonDeliverabilityField
            End Get
            Set
                Me.noticeOfNonDeliverabilityField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ShipmentHandling() As ServiceconfigurationShipmentHandling
            Get
                Return Me.shipmentHandlingField
            End Get
            Set
                Me.shipmentHandlingField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Endorsement() As ServiceconfigurationEndorsement
            Get
                Return Me.endorsementField
            End Get
            Set
                Me.endorsementField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property VisualCheckOfAge() As ServiceconfigurationVisualAgeCheck
            Get
                Return Me.visualCheckOfAgeField
            End Get
            Set
                Me.visualCheckOfAgeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property PreferredLocation() As ServiceconfigurationDetails
            Get
                Return Me.preferredLocationField
            End Get
            Set
                Me.preferredLocationField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property PreferredNeighbour() As ServiceconfigurationDetails
            Get
                Return Me.preferredNeighbourField
            End Get
            Set
                Me.preferredNeighbourField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property PreferredDay() As ServiceconfigurationDetails
            Get
                Return Me.preferredDayField
            End Get
            Set
                Me.preferredDayField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property GoGreen() As Serviceconfiguration
            Get
                Return Me.goGreenField
            End Get
            Set
                Me.goGreenField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Perishables() As Serviceconfiguration
            Get
                Return Me.perishablesField
            End Get
            Set
                Me.perishablesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Personally() As Serviceconfiguration
            Get
                Return Me.personallyField
            End Get
            Set
                Me.personallyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property NoNeighbourDelivery() As Serviceconfiguration
            Get
                Return Me.noNeighbourDeliveryField
            End Get
            Set
                Me.noNeighbourDeliveryField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property NamedPersonOnly() As Serviceconfiguration
            Get
                Return Me.namedPersonOnlyField
            End Get
            Set
                Me.namedPersonOnlyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReturnReceipt() As Serviceconfiguration
            Get
                Return Me.returnReceiptField
            End Get
            Set
                Me.returnReceiptField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Premium() As Serviceconfiguration
            Get
                Return Me.premiumField
            End Get
            Set
                Me.premiumField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property CashOnDelivery() As ServiceconfigurationCashOnDelivery
            Get
                Return Me.cashOnDeliveryField
            End Get
            Set
                Me.cashOnDeliveryField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property AdditionalInsurance() As ServiceconfigurationAdditionalInsurance
            Get
                Return Me.additionalInsuranceField
            End Get
            Set
                Me.additionalInsuranceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property BulkyGoods() As Serviceconfiguration
            Get
                Return Me.bulkyGoodsField
            End Get
            Set
                Me.bulkyGoodsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property IdentCheck() As ServiceconfigurationIC
            Get
                Return Me.identCheckField
            End Get
            Set
                Me.identCheckField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ParcelOutletRouting() As ServiceconfigurationDetailsOptional
            Get
                Return Me.parcelOutletRoutingField
            End Get
            Set
                Me.parcelOutletRoutingField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationDateOfDelivery
        
        ''' <summary>
        ''' Both members are XML attributes on the DayOfDelivery element, not child elements. active
        ''' is an enum value type with no Specified flag, so it is always written, using the enum's
        ''' default value if it was never set.
        ''' </summary>
        Private activeField As ServiceconfigurationDateOfDeliveryActive
        
        ''' <summary>
        ''' Free string attribute; Nothing leaves the attribute off, so an active service with no
        ''' details still serializes.
        ''' </summary>
        Private detailsField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationDateOfDeliveryActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property details() As String
            Get
                Return Me.detailsField
            End Get
            Set
                Me.detailsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationDeliveryTimeframe
        
        ''' <summary>
        ''' Both attributes here are enums and both are always written. A caller who enables the
        ''' timeframe should also choose a type, since otherwise the default enum member is sent.
        ''' </summary>
        Private activeField As ServiceconfigurationDeliveryTimeframeActive
        
        ''' <summary>
        ''' Named type only in XML; the property is called type, which is a legal identifier in
        ''' Visual Basic despite matching a common word.
        ''' </summary>
        Private typeField As ServiceconfigurationDeliveryTimeframeType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationDeliveryTimeframeActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As ServiceconfigurationDeliveryTimeframeType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationISR
        
        ''' <summary>
        ''' Same shape as ServiceconfigurationDateOfDelivery, an enum active attribute plus a string
        ''' details attribute, but with its own enum type.
        ''' </summary>
        Private activeField As ServiceconfigurationISRActive
        
        ''' <summary>
        ''' Nothing omits the details attribute while active is still written.
        ''' </summary>
        Private detailsField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationISRActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property details() As String
            Get
                Return Me.detailsField
            End Get
            Set
                Me.detailsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class Serviceconfiguration
        
        ''' <summary>
        ''' The only member of the plain flag type. Because it is an always-written enum attribute,
        ''' any instance emits an element with active set, defaulting to the enum's default. To send
        ''' nothing, the owning property must be Nothing instead.
        ''' </summary>
        Private activeField As ServiceconfigurationActive
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationActive
            Get
                Return Me.activeField
            End Get
            Set
                ' Stores the enum as given; only the enum's named members can be written as text,
                ' so a value outside them fails at serialization.
                Me.activeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationShipmentHandling
        
        ''' <summary>
        ''' Always-written enum attribute, as in the other configuration types.
        ''' </summary>
        Private activeField As ServiceconfigurationShipmentHandlingActive
        
        ''' <summary>
        ''' Free-text type attribute; no check against a list of allowed values is made here.
        ''' </summary>
        Private typeField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationShipmentHandlingActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationEndorsement
        
        Private activeField As ServiceconfigurationEndorsementActive
        
        ''' <summary>
        ''' Unlike ShipmentHandling and VisualCheckOfAge, whose type attribute is free text, this
        ''' one is an enum, so only its declared members can be written.
        ''' </summary>
        Private typeField As ServiceconfigurationEndorsementType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationEndorsementActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As ServiceconfigurationEndorsementType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationVisualAgeCheck
        
        ''' <summary>
        ''' Always written because it is an enum with no Specified flag.
        ''' </summary>
        Private activeField As ServiceconfigurationVisualAgeCheckActive
        
        ''' <summary>
        ''' Free text written as the type attribute; Nothing omits it.
        ''' </summary>
        Private typeField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationVisualAgeCheckActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationDetails
        
        ''' <summary>
        ''' Shared by PreferredLocation, PreferredNeighbour and PreferredDay, so a change here
        ''' alters all three elements.
        ''' </summary>
        Private activeField As ServiceconfigurationDetailsActive
        
        ''' <summary>
        ''' Free text; Nothing leaves only the active attribute on the element.
        ''' </summary>
        Private detailsField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationDetailsActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property details() As String
            Get
                Return Me.detailsField
            End Get
            Set
                Me.detailsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dhl.de/webservices/businesscustomershipping/3.0")>  _
    Partial Public Class ServiceconfigurationCashOnDelivery
        
        ''' <summary>
        ''' Always written, like every active attribute in these types.
        ''' </summary>
        Private activeField As ServiceconfigurationCashOnDeliveryActive
        
        ''' <summary>
        ''' Written only when addFeeSpecified is True. Assigning a value here without also setting
        ''' that flag means the attribute is silently left out.
        ''' </summary>
        Private addFeeField As ServiceconfigurationCashOnDeliveryAddFee
        
        ''' <summary>
        ''' XmlSerializer links this flag to addFee by the name addFeeSpecified. It controls whether
        ''' addFee is written, and on read it becomes True only if the attribute was present. This
        ''' lets an absent attribute be told apart from the enum's default value.
        ''' </summary>
        Private addFeeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Decimal attribute with no Specified flag, so it is always written, as 0 when unset.
        ''' XmlSerializer formats it with invariant culture, so a decimal point is used whatever the
        ''' machine's locale.
        ''' </summary>
        Private codAmountField As Decimal
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property active() As ServiceconfigurationCashOnDeliveryActive
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property addFee() As ServiceconfigurationCashOnDeliveryAddFee
            Get
                Return Me.addFeeField
            End Get
            Set
                Me.addFeeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property addFeeSpecified() As Boolean
            Get
                ' XmlIgnore keeps this flag out of the XML; it only reports whether addFee was
                ' present or should be written.
                Return Me.addFeeFieldSpecified
            End Get
            Set
                ' Set this to True together with addFee when sending; setting it False drops
                ' addFee from the output even if a value is stored.
                Me.addFeeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property codAmount() As Decimal
            Get
                Return Me.codAmountField
            End Get
            Set
                ' Stores the amount unchanged; no range or sign check is applied before it is
                ' written.
                Me.codAmountField = value
            End Set
        End Property
    End Class
    
End Namespace
