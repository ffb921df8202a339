Option Strict On
Option Explicit On

' CITStockAdj's own setting; the QuoteWerks user setting macros' settings and the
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

    End Class

End Namespace
