Option Strict On
Option Explicit On

' The registration web service's address, and My.Settings; compiled into each project that uses the proxy.
' hit's own settings: the QuoteWerks user setting macros (hitQuoteWerks.ParseMacroString).

Namespace My

    Partial Friend NotInheritable Class MySettings

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/Service1.asmx"),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>
        Public ReadOnly Property WelnoZa_RegistrationWebService_Service1() As String
            Get
                Return CType(Me("WelnoZa_RegistrationWebService_Service1"), String)
            End Get
        End Property

        ''' <summary>
        ''' The QuoteWerks user setting sections whose keys the &amp;QWUS_, &amp;QWSR_ and &amp;QWPB_
        ''' macros name, separated by commas; QWUserSettingKey holds each section's keys (commas),
        ''' one group a section, separated by "|".
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("UserEmail")>
        Public ReadOnly Property QWUserSettingSection() As String
            Get
                Return CType(Me("QWUserSettingSection"), String)
            End Get
        End Property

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
