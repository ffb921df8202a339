Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>TalsaTo.exe's images: the selector's Select All (tick) and Deselect All (cross) buttons.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        ''' <summary>
        ''' One manager, created when the module first loads, reads the "TalsaTo.Resources" set from
        ''' this assembly and serves both image properties.
        ''' </summary>
        Private ReadOnly s_manager As New Global.System.Resources.ResourceManager("TalsaTo.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property tick() As Global.System.Drawing.Bitmap
            Get
                ' GetObject returns Nothing when no "tick" entry exists, and CType then passes
                ' Nothing through rather than throwing.
                Return CType(s_manager.GetObject("tick"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cross() As Global.System.Drawing.Bitmap
            Get
                ' A missing "cross" entry likewise yields Nothing, so callers must allow for an
                ' empty button image.
                Return CType(s_manager.GetObject("cross"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
