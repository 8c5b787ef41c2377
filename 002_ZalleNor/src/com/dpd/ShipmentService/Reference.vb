' Wraps one SOAP operation, storeOrders, in a client class and declares the XML-serializable types
' for its header and its response. A caller sets authenticationValue so it travels as the SOAP
' header, then calls storeOrders, which blocks, or storeOrdersAsync, whose outcome comes back
' through the storeOrdersCompleted event. The reply is deserialized into storeOrdersResponse,
' which wraps a storeOrdersResponseType holding an optional output document and zero or more
' shipmentResponse entries with parcel information and faults. The client also ties
' UseDefaultCredentials to the endpoint Url, turning them on only for a localhost endpoint on port
' 1024 or higher unless the caller set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace com.dpd.ShipmentService
    
    ''' <summary>
    ''' SOAP client for the ShipmentService 4.4 binding. The base SoapHttpClientProtocol does the
    ''' HTTP transport, builds the envelope and runs the XmlSerializer. This class adds the header
    ''' property, the storeOrders operation in blocking and async forms, and the bookkeeping that
    ''' keeps default credentials in step with the endpoint. DebuggerStepThrough makes the debugger
    ''' step over these members during stepping.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ShipmentService-Public_4_4_SOAP", [Namespace]:="http://dpd.com/common/service/ShipmentService/4.4")>  _
    Public Class ShipmentServicePublic_4_4
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing field for the header object named by the SoapHeader attribute on storeOrders.
        ''' Whatever it references when a call starts is serialized into that request's header.
        ''' While it is Nothing, no authentication header is written.
        ''' </summary>
        Private authenticationValueField As authentication
        
        ''' <summary>
        ''' Callback handed to InvokeAsync. It is created on the first async call and then reused,
        ''' so every async completion goes through OnstoreOrdersOperationCompleted.
        ''' </summary>
        Private storeOrdersOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the current UseDefaultCredentials value counts as the caller's choice.
        ''' While it is False, the Url setter may turn default credentials off when the endpoint
        ''' moves from a local address to a remote one. Once it is True, Url changes never touch the
        ''' setting.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from settings through the overriding Url setter. Only after that does
        ''' it choose credentials, because the choice depends on whether the stored endpoint is
        ''' local.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' My.MySettings supplies the address from the application's settings, so the endpoint
            ' can be changed in configuration rather than in code.
            Me.Url = My.MySettings.Default.ZalleNor_com_dpd_ShipmentService_ShipmentService_Public_3_2
            ' Example: a localhost endpoint on port 8080 is local, so default credentials are
            ' switched on automatically. A remote host, or localhost on port 80, leaves them at
            ' the base default.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through Me.UseDefaultCredentials sets the explicit flag to True as a side
                ' effect. That is why the next line must come after this one: it marks the choice
                ' as automatic again. If the two lines were swapped, the flag would stay True and
                ' a later move to a remote Url would keep the default credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, the current credential setting is treated as fixed, so
                ' later Url changes leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The header sent with storeOrders. The same object is reused for every request made
        ''' through this client until another one is assigned, so set or replace it before any call
        ''' that needs different credentials.
        ''' </summary>
        Public Property authenticationValue() As authentication
            Get
                Return Me.authenticationValueField
            End Get
            Set
                Me.authenticationValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base Url so that changing the endpoint can also adjust default credentials.
        ''' All endpoint changes, including the constructor's, pass through this setter.
        ''' </summary>
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three tests hold: the old Url is
                ' local, the credential choice is still automatic, and the new Url is not local.
                ' AndAlso stops at the first False test, so the new value is parsed only when the
                ' first two tests pass. In that case a relative or malformed string throws here,
                ' before the stored Url changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' MyBase is used on purpose, so the explicit flag stays False. Going through
                    ' Me.UseDefaultCredentials would record this automatic change as the caller's
                    ' choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the check, because the check has to read
                ' the old address that is still in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even one that repeats the current value, marks the choice as explicit.
        ''' After that, the Url setter never changes it.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set after the base assignment. From here on, moving the endpoint between local
                ' and remote addresses keeps whatever the caller chose.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised when a storeOrdersAsync call finishes and at least one handler is attached.
        ''' Handlers receive the completion's results, error, cancelled flag and user state, wrapped
        ''' in storeOrdersCompletedEventArgs.
        ''' </summary>
        Public Event storeOrdersCompleted As storeOrdersCompletedEventHandler
        
        ''' <summary>
        ''' Sends one storeOrders request and blocks until the reply arrives. Bare parameter style
        ''' makes the argument the SOAP body element itself, named storeOrders in the types
        ''' namespace. The reply body element, storeOrdersResponse, becomes the return value. The
        ''' SoapHeader attribute attaches the authenticationValue property to the outgoing header. A
        ''' SOAP fault comes back as a SoapException, and transport failures are thrown as well.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("authenticationValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://dpd.com/common/service/ShipmentService/4.4/storeOrders", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function storeOrders(<System.Xml.Serialization.XmlElementAttribute("storeOrders", [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")> ByVal storeOrders1 As storeOrders) As <System.Xml.Serialization.XmlElementAttribute("storeOrdersResponse", [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")> storeOrdersResponse
            ' Invoke finds this method's SOAP metadata by the name string, so the string must
            ' match the method name exactly. It returns the reply's values as an object array.
            Dim results() As Object = Me.Invoke("storeOrders", New Object() {storeOrders1})
            ' With Bare style the whole response element is the only value, so it is in slot 0.
            ' CType converts it back to the declared type.
            Return CType(results(0),storeOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Overload with no user state: it passes Nothing, so the completion carries no state to
        ''' tell this call apart from others.
        ''' </summary>
        Public Overloads Sub storeOrdersAsync(ByVal storeOrders1 As storeOrders)
            Me.storeOrdersAsync(storeOrders1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call and returns at once; the outcome arrives later through
        ''' storeOrdersCompleted. userState is handed back with the completion and is the key
        ''' CancelAsync uses, so give each overlapping call its own object.
        ''' </summary>
        Public Overloads Sub storeOrdersAsync(ByVal storeOrders1 As storeOrders, ByVal userState As Object)
            ' Creates the delegate lazily on the first async call and keeps it in the field for
            ' reuse.
            If (Me.storeOrdersOperationCompleted Is Nothing) Then
                Me.storeOrdersOperationCompleted = AddressOf Me.OnstoreOrdersOperationCompleted
            End If
            ' Uses the same operation name as the blocking path, so the same SOAP metadata and
            ' header handling apply.
            Me.InvokeAsync("storeOrders", New Object() {storeOrders1}, Me.storeOrdersOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the base class finishes an async call. storeOrdersCompletedEvent is the hidden
        ''' delegate field that VB creates for the event. Checking it first skips building the
        ''' arguments when no one is listening, and in that case the result, including any error, is
        ''' discarded.
        ''' </summary>
        Private Sub OnstoreOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.storeOrdersCompletedEvent) Is Nothing) Then
                ' The completion arrives typed as Object. The base class passes
                ' InvokeCompletedEventArgs, whose Results array holds the response and whose Error
                ' is set if the call failed.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' RaiseEvent calls each attached handler in turn on the current thread. An
                ' exception thrown by a handler leaves this callback.
                RaiseEvent storeOrdersCompleted(Me, New storeOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base implementation to cancel the pending call that was started with the
        ''' same userState object. Shadows hides the base member by name, so callers using a
        ''' ShipmentServicePublic_4_4 variable reach this one.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False without any attempt to parse it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri requires an absolute address. A relative or malformed string throws
            ' UriFormatException, which reaches whichever caller asked: the constructor or the Url
            ' setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port is either the explicit port or the scheme's default, so URLs that rely on the
            ' default port fail the 1024 test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' The authentication header. Deriving from SoapHeader is what lets the client place it in the
    ''' envelope header. XmlRoot and the anonymous XmlType put the authentication element in the
    ''' Authentication 2.0 namespace. IsNullable False means it is never written as an xsi:nil
    ''' element.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://dpd.com/common/service/types/Authentication/2.0"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://dpd.com/common/service/types/Authentication/2.0", IsNullable:=false)>  _
    Public Class authentication
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Written as the unqualified delisId child of the header. This class does no checking, and
        ''' a Nothing value leaves the element out.
        ''' </summary>
        Private delisIdField As String
        
        ''' <summary>
        ''' The token string sent in the header of every call made while this object is assigned to
        ''' the client.
        ''' </summary>
        Private authTokenField As String
        
        ''' <summary>
        ''' Optional string. If it is left Nothing, no messageLanguage element is written.
        ''' </summary>
        Private messageLanguageField As String
        
        ''' <summary>
        ''' Unqualified form writes child elements with no namespace, while the enclosing element
        ''' carries the type's namespace. Every element in this document follows the same rule, so
        ''' any added member needs it too to match the expected shape.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property delisId() As String
            Get
                Return Me.delisIdField
            End Get
            Set
                Me.delisIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property authToken() As String
            Get
                Return Me.authTokenField
            End Get
            Set
                Me.authTokenField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property messageLanguage() As String
            Get
                Return Me.messageLanguageField
            End Get
            Set
                Me.messageLanguageField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One fault entry, made of a code string and a message string. A response can carry these
    ''' inside shipmentResponse.faults, so a call that returns normally may still report failures
    ''' there and must be checked.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class faultCodeType
        
        Private faultCodeField As String
        
        Private messageField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property faultCode() As String
            Get
                Return Me.faultCodeField
            End Get
            Set
                Me.faultCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Per-parcel result: a label number string, a reference string and zero or more output
    ''' documents.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class parcelInformationType
        
        Private parcelLabelNumberField As String
        
        Private dpdReferenceField As String
        
        ''' <summary>
        ''' XmlElement on an array writes each item as its own repeated output element, with no
        ''' wrapper element. A Nothing array writes none, so check for Nothing before looping over a
        ''' received value.
        ''' </summary>
        Private outputField() As OutputType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parcelLabelNumber() As String
            Get
                Return Me.parcelLabelNumberField
            End Get
            Set
                Me.parcelLabelNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dpdReference() As String
            Get
                Return Me.dpdReferenceField
            End Get
            Set
                Me.dpdReferenceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("output", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property output() As OutputType()
            Get
                Return Me.outputField
            End Get
            Set
                Me.outputField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A document pairing a format value with raw bytes. The format tells the reader how to
    ''' interpret the content bytes.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class OutputType
        
        Private formatField As OutputFormatType
        
        Private contentField() As Byte
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property format() As OutputFormatType
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataType base64Binary sends the bytes as base64 text, where every 3 bytes become 4
        ''' characters. A 30000-byte label therefore takes 40000 characters in the XML. On reading,
        ''' the serializer decodes the text back into bytes, which can be written to a file
        ''' unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property content() As Byte()
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result for one shipment: two identifier strings as received, plus parcelInformation and
    ''' faults. Both of those are repeated unwrapped elements, and either array may be Nothing when
    ''' the reply has no such elements.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class shipmentResponse
        
        Private identificationNumberField As String
        
        Private mpsIdField As String
        
        ''' <summary>
        ''' Each item becomes a parcelInformation element, written in array order.
        ''' </summary>
        Private parcelInformationField() As parcelInformationType
        
        ''' <summary>
        ''' Faults are carried as data here, next to any parcel information, rather than as a SOAP
        ''' fault.
        ''' </summary>
        Private faultsField() As faultCodeType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property identificationNumber() As String
            Get
                Return Me.identificationNumberField
            End Get
            Set
                Me.identificationNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mpsId() As String
            Get
                Return Me.mpsIdField
            End Get
            Set
                Me.mpsIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("parcelInformation", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parcelInformation() As parcelInformationType()
            Get
                Return Me.parcelInformationField
            End Get
            Set
                Me.parcelInformationField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("faults", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property faults() As faultCodeType()
            Get
                Return Me.faultsField
            End Get
            Set
                Me.faultsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Body of the reply: a single optional output document and zero or more shipmentResponses
    ''' elements.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class storeOrdersResponseType
        
        ''' <summary>
        ''' A single OutputType, unlike the output array held by each parcelInformationType.
        ''' </summary>
        Private outputField As OutputType
        
        ''' <summary>
        ''' Each item is read from its own shipmentResponses element. The array stays Nothing-able
        ''' when the reply has none.
        ''' </summary>
        Private shipmentResponsesField() As shipmentResponse
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property output() As OutputType
            Get
                Return Me.outputField
            End Get
            Set
                Me.outputField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("shipmentResponses", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property shipmentResponses() As shipmentResponse()
            Get
                Return Me.shipmentResponsesField
            End Get
            Set
                Me.shipmentResponsesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The type that storeOrders returns. The data sits one level down, so callers read orderResult
    ''' first, and orderResult can itself be Nothing if the reply lacks that element.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class storeOrdersResponse
        
        Private orderResultField As storeOrdersResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property orderResult() As storeOrdersResponseType
            Get
                Return Me.orderResultField
            End Get
            Set
                Me.orderResultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One extra line of a customs invoice. Each numeric member has a matching Specified flag,
    ''' because an Integer or Long cannot be Nothing to mark that it is absent. The serializer
    ''' writes the element only when the flag is True and sets the flag when it reads the element.
    ''' String members need no flag, since Nothing simply leaves them out.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class additionalInvoiceLine
        
        ''' <summary>
        ''' Example: quantityItems works the same way. Setting it to 5 while quantityItemsSpecified
        ''' stays False sends nothing; setting the flag to True sends 5.
        ''' </summary>
        Private customsInvoicePositionField As Integer
        
        'check if element is specified
        Private customsInvoicePositionFieldSpecified As Boolean
        
        Private quantityItemsField As Integer
        
        'check if element is specified
        Private quantityItemsFieldSpecified As Boolean
        
        Private customsContentField As String
        
        Private customsTarifField As String
        
        ''' <summary>
        ''' A Long rather than an Integer, but it follows the same rule: customsAmountLineSpecified
        ''' must be True for the value to be sent.
        ''' </summary>
        Private customsAmountLineField As Long
        
        'check if element is specified
        Private customsAmountLineFieldSpecified As Boolean
        
        ''' <summary>
        ''' An Integer here, while international.customsOrigin is a String, so copying between the
        ''' two needs a conversion.
        ''' </summary>
        Private customsOriginField As Integer
        
        'check if element is specified
        Private customsOriginFieldSpecified As Boolean
        
        Private customsNetWeightField As Integer
        
        'check if element is specified
        Private customsNetWeightFieldSpecified As Boolean
        
        Private customsGrossWeightField As Integer
        
        'check if element is specified
        Private customsGrossWeightFieldSpecified As Boolean
        
        Private productFabricCompositionField As String
        
        Private productCodeField As String
        
        Private productShortDescriptionField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsInvoicePosition() As Integer
            Get
                Return Me.customsInvoicePositionField
            End Get
            Set
                Me.customsInvoicePositionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer pairs the flag with its
        ''' value by the name pattern member plus Specified. If either name changes, the pairing is
        ''' lost and the value is always written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsInvoicePositionSpecified() As Boolean
            Get
                Return Me.customsInvoicePositionFieldSpecified
            End Get
            Set
                Me.customsInvoicePositionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property quantityItems() As Integer
            Get
                Return Me.quantityItemsField
            End Get
            Set
                Me.quantityItemsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pairing as above, for quantityItems.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property quantityItemsSpecified() As Boolean
            Get
                Return Me.quantityItemsFieldSpecified
            End Get
            Set
                Me.quantityItemsFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsContent() As String
            Get
                Return Me.customsContentField
            End Get
            Set
                Me.customsContentField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsTarif() As String
            Get
                Return Me.customsTarifField
            End Get
            Set
                Me.customsTarifField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsAmountLine() As Long
            Get
                Return Me.customsAmountLineField
            End Get
            Set
                Me.customsAmountLineField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pairing, for customsAmountLine.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsAmountLineSpecified() As Boolean
            Get
                Return Me.customsAmountLineFieldSpecified
            End Get
            Set
                Me.customsAmountLineFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsOrigin() As Integer
            Get
                Return Me.customsOriginField
            End Get
            Set
                Me.customsOriginField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pairing, for customsOrigin.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsOriginSpecified() As Boolean
            Get
                Return Me.customsOriginFieldSpecified
            End Get
            Set
                Me.customsOriginFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsNetWeight() As Integer
            Get
                Return Me.customsNetWeightField
            End Get
            Set
                Me.customsNetWeightField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pairing, for customsNetWeight.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsNetWeightSpecified() As Boolean
            Get
                Return Me.customsNetWeightFieldSpecified
            End Get
            Set
                Me.customsNetWeightFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsGrossWeight() As Integer
            Get
                Return Me.customsGrossWeightField
            End Get
            Set
                Me.customsGrossWeightField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pairing, for customsGrossWeight.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsGrossWeightSpecified() As Boolean
            Get
                Return Me.customsGrossWeightFieldSpecified
            End Get
            Set
                Me.customsGrossWeightFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property productFabricComposition() As String
            Get
                Return Me.productFabricCompositionField
            End Get
            Set
                Me.productFabricCompositionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property productCode() As String
            Get
                Return Me.productCodeField
            End Get
            Set
                Me.productCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property productShortDescription() As String
            Get
                Return Me.productShortDescriptionField
            End Get
            Set
                Me.productShortDescriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Customs and cross-border data. Value-typed members without a Specified partner, parcelType
    ''' and customsAmount, are always serialized, so their defaults of False and 0 are sent when
    ''' left unset. Members with a partner are sent only when the flag is True. The two commercial
    ''' invoice parties are address objects and are omitted when Nothing.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>  _
    Public Class international
        
        ''' <summary>
        ''' A Boolean with no Specified flag. It is always serialized, so an object left unset sends
        ''' false.
        ''' </summary>
        Private parcelTypeField As Boolean
        
        ''' <summary>
        ''' A Long with no Specified flag, sent as 0 unless assigned. customsCurrency beside it is a
        ''' free string with no check against this amount.
        ''' </summary>
        Private customsAmountField As Long
        
        Private customsCurrencyField As String
        
        ''' <summary>
        ''' Unlike customsAmount, this value is sent only when customsAmountExportSpecified is True.
        ''' </summary>
        Private customsAmountExportField As Long
        
        'check if element is specified
        Private customsAmountExportFieldSpecified As Boolean
        
        Private customsCurrencyExportField As String
        
        Private customsTermsField As internationalCustomsTerms
        
        Private customsPaperField As String
        
        ''' <summary>
        ''' A Boolean paired with customsEnclosureSpecified. Both True and False reach the service
        ''' only when the flag is set.
        ''' </summary>
        Private customsEnclosureField As Boolean
        
        'check if element is specified
        Private customsEnclosureFieldSpecified As Boolean
        
        Private customsInvoiceField As String
        
        ''' <summary>
        ''' Held as an Integer rather than a date type, so the caller must encode the value in
        ''' whatever form the service expects. It is sent only when customsInvoiceDateSpecified is
        ''' True.
        ''' </summary>
        Private customsInvoiceDateField As Integer
        
        'check if element is specified
        Private customsInvoiceDateFieldSpecified As Boolean
        
        Private customsOriginField As String
        
        Private customsOrderField As String
        
        ''' <summary>
        ''' Paired with linehaulSpecified. Without the flag the element is left out, whatever value
        ''' it holds.
        ''' </summary>
        Private linehaulField As internationalLinehaul
        
        'check if element is specified
        Private linehaulFieldSpecified As Boolean
        
        Private shipMrnField As String
        
        ''' <summary>
        ''' Paired with collectiveCustomsClearanceSpecified, so False is sent only when the flag is
        ''' True.
        ''' </summary>
        Private collectiveCustomsClearanceField As Boolean
        
        'check if element is specified
        Private collectiveCustomsClearanceFieldSpecified As Boolean
        
        Private invoicePositionField As Integer
        
        'check if element is specified
        Private invoicePositionFieldSpecified As Boolean
        
        Private comment1Field As String
        
        Private comment2Field As String
        
        ''' <summary>
        ''' Sent only when numberOfArticleSpecified is True, so a count of 0 also needs the flag.
        ''' </summary>
        Private numberOfArticleField As Integer
        
        'check if element is specified
        Private numberOfArticleFieldSpecified As Boolean
        
        Private countryRegistrationNumberField As String
        
        Private commercialInvoiceConsigneeVatNumberField As String
        
        ''' <summary>
        ''' The consignee uses addressWithBusinessUnit, while the consignor is typed as the base
        ''' address. Because addressWithBusinessUnit derives from address, the consignor property
        ''' can also hold one, and the serializer then marks that element with xsi:type.
        ''' </summary>
        Private commercialInvoiceConsigneeField As addressWithBusinessUnit
        
        Private commercialInvoiceConsignorVatNumberField As String
        
        Private commercialInvoiceConsignorField As address
        
        ''' <summary>
        ''' Written as repeated additionalInvoiceLines elements, one per array item, in array order.
        ''' </summary>
        Private additionalInvoiceLinesField() As additionalInvoiceLine
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parcelType() As Boolean
            Get
                Return Me.parcelTypeField
            End Get
            Set
                Me.parcelTypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsAmount() As Long
            Get
                Return Me.customsAmountField
            End Get
            Set
                Me.customsAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsCurrency() As String
            Get
                Return Me.customsCurrencyField
            End Get
            Set
                Me.customsCurrencyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsAmountExport() As Long
            Get
                Return Me.customsAmountExportField
            End Get
            Set
                Me.customsAmountExportField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsAmountExportSpecified() As Boolean
            Get
                Return Me.customsAmountExportFieldSpecified
            End Get
            Set
                Me.customsAmountExportFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsCurrencyExport() As String
            Get
                Return Me.customsCurrencyExportField
            End Get
            Set
                Me.customsCurrencyExportField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsTerms() As internationalCustomsTerms
            Get
                Return Me.customsTermsField
            End Get
            Set
                Me.customsTermsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsPaper() As String
            Get
                Return Me.customsPaperField
            End Get
            Set
                Me.customsPaperField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsEnclosure() As Boolean
            Get
                Return Me.customsEnclosureField
            End Get
            Set
                Me.customsEnclosureField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsEnclosureSpecified() As Boolean
            Get
                Return Me.customsEnclosureFieldSpecified
            End Get
            Set
                Me.customsEnclosureFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsInvoice() As String
            Get
                Return Me.customsInvoiceField
            End Get
            Set
                Me.customsInvoiceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsInvoiceDate() As Integer
            Get
                Return Me.customsInvoiceDateField
            End Get
            Set
                Me.customsInvoiceDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property customsInvoiceDateSpecified() As Boolean
            Get
                Return Me.customsInvoiceDateFieldSpecified
            End Get
            Set
                Me.customsInvoiceDateFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsOrigin() As String
            Get
                Return Me.customsOriginField
            End Get
            Set
                Me.customsOriginField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property customsOrder() As String
            Get
                Return Me.customsOrderField
            End Get
            Set
                Me.customsOrderField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property linehaul() As internationalLinehaul
            Get
                Return Me.linehaulField
            End Get
            Set
                Me.linehaulField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property linehaulSpecified() As Boolean
            Get
                Return Me.linehaulFieldSpecified
            End Get
            Set
                Me.linehaulFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property shipMrn() As String
            Get
                Return Me.shipMrnField
            End Get
            Set
                Me.shipMrnField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property collectiveCustomsClearance() As Boolean
            Get
                Return Me.collectiveCustomsClearanceField
            End Get
            Set
                Me.collectiveCustomsClearanceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property collectiveCustomsClearanceSpecified() As Boolean
            Get
                Return Me.collectiveCustomsClearanceFieldSpecified
            End Get
            Set
                Me.collectiveCustomsClearanceFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property invoicePosition() As Integer
            Get
                Return Me.invoicePositionField
            End Get
            Set
                Me.invoicePositionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property invoicePositionSpecified() As Boolean
            Get
                Return Me.invoicePositionFieldSpecified
            End Get
            Set
                Me.invoicePositionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property comment1() As String
            Get
                Return Me.comment1Field
            End Get
            Set
                Me.comment1Field = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property comment2() As String
            Get
                Return Me.comment2Field
            End Get
            Set
                Me.comment2Field = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property numberOfArticle() As Integer
            Get
                Return Me.numberOfArticleField
            End Get
            Set
                Me.numberOfArticleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property numberOfArticleSpecified() As Boolean
            Get
                Return Me.numberOfArticleFieldSpecified
            End Get
            Set
                Me.numberOfArticleFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property countryRegistrationNumber() As String
            Get
                Return Me.countryRegistrationNumberField
            End Get
            Set
                Me.countryRegistrationNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property commercialInvoiceConsigneeVatNumber() As String
            Get
                Return Me.commercialInvoiceConsigneeVatNumberField
            End Get
            Set
                Me.commercialInvoiceConsigneeVatNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property commercialInvoiceConsignee() As addressWithBusinessUnit
            Get
                Return Me.commercialInvoiceConsigneeField
            End Get
            Set
                Me.commercialInvoiceConsigneeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property commercialInvoiceConsignorVatNumber() As String
            Get
                Return Me.commercialInvoiceConsignorVatNumberField
            End Get
            Set
                Me.commercialInvoiceConsignorVatNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property commercialInvoiceConsignor() As address
            Get
                Return Me.commercialInvoiceConsignorField
            End Get
            Set
                Me.commercialInvoiceConsignorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("additionalInvoiceLines", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property additionalInvoiceLines() As additionalInvoiceLine()
            Get
                Return Me.additionalInvoiceLinesField
            End Get
            Set
                Me.additionalInvoiceLinesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' An address extended with a business unit number. XmlInclude registers addressWithType as a
    ''' known subtype. An instance of it stored where this type is expected is therefore written
    ''' with xsi:type and read back as that subtype.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(addressWithType))>  _
    Public Class addressWithBusinessUnit
        Inherits address
        
        ''' <summary>
        ''' Sent only when businessUnitSpecified is True, so a business unit of 0 also needs the
        ''' flag to reach the service.
        ''' </summary>
        Private businessUnitField As Integer
        
        'check if element is specified
        Private businessUnitFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property businessUnit() As Integer
            Get
                Return Me.businessUnitField
            End Get
            Set
                Me.businessUnitField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML. Its name must stay businessUnit plus Specified
        ''' for the serializer to pair it with the value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property businessUnitSpecified() As Boolean
            Get
                Return Me.businessUnitFieldSpecified
            End Get
            Set
                Me.businessUnitFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
