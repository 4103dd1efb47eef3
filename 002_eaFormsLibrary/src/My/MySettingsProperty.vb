Namespace My
    ''' <summary>
    ''' Gives the settings as My.Settings.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.eaFormsLibrary.My.MySettings
            Get
                ' Returns the shared default instance, so every My.Settings read uses the same
                ' settings object.
                Return Global.eaFormsLibrary.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
