''' <summary>
''' Layout is set in the designer; the sub-step bar starts hidden until shown.
''' </summary>
Public Class frmProgress

End Class
