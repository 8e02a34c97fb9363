Namespace My
    ''' <summary>The program's settings: the online invoice settings and the accounting database.</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()>
        Public Property OnlineSzamlaSettings() As Global.OnlineSzamla.AppSettings
            Get
                Return CType(Me("OnlineSzamlaSettings"), Global.OnlineSzamla.AppSettings)
            End Get
            Set(ByVal value As Global.OnlineSzamla.AppSettings)
                Me("OnlineSzamlaSettings") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,14330;Initial Catalog=szamla;User ID=sa;Password=szamla;Encrypt=False")>
        Public ReadOnly Property szamlaConnectionString() As String
            Get
                Return CType(Me("szamlaConnectionString"), String)
            End Get
        End Property
    End Class

    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.teszt_vb.My.MySettings
            Get
                Return Global.teszt_vb.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
