Option Strict On
Option Explicit On


Namespace My

    ''' <summary>
    ''' ErrorReportUrl: where error reports and feedback are posted; empty (the default) sends
    ''' nothing. Set it in the program's .config file under applicationSettings.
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
        Public ReadOnly Property ErrorReportUrl() As String
            Get
                Return CType(Me("ErrorReportUrl"), String)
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
        Friend ReadOnly Property Settings() As Global.LanviRio.UI.ErrorHandling.My.MySettings
            Get
                Return Global.LanviRio.UI.ErrorHandling.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
