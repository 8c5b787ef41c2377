' Holds the XML-serializable message classes for a SOAP shipping web service, covering orders,
' parcels, zip-code rules and typed async results, plus the SoapHttpClientProtocol client that
' sends them. A caller fills a setOrderRequestType, whose OrderSettingsType and array of
' OrderDataType each carry a ParcelDataType, and passes it to a client method. That method hands
' the request to Invoke, which serializes it under the namespace named in each XmlType attribute
' and returns an object array whose first element is cast to the response type. Async variants
' pass a lazily cached SendOrPostCallback to InvokeAsync, and a private handler wraps the
' resulting InvokeCompletedEventArgs in a typed event-args class whose Result rethrows any error.
' The client's shadowed Url and UseDefaultCredentials share a flag, so that leaving a localhost
' endpoint clears default credentials only when the constructor turned them on.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports ZalleNor.com.dpd.cloudstage

#Disable Warning BC42105 ' Funktionsergebnis nicht für alle Codepfade vorhanden

Namespace com.dpd.cloudstage
    
    ''' <summary>
    ''' One parcel's shipping details, nested inside OrderDataType. The XmlType namespace places its
    ''' elements in the service's namespace, and that must match what the service expects or its
    ''' fields will not be recognised.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class ParcelDataType
        
        ''' <summary>
        ''' Shipping service chosen for this parcel, serialized as the ShipService child element.
        ''' </summary>
        Private shipServiceField As ShipServiceType
        
        ''' <summary>
        ''' Decimal is a value type, so an unset weight is not omitted but sent as 0.
        ''' </summary>
        Private weightField As Decimal
        
        ''' <summary>
        ''' Left as Nothing, this string element is left out of the serialized XML rather than sent
        ''' empty.
        ''' </summary>
        Private contentField As String
        
        ''' <summary>
        ''' Caller-side identifier for the parcel; like the other string members it is sent exactly
        ''' as set, with no trimming or validation here.
        ''' </summary>
        Private yourInternalIDField As String
        
        ''' <summary>
        ''' First free-text reference; Nothing omits the element.
        ''' </summary>
        Private reference1Field As String
        
        ''' <summary>
        ''' Second free-text reference, handled the same way as Reference1.
        ''' </summary>
        Private reference2Field As String
        
        ''' <summary>
        ''' Cash-on-delivery data for this parcel, serialized as the COD child element.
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
    Public Class OrderDataType
        
        ''' <summary>
        ''' Delivery address for one order entry, serialized as the ShipAddress child element.
        ''' </summary>
        Private shipAddressField As AddressType
        
        ''' <summary>
        ''' Integer default 0 is serialized when the caller never assigns a parcel shop, so 0 goes
        ''' out as the ID.
        ''' </summary>
        Private parcelShopIDField As Integer
        
        ''' <summary>
        ''' Each OrderDataType holds exactly one ParcelDataType, so an order with several parcels
        ''' needs several OrderDataType entries in setOrderRequestType.OrderDataList.
        ''' </summary>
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
    Public Class OrderSettingsType
        
        ''' <summary>
        ''' Date is a value type, so an unset ship date is sent as Date.MinValue instead of being
        ''' omitted.
        ''' </summary>
        Private shipDateField As Date
        
        ''' <summary>
        ''' Label size for the order, serialized as the LabelSize element.
        ''' </summary>
        Private labelSizeField As LabelSizeType
        
        ''' <summary>
        ''' Start position on the label sheet, serialized as the LabelStartPosition element.
        ''' </summary>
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
    Public Class setOrderRequestType
        
        ''' <summary>
        ''' Integer version sent with every setOrder call; left unset it goes out as 0.
        ''' </summary>
        Private versionField As Integer
        
        ''' <summary>
        ''' Language string passed through unchanged; Nothing omits the element.
        ''' </summary>
        Private languageField As String
        
        ''' <summary>
        ''' Partner credentials are carried in the request body itself, not in SOAP headers or HTTP
        ''' authentication.
        ''' </summary>
        Private partnerCredentialsField As PartnerCredentialType
        
        ''' <summary>
        ''' User credentials, also carried in the body alongside the partner credentials.
        ''' </summary>
        Private userCredentialsField As UserCredentialType
        
        ''' <summary>
        ''' Action the service should take with the listed orders.
        ''' </summary>
        Private orderActionField As OrderActionType
        
        ''' <summary>
        ''' Settings shared by every entry in OrderDataList, so all orders in one request use the
        ''' same ship date and label layout.
        ''' </summary>
        Private orderSettingsField As OrderSettingsType
        
        ''' <summary>
        ''' Backing array for OrderDataList; it stays Nothing until assigned.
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
                ' The XmlArrayItem attribute makes this serialize as an OrderDataList wrapper with
                ' one OrderData child per element. The array reference is stored as given, so
                ' changes the caller makes to its elements before the call are what gets sent.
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
    Public Class ZipCodeRulesType
        
        ''' <summary>
        ''' Zip-code rules returned by getZipCodeRules. Every member is a String, so values come
        ''' back as the service's text and callers must parse them themselves.
        ''' </summary>
        Private countryField As String
        
        ''' <summary>
        ''' Zip code these rules apply to, as returned text.
        ''' </summary>
        Private zipCodeField As String
        
        ''' <summary>
        ''' Pickup-day information kept as the raw string from the response.
        ''' </summary>
        Private noPickupDaysField As String
        
        ''' <summary>
        ''' Express cut-off returned as text; no conversion to a time value happens here.
        ''' </summary>
        Private expressCutOffField As String
        
        ''' <summary>
        ''' Classic cut-off, likewise returned as unparsed text.
        ''' </summary>
        Private classicCutOffField As String
        
        ''' <summary>
        ''' Pickup depot value exactly as the service returns it.
        ''' </summary>
        Private pickupDepotField As String
        
        ''' <summary>
        ''' State value exactly as returned.
        ''' </summary>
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
    Public Class getZipCodeRulesResponseType
        
        ''' <summary>
        ''' Response to getZipCodeRules; the client's getZipCodeRules function returns it, and so
        ''' does getZipCodeRulesCompletedEventArgs.Result.
        ''' </summary>
        Private versionField As Integer
        
        Private languageField As String
        
        ''' <summary>
        ''' Boolean acknowledgement flag from the response; it reads False when the element is
        ''' absent, because False is the type's default.
        ''' </summary>
        Private ackField As Boolean
        
        ''' <summary>
        ''' Response timestamp; it reads Date.MinValue when the element is missing.
        ''' </summary>
        Private timeStampField As Date
        
        ''' <summary>
        ''' Rules object; Nothing when the response carries no ZipCodeRules element, so check it
        ''' before reading members.
        ''' </summary>
        Private zipCodeRulesField As ZipCodeRulesType
        
        ''' <summary>
        ''' Free-text system information returned by the service.
        ''' </summary>
        Private systemInformationField As String
        
        ''' <summary>
        ''' Error list returned by the service; when the response has no such element the array
        ''' stays Nothing, so test for Nothing before looping.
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
    Public Class getZipCodeRulesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw result array taken from InvokeCompletedEventArgs; element 0 is the deserialized
        ''' response.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, the client's completion handler, creates these.
        ''' Exception and cancelled go to the base class, which Result checks before touching the
        ''' array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getZipCodeRulesResponseType
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException if the call was
                ' cancelled, or a TargetInvocationException wrapping Error if it failed, so
                ' results(0) is only read after a successful call.
                Me.RaiseExceptionIfNecessary
                ' The web method has one return value and no out parameters, so index 0 is the
                ' only slot that holds data.
                Return CType(Me.results(0),getZipCodeRulesResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class setOrderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array for an async setOrder call, filled by OnsetOrderOperationCompleted.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only by the client's setOrder completion handler; the pattern matches the zip-code
        ''' rules event args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As setOrderResponseType
            Get
                ' Reading Result on a failed or cancelled setOrder throws here instead of
                ' returning a partial response; check Error and Cancelled first to avoid the
                ' exception.
                Me.RaiseExceptionIfNecessary
                ' Cast to setOrderResponseType; element 0 is the only return slot of setOrder.
                Return CType(Me.results(0),setOrderResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getParcelShopFinderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array for an async getParcelShopFinder call.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OngetParcelShopFinderOperationCompleted from the framework's completion
        ''' arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getParcelShopFinderResponseType
            Get
                ' Same guard as the other Result properties: error or cancellation surfaces as an
                ' exception on read.
                Me.RaiseExceptionIfNecessary
                ' Element 0 holds the getParcelShopFinder response.
                Return CType(Me.results(0),getParcelShopFinderResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getParcelLifeCycleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array for an async getParcelLifeCycle call.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OngetParcelLifeCycleOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getParcelLifeCycleResponseType
            Get
                ' Throws on error or cancellation before the array is read.
                Me.RaiseExceptionIfNecessary
                ' Element 0 holds the getParcelLifeCycle response.
                Return CType(Me.results(0),getParcelLifeCycleResponseType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getOrderStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array for an async getOrderStatus call.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OngetOrderStatusOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getOrderStatusResponseType
            Get
                ' Throws on error or cancellation before the array is read.
                Me.RaiseExceptionIfNecessary
                ' Element 0 holds the getOrderStatus response.
                Return CType(Me.results(0),getOrderStatusResponseType)
            End Get
        End Property
    End Class
    
End Namespace

Namespace com.dpd.cloud
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DPDCloudService_v1Soap", [Namespace]:="https://cloud.dpd.com/")>  _
    Public Class DPDCloudService_v1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks are created on first async use of each operation and reused
        ''' afterwards. This class sits in a different namespace from most of the message types it
        ''' uses, and the Imports at the top resolves those names.
        ''' </summary>
        Private getZipCodeRulesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private setOrderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getParcelShopFinderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getParcelLifeCycleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getOrderStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor itself switched on default credentials for a localhost
        ''' URL; any explicit set of UseDefaultCredentials makes it True, and the Url setter reads
        ''' it to decide whether to undo that automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor runs first so that Url and credential state exist before the
            ' configured endpoint is applied.
            MyBase.New
            ' The endpoint comes from application settings. Assigning through Me.Url runs the
            ' shadowed setter, but the base Url is still unset here, so the local check on the old
            ' URL is False and credentials are not touched.
            Me.Url = Global.ZalleNor.My.MySettings.Default.ZalleNor_com_dpd_cloud_DPDCloudService_v1
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed setter, which sets the flag to True,
                ' so the next line must run after it to record that the choice was automatic.
                Me.UseDefaultCredentials = true
                ' Marks default credentials as automatic, so a later move to a non-local URL turns
                ' them off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the flag is True from the start, so the Url setter never
                ' alters credentials on its own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than Overrides, so code holding this object through a base-class
        ''' reference sets the base Url directly and skips the credential logic below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, credentials were set
                ' automatically, and the new URL is not local. For example, going from
                ' localhost:8080 to a remote host clears default credentials, while the same
                ' change after the caller set UseDefaultCredentials leaves them alone.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new URL is stored after the check, because the check must see the old value
                ' in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any explicit assignment is recorded; as with Url, going through a
        ''' base-class reference bypasses that.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once True, the Url setter no longer changes credentials, whatever the caller
                ' set.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event getZipCodeRulesCompleted As getZipCodeRulesCompletedEventHandler
        
        '''<remarks/>
        Public Event setOrderCompleted As setOrderCompletedEventHandler
        
        '''<remarks/>
        Public Event getParcelShopFinderCompleted As getParcelShopFinderCompletedEventHandler
        
        '''<remarks/>
        Public Event getParcelLifeCycleCompleted As getParcelLifeCycleCompletedEventHandler
        
        '''<remarks/>
        Public Event getOrderStatusCompleted As getOrderStatusCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/getZipCodeRules", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getZipCodeRules(ByVal getZipCodeRulesRequest As getZipCodeRulesRequestType) As getZipCodeRulesResponseType
            ' Invoke serializes the request under the SOAP action and namespaces in the attribute,
            ' blocks until the reply arrives and returns the deserialized outputs. A SOAP fault or
            ' transport failure surfaces as an exception from this call.
            Dim results() As Object = Me.Invoke("getZipCodeRules", New Object() {getZipCodeRulesRequest})
            ' The wrapped response is the single return value, so it sits at index 0.
            Return CType(results(0),getZipCodeRulesResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getZipCodeRulesAsync(ByVal getZipCodeRulesRequest As getZipCodeRulesRequestType)
            ' Convenience overload that passes no user state, so this call cannot be told apart
            ' from other stateless calls in the completion event or in CancelAsync.
            Me.getZipCodeRulesAsync(getZipCodeRulesRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getZipCodeRulesAsync(ByVal getZipCodeRulesRequest As getZipCodeRulesRequestType, ByVal userState As Object)
            ' The delegate is built once and then reused for every later getZipCodeRules call on
            ' this instance.
            If (Me.getZipCodeRulesOperationCompleted Is Nothing) Then
                Me.getZipCodeRulesOperationCompleted = AddressOf Me.OngetZipCodeRulesOperationCompleted
            End If
            ' InvokeAsync returns immediately; on completion the framework calls the cached
            ' callback, which is routed through the synchronization context captured when the call
            ' started, so a UI caller gets the event on its own thread.
            Me.InvokeAsync("getZipCodeRules", New Object() {getZipCodeRulesRequest}, Me.getZipCodeRulesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the framework's completion object and converts it to the typed event args.
        ''' </summary>
        Private Sub OngetZipCodeRulesOperationCompleted(ByVal arg As Object)
            ' getZipCodeRulesCompletedEvent is the hidden backing field VB creates for the event;
            ' when nothing is subscribed, no event args are built and the result is dropped.
            If (Not (Me.getZipCodeRulesCompletedEvent) Is Nothing) Then
                ' The framework always supplies an InvokeCompletedEventArgs here, which carries
                ' results, error, cancellation and user state.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here; they travel inside the event args and are thrown
                ' only when a handler reads Result.
                RaiseEvent getZipCodeRulesCompleted(Me, New getZipCodeRulesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/setOrder", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setOrder(ByVal setOrderRequest As setOrderRequestType) As setOrderResponseType
            ' Synchronous setOrder: serializes the whole request, including credentials and every
            ' OrderDataList entry, in one SOAP call.
            Dim results() As Object = Me.Invoke("setOrder", New Object() {setOrderRequest})
            ' Cast of the single return slot to the setOrder response type.
            Return CType(results(0),setOrderResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub setOrderAsync(ByVal setOrderRequest As setOrderRequestType)
            ' Delegates to the user-state overload with Nothing.
            Me.setOrderAsync(setOrderRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub setOrderAsync(ByVal setOrderRequest As setOrderRequestType, ByVal userState As Object)
            ' Lazy, one-time creation of the setOrder completion delegate.
            If (Me.setOrderOperationCompleted Is Nothing) Then
                Me.setOrderOperationCompleted = AddressOf Me.OnsetOrderOperationCompleted
            End If
            ' Starts the setOrder call without blocking; the outcome arrives through
            ' setOrderCompleted.
            Me.InvokeAsync("setOrder", New Object() {setOrderRequest}, Me.setOrderOperationCompleted, userState)
        End Sub
        
        Private Sub OnsetOrderOperationCompleted(ByVal arg As Object)
            ' Skips building event args when setOrderCompleted has no handlers.
            If (Not (Me.setOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the framework result so handlers read a typed setOrderResponseType through
                ' Result.
                RaiseEvent setOrderCompleted(Me, New setOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/getParcelShopFinder", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getParcelShopFinder(ByVal getParcelShopFinderRequest As getParcelShopFinderRequestType) As getParcelShopFinderResponseType
            ' Synchronous getParcelShopFinder call; the response is deserialized before returning.
            Dim results() As Object = Me.Invoke("getParcelShopFinder", New Object() {getParcelShopFinderRequest})
            ' Cast of element 0 to the parcel shop finder response.
            Return CType(results(0),getParcelShopFinderResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getParcelShopFinderAsync(ByVal getParcelShopFinderRequest As getParcelShopFinderRequestType)
            ' Delegates with a Nothing user state.
            Me.getParcelShopFinderAsync(getParcelShopFinderRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getParcelShopFinderAsync(ByVal getParcelShopFinderRequest As getParcelShopFinderRequestType, ByVal userState As Object)
            ' Lazy creation of the parcel shop finder completion delegate.
            If (Me.getParcelShopFinderOperationCompleted Is Nothing) Then
                Me.getParcelShopFinderOperationCompleted = AddressOf Me.OngetParcelShopFinderOperationCompleted
            End If
            ' Non-blocking call; the result is delivered through getParcelShopFinderCompleted.
            Me.InvokeAsync("getParcelShopFinder", New Object() {getParcelShopFinderRequest}, Me.getParcelShopFinderOperationCompleted, userState)
        End Sub
        
        Private Sub OngetParcelShopFinderOperationCompleted(ByVal arg As Object)
            ' Returns without work when no handler is attached.
            If (Not (Me.getParcelShopFinderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the typed event; any error is deferred until Result is read.
                RaiseEvent getParcelShopFinderCompleted(Me, New getParcelShopFinderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/getParcelLifeCycle", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getParcelLifeCycle(ByVal getParcelLifeCycleRequest As getParcelLifeCycleRequestType) As getParcelLifeCycleResponseType
            ' Synchronous getParcelLifeCycle call.
            Dim results() As Object = Me.Invoke("getParcelLifeCycle", New Object() {getParcelLifeCycleRequest})
            ' Cast of element 0 to the life-cycle response.
            Return CType(results(0),getParcelLifeCycleResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getParcelLifeCycleAsync(ByVal getParcelLifeCycleRequest As getParcelLifeCycleRequestType)
            ' Delegates with a Nothing user state.
            Me.getParcelLifeCycleAsync(getParcelLifeCycleRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getParcelLifeCycleAsync(ByVal getParcelLifeCycleRequest As getParcelLifeCycleRequestType, ByVal userState As Object)
            ' Lazy creation of the life-cycle completion delegate.
            If (Me.getParcelLifeCycleOperationCompleted Is Nothing) Then
                Me.getParcelLifeCycleOperationCompleted = AddressOf Me.OngetParcelLifeCycleOperationCompleted
            End If
            ' Non-blocking call; the result arrives through getParcelLifeCycleCompleted.
            Me.InvokeAsync("getParcelLifeCycle", New Object() {getParcelLifeCycleRequest}, Me.getParcelLifeCycleOperationCompleted, userState)
        End Sub
        
        Private Sub OngetParcelLifeCycleOperationCompleted(ByVal arg As Object)
            ' Returns without work when no handler is attached.
            If (Not (Me.getParcelLifeCycleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the typed event; any error is deferred until Result is read.
                RaiseEvent getParcelLifeCycleCompleted(Me, New getParcelLifeCycleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/getOrderStatus", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getOrderStatus(ByVal getOrderStatusRequest As getOrderStatusRequestType) As getOrderStatusResponseType
            ' Synchronous getOrderStatus call.
            Dim results() As Object = Me.Invoke("getOrderStatus", New Object() {getOrderStatusRequest})
            ' Cast of element 0 to the order status response.
            Return CType(results(0),getOrderStatusResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getOrderStatusAsync(ByVal getOrderStatusRequest As getOrderStatusRequestType)
            ' Delegates with a Nothing user state.
            Me.getOrderStatusAsync(getOrderStatusRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getOrderStatusAsync(ByVal getOrderStatusRequest As getOrderStatusRequestType, ByVal userState As Object)
            ' Lazy creation of the order status completion delegate.
            If (Me.getOrderStatusOperationCompleted Is Nothing) Then
                Me.getOrderStatusOperationCompleted = AddressOf Me.OngetOrderStatusOperationCompleted
            End If
            ' Non-blocking call; the result arrives through getOrderStatusCompleted.
            Me.InvokeAsync("getOrderStatus", New Object() {getOrderStatusRequest}, Me.getOrderStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OngetOrderStatusOperationCompleted(ByVal arg As Object)
            ' Returns without work when no handler is attached.
            If (Not (Me.getOrderStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the typed event; any error is deferred until Result is read.
                RaiseEvent getOrderStatusCompleted(Me, New getOrderStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending async call started with the same userState; its completion event
            ' then reports Cancelled, and reading Result throws InvalidOperationException.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' With no URL set, as in the first Url assignment in the constructor, the endpoint
                ' counts as not local.
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed URL, so a
            ' bad Url value fails here before any request is sent.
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class getZipCodeRulesRequestType
        
        ''' <summary>
        ''' Request for getZipCodeRules, holding only version, language and the two credential
        ''' objects.
        ''' </summary>
        Private versionField As Integer
        
        Private languageField As String
        
        ''' <summary>
        ''' Partner credentials, serialized in the request body as in setOrderRequestType.
        ''' </summary>
        Private partnerCredentialsField As PartnerCredentialType
        
        ''' <summary>
        ''' User credentials; Nothing leaves the element out of the request.
        ''' </summary>
        Private userCredentialsField As UserCredentialType
        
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
    End Class
    
End Namespace

#Enable Warning BC42105 ' Funktionsergebnis nicht für alle Codepfade vorhanden
