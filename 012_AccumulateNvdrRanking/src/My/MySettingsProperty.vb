Namespace My

    ''' <summary>My.Settings: the project's settings (MySettings.Designer.vb).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Every read of My.Settings goes through this property, which hands back the shared
        ''' MySettings.Default instance rather than building a new one.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.AccumulateNvdrRanking.My.MySettings
            Get
                Return Global.AccumulateNvdrRanking.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
