Option Strict On
Option Explicit On

Namespace My

    'The project's settings (My Project/Settings.settings).
    <Global.System.Configuration.SettingsProvider(GetType(ConfigFileSettingsProvider))>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        'The address of netsims.xml, which Check for Updates reads.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.updates.example/CE-Updates/CE/netsims.xml")>
        Public ReadOnly Property UpdateUrl() As String
            Get
                Return CType(Me("UpdateUrl"), String)
            End Get
        End Property
    End Class

    'Takes the application-scoped values from the running program's config file (CCNADSim.exe.config, or the config
    'of whatever hosts the program's classes), as .NET's provider does; Mono's reads the entry assembly's file only.
    Friend Class ConfigFileSettingsProvider
        Inherits Global.System.Configuration.LocalFileSettingsProvider

        Public Overrides Function GetPropertyValues(context As Global.System.Configuration.SettingsContext, properties As Global.System.Configuration.SettingsPropertyCollection) As Global.System.Configuration.SettingsPropertyValueCollection
            Dim values = MyBase.GetPropertyValues(context, properties)
            Dim config = Global.System.Configuration.ConfigurationManager.OpenExeConfiguration(Global.System.Configuration.ConfigurationUserLevel.None)
            Dim section = CType(config.GetSection("applicationSettings/" & CStr(context("GroupName"))), Global.System.Configuration.ClientSettingsSection)
            If section IsNot Nothing Then
                For Each setting As Global.System.Configuration.SettingElement In section.Settings
                    values(setting.Name).SerializedValue = setting.Value.ValueXml.InnerText
                Next
            End If
            Return values
        End Function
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
