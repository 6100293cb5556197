Namespace My

    ''' <summary>
    ''' The My.Settings accessor: the shared MySettings instance.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ZENLARA.My.MySettings
            Get
                Return Global.ZENLARA.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
