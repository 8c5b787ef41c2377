' Defines XML-serializable data classes for a parcel web service: requests and responses for order
' status, parcel life-cycle tracking and parcel shop search, plus the response to setting an order
' and its label data. Each class only holds private fields behind plain get/set properties, and
' XmlSerializer turns property order, names and attributes into the element layout, so these
' shapes are the wire contract. Request classes share version, language and two credential
' objects. Response classes share a header of version, language, Ack, timestamp, system
' information and an error list around one payload. The tracking payload nests ShipmentInfo and
' StatusInfo entries built from ContentItem and ContentLine blocks, which sit in a second XML
' namespace with unqualified child elements.
Namespace com.dpd.cloudstage

    ''' <summary>
    ''' Response to an order status request. No member names its own element, so each element takes
    ''' its property's name and is qualified in the type's namespace. XmlSerializer matches those
    ''' names case-sensitively and writes members in declaration order, so renaming or reordering a
    ''' property changes the XML it reads and writes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class getOrderStatusResponseType

		''' <summary>
		''' Integer, Boolean and Date fields have no companion "specified" flag here, so
		''' XmlSerializer always writes them. An unset Version goes out as 0 and an unset TimeStamp
		''' as Date.MinValue. On reading, a missing element just leaves the default in place.
		''' </summary>
		Private versionField As Integer

		Private languageField As String

		''' <summary>
		''' Ack is a plain Boolean, so a response with no Ack element reads back as False, exactly
		''' like an explicit false. Code that branches on Ack cannot tell the two cases apart.
		''' </summary>
		Private ackField As Boolean

		''' <summary>
		''' XmlSerializer writes a Date as an xs:dateTime string whose zone suffix follows the
		''' value's Kind. Utc values end in Z, Local values carry the local offset, and Unspecified
		''' values carry no zone at all.
		''' </summary>
		Private timeStampField As Date

		''' <summary>
		''' OrderStatus is a reference; when it is Nothing, XmlSerializer leaves the element out
		''' rather than writing an empty one.
		''' </summary>
		Private orderStatusField As OrderStatusType

		Private systemInformationField As String

		''' <summary>
		''' Array fields start as Nothing and nothing in these classes fills them, so code reading a
		''' response must check for Nothing before looping.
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
		''' XmlArrayItem makes the list a wrapper element named after the property, with one
		''' ErrorData child per entry. Two ErrorDataType entries become an ErrorDataList element
		''' containing two ErrorData elements. An empty array writes an empty wrapper, while Nothing
		''' writes no wrapper. This is the only error list in the file that renames its items this
		''' way.
		''' </summary>
		<System.Xml.Serialization.XmlArrayItemAttribute("ErrorData")>  _
		Public Property ErrorDataList() As ErrorDataType()
			Get
				Return Me.errorDataListField
			End Get
			Set
				Me.errorDataListField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' One error record. ErrorID is numeric, while ErrorCode and both message texts are strings, so
	''' any code value the service sends is kept as text without conversion.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class ErrorDataType

		''' <summary>
		''' Because ErrorID is an Integer, a missing element reads as 0, and a caller cannot tell
		''' "no id" from id 0.
		''' </summary>
		Private errorIDField As Integer

		Private errorCodeField As String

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

	''' <summary>
	''' Request for an order's status by parcel number and delivery zip code. Both credential
	''' objects are references, and a Nothing credential simply drops its element from the request.
	''' The serializer therefore does not enforce that credentials are set.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class getOrderStatusRequestType

		''' <summary>
		''' Version is written even when left at 0, because an Integer has no empty state in
		''' XmlSerializer output. Any other value must be assigned explicitly.
		''' </summary>
		Private versionField As Integer

		Private languageField As String

		Private partnerCredentialsField As PartnerCredentialType

		Private userCredentialsField As UserCredentialType

		''' <summary>
		''' ParcelNo and DeliveryZipCode are strings, so leading zeros survive unchanged where an
		''' Integer would drop them; a zip code "01234" stays five characters.
		''' </summary>
		Private parcelNoField As String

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

		Public Property DeliveryZipCode() As String
			Get
				Return Me.deliveryZipCodeField
			End Get
			Set
				Me.deliveryZipCodeField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Per-user credential pair embedded in each request type. The first property is spelled
	''' cloudUserID with a lower-case first letter, and its element name copies that spelling
	''' exactly, so changing the case would change the element that is sent.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class UserCredentialType

		Private cloudUserIDField As Integer

		''' <summary>
		''' Token is written as plain element text next to cloudUserID. When it is Nothing, the
		''' Token element is left out of the request.
		''' </summary>
		Private tokenField As String

		Public Property cloudUserID() As Integer
			Get
				Return Me.cloudUserIDField
			End Get
			Set
				Me.cloudUserIDField = value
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

	''' <summary>
	''' Key/value pair declared in the second namespace. Form Unqualified makes the key and value
	''' child elements carry no namespace even though the type has one. Every type from here through
	''' TrackingResult marks all of its members this way.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>  _
	Public Class TrackingProperty

		Private keyField As String

		Private valueField As String

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property key() As String
			Get
				Return Me.keyField
			End Get
			Set
				Me.keyField = value
			End Set
		End Property

		''' <summary>
		''' This property is named value, so inside its setter the bare word value resolves to the
		''' implicit setter parameter rather than to the property. The assignment therefore stores
		''' the incoming string.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property value() As String
			Get
				Return Me.valueField
			End Get
			Set
				Me.valueField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Text block made of an optional label line, a list of content lines and a linkTarget string.
	''' It is the building block for descriptions, receivers, contact info and the three item lists
	''' in StatusInfo.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>  _
	Public Class ContentItem

		Private labelField As ContentLine

		Private contentField() As ContentLine

		Private linkTargetField As String

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property label() As ContentLine
			Get
				Return Me.labelField
			End Get
			Set
				Me.labelField = value
			End Set
		End Property

		''' <summary>
		''' XmlElement on an array means there is no wrapper element. Each entry becomes its own
		''' content element directly inside the item, so three lines serialize as three sibling
		''' content elements, and an empty or Nothing array writes none.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("content", form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property content() As ContentLine()
			Get
				Return Me.contentField
			End Get
			Set
				Me.contentField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property linkTarget() As String
			Get
				Return Me.linkTargetField
			End Get
			Set
				Me.linkTargetField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' One text run with two formatting flags. The element name content is also used by ContentItem
	''' for its list, and only the parent element tells the two apart.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>  _
	Public Class ContentLine

		Private contentField As String

		''' <summary>
		''' bold and paragraph are non-nullable Booleans, so both are always written and default to
		''' false when the element is missing on read.
		''' </summary>
		Private boldField As Boolean

		Private paragraphField As Boolean

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property content() As String
			Get
				Return Me.contentField
			End Get
			Set
				Me.contentField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property bold() As Boolean
			Get
				Return Me.boldField
			End Get
			Set
				Me.boldField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property paragraph() As Boolean
			Get
				Return Me.paragraphField
			End Get
			Set
				Me.paragraphField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' One tracking status step. XmlInclude(ShipmentInfo) tells XmlSerializer about the subclass in
	''' advance, so a property or array typed StatusInfo can hold a ShipmentInfo. Such an entry is
	''' written with an xsi:type attribute and read back as a ShipmentInfo. Without this attribute,
	''' serializing such an instance throws an InvalidOperationException about an unexpected type.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0"),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipmentInfo))>  _
	Public Class StatusInfo

		Private statusField As StatusInfoStatus

		Private labelField As ContentLine

		Private descriptionField As ContentItem

		''' <summary>
		''' statusHasBeenReached, isCurrentStatus and showContactInfo are independent Booleans. The
		''' class does not enforce that only one StatusInfo in a list is marked current, or that a
		''' current status has also been reached.
		''' </summary>
		Private statusHasBeenReachedField As Boolean

		Private isCurrentStatusField As Boolean

		Private showContactInfoField As Boolean

		Private locationField As ContentLine

		Private dateField As ContentLine

		Private normalItemsField() As ContentItem

		Private importantItemsField() As ContentItem

		Private errorItemsField() As ContentItem

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property status() As StatusInfoStatus
			Get
				Return Me.statusField
			End Get
			Set
				Me.statusField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property label() As ContentLine
			Get
				Return Me.labelField
			End Get
			Set
				Me.labelField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property description() As ContentItem
			Get
				Return Me.descriptionField
			End Get
			Set
				Me.descriptionField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property statusHasBeenReached() As Boolean
			Get
				Return Me.statusHasBeenReachedField
			End Get
			Set
				Me.statusHasBeenReachedField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property isCurrentStatus() As Boolean
			Get
				Return Me.isCurrentStatusField
			End Get
			Set
				Me.isCurrentStatusField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property showContactInfo() As Boolean
			Get
				Return Me.showContactInfoField
			End Get
			Set
				Me.showContactInfoField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property location() As ContentLine
			Get
				Return Me.locationField
			End Get
			Set
				Me.locationField = value
			End Set
		End Property

		''' <summary>
		''' The brackets escape the VB keyword Date so the property can be named date. The element
		''' is still written as date, without brackets.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property [date]() As ContentLine
			Get
				Return Me.dateField
			End Get
			Set
				Me.dateField = value
			End Set
		End Property

		''' <summary>
		''' normalItems, importantItems and errorItems are flat repeated elements with no wrapper,
		''' each named after its own list. Keeping three separate arrays preserves which group an
		''' item arrived in, which merging them into one array would lose.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("normalItems", form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property normalItems() As ContentItem()
			Get
				Return Me.normalItemsField
			End Get
			Set
				Me.normalItemsField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute("importantItems", form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property importantItems() As ContentItem()
			Get
				Return Me.importantItemsField
			End Get
			Set
				Me.importantItemsField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute("errorItems", form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property errorItems() As ContentItem()
			Get
				Return Me.errorItemsField
			End Get
			Set
				Me.errorItemsField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Extends StatusInfo with receiver, prediction, service and tracking-property data.
	''' XmlSerializer writes inherited members first, so a ShipmentInfo element holds all StatusInfo
	''' children followed by receiver through trackingProperty. Moving a property between the base
	''' class and the subclass changes that order.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>  _
	Public Class ShipmentInfo
		Inherits StatusInfo

		''' <summary>
		''' receiver, predictInformation, serviceDescription and additionalServiceElements are each
		''' a single ContentItem, not a list. Any of them left Nothing is omitted.
		''' </summary>
		Private receiverField As ContentItem

		Private predictInformationField As ContentItem

		Private serviceDescriptionField As ContentItem

		Private additionalServiceElementsField As ContentItem

		Private trackingPropertyField() As TrackingProperty

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property receiver() As ContentItem
			Get
				Return Me.receiverField
			End Get
			Set
				Me.receiverField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property predictInformation() As ContentItem
			Get
				Return Me.predictInformationField
			End Get
			Set
				Me.predictInformationField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property serviceDescription() As ContentItem
			Get
				Return Me.serviceDescriptionField
			End Get
			Set
				Me.serviceDescriptionField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property additionalServiceElements() As ContentItem
			Get
				Return Me.additionalServiceElementsField
			End Get
			Set
				Me.additionalServiceElementsField = value
			End Set
		End Property

		''' <summary>
		''' trackingProperty is a flat list of key/value pairs. An array does no merging, so
		''' duplicate keys stay as separate entries, and a lookup by key has to decide which entry
		''' wins.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("trackingProperty", form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property trackingProperty() As TrackingProperty()
			Get
				Return Me.trackingPropertyField
			End Get
			Set
				Me.trackingPropertyField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Top-level tracking payload: one ShipmentInfo, a list of StatusInfo steps and a list of
	''' contact items. Because statusInfo is typed StatusInfo(), each entry may also be a
	''' ShipmentInfo, through the XmlInclude on the base class.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>  _
	Public Class TrackingResult

		Private shipmentInfoField As ShipmentInfo

		Private statusInfoField() As StatusInfo

		Private contactInfoField() As ContentItem

		<System.Xml.Serialization.XmlElementAttribute(form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property shipmentInfo() As ShipmentInfo
			Get
				Return Me.shipmentInfoField
			End Get
			Set
				Me.shipmentInfoField = value
			End Set
		End Property

		''' <summary>
		''' Each StatusInfo becomes a statusInfo element directly under the result. Array order
		''' equals document order, both when writing and when reading.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("statusInfo", form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property statusInfo() As StatusInfo()
			Get
				Return Me.statusInfoField
			End Get
			Set
				Me.statusInfoField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute("contactInfo", form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property contactInfo() As ContentItem()
			Get
				Return Me.contactInfoField
			End Get
			Set
				Me.contactInfoField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Response wrapping a TrackingResult, with the same header members as the other responses. Its
	''' ErrorDataList has no XmlArrayItem, so entries use the default item name ErrorDataType rather
	''' than ErrorData as in the order status response. The two error lists therefore do not share
	''' an XML shape.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class getParcelLifeCycleResponseType

		Private versionField As Integer

		Private languageField As String

		Private ackField As Boolean

		Private timeStampField As Date

		''' <summary>
		''' ParcelLifeCycleData holds the whole tracking tree. When it is Nothing the element is
		''' absent, so it must be checked before reaching shipmentInfo or statusInfo.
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

		Public Property ErrorDataList() As ErrorDataType()
			Get
				Return Me.errorDataListField
			End Get
			Set
				Me.errorDataListField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Same version, language and credential members as the order status request, but it carries
	''' only a parcel number and no zip code.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class getParcelLifeCycleRequestType

		Private versionField As Integer

		Private languageField As String

		Private partnerCredentialsField As PartnerCredentialType

		Private userCredentialsField As UserCredentialType

		Private parcelNoField As String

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
	End Class

	''' <summary>
	''' Date range used by ParcelShopType.HolidayList. Both members are value types, so an unset end
	''' is written as Date.MinValue rather than omitted. The class does not check that HolidayFrom
	''' comes before HolidayEnd.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class HolidayType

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

	''' <summary>
	''' Time window kept as two strings, stored exactly as received. Comparing or sorting windows
	''' requires parsing them first.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class OpenTimeType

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

	''' <summary>
	''' One weekday entry: the WeekDay string plus its OpenTimeType windows. OpenTimeList has no
	''' XmlArrayItem, so each window is written as an OpenTimeType element inside an OpenTimeList
	''' wrapper; a day with two windows has two such children.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class OpeningHoursType

		Private weekDayField As String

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

	''' <summary>
	''' One shop in a finder response. Each of its three lists sits in a wrapper named after the
	''' property, with items named ShopService, OpeningHours and Holiday respectively.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class ParcelShopType

		Private parcelShopIDField As Integer

		Private shopAddressField As AddressType

		Private homepageField As String

		Private geoDataField As GeoDataType

		''' <summary>
		''' ExpressCutOff, like Homepage and ExtraInfo, is carried as an unchecked string.
		''' </summary>
		Private expressCutOffField As String

		Private shopServiceListField() As ShopServiceType

		Private openingHoursListField() As OpeningHoursType

		Private holidayListField() As HolidayType

		Private extraInfoField As String

		Public Property ParcelShopID() As Integer
			Get
				Return Me.parcelShopIDField
			End Get
			Set
				Me.parcelShopIDField = value
			End Set
		End Property

		Public Property ShopAddress() As AddressType
			Get
				Return Me.shopAddressField
			End Get
			Set
				Me.shopAddressField = value
			End Set
		End Property

		Public Property Homepage() As String
			Get
				Return Me.homepageField
			End Get
			Set
				Me.homepageField = value
			End Set
		End Property

		Public Property GeoData() As GeoDataType
			Get
				Return Me.geoDataField
			End Get
			Set
				Me.geoDataField = value
			End Set
		End Property

		Public Property ExpressCutOff() As String
			Get
				Return Me.expressCutOffField
			End Get
			Set
				Me.expressCutOffField = value
			End Set
		End Property

		''' <summary>
		''' IsNullable:=false means a Nothing entry in ShopServiceList produces no ShopService
		''' element rather than one marked xsi:nil. The written count can therefore be lower than
		''' the array length.
		''' </summary>
		<System.Xml.Serialization.XmlArrayItemAttribute("ShopService", IsNullable:=false)>  _
		Public Property ShopServiceList() As ShopServiceType()
			Get
				Return Me.shopServiceListField
			End Get
			Set
				Me.shopServiceListField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlArrayItemAttribute("OpeningHours")>  _
		Public Property OpeningHoursList() As OpeningHoursType()
			Get
				Return Me.openingHoursListField
			End Get
			Set
				Me.openingHoursListField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlArrayItemAttribute("Holiday")>  _
		Public Property HolidayList() As HolidayType()
			Get
				Return Me.holidayListField
			End Get
			Set
				Me.holidayListField = value
			End Set
		End Property

		Public Property ExtraInfo() As String
			Get
				Return Me.extraInfoField
			End Get
			Set
				Me.extraInfoField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Finder response carrying a count and the shop list. ResultCounter and the length of
	''' ParcelShopList are separate values that the class does not keep in step. For example,
	''' ResultCounter 5 with three ParcelShop children yields an array of length 3, so loops should
	''' be sized from the array.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class getParcelShopFinderResponseType

		Private versionField As Integer

		Private languageField As String

		Private ackField As Boolean

		Private timeStampField As Date

		Private resultCounterField As Integer

		Private parcelShopListField() As ParcelShopType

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

		Public Property ResultCounter() As Integer
			Get
				Return Me.resultCounterField
			End Get
			Set
				Me.resultCounterField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlArrayItemAttribute("ParcelShop")>  _
		Public Property ParcelShopList() As ParcelShopType()
			Get
				Return Me.parcelShopListField
			End Get
			Set
				Me.parcelShopListField = value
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

		Public Property ErrorDataList() As ErrorDataType()
			Get
				Return Me.errorDataListField
			End Get
			Set
				Me.errorDataListField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Coordinate pair for a search by position. Both Doubles default to 0, so an instance that is
	''' created but not filled is written as longitude 0 and latitude 0, which is a real point.
	''' Leaving SearchGeoData as Nothing omits the element entirely.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class SearchGeoDataType

		''' <summary>
		''' Longitude is declared before Latitude, so it is written first; the XML order follows
		''' declaration order.
		''' </summary>
		Private longitudeField As Double

		Private latitudeField As Double

		Public Property Longitude() As Double
			Get
				Return Me.longitudeField
			End Get
			Set
				Me.longitudeField = value
			End Set
		End Property

		Public Property Latitude() As Double
			Get
				Return Me.latitudeField
			End Get
			Set
				Me.latitudeField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Search address in which every part is a string. House numbers such as "12a" and zip codes
	''' with leading zeros pass through unchanged, and any part left Nothing is omitted.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class SearchAddressType

		Private streetField As String

		Private houseNoField As String

		Private zipCodeField As String

		Private cityField As String

		Private countryField As String

		Public Property Street() As String
			Get
				Return Me.streetField
			End Get
			Set
				Me.streetField = value
			End Set
		End Property

		Public Property HouseNo() As String
			Get
				Return Me.houseNoField
			End Get
			Set
				Me.houseNoField = value
			End Set
		End Property

		Public Property ZipCode() As String
			Get
				Return Me.zipCodeField
			End Get
			Set
				Me.zipCodeField = value
			End Set
		End Property

		Public Property City() As String
			Get
				Return Me.cityField
			End Get
			Set
				Me.cityField = value
			End Set
		End Property

		Public Property Country() As String
			Get
				Return Me.countryField
			End Get
			Set
				Me.countryField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Finder request holding both SearchAddress and SearchGeoData next to SearchMode. The class
	''' does not tie which object must be filled to the chosen mode; whichever is Nothing is simply
	''' left out of the request.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class getParcelShopFinderRequestType

		Private versionField As Integer

		Private languageField As String

		Private partnerCredentialsField As PartnerCredentialType

		Private userCredentialsField As UserCredentialType

		''' <summary>
		''' MaxReturnValues is an Integer, so leaving it unset sends 0 rather than omitting the
		''' element.
		''' </summary>
		Private maxReturnValuesField As Integer

		Private searchModeField As SearchModeType

		Private searchAddressField As SearchAddressType

		Private searchGeoDataField As SearchGeoDataType

		''' <summary>
		''' HideOnClosedAt is a string, so its time format is whatever the caller supplies; no
		''' conversion from Date happens here.
		''' </summary>
		Private hideOnClosedAtField As String

		Private needServiceField As dpdServiceType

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

		Public Property MaxReturnValues() As Integer
			Get
				Return Me.maxReturnValuesField
			End Get
			Set
				Me.maxReturnValuesField = value
			End Set
		End Property

		Public Property SearchMode() As SearchModeType
			Get
				Return Me.searchModeField
			End Get
			Set
				Me.searchModeField = value
			End Set
		End Property

		Public Property SearchAddress() As SearchAddressType
			Get
				Return Me.searchAddressField
			End Get
			Set
				Me.searchAddressField = value
			End Set
		End Property

		Public Property SearchGeoData() As SearchGeoDataType
			Get
				Return Me.searchGeoDataField
			End Get
			Set
				Me.searchGeoDataField = value
			End Set
		End Property

		Public Property HideOnClosedAt() As String
			Get
				Return Me.hideOnClosedAtField
			End Get
			Set
				Me.hideOnClosedAtField = value
			End Set
		End Property

		Public Property NeedService() As dpdServiceType
			Get
				Return Me.needServiceField
			End Get
			Set
				Me.needServiceField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Each LabelData entry pairs a YourInternalID string with a ParcelNo string, both written as
	''' plain text.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class LabelDataType

		Private yourInternalIDField As String

		Private parcelNoField As String

		Public Property YourInternalID() As String
			Get
				Return Me.yourInternalIDField
			End Get
			Set
				Me.yourInternalIDField = value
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
	End Class

	''' <summary>
	''' LabelPDF is held as a string, not a byte array, so XmlSerializer does no decoding of it.
	''' Whatever text the element contains is stored unchanged, and the list items are named
	''' LabelData.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class LabelResponseType

		Private labelPDFField As String

		Private labelDataListField() As LabelDataType

		Public Property LabelPDF() As String
			Get
				Return Me.labelPDFField
			End Get
			Set
				Me.labelPDFField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlArrayItemAttribute("LabelData")>  _
		Public Property LabelDataList() As LabelDataType()
			Get
				Return Me.labelDataListField
			End Get
			Set
				Me.labelDataListField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Response to setting an order: the common header plus a LabelResponse. As in the finder and
	''' life-cycle responses, ErrorDataList has no item attribute, so its entries are written as
	''' ErrorDataType elements.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class setOrderResponseType

		Private versionField As Integer

		Private languageField As String

		Private ackField As Boolean

		Private timeStampField As Date

		Private labelResponseField As LabelResponseType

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

		Public Property LabelResponse() As LabelResponseType
			Get
				Return Me.labelResponseField
			End Get
			Set
				Me.labelResponseField = value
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

		Public Property ErrorDataList() As ErrorDataType()
			Get
				Return Me.errorDataListField
			End Get
			Set
				Me.errorDataListField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Holds Purpose, Amount and Payment. Only Amount is a value type, so it is always written,
	''' while Purpose and Payment drop out when Nothing.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
	Public Class CODType

		Private purposeField As String

		''' <summary>
		''' Amount is a Decimal, so a value such as 12.50 keeps its exact digits and scale.
		''' XmlSerializer writes it with invariant culture, giving "12.50" with a dot whatever the
		''' thread culture is.
		''' </summary>
		Private amountField As Decimal

		Private paymentField As PaymentType

		Public Property Purpose() As String
			Get
				Return Me.purposeField
			End Get
			Set
				Me.purposeField = value
			End Set
		End Property

		Public Property Amount() As Decimal
			Get
				Return Me.amountField
			End Get
			Set
				Me.amountField = value
			End Set
		End Property

		Public Property Payment() As PaymentType
			Get
				Return Me.paymentField
			End Get
			Set
				Me.paymentField = value
			End Set
		End Property
	End Class

End Namespace
