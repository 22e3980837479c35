Public Class Frm_Wait
    Dim msg As String
    ''' <summary>
    ''' Call this before showing the form. Load copies the message into the label only once.
    ''' </summary>
    Sub StartWaiting(ByVal strMessage As String)
        msg = strMessage
    End Sub

    Private Sub Frm_Wait_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = msg
    End Sub


End Class
