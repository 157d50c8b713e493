Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The providers' addresses. The defaults point at the stand-in for the providers' servers on
    ''' this machine (stubs/GpsProviders); a host program points them at the real providers in the
    ''' applicationSettings section of its own .config file.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8301/itrak")> _
        Public ReadOnly Property ITrakUrl() As String
            Get
                Return CType(Me("ITrakUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8301/tomtom")> _
        Public ReadOnly Property TomTomWorkUrl() As String
            Get
                Return CType(Me("TomTomWorkUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8301/vehiclepath")> _
        Public ReadOnly Property VehiclePathGetAllVehiclesUrl() As String
            Get
                Return CType(Me("VehiclePathGetAllVehiclesUrl"), String)
            End Get
        End Property

        ''' <summary>
        ''' {0} is the account id, {1} the fleet id and {2} the vehicle id.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8301/contigo/{0}/{1}/vehicles/{2}")> _
        Public ReadOnly Property ContigoGetVehicleUrl() As String
            Get
                Return CType(Me("ContigoGetVehicleUrl"), String)
            End Get
        End Property

        ''' <summary>
        ''' {0} is the account id and {1} the fleet id.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8301/contigo/{0}/{1}/vehicles")> _
        Public ReadOnly Property ContigoGetAllVehiclesUrl() As String
            Get
                Return CType(Me("ContigoGetAllVehiclesUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8301/teletrac")> _
        Public ReadOnly Property TordeVo_wsTeletrac_TeletracXMLGateway() As String
            Get
                Return CType(Me("TordeVo_wsTeletrac_TeletracXMLGateway"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8301/c3")> _
        Public ReadOnly Property TordeVo_wsC3_C3UnitLocation() As String
            Get
                Return CType(Me("TordeVo_wsC3_C3UnitLocation"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.TordeVo.My.MySettings
            Get
                Return Global.TordeVo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
