' Holds XML-serializable data objects for a SOAP web service: a parcel shop search, order
' placement with label results, and zip code rule lookup. It also holds completion argument
' classes for asynchronous calls and a SOAP client for a login call. The caller fills a request
' object, XmlSerializer writes it in property order, and the reply is read into the matching
' response class. The response classes share a header of version, language, ack flag, timestamp,
' system information and error list. The login client reads its endpoint from application
' settings. Its Url and UseDefaultCredentials members share one flag, so default credentials
' switched on for a localhost endpoint are switched off again when the URL moves elsewhere.
Option Strict On
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.dpd.cloud
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class ParcelShopType
        
        ''' <summary>
        ''' Integer field, so it is always serialized (0 when never set) and reads back as 0 when
        ''' the element is missing from the XML.
        ''' </summary>
        Private parcelShopIDField As Integer
        
        ''' <summary>
        ''' Reference to an address object; stays Nothing when the reply has no address element, so
        ''' callers must check before reading its members.
        ''' </summary>
        Private shopAddressField As AddressType
        
        Private homepageField As String
        
        Private geoDataField As GeoDataType
        
        ''' <summary>
        ''' Kept as raw text; nothing here parses it into a time, so any format check falls to the
        ''' caller.
        ''' </summary>
        Private expressCutOffField As String
        
        ''' <summary>
        ''' Array fields follow the shown pattern: Nothing when the list element is absent,
        ''' otherwise an array sized to the number of item elements read.
        ''' </summary>
        Private shopServiceListField() As ShopServiceType
        
        Private openingHoursListField() As OpeningHoursType
        
        Private holidayListField() As HolidayType
        
        Private extraInfoField As String
        
        '''<remarks/>
        Public Property ParcelShopID() As Integer
            Get
                Return Me.parcelShopIDField
            End Get
            Set
                Me.parcelShopIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShopAddress() As AddressType
            Get
                Return Me.shopAddressField
            End Get
            Set
                Me.shopAddressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Homepage() As String
            Get
                Return Me.homepageField
            End Get
            Set
                Me.homepageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GeoData() As GeoDataType
            Get
                Return Me.geoDataField
            End Get
            Set
                Me.geoDataField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExpressCutOff() As String
            Get
                Return Me.expressCutOffField
            End Get
            Set
                Me.expressCutOffField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("ShopService", IsNullable:=false)>  _
        Public Property ShopServiceList() As ShopServiceType()
            Get
                ' Hands back the stored array itself, not a copy, so changing its elements changes
                ' this object; the same holds for every array property in this document.
                Return Me.shopServiceListField
            End Get
            Set
                Me.shopServiceListField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("OpeningHours")>  _
        Public Property OpeningHoursList() As OpeningHoursType()
            Get
                Return Me.openingHoursListField
            End Get
            Set
                Me.openingHoursListField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Holiday")>  _
        Public Property HolidayList() As HolidayType()
            Get
                Return Me.holidayListField
            End Get
            Set
                Me.holidayListField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExtraInfo() As String
            Get
                Return Me.extraInfoField
            End Get
            Set
                Me.extraInfoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class getParcelShopFinderResponseType
        
        ''' <summary>
        ''' Version, Language, Ack, TimeStamp, SystemInformation and ErrorDataList form the same
        ''' header in each response class in this document.
        ''' </summary>
        Private versionField As Integer
        
        Private languageField As String
        
        ''' <summary>
        ''' A Boolean defaults to False, so a reply without this element reads the same as a reply
        ''' that sends false.
        ''' </summary>
        Private ackField As Boolean
        
        ''' <summary>
        ''' Date is a value type; when the element is absent it keeps Date.MinValue rather than
        ''' Nothing.
        ''' </summary>
        Private timeStampField As Date
        
        ''' <summary>
        ''' Filled only from the reply; nothing in this class keeps it equal to the length of
        ''' ParcelShopList, so count the array when its size matters.
        ''' </summary>
        Private resultCounterField As Integer
        
        Private parcelShopListField() As ParcelShopType
        
        Private systemInformationField As String
        
        ''' <summary>
        ''' With no XmlArrayItem attribute, the item elements take the serializer's default name
        ''' taken from the item type, not a chosen name such as "ParcelShop".
        ''' </summary>
        Private errorDataListField() As ErrorDataType
        
        '''<remarks/>
        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Ack() As Boolean
            Get
                ' Read this together with ErrorDataList: the class itself does not tie the flag to
                ' whether errors are present.
                Return Me.ackField
            End Get
            Set
                Me.ackField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TimeStamp() As Date
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ResultCounter() As Integer
            Get
                Return Me.resultCounterField
            End Get
            Set
                Me.resultCounterField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("ParcelShop")>  _
        Public Property ParcelShopList() As ParcelShopType()
            Get
                Return Me.parcelShopListField
            End Get
            Set
                Me.parcelShopListField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemInformation() As String
            Get
                Return Me.systemInformationField
            End Get
            Set
                Me.systemInformationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ErrorDataList() As ErrorDataType()
            Get
                Return Me.errorDataListField
            End Get
            Set
                Me.errorDataListField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class SearchGeoDataType
        
        ''' <summary>
        ''' Both coordinates are Doubles that default to 0, so an unset search point is still sent
        ''' as longitude 0, latitude 0 rather than left out.
        ''' </summary>
        Private longitudeField As Double
        
        Private latitudeField As Double
        
        '''<remarks/>
        Public Property Longitude() As Double
            Get
                ' Longitude is declared before Latitude, and the serializer writes them in that
                ' order.
                Return Me.longitudeField
            End Get
            Set
                Me.longitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Latitude() As Double
            Get
                Return Me.latitudeField
            End Get
            Set
                Me.latitudeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class SearchAddressType
        
        ''' <summary>
        ''' All address parts are strings; a part left as Nothing is omitted from the XML instead of
        ''' being sent empty.
        ''' </summary>
        Private streetField As String
        
        ''' <summary>
        ''' A string rather than a number, so values with letters such as "12a" pass through
        ''' unchanged.
        ''' </summary>
        Private houseNoField As String
        
        Private zipCodeField As String
        
        Private cityField As String
        
        Private countryField As String
        
        '''<remarks/>
        Public Property Street() As String
            Get
                Return Me.streetField
            End Get
            Set
                Me.streetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HouseNo() As String
            Get
                Return Me.houseNoField
            End Get
            Set
                Me.houseNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ZipCode() As String
            Get
                Return Me.zipCodeField
            End Get
            Set
                Me.zipCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Country() As String
            Get
                Return Me.countryField
            End Get
            Set
                Me.countryField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class getParcelShopFinderRequestType
        
        ''' <summary>
        ''' Request header: version and language come first, then the two credential objects,
        ''' matching the setOrderRequestType layout below.
        ''' </summary>
        Private versionField As Integer
        
        Private languageField As String
        
        ''' <summary>
        ''' Credential objects are stored by reference; changing one after assignment changes what
        ''' this request sends.
        ''' </summary>
        Private partnerCredentialsField As PartnerCredentialType
        
        Private userCredentialsField As UserCredentialType
        
        ''' <summary>
        ''' An Integer that always serializes, so leaving it unset sends 0 rather than omitting the
        ''' limit.
        ''' </summary>
        Private maxReturnValuesField As Integer
        
        ''' <summary>
        ''' The search mode travels alongside both SearchAddress and SearchGeoData; nothing in this
        ''' class stops both, or neither, from being filled.
        ''' </summary>
        Private searchModeField As SearchModeType
        
        Private searchAddressField As SearchAddressType
        
        Private searchGeoDataField As SearchGeoDataType
        
        ''' <summary>
        ''' Sent as raw text; no parsing or validation happens here.
        ''' </summary>
        Private hideOnClosedAtField As String
        
        ''' <summary>
        ''' Typed as dpdServiceType; the class only stores and serializes it.
        ''' </summary>
        Private needServiceField As dpdServiceType
        
        '''<remarks/>
        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PartnerCredentials() As PartnerCredentialType
            Get
                Return Me.partnerCredentialsField
            End Get
            Set
                Me.partnerCredentialsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserCredentials() As UserCredentialType
            Get
                Return Me.userCredentialsField
            End Get
            Set
                Me.userCredentialsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaxReturnValues() As Integer
            Get
                Return Me.maxReturnValuesField
            End Get
            Set
                Me.maxReturnValuesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SearchMode() As SearchModeType
            Get
                Return Me.searchModeField
            End Get
            Set
                Me.searchModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SearchAddress() As SearchAddressType
            Get
                Return Me.searchAddressField
            End Get
            Set
                Me.searchAddressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SearchGeoData() As SearchGeoDataType
            Get
                Return Me.searchGeoDataField
            End Get
            Set
                Me.searchGeoDataField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HideOnClosedAt() As String
            Get
                Return Me.hideOnClosedAtField
            End Get
            Set
                Me.hideOnClosedAtField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NeedService() As dpdServiceType
            Get
                Return Me.needServiceField
            End Get
            Set
                Me.needServiceField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class LabelDataType
        
        ''' <summary>
        ''' The internal ID and the parcel number sit side by side in each label entry, so one entry
        ''' links a caller-side identifier to a parcel number.
        ''' </summary>
        Private yourInternalIDField As String
        
        Private parcelNoField As String
        
        '''<remarks/>
        Public Property YourInternalID() As String
            Get
                Return Me.yourInternalIDField
            End Get
            Set
                Me.yourInternalIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParcelNo() As String
            Get
                Return Me.parcelNoField
            End Get
            Set
                Me.parcelNoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class LabelResponseType
        
        ''' <summary>
        ''' Holds the label document as a single string; this class does not decode or write it to a
        ''' file.
        ''' </summary>
        Private labelPDFField As String
        
        Private labelDataListField() As LabelDataType
        
        '''<remarks/>
        Public Property LabelPDF() As String
            Get
                Return Me.labelPDFField
            End Get
            Set
                Me.labelPDFField = value
            End Set
        End Property
        
        '''<remarks/>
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class setOrderResponseType
        
        Private versionField As Integer
        
        Private languageField As String
        
        Private ackField As Boolean
        
        Private timeStampField As Date
        
        ''' <summary>
        ''' A single nested object rather than an array; Nothing when the reply holds no label
        ''' block, which is likely when errors are returned.
        ''' </summary>
        Private labelResponseField As LabelResponseType
        
        Private systemInformationField As String
        
        Private errorDataListField() As ErrorDataType
        
        '''<remarks/>
        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Ack() As Boolean
            Get
                Return Me.ackField
            End Get
            Set
                Me.ackField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TimeStamp() As Date
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LabelResponse() As LabelResponseType
            Get
                Return Me.labelResponseField
            End Get
            Set
                Me.labelResponseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemInformation() As String
            Get
                Return Me.systemInformationField
            End Get
            Set
                Me.systemInformationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ErrorDataList() As ErrorDataType()
            Get
                Return Me.errorDataListField
            End Get
            Set
                Me.errorDataListField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class CODType
        
        Private purposeField As String
        
        ''' <summary>
        ''' Decimal keeps money exact: an amount such as 12.30 stays 12.30, with no binary rounding
        ''' as Double would give.
        ''' </summary>
        Private amountField As Decimal
        
        ''' <summary>
        ''' Stored and serialized as given; no rule here links Payment to Amount.
        ''' </summary>
        Private paymentField As PaymentType
        
        '''<remarks/>
        Public Property Purpose() As String
            Get
                Return Me.purposeField
            End Get
            Set
                Me.purposeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Payment() As PaymentType
            Get
                Return Me.paymentField
            End Get
            Set
                Me.paymentField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class ParcelDataType
        
        Private shipServiceField As ShipServiceType
        
        ''' <summary>
        ''' Decimal again, so a weight such as 2.5 round-trips exactly; it is always written, as 0
        ''' when never set.
        ''' </summary>
        Private weightField As Decimal
        
        Private contentField As String
        
        ''' <summary>
        ''' The same string can come back in LabelDataType.YourInternalID, which lets the caller
        ''' match labels to the parcels it sent.
        ''' </summary>
        Private yourInternalIDField As String
        
        Private reference1Field As String
        
        Private reference2Field As String
        
        ''' <summary>
        ''' Nothing unless the caller attaches a CODType; a Nothing value leaves the element out of
        ''' the request altogether.
        ''' </summary>
        Private cODField As CODType
        
        '''<remarks/>
        Public Property ShipService() As ShipServiceType
            Get
                Return Me.shipServiceField
            End Get
            Set
                Me.shipServiceField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Weight() As Decimal
            Get
                Return Me.weightField
            End Get
            Set
                Me.weightField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Content() As String
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property YourInternalID() As String
            Get
                Return Me.yourInternalIDField
            End Get
            Set
                Me.yourInternalIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Reference1() As String
            Get
                Return Me.reference1Field
            End Get
            Set
                Me.reference1Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Reference2() As String
            Get
                Return Me.reference2Field
            End Get
            Set
                Me.reference2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property COD() As CODType
            Get
                Return Me.cODField
            End Get
            Set
                Me.cODField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class OrderDataType
        
        ''' <summary>
        ''' One order entry joins a delivery address, a parcel shop ID and one parcel's data;
        ''' ParcelData is a single object, not a list.
        ''' </summary>
        Private shipAddressField As AddressType
        
        ''' <summary>
        ''' Always serialized because it is an Integer; an order with no shop still sends 0 here.
        ''' </summary>
        Private parcelShopIDField As Integer
        
        Private parcelDataField As ParcelDataType
        
        '''<remarks/>
        Public Property ShipAddress() As AddressType
            Get
                Return Me.shipAddressField
            End Get
            Set
                Me.shipAddressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParcelShopID() As Integer
            Get
                Return Me.parcelShopIDField
            End Get
            Set
                Me.parcelShopIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParcelData() As ParcelDataType
            Get
                Return Me.parcelDataField
            End Get
            Set
                Me.parcelDataField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class OrderSettingsType
        
        ''' <summary>
        ''' No DataType attribute, so it is written as a full xs:dateTime including the time part,
        ''' not as a bare date.
        ''' </summary>
        Private shipDateField As Date
        
        ''' <summary>
        ''' Both label settings are stored unvalidated and sent as set.
        ''' </summary>
        Private labelSizeField As LabelSizeType
        
        Private labelStartPositionField As LabelStartPositionType
        
        '''<remarks/>
        Public Property ShipDate() As Date
            Get
                Return Me.shipDateField
            End Get
            Set
                Me.shipDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LabelSize() As LabelSizeType
            Get
                Return Me.labelSizeField
            End Get
            Set
                Me.labelSizeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LabelStartPosition() As LabelStartPositionType
            Get
                Return Me.labelStartPositionField
            End Get
            Set
                Me.labelStartPositionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class setOrderRequestType
        
        Private versionField As Integer
        
        Private languageField As String
        
        Private partnerCredentialsField As PartnerCredentialType
        
        Private userCredentialsField As UserCredentialType
        
        ''' <summary>
        ''' The action value goes out with the order list; this class attaches no behaviour to it.
        ''' </summary>
        Private orderActionField As OrderActionType
        
        Private orderSettingsField As OrderSettingsType
        
        ''' <summary>
        ''' Serialized as an "OrderDataList" wrapper with one "OrderData" element per entry, in
        ''' array order.
        ''' </summary>
        Private orderDataListField() As OrderDataType
        
        '''<remarks/>
        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PartnerCredentials() As PartnerCredentialType
            Get
                Return Me.partnerCredentialsField
            End Get
            Set
                Me.partnerCredentialsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserCredentials() As UserCredentialType
            Get
                Return Me.userCredentialsField
            End Get
            Set
                Me.userCredentialsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OrderAction() As OrderActionType
            Get
                Return Me.orderActionField
            End Get
            Set
                Me.orderActionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OrderSettings() As OrderSettingsType
            Get
                Return Me.orderSettingsField
            End Get
            Set
                Me.orderSettingsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("OrderData")>  _
        Public Property OrderDataList() As OrderDataType()
            Get
                Return Me.orderDataListField
            End Get
            Set
                Me.orderDataListField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class ZipCodeRulesType
        
        ''' <summary>
        ''' Every rule value is kept as a string, so days, cut-off times and depot codes are not
        ''' parsed here.
        ''' </summary>
        Private countryField As String
        
        Private zipCodeField As String
        
        ''' <summary>
        ''' Raw text from the reply; a caller that needs a list of days must split and parse it.
        ''' </summary>
        Private noPickupDaysField As String
        
        Private expressCutOffField As String
        
        Private classicCutOffField As String
        
        Private pickupDepotField As String
        
        Private stateField As String
        
        '''<remarks/>
        Public Property Country() As String
            Get
                Return Me.countryField
            End Get
            Set
                Me.countryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ZipCode() As String
            Get
                Return Me.zipCodeField
            End Get
            Set
                Me.zipCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NoPickupDays() As String
            Get
                Return Me.noPickupDaysField
            End Get
            Set
                Me.noPickupDaysField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExpressCutOff() As String
            Get
                Return Me.expressCutOffField
            End Get
            Set
                Me.expressCutOffField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ClassicCutOff() As String
            Get
                Return Me.classicCutOffField
            End Get
            Set
                Me.classicCutOffField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PickupDepot() As String
            Get
                Return Me.pickupDepotField
            End Get
            Set
                Me.pickupDepotField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property State() As String
            Get
                Return Me.stateField
            End Get
            Set
                Me.stateField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Partial Public Class getZipCodeRulesResponseType
        
        Private versionField As Integer
        
        Private languageField As String
        
        Private ackField As Boolean
        
        Private timeStampField As Date
        
        ''' <summary>
        ''' A single rules object, not an array, even though the other response classes use lists
        ''' for their main content.
        ''' </summary>
        Private zipCodeRulesField As ZipCodeRulesType
        
        Private systemInformationField As String
        
        Private errorDataListField() As ErrorDataType
        
        '''<remarks/>
        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Ack() As Boolean
            Get
                Return Me.ackField
            End Get
            Set
                Me.ackField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TimeStamp() As Date
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ZipCodeRules() As ZipCodeRulesType
            Get
                Return Me.zipCodeRulesField
            End Get
            Set
                Me.zipCodeRulesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemInformation() As String
            Get
                Return Me.systemInformationField
            End Get
            Set
                Me.systemInformationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ErrorDataList() As ErrorDataType()
            Get
                Return Me.errorDataListField
            End Get
            Set
                Me.errorDataListField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getZipCodeRulesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results from the asynchronous call; element 0 holds the typed response once the call
        ''' succeeds.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these arguments; exception, cancelled and
        ''' userState pass straight to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getZipCodeRulesResponseType
            Get
                ' Throws before any cast if the call failed or was cancelled, so a handler must
                ' check Error and Cancelled first or be ready to catch.
                Me.RaiseExceptionIfNecessary
                ' Casts element 0 under Option Strict; a wrong type would throw
                ' InvalidCastException, while Nothing passes through as Nothing.
                Return CType(Me.results(0),getZipCodeRulesResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class setOrderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the zip code rule arguments above: one results array whose first slot
        ''' carries the typed response.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As setOrderResponseType
            Get
                ' Reading Result on a failed or cancelled order call throws here instead of
                ' returning a partial response.
                Me.RaiseExceptionIfNecessary
                ' The order response is taken from slot 0 of the results array and cast to
                ' setOrderResponseType.
                Return CType(Me.results(0),setOrderResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getParcelShopFinderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results from the shop search; slot 0 holds the getParcelShopFinderResponseType.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getParcelShopFinderResponseType
            Get
                ' Checks the base class's error and cancel state before the cast below is reached.
                Me.RaiseExceptionIfNecessary
                ' The typed search response is taken from slot 0 of the results array.
                Return CType(Me.results(0),getParcelShopFinderResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getParcelLifeCycleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results for the life cycle call; slot 0 is read back as getParcelLifeCycleResponseType.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getParcelLifeCycleResponseType
            Get
                ' Rethrows a stored error or reports cancellation before the result is returned.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),getParcelLifeCycleResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getOrderStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results for the order status call; slot 0 is read back as getOrderStatusResponseType.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getOrderStatusResponseType
            Get
                ' Same guard as the other completion arguments: a failed or cancelled call throws
                ' here.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),getOrderStatusResponseType)
            End Get
        End Property
    End Class
End Namespace

Namespace com.dpd.LoginService
    
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LoginService_2_0_SOAP", [Namespace]:="http://dpd.com/common/service/LoginService/2.0")>  _
    Partial Public Class LoginServicePublic_2_0
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on first use by the second getAuthAsync overload and reused by later calls, so a
        ''' single delegate instance serves every call on this client.
        ''' </summary>
        Private getAuthOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller, or the constructor for a remote URL, has decided the credential
        ''' setting. The Url setter only resets default credentials while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor must run first so the base Url and credential members exist
            ' before they are set.
            MyBase.New
            ' The endpoint comes from the application's settings; change the settings value, or
            ' set Url afterwards, to point the client elsewhere.
            Me.Url = Global.ZalleNor.My.MySettings.Default.ZalleNor_com_dpd_LoginService_LoginService_Public_2_0
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Goes through the shadowed property, which also sets the flag to True.
                Me.UseDefaultCredentials = true
                ' Must follow the line above: it clears the flag that the property setter just
                ' set, marking the credential choice as automatic so the Url setter may undo it.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any non-local endpoint the credential setting counts as explicit, so later
                ' Url changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving away from a localhost endpoint can also undo default
        ''' credentials that were switched on automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old URL is tested through MyBase.Url before the assignment below replaces
                ' it. Example: going from localhost port 8080 to a remote host on port 443, with
                ' the flag False, turns default credentials off.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Written through MyBase rather than Me, so the flag stays False and the
                    ' change still counts as automatic.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so every outside assignment is recorded as an explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once True, later Url changes keep whatever credential setting the caller chose.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event getAuthCompleted As getAuthCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://dpd.com/common/service/LoginService/2.0/getAuth", RequestNamespace:="http://dpd.com/common/service/types/LoginService/2.0", ResponseNamespace:="http://dpd.com/common/service/types/LoginService/2.0", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAuth(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal delisId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal messageLanguage As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Login
            ' Invoke sends one SOAP request with the three arguments in this order as wrapped,
            ' literal, unqualified elements, and blocks until the reply arrives; a SOAP fault or
            ' transport failure surfaces as an exception from this call.
            Dim results() As Object = Me.Invoke("getAuth", New Object() {delisId, password, messageLanguage})
            ' The reply's "return" element is read into a Login object and found in slot 0 of the
            ' results.
            Return CType(results(0),Login)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAuthAsync(ByVal delisId As String, ByVal password As String, ByVal messageLanguage As String)
            ' Same call with no user state, so this overload's calls cannot be told apart by state
            ' in the completion event or in CancelAsync.
            Me.getAuthAsync(delisId, password, messageLanguage, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAuthAsync(ByVal delisId As String, ByVal password As String, ByVal messageLanguage As String, ByVal userState As Object)
            ' The callback delegate is made once and cached in the field, so repeated calls do not
            ' build a new delegate.
            If (Me.getAuthOperationCompleted Is Nothing) Then
                Me.getAuthOperationCompleted = AddressOf Me.OngetAuthOperationCompleted
            End If
            ' Returns at once; the completion arrives later through getAuthOperationCompleted,
            ' carrying userState back to the handler.
            Me.InvokeAsync("getAuth", New Object() {delisId, password, messageLanguage}, Me.getAuthOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAuthOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result is dropped and no event arguments are built.
            If (Not (Me.getAuthCompletedEvent) Is Nothing) Then
                ' The base class always passes InvokeCompletedEventArgs to this callback, so the
                ' direct cast holds.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, error, cancel flag and user state are repackaged so the handler reads a
                ' typed Login through Result.
                RaiseEvent getAuthCompleted(Me, New getAuthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Public entry point for cancellation; userState must be the object passed to the
            ' matching getAuthAsync call.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is "localhost", compared ignoring case, and its
        ''' port is 1024 or higher. Example: localhost port 8080 gives True, while localhost port 80
        ''' or any other host gives False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty return False before any Uri is built.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Builds an absolute Uri; a relative or malformed string throws UriFormatException
            ' here rather than returning False.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/LoginService/2.0")>  _
    Partial Public Class Login
        
        ''' <summary>
        ''' The reply's four fields are plain strings, kept exactly as received.
        ''' </summary>
        Private delisIdField As String
        
        Private customerUidField As String
        
        ''' <summary>
        ''' The token arrives here as text; this class neither checks it nor tracks when it expires.
        ''' </summary>
        Private authTokenField As String
        
        Private depotField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property delisId() As String
            Get
                Return Me.delisIdField
            End Get
            Set
                Me.delisIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customerUid() As String
            Get
                Return Me.customerUidField
            End Get
            Set
                Me.customerUidField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property authToken() As String
            Get
                Return Me.authTokenField
            End Get
            Set
                Me.authTokenField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property depot() As String
            Get
                Return Me.depotField
            End Get
            Set
                Me.depotField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getAuthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results from getAuthAsync; slot 0 holds the Login object after a successful call.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only by OngetAuthOperationCompleted, which passes the values taken from
        ''' InvokeCompletedEventArgs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Login
            Get
                ' Throws if the login call failed or was cancelled, so a handler that reads Result
                ' directly must be ready to catch.
                Me.RaiseExceptionIfNecessary
                ' Casts slot 0 to Login; Nothing passes through when the reply held no "return"
                ' element.
                Return CType(Me.results(0),Login)
            End Get
        End Property
    End Class
End Namespace
