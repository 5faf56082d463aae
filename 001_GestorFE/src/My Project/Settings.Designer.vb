'------------------------------------------------------------------------------
' The program's settings: user-scoped values are saved by btnGuardar and on exit;
' application-scoped values come from GestorFE.exe.config.
'------------------------------------------------------------------------------
Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property NroSucursal() As String
            Get
                Return CType(Me("NroSucursal"), String)
            End Get
            Set(ByVal value As String)
                Me("NroSucursal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ConformacionDetalle() As String
            Get
                Return CType(Me("ConformacionDetalle"), String)
            End Get
            Set(ByVal value As String)
                Me("ConformacionDetalle") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8090/ws/services/LoginCms")> _
        Public ReadOnly Property URLWSAAWSDL() As String
            Get
                Return CType(Me("URLWSAAWSDL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8090/wsfev1/service.asmx")> _
        Public ReadOnly Property URLWSFEV1() As String
            Get
                Return CType(Me("URLWSFEV1"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8090/wsbfev1/service.asmx")> _
        Public ReadOnly Property URLWSBFE() As String
            Get
                Return CType(Me("URLWSBFE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("gestorfe.pfx")> _
        Public ReadOnly Property ArchivoCertificado() As String
            Get
                Return CType(Me("ArchivoCertificado"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("gestorfe.pfx")> _
        Public ReadOnly Property ArchivoClavePrivada() As String
            Get
                Return CType(Me("ArchivoClavePrivada"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public ReadOnly Property Padron() As Boolean
            Get
                Return CType(Me("Padron"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("localhost")> _
        Public ReadOnly Property ServerConexionDatos() As String
            Get
                Return CType(Me("ServerConexionDatos"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public ReadOnly Property CheckearInternetMediantePing() As Boolean
            Get
                Return CType(Me("CheckearInternetMediantePing"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("frmPrincipalWSfe")> _
        Public ReadOnly Property FormularioPrincipal() As String
            Get
                Return CType(Me("FormularioPrincipal"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.GestorFE.My.MySettings
            Get
                Return Global.GestorFE.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
