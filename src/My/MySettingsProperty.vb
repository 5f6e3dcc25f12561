Namespace My

    ''' <summary>
    ''' Lets callers write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.WindowsApplication69.My.MySettings
            Get
                ' Callers never construct settings themselves; each read hands back
                ' MySettings.Default.
                Return Global.WindowsApplication69.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
