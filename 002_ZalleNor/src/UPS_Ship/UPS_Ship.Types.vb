' Generated types of the UPS Ship 1.0 schema that the classes in UPS_Ship.vb and VersandUPS use:
' the ShipmentRequest VersandUPS serializes into its SOAP envelope and the types it holds, the
' UPSSecurity header and the ShipService proxy whose Url VersandUPS posts to. Each class has the
' members VersandUPS sets, in the schema's element order; the property names are the element names.
Imports System.Xml.Serialization

Namespace UPS_Ship

    ''' <summary>
    ''' The request element. Request and its options sit in the Common namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0"),
     XmlRootAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0", IsNullable:=False)>
    Public Class ShipmentRequest
        <XmlElementAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Common/v1.0")>
        Public Property Request As RequestType
        Public Property Shipment As ShipmentType
        Public Property LabelSpecification As LabelSpecificationType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Common/v1.0")>
    Public Class RequestType
        <XmlElementAttribute("RequestOption")>
        Public Property RequestOption As String()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class ShipmentType
        Public Property Description As String
        Public Property Shipper As ShipperType
        Public Property ShipTo As ShipToType
        Public Property ShipFrom As ShipFromType
        Public Property PaymentInformation As PaymentInfoType
        Public Property Service As ServiceType
        Public Property PackageID As String
        <XmlElementAttribute("Package")>
        Public Property Package As PackageType()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class ServiceType
        Public Property Code As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class PackageType
        Public Property Packaging As PackagingType
        Public Property PackageWeight As PackageWeightType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class PackagingType
        Public Property Code As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class PackageWeightType
        Public Property UnitOfMeasurement As ShipUnitOfMeasurementType
        Public Property Weight As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class ShipUnitOfMeasurementType
        Public Property Code As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class ShipPhoneType
        Public Property Number As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class LabelSpecificationType
        Public Property LabelImageFormat As LabelImageFormatType
        Public Property LabelStockSize As LabelStockSizeType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class LabelImageFormatType
        Public Property Code As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class LabelStockSizeType
        Public Property Height As String
        Public Property Width As String
    End Class

    ' Types of elements that classes in UPS_Ship.vb declare and VersandUPS does not fill.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class TaxIDCodeDescType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class AccountAddressType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class PaymentType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class AdjustedHeightType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0")>
    Public Class HandlingUnitsDimensionsType
    End Class

    ''' <summary>
    ''' The UPSSecurity SOAP header of ShipService.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"), System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/UPSS/v1.0"),
     XmlRootAttribute([Namespace]:="http://www.ups.com/XMLSchema/XOLTWS/UPSS/v1.0", IsNullable:=False)>
    Public Class UPSSecurity
        Inherits System.Web.Services.Protocols.SoapHeader
    End Class

    ''' <summary>
    ''' The Ship service. VersandUPS sets Url and UPSSecurityValue and posts its own envelope to Url.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Web.Services.WebServiceBindingAttribute(Name:="ShipBinding", [Namespace]:="http://www.ups.com/WSDL/XOLTWS/Ship/v1.0")>
    Public Class ShipService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Property UPSSecurityValue As UPSSecurity
    End Class

End Namespace
