Namespace My

    ''' <summary>
    ''' User settings of the program, kept between starts. Languaje holds the chosen language, es-ES
    ''' or en-EN.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("en-EN")> _
        Public Property Languaje() As String
            Get
                Return CType(Me("Languaje"), String)
            End Get
            Set(ByVal value As String)
                Me("Languaje") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.KIDSV2.My.MySettings
            Get
                Return Global.KIDSV2.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
