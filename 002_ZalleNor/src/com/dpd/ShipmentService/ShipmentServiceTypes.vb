' Declares plain data classes that XmlSerializer maps to and from the XML elements of a shipment
' service's types namespace; they hold only auto-properties and no logic. productAndServiceData is
' the hub: it nests personalDelivery, pickup, parcelShopDelivery, delivery, notification,
' proactiveNotification and address objects, and pickup and parcelShopDelivery nest address and
' notification in turn. A reference-typed property left as Nothing produces no element, while a
' value-typed property is written according to its companion Boolean ending in Specified where one
' exists and is otherwise always written. Callers build the object graph, set the Specified flags
' for the values they assign, and pass the root to an XmlSerializer; reading fills the same graph
' and sets the flags for elements that were present. Option Strict Off permits implicit narrowing
' conversions and late binding in this file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace com.dpd.ShipmentService

    ''' <summary>
    ''' Base address shape. The XmlInclude attributes register addressWithType and
    ''' addressWithBusinessUnit with the serializer, so a property declared as address, such as
    ''' invoiceAddress or collectionRequestAddress, can hold one of those instances and round-trip
    ''' it with an xsi:type attribute naming the actual type. Without the registration, serializing
    ''' such an instance through an address-typed property fails with an unexpected-type exception.
    ''' Child elements are unqualified, so they carry no namespace even though the type itself
    ''' belongs to the service namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(addressWithType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(addressWithBusinessUnit))>  _
    Public Class address

        ''' <summary>
        ''' Element names come from property names, so renaming a property changes the XML sent
        ''' unless an explicit element name is added. A string left as Nothing writes no element,
        ''' while an empty string writes an empty element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name1 As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name2 As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property street As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property houseNo As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property state As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property country As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property zipCode As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property city As String

        ''' <summary>
        ''' A Long cannot be Nothing, so whether gln appears is decided by glnSpecified, not by its
        ''' value: with the flag False nothing is written even if gln holds 123.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property gln As Long

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer recognises the
        ''' name-plus-Specified pattern: it reads the flag when writing and sets it True when
        ''' reading a document that contains gln.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property glnSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customerNumber As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property contact As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property phone As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mobile As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property fax As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property email As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property comment As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property iaccount As String

    End Class


    ''' <summary>
    ''' Base-class members from addressWithBusinessUnit are written before addressType, because
    ''' XmlSerializer emits inherited members first. The class attributes, repeated on every type
    ''' here, let the debugger step over the accessors, make the designer open the type as code, and
    ''' mark it Serializable for runtime serializers that require that mark.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class addressWithType
        Inherits addressWithBusinessUnit

        ''' <summary>
        ''' addressType is an enum value type, so it is written only when addressTypeSpecified is
        ''' True. The element text is the enum member's XML name rather than its numeric value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property addressType As addressWithTypeAddressType

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property addressTypeSpecified As Boolean

    End Class


    ''' <summary>
    ''' Delivery window. day, timeFrom and timeTo are omitted when Nothing, while the two Integer
    ''' dates depend on their Specified flags; nothing here checks that the from values precede the
    ''' to values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class delivery

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property day As String

        ''' <summary>
        ''' dateFrom defaults to 0. Leaving dateFromSpecified False keeps that 0 out of the request,
        ''' whereas setting it True sends 0 literally, so set the flag whenever a real value is
        ''' assigned. dateTo below follows the same rule.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dateFrom As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property dateFromSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dateTo As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property dateToSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property timeFrom As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property timeTo As String

    End Class


    ''' <summary>
    ''' One entry in the repeated proactiveNotification list on productAndServiceData. It has the
    ''' same fields as notification plus the rule field.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class proactiveNotification

        ''' <summary>
        ''' channel and rule are Integers with no Specified companion, so both are always written,
        ''' as 0 when never assigned. value and language are written only when they are not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property channel As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property value As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property rule As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property language As String

    End Class


    ''' <summary>
    ''' Used for parcelShopDelivery.parcelShopNotification and for the predict and
    ''' personalDeliveryNotification properties of productAndServiceData. Each instance is written
    ''' under the owning property's name, not under notification.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class notification

        ''' <summary>
        ''' channel has no Specified flag, so every notification instance emits channel, 0 if unset.
        ''' To send no channel at all, leave the owning property Nothing instead.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property channel As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property value As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property language As String

    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class parcelShopDelivery

        ''' <summary>
        ''' parcelShopId is gated by parcelShopIdSpecified, while parcelShopPudoId is a string
        ''' omitted when Nothing. Either, both or neither can be sent, because the class itself does
        ''' not choose between them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parcelShopId As Long

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property parcelShopIdSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parcelShopPudoId As String

        ''' <summary>
        ''' The nested notification is written as parcelShopNotification and is left out entirely
        ''' when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parcelShopNotification As notification

    End Class


    ''' <summary>
    ''' Pickup request data. tour, quantity, date and extraPickup are sent only when their Specified
    ''' flags are True; the time and box strings are sent when they are not Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class pickup

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tour As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property tourSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property quantity As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property quantitySpecified As Boolean

        ''' <summary>
        ''' Date is a Visual Basic keyword, so the brackets escape it. They are not part of the
        ''' name, and the element is still written as date.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [date] As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property dateSpecified As Boolean

        ''' <summary>
        ''' fromTime1/toTime1 and fromTime2/toTime2 are independent strings. Nothing here checks
        ''' that a pair is complete or ordered.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property fromTime1 As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property toTime1 As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property fromTime2 As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property toTime2 As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property extraPickup As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property extraPickupSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property boxId As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property boxTan As String

        ''' <summary>
        ''' Declared as address, so it accepts any subtype registered on address and writes xsi:type
        ''' for it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property collectionRequestAddress As address

    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class personalDelivery

        ''' <summary>
        ''' The brackets escape the keyword, and the element is written as type. It is an Integer
        ''' without a Specified flag, so it is always sent, as 0 if unset.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [type] As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property floor As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property building As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property department As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property phone As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property personId As String

    End Class


    ''' <summary>
    ''' Options for a shipment. Every nested option is a reference that is left out when Nothing, so
    ''' a caller includes an option by assigning its object and excludes it by leaving the property
    ''' Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class productAndServiceData

        ''' <summary>
        ''' orderType has no Specified companion, so it is always written. An unassigned value is
        ''' the enum's zero value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property orderType As productAndServiceDataOrderType

        ''' <summary>
        ''' Each Boolean option here has a Specified partner, which gives three states. If Specified
        ''' is False, the element is omitted. If Specified is True and the value is False, false is
        ''' written. If Specified is True and the value is True, true is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property saturdayDelivery As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property saturdayDeliverySpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property exWorksDelivery As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property exWorksDeliverySpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property guarantee As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property guaranteeSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tyres As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property tyresSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property food As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property foodSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property personalDelivery As personalDelivery

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pickup As pickup

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parcelShopDelivery As parcelShopDelivery

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property predict As notification

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property personalDeliveryNotification As notification

        ''' <summary>
        ''' The array maps to proactiveNotification elements repeated directly inside this element,
        ''' with no wrapper element. Nothing or an empty array writes none, and reading collects
        ''' every such element into a new array.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("proactiveNotification", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property proactiveNotification As proactiveNotification()

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property delivery As delivery

        ''' <summary>
        ''' Like collectionRequestAddress, this accepts the subtypes registered on address.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property invoiceAddress As address

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property countrySpecificService As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property international As international

    End Class


    ''' <summary>
    ''' Dangerous-goods details. String codes are omitted when Nothing. Of the two enum codes, only
    ''' tunnelRestrictionCode can be left out; packingCode is always present.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class hazardous

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property identificationUnNo As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property identificationClass As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property classificationCode As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property packingGroup As String

        ''' <summary>
        ''' packingCode has no Specified flag, so it is always written, as the enum's zero value
        ''' when unassigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property packingCode As hazardousPackingCode

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property description As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property subsidiaryRisk As String

        ''' <summary>
        ''' Sent only when tunnelRestrictionCodeSpecified is True, which lets a caller omit the code
        ''' instead of sending the enum's zero value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tunnelRestrictionCode As hazardousTunnelRestrictionCode

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property tunnelRestrictionCodeSpecified As Boolean

        ''' <summary>
        ''' hazardousWeight is a Decimal without a Specified flag, so it is always sent, as 0 when
        ''' unset. Decimals are written in invariant form: 1.5 becomes 1.5 whatever the thread
        ''' culture.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property hazardousWeight As Decimal

        ''' <summary>
        ''' Unlike hazardousWeight, netWeight is sent only when netWeightSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property netWeight As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute>  _
        Public Property netWeightSpecified As Boolean

        ''' <summary>
        ''' factor is an Integer with no Specified flag, so it is always written, as 0 if never
        ''' assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property factor As Integer

        ''' <summary>
        ''' The attribute fixes the element name to notOtherwiseSpecified. Renaming the property
        ''' leaves the XML unchanged, but editing the string changes the element that is sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("notOtherwiseSpecified", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property notOtherwiseSpecified1 As String

    End Class


    ''' <summary>
    ''' Amount and currency pair. Both are written whenever an instance of this class is included in
    ''' the graph.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class higherInsurance

        ''' <summary>
        ''' amount is a Long without a Specified flag, so an included instance always sends it, as 0
        ''' if unset. To send nothing, leave the whole higherInsurance object out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property amount As Long

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property currency As String

    End Class

End Namespace
