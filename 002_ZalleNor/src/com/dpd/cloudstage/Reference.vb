Option Strict On
Option Explicit On


Namespace com.dpd.cloudstage
    
    ''' <summary>
    ''' SOAP client proxy whose transport, serialization and cancellation come from
    ''' SoapHttpClientProtocol. The WebServiceBinding attribute gives the binding name and XML
    ''' namespace that every operation below is sent under. A single instance can start several
    ''' asynchronous calls, but each completion is routed through that instance's cached callbacks
    ''' and events.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DPDCloudService_v1Soap", [Namespace]:="https://cloud.dpd.com/")>  _
    Public Class DPDCloudService_v1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for getZipCodeRulesAsync. It stays Nothing until the first
        ''' asynchronous call, which then stores one delegate that every later call reuses.
        ''' </summary>
        Private getZipCodeRulesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for setOrderAsync, created lazily in the same way as the one
        ''' above.
        ''' </summary>
        Private setOrderOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for getParcelShopFinderAsync, filled on first use.
        ''' </summary>
        Private getParcelShopFinderOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for getParcelLifeCycleAsync, filled on first use.
        ''' </summary>
        Private getParcelLifeCycleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for getOrderStatusAsync, filled on first use.
        ''' </summary>
        Private getOrderStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential choice is treated as deliberate, either because a caller set
        ''' UseDefaultCredentials or because the first endpoint was not local. While it is False,
        ''' the Url setter may turn default credentials off again when the endpoint moves from a
        ''' local address to a remote one.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base protocol must be constructed before Url and credential properties can be
            ' touched.
            MyBase.New
            ' The endpoint comes from application settings and is assigned through the shadowing
            ' Url setter. That setter only resets credentials when the old base Url was local, so
            ' this first assignment just stores the address.
            Me.Url = Global.ZalleNor.My.MySettings.Default.ZalleNor_com_dpd_cloudstage_DPDCloudService_v1
            ' Only a localhost endpoint on port 1024 or higher counts as local here (see
            ' IsLocalFileSystemWebService).
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowing setter, which also sets the explicit flag to
                ' True as a side effect.
                Me.UseDefaultCredentials = true
                ' Clears the flag that the previous line just set, so the credentials count as
                ' automatic and a later move to a remote Url can undo them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local starting endpoint, the credential setting is treated as fixed,
                ' and Url changes will never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides, so this logic only runs when the object is referenced as
        ''' DPDCloudService_v1. A reference typed as the base protocol class reaches MyBase.Url
        ''' directly and skips the credential reset.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to the base property directly, so the explicit flag stays False and a
                    ' later return to a local Url does not turn credentials back on.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base Url is assigned only after the check, because the condition above has
                ' to read the old address.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any caller assignment can be recorded as deliberate.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From now on, Url changes never reset credentials automatically, whatever value
                ' was set.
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
            ' The operation name must match this method, whose SoapDocumentMethod attribute
            ' supplies the SOAPAction and the wrapped, literal message style. A SOAP fault or
            ' transport failure surfaces as an exception from Invoke instead of a return value.
            Dim results() As Object = Me.Invoke("getZipCodeRules", New Object() {getZipCodeRulesRequest})
            ' Element 0 holds the deserialized response body, and the cast is explicit because
            ' Option Strict is on. If the service returns no body, the result is Nothing.
            Return CType(results(0),getZipCodeRulesResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getZipCodeRulesAsync(ByVal getZipCodeRulesRequest As getZipCodeRulesRequestType)
            ' Convenience overload that passes Nothing as userState, so the caller can only match
            ' the completion by the event itself.
            Me.getZipCodeRulesAsync(getZipCodeRulesRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getZipCodeRulesAsync(ByVal getZipCodeRulesRequest As getZipCodeRulesRequestType, ByVal userState As Object)
            ' The completion delegate is built on first use and kept in its field, so repeated
            ' calls do not allocate new delegates.
            If (Me.getZipCodeRulesOperationCompleted Is Nothing) Then
                Me.getZipCodeRulesOperationCompleted = AddressOf Me.OngetZipCodeRulesOperationCompleted
            End If
            ' Returns without waiting. When the call ends, the cached callback runs through the
            ' base class's async operation machinery, and userState comes back unchanged in the
            ' event arguments.
            Me.InvokeAsync("getZipCodeRules", New Object() {getZipCodeRulesRequest}, Me.getZipCodeRulesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for getZipCodeRulesAsync. It turns the untyped callback argument into
        ''' the typed event.
        ''' </summary>
        Private Sub OngetZipCodeRulesOperationCompleted(ByVal arg As Object)
            ' getZipCodeRulesCompletedEvent is the backing delegate field that Visual Basic
            ' declares for the event. If no handler is attached, the result is dropped without
            ' being cast.
            If (Not (Me.getZipCodeRulesCompletedEvent) Is Nothing) Then
                ' The base class always passes InvokeCompletedEventArgs here, so this narrowing
                ' cast satisfies Option Strict.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Any fault or cancellation is not thrown here. It travels in Error and Cancelled,
                ' so handlers must check those before reading results.
                RaiseEvent getZipCodeRulesCompleted(Me, New getZipCodeRulesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/setOrder", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setOrder(ByVal setOrderRequest As setOrderRequestType) As setOrderResponseType
            ' Same blocking pattern as getZipCodeRules: the setOrder request goes to Invoke as the
            ' single argument, and faults come back as exceptions.
            Dim results() As Object = Me.Invoke("setOrder", New Object() {setOrderRequest})
            ' Casts the first result slot to the setOrder response type; an empty body gives
            ' Nothing.
            Return CType(results(0),setOrderResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub setOrderAsync(ByVal setOrderRequest As setOrderRequestType)
            ' Starts setOrder without a state token. Completion is reported only through the
            ' setOrderCompleted event.
            Me.setOrderAsync(setOrderRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub setOrderAsync(ByVal setOrderRequest As setOrderRequestType, ByVal userState As Object)
            ' Creates the setOrder completion delegate once and keeps it for later calls.
            If (Me.setOrderOperationCompleted Is Nothing) Then
                Me.setOrderOperationCompleted = AddressOf Me.OnsetOrderOperationCompleted
            End If
            ' setOrder runs in the background, and its outcome is delivered to
            ' OnsetOrderOperationCompleted together with the caller's userState.
            Me.InvokeAsync("setOrder", New Object() {setOrderRequest}, Me.setOrderOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Translates the generic completion of setOrder into the setOrderCompleted event.
        ''' </summary>
        Private Sub OnsetOrderOperationCompleted(ByVal arg As Object)
            ' If nothing is subscribed to setOrderCompleted, the completion is dropped, including
            ' any error it carries.
            If (Not (Me.setOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Result, error, cancellation flag and user state are copied into the typed
                ' arguments, so a failed order call shows up only through Error.
                RaiseEvent setOrderCompleted(Me, New setOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/getParcelShopFinder", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getParcelShopFinder(ByVal getParcelShopFinderRequest As getParcelShopFinderRequestType) As getParcelShopFinderResponseType
            ' Blocking parcel-shop search: one request object goes in, and a SOAP fault is raised
            ' to the caller as an exception.
            Dim results() As Object = Me.Invoke("getParcelShopFinder", New Object() {getParcelShopFinderRequest})
            ' The first returned object is the parcel-shop finder response; Nothing if the body
            ' was empty.
            Return CType(results(0),getParcelShopFinderResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getParcelShopFinderAsync(ByVal getParcelShopFinderRequest As getParcelShopFinderRequestType)
            ' Forwards to the overload below with no user state.
            Me.getParcelShopFinderAsync(getParcelShopFinderRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getParcelShopFinderAsync(ByVal getParcelShopFinderRequest As getParcelShopFinderRequestType, ByVal userState As Object)
            ' Lazily builds the parcel-shop completion delegate on the first asynchronous search.
            If (Me.getParcelShopFinderOperationCompleted Is Nothing) Then
                Me.getParcelShopFinderOperationCompleted = AddressOf Me.OngetParcelShopFinderOperationCompleted
            End If
            ' Queues the search and returns at once. Completion goes through the cached delegate
            ' with userState passed through unchanged.
            Me.InvokeAsync("getParcelShopFinder", New Object() {getParcelShopFinderRequest}, Me.getParcelShopFinderOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base completion argument into getParcelShopFinderCompletedEventArgs for
        ''' subscribers.
        ''' </summary>
        Private Sub OngetParcelShopFinderOperationCompleted(ByVal arg As Object)
            ' Checks the compiler-created event field, so the conversion is skipped when there are
            ' no handlers.
            If (Not (Me.getParcelShopFinderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive errors and cancellation as data, not as thrown exceptions.
                RaiseEvent getParcelShopFinderCompleted(Me, New getParcelShopFinderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/getParcelLifeCycle", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getParcelLifeCycle(ByVal getParcelLifeCycleRequest As getParcelLifeCycleRequestType) As getParcelLifeCycleResponseType
            ' Blocking parcel life-cycle query, with the same single-argument Invoke and
            ' exception-on-fault behaviour as the other operations.
            Dim results() As Object = Me.Invoke("getParcelLifeCycle", New Object() {getParcelLifeCycleRequest})
            ' Narrows the first result to the life-cycle response type.
            Return CType(results(0),getParcelLifeCycleResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getParcelLifeCycleAsync(ByVal getParcelLifeCycleRequest As getParcelLifeCycleRequestType)
            ' Starts the life-cycle query with no user state.
            Me.getParcelLifeCycleAsync(getParcelLifeCycleRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getParcelLifeCycleAsync(ByVal getParcelLifeCycleRequest As getParcelLifeCycleRequestType, ByVal userState As Object)
            ' The life-cycle completion delegate is created once per proxy instance and then
            ' reused.
            If (Me.getParcelLifeCycleOperationCompleted Is Nothing) Then
                Me.getParcelLifeCycleOperationCompleted = AddressOf Me.OngetParcelLifeCycleOperationCompleted
            End If
            ' Background call whose completion is routed to
            ' OngetParcelLifeCycleOperationCompleted.
            Me.InvokeAsync("getParcelLifeCycle", New Object() {getParcelLifeCycleRequest}, Me.getParcelLifeCycleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getParcelLifeCycleCompleted from the generic completion data.
        ''' </summary>
        Private Sub OngetParcelLifeCycleOperationCompleted(ByVal arg As Object)
            ' A call with no listeners completes without raising anything.
            If (Not (Me.getParcelLifeCycleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Packs results, error, cancel flag and state into the typed arguments for
                ' handlers.
                RaiseEvent getParcelLifeCycleCompleted(Me, New getParcelLifeCycleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://cloud.dpd.com/getOrderStatus", RequestNamespace:="https://cloud.dpd.com/", ResponseNamespace:="https://cloud.dpd.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getOrderStatus(ByVal getOrderStatusRequest As getOrderStatusRequestType) As getOrderStatusResponseType
            ' Blocking order-status query. The response type holds OrderStatusType data, as
            ' declared further down in the namespace.
            Dim results() As Object = Me.Invoke("getOrderStatus", New Object() {getOrderStatusRequest})
            ' Takes the deserialized status response from the first result slot.
            Return CType(results(0),getOrderStatusResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getOrderStatusAsync(ByVal getOrderStatusRequest As getOrderStatusRequestType)
            ' Forwards with Nothing as user state.
            Me.getOrderStatusAsync(getOrderStatusRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getOrderStatusAsync(ByVal getOrderStatusRequest As getOrderStatusRequestType, ByVal userState As Object)
            ' Builds the order-status completion delegate on the first asynchronous query only.
            If (Me.getOrderStatusOperationCompleted Is Nothing) Then
                Me.getOrderStatusOperationCompleted = AddressOf Me.OngetOrderStatusOperationCompleted
            End If
            ' Non-blocking status query. The result arrives later through getOrderStatusCompleted.
            Me.InvokeAsync("getOrderStatus", New Object() {getOrderStatusRequest}, Me.getOrderStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge that turns base completion data into the getOrderStatusCompleted
        ''' event.
        ''' </summary>
        Private Sub OngetOrderStatusOperationCompleted(ByVal arg As Object)
            ' Skips all work when no handler is attached to getOrderStatusCompleted.
            If (Not (Me.getOrderStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors and cancellation reach the handler in the event arguments, so nothing is
                ' thrown here.
                RaiseEvent getOrderStatusCompleted(Me, New getOrderStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passes straight to the base class, which cancels the pending call started with this
            ' same userState. Its completed event then reports Cancelled as True.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local for the automatic credential rules in the
        ''' constructor and the Url setter.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty return False before any Uri parsing is attempted.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Needs an absolute address. System.Uri throws UriFormatException for a relative or
            ' malformed string, so this method does not return False in that case.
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
        ''' Request for getZipCodeRules. Version is a value type, so it is always serialized and is
        ''' sent as 0 when never set.
        ''' </summary>
        Private versionField As Integer
        
        ''' <summary>
        ''' A string member left as Nothing is omitted from the XML by XmlSerializer, not sent as an
        ''' empty element.
        ''' </summary>
        Private languageField As String
        
        ''' <summary>
        ''' Partner credentials travel inside the request body, in the same XML namespace as the
        ''' rest of the message.
        ''' </summary>
        Private partnerCredentialsField As PartnerCredentialType
        
        ''' <summary>
        ''' User credentials are also carried per request, so every call must attach them itself.
        ''' </summary>
        Private userCredentialsField As UserCredentialType
        
        '''<remarks/>
        Public Property Version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                ' No range check: any Integer is accepted and sent as given.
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
                ' Stores the reference only, so later changes to the credential object still
                ' affect this request.
                Me.userCredentialsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class PartnerCredentialType
        
        ''' <summary>
        ''' Partner name string, sent as an element when not Nothing.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Token held as plain text in memory and serialized as plain XML text;
        ''' SerializableAttribute also lets it be written out by binary serialization.
        ''' </summary>
        Private tokenField As String
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                ' Assignment has no validation; empty or Nothing values are passed through to
                ' serialization.
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class StatusInfoContainerType
        
        ''' <summary>
        ''' Five milestone slots, each a StatusInfoType. Any milestone missing from the response
        ''' stays Nothing, so readers must check each slot before use.
        ''' </summary>
        Private startField As StatusInfoType
        
        Private onTheRoadField As StatusInfoType
        
        Private deliveryDepotField As StatusInfoType
        
        ''' <summary>
        ''' CarLoad is just one more milestone slot, with no ordering enforced between the slots.
        ''' </summary>
        Private carLoadField As StatusInfoType
        
        Private deliveredField As StatusInfoType
        
        '''<remarks/>
        Public Property Start() As StatusInfoType
            Get
                Return Me.startField
            End Get
            Set
                ' Slots can be set in any combination; nothing checks that earlier milestones are
                ' filled.
                Me.startField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OnTheRoad() As StatusInfoType
            Get
                Return Me.onTheRoadField
            End Get
            Set
                Me.onTheRoadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeliveryDepot() As StatusInfoType
            Get
                Return Me.deliveryDepotField
            End Get
            Set
                Me.deliveryDepotField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CarLoad() As StatusInfoType
            Get
                Return Me.carLoadField
            End Get
            Set
                Me.carLoadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Delivered() As StatusInfoType
            Get
                Return Me.deliveredField
            End Get
            Set
                ' The Delivered slot is independent of the others, so a filled Delivered does not
                ' imply that the other slots are filled.
                Me.deliveredField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class StatusInfoType
        
        ''' <summary>
        ''' Boolean, so a missing element reads as False, the same as an explicit false.
        ''' </summary>
        Private statusReachedField As Boolean
        
        ''' <summary>
        ''' Status identifier kept as a string; no known set of values is enforced.
        ''' </summary>
        Private statusIDField As String
        
        Private headlineField As String
        
        Private descriptionField As String
        
        Private statusText_MobileField As String
        
        Private statusText_DesktopField As String
        
        ''' <summary>
        ''' The date stays as the raw string from the response. Any parsing or time-zone handling is
        ''' left to the caller.
        ''' </summary>
        Private statusDateField As String
        
        ''' <summary>
        ''' Optional depot details, Nothing when the response carries none.
        ''' </summary>
        Private depotDataField As DepotDataType
        
        '''<remarks/>
        Public Property StatusReached() As Boolean
            Get
                Return Me.statusReachedField
            End Get
            Set
                Me.statusReachedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusID() As String
            Get
                Return Me.statusIDField
            End Get
            Set
                Me.statusIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Headline() As String
            Get
                Return Me.headlineField
            End Get
            Set
                Me.headlineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusText_Mobile() As String
            Get
                Return Me.statusText_MobileField
            End Get
            Set
                Me.statusText_MobileField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusText_Desktop() As String
            Get
                Return Me.statusText_DesktopField
            End Get
            Set
                Me.statusText_DesktopField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusDate() As String
            Get
                Return Me.statusDateField
            End Get
            Set
                ' Stored unchanged; no format check on the date text.
                Me.statusDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DepotData() As DepotDataType
            Get
                Return Me.depotDataField
            End Get
            Set
                Me.depotDataField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class DepotDataType
        
        ''' <summary>
        ''' Depot identifier as text, not a number, so leading zeros are kept.
        ''' </summary>
        Private depotField As String
        
        ''' <summary>
        ''' Location of the depot, held in a separate GeoDataType object.
        ''' </summary>
        Private geoDataField As GeoDataType
        
        ''' <summary>
        ''' Reuses AddressType, the same shape as the shipment address in OrderStatusType.
        ''' </summary>
        Private addressField As AddressType
        
        '''<remarks/>
        Public Property Depot() As String
            Get
                Return Me.depotField
            End Get
            Set
                Me.depotField = value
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
        Public Property Address() As AddressType
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class GeoDataType
        
        ''' <summary>
        ''' All six members are Double value types. A missing element reads as 0.0, which cannot be
        ''' told apart from a real zero distance or coordinate.
        ''' </summary>
        Private distanceField As Double
        
        ''' <summary>
        ''' Longitude and latitude are stored as given, with no range check for degrees.
        ''' </summary>
        Private longitudeField As Double
        
        Private latitudeField As Double
        
        ''' <summary>
        ''' Cartesian X, Y and Z are kept next to longitude and latitude, and nothing keeps the two
        ''' representations consistent.
        ''' </summary>
        Private coordinateXField As Double
        
        Private coordinateYField As Double
        
        Private coordinateZField As Double
        
        '''<remarks/>
        Public Property Distance() As Double
            Get
                Return Me.distanceField
            End Get
            Set
                ' Any Double is accepted, including NaN and infinities.
                Me.distanceField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Longitude() As Double
            Get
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
        
        '''<remarks/>
        Public Property CoordinateX() As Double
            Get
                Return Me.coordinateXField
            End Get
            Set
                Me.coordinateXField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CoordinateY() As Double
            Get
                Return Me.coordinateYField
            End Get
            Set
                Me.coordinateYField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CoordinateZ() As Double
            Get
                Return Me.coordinateZField
            End Get
            Set
                Me.coordinateZField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class AddressType
        
        ''' <summary>
        ''' Every address part is a free-form string, so country, zip code and phone carry no format
        ''' or length rules here.
        ''' </summary>
        Private companyField As String
        
        Private salutationField As String
        
        ''' <summary>
        ''' Name sits alongside FirstName and LastName, and the class does not derive one from the
        ''' others.
        ''' </summary>
        Private nameField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Private streetField As String
        
        Private houseNoField As String
        
        Private countryField As String
        
        ''' <summary>
        ''' Zip code is text, so leading zeros and letters are kept.
        ''' </summary>
        Private zipCodeField As String
        
        Private cityField As String
        
        Private stateField As String
        
        Private phoneField As String
        
        Private mailField As String
        
        ''' <summary>
        ''' Gender is free text, and no code list is checked.
        ''' </summary>
        Private genderField As String
        
        '''<remarks/>
        Public Property Company() As String
            Get
                Return Me.companyField
            End Get
            Set
                Me.companyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Salutation() As String
            Get
                Return Me.salutationField
            End Get
            Set
                Me.salutationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                ' Plain assignment; no trimming or validation is applied to address parts.
                Me.firstNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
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
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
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
        
        '''<remarks/>
        Public Property Phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                Me.phoneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Mail() As String
            Get
                Return Me.mailField
            End Get
            Set
                Me.mailField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Gender() As String
            Get
                Return Me.genderField
            End Get
            Set
                Me.genderField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class OrderInformationType
        
        ''' <summary>
        ''' Shipment details. Numeric-looking values such as Weight and CODAmount are strings, so
        ''' units and decimal separators are kept exactly as received.
        ''' </summary>
        Private parcelNoField As String
        
        Private mPSIDField As String
        
        ''' <summary>
        ''' ServiceCode and Collis are Integers, so they read as 0 when the response leaves them
        ''' out.
        ''' </summary>
        Private serviceCodeField As Integer
        
        Private productNameField As String
        
        Private referenceField As String
        
        Private weightField As String
        
        Private cODAmountField As String
        
        ''' <summary>
        ''' Count of parcels as an Integer; negative values are not rejected.
        ''' </summary>
        Private collisField As Integer
        
        ''' <summary>
        ''' The parcel number list is one string, and this class does not split it into individual
        ''' numbers.
        ''' </summary>
        Private parcelNoListField As String
        
        ''' <summary>
        ''' CompleteDelivery defaults to False when absent, the same as an explicit false.
        ''' </summary>
        Private completeDeliveryField As Boolean
        
        Private receiverNameField As String
        
        Private senderNameField As String
        
        ''' <summary>
        ''' Estimated delivery time is kept as raw text, with no date conversion.
        ''' </summary>
        Private estimatedDeliveryTimeField As String
        
        '''<remarks/>
        Public Property ParcelNo() As String
            Get
                Return Me.parcelNoField
            End Get
            Set
                Me.parcelNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MPSID() As String
            Get
                Return Me.mPSIDField
            End Get
            Set
                Me.mPSIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ServiceCode() As Integer
            Get
                Return Me.serviceCodeField
            End Get
            Set
                Me.serviceCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ProductName() As String
            Get
                Return Me.productNameField
            End Get
            Set
                Me.productNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Reference() As String
            Get
                Return Me.referenceField
            End Get
            Set
                Me.referenceField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Weight() As String
            Get
                Return Me.weightField
            End Get
            Set
                ' Weight is stored as given; converting it to a number is the caller's job.
                Me.weightField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CODAmount() As String
            Get
                Return Me.cODAmountField
            End Get
            Set
                Me.cODAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Collis() As Integer
            Get
                Return Me.collisField
            End Get
            Set
                Me.collisField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParcelNoList() As String
            Get
                Return Me.parcelNoListField
            End Get
            Set
                Me.parcelNoListField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CompleteDelivery() As Boolean
            Get
                Return Me.completeDeliveryField
            End Get
            Set
                Me.completeDeliveryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReceiverName() As String
            Get
                Return Me.receiverNameField
            End Get
            Set
                Me.receiverNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SenderName() As String
            Get
                Return Me.senderNameField
            End Get
            Set
                Me.senderNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EstimatedDeliveryTime() As String
            Get
                Return Me.estimatedDeliveryTimeField
            End Get
            Set
                ' Stored as given; no format check.
                Me.estimatedDeliveryTimeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>  _
    Public Class OrderStatusType
        
        ''' <summary>
        ''' Top-level status record. It has its own ParcelNo next to OrderInformation.ParcelNo, and
        ''' nothing here keeps the two equal.
        ''' </summary>
        Private parcelNoField As String
        
        ''' <summary>
        ''' Nothing when the response omits order details.
        ''' </summary>
        Private orderInformationField As OrderInformationType
        
        ''' <summary>
        ''' Shipment address, using the same AddressType as depot addresses.
        ''' </summary>
        Private shipAddressField As AddressType
        
        ''' <summary>
        ''' Most recent status as a single StatusInfoType, stored separately from the milestone
        ''' container. The two are not linked by this class.
        ''' </summary>
        Private lastStatusInfoField As StatusInfoType
        
        ''' <summary>
        ''' Per-milestone status slots; each slot may itself be Nothing.
        ''' </summary>
        Private statusInfoContainerField As StatusInfoContainerType
        
        '''<remarks/>
        Public Property ParcelNo() As String
            Get
                Return Me.parcelNoField
            End Get
            Set
                Me.parcelNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OrderInformation() As OrderInformationType
            Get
                Return Me.orderInformationField
            End Get
            Set
                Me.orderInformationField = value
            End Set
        End Property
        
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
        Public Property LastStatusInfo() As StatusInfoType
            Get
                Return Me.lastStatusInfoField
            End Get
            Set
                Me.lastStatusInfoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StatusInfoContainer() As StatusInfoContainerType
            Get
                Return Me.statusInfoContainerField
            End Get
            Set
                ' Stores the container reference as given; no copy is made.
                Me.statusInfoContainerField = value
            End Set
        End Property
    End Class
    
End Namespace
