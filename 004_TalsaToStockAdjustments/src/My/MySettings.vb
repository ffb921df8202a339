Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>The folder of the TalsaTo configuration; empty for the program's folder.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property conTalsaTo() As String
            Get
                Return CType(Me("conTalsaTo"), String)
            End Get
        End Property

        ''' <summary>The QuoteWerks user setting sections whose keys the user macros expand, separated by commas.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("UserEmail")>
        Public ReadOnly Property QWUserSettingSection() As String
            Get
                Return CType(Me("QWUserSettingSection"), String)
            End Get
        End Property

        ''' <summary>The keys of each section: a comma list per section, the lists separated by "|".</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("EmailAddress")>
        Public ReadOnly Property QWUserSettingKey() As String
            Get
                Return CType(Me("QWUserSettingKey"), String)
            End Get
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property

    End Module

End Namespace
