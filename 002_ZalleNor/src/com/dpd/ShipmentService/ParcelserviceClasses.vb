' Describes the XML payload of a store-orders shipment request as XmlSerializer-ready classes,
' along with the completion arguments of its asynchronous call. A storeOrders object carries one
' printOptions block and one order element per shipmentServiceData. Each order combines a
' generalShipmentData header, a list of parcel entries and a productAndServiceData block. All
' state sits in private backing fields behind plain get/set properties, with no validation or
' derived values, so the serializer writes exactly what the caller assigns. Many optional value
' elements are sent only when their paired XxxSpecified flag is True, and
' storeOrdersCompletedEventArgs hands the typed storeOrdersResponse back to the completion
' handler.
Imports System.Xml.Serialization

Namespace com.dpd.ShipmentService

    ''' <summary>
    ''' One parcel within an order; shipmentServiceData.parcels holds an array of these. The XmlType
    ''' namespace names the schema type, but every child element is marked Unqualified, so the
    ''' parcel's own elements are written with no namespace. Each Boolean and Integer member here
    ''' has a Specified flag that the caller must set. Strings, the hazardous array and
    ''' higherInsurance are left out of the XML simply by being Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Class parcel

        ''' <summary>
        ''' An empty string is not the same as Nothing here: Nothing leaves the parcelLabelNumber
        ''' element out, while an empty string writes an empty element.
        ''' </summary>
        Private parcelLabelNumberField As String

        ''' <summary>
        ''' The four reference slots are independent; filling only number 3 sends just
        ''' customerReferenceNumber3, with no empty placeholders for 1, 2 or 4.
        ''' </summary>
        Private customerReferenceNumber1Field As String

        Private customerReferenceNumber2Field As String

        Private customerReferenceNumber3Field As String

        Private customerReferenceNumber4Field As String

        ''' <summary>
        ''' Holds the swap value but does not decide whether it is sent; the flag below does that.
        ''' </summary>
        Private swapField As Boolean

        ''' <summary>
        ''' Example: swap=True with this flag False produces no swap element, so the service never
        ''' sees True. The serializer finds the flag by the name swapSpecified, and when a parsed
        ''' document contains swap it sets the flag to True.
        ''' </summary>
        Private swapFieldSpecified As Boolean

        ''' <summary>
        ''' Integer starts at 0, so after reading XML without a volume element this stays 0. Only
        ''' volumeFieldSpecified=False tells an absent element apart from an explicit 0.
        ''' </summary>
        Private volumeField As Integer

        Private volumeFieldSpecified As Boolean

        ''' <summary>
        ''' Example: weight=1200 with weightFieldSpecified=True writes a weight element containing
        ''' 1200. With the flag False the element is dropped, although 1200 stays stored.
        ''' </summary>
        Private weightField As Integer

        Private weightFieldSpecified As Boolean

        ''' <summary>
        ''' Same pairing rule as swap: hazardousLimitedQuantitiesFieldSpecified must be True for
        ''' this value to appear.
        ''' </summary>
        Private hazardousLimitedQuantitiesField As Boolean

        Private hazardousLimitedQuantitiesFieldSpecified As Boolean

        ''' <summary>
        ''' This member has no Specified twin; assigning Nothing is the only way to leave the
        ''' higherInsurance element out.
        ''' </summary>
        Private higherInsuranceField As higherInsurance

        Private contentField As String

        ''' <summary>
        ''' addService is written only when addServiceFieldSpecified is set; the integer is passed
        ''' through as is, with no range check in this class.
        ''' </summary>
        Private addServiceField As Integer

        Private addServiceFieldSpecified As Boolean

        ''' <summary>
        ''' messageNumber follows the same rule; a value of 0 is still sent if its flag is True.
        ''' </summary>
        Private messageNumberField As Integer

        Private messageNumberFieldSpecified As Boolean

        ''' <summary>
        ''' Until set, this holds the default value of parcelFunction. functionFieldSpecified starts
        ''' False, so that default is not sent unless the caller opts in.
        ''' </summary>
        Private functionField As parcelFunction

        Private functionFieldSpecified As Boolean

        Private parameterField As String

        ''' <summary>
        ''' Written as repeated hazardous elements directly inside parcel, with no wrapping element.
        ''' For example, three entries give three sibling hazardous elements, and Nothing or an
        ''' empty array gives none.
        ''' </summary>
        Private hazardousField() As hazardous

        ''' <summary>
        ''' printInfo1OnParcelLabel is sent only when its flag is set, whether or not info1 itself
        ''' holds text.
        ''' </summary>
        Private printInfo1OnParcelLabelField As Boolean

        Private printInfo1OnParcelLabelFieldSpecified As Boolean

        ''' <summary>
        ''' info1 and info2 are plain strings with no length or content check in this class.
        ''' </summary>
        Private info1Field As String

        Private info2Field As String

        ''' <summary>
        ''' returns uses the same value-plus-flag pairing as swap.
        ''' </summary>
        Private returnsField As Boolean

        Private returnsFieldSpecified As Boolean

        ''' <summary>
        ''' parcelClass is a free string; this class enforces no set of allowed values.
        ''' </summary>
        Private parcelClassField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property parcelLabelNumber() As String
            Get
                Return Me.parcelLabelNumberField
            End Get
            Set(ByVal value As String)
                Me.parcelLabelNumberField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property customerReferenceNumber1() As String
            Get
                Return Me.customerReferenceNumber1Field
            End Get
            Set(ByVal value As String)
                Me.customerReferenceNumber1Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property customerReferenceNumber2() As String
            Get
                Return Me.customerReferenceNumber2Field
            End Get
            Set(ByVal value As String)
                Me.customerReferenceNumber2Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property customerReferenceNumber3() As String
            Get
                Return Me.customerReferenceNumber3Field
            End Get
            Set(ByVal value As String)
                Me.customerReferenceNumber3Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property customerReferenceNumber4() As String
            Get
                Return Me.customerReferenceNumber4Field
            End Get
            Set(ByVal value As String)
                Me.customerReferenceNumber4Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property swap() As Boolean
            Get
                ' Returns the stored value even when swapSpecified is False, so code reading a
                ' response should check swapSpecified first.
                Return Me.swapField
            End Get
            Set(ByVal value As Boolean)
                Me.swapField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property swapSpecified() As Boolean
            Get
                ' XmlIgnore keeps this flag out of the XML itself; the serializer still uses it,
                ' through the XxxSpecified naming pattern, both when writing and when reading.
                Return Me.swapFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.swapFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property volume() As Integer
            Get
                Return Me.volumeField
            End Get
            Set(ByVal value As Integer)
                ' Setting volume does not set volumeSpecified; a caller must assign both for the
                ' value to be sent.
                Me.volumeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property volumeSpecified() As Boolean
            Get
                Return Me.volumeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.volumeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property weight() As Integer
            Get
                ' Returns the stored number regardless of weightSpecified; the two properties
                ' never update each other.
                Return Me.weightField
            End Get
            Set(ByVal value As Integer)
                Me.weightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property weightSpecified() As Boolean
            Get
                Return Me.weightFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.weightFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property hazardousLimitedQuantities() As Boolean
            Get
                Return Me.hazardousLimitedQuantitiesField
            End Get
            Set(ByVal value As Boolean)
                Me.hazardousLimitedQuantitiesField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property hazardousLimitedQuantitiesSpecified() As Boolean
            Get
                Return Me.hazardousLimitedQuantitiesFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hazardousLimitedQuantitiesFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property higherInsurance() As higherInsurance
            Get
                ' Returns the stored reference, so edits made through it change this parcel
                ' directly.
                Return Me.higherInsuranceField
            End Get
            Set(ByVal value As higherInsurance)
                Me.higherInsuranceField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property content() As String
            Get
                Return Me.contentField
            End Get
            Set(ByVal value As String)
                Me.contentField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property addService() As Integer
            Get
                Return Me.addServiceField
            End Get
            Set(ByVal value As Integer)
                Me.addServiceField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property addServiceSpecified() As Boolean
            Get
                Return Me.addServiceFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.addServiceFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property messageNumber() As Integer
            Get
                Return Me.messageNumberField
            End Get
            Set(ByVal value As Integer)
                Me.messageNumberField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property messageNumberSpecified() As Boolean
            Get
                Return Me.messageNumberFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.messageNumberFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property [function]() As parcelFunction
            Get
                ' The brackets escape the Visual Basic keyword Function; the XML element is still
                ' named function.
                Return Me.functionField
            End Get
            Set(ByVal value As parcelFunction)
                Me.functionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property functionSpecified() As Boolean
            Get
                Return Me.functionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.functionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property parameter() As String
            Get
                Return Me.parameterField
            End Get
            Set(ByVal value As String)
                Me.parameterField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("hazardous", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property hazardous() As hazardous()
            Get
                ' Returns the array itself rather than a copy, so changing its items changes what
                ' this parcel will serialize.
                Return Me.hazardousField
            End Get
            Set(ByVal value As hazardous())
                ' Storing Nothing removes every hazardous element from the output.
                Me.hazardousField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property printInfo1OnParcelLabel() As Boolean
            Get
                Return Me.printInfo1OnParcelLabelField
            End Get
            Set(ByVal value As Boolean)
                Me.printInfo1OnParcelLabelField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property printInfo1OnParcelLabelSpecified() As Boolean
            Get
                Return Me.printInfo1OnParcelLabelFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.printInfo1OnParcelLabelFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property info1() As String
            Get
                Return Me.info1Field
            End Get
            Set(ByVal value As String)
                Me.info1Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property info2() As String
            Get
                Return Me.info2Field
            End Get
            Set(ByVal value As String)
                Me.info2Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property returns() As Boolean
            Get
                Return Me.returnsField
            End Get
            Set(ByVal value As Boolean)
                Me.returnsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property returnsSpecified() As Boolean
            Get
                Return Me.returnsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.returnsFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property parcelClass() As String
            Get
                Return Me.parcelClassField
            End Get
            Set(ByVal value As String)
                Me.parcelClassField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Class generalShipmentData

        ''' <summary>
        ''' mpsId and the other mps-prefixed members sit on the shipment header, beside the
        ''' per-parcel values in parcel; the strings among them are omitted when Nothing.
        ''' </summary>
        Private mpsIdField As String

        Private cUserField As String

        ''' <summary>
        ''' These four mps reference numbers are separate from parcel's four customer reference
        ''' slots and are set once per order rather than per parcel.
        ''' </summary>
        Private mpsCustomerReferenceNumber1Field As String

        Private mpsCustomerReferenceNumber2Field As String

        Private mpsCustomerReferenceNumber3Field As String

        Private mpsCustomerReferenceNumber4Field As String

        Private identificationNumberField As String

        Private sendingDepotField As String

        Private productField As generalShipmentDataProduct

        ''' <summary>
        ''' mpsCompleteDelivery and mpsCompleteDeliveryLabel each need their own Specified flag;
        ''' setting one flag does not send the other value.
        ''' </summary>
        Private mpsCompleteDeliveryField As Boolean

        Private mpsCompleteDeliveryFieldSpecified As Boolean

        Private mpsCompleteDeliveryLabelField As Boolean

        Private mpsCompleteDeliveryLabelFieldSpecified As Boolean

        ''' <summary>
        ''' Example: mpsVolume=0 with mpsVolumeFieldSpecified=True sends an explicit 0, whereas
        ''' leaving the flag False sends nothing.
        ''' </summary>
        Private mpsVolumeField As Integer

        Private mpsVolumeFieldSpecified As Boolean

        ''' <summary>
        ''' mpsWeight is stored on its own and does not depend on the parcel weight values; nothing
        ''' in this class sums the parcels into it.
        ''' </summary>
        Private mpsWeightField As Integer

        Private mpsWeightFieldSpecified As Boolean

        ''' <summary>
        ''' Date and time are kept as String, so the text is serialized unchanged and no format is
        ''' checked or converted here.
        ''' </summary>
        Private mpsExpectedSendingDateField As String

        Private mpsExpectedSendingTimeField As String

        ''' <summary>
        ''' sender, recipient and returnAddress are separate references; assigning one
        ''' addressWithType object to two of them is allowed and simply writes its content twice.
        ''' </summary>
        Private senderField As addressWithType

        Private recipientField As addressWithType

        Private returnAddressField As addressWithType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsId() As String
            Get
                Return Me.mpsIdField
            End Get
            Set(ByVal value As String)
                Me.mpsIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property cUser() As String
            Get
                Return Me.cUserField
            End Get
            Set(ByVal value As String)
                Me.cUserField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsCustomerReferenceNumber1() As String
            Get
                Return Me.mpsCustomerReferenceNumber1Field
            End Get
            Set(ByVal value As String)
                Me.mpsCustomerReferenceNumber1Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsCustomerReferenceNumber2() As String
            Get
                Return Me.mpsCustomerReferenceNumber2Field
            End Get
            Set(ByVal value As String)
                Me.mpsCustomerReferenceNumber2Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsCustomerReferenceNumber3() As String
            Get
                Return Me.mpsCustomerReferenceNumber3Field
            End Get
            Set(ByVal value As String)
                Me.mpsCustomerReferenceNumber3Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsCustomerReferenceNumber4() As String
            Get
                Return Me.mpsCustomerReferenceNumber4Field
            End Get
            Set(ByVal value As String)
                Me.mpsCustomerReferenceNumber4Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property identificationNumber() As String
            Get
                Return Me.identificationNumberField
            End Get
            Set(ByVal value As String)
                Me.identificationNumberField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property sendingDepot() As String
            Get
                Return Me.sendingDepotField
            End Get
            Set(ByVal value As String)
                ' sendingDepot is a free string; no format is checked here.
                Me.sendingDepotField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property product() As generalShipmentDataProduct
            Get
                Return Me.productField
            End Get
            Set(ByVal value As generalShipmentDataProduct)
                Me.productField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsCompleteDelivery() As Boolean
            Get
                Return Me.mpsCompleteDeliveryField
            End Get
            Set(ByVal value As Boolean)
                Me.mpsCompleteDeliveryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property mpsCompleteDeliverySpecified() As Boolean
            Get
                Return Me.mpsCompleteDeliveryFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.mpsCompleteDeliveryFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsCompleteDeliveryLabel() As Boolean
            Get
                Return Me.mpsCompleteDeliveryLabelField
            End Get
            Set(ByVal value As Boolean)
                Me.mpsCompleteDeliveryLabelField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property mpsCompleteDeliveryLabelSpecified() As Boolean
            Get
                Return Me.mpsCompleteDeliveryLabelFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.mpsCompleteDeliveryLabelFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsVolume() As Integer
            Get
                Return Me.mpsVolumeField
            End Get
            Set(ByVal value As Integer)
                Me.mpsVolumeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property mpsVolumeSpecified() As Boolean
            Get
                Return Me.mpsVolumeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.mpsVolumeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsWeight() As Integer
            Get
                Return Me.mpsWeightField
            End Get
            Set(ByVal value As Integer)
                Me.mpsWeightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property mpsWeightSpecified() As Boolean
            Get
                Return Me.mpsWeightFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.mpsWeightFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsExpectedSendingDate() As String
            Get
                Return Me.mpsExpectedSendingDateField
            End Get
            Set(ByVal value As String)
                Me.mpsExpectedSendingDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property mpsExpectedSendingTime() As String
            Get
                Return Me.mpsExpectedSendingTimeField
            End Get
            Set(ByVal value As String)
                Me.mpsExpectedSendingTimeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property sender() As addressWithType
            Get
                Return Me.senderField
            End Get
            Set(ByVal value As addressWithType)
                ' The reference is stored, not copied, so later edits to the addressWithType
                ' object still show up when this header is serialized.
                Me.senderField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property recipient() As addressWithType
            Get
                Return Me.recipientField
            End Get
            Set(ByVal value As addressWithType)
                Me.recipientField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property returnAddress() As addressWithType
            Get
                Return Me.returnAddressField
            End Get
            Set(ByVal value As addressWithType)
                Me.returnAddressField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Class shipmentServiceData

        ''' <summary>
        ''' The header for this order; if it is left Nothing, no generalShipmentData element is
        ''' written.
        ''' </summary>
        Private generalShipmentDataField As generalShipmentData

        ''' <summary>
        ''' Every array item is written under the element name parcels: two parcels give two sibling
        ''' parcels elements, not one wrapper holding two children.
        ''' </summary>
        Private parcelsField() As parcel

        ''' <summary>
        ''' A reference member without a Specified twin: Nothing omits the productAndServiceData
        ''' element.
        ''' </summary>
        Private productAndServiceDataField As productAndServiceData

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property generalShipmentData() As generalShipmentData
            Get
                Return Me.generalShipmentDataField
            End Get
            Set(ByVal value As generalShipmentData)
                Me.generalShipmentDataField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("parcels", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property parcels() As parcel()
            Get
                Return Me.parcelsField
            End Get
            Set(ByVal value() As parcel)
                ' value() As parcel declares the same array type as parcel(); the array reference
                ' is stored as passed.
                Me.parcelsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property productAndServiceData() As productAndServiceData
            Get
                Return Me.productAndServiceDataField
            End Get
            Set(ByVal value As productAndServiceData)
                Me.productAndServiceDataField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes the label printer inside a printOption. None of its members has a Specified twin,
    ''' so offsetX, offsetY and barcodeCapable2D are always serialized, as 0 or False when never
    ''' assigned. Manufacturer, model and revision drop out when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Class printer

        Private manufacturerField As String

        Private modelField As String

        Private revisionField As String

        ''' <summary>
        ''' The serializer writes Decimal values with invariant formatting, so 2.5 stays 2.5 even on
        ''' a machine whose locale uses a decimal comma.
        ''' </summary>
        Private offsetXField As Decimal

        Private offsetYField As Decimal

        Private connectionTypeField As printerConnectionType

        ''' <summary>
        ''' Because there is no Specified flag, False is sent explicitly rather than omitted.
        ''' </summary>
        Private barcodeCapable2DField As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property manufacturer() As String
            Get
                Return Me.manufacturerField
            End Get
            Set(ByVal value As String)
                Me.manufacturerField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property model() As String
            Get
                Return Me.modelField
            End Get
            Set(ByVal value As String)
                Me.modelField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property revision() As String
            Get
                Return Me.revisionField
            End Get
            Set(ByVal value As String)
                Me.revisionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property offsetX() As Decimal
            Get
                Return Me.offsetXField
            End Get
            Set(ByVal value As Decimal)
                Me.offsetXField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property offsetY() As Decimal
            Get
                Return Me.offsetYField
            End Get
            Set(ByVal value As Decimal)
                Me.offsetYField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property connectionType() As printerConnectionType
            Get
                Return Me.connectionTypeField
            End Get
            Set(ByVal value As printerConnectionType)
                Me.connectionTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property barcodeCapable2D() As Boolean
            Get
                Return Me.barcodeCapable2DField
            End Get
            Set(ByVal value As Boolean)
                Me.barcodeCapable2DField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Class printOption

        ''' <summary>
        ''' outputFormat has no Specified twin, so unlike paperFormat and startPosition it cannot be
        ''' switched off by a flag.
        ''' </summary>
        Private outputFormatField As OutputFormatType

        Private paperFormatField As printOptionPaperFormat

        ''' <summary>
        ''' Example: paperFormat assigned but this flag False leaves the paperFormat element out
        ''' entirely.
        ''' </summary>
        Private paperFormatFieldSpecified As Boolean

        ''' <summary>
        ''' The printer object is optional; Nothing omits the printer element, and with it all of
        ''' its always-written offsets.
        ''' </summary>
        Private printerField As printer

        Private startPositionField As startPosition

        ''' <summary>
        ''' startPosition follows the same rule: it is sent only after startPositionFieldSpecified
        ''' is set to True.
        ''' </summary>
        Private startPositionFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property outputFormat() As OutputFormatType
            Get
                Return Me.outputFormatField
            End Get
            Set(ByVal value As OutputFormatType)
                Me.outputFormatField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property paperFormat() As printOptionPaperFormat
            Get
                Return Me.paperFormatField
            End Get
            Set(ByVal value As printOptionPaperFormat)
                Me.paperFormatField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property paperFormatSpecified() As Boolean
            Get
                Return Me.paperFormatFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.paperFormatFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property printer() As printer
            Get
                Return Me.printerField
            End Get
            Set(ByVal value As printer)
                ' Because the reference is stored, one printer object can be shared by several
                ' printOption entries, and the serializer writes it out once under each.
                Me.printerField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property startPosition() As startPosition
            Get
                Return Me.startPositionField
            End Get
            Set(ByVal value As startPosition)
                Me.startPositionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property startPositionSpecified() As Boolean
            Get
                Return Me.startPositionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.startPositionFieldSpecified = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Class printOptions

        ''' <summary>
        ''' Holds several print configurations; each is written as its own printOption element
        ''' directly inside printOptions.
        ''' </summary>
        Private printOptionField() As printOption

        ''' <summary>
        ''' The False initializer matches the DefaultValue(False) on the property. The serializer
        ''' skips a member equal to its declared default, so splitByParcel appears in the XML only
        ''' when True.
        ''' </summary>
        Private splitByParcelField As Boolean = False

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("printOption", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property printOption() As printOption()
            Get
                Return Me.printOptionField
            End Get
            Set(ByVal value() As printOption)
                Me.printOptionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),
         System.ComponentModel.DefaultValueAttribute(False)>
        Public Property splitByParcel() As Boolean
            Get
                ' When the XML being read has no splitByParcel element, the initializer's False
                ' remains, which agrees with the declared default.
                Return Me.splitByParcelField
            End Get
            Set(ByVal value As Boolean)
                Me.splitByParcelField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Class storeOrders

        ''' <summary>
        ''' A single printOptions block sits beside the whole order array rather than inside each
        ''' order.
        ''' </summary>
        Private printOptionsField As printOptions

        ''' <summary>
        ''' Each shipmentServiceData becomes one order element; an array of two yields two sibling
        ''' order elements, and Nothing yields none.
        ''' </summary>
        Private orderField() As shipmentServiceData

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property printOptions() As printOptions
            Get
                Return Me.printOptionsField
            End Get
            Set(ByVal value As printOptions)
                Me.printOptionsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("order", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property order() As shipmentServiceData()
            Get
                Return Me.orderField
            End Get
            Set(ByVal value() As shipmentServiceData)
                Me.orderField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class storeOrdersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw results supplied by the code that completes the call; only slot 0 is ever read.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend restricts creation to this assembly. The exception, cancelled and userState
        ''' arguments go to the AsyncCompletedEventArgs base, which exposes them as Error, Cancelled
        ''' and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)

            MyBase.New(exception, cancelled, userState)

            ' The array is kept as passed, without checks; Result indexes it directly.
            Me.results = results

        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As storeOrdersResponse
            Get

                ' Must run before results is read. If Error is set, it throws a
                ' TargetInvocationException wrapping that error, and if Cancelled is True, it
                ' throws InvalidOperationException, so a handler never gets a response from a
                ' failed or cancelled call.
                Me.RaiseExceptionIfNecessary()
                ' CType throws InvalidCastException when slot 0 holds something other than a
                ' storeOrdersResponse, and yields Nothing when the slot is Nothing.
                Return CType(results(0), storeOrdersResponse)

            End Get
        End Property

    End Class

End Namespace
