Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's settings: the service address, connection strings, the addresses the login and
    ''' main windows check and the server settings password (application scope, read from
    ''' FLGL_DBMS2014.exe.config) and the main window's layout (user scope).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Sub New()
            ' The config section is torlanix.MySettings, the name the program also reads and
            ' rewrites as plain XML, rather than this class's full name.
            Me.Context("GroupName") = "torlanix.MySettings"
        End Sub

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/Service1.svc")> _
        Public ReadOnly Property FLGL_DBMS2014_SVC_Service1() As String
            Get
                Return CType(Me("FLGL_DBMS2014_SVC_Service1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1;Initial Catalog=FLGL_DB_210500;User ID=sa;Password=sa")> _
        Public ReadOnly Property FLGL_DB_210500ConnectionString() As String
            Get
                Return CType(Me("FLGL_DB_210500ConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/Service1.svc")> _
        Public ReadOnly Property Portal_Url() As String
            Get
                Return CType(Me("Portal_Url"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/Service1.svc")> _
        Public ReadOnly Property Center_Url() As String
            Get
                Return CType(Me("Center_Url"), String)
            End Get
        End Property

        ' The databases Window_CYVEVAN_Main, Window_CYVEVAN_Send and Class_SDYJ open directly (the local
        ' FLGLDB_210501 both by SqlClient and, for the MapInfo tables, by ODBC).
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=203.0.113.10;Initial Catalog=Lighting_Data;User ID=sa;Password=<password>")> _
        Public ReadOnly Property Lighting_DataConnectionString() As String
            Get
                Return CType(Me("Lighting_DataConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=203.0.113.10;Initial Catalog=FLGLDB_210000_121050000300;User ID=sa;Password=<password>")> _
        Public ReadOnly Property FLGLDB_210000_121050000300ConnectionString() As String
            Get
                Return CType(Me("FLGLDB_210000_121050000300ConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1;Initial Catalog=FLGLDB_210501;User ID=sa;Password=<password>")> _
        Public ReadOnly Property FLGLDB_210501ConnectionString() As String
            Get
                Return CType(Me("FLGLDB_210501ConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Driver={SQL Server};Server=127.0.0.1;database=FLGLDB_210501; Uid=sa; Pwd=<password>;")> _
        Public ReadOnly Property FLGLDB_210501OdbcConnectionString() As String
            Get
                Return CType(Me("FLGLDB_210501OdbcConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=203.0.113.10;Initial Catalog=LNFLGL_DB_210501;User ID=<db_user>;Password=<db_password>")> _
        Public ReadOnly Property LNFLGL_DB_210501ConnectionString() As String
            Get
                Return CType(Me("LNFLGL_DB_210501ConnectionString"), String)
            End Get
        End Property

        ' The password Window_System_DBSet asks for before it shows the provincial server's connection settings.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("flgl2018")> _
        Public ReadOnly Property ServerSettingsPassword() As String
            Get
                Return CType(Me("ServerSettingsPassword"), String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property FirstRun() As Boolean
            Get
                Return CType(Me("FirstRun"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FirstRun") = value
            End Set
        End Property

        ' The main window keeps its layout direction here as the enum's number: callers store both
        ' the WPF and the WinForms FlowDirection, and a WPF type would keep this class (and the
        ' service proxy that reads its URL here) from loading where WPF is absent.
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property FlowDirection() As Integer
            Get
                Return CType(Me("FlowDirection"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("FlowDirection") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100, 100")> _
        Public Property LastWindowPos() As Global.System.Drawing.Point
            Get
                Return CType(Me("LastWindowPos"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("LastWindowPos") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1024, 768")> _
        Public Property LastWindowSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("LastWindowSize"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("LastWindowSize") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.torlanix.My.MySettings
            Get
                Return Global.torlanix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
