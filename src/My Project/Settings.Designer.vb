'------------------------------------------------------------------------------
' The add-in's settings: the search criteria and the sheet counter are user-scoped and saved
' between sessions; the service's address and token are application-scoped and read from the
' host's .config file (see App.config).
'------------------------------------------------------------------------------


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property searchTerm() As String
            Get
                Return CType(Me("searchTerm"), String)
            End Get
            Set
                Me("searchTerm") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sucheJahr() As String
            Get
                Return CType(Me("sucheJahr"), String)
            End Get
            Set
                Me("sucheJahr") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sucheSitz() As String
            Get
                Return CType(Me("sucheSitz"), String)
            End Get
            Set
                Me("sucheSitz") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property sucheExtended() As String
            Get
                Return CType(Me("sucheExtended"), String)
            End Get
            Set
                Me("sucheExtended") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property companyRegisterNumber() As String
            Get
                Return CType(Me("companyRegisterNumber"), String)
            End Get
            Set
                Me("companyRegisterNumber") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property companyRegisterType() As String
            Get
                Return CType(Me("companyRegisterType"), String)
            End Get
            Set
                Me("companyRegisterType") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property Counter() As Integer
            Get
                Return CType(Me("Counter"), Integer)
            End Get
            Set
                Me("Counter") = Value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property Token() As String
            Get
                Return CType(Me("Token"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://api.melrizo.net/")>
        Public ReadOnly Property ApiUrl() As String
            Get
                Return CType(Me("ApiUrl"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Bundesanzeiger.My.MySettings
            Get
                Return Global.Bundesanzeiger.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
