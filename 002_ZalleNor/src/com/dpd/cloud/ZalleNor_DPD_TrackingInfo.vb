Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace com.dpd.cloud

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class StatusInfoContainerType

        Inherits Object

        ''' <summary>
        ''' Fixed slots, one for each stage named by the properties. A slot is Nothing when its
        ''' element is absent, so callers must check each one before use.
        ''' </summary>
        Private startField As StatusInfoType

        Private onTheRoadField As StatusInfoType

        Private deliveryDepotField As StatusInfoType

        Private carLoadField As StatusInfoType

        Private deliveredField As StatusInfoType

        ''' <summary>
        ''' Start has its own slot, and no code links the five slots, so a later stage such as
        ''' Delivered can be filled while Start is still Nothing.
        ''' </summary>
        Public Property Start() As StatusInfoType
            Get
                ' The getter hands back the stored StatusInfoType reference itself, so changing
                ' its members through this property changes this container too.
                Return Me.startField
            End Get
            Set
                ' The setter stores whatever it is given, Nothing included; assigning Nothing here
                ' makes the Start element disappear the next time the container is serialized.
                Me.startField = value
            End Set
        End Property

        Public Property OnTheRoad() As StatusInfoType
            Get
                ' Like Start, this returns Nothing when the OnTheRoad element was absent, so
                ' chained reads such as OnTheRoad.StatusDate need a Nothing check first.
                Return Me.onTheRoadField
            End Get
            Set
                ' Assigning the same StatusInfoType instance to two slots or two containers makes
                ' them share it, so an edit through one shows up in the other.
                Me.onTheRoadField = value
            End Set
        End Property

        Public Property DeliveryDepot() As StatusInfoType
            Get
                Return Me.deliveryDepotField
            End Get
            Set
                ' No check ties DeliveryDepot to the earlier stages, so stages can be assigned in
                ' any order and the container accepts a depot stage without a Start stage.
                Me.deliveryDepotField = value
            End Set
        End Property

        Public Property CarLoad() As StatusInfoType
            Get
                ' CarLoad is read the same way as the other slots: a non-Nothing value only means
                ' the element was present, and its StatusReached flag still says whether the stage
                ' happened.
                Return Me.carLoadField
            End Get
            Set
                Me.carLoadField = value
            End Set
        End Property

        ''' <summary>
        ''' A filled Delivered slot does not by itself mean the parcel was delivered, because the
        ''' StatusInfoType inside can still carry StatusReached = False.
        ''' </summary>
        Public Property Delivered() As StatusInfoType
            Get
                Return Me.deliveredField
            End Get
            Set
                Me.deliveredField = value
            End Set
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class StatusInfoType

        Inherits Object

        ''' <summary>
        ''' State of one stage. StatusReached reads as False when its element is missing, which
        ''' looks the same as an explicit false.
        ''' </summary>
        Private statusReachedField As Boolean

        ''' <summary>
        ''' StatusID is free text, and this class does not map an ID to a headline or a description;
        ''' those come in as separate elements.
        ''' </summary>
        Private statusIDField As String

        Private headlineField As String

        Private descriptionField As String

        ''' <summary>
        ''' The mobile and desktop texts are independent members, so either can be Nothing while the
        ''' other is set, and a display that needs one must check both.
        ''' </summary>
        Private statusText_MobileField As String

        Private statusText_DesktopField As String

        ''' <summary>
        ''' Kept as text, so an unexpected date format cannot make deserialization fail. Comparing
        ''' or sorting dates needs parsing done by the caller.
        ''' </summary>
        Private statusDateField As String

        ''' <summary>
        ''' Nothing when the reply gives no depot for this stage.
        ''' </summary>
        Private depotDataField As DepotDataType

        ''' <summary>
        ''' Being a Boolean, StatusReached is always written out as "true" or "false"; when reading,
        ''' the serializer also accepts "1" and "0".
        ''' </summary>
        Public Property StatusReached() As Boolean
            Get
                Return Me.statusReachedField
            End Get
            Set
                ' Setting False still produces an explicit false element, so an object read from a
                ' reply that left the element out serializes the same as one that said false.
                Me.statusReachedField = value
            End Set
        End Property

        Public Property StatusID() As String
            Get
                Return Me.statusIDField
            End Get
            Set
                Me.statusIDField = value
            End Set
        End Property

        Public Property Headline() As String
            Get
                Return Me.headlineField
            End Get
            Set
                Me.headlineField = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property

        Public Property StatusText_Mobile() As String
            Get
                Return Me.statusText_MobileField
            End Get
            Set
                Me.statusText_MobileField = value
            End Set
        End Property

        Public Property StatusText_Desktop() As String
            Get
                Return Me.statusText_DesktopField
            End Get
            Set
                Me.statusText_DesktopField = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the text exactly as received; an empty or oddly formatted value
        ''' passes through unchanged and only fails where a caller parses it.
        ''' </summary>
        Public Property StatusDate() As String
            Get
                Return Me.statusDateField
            End Get
            Set
                Me.statusDateField = value
            End Set
        End Property

        ''' <summary>
        ''' Example: reading a stage's latitude needs two Nothing checks, first on DepotData and
        ''' then on its GeoData, before Latitude can be read.
        ''' </summary>
        Public Property DepotData() As DepotDataType
            Get
                Return Me.depotDataField
            End Get
            Set
                Me.depotDataField = value
            End Set
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class DepotDataType

        Inherits Object

        ''' <summary>
        ''' The depot identifier is a string, so leading zeros are kept as received.
        ''' </summary>
        Private depotField As String

        ''' <summary>
        ''' Both GeoData and Address stay Nothing when their elements are absent.
        ''' </summary>
        Private geoDataField As GeoDataType

        ''' <summary>
        ''' Address reuses AddressType, so a depot address carries the same members as any other
        ''' address, and members such as Mail or Gender may simply stay Nothing.
        ''' </summary>
        Private addressField As AddressType

        ''' <summary>
        ''' Compared as strings, "0123" and "123" are different depots, so a caller that mixes
        ''' numeric and text depot values has to convert them first.
        ''' </summary>
        Public Property Depot() As String
            Get
                Return Me.depotField
            End Get
            Set
                Me.depotField = value
            End Set
        End Property

        ''' <summary>
        ''' The setter takes any GeoDataType, and Nothing clears it; no check ties the position to
        ''' the Address below.
        ''' </summary>
        Public Property GeoData() As GeoDataType
            Get
                Return Me.geoDataField
            End Get
            Set
                Me.geoDataField = value
            End Set
        End Property

        Public Property Address() As AddressType
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class GeoDataType

        Inherits Object

        ''' <summary>
        ''' All six members are Doubles, so they are always written, and a missing element reads as
        ''' 0.0. An absent position therefore looks like latitude 0, longitude 0, which is a real
        ''' point. Values use the invariant format, for example 51.5 is written as "51.5" whatever
        ''' the culture. NaN is written as "NaN".
        ''' </summary>
        Private distanceField As Double

        ''' <summary>
        ''' No range check is made: a longitude outside -180 to 180, or a latitude outside -90 to
        ''' 90, is stored and written as given.
        ''' </summary>
        Private longitudeField As Double

        Private latitudeField As Double

        Private coordinateXField As Double

        Private coordinateYField As Double

        ''' <summary>
        ''' CoordinateX, CoordinateY and CoordinateZ sit beside Longitude and Latitude, and no code
        ''' keeps the two forms of position in agreement.
        ''' </summary>
        Private coordinateZField As Double

        ''' <summary>
        ''' The getter returns the raw Double with no unit fixed by this class, so callers must know
        ''' the unit from the service.
        ''' </summary>
        Public Property Distance() As Double
            Get
                Return Me.distanceField
            End Get
            Set
                ' Setters accept NaN and infinities without complaint; for example,
                ' Double.PositiveInfinity is written as "INF".
                Me.distanceField = value
            End Set
        End Property

        Public Property Longitude() As Double
            Get
                Return Me.longitudeField
            End Get
            Set
                Me.longitudeField = value
            End Set
        End Property

        ''' <summary>
        ''' Latitude and Longitude are set separately, so a half-filled position, with one given and
        ''' the other left at 0.0, cannot be told apart from a complete one.
        ''' </summary>
        Public Property Latitude() As Double
            Get
                Return Me.latitudeField
            End Get
            Set
                Me.latitudeField = value
            End Set
        End Property

        Public Property CoordinateX() As Double
            Get
                Return Me.coordinateXField
            End Get
            Set
                Me.coordinateXField = value
            End Set
        End Property

        Public Property CoordinateY() As Double
            Get
                Return Me.coordinateYField
            End Get
            Set
                Me.coordinateYField = value
            End Set
        End Property

        Public Property CoordinateZ() As Double
            Get
                Return Me.coordinateZField
            End Get
            Set
                Me.coordinateZField = value
            End Set
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://cloud.dpd.com/")>
    Partial Public Class AddressType

        Inherits Object

        ''' <summary>
        ''' Used both for OrderStatusType.ShipAddress and for DepotDataType.Address. Every member is
        ''' a string that is left out when Nothing. Name, FirstName and LastName are separate
        ''' elements, and nothing here keeps them consistent.
        ''' </summary>
        Private companyField As String

        ''' <summary>
        ''' Salutation and Gender are separate free-text members, and neither is derived from the
        ''' other.
        ''' </summary>
        Private salutationField As String

        ''' <summary>
        ''' To build a display name a caller has to choose between Name and FirstName plus LastName,
        ''' since any of them may be the only one filled.
        ''' </summary>
        Private nameField As String

        Private firstNameField As String

        Private lastNameField As String

        Private streetField As String

        ''' <summary>
        ''' HouseNo is a string, so values such as "12a" or "3-5" are kept, and it is held apart
        ''' from Street rather than joined to it.
        ''' </summary>
        Private houseNoField As String

        ''' <summary>
        ''' Country, ZipCode and State are free text. No format or code list is enforced in this
        ''' class.
        ''' </summary>
        Private countryField As String

        ''' <summary>
        ''' As a string, ZipCode keeps leading zeros, so "00123" stays "00123" instead of becoming
        ''' the number 123.
        ''' </summary>
        Private zipCodeField As String

        Private cityField As String

        Private stateField As String

        ''' <summary>
        ''' Phone and Mail are stored without any format check, so whatever text the reply holds is
        ''' passed on as is.
        ''' </summary>
        Private phoneField As String

        Private mailField As String

        Private genderField As String

        ''' <summary>
        ''' The setters store values as given: an empty string is kept and written as an empty
        ''' element, while Nothing leaves the element out.
        ''' </summary>
        Public Property Company() As String
            Get
                Return Me.companyField
            End Get
            Set
                Me.companyField = value
            End Set
        End Property

        Public Property Salutation() As String
            Get
                Return Me.salutationField
            End Get
            Set
                Me.salutationField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property

        Public Property Street() As String
            Get
                Return Me.streetField
            End Get
            Set
                Me.streetField = value
            End Set
        End Property

        Public Property HouseNo() As String
            Get
                Return Me.houseNoField
            End Get
            Set
                Me.houseNoField = value
            End Set
        End Property

        ''' <summary>
        ''' Country is handed back exactly as received, so comparisons between addresses depend on
        ''' both sides using the same spelling or code.
        ''' </summary>
        Public Property Country() As String
            Get
                Return Me.countryField
            End Get
            Set
                Me.countryField = value
            End Set
        End Property

        Public Property ZipCode() As String
            Get
                Return Me.zipCodeField
            End Get
            Set
                Me.zipCodeField = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return Me.stateField
            End Get
            Set
                Me.stateField = value
            End Set
        End Property

        Public Property Phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                Me.phoneField = value
            End Set
        End Property

        Public Property Mail() As String
            Get
                Return Me.mailField
            End Get
            Set
                Me.mailField = value
            End Set
        End Property

        ''' <summary>
        ''' Gender, like the other members, has no fixed value list here, and the getter returns
        ''' Nothing when the element was missing.
        ''' </summary>
        Public Property Gender() As String
            Get
                Return Me.genderField
            End Get
            Set
                Me.genderField = value
            End Set
        End Property

    End Class

End Namespace
