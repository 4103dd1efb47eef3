Namespace My
Partial Friend NotInheritable Class MySettings

    ''' <summary>
    ''' Set by the configuration file's US line "rtftv".
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TaggedValueAsRTF() As Boolean
        Get
            ' Reads the value stored under the property's name; until a user value is saved, the
            ' DefaultSettingValue attribute gives False.
            Return CType(Me("TaggedValueAsRTF"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ' The change stays in memory until My.Settings.Save runs.
            Me("TaggedValueAsRTF") = value
        End Set
    End Property
End Class
End Namespace
