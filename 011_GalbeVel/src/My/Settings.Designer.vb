Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user settings of the standalone registration: customer id, registration code and date.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property CustomerID() As String
            Get
                Return CType(Me("CustomerID"), String)
            End Get
            Set(ByVal value As String)
                Me("CustomerID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RegCode() As String
            Get
                Return CType(Me("RegCode"), String)
            End Get
            Set(ByVal value As String)
                Me("RegCode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")> _
        Public Property RegDate() As Date
            Get
                Return CType(Me("RegDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me("RegDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("UseDevelopmentStorage=true")> _
        Public Property StorageConnectionString() As String
            Get
                Return CType(Me("StorageConnectionString"), String)
            End Get
            Set(ByVal value As String)
                Me("StorageConnectionString") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://kyraster.ky.gov/arcgis/rest/services/ElevationServices/")> _
        Public Property KYElevationRoot() As String
            Get
                Return CType(Me("KYElevationRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("KYElevationRoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://index.nationalmap.gov/arcgis/rest/services/")> _
        Public Property USGSIndexRoot() As String
            Get
                Return CType(Me("USGSIndexRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("USGSIndexRoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://elevation.nationalmap.gov/arcgis/rest/services/")> _
        Public Property USGSElevationRoot() As String
            Get
                Return CType(Me("USGSElevationRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("USGSElevationRoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://services.nationalmap.gov/arcgis/rest/services/")> _
        Public Property USGSServicesRoot() As String
            Get
                Return CType(Me("USGSServicesRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("USGSServicesRoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://downloads.example/$root/")> _
        Public Property DownloadRoot() As String
            Get
                Return CType(Me("DownloadRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("DownloadRoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://storage.example/$root/")> _
        Public Property PackageRoot() As String
            Get
                Return CType(Me("PackageRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("PackageRoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("ftp://ftp.kymartian.ky.gov/")> _
        Public Property KYFtpRoot() As String
            Get
                Return CType(Me("KYFtpRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("KYFtpRoot") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://gis.apfo.usda.gov/arcgis/rest/services/")> _
        Public Property USDAImageryRoot() As String
            Get
                Return CType(Me("USDAImageryRoot"), String)
            End Get
            Set(ByVal value As String)
                Me("USDAImageryRoot") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.GalbeVel.My.MySettings
            Get
                Return Global.GalbeVel.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
