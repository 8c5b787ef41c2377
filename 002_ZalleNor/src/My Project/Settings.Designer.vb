' The project's settings (My.Settings), written by hand in the form the settings designer gives.
Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "Automatische My.Settings-Speicherfunktion"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property SettingsUpgrade() As Boolean
            Get
                Return CType(Me("SettingsUpgrade"), Boolean)
            End Get
            Set
                Me("SettingsUpgrade") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1024, 768")>
        Public Property Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("Size"), Global.System.Drawing.Size)
            End Get
            Set
                Me("Size") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("450")>
        Public Property SplitterdistanceMain() As Integer
            Get
                Return CType(Me("SplitterdistanceMain"), Integer)
            End Get
            Set
                Me("SplitterdistanceMain") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("300")>
        Public Property SplitterdistancePackVerti() As Integer
            Get
                Return CType(Me("SplitterdistancePackVerti"), Integer)
            End Get
            Set
                Me("SplitterdistancePackVerti") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("200")>
        Public Property SplitterdistancePackHori() As Integer
            Get
                Return CType(Me("SplitterdistancePackHori"), Integer)
            End Get
            Set
                Me("SplitterdistancePackHori") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property PackCmbLager() As Integer
            Get
                Return CType(Me("PackCmbLager"), Integer)
            End Get
            Set
                Me("PackCmbLager") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PackShowDateiimport() As Boolean
            Get
                Return CType(Me("PackShowDateiimport"), Boolean)
            End Get
            Set
                Me("PackShowDateiimport") = Value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://cig.dhl.de/services/production/soap")>
        Public ReadOnly Property ZalleNor_de_dhl_cig_GVAPI_2_0_de() As String
            Get
                Return CType(Me("ZalleNor_de_dhl_cig_GVAPI_2_0_de"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://public-ws.dpd.com/services/ShipmentService/V4_4/")>
        Public ReadOnly Property ZalleNor_com_dpd_ShipmentService_ShipmentService_Public_3_2() As String
            Get
                Return CType(Me("ZalleNor_com_dpd_ShipmentService_ShipmentService_Public_3_2"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://public-ws.dpd.com/services/LoginService/V2_0/")>
        Public ReadOnly Property ZalleNor_com_dpd_LoginService_LoginService_Public_2_0() As String
            Get
                Return CType(Me("ZalleNor_com_dpd_LoginService_LoginService_Public_2_0"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://cloud.dpd.com/services/v1/DPDCloudService.asmx")>
        Public ReadOnly Property ZalleNor_com_dpd_cloud_DPDCloudService_v1() As String
            Get
                Return CType(Me("ZalleNor_com_dpd_cloud_DPDCloudService_v1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://cloud-stage.dpd.com/services/v1/DPDCloudService.asmx")>
        Public ReadOnly Property ZalleNor_com_dpd_cloudstage_DPDCloudService_v1() As String
            Get
                Return CType(Me("ZalleNor_com_dpd_cloudstage_DPDCloudService_v1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://cig.dhl.de/services/sandbox/soap")>
        Public ReadOnly Property DHL_SandboxUrl() As String
            Get
                Return CType(Me("DHL_SandboxUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://shipit-ralvevel-test01.gls-group.eu:8443/backend/rs/shipments")>
        Public ReadOnly Property GLS_ShipIT_SandboxUrl() As String
            Get
                Return CType(Me("GLS_ShipIT_SandboxUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://shipit-ralvevel-de07.gls-group.eu:8443/backend/rs/shipments")>
        Public ReadOnly Property GLS_ShipIT_Url() As String
            Get
                Return CType(Me("GLS_ShipIT_Url"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://api-sandbox.gls-group.net/public/v1/shipments")>
        Public ReadOnly Property GLS_SandboxUrl() As String
            Get
                Return CType(Me("GLS_SandboxUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://api.gls-group.eu/public/v1/shipments")>
        Public ReadOnly Property GLS_Url() As String
            Get
                Return CType(Me("GLS_Url"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wwwcie.ups.com/api/webservices/Ship")>
        Public ReadOnly Property UPS_SandboxUrl() As String
            Get
                Return CType(Me("UPS_SandboxUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://onlinetools.ups.com/api/webservices/Ship")>
        Public ReadOnly Property UPS_Url() As String
            Get
                Return CType(Me("UPS_Url"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wwwcie.ups.com/security/v1/oauth/token")>
        Public ReadOnly Property UPS_TokenUrl() As String
            Get
                Return CType(Me("UPS_TokenUrl"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.ZalleNor.My.MySettings
            Get
                Return Global.ZalleNor.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
