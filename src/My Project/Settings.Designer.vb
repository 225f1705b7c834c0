Namespace My

    ' The settings of Settings.settings. ManagePCPath, the path of ManagePC.exe, is kept per user
    ' between runs once Save is called.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ManagePCPath() As String
            Get
                Return CType(Me("ManagePCPath"), String)
            End Get
            Set(ByVal value As String)
                Me("ManagePCPath") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.WMI_Query_Builder.My.MySettings
            Get
                Return Global.WMI_Query_Builder.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
