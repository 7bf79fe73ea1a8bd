Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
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
        Public Property WallpaperLocation() As String
            Get
                Return CType(Me("WallpaperLocation"), String)
            End Get
            Set(ByVal value As String)
                Me("WallpaperLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property EnableDisableToggle() As Boolean
            Get
                Return CType(Me("EnableDisableToggle"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("EnableDisableToggle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Checked")> _
        Public Property EnableDisableCheckState() As Global.System.Windows.Forms.CheckState
            Get
                Return CType(Me("EnableDisableCheckState"), Global.System.Windows.Forms.CheckState)
            End Get
            Set(ByVal value As Global.System.Windows.Forms.CheckState)
                Me("EnableDisableCheckState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ShuffleToggleChecked() As Boolean
            Get
                Return CType(Me("ShuffleToggleChecked"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShuffleToggleChecked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Unchecked")> _
        Public Property ShuffleToggleCheckState() As Global.System.Windows.Forms.CheckState
            Get
                Return CType(Me("ShuffleToggleCheckState"), Global.System.Windows.Forms.CheckState)
            End Get
            Set(ByVal value As Global.System.Windows.Forms.CheckState)
                Me("ShuffleToggleCheckState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property WallpaperStyle() As String
            Get
                Return CType(Me("WallpaperStyle"), String)
            End Get
            Set(ByVal value As String)
                Me("WallpaperStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10000")> _
        Public Property sysTimerInterval() As Integer
            Get
                Return CType(Me("sysTimerInterval"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("sysTimerInterval") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Wallpaper_Changer.My.MySettings
            Get
                Return Global.Wallpaper_Changer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
