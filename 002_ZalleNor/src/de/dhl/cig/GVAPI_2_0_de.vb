' Client proxy for a SOAP shipping web service that is reached over HTTP. Each remote operation
' comes in up to three parts. A blocking function calls Invoke and casts the first result. An
' asynchronous pair calls InvokeAsync and caches one completion delegate per operation in a field.
' A private handler turns the framework's InvokeCompletedEventArgs into that operation's own event
' args and raises its event. The object held by Authentification is sent as a SOAP header with
' every operation except getVersion. The constructor takes the endpoint from application settings.
' The shadowed Url and UseDefaultCredentials properties track whether Windows default credentials
' were switched on automatically for a localhost endpoint, so that they can be switched off again
' when the endpoint moves away from localhost.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.dhl.cig
    
    ''' <summary>
    ''' Binding name and namespace tie every operation below to the service's SOAP 1.1 binding. The
    ''' XmlInclude entries let the serializer recognise ReceiverTypeType, ShipperTypeType and
    ''' ShipmentDetailsType when such an instance appears where a base type is declared; without
    ''' them, serializing such a request would fail.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GKV3XAPISOAP11Binding", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReceiverTypeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipperTypeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ShipmentDetailsType))>  _
    Public Class GVAPI_2_0_de
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the header object for the operations marked SoapHeader("Authentification"). That
        ''' attribute names the public property by string, so the property name must stay in step
        ''' with it. If this is Nothing when an operation is called, no credentials header goes with
        ''' the request.
        ''' </summary>
        Private authentificationField As AuthentificationType
        
        ''' <summary>
        ''' Each callback field below starts as Nothing and is filled on the first asynchronous call
        ''' of its operation. Later calls reuse the same delegate instead of allocating a new one
        ''' each time.
        ''' </summary>
        Private createShipmentOrderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private validateShipmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private deleteShipmentOrderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private doManifestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLabelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getExportDocOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getManifestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updateShipmentOrderOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on by the constructor because of a
        ''' localhost endpoint. It becomes True once a caller sets UseDefaultCredentials, or when
        ''' the constructor sees a non-local endpoint. The Url setter reads it to decide whether it
        ''' may switch credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter. At this point MyBase.Url is still empty, so
            ' IsLocalFileSystemWebService returns False there and the setter leaves credentials
            ' alone.
            Me.Url = My.MySettings.Default.ZalleNor_de_dhl_cig_GVAPI_2_0_de
            ' Example: a settings value pointing at localhost on port 8080 turns default
            ' credentials on and leaves the flag False, marking them as automatic. A remote host,
            ' or localhost on port 80, takes the Else branch instead, where the flag is set True
            ' and credentials stay as the base class left them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Sets the shadowed property, which sets the flag to True. The next line must
                ' therefore come after it, to put the flag back to False.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Set this before calling any operation that carries the header. The same object is
        ''' serialized on every later call until it is replaced.
        ''' </summary>
        Public Property Authentification() As AuthentificationType
            Get
                Return Me.authentificationField
            End Get
            Set
                Me.authentificationField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can undo automatic default
        ''' credentials. Code that reaches this object through a SoapHttpClientProtocol reference
        ''' uses the base property and skips this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. The current endpoint is local, credentials were
                ' not set explicitly, and the new endpoint is not local. Example: the constructor
                ' picked localhost on port 8080, then Url is set to a remote host, so default
                ' credentials are turned off. Had the caller set UseDefaultCredentials = True in
                ' between, the flag would be True and they would stay on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the explicit flag is not flipped. A
                    ' later move back to a local URL therefore does not switch credentials on
                    ' again.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment by a caller, True or False, counts as explicit. From then on the
                ' Url setter never changes credentials.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only through the matching On...OperationCompleted handler, once per asynchronous
        ''' call. It is not raised when no handler is attached at completion time.
        ''' </summary>
        Public Event createShipmentOrderCompleted As createShipmentOrderCompletedEventHandler
        
        Public Event validateShipmentCompleted As validateShipmentCompletedEventHandler
        
        Public Event deleteShipmentOrderCompleted As deleteShipmentOrderCompletedEventHandler
        
        Public Event doManifestCompleted As doManifestCompletedEventHandler
        
        Public Event getLabelCompleted As getLabelCompletedEventHandler
        
        Public Event getVersionCompleted As getVersionCompletedEventHandler
        
        Public Event getExportDocCompleted As getExportDocCompletedEventHandler
        
        Public Event getManifestCompleted As getManifestCompletedEventHandler
        
        Public Event updateShipmentOrderCompleted As updateShipmentOrderCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal with Bare parameters: the request object itself becomes the SOAP body
        ''' element, with no wrapper element named after the method. The SoapAction sent is
        ''' urn:createShipmentOrder.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:createShipmentOrder", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function createShipmentOrder(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal CreateShipmentOrderRequest As CreateShipmentOrderRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateShipmentOrderResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> CreateShipmentOrderResponse
            ' Invoke serializes the request and posts it to Url, then deserializes the reply. It
            ' blocks until the reply arrives. A SOAP fault from the service is thrown as an
            ' exception here instead of being returned. results(0) is the deserialized response
            ' body.
            Dim results() As Object = Me.Invoke("createShipmentOrder", New Object() {CreateShipmentOrderRequest})
            Return CType(results(0),CreateShipmentOrderResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state. The completed event then cannot tell this call apart
        ''' from others of the same operation, and CancelAsync cannot single it out by a state
        ''' object.
        ''' </summary>
        Public Overloads Sub createShipmentOrderAsync(ByVal CreateShipmentOrderRequest As CreateShipmentOrderRequest)
            Me.createShipmentOrderAsync(CreateShipmentOrderRequest, Nothing)
        End Sub
        
        Public Overloads Sub createShipmentOrderAsync(ByVal CreateShipmentOrderRequest As CreateShipmentOrderRequest, ByVal userState As Object)
            ' Lazy creation: the delegate is bound once and then stored. A Nothing check is enough
            ' because the field is never reset.
            If (Me.createShipmentOrderOperationCompleted Is Nothing) Then
                Me.createShipmentOrderOperationCompleted = AddressOf Me.OncreateShipmentOrderOperationCompleted
            End If
            ' Returns at once. When the call finishes, the framework posts the callback to the
            ' synchronization context captured at this point, so a handler started from a UI
            ' thread runs back on that thread. userState is carried through unchanged to the event
            ' args.
            Me.InvokeAsync("createShipmentOrder", New Object() {CreateShipmentOrderRequest}, Me.createShipmentOrderOperationCompleted, userState)
        End Sub
        
        Private Sub OncreateShipmentOrderOperationCompleted(ByVal arg As Object)
            ' createShipmentOrderCompletedEvent is the hidden delegate field that Visual Basic
            ' creates for the event. Nothing means no subscribers, and then the result, including
            ' any error, is silently dropped.
            If (Not (Me.createShipmentOrderCompletedEvent) Is Nothing) Then
                ' The framework always passes InvokeCompletedEventArgs to this callback. The cast
                ' copies the result array, the error, the cancel flag and the user state into the
                ' operation-specific args below.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent createShipmentOrderCompleted(Me, New createShipmentOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:validateShipment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function validateShipment(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal ValidateShipmentOrderRequest As ValidateShipmentOrderRequest) As <System.Xml.Serialization.XmlElementAttribute("ValidateShipmentResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ValidateShipmentResponse
            ' Same flow as createShipmentOrder. Note that the request parameter type is
            ' ValidateShipmentOrderRequest, while the SOAP action and the response element use the
            ' name validateShipment.
            Dim results() As Object = Me.Invoke("validateShipment", New Object() {ValidateShipmentOrderRequest})
            Return CType(results(0),ValidateShipmentResponse)
        End Function
        
        Public Overloads Sub validateShipmentAsync(ByVal ValidateShipmentOrderRequest As ValidateShipmentOrderRequest)
            Me.validateShipmentAsync(ValidateShipmentOrderRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate is cached in validateShipmentOperationCompleted, so it is
        ''' separate from the other operations. Pending calls of different operations complete
        ''' through their own handlers.
        ''' </summary>
        Public Overloads Sub validateShipmentAsync(ByVal ValidateShipmentOrderRequest As ValidateShipmentOrderRequest, ByVal userState As Object)
            If (Me.validateShipmentOperationCompleted Is Nothing) Then
                Me.validateShipmentOperationCompleted = AddressOf Me.OnvalidateShipmentOperationCompleted
            End If
            Me.InvokeAsync("validateShipment", New Object() {ValidateShipmentOrderRequest}, Me.validateShipmentOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidateShipmentOperationCompleted(ByVal arg As Object)
            ' Without subscribers to validateShipmentCompleted, the outcome of an asynchronous
            ' validation is discarded.
            If (Not (Me.validateShipmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validateShipmentCompleted(Me, New validateShipmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Carries the Authentification header like the other order operations. The request body
        ''' element is DeleteShipmentOrderRequest in the service namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:deleteShipmentOrder", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function deleteShipmentOrder(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal DeleteShipmentOrderRequest As DeleteShipmentOrderRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteShipmentOrderResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> DeleteShipmentOrderResponse
            ' Blocks until the delete reply arrives. Transport failures and SOAP faults surface as
            ' exceptions from Invoke rather than in the response object.
            Dim results() As Object = Me.Invoke("deleteShipmentOrder", New Object() {DeleteShipmentOrderRequest})
            Return CType(results(0),DeleteShipmentOrderResponse)
        End Function
        
        Public Overloads Sub deleteShipmentOrderAsync(ByVal DeleteShipmentOrderRequest As DeleteShipmentOrderRequest)
            Me.deleteShipmentOrderAsync(DeleteShipmentOrderRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Any userState given here is handed back in deleteShipmentOrderCompletedEventArgs. A
        ''' caller can use it to match a completion to the request that caused it.
        ''' </summary>
        Public Overloads Sub deleteShipmentOrderAsync(ByVal DeleteShipmentOrderRequest As DeleteShipmentOrderRequest, ByVal userState As Object)
            If (Me.deleteShipmentOrderOperationCompleted Is Nothing) Then
                Me.deleteShipmentOrderOperationCompleted = AddressOf Me.OndeleteShipmentOrderOperationCompleted
            End If
            Me.InvokeAsync("deleteShipmentOrder", New Object() {DeleteShipmentOrderRequest}, Me.deleteShipmentOrderOperationCompleted, userState)
        End Sub
        
        Private Sub OndeleteShipmentOrderOperationCompleted(ByVal arg As Object)
            ' Checks the hidden backing field of deleteShipmentOrderCompleted. If no handler is
            ' attached, the completed call has no visible effect.
            If (Not (Me.deleteShipmentOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent deleteShipmentOrderCompleted(Me, New deleteShipmentOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:doManifest", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function doManifest(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal DoManifestRequest As DoManifestRequest) As <System.Xml.Serialization.XmlElementAttribute("DoManifestResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> DoManifestResponse
            ' Blocking manifest call. The returned DoManifestResponse is the single element of the
            ' results array.
            Dim results() As Object = Me.Invoke("doManifest", New Object() {DoManifestRequest})
            Return CType(results(0),DoManifestResponse)
        End Function
        
        Public Overloads Sub doManifestAsync(ByVal DoManifestRequest As DoManifestRequest)
            Me.doManifestAsync(DoManifestRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' The first asynchronous doManifest call binds OndoManifestOperationCompleted. Later calls
        ''' reuse the delegate held in doManifestOperationCompleted.
        ''' </summary>
        Public Overloads Sub doManifestAsync(ByVal DoManifestRequest As DoManifestRequest, ByVal userState As Object)
            If (Me.doManifestOperationCompleted Is Nothing) Then
                Me.doManifestOperationCompleted = AddressOf Me.OndoManifestOperationCompleted
            End If
            Me.InvokeAsync("doManifest", New Object() {DoManifestRequest}, Me.doManifestOperationCompleted, userState)
        End Sub
        
        Private Sub OndoManifestOperationCompleted(ByVal arg As Object)
            ' Raises doManifestCompleted only when at least one handler is attached. Error and
            ' Cancelled are passed through unchanged for the handler to inspect.
            If (Not (Me.doManifestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent doManifestCompleted(Me, New doManifestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getLabel", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getLabel(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal GetLabelRequest As GetLabelRequest) As <System.Xml.Serialization.XmlElementAttribute("GetLabelResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> GetLabelResponse
            ' Sends GetLabelRequest with the header and waits. The cast expects the reply body to
            ' deserialize as GetLabelResponse.
            Dim results() As Object = Me.Invoke("getLabel", New Object() {GetLabelRequest})
            Return CType(results(0),GetLabelResponse)
        End Function
        
        Public Overloads Sub getLabelAsync(ByVal GetLabelRequest As GetLabelRequest)
            Me.getLabelAsync(GetLabelRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous label request. The completion arrives through OngetLabelOperationCompleted
        ''' and the getLabelCompleted event.
        ''' </summary>
        Public Overloads Sub getLabelAsync(ByVal GetLabelRequest As GetLabelRequest, ByVal userState As Object)
            If (Me.getLabelOperationCompleted Is Nothing) Then
                Me.getLabelOperationCompleted = AddressOf Me.OngetLabelOperationCompleted
            End If
            Me.InvokeAsync("getLabel", New Object() {GetLabelRequest}, Me.getLabelOperationCompleted, userState)
        End Sub
        
        Private Sub OngetLabelOperationCompleted(ByVal arg As Object)
            ' Completion of an asynchronous getLabel call. With no getLabelCompleted subscriber,
            ' the response is dropped.
            If (Not (Me.getLabelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLabelCompleted(Me, New getLabelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation without a SoapHeader attribute, so the Authentification object is
        ''' never sent with getVersion even when it is set.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getVersion", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getVersion(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal Version As Version) As <System.Xml.Serialization.XmlElementAttribute("GetVersionResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> GetVersionResponse
            ' The argument is a Version object that is serialized as the request body. The reply
            ' is expected as GetVersionResponse.
            Dim results() As Object = Me.Invoke("getVersion", New Object() {Version})
            Return CType(results(0),GetVersionResponse)
        End Function
        
        Public Overloads Sub getVersionAsync(ByVal Version As Version)
            Me.getVersionAsync(Version, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous version query. Like the blocking form, it sends no authentication header.
        ''' </summary>
        Public Overloads Sub getVersionAsync(ByVal Version As Version, ByVal userState As Object)
            If (Me.getVersionOperationCompleted Is Nothing) Then
                Me.getVersionOperationCompleted = AddressOf Me.OngetVersionOperationCompleted
            End If
            Me.InvokeAsync("getVersion", New Object() {Version}, Me.getVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetVersionOperationCompleted(ByVal arg As Object)
            ' Raises getVersionCompleted with the results array. Nothing happens when no handler
            ' is attached.
            If (Not (Me.getVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionCompleted(Me, New getVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getExportDoc", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getExportDoc(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal GetExportDocRequest As GetExportDocRequest) As <System.Xml.Serialization.XmlElementAttribute("GetExportDocResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> GetExportDocResponse
            ' Blocking export-document request with the Authentification header. It returns the
            ' deserialized GetExportDocResponse.
            Dim results() As Object = Me.Invoke("getExportDoc", New Object() {GetExportDocRequest})
            Return CType(results(0),GetExportDocResponse)
        End Function
        
        Public Overloads Sub getExportDocAsync(ByVal GetExportDocRequest As GetExportDocRequest)
            Me.getExportDocAsync(GetExportDocRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily binds OngetExportDocOperationCompleted, then starts the call and returns without
        ''' waiting.
        ''' </summary>
        Public Overloads Sub getExportDocAsync(ByVal GetExportDocRequest As GetExportDocRequest, ByVal userState As Object)
            If (Me.getExportDocOperationCompleted Is Nothing) Then
                Me.getExportDocOperationCompleted = AddressOf Me.OngetExportDocOperationCompleted
            End If
            Me.InvokeAsync("getExportDoc", New Object() {GetExportDocRequest}, Me.getExportDocOperationCompleted, userState)
        End Sub
        
        Private Sub OngetExportDocOperationCompleted(ByVal arg As Object)
            ' Forwards the completion to getExportDocCompleted subscribers. If there are none, the
            ' result is discarded.
            If (Not (Me.getExportDocCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getExportDocCompleted(Me, New getExportDocCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getManifest", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getManifest(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal GetManifestRequest As GetManifestRequest) As <System.Xml.Serialization.XmlElementAttribute("GetManifestResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> GetManifestResponse
            ' Blocking manifest retrieval. A fault or network error is thrown from Invoke instead
            ' of being returned.
            Dim results() As Object = Me.Invoke("getManifest", New Object() {GetManifestRequest})
            Return CType(results(0),GetManifestResponse)
        End Function
        
        Public Overloads Sub getManifestAsync(ByVal GetManifestRequest As GetManifestRequest)
            Me.getManifestAsync(GetManifestRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts getManifest asynchronously. The user state is available again in
        ''' getManifestCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub getManifestAsync(ByVal GetManifestRequest As GetManifestRequest, ByVal userState As Object)
            If (Me.getManifestOperationCompleted Is Nothing) Then
                Me.getManifestOperationCompleted = AddressOf Me.OngetManifestOperationCompleted
            End If
            Me.InvokeAsync("getManifest", New Object() {GetManifestRequest}, Me.getManifestOperationCompleted, userState)
        End Sub
        
        Private Sub OngetManifestOperationCompleted(ByVal arg As Object)
            ' Raises getManifestCompleted only if it has subscribers. The args carry the error and
            ' the cancelled flag as the framework reported them.
            If (Not (Me.getManifestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getManifestCompleted(Me, New getManifestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("Authentification"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:updateShipmentOrder", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function updateShipmentOrder(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> ByVal UpdateShipmentOrderRequest As UpdateShipmentOrderRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateShipmentOrderResponse", [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")> UpdateShipmentOrderResponse
            ' Blocking update call. The UpdateShipmentOrderRequest object becomes the SOAP body
            ' element itself, because the parameter style is Bare.
            Dim results() As Object = Me.Invoke("updateShipmentOrder", New Object() {UpdateShipmentOrderRequest})
            Return CType(results(0),UpdateShipmentOrderResponse)
        End Function
        
        Public Overloads Sub updateShipmentOrderAsync(ByVal UpdateShipmentOrderRequest As UpdateShipmentOrderRequest)
            Me.updateShipmentOrderAsync(UpdateShipmentOrderRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous update. The completion delegate is created once and kept in
        ''' updateShipmentOrderOperationCompleted.
        ''' </summary>
        Public Overloads Sub updateShipmentOrderAsync(ByVal UpdateShipmentOrderRequest As UpdateShipmentOrderRequest, ByVal userState As Object)
            If (Me.updateShipmentOrderOperationCompleted Is Nothing) Then
                Me.updateShipmentOrderOperationCompleted = AddressOf Me.OnupdateShipmentOrderOperationCompleted
            End If
            Me.InvokeAsync("updateShipmentOrder", New Object() {UpdateShipmentOrderRequest}, Me.updateShipmentOrderOperationCompleted, userState)
        End Sub
        
        Private Sub OnupdateShipmentOrderOperationCompleted(ByVal arg As Object)
            ' Last of the completion handlers. Like the others, it does nothing unless
            ' updateShipmentOrderCompleted has a handler attached.
            If (Not (Me.updateShipmentOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent updateShipmentOrderCompleted(Me, New updateShipmentOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending asynchronous call started with
        ''' this same userState object. A call started through an overload without userState was
        ''' given Nothing, so it cannot be picked out here.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local for the credential logic above. It returns
        ''' True only when the host equals localhost, ignoring case, and the port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null or empty URL counts as not local, which also covers the first Url assignment
            ' in the constructor while the base Url is still empty.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Constructing a Uri from a relative or malformed string throws UriFormatException. A
            ' bad settings value therefore fails inside the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
