Namespace My
    ''' <summary>
    ''' The library's user settings (none of its own yet; ClsConnection saves them after a
    ''' successful open).
    ''' </summary>
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class

    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.ZendeNo.My.MySettings
            Get
                Return Global.ZendeNo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
