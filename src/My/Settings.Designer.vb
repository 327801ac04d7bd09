Option Strict On
Option Explicit On


Namespace My

    '''<summary>
    '''  The application settings: the hosts, web addresses and connection strings. Each default is
    '''  the company's own value; App.config holds the ones in force.
    '''</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("www.routescan.example")> _
        Public ReadOnly Property RouteScanHost() As String
            Get
                Return CType(Me("RouteScanHost"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.routescan.example")> _
        Public ReadOnly Property RouteScanUrl() As String
            Get
                Return CType(Me("RouteScanUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("www.routehost.example")> _
        Public ReadOnly Property RouteHost() As String
            Get
                Return CType(Me("RouteHost"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("www.scannerservice.example")> _
        Public ReadOnly Property ScannerServiceHost() As String
            Get
                Return CType(Me("ScannerServiceHost"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost.example;Initial Catalog=scannerdb;Persist Security Info=True;User ID=<db-user>;Password=<db-password>")> _
        Public ReadOnly Property AuditConnectionString() As String
            Get
                Return CType(Me("AuditConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlserver.example;Initial Catalog=ScannerDb;Persist Security Info=True;User ID=scanner_user;Password=<password>")> _
        Public ReadOnly Property ScannerConnectionString() As String
            Get
                Return CType(Me("ScannerConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.routescan.example/app/vs/livescanners/notscannedexaminer.aspx")> _
        Public ReadOnly Property NotScannedPage() As String
            Get
                Return CType(Me("NotScannedPage"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.pelrilin.My.MySettings
            Get
                Return Global.pelrilin.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
