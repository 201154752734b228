Namespace My

    ''' <summary>
    ''' The plug-in's saved user settings: the dialogs' defaults, the debug level and the licence key.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DefAction() As String
            Get
                Return CType(Me("DefAction"), String)
            End Get
            Set(value As String)
                Me("DefAction") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DefInsertTopicID() As String
            Get
                Return CType(Me("DefInsertTopicID"), String)
            End Get
            Set(value As String)
                Me("DefInsertTopicID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property DefReleaseStatesIndex() As Integer
            Get
                Return CType(Me("DefReleaseStatesIndex"), Integer)
            End Get
            Set(value As Integer)
                Me("DefReleaseStatesIndex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property DefStyleForParaIndex() As Integer
            Get
                Return CType(Me("DefStyleForParaIndex"), Integer)
            End Get
            Set(value As Integer)
                Me("DefStyleForParaIndex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property DefTopicEmbed() As Boolean
            Get
                Return CType(Me("DefTopicEmbed"), Boolean)
            End Get
            Set(value As Boolean)
                Me("DefTopicEmbed") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property DefVariableToAssignIndex() As Integer
            Get
                Return CType(Me("DefVariableToAssignIndex"), Integer)
            End Get
            Set(value As Integer)
                Me("DefVariableToAssignIndex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property DefVariableValueToAssignIndex() As Integer
            Get
                Return CType(Me("DefVariableValueToAssignIndex"), Integer)
            End Get
            Set(value As Integer)
                Me("DefVariableValueToAssignIndex") = value
            End Set
        End Property

        ''' <summary>
        ''' An empty value keeps Logs.DEBUG_LEVEL.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DebugLevel() As String
            Get
                Return CType(Me("DebugLevel"), String)
            End Get
            Set(value As String)
                Me("DebugLevel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Key() As String
            Get
                Return CType(Me("Key"), String)
            End Get
            Set(value As String)
                Me("Key") = value
            End Set
        End Property

        ''' <summary>
        ''' True until the settings of an earlier version have been carried over.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property UpgradeRequired() As Boolean
            Get
                Return CType(Me("UpgradeRequired"), Boolean)
            End Get
            Set(value As Boolean)
                Me("UpgradeRequired") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.aitextraspi_variants.My.MySettings
            Get
                Return Global.aitextraspi_variants.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
