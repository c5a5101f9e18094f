Namespace My

    ''' <summary>
    ''' User settings of the program, kept by My.Settings.Save() between runs.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastPFXPath() As String
            Get
                Return CType(Me("LastPFXPath"), String)
            End Get
            Set(ByVal value As String)
                Me("LastPFXPath") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.TSAConfig.My.MySettings
            Get
                Return Global.TSAConfig.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
