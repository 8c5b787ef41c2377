' Defines the XML data contracts that XmlSerializer maps to and from two tracking calls: an
' order-status query and a parcel life-cycle query. Each request class carries a version, a
' language, partner and user credentials and a parcel number, and the order-status request adds a
' delivery zip code. Each response carries an Ack flag, a time stamp, system information and an
' array of ErrorDataType, plus one payload: OrderStatusType for order status and TrackingResult
' for the life cycle. The life-cycle payload uses a second XML namespace with unqualified child
' elements. It is built from StatusInfo entries whose text is split into ContentItem and
' ContentLine pieces. The classes hold no logic: every property only reads or writes its backing
' field, so any checking is left to the callers.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace com.dpd.cloud

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class getParcelLifeCycleRequestType
        Inherits Object

        ''' <summary>
        ''' Integer field that defaults to 0. As a value type with no matching Specified member, it
        ''' is written by XmlSerializer as a Version element even when the caller never sets it.
        ''' </summary>
        Private versionField As Integer

        ''' <summary>
        ''' Left as Nothing, the Language element is omitted from the request entirely rather than
        ''' sent empty.
        ''' </summary>
        Private languageField As String

        ''' <summary>
        ''' Holds a reference to a PartnerCredentialType, so one credential object can be assigned
        ''' to many requests; the serializer only reads it while writing.
        ''' </summary>
        Private partnerCredentialsField As PartnerCredentialType

        Private userCredentialsField As UserCredentialType

        ''' <summary>
        ''' The parcel number is kept as a String, so leading zeros and letters reach the service
        ''' unchanged; this class performs no format check.
        ''' </summary>
        Private parcelNoField As String

        ''' <summary>
        ''' With no XmlElementAttribute, the element name is the property name, qualified by the
        ''' namespace in the class's XmlTypeAttribute. Renaming the property therefore renames the
        ''' XML element the service expects.
        ''' </summary>
        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property

        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property

        Public Property PartnerCredentials() As PartnerCredentialType
            Get
                Return Me.partnerCredentialsField
            End Get
            Set
                ' The setter stores the reference without copying or validation, so later changes
                ' to the passed credential object show up in this request too.
                Me.partnerCredentialsField = value
            End Set
        End Property

        Public Property UserCredentials() As UserCredentialType
            Get
                Return Me.userCredentialsField
            End Get
            Set
                Me.userCredentialsField = value
            End Set
        End Property

        ''' <summary>
        ''' This is the only field that identifies the parcel in this request. Its name matches the
        ''' ParcelNo element in the order-status request and in both payload types.
        ''' </summary>
        Public Property ParcelNo() As String
            Get
                Return Me.parcelNoField
            End Get
            Set
                Me.parcelNoField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class PartnerCredentialType
        Inherits Object

        ''' <summary>
        ''' Name and Token together form the partner credential. The class pairs them but never
        ''' checks that either one is set before it is serialized.
        ''' </summary>
        Private nameField As String

        ''' <summary>
        ''' The token is stored as plain text in memory and written into the request XML as it
        ''' stands.
        ''' </summary>
        Private tokenField As String

        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class UserCredentialType
        Inherits Object

        ''' <summary>
        ''' Unlike the partner pair, the user is identified by an Integer id. An unset id is sent as
        ''' 0, which the serializer cannot tell apart from a real 0.
        ''' </summary>
        Private cloudUserIDField As Integer

        Private tokenField As String

        ''' <summary>
        ''' The lower-case start is carried into XML as the element cloudUserID, because element
        ''' names follow the property spelling letter for letter.
        ''' </summary>
        Public Property cloudUserID() As Integer
            Get
                Return Me.cloudUserIDField
            End Get
            Set
                Me.cloudUserIDField = value
            End Set
        End Property

        ''' <summary>
        ''' Has the same name as PartnerCredentialType.Token but sits in a separate class, so the
        ''' two tokens are kept apart in the XML by their parent element.
        ''' </summary>
        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class getOrderStatusRequestType
        Inherits Object

        ''' <summary>
        ''' The first five members repeat those of getParcelLifeCycleRequestType, but there is no
        ''' shared base class. Moving data between the two request kinds must be done member by
        ''' member.
        ''' </summary>
        Private versionField As Integer

        Private languageField As String

        Private partnerCredentialsField As PartnerCredentialType

        Private userCredentialsField As UserCredentialType

        Private parcelNoField As String

        ''' <summary>
        ''' This is the only member with no counterpart in the life-cycle request. It is a String,
        ''' so any zip format, including leading zeros, passes through untouched.
        ''' </summary>
        Private deliveryZipCodeField As String

        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property

        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property

        Public Property PartnerCredentials() As PartnerCredentialType
            Get
                Return Me.partnerCredentialsField
            End Get
            Set
                Me.partnerCredentialsField = value
            End Set
        End Property

        Public Property UserCredentials() As UserCredentialType
            Get
                Return Me.userCredentialsField
            End Get
            Set
                Me.userCredentialsField = value
            End Set
        End Property

        Public Property ParcelNo() As String
            Get
                Return Me.parcelNoField
            End Get
            Set
                Me.parcelNoField = value
            End Set
        End Property

        ''' <summary>
        ''' A Nothing value leaves the DeliveryZipCode element out of the request. Whether the
        ''' service then accepts the query depends only on its own rules.
        ''' </summary>
        Public Property DeliveryZipCode() As String
            Get
                Return Me.deliveryZipCodeField
            End Get
            Set
                Me.deliveryZipCodeField = value
            End Set
        End Property
    End Class

