' Generated types of the DPDCloudService_v1 proxy in com.dpd.cloud that the files of this
' namespace use: the enums of its request and response types and the delegates of its
' *Completed events.
' Enums carry the values VersandDPD sets, else the values the service defines. At the end,
' the delegate of the getAuthCompleted event of the login proxy (LoginServicePublic_2_0).
Namespace com.dpd.cloud

    ' VersandDPD assigns the product code of Versandart ("0" to "17"), so the members keep this order.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum ShipServiceType
        ''' <summary>
        ''' With default numbering Classic is 0 and each later member is one higher, so Classic_COD
        ''' is 2, Express_12 is 11 and Express_International is 17; inserting, removing or moving a
        ''' member shifts every value after it.
        ''' </summary>
        Classic
        Classic_Predict
        Classic_COD
        Classic_COD_Predict
        Shop_Delivery
        Shop_Return
        Classic_Return
        ''' <summary>
        ''' XmlSerializer writes the member name, not its number, so Express_830 goes on the wire as
        ''' the text Express_830; renaming a member changes the request even where its number stays
        ''' the same.
        ''' </summary>
        Express_830
        Express_830_COD
        Express_10
        Express_10_COD
        Express_12
        Express_12_COD
        Express_18
        Express_18_COD
        Express_12_Saturday
        Express_12_COD_Saturday
        Express_International
    End Enum

    ' In the order of the profile's label format (v_DPD_PrintLabelFormat: 0 = A4, 1 = A6).
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum LabelSizeType
        ''' <summary>
        ''' PDF_A4 is 0 and PDF_A6 is 1; a number outside 0 and 1 converted to this type names no
        ''' member, and XmlSerializer refuses to write such a value.
        ''' </summary>
        PDF_A4
        PDF_A6
    End Enum

    ''' <summary>
    ''' With one member, the value 0 is UpperLeft, so a field of this type that is never assigned
    ''' still serializes as UpperLeft.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum LabelStartPositionType
        UpperLeft
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum OrderActionType
        startOrder
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum PaymentType
        Cash
        Cheque
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum SearchModeType
        SearchByAddress
        SearchByGeoData
    End Enum

    ''' <summary>
    ''' Members are written by name; ReturnService and ExpressService also occur in ShopServiceType,
    ''' but the two enums are separate types and a value of one needs a conversion to fit the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum dpdServiceType
        StandardService
        ConsigneePickup
        ReturnService
        ExpressService
        PrepaidService
        CashOnDeliveryService
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Public Enum ShopServiceType
        SearchAll
        PickupByConsignee
        ReturnService
        ExpressService
        PrepaidService
        CashOnDelivery_Cash
        CashOnDelivery_Cheque
        CashOnDelivery_CreditCard
        PayInShopService
        ShopIdentService
        VoucherService
        Paketstation
        Paketstation_PickupService
        Paketstation_ParcelLockService
    End Enum

    ''' <summary>
    ''' AnonymousType marks this as the inline type of an element in the ParcelLifeCycleService 2.0
    ''' schema, whose XML namespace it takes; a status text matching none of the five members makes
    ''' deserialization throw.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ParcelLifeCycleService/2.0")>
    Public Enum StatusInfoStatus
        ACCEPTED
        AT_SENDING_DEPOT
        ON_THE_ROAD
        AT_DELIVERY_DEPOT
        DELIVERED
    End Enum

    ''' <summary>
    ''' Each delegate fixes the handler signature for one *Completed event, sender plus the matching
    ''' arguments type, so a handler written for another operation's arguments does not bind to it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getZipCodeRulesCompletedEventHandler(ByVal sender As Object, ByVal e As getZipCodeRulesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub setOrderCompletedEventHandler(ByVal sender As Object, ByVal e As setOrderCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getParcelShopFinderCompletedEventHandler(ByVal sender As Object, ByVal e As getParcelShopFinderCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getParcelLifeCycleCompletedEventHandler(ByVal sender As Object, ByVal e As getParcelLifeCycleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getOrderStatusCompletedEventHandler(ByVal sender As Object, ByVal e As getOrderStatusCompletedEventArgs)

End Namespace

Namespace com.dpd.LoginService

    ''' <summary>
    ''' Declared in com.dpd.LoginService, not com.dpd.cloud, so code in the cloud namespace needs
    ''' that qualifier or an Imports to name this delegate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub getAuthCompletedEventHandler(ByVal sender As Object, ByVal e As getAuthCompletedEventArgs)

End Namespace
