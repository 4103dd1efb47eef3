Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Autoload() As Boolean
            Get
                Return CType(Me("Autoload"),Boolean)
            End Get
            Set
                Me("Autoload") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DisplayInfoPanel() As Boolean
            Get
                Return CType(Me("DisplayInfoPanel"),Boolean)
            End Get
            Set
                Me("DisplayInfoPanel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CryptoKey() As String
            Get
                Return CType(Me("CryptoKey"),String)
            End Get
            Set
                Me("CryptoKey") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property cryptoKey_Trial() As String
            Get
                Return CType(Me("cryptoKey_Trial"),String)
            End Get
            Set
                Me("cryptoKey_Trial") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DateWhenLastWarnedAboutTrial() As Date
            Get
                Return CType(Me("DateWhenLastWarnedAboutTrial"),Date)
            End Get
            Set
                Me("DateWhenLastWarnedAboutTrial") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AutoSaveOnEdit() As Boolean
            Get
                Return CType(Me("AutoSaveOnEdit"),Boolean)
            End Get
            Set
                Me("AutoSaveOnEdit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SerializedKeyPercentDictionary() As String
            Get
                Return CType(Me("SerializedKeyPercentDictionary"),String)
            End Get
            Set
                Me("SerializedKeyPercentDictionary") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property HighlightControlBoundaries() As Boolean
            Get
                Return CType(Me("HighlightControlBoundaries"),Boolean)
            End Get
            Set
                Me("HighlightControlBoundaries") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DisableTVSync() As Boolean
            Get
                Return CType(Me("DisableTVSync"),Boolean)
            End Get
            Set
                Me("DisableTVSync") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property LimitMDGs() As Boolean
            Get
                Return CType(Me("LimitMDGs"),Boolean)
            End Get
            Set
                Me("LimitMDGs") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property LimitElements() As Boolean
            Get
                Return CType(Me("LimitElements"),Boolean)
            End Get
            Set
                Me("LimitElements") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InterceptComposites() As Boolean
            Get
                Return CType(Me("InterceptComposites"),Boolean)
            End Get
            Set
                Me("InterceptComposites") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AutoSaveOnClose() As Boolean
            Get
                Return CType(Me("AutoSaveOnClose"),Boolean)
            End Get
            Set
                Me("AutoSaveOnClose") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Intercept() As Boolean
            Get
                Return CType(Me("Intercept"),Boolean)
            End Get
            Set
                Me("Intercept") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>  _
        Public Property TrialUseStartMode() As Integer
            Get
                Return CType(Me("TrialUseStartMode"),Integer)
            End Get
            Set
                Me("TrialUseStartMode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property EnableToolTips() As Boolean
            Get
                Return CType(Me("EnableToolTips"),Boolean)
            End Get
            Set
                Me("EnableToolTips") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property RunTimePassword() As String
            Get
                Return CType(Me("RunTimePassword"),String)
            End Get
            Set
                Me("RunTimePassword") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FirstRun() As Boolean
            Get
                Return CType(Me("FirstRun"),Boolean)
            End Get
            Set
                Me("FirstRun") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property TestSetting() As String
            Get
                Return CType(Me("TestSetting"),String)
            End Get
            Set
                Me("TestSetting") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property EnableGeneric() As Boolean
            Get
                Return CType(Me("EnableGeneric"),Boolean)
            End Get
            Set
                Me("EnableGeneric") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property WarnBeforeFormDelete() As Boolean
            Get
                Return CType(Me("WarnBeforeFormDelete"),Boolean)
            End Get
            Set
                Me("WarnBeforeFormDelete") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property configuredProgramsDictionary() As String
            Get
                Return CType(Me("configuredProgramsDictionary"),String)
            End Get
            Set
                Me("configuredProgramsDictionary") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ConfigurationFile() As String
            Get
                Return CType(Me("ConfigurationFile"),String)
            End Get
            Set
                Me("ConfigurationFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property LastConfigurationFileDate() As UInteger
            Get
                Return CType(Me("LastConfigurationFileDate"),UInteger)
            End Get
            Set
                Me("LastConfigurationFileDate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property TabAsDefault() As Boolean
            Get
                Return CType(Me("TabAsDefault"),Boolean)
            End Get
            Set
                Me("TabAsDefault") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property RunTimeFDFilename() As String
            Get
                Return CType(Me("RunTimeFDFilename"),String)
            End Get
            Set
                Me("RunTimeFDFilename") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UserLastRunTimeFilename() As Boolean
            Get
                Return CType(Me("UserLastRunTimeFilename"),Boolean)
            End Get
            Set
                Me("UserLastRunTimeFilename") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RTPWs() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RTPWs"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RTPWs") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("""D1E3F1""")>  _
        Public Property myDefaultControlBackColor() As String
            Get
                Return CType(Me("myDefaultControlBackColor"),String)
            End Get
            Set
                Me("myDefaultControlBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("""000000""")>  _
        Public Property myDefaultControlForeColor() As String
            Get
                Return CType(Me("myDefaultControlForeColor"),String)
            End Get
            Set
                Me("myDefaultControlForeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property myDefaultFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("myDefaultFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("myDefaultFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("""FFFFFF""")>  _
        Public Property myDefaultFormBackColor() As String
            Get
                Return CType(Me("myDefaultFormBackColor"),String)
            End Get
            Set
                Me("myDefaultFormBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("""000000""")>  _
        Public Property myDefaultFormForeColor() As String
            Get
                Return CType(Me("myDefaultFormForeColor"),String)
            End Get
            Set
                Me("myDefaultFormForeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DesignerFDFilename() As String
            Get
                Return CType(Me("DesignerFDFilename"),String)
            End Get
            Set
                Me("DesignerFDFilename") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UseLastDesignerFilename() As Boolean
            Get
                Return CType(Me("UseLastDesignerFilename"),Boolean)
            End Get
            Set
                Me("UseLastDesignerFilename") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property EmulateRunTimeMode() As Boolean
            Get
                Return CType(Me("EmulateRunTimeMode"),Boolean)
            End Get
            Set
                Me("EmulateRunTimeMode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property InfoWarning1() As Boolean
            Get
                Return CType(Me("InfoWarning1"),Boolean)
            End Get
            Set
                Me("InfoWarning1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AutoBackupFDs() As Boolean
            Get
                Return CType(Me("AutoBackupFDs"),Boolean)
            End Get
            Set
                Me("AutoBackupFDs") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.eaForms.My.MySettings
            Get
                Return Global.eaForms.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
