' The project's own settings (My.Settings), as in Settings.settings: the order screens' audio mode.
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property AudioMode() As Integer
            Get
                Return CType(Me("AudioMode"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("AudioMode") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ZALVERIA.My.MySettings
            Get
                Return Global.ZALVERIA.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
