Namespace My
    ''' <summary>
    ''' My.Settings of the library (its MySettings class is in MySettings.Designer.vb).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.OfflineDownload.My.MySettings
            Get
                Return Global.OfflineDownload.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
