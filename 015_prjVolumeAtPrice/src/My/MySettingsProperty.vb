Namespace My

    ''' <summary>
    ''' HideModuleName lets code reach this property as My.Settings, without naming the module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.prjVolumeAtPrice.My.MySettings
            Get
                ' Reads the shared Default property of MySettings instead of creating a new
                ' settings object.
                Return Global.prjVolumeAtPrice.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
