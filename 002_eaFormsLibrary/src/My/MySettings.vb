' Adds two user-scoped settings to the project's settings class, and each one reads and writes its
' value through the class's string-keyed indexer.
Namespace My
Partial Friend NotInheritable Class MySettings

    ''' <summary>
    ''' Unlike AutoBackupFDs, this setting declares no default value.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property FormFont() As System.Drawing.Font
        Get
            Return CType(Me("FormFont"), System.Drawing.Font)
        End Get
        Set(ByVal value As System.Drawing.Font)
            ' The key must match the property name, because the settings indexer looks values up
            ' by that name.
            Me("FormFont") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property AutoBackupFDs() As Boolean
        Get
            ' Unboxes the stored value, and the declared default "False" applies until another
            ' value is saved.
            Return CType(Me("AutoBackupFDs"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("AutoBackupFDs") = value
        End Set
    End Property
End Class
End Namespace
