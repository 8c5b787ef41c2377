' Generated types of the ShipmentServicePublic_4_4 proxy that the files beside it use: the enums
' of its request and response types and the delegate of its storeOrdersCompleted event. Enums
' carry the values VersandDPD sets, else the values the service defines.
Namespace com.dpd.ShipmentService

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum OutputFormatType
        PDF
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum startPosition
        UPPER_LEFT
    End Enum

    ' In the order of the profile's label format (v_DPD_PrintLabelFormat: 0 = A4, 1 = A6).
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum printOptionPaperFormat
        A4
        A6
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum generalShipmentDataProduct
        CL
        E830
        E10
        E12
        E18
        IE2
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum productAndServiceDataOrderType
        consignment
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum addressWithTypeAddressType
        COM
        PRV
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum internationalCustomsTerms
        <System.Xml.Serialization.XmlEnumAttribute("01")> Item01
        <System.Xml.Serialization.XmlEnumAttribute("02")> Item02
        <System.Xml.Serialization.XmlEnumAttribute("03")> Item03
        <System.Xml.Serialization.XmlEnumAttribute("05")> Item05
        <System.Xml.Serialization.XmlEnumAttribute("06")> Item06
        <System.Xml.Serialization.XmlEnumAttribute("07")> Item07
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum internationalLinehaul
        AI
        DF
        RO
        SE
    End Enum

    ' No caller sets parcel.function; its values are not known here, so the type has one member only.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum parcelFunction
        unknown
    End Enum

    ' No caller sets printer.connectionType; its values are not known here, so the type has one member only.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum printerConnectionType
        unknown
    End Enum

    ' No caller sets hazardous.packingCode; its values are not known here, so the type has one member only.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum hazardousPackingCode
        unknown
    End Enum

    ' No caller sets hazardous.tunnelRestrictionCode; its values are not known here, so the type has one member only.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://dpd.com/common/service/types/ShipmentService/4.4")>
    Public Enum hazardousTunnelRestrictionCode
        unknown
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub storeOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As storeOrdersCompletedEventArgs)

End Namespace
