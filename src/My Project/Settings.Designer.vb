Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1000000")> _
        Public Property BaudRate() As Integer
            Get
                Return CType(Me("BaudRate"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BaudRate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("15")> _
        Public Property XPV6Channels() As Integer
            Get
                Return CType(Me("XPV6Channels"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("XPV6Channels") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("zgorhp")> _
        Public ReadOnly Property NonSerialNumberPassword() As String
            Get
                Return CType(Me("NonSerialNumberPassword"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("zpghor")> _
        Public ReadOnly Property EditDevicePassword() As String
            Get
                Return CType(Me("EditDevicePassword"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("phrogz")> _
        Public ReadOnly Property SerialNumberSpecificPassword() As String
            Get
                Return CType(Me("SerialNumberSpecificPassword"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.PacerPerformanceSystem.My.MySettings
            Get
                Return Global.PacerPerformanceSystem.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
