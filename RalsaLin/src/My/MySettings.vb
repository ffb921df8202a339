Option Strict On
Option Explicit On

' The program's settings; the web service's address, the QuoteWerks user setting macros and the
' MySettingsProperty module are in hit\My\MySettings.vb.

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

        ''' <summary>The EU countries, as the document's address names them, separated by "|".</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Austria|Belgium|Bulgaria|Croatia|Cyprus|Czech Republic|Denmark|Estonia|Finland|France|Germany|Greece|Hungary|Ireland|Italy|Latvia|Lithuania|Luxembourg|Malta|Netherlands|Poland|Portugal|Romania|Slovakia|Slovenia|Spain|Sweden")>
        Public ReadOnly Property EUList() As String
            Get
                Return CType(Me("EUList"), String)
            End Get
        End Property

        ''' <summary>The names of the UK in the document's address, separated by "|".</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("United Kingdom|UK|Great Britain|England|Scotland|Wales|Northern Ireland")>
        Public ReadOnly Property UKList() As String
            Get
                Return CType(Me("UKList"), String)
            End Get
        End Property

        ''' <summary>True: Create All does not warn of product codes Sage cannot hold.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property SageSuppressNonStdChar() As Boolean
            Get
                Return CType(Me("SageSuppressNonStdChar"), Boolean)
            End Get
        End Property

        ''' <summary>True: Create All does not warn of codes and descriptions too long for Sage.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property SageSuppressCharCount() As Boolean
            Get
                Return CType(Me("SageSuppressCharCount"), Boolean)
            End Get
        End Property

    End Class

End Namespace
