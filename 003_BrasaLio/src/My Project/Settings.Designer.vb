Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The monitor's settings (application scope, read from BrasaLio.exe.config): the database it
    ''' records the states in, and the three remote databases it checks. The defaults are the
    ''' servers' own addresses; the config file points them at this machine.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1;Initial Catalog=FLGL_DB_210500;User ID=sa;Password=sa")> _
        Public ReadOnly Property ConntionString_SQL() As String
            Get
                Return CType(Me("ConntionString_SQL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=203.0.113.10,24000;Initial Catalog=ExampleUploadDb;User ID=example_user;Password=YOUR_PASSWORD")> _
        Public ReadOnly Property RemoteDB1() As String
            Get
                Return CType(Me("RemoteDB1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=203.0.113.20,24000;Initial Catalog=ExampleUploadDb;User ID=example_user;Password=YOUR_PASSWORD")> _
        Public ReadOnly Property RemoteDB2() As String
            Get
                Return CType(Me("RemoteDB2"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,24000;Initial Catalog=ExampleUploadDb;User ID=example_user;Password=YOUR_PASSWORD")> _
        Public ReadOnly Property RemoteDB3() As String
            Get
                Return CType(Me("RemoteDB3"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.BrasaLio.My.MySettings
            Get
                Return Global.BrasaLio.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