#Region "getOrderStatus"

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class getOrderStatusResponseType
        Inherits Object

        ''' <summary>
        ''' The response header (Version, Language, Ack, TimeStamp, SystemInformation,
        ''' ErrorDataList) is repeated field for field in getParcelLifeCycleResponseType.
        ''' </summary>
        Private versionField As Integer

        Private languageField As String

        ''' <summary>
        ''' False both when the response says so and when the Ack element is missing, since a
        ''' Boolean has no null state. ErrorDataList tells the two cases apart.
        ''' </summary>
        Private ackField As Boolean

        ''' <summary>
        ''' If the TimeStamp element is absent, this stays at Date.MinValue rather than Nothing.
        ''' Callers comparing times should treat that value as "not given".
        ''' </summary>
        Private timeStampField As Date

        ''' <summary>
        ''' Stays Nothing when the response carries no OrderStatus element, so callers must test it
        ''' before reading ParcelNo or OrderInformation.
        ''' </summary>
        Private orderStatusField As OrderStatusType

        Private systemInformationField As String

        ''' <summary>
        ''' Stays Nothing when the wrapper element is absent. An empty wrapper yields a zero-length
        ''' array instead, so loops should guard against both cases.
        ''' </summary>
        Private errorDataListField() As ErrorDataType

        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property

        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property

        Public Property Ack() As Boolean
            Get
                Return Me.ackField
            End Get
            Set
                Me.ackField = value
            End Set
        End Property

        Public Property TimeStamp() As Date
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property

        Public Property OrderStatus() As OrderStatusType
            Get
                Return Me.orderStatusField
            End Get
            Set
                Me.orderStatusField = value
            End Set
        End Property

        Public Property SystemInformation() As String
            Get
                Return Me.systemInformationField
            End Get
            Set
                Me.systemInformationField = value
            End Set
        End Property

        ''' <summary>
        ''' Makes the list a wrapper element named ErrorDataList holding one ErrorData element per
        ''' entry. Changing the item name breaks the reading of error entries.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("ErrorData")>
        Public Property ErrorDataList() As ErrorDataType()
            Get
                Return Me.errorDataListField
            End Get
            Set
                Me.errorDataListField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class ErrorDataType
        Inherits Object

        ''' <summary>
        ''' Each error carries a numeric id and a separate string code. Both are kept exactly as
        ''' received, so callers can match on either.
        ''' </summary>
        Private errorIDField As Integer

        Private errorCodeField As String

        ''' <summary>
        ''' The short and long messages are independent strings. Either can be Nothing when its
        ''' element is missing from the response.
        ''' </summary>
        Private errorMsgShortField As String

        Private errorMsgLongField As String

        Public Property ErrorID() As Integer
            Get
                Return Me.errorIDField
            End Get
            Set
                Me.errorIDField = value
            End Set
        End Property

        Public Property ErrorCode() As String
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property

        Public Property ErrorMsgShort() As String
            Get
                Return Me.errorMsgShortField
            End Get
            Set
                Me.errorMsgShortField = value
            End Set
        End Property

        Public Property ErrorMsgLong() As String
            Get
                Return Me.errorMsgLongField
            End Get
            Set
                Me.errorMsgLongField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class OrderStatusType
        Inherits Object

        ''' <summary>
        ''' The parcel number appears here and again in OrderInformation. The two are read
        ''' separately, and nothing here keeps them equal.
        ''' </summary>
        Private parcelNoField As String

        Private orderInformationField As OrderInformationType

        ''' <summary>
        ''' The shipping address object is filled only when the response carries a ShipAddress
        ''' element. Otherwise it stays Nothing.
        ''' </summary>
        Private shipAddressField As AddressType

        Private lastStatusInfoField As StatusInfoType

        Private statusInfoContainerField As StatusInfoContainerType

        Public Property ParcelNo() As String
            Get
                Return Me.parcelNoField
            End Get
            Set
                Me.parcelNoField = value
            End Set
        End Property

        Public Property OrderInformation() As OrderInformationType
            Get
                Return Me.orderInformationField
            End Get
            Set
                Me.orderInformationField = value
            End Set
        End Property

        Public Property ShipAddress() As AddressType
            Get
                Return Me.shipAddressField
            End Get
            Set
                Me.shipAddressField = value
            End Set
        End Property

        ''' <summary>
        ''' The LastStatusInfo and StatusInfoContainer members are deserialized independently of
        ''' each other, so either can be present without the other.
        ''' </summary>
        Public Property LastStatusInfo() As StatusInfoType
            Get
                Return Me.lastStatusInfoField
            End Get
            Set
                Me.lastStatusInfoField = value
            End Set
        End Property

        Public Property StatusInfoContainer() As StatusInfoContainerType
            Get
                Return Me.statusInfoContainerField
            End Get
            Set
                Me.statusInfoContainerField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class OrderInformationType
        Inherits Object

        Private parcelNoField As String

        ''' <summary>
        ''' The backing field mPSIDField pairs with the property MPSID. The serializer uses the
        ''' property name, so the XML element is MPSID, and the field name never appears in XML.
        ''' </summary>
        Private mPSIDField As String

        ''' <summary>
        ''' An Integer, so a missing ServiceCode element reads as 0, while ProductName beside it
        ''' reads as Nothing.
        ''' </summary>
        Private serviceCodeField As Integer

        Private productNameField As String

        Private referenceField As String

        ''' <summary>
        ''' Weight and CODAmount are Strings, so no number parsing or culture-dependent decimal
        ''' handling happens during deserialization. Callers that convert them must choose the
        ''' culture themselves.
        ''' </summary>
        Private weightField As String

        Private cODAmountField As String

        ''' <summary>
        ''' An Integer that reads as 0 when the Collis element is absent.
        ''' </summary>
        Private collisField As Integer

        ''' <summary>
        ''' A single String rather than an array, so any list inside it arrives as raw text for the
        ''' caller to split.
        ''' </summary>
        Private parcelNoListField As String

        ''' <summary>
        ''' Defaults to False when the element is missing, the same as an explicit false from the
        ''' service.
        ''' </summary>
        Private completeDeliveryField As Boolean

        Private receiverNameField As String

        Private senderNameField As String

        ''' <summary>
        ''' Kept as a String rather than a Date, so any time format the service sends is accepted
        ''' without a parse error.
        ''' </summary>
        Private estimatedDeliveryTimeField As String

        Public Property ParcelNo() As String
            Get
                Return Me.parcelNoField
            End Get
            Set
                Me.parcelNoField = value
            End Set
        End Property

        Public Property MPSID() As String
            Get
                Return Me.mPSIDField
            End Get
            Set
                Me.mPSIDField = value
            End Set
        End Property

        Public Property ServiceCode() As Integer
            Get
                Return Me.serviceCodeField
            End Get
            Set
                Me.serviceCodeField = value
            End Set
        End Property

        Public Property ProductName() As String
            Get
                Return Me.productNameField
            End Get
            Set
                Me.productNameField = value
            End Set
        End Property

        Public Property Reference() As String
            Get
                Return Me.referenceField
            End Get
            Set
                Me.referenceField = value
            End Set
        End Property

        Public Property Weight() As String
            Get
                Return Me.weightField
            End Get
            Set
                Me.weightField = value
            End Set
        End Property

        Public Property CODAmount() As String
            Get
                Return Me.cODAmountField
            End Get
            Set
                Me.cODAmountField = value
            End Set
        End Property

        Public Property Collis() As Integer
            Get
                Return Me.collisField
            End Get
            Set
                Me.collisField = value
            End Set
        End Property

        Public Property ParcelNoList() As String
            Get
                Return Me.parcelNoListField
            End Get
            Set
                Me.parcelNoListField = value
            End Set
        End Property

        Public Property CompleteDelivery() As Boolean
            Get
                Return Me.completeDeliveryField
            End Get
            Set
                Me.completeDeliveryField = value
            End Set
        End Property

        Public Property ReceiverName() As String
            Get
                Return Me.receiverNameField
            End Get
            Set
                Me.receiverNameField = value
            End Set
        End Property

        Public Property SenderName() As String
            Get
                Return Me.senderNameField
            End Get
            Set
                Me.senderNameField = value
            End Set
        End Property

        Public Property EstimatedDeliveryTime() As String
            Get
                Return Me.estimatedDeliveryTimeField
            End Get
            Set
                Me.estimatedDeliveryTimeField = value
            End Set
        End Property
    End Class

#End Region

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class getParcelLifeCycleResponseType
        Inherits Object

        ''' <summary>
        ''' Same header as getOrderStatusResponseType. Writing the attributes one per line on this
        ''' class has the same effect as the combined attribute list used on the other classes.
        ''' </summary>
        Private versionField As Integer

        Private languageField As String

        Private ackField As Boolean

        Private timeStampField As Date

        ''' <summary>
        ''' The ParcelLifeCycleData element itself sits in the class's namespace. The TrackingResult
        ''' members inside it follow TrackingResult's own namespace and unqualified form.
        ''' </summary>
        Private parcelLifeCycleDataField As TrackingResult

        Private systemInformationField As String

        Private errorDataListField() As ErrorDataType

        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property

        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property

        Public Property Ack() As Boolean
            Get
                Return Me.ackField
            End Get
            Set
                Me.ackField = value
            End Set
        End Property

        Public Property TimeStamp() As Date
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property

        Public Property ParcelLifeCycleData() As TrackingResult
            Get
                Return Me.parcelLifeCycleDataField
            End Get
            Set
                Me.parcelLifeCycleDataField = value
            End Set
        End Property

        Public Property SystemInformation() As String
            Get
                Return Me.systemInformationField
            End Get
            Set
                Me.systemInformationField = value
            End Set
        End Property

        ''' <summary>
        ''' Without an XmlArrayItemAttribute, each entry is read and written under the default item
        ''' name, which is the type name ErrorDataType, not the ErrorData used in the order-status
        ''' response.
        ''' </summary>
        Public Property ErrorDataList() As ErrorDataType()
            Get
                Return Me.errorDataListField
            End Get
            Set
                Me.errorDataListField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0"),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipmentInfo))>
    Partial Public Class StatusInfo
        Inherits Object

        ''' <summary>
        ''' The XmlIncludeAttribute on this class lets XmlSerializer write a ShipmentInfo wherever
        ''' StatusInfo is declared, marking it with xsi:type. Without it, serializing a ShipmentInfo
        ''' held in a StatusInfo slot raises an error.
        ''' </summary>
        Private statusField As StatusInfoStatus

        Private labelField As ContentLine

        Private descriptionField As ContentItem

        ''' <summary>
        ''' statusHasBeenReached and isCurrentStatus are separate flags, and both read as False when
        ''' their elements are absent.
        ''' </summary>
        Private statusHasBeenReachedField As Boolean

        Private isCurrentStatusField As Boolean

        Private showContactInfoField As Boolean

        ''' <summary>
        ''' Location and date are ContentLine objects, text plus formatting flags, not parsed places
        ''' or times. No date conversion happens here.
        ''' </summary>
        Private locationField As ContentLine

        Private dateField As ContentLine

        Private normalItemsField() As ContentItem

        Private importantItemsField() As ContentItem

        Private errorItemsField() As ContentItem

        ''' <summary>
        ''' The Unqualified form writes and reads this element without a namespace, even though the
        ''' class has one. An element arriving in a different form is ignored, and the property
        ''' keeps its default.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property status() As StatusInfoStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property label() As ContentLine
            Get
                Return Me.labelField
            End Get
            Set
                Me.labelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property description() As ContentItem
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property statusHasBeenReached() As Boolean
            Get
                Return Me.statusHasBeenReachedField
            End Get
            Set
                Me.statusHasBeenReachedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property isCurrentStatus() As Boolean
            Get
                Return Me.isCurrentStatusField
            End Get
            Set
                Me.isCurrentStatusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property showContactInfo() As Boolean
            Get
                Return Me.showContactInfoField
            End Get
            Set
                Me.showContactInfoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property location() As ContentLine
            Get
                Return Me.locationField
            End Get
            Set
                Me.locationField = value
            End Set
        End Property

        ''' <summary>
        ''' Brackets are needed because Date is a keyword in Visual Basic. The XML element name is
        ''' still date.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property [date]() As ContentLine
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property

        ''' <summary>
        ''' An XmlElementAttribute on an array gives no wrapper: each entry is its own normalItems
        ''' element, repeated. With no such elements the property stays Nothing rather than empty.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("normalItems", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property normalItems() As ContentItem()
            Get
                Return Me.normalItemsField
            End Get
            Set
                Me.normalItemsField = value
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as normalItems. normalItems, importantItems and errorItems are three
        ''' separate lists, and the serializer never merges them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("importantItems", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property importantItems() As ContentItem()
            Get
                Return Me.importantItemsField
            End Get
            Set
                Me.importantItemsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("errorItems", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property errorItems() As ContentItem()
            Get
                Return Me.errorItemsField
            End Get
            Set
                Me.errorItemsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>
    Partial Public Class ShipmentInfo
        Inherits StatusInfo

        ''' <summary>
        ''' Inherits every StatusInfo member. When serializing, XmlSerializer writes the base
        ''' members first and then these, so element order follows the class hierarchy.
        ''' </summary>
        Private receiverField As ContentItem

        Private predictInformationField As ContentItem

        Private serviceDescriptionField As ContentItem

        Private additionalServiceElementsField As ContentItem

        ''' <summary>
        ''' Holds the key and value pairs as a plain array, not a dictionary. Duplicate keys are
        ''' kept in document order, and a lookup must scan the entries.
        ''' </summary>
        Private trackingPropertyField() As TrackingProperty

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property receiver() As ContentItem
            Get
                Return Me.receiverField
            End Get
            Set
                Me.receiverField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property predictInformation() As ContentItem
            Get
                Return Me.predictInformationField
            End Get
            Set
                Me.predictInformationField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property serviceDescription() As ContentItem
            Get
                Return Me.serviceDescriptionField
            End Get
            Set
                Me.serviceDescriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property additionalServiceElements() As ContentItem
            Get
                Return Me.additionalServiceElementsField
            End Get
            Set
                Me.additionalServiceElementsField = value
            End Set
        End Property

        ''' <summary>
        ''' Repeated trackingProperty elements without a wrapper. An array with no entries produces
        ''' no elements at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("trackingProperty", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property trackingProperty() As TrackingProperty()
            Get
                Return Me.trackingPropertyField
            End Get
            Set
                Me.trackingPropertyField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>
    Partial Public Class ContentItem
        Inherits Object

        ''' <summary>
        ''' A ContentItem pairs one label line with any number of content lines and an optional link
        ''' target.
        ''' </summary>
        Private labelField As ContentLine

        ''' <summary>
        ''' Each content line is its own content element. The name clashes with ContentLine.content
        ''' only in spelling, since one holds an array of lines and the other a single string.
        ''' </summary>
        Private contentField() As ContentLine

        ''' <summary>
        ''' Stored as the raw string from the response. Nothing here checks it as an address before
        ''' callers use it.
        ''' </summary>
        Private linkTargetField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property label() As ContentLine
            Get
                Return Me.labelField
            End Get
            Set
                Me.labelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("content", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property content() As ContentLine()
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkTarget() As String
            Get
                Return Me.linkTargetField
            End Get
            Set
                Me.linkTargetField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>
    Partial Public Class ContentLine
        Inherits Object

        ''' <summary>
        ''' A single piece of display text. The bold and paragraph flags next to it describe how
        ''' that text is marked, and both default to False when absent.
        ''' </summary>
        Private contentField As String

        Private boldField As Boolean

        Private paragraphField As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property content() As String
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property bold() As Boolean
            Get
                Return Me.boldField
            End Get
            Set
                Me.boldField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property paragraph() As Boolean
            Get
                Return Me.paragraphField
            End Get
            Set
                Me.paragraphField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>
    Partial Public Class TrackingProperty
        Inherits Object

        ''' <summary>
        ''' Both key and value are Strings, so numbers or dates inside them stay as text.
        ''' </summary>
        Private keyField As String

        Private valueField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property

        ''' <summary>
        ''' Inside this setter the name value refers to the implicit Set parameter, not the
        ''' property, because Visual Basic lets the parameter shadow the member name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class HolidayType
        Inherits Object

        ''' <summary>
        ''' Two independent Dates with no check that HolidayFrom comes before HolidayEnd. Either one
        ''' reads as Date.MinValue when its element is missing.
        ''' </summary>
        Private holidayFromField As Date

        Private holidayEndField As Date

        Public Property HolidayFrom() As Date
            Get
                Return Me.holidayFromField
            End Get
            Set
                Me.holidayFromField = value
            End Set
        End Property

        Public Property HolidayEnd() As Date
            Get
                Return Me.holidayEndField
            End Get
            Set
                Me.holidayEndField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class OpeningHoursType
        Inherits Object

        ''' <summary>
        ''' The weekday is free text rather than an enumeration, so any spelling the service sends
        ''' is accepted.
        ''' </summary>
        Private weekDayField As String

        ''' <summary>
        ''' Without an XmlArrayItemAttribute, entries sit inside an OpenTimeList wrapper under the
        ''' default item name OpenTimeType.
        ''' </summary>
        Private openTimeListField() As OpenTimeType

        Public Property WeekDay() As String
            Get
                Return Me.weekDayField
            End Get
            Set
                Me.weekDayField = value
            End Set
        End Property

        Public Property OpenTimeList() As OpenTimeType()
            Get
                Return Me.openTimeListField
            End Get
            Set
                Me.openTimeListField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class OpenTimeType
        Inherits Object

        ''' <summary>
        ''' Opening times are Strings, so no time parsing or range check happens. Comparing TimeFrom
        ''' and TimeEnd needs a conversion by the caller.
        ''' </summary>
        Private timeFromField As String

        Private timeEndField As String

        Public Property TimeFrom() As String
            Get
                Return Me.timeFromField
            End Get
            Set
                Me.timeFromField = value
            End Set
        End Property

        Public Property TimeEnd() As String
            Get
                Return Me.timeEndField
            End Get
            Set
                Me.timeEndField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>
    Partial Public Class TrackingResult
        Inherits Object

        ''' <summary>
        ''' Declared as ShipmentInfo, so a single shipmentInfo element deserializes straight into
        ''' the derived type with its receiver and tracking properties.
        ''' </summary>
        Private shipmentInfoField As ShipmentInfo

        ''' <summary>
        ''' Entries follow document order. Because of StatusInfo's XmlIncludeAttribute, an entry may
        ''' be a ShipmentInfo, and a TypeOf check is needed to reach its extra members.
        ''' </summary>
        Private statusInfoField() As StatusInfo

        Private contactInfoField() As ContentItem

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property shipmentInfo() As ShipmentInfo
            Get
                Return Me.shipmentInfoField
            End Get
            Set
                Me.shipmentInfoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("statusInfo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property statusInfo() As StatusInfo()
            Get
                Return Me.statusInfoField
            End Get
            Set
                Me.statusInfoField = value
            End Set
        End Property

        ''' <summary>
        ''' Repeated contactInfo elements without a wrapper. The array stays Nothing when the
        ''' response has none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("contactInfo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property contactInfo() As ContentItem()
            Get
                Return Me.contactInfoField
            End Get
            Set
                Me.contactInfoField = value
            End Set
        End Property
    End Class


End Namespace
