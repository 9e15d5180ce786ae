Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The repair tool's settings (application scope, read from FLGLDBMSUpdateRepair.exe.config):
    ''' the first and the standby FTP update servers, as host or host:port.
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
         Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")> _
        Public ReadOnly Property UpdateFtpServer1() As String
            Get
                Return CType(Me("UpdateFtpServer1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")> _
        Public ReadOnly Property UpdateFtpServer2() As String
            Get
                Return CType(Me("UpdateFtpServer2"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.FLGL_DBMS_UpdateRepair.My.MySettings
            Get
                Return Global.FLGL_DBMS_UpdateRepair.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
