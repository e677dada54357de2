Option Strict On
Option Explicit On


Namespace My

    ''' <summary>
    ''' VersionInformationUrl: address of the version information file that AutoUpdateController
    ''' reads when it checks for updates; empty (the default) checks nothing. Set it in the
    ''' program's .config file under applicationSettings.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property VersionInformationUrl() As String
            Get
                Return CType(Me("VersionInformationUrl"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.LanviRio.UI.Components.My.MySettings
            Get
                Return Global.LanviRio.UI.Components.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
