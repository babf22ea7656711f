Namespace My

    ''' <summary>
    ''' The user's settings, kept by My.Settings.Save().
    ''' </summary>
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The last send chose TCP/IP rather than files.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property UltimoTipoEnvio() As Boolean
            Get
                Return CType(Me("UltimoTipoEnvio"), Boolean)
            End Get
            Set(value As Boolean)
                Me("UltimoTipoEnvio") = value
            End Set
        End Property

    End Class

    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.InnerRep.My.MySettings
            Get
                Return Global.InnerRep.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
