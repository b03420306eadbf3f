Option Strict On
Option Explicit On

Namespace My

    'The project's settings (My Project/Settings.settings).
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        'The address of netsims.xml, which Check for Updates reads.
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.updates.example/CE-Updates/CE/netsims.xml")>
        Public Property UpdateUrl() As String
            Get
                Return CType(Me("UpdateUrl"), String)
            End Get
            Set(value As String)
                Me("UpdateUrl") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.CCNADSim.My.MySettings
            Get
                Return Global.CCNADSim.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
