' Generated types of the GVAPI_2_0_de proxy (business-customer shipping 3.0) that the files beside
' it use: the service-configuration and choice enums, ShipperType and ReceiverType, the
' receiver's Packstation and Postfiliale elements, UpdateShipmentOrderResponse and the delegates
' and event arguments of the proxy's *Completed events. Enums carry the values VersandDHL sets
' (the 0/1 flags both), else the values the service defines.
Imports System.Xml.Serialization

Namespace de.dhl.cig

    ''' <summary>
    ''' The numeric values follow declaration order, so Item0 is 0 and Item1 is 1, while XmlEnum
    ''' makes the serializer write the text "0" or "1"; a flag never assigned therefore goes out as
    ''' "0".
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationActive
        ''' <summary>
        ''' VB identifiers cannot begin with a digit, hence the Item prefix; only the XmlEnum text
        ''' reaches the XML.
        ''' </summary>
        <XmlEnumAttribute("0")> Item0
        ''' <summary>
        ''' CInt(Item1) is 1 and it is written as "1", so in each of these flag enums number and
        ''' text agree.
        ''' </summary>
        <XmlEnumAttribute("1")> Item1
    End Enum

    ''' <summary>
    ''' Each service flag has its own enum type, so two flags with the same "0"/"1" values still
    ''' cannot be assigned to each other without a conversion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationAdditionalInsuranceActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationCashOnDeliveryActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationDateOfDeliveryActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationDeliveryTimeframeActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationDetailsActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationDetailsOptionalActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationEndorsementActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationICActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationISRActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationShipmentHandlingActive
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationVisualAgeCheckActive
        ''' <summary>
        ''' Last of the *Active flag enums; every one of them starts with Item0, so each defaults to
        ''' Item0, written as "0".
        ''' </summary>
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationCashOnDeliveryAddFee
        <XmlEnumAttribute("0")> Item0
        <XmlEnumAttribute("1")> Item1
    End Enum

    ''' <summary>
    ''' Each member wraps one eight-digit string from the schema in an Item-prefixed name;
    ''' Item10001200 is 0 and the default, so an unassigned value is sent as "10001200".
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationDeliveryTimeframeType
        <XmlEnumAttribute("10001200")> Item10001200
        <XmlEnumAttribute("12001400")> Item12001400
        <XmlEnumAttribute("14001600")> Item14001600
        <XmlEnumAttribute("16001800")> Item16001800
        <XmlEnumAttribute("18002000")> Item18002000
        ''' <summary>
        ''' The last member is 5; XmlSerializer writes these strings verbatim, adding no separator
        ''' or formatting.
        ''' </summary>
        <XmlEnumAttribute("19002100")> Item19002100
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ServiceconfigurationEndorsementType
        ''' <summary>
        ''' Only member, so any unassigned endorsement type is IMMEDIATE.
        ''' </summary>
        IMMEDIATE
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ExportDocumentTypeExportType
        ''' <summary>
        ''' OTHER is the sole value this enum can express.
        ''' </summary>
        OTHER
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum ExportDocumentTypeTermsOfTrade
        ''' <summary>
        ''' DDP is 0 and the default; the names are written as they stand.
        ''' </summary>
        DDP
        DXV
        DAP
        DDX
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum CreateShipmentOrderRequestLabelResponseType
        ''' <summary>
        ''' URL is 0, so a request whose response type is never set asks for URL and B64 must be
        ''' chosen explicitly; the four *ResponseType enums are distinct types with the same two
        ''' names.
        ''' </summary>
        URL
        B64
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum GetLabelRequestLabelResponseType
        URL
        B64
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum GetExportDocRequestExportDocResponseType
        URL
        B64
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Enum UpdateShipmentOrderRequestLabelResponseType
        URL
        B64
    End Enum

    ' Choice identifiers: each member names one element of a choice property (LabelData.Item to
    ' Item3, ExportDocData.Item), as its XmlElement attributes spell it.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0", IncludeInSchema:=False)>
    Public Enum ItemChoiceType
        ''' <summary>
        ''' XmlSerializer writes the choice property under the element this value names and, on
        ''' reading, sets the value from the element it finds; the value must agree with the object
        ''' in the property, or writing fails.
        ''' </summary>
        labelData
        ''' <summary>
        ''' Names must equal the XmlElement names letter for letter, case included; labelUrl here
        ''' and exportDocURL in ItemChoiceType1 differ in case, and making them alike breaks the
        ''' match.
        ''' </summary>
        labelUrl
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0", IncludeInSchema:=False)>
    Public Enum Item1ChoiceType
        ''' <summary>
        ''' A separate enum per choice property, because each property's two element names differ;
        ''' returnLabelData is 0.
        ''' </summary>
        returnLabelData
        returnLabelUrl
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0", IncludeInSchema:=False)>
    Public Enum Item2ChoiceType
        exportLabelData
        ''' <summary>
        ''' exportLabelData is 0 and exportLabelUrl is 1; on reading, the serializer sets the
        ''' identifier to whichever of the two elements arrived.
        ''' </summary>
        exportLabelUrl
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0", IncludeInSchema:=False)>
    Public Enum Item3ChoiceType
        codLabelData
        ''' <summary>
        ''' codLabelUrl is 1; in every choice enum here the default 0 names the *Data element.
        ''' </summary>
        codLabelUrl
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0", IncludeInSchema:=False)>
    Public Enum ItemChoiceType1
        ''' <summary>
        ''' exportDocURL keeps its upper-case URL; IncludeInSchema:=False keeps this helper out of
        ''' any exported schema, as it only steers the serializer.
        ''' </summary>
        exportDocData
        exportDocURL
    End Enum

    ''' <summary>
    ''' Shipper and return receiver of a shipment; Name, Address and Communication come from
    ''' ShipperTypeType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class ShipperType
        Inherits ShipperTypeType
    End Class

    ''' <summary>
    ''' Receiver of a shipment; name1, Item (Address, Packstation or Postfiliale) and
    ''' Communication come from ReceiverTypeType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class ReceiverType
        Inherits ReceiverTypeType
    End Class

    ''' <summary>
    ''' Receiver at a packstation, written as the Packstation element of ReceiverTypeType.Item.
    ''' The element names are the property names, in the cisbase namespace, in this order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class PackStationType

        ''' <summary>
        ''' XmlSerializer reads and writes these auto-properties; a property left Nothing produces
        ''' no element at all, so an unset postNumber is omitted rather than sent empty.
        ''' </summary>
        Public Property postNumber() As String

        ''' <summary>
        ''' Kept as String, so digits such as leading zeros pass through unchanged.
        ''' </summary>
        Public Property packstationNumber() As String

        ''' <summary>
        ''' String, so a zip starting with 0 keeps it; no format or length is checked here.
        ''' </summary>
        Public Property zip() As String

        ''' <summary>
        ''' An empty string still writes an empty element, unlike Nothing, which writes none.
        ''' </summary>
        Public Property city() As String

        ''' <summary>
        ''' Origin is the only non-string member and the only capitalised name; its element is
        ''' spelled Origin, so renaming the property changes the XML.
        ''' </summary>
        Public Property Origin() As CountryType
    End Class

    ''' <summary>
    ''' Receiver at a post office, written as the Postfiliale element of ReceiverTypeType.Item.
    ''' No caller fills one yet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://dhl.de/webservice/cisbase")>
    Public Class PostfilialeType
    End Class

    ''' <summary>
    ''' Having no members, it keeps no content of the response when read back; an instance only
    ''' shows that a response was parsed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dhl.de/webservices/businesscustomershipping/3.0")>
    Public Class UpdateShipmentOrderResponse
    End Class

    ' The *Completed events of GVAPI_2_0_de: Result throws the call's error, if any, before it
    ' hands out the response (results slot 0).
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub createShipmentOrderCompletedEventHandler(ByVal sender As Object, ByVal e As createShipmentOrderCompletedEventArgs)

    ''' <summary>
    ''' Builds on AsyncCompletedEventArgs, which holds the error, cancelled flag and user state
    ''' passed to its constructor.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class createShipmentOrderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Array handed in at construction; only slot 0 is read, as the typed response.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly builds these arguments; the base class gets error,
        ''' cancellation and state first, then the array is kept by reference as passed.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Each read repeats the check and the cast; nothing is cached.
        ''' </summary>
        Public ReadOnly Property Result() As CreateShipmentOrderResponse
            Get
                ' Throws InvalidOperationException when the call was cancelled and
                ' TargetInvocationException when it failed, with the original error as
                ' InnerException, so catch blocks must look inside; reading Error or Cancelled
                ' first avoids the throw.
                Me.RaiseExceptionIfNecessary()
                ' CType returns Nothing when slot 0 is Nothing and throws InvalidCastException
                ' when it holds another type.
                Return CType(Me.results(0), CreateShipmentOrderResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handlers for validateShipment completion take this signature and receive the arguments class
    ''' that follows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub validateShipmentCompletedEventHandler(ByVal sender As Object, ByVal e As validateShipmentCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class validateShipmentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' exception and cancelled are stored by the base class and later drive
        ''' RaiseExceptionIfNecessary in Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ValidateShipmentResponse
            Get
                ' The check runs before slot 0 is touched: were the array Nothing on a failed
                ' call, indexing it would throw NullReferenceException instead of the call's own
                ' error.
                Me.RaiseExceptionIfNecessary()
                ' Example: an error of Nothing, cancelled False and a ValidateShipmentResponse in
                ' slot 0 give that response; the same with cancelled True throws
                ' InvalidOperationException despite the response.
                Return CType(Me.results(0), ValidateShipmentResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Declares the handler shape for deleteShipmentOrder completion; sender is the object raising
    ''' the event, typed only as Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub deleteShipmentOrderCompletedEventHandler(ByVal sender As Object, ByVal e As deleteShipmentOrderCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class deleteShipmentOrderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Arguments pass unchanged to AsyncCompletedEventArgs; userState comes back as UserState,
        ''' letting a handler tell overlapping deleteShipmentOrder calls apart.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DeleteShipmentOrderResponse
            Get
                ' When an error is set and cancelled is True as well, the error wins and
                ' TargetInvocationException is thrown.
                Me.RaiseExceptionIfNecessary()
                ' Slot 0 only; any further slots in the array are ignored.
                Return CType(Me.results(0), DeleteShipmentOrderResponse)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub doManifestCompletedEventHandler(ByVal sender As Object, ByVal e As doManifestCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class doManifestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The array is not checked here; on a call without error or cancellation, a Nothing or
        ''' empty array shows up only when Result is read, as NullReferenceException or
        ''' IndexOutOfRangeException.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DoManifestResponse
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), DoManifestResponse)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getLabelCompletedEventHandler(ByVal sender As Object, ByVal e As getLabelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class getLabelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' State goes to the base class and the results array is kept for Result, as in the other
        ''' argument classes.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As GetLabelResponse
            Get
                ' A handler that reads Result without first checking Error must catch
                ' TargetInvocationException, or the exception leaves the event handler.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), GetLabelResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same two-parameter handler shape; only the arguments type ties it to getVersion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getVersionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class getVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Private; the only access is through Result, which reads slot 0.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As GetVersionResponse
            Get
                ' On success with Nothing in slot 0, Result returns Nothing without throwing, so
                ' callers still need a Nothing check.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), GetVersionResponse)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getExportDocCompletedEventHandler(ByVal sender As Object, ByVal e As getExportDocCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class getExportDocCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As GetExportDocResponse
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), GetExportDocResponse)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getManifestCompletedEventHandler(ByVal sender As Object, ByVal e As getManifestCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class getManifestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Stores the arguments as they come; no validation takes place until Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As GetManifestResponse
            Get
                ' Reading Result on a cancelled getManifest call throws InvalidOperationException
                ' even though no error was recorded.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), GetManifestResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' updateShipmentOrder's result type is the member-less UpdateShipmentOrderResponse, so a
    ''' handler learns of success from the absence of an exception, not from content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub updateShipmentOrderCompletedEventHandler(ByVal sender As Object, ByVal e As updateShipmentOrderCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class updateShipmentOrderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As UpdateShipmentOrderResponse
            Get
                Me.RaiseExceptionIfNecessary()
                ' Example: a successful call gives an UpdateShipmentOrderResponse with nothing to
                ' read; a failed one throws before slot 0 is reached.
                Return CType(Me.results(0), UpdateShipmentOrderResponse)
            End Get
        End Property
    End Class

End Namespace
