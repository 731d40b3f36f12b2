Namespace My

    ''' <summary>
    ''' The user settings of frmPDFlist and frmCustomFieldDXF, kept by the .NET settings store
    ''' (user.config); Save writes them back.
    ''' </summary>
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One shared instance for the process; Synchronized wraps it so setting access is locked
        ''' across threads.
        ''' </summary>
        Private Shared ReadOnly defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' User scoped, so each Windows user has their own value in user.config; "" applies until a
        ''' value is saved.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CustomPropDXF() As String
            Get
                ' The indexer key must match the property name, which is the setting name the base
                ' class registers.
                Return CType(Me("CustomPropDXF"), String)
            End Get
            Set(value As String)
                Me("CustomPropDXF") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property InsertFrontSheet() As Boolean
            Get
                Return CType(Me("InsertFrontSheet"), Boolean)
            End Get
            Set(value As Boolean)
                Me("InsertFrontSheet") = value
            End Set
        End Property

        ''' <summary>
        ''' The default text "32" is converted to Single when no saved value exists.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("32")>
        Public Property JobNumberSize() As Single
            Get
                Return CType(Me("JobNumberSize"), Single)
            End Get
            Set(value As Single)
                Me("JobNumberSize") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        ''' <summary>
        ''' HideModuleName lets callers write My.Settings rather than naming this module.
        ''' </summary>
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
