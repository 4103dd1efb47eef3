Namespace My

''' <summary>
''' The log's user settings: file logging, tracing and the trace level, read and saved by
''' VELVIVANLogForm.
''' </summary>
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property LoggingOn() As Boolean
        Get
            Return CType(Me("LoggingOn"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("LoggingOn") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TracingOn() As Boolean
        Get
            Return CType(Me("TracingOn"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("TracingOn") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("App")> _
    Public Property TraceLevel() As Global.PririLia.VELVIVANLogForm.VELVIVANLogLevel
        Get
            Return CType(Me("TraceLevel"), Global.PririLia.VELVIVANLogForm.VELVIVANLogLevel)
        End Get
        Set(ByVal value As Global.PririLia.VELVIVANLogForm.VELVIVANLogLevel)
            Me("TraceLevel") = value
        End Set
    End Property
End Class

<Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module MySettingsProperty
    Friend ReadOnly Property Settings() As Global.PririLia.My.MySettings
        Get
            Return Global.PririLia.My.MySettings.Default
        End Get
    End Property
End Module
End Namespace
