Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The application's settings. The rating service's Url is read from here, so a config file
    ''' can move it without a rebuild.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8080/RateUtility.asmx")> _
        Public ReadOnly Property evdaria_wsEVDARIA_RateUtility() As String
            Get
                Return CType(Me("evdaria_wsEVDARIA_RateUtility"), String)
            End Get
        End Property
    End Class
End Namespace
