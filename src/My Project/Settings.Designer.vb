Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FEUsername() As String
            Get
                Return CType(Me("FEUsername"), String)
            End Get
            Set(value As String)
                Me("FEUsername") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FEPassword() As String
            Get
                Return CType(Me("FEPassword"), String)
            End Get
            Set(value As String)
                Me("FEPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DatabaseInstance() As String
            Get
                Return CType(Me("DatabaseInstance"), String)
            End Get
            Set(value As String)
                Me("DatabaseInstance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Database() As String
            Get
                Return CType(Me("Database"), String)
            End Get
            Set(value As String)
                Me("Database") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DatabaseNo() As String
            Get
                Return CType(Me("DatabaseNo"), String)
            End Get
            Set(value As String)
                Me("DatabaseNo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FEIN() As String
            Get
                Return CType(Me("FEIN"), String)
            End Get
            Set(value As String)
                Me("FEIN") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property UIAccount() As String
            Get
                Return CType(Me("UIAccount"), String)
            End Get
            Set(value As String)
                Me("UIAccount") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property LimitApplies() As String
            Get
                Return CType(Me("LimitApplies"), String)
            End Get
            Set(value As String)
                Me("LimitApplies") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT1() As String
            Get
                Return CType(Me("NTPT1"), String)
            End Get
            Set(value As String)
                Me("NTPT1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT2() As String
            Get
                Return CType(Me("NTPT2"), String)
            End Get
            Set(value As String)
                Me("NTPT2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT3() As String
            Get
                Return CType(Me("NTPT3"), String)
            End Get
            Set(value As String)
                Me("NTPT3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT4() As String
            Get
                Return CType(Me("NTPT4"), String)
            End Get
            Set(value As String)
                Me("NTPT4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT5() As String
            Get
                Return CType(Me("NTPT5"), String)
            End Get
            Set(value As String)
                Me("NTPT5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT6() As String
            Get
                Return CType(Me("NTPT6"), String)
            End Get
            Set(value As String)
                Me("NTPT6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT7() As String
            Get
                Return CType(Me("NTPT7"), String)
            End Get
            Set(value As String)
                Me("NTPT7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NTPT8() As String
            Get
                Return CType(Me("NTPT8"), String)
            End Get
            Set(value As String)
                Me("NTPT8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SQLUserName() As String
            Get
                Return CType(Me("SQLUserName"), String)
            End Get
            Set(value As String)
                Me("SQLUserName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SQLUserPassword() As String
            Get
                Return CType(Me("SQLUserPassword"), String)
            End Get
            Set(value As String)
                Me("SQLUserPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property LimitAmt() As Integer
            Get
                Return CType(Me("LimitAmt"), Integer)
            End Get
            Set(value As Integer)
                Me("LimitAmt") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property chkUseSQLAuthentication() As Boolean
            Get
                Return CType(Me("chkUseSQLAuthentication"), Boolean)
            End Get
            Set(value As Boolean)
                Me("chkUseSQLAuthentication") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.FE_SUTA_Reporter.My.MySettings
            Get
                Return Global.FE_SUTA_Reporter.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
