Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>The folder of the TalsaTo configuration; empty for the program's folder.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property conTalsaTo() As String
            Get
                ' The value comes from the application-scoped configuration, so this property has
                ' no setter and stays fixed while the program runs.
                Return CType(Me("conTalsaTo"), String)
            End Get
        End Property

        ''' <summary>The country list entry selected at the start.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("United Kingdom - GB")>
        Public ReadOnly Property CountryUKCaption() As String
            Get
                ' When the configuration has no entry, the default from the attribute above is
                ' returned.
                Return CType(Me("CountryUKCaption"), String)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' HideModuleName lets callers write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As MySettings
            Get
                ' Default is one shared MySettings instance, so every caller reads the same
                ' values.
                Return MySettings.Default
            End Get
        End Property

    End Module

End Namespace
