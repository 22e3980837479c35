''' <summary>
''' Declares Frm_Wait with an empty body, adding no members or behaviour.
''' </summary>
Public Class Frm_Wait

End Class
